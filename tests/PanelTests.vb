Imports Microsoft.Win32

''' <summary>RFUPanel taken from an RFUControl and placed in a host form.</summary>
Public Class PanelTests
    Inherits Harness

    ''' <summary>
    ''' Holds the form made by the latest Place call, so Finish can close it; a second Place in one
    ''' test would replace it, and only the last form would be closed.
    ''' </summary>
    Private host As Form

    ''' <summary>
    ''' Moves the RFUPanel out of a new RFUControl and onto a fresh 306x442 form, then shows the
    ''' form before returning, so tests see the panel as it is once shown.
    ''' </summary>
    Private Function Place() As RFUPanel
        Dim panel As RFUPanel = New RFUControl().RfuPanel1
        host = New Form()
        host.ClientSize = New Size(306, 442)
        panel.Dock = DockStyle.Fill
        ' Adding the panel to the host's Controls takes it out of the RFUControl it came from, so
        ' only the host form holds it.
        host.Controls.Add(panel)
        host.Show()
        Return panel
    End Function

    ''' <summary>Places the panel, presses a view button and waits for the connection.</summary>
    Private Function OpenView(Of T)(ByVal button As String, ByVal name As String) As T
        Dim panel As RFUPanel = Place()
        Press(CType(Field(panel, button), Control))
        ' Waits for the connection after the press and before handing the view back, so the test's
        ' first sends and queries go to an open connection.
        WaitOpen()
        Return View(Of T)(panel, name)
    End Function

    Private Shared Function View(Of T)(ByVal panel As RFUPanel, ByVal name As String) As T
        ' Reads a non-public field by name through Field; if the field's control is not a T, CType
        ' throws InvalidCastException.
        Return CType(Field(panel, name), T)
    End Function

    Private Shared Function RegValue(ByVal name As String) As Object
        ' OpenSubKey returns Nothing if RegKey does not exist under the current user, so tests
        ' call this only after the panel has written its values.
        Return Registry.CurrentUser.OpenSubKey(RegKey).GetValue(name)
    End Function

    <Fact>
    Public Sub PanelLoadsAddressAndGridFromRegistryAndOpensOnSetup()
        ' Store takes name and value pairs; the grid size is stored as text, and the panel must
        ' turn "4" and "3" into integers.
        Store("IPaddress", "127.0.0.2", "GridWidth", "4", "GridHeight", "3")
        Dim panel As RFUPanel = Place()
        Assert.Equal("127.0.0.2", panel.ConsoleUrl)
        Assert.Equal({4, 3}, {panel.ChannelGridNumAcross, panel.ChannelGridNumDown})
        Assert.True(View(Of SetupPanel)(panel, "SetupPnl").Visible)
        ' Setup is the view shown first, and its button is shown pressed to match.
        Assert.True(panel.SetupButton.Down)
    End Sub

    <Fact>
    Public Sub ViewButtonsSwitchViews()
        Dim panel As RFUPanel = Place()
        ' Maps each view button to the field name of the view it should reveal.
        Dim views As New Dictionary(Of MyButton, String) From {
            {panel.ChanButton, "ChKeys"}, {panel.GridButton, "ChGrid"}, {panel.CueButton, "CuesPanel"},
            {panel.LooksButton, "LooksPnl"}, {panel.CheckButton, "FixtureCheck"}, {panel.SetupButton, "SetupPnl"}}
        For Each button As MyButton In views.Keys
            Press(button)
            For Each name As String In views.Values
                ' The expected Visible value is whether this view belongs to the pressed button,
                ' so exactly one of the six views is visible after each press; pressing GridButton
                ' expects ChGrid True and ChKeys False.
                Assert.Equal(name = views(button), View(Of Control)(panel, name).Visible)
            Next
        Next
    End Sub

    <Fact>
    Public Sub KeypadSetsLevelsCapturesOutputsAndRecords()
        Dim pad As ChannelKeys = OpenView(Of ChannelKeys)("ChanButton", "ChKeys")
        ' Keys takes the captions of the keypad buttons in order; fixture 2 at 6 is sent as a 60%
        ' level.
        Keys(pad, "2", "@", "6", "Enter")
        WaitReceived("HC.SetLevel('','60%')")
        Assert.Equal("60", Fixture(2)("intensity"))
        ' The view's timer handler is called directly with 0, so the label is refreshed without
        ' waiting for a real tick.
        CallOn(pad, "DoChanTimer", 0)
        Assert.Equal("Channel: 2 = 60%", Field(pad, "lblLevel").Text)

        ' The popup handler is run first so the menu has items; item 1 is then the cue list that
        ' the recording below names 'Chase'.
        CallOn(pad, "mnuCueList_Popup", pad, EventArgs.Empty)
        CType(Field(pad, "mnuCueList"), ContextMenu).MenuItems(1).PerformClick()
        Keys(pad, "Rec", "Cue", "3", "Enter")
        WaitReceived("HC.RecordCue( 'Chase',3 )")

        ' In output mode the digits after @ are joined, so 3 then 0 give 30%.
        Keys(pad, "Output", "7", "@", "3", "0", "Enter")
        WaitReceived("HC.OutputCapture( 7, '30%' )")
        Assert.Equal(30, Console.Show.OutputValue(7))
        CallOn(pad, "DoChanTimer", 0)
        Assert.Equal("Output Mode", Field(pad, "lblLevel").Text)
        ' A number followed by Rel releases just that output, and its value drops back to 0.
        Keys(pad, "7", "Rel")
        WaitReceived("HC.OutputRelease( 7 )")
        Assert.Equal(0, Console.Show.OutputValue(7))

        ' Rel releases once, and not the fixtures in output mode; Enter after @ with no level
        ' and @ in record mode keep the keypad going.
        Keys(pad, "Output", "Rel", "2", "@", "Enter", "Rec", "Cue", "@", "4", "Enter")
        WaitReceived("HC.RecordCue( 'Chase',4 )")
        ' Received is split on line feeds so each command is compared as a whole line.
        Assert.Equal(1, Received().Split(CChar(vbLf)).Count(Function(l) l = "HC.ReleaseAll()"))
        ' A level of '%' with nothing before it would mean the bare Enter after @ had sent an
        ' empty level.
        Assert.DoesNotContain("'%'", Received())
    End Sub

    <Fact>
    Public Sub GridShowsAPageOfFixturesOrOutputs()
        ' A 4 by 2 grid gives pages of 8 cells.
        Store("GridWidth", "4", "GridHeight", "2")
        Dim grid As ChannelGrid = OpenView(Of ChannelGrid)("GridButton", "ChGrid")
        Fixture(1)("intensity") = "45"
        CallOn(grid, "DoGridTimer")
        ' In fixture mode the first cell shows fixture 1's handle as text together with the level
        ' just set.
        Assert.Equal({"32769", "45"}, {grid.ChanNumbers(0), grid.ChanLevels(0)})

        ' Past the last patched fixture the page is empty, so the grid steps back.
        Press(Field(grid, "PageUpButton"))
        ' Two presses ask for a page starting at 16; that page is empty, so after the timer
        ' LevelStart is back at 8.
        Press(Field(grid, "PageUpButton"))
        CallOn(grid, "DoGridTimer")
        Assert.Equal(8, Field(grid, "LevelStart"))

        Press(Field(grid, "OutputButton"))
        CallOn(grid, "DoGridTimer")
        ' Switching to outputs keeps LevelStart at 8, so the page still holds 8 cells and starts
        ' at output 9; output numbers and levels are integers here.
        Assert.Equal(8, grid.ChanLevels.Count)
        Assert.Equal(New Object() {9, 0}, {grid.ChanNumbers(0), grid.ChanLevels(0)})
        Press(Field(grid, "PageDownButton"))
        CallOn(grid, "DoGridTimer")
        ' Paging down returns to the first page, where output 1 reads 45, the level given to
        ' fixture 1.
        Assert.Equal(New Object() {1, 45}, {grid.ChanNumbers(0), grid.ChanLevels(0)})

        ' A grid placed on a form before the form is shown shows with it.
        Dim form As New Form()
        Dim alone As New ChannelGrid()
        form.Controls.Add(alone)
        form.Show()
        ' This grid is created on its own, not through RFUPanel.
        Assert.True(alone.Visible)
        form.Close()
    End Sub

    <Fact>
    Public Sub CuesViewListsAndGoes_LockIconToggles()
        Dim cues As CuePanel = OpenView(Of CuePanel)("CueButton", "CuesPanel")
        ' Index 0 and then index 1 are run before the cue list is read, after which it has four
        ' rows.
        CallOn(cues, "DoCueTimer", 0)
        CallOn(cues, "DoCueTimer", 1)
        Assert.Equal(4, Field(cues, "lsvCues").Items.Count)
        Press(Field(cues, "bntCueGo"))
        WaitReceived("HC.CueListGo('Main');")
        CallOn(cues, "DoCueTimer", 0)
        ' Column 1 of the first playback row shows the current cue after Go.
        Assert.Equal("1 Preset", Field(cues, "lsvPlayBacks").Items(0).SubItems(1).Text)

        ' Goto with a cue row but no playback selected sends nothing.
        Field(cues, "lsvPlayBacks").Items(0).Selected = False
        Field(cues, "lsvCues").Items(1).Selected = True
        Press(Field(cues, "bntCueGotoH"))
        Press(Field(cues, "bntCueGotoR"))
        ' Both Goto buttons are pressed, and neither may send a Goto command.
        Assert.DoesNotContain("Goto", Received())

        Dim lock As PictureBox = Field(cues, "pxbLock")
        ' The lock picture sits directly on the cue panel and must already have an image.
        Assert.Same(cues, lock.Parent)
        Assert.NotNull(lock.Image)
        Press(lock)
        Assert.True(CBool(Field(cues, "bolScrollLock")))
        ' Each press flips bolScrollLock, so two presses restore it.
        Press(lock)
        Assert.False(CBool(Field(cues, "bolScrollLock")))
    End Sub

    <Fact>
    Public Sub LooksViewShowsNamesAndFades()
        Dim looks As LooksPanel = OpenView(Of LooksPanel)("LooksButton", "LooksPnl")
        CallOn(looks, "DoSubTimer", 0)
        CallOn(looks, "DoSubTimer", 1)
        Dim name1 As Label = Field(looks, "lblSubTxt1")
        ' The first look name is filled only after the timer handler has run with index 0 and
        ' index 1.
        Assert.Equal("Wash", name1.Text)
        Assert.Same(looks, name1.Parent)
        Assert.True(name1.Visible)

        CType(Field(looks, "pot3"), MyPot).Level = 25
        ' pot3 is read at timer index 2, and its fade goes to look '3' on page 'Stage'; the show
        ' keeps the level as "25" in child 2.
        CallOn(looks, "DoSubTimer", 2)
        WaitReceived("HC.LookFade('Stage','3',25);")
        Assert.Equal("25", Console.Show.LookPages(0).Children(2)("value"))

        ' A fader sized through Size maps a press on its scale to the level there.
        Dim pot As New MyPot()
        pot.Size = New Size(24, 260)
        ' A press at y 130 on a 260-pixel fader is halfway, so the level is 50 whichever way the
        ' scale runs.
        CallOn(pot, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 130, 0))
        Assert.Equal(50, CInt(pot.Level))
    End Sub

    <Fact>
    Public Sub CheckViewChecksAndFlashes()
        Dim check As FixtureChecker = OpenView(Of FixtureChecker)("CheckButton", "FixtureCheck")
        CallOn(check, "DoCheckTimer", 0)
        Keys(check, "Clear", "2")
        Assert.Equal("12", Field(check, "txtFixture").Text)
        ' After '<' the check targets fixture 1, as the 80 level below shows.
        Keys(check, "<")
        Press(Field(check, "btnFixON"))
        WaitReceived("HC.SetLevel('','80%')")
        Assert.Equal("80", Fixture(1)("intensity"))
        Press(Field(check, "btnChkNext"))
        ' Next moves the check on to fixture 2 and selects it.
        WaitReceived("HC.Select('2');")

        Field(check, "tabCheck").SelectedIndex = 2
        Press(Field(check, "btnFlOutNext"))
        WaitLast("HC.FlashOutput('2');")
        Assert.Equal(2, Console.Show.FlashedOutput)
        Field(check, "tabCheck").SelectedIndex = 1
        ' Leaving the output tab sends a fixture flash of '0' and sets the flashed output back to
        ' 0.
        WaitLast("HC.FlashFixture('0');")
        Assert.Equal(0, Console.Show.FlashedOutput)

        ' An emptied box: Previous does nothing, Check and Next start from 1.
        Field(check, "tabCheck").SelectedIndex = 0
        Field(check, "txtFixture").Text = ""
        Press(Field(check, "btnChkPre"))
        Press(Field(check, "btnFixON"))
        Assert.Equal("1", Field(check, "txtFixture").Text)
        ' A shorter advance time chosen after the count has passed it still advances.
        Field(check, "chkAutoAdv").Checked = True
        Field(check, "cboAdvTime").SelectedIndex = 2
        CallOn(check, "DoCheckTimer", 0)
        CallOn(check, "DoCheckTimer", 0)
        Field(check, "cboAdvTime").SelectedIndex = 0
        CallOn(check, "DoCheckTimer", 0)
        ' The box held 1 after the Check press above, so one advance makes it 2.
        Assert.Equal("2", Field(check, "txtFixture").Text)
        Field(check, "tabCheck").SelectedIndex = 2
        Field(check, "txtFlashOutput").Text = ""
        Press(Field(check, "btnFlOutPrev"))
        Press(Field(check, "btnFlOutNext"))
        ' From an empty output box, Previous and then Next leave 2 in the box, and output 2 is
        ' flashed.
        Assert.Equal("2", Field(check, "txtFlashOutput").Text)
        WaitLast("HC.FlashOutput('2');")
    End Sub

    <Fact>
    Public Sub SetupShowsStatusAndAppliesAddressAndGrid()
        Dim panel As RFUPanel = Place()
        Dim setup As SetupPanel = View(Of SetupPanel)(panel, "SetupPnl")
        ' The setup view is taken before waiting, so its timer handler runs against an open
        ' connection.
        WaitOpen()
        CallOn(setup, "DoSetupTimer", 0)
        ' The engine version comes from the console's system query, and the second line shows the
        ' host address with its status.
        Assert.Equal("Palette Engine Version: 3.2.145", Field(setup, "InfoBox").Text)
        Assert.Equal("127.0.0.1 Online", Field(setup, "InfoBox2").Text)

        Field(setup, "IpBox").Text = "localhost"
        Field(setup, "AcrossBox").Text = "3"
        Field(setup, "DownBox").Text = "2"
        Press(Field(setup, "ApplyButton"))
        ' Apply writes all three values to the registry as text.
        Assert.Equal({"localhost", "3", "2"}, {RegValue("IPaddress"), RegValue("GridWidth"), RegValue("GridHeight")})
        Assert.Equal("localhost", HOSTNAME)
        ' The grid width changes at once, without placing the panel again.
        Assert.Equal(3, View(Of ChannelGrid)(panel, "ChGrid").GridWidth)
        ' Apply changed the host, so the test waits for the connection to open again.
        WaitOpen()
    End Sub

    <Fact>
    Public Sub HostCallsDoWhatTheySay()
        Dim panel As RFUPanel = Place()
        panel.ConsoleUrl = "localhost"
        Assert.Equal("localhost", HOSTNAME)
        ' Setting ConsoleUrl both changes the global host and saves it to the registry.
        Assert.Equal("localhost", RegValue("IPaddress"))
        panel.ChannelGridNumAcross = 6
        panel.ChannelGridNumDown = 7
        Assert.Equal({"6", "7"}, {RegValue("GridWidth"), RegValue("GridHeight")})
        ' Each grid property is saved to the registry and applied to the grid straight away.
        Assert.Equal(6, View(Of ChannelGrid)(panel, "ChGrid").GridWidth)
        WaitOpen()
        Assert.Equal("Online", panel.ConnectionStatus())

        panel.Cleanup()
        ' The static field is not public, so reflection is used to check that Cleanup left it
        ' Nothing.
        Assert.Null(GetType(TelnetConnection).GetField("cn", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing))

        Dim ipBox As TextBox = Field(View(Of SetupPanel)(panel, "SetupPnl"), "IpBox")
        panel.DisableIPEditing()
        Assert.False(ipBox.Enabled)
        panel.EnableIPEdit()
        Assert.True(ipBox.Enabled)
    End Sub

    Protected Overrides Sub Finish()
        ' Tests that never call Place leave host as Nothing, so there is nothing to close.
        If host IsNot Nothing Then host.Close()
    End Sub
End Class
