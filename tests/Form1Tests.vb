Imports Microsoft.Win32

''' <summary>The program's main window against the console stand-in.</summary>
Public Class Form1Tests
    Inherits Harness

    ''' <summary>
    ''' Stores the address in the registry key the harness empties before each test, unless Nothing
    ''' is passed. It then shows the form and blocks until the shared connection to HOSTNAME is
    ''' open, failing after ten seconds.
    ''' </summary>
    Private Function Open(Optional ByVal storedAddress As String = "127.0.0.1") As Form1
        If storedAddress IsNot Nothing Then Store("IPaddress", storedAddress)
        Dim f As New Form1()
        f.Show()
        WaitOpen()
        Return f
    End Function

    ''' <summary>Runs the poll timer's handler, as its Tick does, on the given tab.</summary>
    Private Sub Tick(ByVal f As Form1, ByVal page As TabPage, Optional ByVal times As Integer = 1)
        ' The tab is selected first because these tests expect each poll to act for the tab that
        ' is showing.
        f.tabSelect.SelectedTab = page
        For i As Integer = 1 To times
            ' Invoking the handler by reflection runs one poll synchronously on the test thread,
            ' so no timer has to fire.
            CallOn(f, "timeRequest_Tick", f, EventArgs.Empty)
        Next
    End Sub

    <Fact>
    Public Sub FirstStartOpensOnSet_StoredAddressConnects()
        ' The harness has just deleted the registry key, so this form starts with no stored
        ' address.
        Dim f As New Form1()
        f.Show()
        Assert.Equal("Set", f.tabSelect.SelectedTab.Text)
        f.Close()

        f = Open("127.0.0.1")
        Tick(f, f.tabPageChan)
        Assert.Equal("Connected To: 127.0.0.1", f.MenuItem1.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub ConnectValidatesStoresAndMovesToTheNewConsole()
        Dim second As Server = StartConsole("127.0.0.2")
        Try
            second.Show.EngineVersion = "4.5.6"
            Dim f As Form1 = Open()
            f.tabSelect.SelectedTab = f.tabPageSetup
            f.tbxSetupIP.Text = "no such host!"
            Press(f.btxSetupApply)
            Assert.Equal("Not a valid address", f.lblSetupMessage.Text)

            f.tbxSetupIP.Text = "127.0.0.2"
            Press(f.btxSetupApply)
            Assert.Equal("127.0.0.2", Registry.CurrentUser.OpenSubKey(RegKey).GetValue("IPaddress"))
            WaitOpen()
            ' iTimeSlot is forced to 1 so that the next poll on the Setup tab is the one whose
            ' answer, the engine version given to the second console above, the marquee shows.
            SetField(f, "iTimeSlot", 1)
            Tick(f, f.tabPageSetup)
            Assert.Equal("Palette Engine Version: 4.5.6", f.labMarquee.Text)
            Tick(f, f.tabPageChan)
            Keys(f.panChan, "Rel")
            WaitReceived("HC.ReleaseAll()", second)
            Assert.Equal("", Received())
            f.Close()
        Finally
            second.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub FixKeysSelectAndSetLevels_NextSkipsUnpatched()
        Dim f As Form1 = Open()
        Tick(f, f.tabPageChan)
        ' SelectSpec reads '1+3/5-4' as add 1, add 3 to 5, remove 4, leaving {1, 3, 5}. SetLevel
        ' then gives 55 to each selected fixture, since Percent turns '55%' into 55.
        Keys(f.panChan, "1", "+", "3", "Thru", "5", "-", "4", "@", "5", "5", "Enter")
        WaitReceived("HC.SetLevel('','55%')")
        Assert.Contains("HC.Select('1+3/5-4');", Received())
        ' Fixture 2 was never selected, so it keeps the level the freshly loaded show gave it.
        Assert.Equal({"55", "0", "55", "55"}, {Fixture(1)("intensity"), Fixture(2)("intensity"), Fixture(3)("intensity"), Fixture(5)("intensity")})

        Keys(f.panChan, "Rel")
        WaitReceived("HC.ReleaseAll()")
        ' ReleaseAll copies each fixture's base back into its intensity and clears the selection.
        Assert.Equal("0", Fixture(1)("intensity"))
        Keys(f.panChan, "2", "Full")
        WaitReceived("HC.SetLevel('','100%')")
        Assert.Equal("100", Fixture(2)("intensity"))
        Keys(f.panChan, "Out")
        WaitReceived("HC.SetLevel('','0%')")
        Assert.Equal("0", Fixture(2)("intensity"))

        ' Fixture 4 is not patched, so Next from 3 goes to 5.
        Keys(f.panChan, "3", "Next")
        Assert.Equal("5", f.txtChan.Text)
        WaitReceived("HC.Select('5');")
        ' SelectSpec skips 0 when adding, so '0-1/10240' only removes fixtures 1 to 10240 from the
        ' selection.
        Assert.Contains("HC.Select('0-1/10240');", Received())

        Keys(f.panChan, "1", "2", "<")
        Assert.Equal("1", f.txtChan.Text)
        Keys(f.panChan, "Clear")
        Assert.Equal("", f.txtChan.Text)

        ' Enter after @ with no level typed selects again and sends no level.
        Keys(f.panChan, "2", "@", "Enter")
        ' The last applied line must be the Select, so no SetLevel followed it.
        WaitLast("HC.Select('2');")
        Assert.DoesNotContain("'%'", Received())
        f.Close()
    End Sub

    <Fact>
    Public Sub ShowAndSnextWatchAFixtureLevel()
        Fixture(3)("intensity") = "40"
        Dim f As Form1 = Open()
        Tick(f, f.tabPageChan)
        Keys(f.panChan, "3", "Show")
        Tick(f, f.tabPageChan)
        Assert.Equal("Fixture: 3 = 40%", f.lblLevel.Text)
        Keys(f.panChan, "Snext")
        Tick(f, f.tabPageChan)
        Assert.Equal("Fixture: 5 = 0%", f.lblLevel.Text)
    End Sub

    <Fact>
    Public Sub RecordCueAndLook_BackspaceStepsOut()
        Dim f As Form1 = Open()
        Tick(f, f.tabPageChan)
        Keys(f.panChan, "Rec", "<")
        Assert.Equal("", f.txtChan.Text)

        ' The popup handler is called directly to fill the menu from the console's cue lists
        ' before its first item is clicked.
        CallOn(f, "mnuCueList_Popup", f, EventArgs.Empty)
        f.mnuCueList.MenuItems(0).PerformClick()
        Keys(f.panChan, "Rec", "Cue", "1", "2", "Enter")
        WaitReceived("HC.RecordCue( 'Main',12 )")
        ' RecordCue finds no cue 12 in Main, so it adds one named "Cue 12" (the command name past
        ' its sixth character), sorts the list by number and stores every fixture's level in it.
        Assert.Contains(Console.Show.CueLists(0).Children, Function(c) c("number") = "12")

        CallOn(f, "mnuSubPage_Popup", f, EventArgs.Empty)
        f.mnuSubPage.MenuItems(0).PerformClick()
        Keys(f.panChan, "Rec", "Look", "7", "Enter")
        WaitReceived("HC.RecordLook( 'Stage',7 )")
        Assert.Contains(Console.Show.LookPages(0).Children, Function(l) l("number") = "7")

        ' Each backspace steps out one stage: the typed number, then the Cue word, then the Record
        ' prompt.
        Keys(f.panChan, "Rec", "Cue", "4", "<")
        Assert.Equal("Record Cue ", f.txtChan.Text)
        Keys(f.panChan, "<")
        Assert.Equal("Record", f.txtChan.Text)
        Keys(f.panChan, "<")
        Assert.Equal("", f.txtChan.Text)

        ' @ while the box shows the record prompt leaves the record going.
        Keys(f.panChan, "Rec", "Cue", "@", "8", "Enter")
        WaitReceived("HC.RecordCue( 'Main',8 )")
    End Sub

    <Fact>
    Public Sub GridShowsFixturesAndOutputs_Paged()
        Fixture(1)("intensity") = "30"
        Dim f As Form1 = Open()
        Dim grid As clsChannelGrid = CType(Field(f, "mychangrid"), clsChannelGrid)
        Tick(f, f.taPageGrid)
        Assert.Equal("32769", grid.ChanNumbers(0))
        Assert.Equal("30", grid.ChanLevels(0))

        ' The grid then shows 25 outputs a page. Output 1 reads 30 because OutputValue, with
        ' nothing flashed or captured, returns the intensity of the fixture whose address is 1,
        ' which must be fixture 1 here.
        Press(f.bntGridDimmer)
        Tick(f, f.taPageGrid)
        Assert.Equal(25, grid.ChanLevels.Count)
        Assert.Equal(30, grid.ChanLevels(0))
        Press(f.bntGridRight)
        Tick(f, f.taPageGrid)
        ' Right moves one page of 25, so the first column becomes output 26.
        Assert.Equal(26, grid.ChanNumbers(0))
        Press(f.bntGridLeft)
        Tick(f, f.taPageGrid)
        Assert.Equal(1, grid.ChanNumbers(0))
    End Sub

    <Fact>
    Public Sub CueTabListsPlaybacksAndCues_ButtonsMoveTheList()
        Dim f As Form1 = Open()
        Dim main As ShowItem = Console.Show.CueLists(0)
        SetField(f, "iTimeSlot", 0)
        Tick(f, f.tabPageCue, 2)
        Assert.Equal("Main", f.lsvPlaybacks.Items(0).Text)
        Assert.Equal(4, f.lsvCues.Items.Count)
        Assert.Equal("2.5", f.lsvCues.Items(2).Text)

        Keys(f.panCue, "GO")
        WaitReceived("HC.CueListGo('Main');")
        Tick(f, f.tabPageCue, 2)
        ' CueListGo from no current cue takes index IndexOf(Nothing) + 1 = 0, cue 1. The row then
        ' shows the currentcue "Cue 1 Preset" and nextcue "Cue 2 Opening" answers as "1 Preset"
        ' and "2 Opening".
        Assert.Equal("1 Preset", f.lsvPlaybacks.Items(0).SubItems(1).Text)
        Assert.Equal("2 Opening", f.lsvPlaybacks.Items(0).SubItems(2).Text)

        f.lsvCues.Items(2).Selected = True
        Keys(f.panCue, "Goto")
        WaitReceived("HC.CueListGotoAndHalt('Main',2.5);")
        ' The cue number 2.5 is sent unquoted and matched by numeric value.
        Assert.Equal("2.5", main.Current("number"))
        f.lsvCues.Items(2).Selected = False
        f.lsvCues.Items(3).Selected = True
        Keys(f.panCue, "Goto-Run")
        WaitReceived("HC.CueListGotoAndExecuteFollows('Main',3);")
        Keys(f.panCue, "Halt/Back")
        WaitReceived("HC.CueListHaltBack('Main');")
        ' Goto-Run made cue 3, at index 3, current; HaltBack steps to index 2, which is 2.5.
        Assert.Equal("2.5", main.Current("number"))
        Keys(f.panCue, "Release")
        WaitReceived("HC.CueListRelease('Main');")
        Assert.Null(main.Current)

        ' Goto with a cue row but no playback selected sends nothing.
        f.lsvPlaybacks.Items(0).Selected = False
        Keys(f.panCue, "Goto", "Goto-Run")
        ' With no playback selected neither Goto key sends anything, so the release stays last.
        WaitLast("HC.CueListRelease('Main');")

        Assert.True(CBool(Field(f, "bolScrollLock")))
        Press(f.pxbLock)
        Assert.False(CBool(Field(f, "bolScrollLock")))
    End Sub

    <Fact>
    Public Sub SubsFadersShowAndFadeLooks()
        Dim f As Form1 = Open()
        Tick(f, f.tabPageSub)
        Assert.Equal(1, f.cboSubPage.Items.Count)
        Assert.Equal("Stage", f.cboSubPage.Items(0))
        Tick(f, f.tabPageSub)
        ' The page has three looks, so the fourth caption stays empty.
        Assert.Equal({"Wash", "Spots", "Back", ""}, {f.lblSubTxt1.Text, f.lblSubTxt2.Text, f.lblSubTxt3.Text, f.lblSubTxt4.Text})

        CType(Field(f, "pot2"), MyPot).Level = 80
        Tick(f, f.tabPageSub)
        WaitReceived("HC.LookFade('Stage','2',80);")
        Assert.Equal("80", Console.Show.LookPages(0).Children(1)("value"))

        Press(f.btnSubForward)
        Tick(f, f.tabPageSub)
        Assert.Equal("7", CType(Field(f, "pot1"), MyPot).Text)
        Assert.Equal("", f.lblSubTxt1.Text)

        ' A console whose look pages are all predefined leaves the combo empty.
        Console.Show.LookPages(0)("predefined") = "true"
        Tick(f, f.tabPageChan)
        Tick(f, f.tabPageSub)
        Assert.Equal(0, f.cboSubPage.Items.Count)
    End Sub

    <Fact>
    Public Sub MacroKeysShowAndSetVariables()
        Console.Show.VariablePages(0).Children(1)("value") = "1"
        Dim f As Form1 = Open()
        Tick(f, f.tabPageFkey, 2)
        Assert.Equal("Effects", f.cboFKpage.Text)
        Dim key1 As FKey = CType(Field(f, "Fkey1"), FKey)
        Assert.Equal("Smoke", Field(key1, "strLabel"))
        Assert.Equal("t", Field(key1, "strType"))
        Assert.Equal("M", Field(CType(Field(f, "Fkey2"), FKey), "strType"))

        Press(key1)
        Assert.Contains("HC.VariableSet( 'Effects', 1 , 1)" & vbLf & "HC.VariableSet( 'Effects', 1 , 0)", Received())
        Assert.Equal("0", Console.Show.VariablePages(0).Children(0)("value"))

        ' With fewer than twelve variables, >> stays on the first key; a key not yet typed paints.
        Press(f.btnFkeyForward)
        Assert.Equal("Smoke", Field(key1, "strLabel"))
        ' A bare FKey is painted into a bitmap; this passes as long as OnPaint does not throw.
        Using bmp As New Bitmap(48, 48), g As Graphics = Graphics.FromImage(bmp)
            CallOn(New FKey(), "OnPaint", New PaintEventArgs(g, New Rectangle(0, 0, 48, 48)))
        End Using
    End Sub

    <Fact>
    Public Sub CheckAndFlash_LeavingTheTabEndsFlashes()
        Dim f As Form1 = Open()
        Tick(f, f.TabPageCheck)
        Press(f.btnFixON)
        WaitReceived("HC.SetLevel('','80%')")
        Assert.Equal("80", Fixture(1)("intensity"))
        Press(f.btnChkNext)
        WaitReceived("HC.Select('2');")
        WaitLast("HC.SetLevel('','80%')")
        ' After Next selects 2 and sends its level, fixture 1 is expected back at 0.
        Assert.Equal({"0", "80"}, {Fixture(1)("intensity"), Fixture(2)("intensity")})
        Press(f.btnChkPre)
        Assert.Equal("1", f.txtFixture.Text)

        f.chkAutoAdv.Checked = True
        SetField(f, "iTimeSlot", 0)
        Tick(f, f.TabPageCheck)
        Assert.Equal("2", f.txtFixture.Text)

        Keys(f.TabPageCheck, "Clear", "3")
        Assert.Equal("13", f.txtFixture.Text)

        f.tabCheck.SelectedIndex = 1
        Press(f.btnFlFixNext)
        WaitReceived("HC.FlashFixture('2');")
        f.tabCheck.SelectedIndex = 2
        Press(f.btnFlOut)
        WaitReceived("HC.FlashOutput('1');")
        ' FlashOutput unquotes '1' and stores 1, so OutputValue reports 100 for output 1.
        Assert.Equal(1, Console.Show.FlashedOutput)

        Tick(f, f.tabPageChan)
        WaitLast("HC.FlashFixture('0');")
        Assert.Equal({0, 0}, {Console.Show.FlashedFixture, Console.Show.FlashedOutput})

        ' An emptied box: Previous does nothing, Check, Flash and Next start from 1.
        Tick(f, f.TabPageCheck)
        f.tabCheck.SelectedIndex = 0
        f.txtFixture.Text = ""
        Press(f.btnChkPre)
        Press(f.btnFixON)
        Assert.Equal("1", f.txtFixture.Text)
        f.txtFlashFix.Text = ""
        Press(f.btnFlFixPrev)
        Press(f.btnFlFixFlash)
        Assert.Equal("1", f.txtFlashFix.Text)
        f.txtFlashOutput.Text = ""
        Press(f.btnFlOutPrev)
        Press(f.btnFlOutNext)
        Assert.Equal("2", f.txtFlashOutput.Text)
        WaitLast("HC.FlashOutput('2');")
    End Sub

    <Fact>
    Public Sub ClosingTheWindowClosesTheConnection()
        Dim f As Form1 = Open()
        f.Close()
        ' Reads the private shared field cn of TelnetConnection by reflection; closing the form
        ' must leave it Nothing.
        Assert.Null(GetType(TelnetConnection).GetField("cn", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing))
    End Sub
End Class
