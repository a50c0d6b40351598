''' <summary>
''' Drives a lighting check panel with three tabs: one turns a chosen fixture on between a low and a
''' high level, one flashes a fixture channel and one flashes an output number. Twelve keypad
''' buttons type into whichever text box Check_pt points at, and each tab's buttons send commands
''' through TelnetFunctions. The button captions double as on/off state: a click compares the
''' caption, sets a Down flag, then a Display method sends commands and flips the caption. A timer
''' cycles TimeSlot through 0 to 5; slot 0 runs auto-advance and slot 1 queries the system. The
''' first tick after Activate fetches the active fixture list that the Next and Previous buttons
''' search.
''' </summary>
Public Class FixtureChecker

#Region "Private Variables"
    ''' <summary>
    ''' Filled only by GetActiveFixtures and never cleared. A Nothing reply keeps the previous list.
    ''' Entries are masked with &amp;H7FFF before use. Next takes the first entry in list order and
    ''' Previous scans from the end, so both pick the nearest fixture only when the list is
    ''' ascending.
    ''' </summary>
    Private ActiveFixtures As ArrayList
    ''' <summary>
    ''' Set by Activate and cleared by the next DoCheckTimer call, whatever the slot, so the fixture
    ''' list is requested once per activation.
    ''' </summary>
    Private bolTabChange As Boolean
    ''' <summary>
    ''' Filled row by row, so the button at row r, column c is element r*3+c. The elements stay
    ''' Nothing until IntializeChKButtons runs at the end of New.
    ''' </summary>
    Private ChkButtons(11) As MyButton 'holds the fixture pickers for the tab page
    ''' <summary>
    ''' Keypad target. The tab change handler and the GotFocus handlers of all three text boxes
    ''' reassign it.
    ''' </summary>
    Private Check_pt As TextBox = txtFixture
    ''' <summary>
    ''' True while a fixture is on in the check tab. DoCheckTimer counts auto-advance steps only
    ''' while it is set.
    ''' </summary>
    Private CheckDown As Boolean = False
    Private FlashNeedsClear As Boolean = False
    Private AdvanceCnt As Integer 'Counter for the timer loop
    ''' <summary>
    ''' Requested state of the flash fixture tab, read by DisplayFlFixButtonText.
    ''' </summary>
    Private FlFixDown As Boolean = True
    ''' <summary>
    ''' Requested state of the flash output tab, read by DisplayFlOutButtonText.
    ''' </summary>
    Private FlOutDown As Boolean = True
    ''' <summary>
    ''' Runs 0 to 5 in TickTimer_Tick and picks the work done on each tick.
    ''' </summary>
    Private TimeSlot As Integer = 0
#End Region

    ''' <summary>
    ''' Lays out a 4 by 3 keypad starting at y 146, just under the 145 high tab control. Buttons are
    ''' 80 wide and 25 high on a 26 pixel row pitch. For example, row 3, column 2 is element 11 with
    ''' caption "Clear", Top 146+78=224, Left 160 and Index 12.
    ''' </summary>
    Private Sub IntializeChKButtons()

        ' Captions in row-major order, so 7 8 9 form the top row and "<", 0 and Clear form the
        ' bottom row.
        Dim BtnText As String() = {"7", "8", "9", "4", "5", "6", "1", "2", "3", "<", "0", "Clear"}
        For row As Integer = 0 To 3
            For incol = 0 To 2
                ChkButtons(incol + (row * 3)) = New MyButton()
                ChkButtons(incol + (row * 3)).ForeColor = Drawing.Color.Orange
                ChkButtons(incol + (row * 3)).Parent = Me
                ChkButtons(incol + (row * 3)).Height = 25
                ChkButtons(incol + (row * 3)).Width = 80
                ChkButtons(incol + (row * 3)).ImageList = Me.imgCheck

                ChkButtons(incol + (row * 3)).Font = New Font("System", 10, FontStyle.Bold)


                ChkButtons(incol + (row * 3)).Top = 146 + (row * 26)
                ChkButtons(incol + (row * 3)).Left = incol * 80
                ChkButtons(incol + (row * 3)).Text = BtnText(incol + (row * 3))

                ' Index is one-based (1 to 12), one more than the array position.
                ChkButtons(incol + (row * 3)).Index = incol + 1 + (row * 3)
                Me.Controls.Add(ChkButtons(incol + (row * 3)))
                ' The buttons react on MouseDown, not Click. ButtonPress tells them apart only by
                ' caption.
                AddHandler ChkButtons(incol + (row * 3)).MouseDown, AddressOf ButtonPress
            Next
        Next


    End Sub

#Region "Generic Control Event Handling"
    'Function is used to call the proper event procedure from the many buttions.
    Private Sub ButtonPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Dispatches on the caption, so renaming a caption in BtnText changes its behaviour. The
        ' assignment from Object relies on implicit conversion.
        Dim caller As MyButton
        caller = sender
        ' Focusing the box fires its GotFocus handler, which sets Check_pt to the same box, so the
        ' target does not change.
        Check_pt.Focus()
        Select Case caller.Text
            Case "<"
                Check_pt.Focus()
                If Check_pt.Text.Length > 0 Then
                    ' Drops the last character. On an empty box nothing happens.
                    Check_pt.Text = Check_pt.Text.Remove(Check_pt.Text.Length - 1, 1)
                End If
            Case "Clear"
                ' The integer 1 becomes the text "1", which is then selected. A later keypad digit
                ' appends to it: Clear then 5 gives "15".
                Check_pt.Text = 1
                Check_pt.SelectAll()
            Case Else
                Check_pt.Focus()
                Check_pt.Text = Check_pt.Text & caller.Text
        End Select

        ' Any edit puts the matching tab's button back to its idle caption without sending
        ' anything. The next click of that button then turns on the new number instead of turning
        ' the old one off. The Else branch covers txtFlashOutput.
        If Check_pt Is txtFixture Then
            btnFixON.Text = "Check"
        ElseIf Check_pt Is txtFlashFix Then
            btnFlFixFlash.Text = "Flash"
        Else
            btnFlOut.Text = "Flash"
        End If
        ' Keeps the caret at the end so further typing appends.
        Check_pt.SelectionStart = Check_pt.Text.Length
    End Sub

    ''' <summary>
    ''' The SelectedIndex values 0, 1 and 2 follow the order in which New adds the pages.
    ''' </summary>
    Private Sub tabCheck_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabCheck.SelectedIndexChanged
        Select Case tabCheck.SelectedIndex
            Case 0
                Check_pt = txtFixture
            Case 1
                Check_pt = txtFlashFix
            Case 2
                Check_pt = txtFlashOutput
        End Select
        ' Releases every check and flash, so leaving a tab never leaves a fixture on or flashing.
        Me.ClearCheckFlash()
        Check_pt.SelectAll()

    End Sub

    ''' <summary>
    ''' Works on all three tabs at once, whatever tab is shown. That is why
    ''' tabCheck_SelectedIndexChanged can call it on every switch.
    ''' </summary>
    Private Sub ClearCheckFlash()
        'This function makes sure all the devices are back to their user selected level
        'It is used to reset the commandcenter after a check or flash
        TelnetFunctions.SendChanRelease() 'Return outputs to user selected levels
        TelnetFunctions.SendChanRelease() 'Kludge to make sure that the addin on color get reset

        ' Puts the box colours back to black and white.
        txtFixture.BackColor = System.Drawing.Color.Black
        txtFixture.ForeColor = System.Drawing.Color.White
        btnFixON.Text = "Check"
        CheckDown = False

        ' A flash number of 0 is sent for both outputs and channels, the same value the flash tabs
        ' send to turn a flash off.
        TelnetFunctions.SendFlash(0, "Output")
        TelnetFunctions.SendFlash(0, "Channel")

        txtFlashFix.BackColor = System.Drawing.Color.Black
        txtFlashFix.ForeColor = System.Drawing.Color.White

        txtFlashOutput.BackColor = System.Drawing.Color.Black
        txtFlashOutput.ForeColor = System.Drawing.Color.White

        btnFlFixFlash.Text = "Flash"
        btnFlOut.Text = "Flash"

        chkAutoAdv.Checked = False

    End Sub

    ''' <summary>
    ''' AdvanceLimit holds one count per cboAdvTime item, in the same order. Adding an item to that
    ''' combo needs a matching entry here, or the lookup goes out of range.
    ''' </summary>
    Private Sub DoCheckTimer(ByVal slot As Integer)

        Dim AdvanceLimit() As Integer = {1, 2, 3, 4, 5, 7, 10, 15}

        ' This runs before the slot test, so the fixture list is fetched on whatever slot comes
        ' first after Activate.
        If bolTabChange Then
            'Ask the paletteRFU for a list of active fixtures in this system
            bolTabChange = False
            GetActiveFixtures()
        End If
        ' Slot 1 only runs the system query. Slots 2 to 5 do nothing beyond the check above.
        If slot = 1 Then
            DoSetupTimer(slot)
            Return
        End If
        If slot = 0 Then
            If CheckDown = True Then

                If chkAutoAdv.Checked Then
                    AdvanceCnt += 1
                    ' Each count is one slot-0 pass, which is six 200 ms ticks. The default index
                    ' 1 gives a limit of 2, so Next fires every 12 ticks. A shorter time chosen
                    ' after the count has passed its limit advances on the next pass.
                    If AdvanceCnt >= AdvanceLimit(cboAdvTime.SelectedIndex) Then
                        AdvanceCnt = 0
                        ' Calls the Next handler directly with Nothing arguments, which it never
                        ' reads. This also turns the next fixture on.
                        btnChkNext_Click(Nothing, Nothing)
                    End If
                End If

            End If
        End If

    End Sub

#End Region

#Region "Check Tab Code"
    'Code for the check tab
    '*****************************************
    Private Sub btnFixON_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFixON.Click
        'toggle back and for between on and off
        'when on final the specified level,
        'when off check range of levels
        If btnFixON.Text = "Check" Then
            ' The caption is the state: "Check" means off, so this click turns the fixture on.
            CheckDown = True
            FlashNeedsClear = True
            ' Resetting the count makes the first auto step wait a full interval after a manual
            ' turn-on.
            AdvanceCnt = 0
        Else
            CheckDown = False
        End If
        DisplayCheckButtonText()
    End Sub

    ''' <summary>
    ''' Level maps combo indexes to percentages. cboLow index i uses Level(i) and cboHi index i uses
    ''' Level(i+1), which matches their item lists. With the defaults (cboLow 0, cboHi 3) it sends 0
    ''' and then 80.
    ''' </summary>
    Private Sub DisplayCheckButtonText()
        Dim Level As Integer() = {0, 20, 40, 60, 80, 100}
        ' Selecting the text lets keyboard typing replace the number.
        txtFixture.SelectAll()
        ' Numbers below 1 or above 1024, and an empty or non-numeric box, become 1, so stepping
        ' past 1024 wraps back to fixture 1.
        If CheckDown Then
            'Turn on the fixture
            If Not IsNumeric(txtFixture.Text) OrElse txtFixture.Text < 1 OrElse txtFixture.Text > 1024 Then
                'make sure that number is valid
                txtFixture.Text = "1"
            End If
            ' Sends the low level, deselects everything, selects the fixture, then sends the high
            ' level, in that order. The selection must come before the high level so the level
            ' goes to the new fixture.
            btnFixON.Text = "Out"
            ' on power away
            TelnetFunctions.SendLevel(Level(cboLow.SelectedIndex))
            TelnetFunctions.SendChanDeselect("1/10240") 'Deselects all outputs
            TelnetFunctions.SendChanSel(txtFixture.Text)
            TelnetFunctions.SendLevel(Level(cboHi.SelectedIndex + 1))

        Else
            ' not CheckDown
            'Turn off fixtures and return outputs to their original settings
            btnFixON.Text = "Check"
            ' Turning off sends only the low level and the deselect. No fixture is reselected.
            TelnetFunctions.SendLevel(Level(cboLow.SelectedIndex))
            TelnetFunctions.SendChanDeselect("1/10240") 'Deselects all outputs
        End If
    End Sub

    ''' <summary>
    ''' Steps one past the current number, then moves up to the next active fixture if the list has
    ''' one. Example: with the list {3, 7, 12}, box 5 becomes 6 and then 7. Box 12 becomes 13 with
    ''' no match, so 13 stays.
    ''' </summary>
    Private Sub btnChkNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChkNext.Click

        If Not IsNumeric(txtFixture.Text) Then
            txtFixture.Text = 1
        End If
        ' With a string operand VB adds numerically, so "5" becomes "6". An empty or non-numeric
        ' box becomes 2.
        txtFixture.Text += 1

        ' The comparison is a late-bound Integer-to-String compare, made numerically because the
        ' text is numeric at this point.
        If Not ActiveFixtures Is Nothing Then
            For Each fx As Integer In ActiveFixtures
                If (fx And &H7FFF) >= txtFixture.Text Then
                    txtFixture.Text = (fx And &H7FFF)
                    Exit For
                End If
            Next
        End If
        ' Next always leaves the fixture on, even if it was off before.
        CheckDown = True
        DisplayCheckButtonText()
    End Sub

    ''' <summary>
    ''' Moves down one, then down to the nearest active fixture at or below that number. Example:
    ''' with the list {3, 7, 12}, box 10 becomes 9, then the backward scan skips 12 and stops at 7.
    ''' Box 3 becomes 2; nothing in the list is at or below 2, so 2 stays.
    ''' </summary>
    Private Sub btnChkPre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChkPre.Click
        ' At 1, or with an empty or non-numeric box, nothing happens and no command is sent.
        Dim Fxnum As Integer = Val(txtFixture.Text)
        If Fxnum > 1 Then
            Fxnum -= 1

            If Not ActiveFixtures Is Nothing Then
                For ix As Integer = ActiveFixtures.Count - 1 To 0 Step -1
                    If (ActiveFixtures(ix) And &H7FFF) <= Fxnum Then
                        Fxnum = ActiveFixtures(ix) And &H7FFF
                        Exit For
                    End If
                Next
            End If
            txtFixture.Text = Fxnum
            CheckDown = True
            DisplayCheckButtonText()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the low index no higher than the high index. Because the high level is taken one step
    ''' up the Level table, equal indexes still leave high above low: index 2 on both gives 40% and
    ''' 60%.
    ''' </summary>
    Private Sub cboLow_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLow.SelectedIndexChanged
        If cboLow.SelectedIndex > cboHi.SelectedIndex Then
            ' Setting cboHi fires its handler, which finds the rule already met, so the two
            ' handlers do not loop.
            cboHi.SelectedIndex = cboLow.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' The mirror of cboLow's rule: lowering the high index pulls the low index down with it.
    ''' </summary>
    Private Sub cboHi_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboHi.SelectedIndexChanged
        If cboHi.SelectedIndex < cboLow.SelectedIndex Then
            cboLow.SelectedIndex = cboHi.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' Clicking into the box makes it the keypad target, even without a tab change.
    ''' </summary>
    Private Sub txtFixture_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFixture.GotFocus
        Check_pt = txtFixture
    End Sub
#End Region

#Region "Flash Fixture Code"
    'Code for the flash tab
    '*****************************************
    Private Sub btnFlFixFlash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlFixFlash.Click
        'toggle back and for between on and off
        'when on final the specified level,
        'when off check range of levels
        If btnFlFixFlash.Text = "Flash" Then
            FlFixDown = True
            FlashNeedsClear = True
        Else
            FlFixDown = False
        End If
        DisplayFlFixButtonText()
    End Sub

    ''' <summary>
    ''' Same range check as the check tab: a number outside 1 to 1024, or text that is not numeric,
    ''' becomes "1". OrElse makes sure the numeric compares run only on numeric text.
    ''' </summary>
    Private Sub DisplayFlFixButtonText()
        'Turn on the fixture
        txtFlashFix.SelectAll()
        If FlFixDown = True Then
            If Not IsNumeric(txtFlashFix.Text) OrElse txtFlashFix.Text < 1 OrElse txtFlashFix.Text > 1024 Then
                'make sure that number is valid
                txtFlashFix.Text = "1"
            End If
            btnFlFixFlash.Text = "Off"
            ' Flash 0 is sent before the new number, so any earlier channel flash ends first.
            TelnetFunctions.SendFlash(0, "Channel")
            TelnetFunctions.SendFlash(txtFlashFix.Text, "Channel")
        Else
            btnFlFixFlash.Text = "Flash"
            ' Stopping sends the text "0", while the start path sends the integer 0. Both go to
            ' the same SendFlash parameter.
            TelnetFunctions.SendFlash("0", "Channel")
        End If
    End Sub

    ''' <summary>
    ''' Same backward search over the active list as btnChkPre_Click, applied to the flash fixture
    ''' box. A value at 1, empty or not numeric sends nothing.
    ''' </summary>
    Private Sub btnFlFixPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlFixPrev.Click
        Dim Fxnum As Integer = Val(txtFlashFix.Text)
        If Fxnum > 1 Then
            Fxnum -= 1

            If Not ActiveFixtures Is Nothing Then
                For ix As Integer = ActiveFixtures.Count - 1 To 0 Step -1
                    If (ActiveFixtures(ix) And &H7FFF) <= Fxnum Then
                        Fxnum = ActiveFixtures(ix) And &H7FFF
                        Exit For
                    End If
                Next
            End If
            ' The Integer result is stored as text.
            txtFlashFix.Text = Fxnum
            FlFixDown = True
            DisplayFlFixButtonText()
        End If
    End Sub

    ''' <summary>
    ''' Steps past the current number to the next active fixture. A number past 1024 is reset to 1
    ''' by DisplayFlFixButtonText.
    ''' </summary>
    Private Sub btnFlFixNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlFixNext.Click

        If Not IsNumeric(txtFlashFix.Text) Then
            txtFlashFix.Text = 1
        End If
        ' Same numeric addition and active-list search as btnChkNext_Click.
        txtFlashFix.Text += 1

        If Not ActiveFixtures Is Nothing Then
            For Each fx As Integer In ActiveFixtures
                If (fx And &H7FFF) >= txtFlashFix.Text Then
                    txtFlashFix.Text = (fx And &H7FFF)
                    Exit For
                End If
            Next
        End If
        ' Next always leaves the flash on.
        FlFixDown = True
        DisplayFlFixButtonText()
    End Sub

    ''' <summary>
    ''' Makes this box the keypad target.
    ''' </summary>
    Private Sub txtFlashFix_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFlashFix.GotFocus
        Check_pt = txtFlashFix
    End Sub
#End Region

#Region "Code for the output flash tab"
    ''' <summary>
    ''' Same caption toggle for output flashes: "Flash" means not flashing.
    ''' </summary>
    Private Sub btnFlOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlOut.Click
        'toggle back and for between on and off
        'when on final the specified level,
        'when off check range of levels
        If btnFlOut.Text = "Flash" Then
            FlOutDown = True
            FlashNeedsClear = True
        Else
            FlOutDown = False
        End If
        DisplayFlOutButtonText()
    End Sub


    ''' <summary>
    ''' Output flash works like DisplayFlFixButtonText but with the "Output" kind: it checks the 1
    ''' to 1024 range, ends any earlier output flash, then flashes the new number.
    ''' </summary>
    Private Sub DisplayFlOutButtonText()

        txtFlashOutput.SelectAll()
        If FlOutDown = True Then
            If Not IsNumeric(txtFlashOutput.Text) OrElse txtFlashOutput.Text < 1 OrElse txtFlashOutput.Text > 1024 Then
                'make sure that number is valid
                txtFlashOutput.Text = "1"
            End If
            btnFlOut.Text = "Off"
            TelnetFunctions.SendFlash(0, "Output")
            TelnetFunctions.SendFlash(txtFlashOutput.Text, "Output")
        Else
            btnFlOut.Text = "Flash"
            ' Turning off only sends flash 0.
            TelnetFunctions.SendFlash(0, "Output")
        End If

    End Sub

    ''' <summary>
    ''' Output numbers step by one only; the active fixture list is not consulted.
    ''' </summary>
    Private Sub btnFlOutPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlOutPrev.Click
        'decrement the fixture text value unless we are at the lowest
        If IsNumeric(txtFlashOutput.Text) AndAlso txtFlashOutput.Text > 1 Then
            ' The subtraction is numeric, so "5" becomes "4".
            txtFlashOutput.Text -= 1
            FlOutDown = True
            DisplayFlOutButtonText()
        End If
    End Sub

    ''' <summary>
    ''' Text that is not numeric becomes 1 and then 2. Stepping from 1024 gives 1025, which
    ''' DisplayFlOutButtonText resets to 1.
    ''' </summary>
    Private Sub btnFlOutNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlOutNext.Click
        If Not IsNumeric(txtFlashOutput.Text) Then
            txtFlashOutput.Text = 1
        End If
        txtFlashOutput.Text += 1
        FlOutDown = True
        DisplayFlOutButtonText()

    End Sub

    Private Sub txtFlashOutput_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFlashOutput.GotFocus
        Check_pt = txtFlashOutput
    End Sub
#End Region

    'Ask the paletteRFU for a list of active fixtures in this system
    'this info is used to try to specify valid fixtures
    Private Sub GetActiveFixtures()
        ' Only a non-Nothing reply replaces the list, so a failed request keeps the last good one.
        Dim ai As ArrayList
        ai = TelnetFunctions.SendActiveFixtureRequest
        If Not ai Is Nothing Then
            ActiveFixtures = ai
        End If
    End Sub

    ''' <summary>
    ''' On slot 1 it queries the system and builds an engine version string from the EngineMajor,
    ''' EngineMinor and EngineBuild entries, or "unknown" when the query returns Nothing.
    ''' </summary>
    Private Sub DoSetupTimer(ByVal iSlot As Integer)

        If iSlot = 1 Then
            Dim sysInfo As Hashtable
            Dim tmp As String
            sysInfo = TelnetFunctions.QuerySystem

            If Not sysInfo Is Nothing Then
                tmp = "Palette Engine Version: " & sysInfo.Item("EngineMajor") & "." & _
                       sysInfo.Item("EngineMinor") & "." & sysInfo.Item("EngineBuild")
            Else
                tmp = "Palette Engine Version: unknown"
            End If

        End If

    End Sub 'DoSetupTimer

    ''' <summary>
    ''' The current slot is handed over before the increment, so the first tick after construction
    ''' is slot 0. Each six ticks make one full cycle.
    ''' </summary>
    Private Sub TickTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TickTimer.Tick
        DoCheckTimer(TimeSlot)

        ' The wrap uses >= so any value above 5 also returns to 0.
        If TimeSlot >= 5 Then
            TimeSlot = 0
        Else
            TimeSlot += 1
        End If
    End Sub


    Public Sub New()
        'This call is required by the Windows form Designer
        InitializeComponent()
        ' Black and orange colours are set on the control and repeated on each child below.
        Me.BackColor = Color.Black
        Me.ForeColor = Color.Orange
        'Add any initialization after the InitializeComponent() call.
        Me.Controls.Add(tabCheck)
        Me.Location = New Point(0, 0)
        Me.Name = "TabPageCheck"
        ' Setting Size can raise Resize before the keypad exists. ResizeComponents handles this by
        ' skipping Nothing buttons.
        Me.Size = New Size(232, 246)
        Me.Text = "Chk"
        '
        'TabControl1
        '
        Me.tabCheck.Controls.Add(tpgCheck)
        Me.tabCheck.Controls.Add(tpgFlashFixture)
        Me.tabCheck.Controls.Add(tpgFlashOutput)
        Me.tabCheck.Location = New Point(0, 0)
        Me.tabCheck.Name = "tabCheck"
        ' Page 0 matches Check_pt's initial target, txtFixture.
        Me.tabCheck.SelectedIndex = 0
        Me.tabCheck.Size = New Size(232, 145)
        Me.tabCheck.TabIndex = 0
        '
        'TabPage1 'Check Tab
        '
        Me.tpgCheck.Controls.Add(panCheckFixture)
        Me.tpgCheck.Location = New Point(0, 0)
        Me.tpgCheck.Name = "tpgCheck"
        Me.tpgCheck.Size = New Size(232, 122)
        Me.tpgCheck.Text = "Check Fixture"
        '
        'cboAdvTime
        '
        Me.cboAdvTime.Items.Add("1 sec")
        Me.cboAdvTime.Items.Add("2 sec")
        Me.cboAdvTime.Items.Add("3 sec")
        Me.cboAdvTime.Items.Add("4 sec")
        Me.cboAdvTime.Items.Add("5 sec")
        Me.cboAdvTime.Items.Add("7 sec")
        Me.cboAdvTime.Items.Add("10 sec")
        Me.cboAdvTime.Items.Add("15 sec")
        Me.cboAdvTime.Location = New Point(144, 64)
        Me.cboAdvTime.Name = "cboAdvTime"
        Me.cboAdvTime.Size = New Size(72, 22)
        Me.cboAdvTime.TabIndex = 0
        Me.cboAdvTime.BackColor = Color.DarkGray
        Me.cboAdvTime.ForeColor = Color.White
        ' Index 1 ("2 sec") lines up with AdvanceLimit(1) = 2.
        Me.cboAdvTime.SelectedIndex = 1
        '
        'chkAutoAdv
        '
        Me.chkAutoAdv.Location = New Point(8, 66)
        Me.chkAutoAdv.Name = "chkAutoAdv"
        Me.chkAutoAdv.Size = New Size(136, 20)
        Me.chkAutoAdv.TabIndex = 1
        Me.chkAutoAdv.Text = "Auto Advance Time:"
        Me.chkAutoAdv.ForeColor = Color.Orange
        Me.chkAutoAdv.BackColor = Color.Black
        '
        'Label2
        '
        Me.LowLabel.Location = New Point(0, 91)
        Me.LowLabel.Name = "Label2"
        Me.LowLabel.Size = New Size(40, 23)
        Me.LowLabel.Text = "Low "
        Me.LowLabel.TextAlign = ContentAlignment.TopRight
        Me.LowLabel.BackColor = Color.Black
        Me.LowLabel.ForeColor = Color.Orange
        '
        'btnChkNext
        '
        Me.btnChkNext.Location = New Point(112, 36)
        Me.btnChkNext.Name = "btnChkNext"
        Me.btnChkNext.Size = New Size(104, 24)
        Me.btnChkNext.TabIndex = 3
        Me.btnChkNext.Text = "Check Next"
        Me.btnChkNext.BackColor = Color.Black
        Me.btnChkNext.ForeColor = Color.Orange
        '
        'btnChkPre
        '
        Me.btnChkPre.Location = New Point(8, 36)
        Me.btnChkPre.Name = "btnChkPre"
        Me.btnChkPre.Size = New Size(104, 24)
        Me.btnChkPre.TabIndex = 4
        Me.btnChkPre.Text = "Check Previous"
        Me.btnChkPre.BackColor = Color.Black
        Me.btnChkPre.ForeColor = Color.Orange
        '
        'btnFixON
        '
        Me.btnFixON.Location = New Point(128, 8)
        Me.btnFixON.Name = "btnFixON"
        Me.btnFixON.Size = New Size(72, 24)
        Me.btnFixON.TabIndex = 5
        Me.btnFixON.Text = "Check"
        Me.btnFixON.BackColor = Color.Black
        Me.btnFixON.ForeColor = Color.Orange
        '
        'LabelFixture
        '
        Me.LabelFixture.Location = New Point(8, 6)
        Me.LabelFixture.Name = "LabelFixture"
        Me.LabelFixture.Size = New Size(48, 24)
        Me.LabelFixture.Text = "Fixture:"
        Me.LabelFixture.BackColor = Color.Black
        Me.LabelFixture.ForeColor = Color.Orange

        '
        'txtFixture
        '
        Me.txtFixture.Location = New Point(56, 8)
        Me.txtFixture.Name = "txtFixture"
        Me.txtFixture.Size = New Size(64, 21)
        Me.txtFixture.TabIndex = 7
        Me.txtFixture.Text = "1"
        Me.txtFixture.BackColor = Color.DarkGray
        Me.txtFixture.ForeColor = Color.White
        '
        'cboHi
        '
        Me.cboHi.Items.Add("20%")
        Me.cboHi.Items.Add("40%")
        Me.cboHi.Items.Add("60%")
        Me.cboHi.Items.Add("80%")
        Me.cboHi.Items.Add("Full")
        Me.cboHi.Location = New Point(112, 92)
        Me.cboHi.Name = "cboHi"
        Me.cboHi.Size = New Size(64, 22)
        Me.cboHi.TabIndex = 8
        ' Index 3 is "80%", which DisplayCheckButtonText reads as Level(4) = 80.
        Me.cboHi.SelectedIndex = 3
        Me.cboHi.BackColor = Color.DarkGray
        Me.cboHi.ForeColor = Color.White
        '
        'cboLow
        '
        Me.cboLow.Items.Add("Off")
        Me.cboLow.Items.Add("20%")
        Me.cboLow.Items.Add("40%")
        Me.cboLow.Items.Add("60%")
        Me.cboLow.Items.Add("80%")
        Me.cboLow.Location = New Point(40, 92)
        Me.cboLow.Name = "cboLow"
        Me.cboLow.Size = New Size(64, 22)
        Me.cboLow.TabIndex = 9
        ' Index 0 is "Off", which reads as Level(0) = 0.
        Me.cboLow.SelectedIndex = 0
        Me.cboLow.BackColor = Color.DarkGray
        Me.cboLow.ForeColor = Color.White
        '
        'Label3
        '
        Me.LabelHi.Location = New Point(176, 91)
        Me.LabelHi.Name = "Label3"
        Me.LabelHi.Size = New Size(40, 23)
        Me.LabelHi.Text = " Hi"
        Me.LabelHi.BackColor = Color.Black
        Me.LabelHi.ForeColor = Color.Orange

        '
        'TabPage2 'Flash Input Tab
        '
        Me.tpgFlashFixture.Controls.Add(pnaFlashFixture)
        Me.tpgFlashFixture.Location = New Point(0, 0)
        Me.tpgFlashFixture.Name = "tpgFlashFixture"
        Me.tpgFlashFixture.Size = New Size(232, 119)
        Me.tpgFlashFixture.Text = "Flash Fixture"
        '
        'panCheckFixture
        '
        Me.panCheckFixture.BackColor = Color.Black
        Me.panCheckFixture.Controls.Add(cboAdvTime)
        Me.panCheckFixture.Controls.Add(chkAutoAdv)
        Me.panCheckFixture.Controls.Add(LowLabel)
        Me.panCheckFixture.Controls.Add(btnChkNext)
        Me.panCheckFixture.Controls.Add(btnChkPre)
        Me.panCheckFixture.Controls.Add(btnFixON)
        Me.panCheckFixture.Controls.Add(LabelFixture)
        Me.panCheckFixture.Controls.Add(txtFixture)
        Me.panCheckFixture.Controls.Add(cboHi)
        Me.panCheckFixture.Controls.Add(cboLow)
        Me.panCheckFixture.Controls.Add(LabelHi)

        Me.panCheckFixture.Location = New Point(0, 0)
        Me.panCheckFixture.Name = "panCheckFixture"
        Me.panCheckFixture.Size = New Size(240, 140)
        '
        'panFlashFixture
        '
        Me.pnaFlashFixture.BackColor = Color.Black
        Me.pnaFlashFixture.Controls.Add(btnFlFixFlash)
        Me.pnaFlashFixture.Controls.Add(btnFlFixPrev)
        Me.pnaFlashFixture.Controls.Add(txtFlashFix)
        Me.pnaFlashFixture.Controls.Add(btnFlFixNext)
        Me.pnaFlashFixture.Controls.Add(LabelFlashFixture)
        Me.pnaFlashFixture.Location = New Point(0, 0)
        Me.pnaFlashFixture.Name = "pnaFlashFixture"
        Me.pnaFlashFixture.Size = New Size(240, 140)
        '
        'btnFlFixFlash
        '
        Me.btnFlFixFlash.Location = New Point(72, 40)
        Me.btnFlFixFlash.Name = "btnFlFixFlash"
        Me.btnFlFixFlash.Size = New Size(64, 24)
        Me.btnFlFixFlash.TabIndex = 0
        Me.btnFlFixFlash.Text = "Flash"
        Me.btnFlFixFlash.BackColor = Color.Black
        Me.btnFlFixFlash.ForeColor = Color.Orange
        '
        'btnflFixPrev
        '
        Me.btnFlFixPrev.Location = New Point(8, 80)
        Me.btnFlFixPrev.Name = "btnFlFixPrev"
        Me.btnFlFixPrev.Size = New Size(96, 24)
        Me.btnFlFixPrev.TabIndex = 1
        Me.btnFlFixPrev.Text = "Flash Previous"
        Me.btnFlFixPrev.BackColor = Color.Black
        Me.btnFlFixPrev.ForeColor = Color.Orange
        '
        'txtFlashFix
        '
        Me.txtFlashFix.Location = New Point(72, 8)
        Me.txtFlashFix.Name = "txtFlashFix"
        Me.txtFlashFix.Size = New Size(64, 21)
        Me.txtFlashFix.TabIndex = 2
        Me.txtFlashFix.Text = "1"
        Me.txtFlashFix.BackColor = Color.DarkGray
        Me.txtFlashFix.ForeColor = Color.White

        '
        'btnFlFixNext
        '
        Me.btnFlFixNext.Location = New Point(112, 80)
        Me.btnFlFixNext.Name = "btnFlFixNext"
        Me.btnFlFixNext.Size = New Size(96, 24)
        Me.btnFlFixNext.TabIndex = 3
        Me.btnFlFixNext.Text = "Flash Next"
        Me.btnFlFixNext.BackColor = Color.Black
        Me.btnFlFixNext.ForeColor = Color.Orange
        '
        'LabelFlashFixture
        '
        Me.LabelFlashFixture.Location = New Point(24, 6)
        Me.LabelFlashFixture.Name = "LabelFlashFixture"
        Me.LabelFlashFixture.Size = New Size(48, 24)
        Me.LabelFlashFixture.Text = "Fixture:"
        Me.LabelFlashFixture.TextAlign = ContentAlignment.TopRight
        Me.LabelFlashFixture.BackColor = Color.Black
        Me.LabelFlashFixture.ForeColor = Color.Orange
        '
        'TabPage3 'Flash Output tab
        '
        Me.tpgFlashOutput.Controls.Add(panFlashOutput)
        Me.tpgFlashOutput.Location = New Point(0, 0)
        Me.tpgFlashOutput.Name = "tpgFlashOutput"
        Me.tpgFlashOutput.Size = New Size(232, 119)
        Me.tpgFlashOutput.Text = "Flash Output"
        '
        'panFlashOutput
        '
        Me.panFlashOutput.BackColor = Color.Black
        Me.panFlashOutput.Controls.Add(txtFlashOutput)
        Me.panFlashOutput.Controls.Add(btnFlOutNext)
        Me.panFlashOutput.Controls.Add(btnFlOutPrev)
        Me.panFlashOutput.Controls.Add(btnFlOut)
        Me.panFlashOutput.Controls.Add(LabelOutput)
        Me.panFlashOutput.Location = New Point(0, 0)
        Me.panFlashOutput.Name = "panFlashOutput"
        Me.panFlashOutput.Size = New Size(240, 140)
        '
        'txtFlashOutput
        '
        Me.txtFlashOutput.Location = New Point(72, 8)
        Me.txtFlashOutput.Name = "txtFlashOutput"
        Me.txtFlashOutput.Size = New Size(64, 21)
        Me.txtFlashOutput.TabIndex = 0
        Me.txtFlashOutput.Text = "1"
        Me.txtFlashOutput.BackColor = Color.DarkGray
        Me.txtFlashOutput.ForeColor = Color.White

        '
        'btnFlOutNext
        '
        Me.btnFlOutNext.BackColor = Color.Black
        Me.btnFlOutNext.ForeColor = Color.Orange
        Me.btnFlOutNext.Location = New Point(112, 80)
        Me.btnFlOutNext.Name = "btnFlOutNext"
        Me.btnFlOutNext.Size = New Size(96, 24)
        Me.btnFlOutNext.TabIndex = 1
        Me.btnFlOutNext.Text = "Flash Next"
        Me.btnFlOutNext.BackColor = Color.Black
        Me.btnFlOutNext.ForeColor = Color.Orange
        '
        'btnFlOutPrev
        '
        Me.btnFlOutPrev.BackColor = Color.Black
        Me.btnFlOutPrev.ForeColor = Color.Orange
        Me.btnFlOutPrev.Location = New Point(8, 80)
        Me.btnFlOutPrev.Name = "btnFlOutPrev"
        Me.btnFlOutPrev.Size = New Size(96, 24)
        Me.btnFlOutPrev.TabIndex = 2
        Me.btnFlOutPrev.Text = "Flash Previous"
        '
        'btnFlOut
        '
        Me.btnFlOut.BackColor = Color.Black
        Me.btnFlOut.ForeColor = Color.Orange
        Me.btnFlOut.Location = New Point(72, 40)
        Me.btnFlOut.Name = "btnFlOut"
        Me.btnFlOut.Size = New Size(64, 24)
        Me.btnFlOut.TabIndex = 3
        Me.btnFlOut.Text = "Flash"
        '
        'LabelOutput
        '
        Me.LabelOutput.Location = New Point(24, 6)
        Me.LabelOutput.Name = "LabelOutput"
        Me.LabelOutput.Size = New Size(48, 24)
        Me.LabelOutput.Text = "Output:"
        Me.LabelOutput.TextAlign = ContentAlignment.TopRight
        Me.LabelOutput.BackColor = Color.Black
        Me.LabelOutput.ForeColor = Color.Orange
        ' The keypad is built last, under the 145 high tab control.
        IntializeChKButtons()

    End Sub
    ''' <summary>
    ''' Gives the top half of the control to the tabs and the bottom half to the keypad. Each page
    ''' is split into four rows of MenuSize and the font size is MenuSize/3. Example for 232 by 246:
    ''' tabs are 123 high, pages 99, margin 4.95 rounds to 5 and MenuSize is 24.75. Half, third and
    ''' quarter widths are 111, 74 and 55.5; the last is stored as 56 after rounding.
    ''' </summary>
    Private Sub ResizeComponents()
        'this routine resizes and reposition all the bottons and fonts on the screen when the screen
        'size is changed
        Dim pnlSize As Size = New Size(Me.Width, Me.Height / 2)
        Dim pnlButtonSize As New Size(10, 24)
        Dim pnlShort As New Size(10, 24)
        Dim pnlLong As New Size(10, 24)

        tabCheck.Size = pnlSize
        ' The pages and panels are 24 pixels shorter than the tab control.
        pnlSize.Height = (Me.Height) / 2 - 24
        tpgCheck.Size = pnlSize
        tpgFlashFixture.Size = pnlSize
        tpgFlashOutput.Size = pnlSize
        panCheckFixture.Size = pnlSize
        pnaFlashFixture.Size = pnlSize
        panFlashOutput.Size = pnlSize

        Dim fntButtons As Font
        Dim margin As Integer
        Dim MenuFirstRow As Integer
        ' MenuSize is an Object holding a Double, so the sums below use fractional row heights
        ' before rounding to pixels.
        Dim MenuSize As Object
        MenuFirstRow = pnlSize.Height
        margin = (MenuFirstRow / 20)
        MenuSize = MenuFirstRow / 4
        fntButtons = New Font("system", MenuSize / 3, FontStyle.Bold)
        cboAdvTime.Location = New Point(144, 64)

        pnlSize.Height = 24

        ' The three widths split the width minus two margins into halves, thirds and quarters.
        ' Heights are one pixel under a row so rows do not touch.
        pnlShort.Width = ((Me.Width) - (margin * 2)) / 2
        pnlShort.Height = MenuSize - 1
        pnlButtonSize.Width = ((Me.Width) - (margin * 2)) / 3
        pnlButtonSize.Height = MenuSize - 1
        pnlLong.Width = ((Me.Width) - (margin * 2)) / 4
        pnlLong.Height = MenuSize - 1

        ' Check tab row 0: label, box and on/off button, one third each.
        LabelFixture.Location = New Point(margin, margin)
        LabelFixture.Size = pnlButtonSize
        LabelFixture.Font = fntButtons

        txtFixture.Location = New Point(margin + (pnlButtonSize.Width), margin)
        txtFixture.Size = pnlButtonSize
        txtFixture.Font = fntButtons

        btnFixON.Location = New Point(margin + (pnlButtonSize.Width * 2), margin)
        btnFixON.Size = pnlButtonSize
        btnFixON.Font = fntButtons

        '
        'btnChkNext
        '
        Me.btnChkNext.Location = New Point(margin + pnlShort.Width, margin + MenuSize)
        Me.btnChkNext.Size = pnlShort
        Me.btnChkNext.Font = fntButtons

        'btnChkPre
        '
        Me.btnChkPre.Location = New Point(margin, margin + MenuSize)

        Me.btnChkPre.Size = pnlShort
        Me.btnChkPre.Font = fntButtons

        'cboAotadvance time
        '
        Me.cboAdvTime.Size = pnlButtonSize
        ' Row 2: the auto-advance box takes two thirds and the time combo takes the last third.
        Me.cboAdvTime.Location = New Point(margin + (pnlButtonSize.Width * 2), margin + (MenuSize * 2))
        Me.cboAdvTime.Font = fntButtons

        'chkAutoAdv
        '
        Me.chkAutoAdv.Location = New Point(margin, margin + (MenuSize * 2))
        Me.chkAutoAdv.Size = New Size(pnlButtonSize.Width * 2, pnlButtonSize.Height)

        Me.chkAutoAdv.Font = fntButtons

        'Label2 low
        '
        Me.LowLabel.Location = New Point(margin, margin + (MenuSize * 3))
        Me.LowLabel.Size = pnlLong
        Me.LowLabel.Font = fntButtons

        cboLow.Location = New Point(margin + (pnlLong.Width), margin + (MenuSize * 3))
        cboLow.Size = pnlLong
        cboLow.Font = fntButtons

        'cboHi

        '
        Me.cboHi.Location = New Point(margin + (pnlLong.Width * 2), margin + (MenuSize * 3))
        Me.cboHi.Size = pnlLong
        Me.cboHi.Font = fntButtons

        Me.LabelHi.Location = New Point(margin + (pnlLong.Width * 3), margin + (MenuSize * 3))
        Me.LabelHi.Size = pnlLong
        Me.LabelHi.Font = fntButtons
        '
        'btnFlashFix
        '
        Me.btnFlFixFlash.Location = New Point(margin + (pnlButtonSize.Width), margin + MenuSize)
        Me.btnFlFixFlash.Size = pnlButtonSize
        Me.btnFlFixFlash.Font = fntButtons

        'btnFlFixPrev
        '
        Me.btnFlFixPrev.Location = New Point(margin, margin + (MenuSize * 2))
        Me.btnFlFixPrev.Size = pnlShort
        Me.btnFlFixPrev.Font = fntButtons

        'txtFlashfix
        '
        Me.txtFlashFix.Location = New Point(margin + (pnlButtonSize.Width), margin)
        Me.txtFlashFix.Size = pnlButtonSize
        Me.txtFlashFix.Font = fntButtons

        'btnFlFixNext
        '
        Me.btnFlFixNext.Location = New Point(margin + pnlShort.Width, margin + (MenuSize * 2))
        Me.btnFlFixNext.Size = pnlShort
        Me.btnFlFixNext.Font = fntButtons

        LabelFlashFixture.Location = New Point(margin, margin)
        LabelFlashFixture.Size = pnlButtonSize
        LabelFlashFixture.Font = fntButtons


        tpgFlashOutput.Location = New Point(0, 0)
        '
        'txtFlashOutput
        '
        Me.txtFlashOutput.Location = New Point(margin + (pnlButtonSize.Width), margin)
        Me.txtFlashOutput.Size = pnlButtonSize
        Me.txtFlashOutput.Font = fntButtons
        '
        'btnFlOutNext
        '
        Me.btnFlOutNext.Location = New Point(margin + pnlShort.Width, margin + (MenuSize * 2))
        Me.btnFlOutNext.Size = pnlShort
        Me.btnFlOutNext.Font = fntButtons
        '
        'btnFlOutPrev
        '
        Me.btnFlOutPrev.Location = New Point(margin, margin + (MenuSize * 2))
        Me.btnFlOutPrev.Size = pnlShort
        Me.btnFlOutPrev.Font = fntButtons
        '
        'btnFlOut
        '
        Me.btnFlOut.Location = New Point(margin + (pnlButtonSize.Width), margin + MenuSize)
        Me.btnFlOut.Size = pnlButtonSize
        Me.btnFlOut.Font = fntButtons
        '
        'LabelOutput
        '
        Me.LabelOutput.Location = New Point(margin, margin)
        Me.LabelOutput.Size = pnlButtonSize
        Me.LabelOutput.Font = fntButtons

        Dim PadHeight As Integer
        Dim PadWidth As Integer
        Dim row As Integer
        Dim incol As Integer


        ' Keypad cells are a quarter of the lower half high and a third of the width wide. For 232
        ' by 246 that is 31 by 77, starting at y 123.
        PadHeight = (Me.Height / 2) / 4
        PadWidth = (Me.Width) / 3
        For row = 0 To 3
            For incol = 0 To 2
                ' The check is needed because Resize can run during New before IntializeChKButtons
                ' fills the array.
                If Not ChkButtons(incol + (row * 3)) Is Nothing Then
                    ChkButtons(incol + (row * 3)).Height = PadHeight
                    ChkButtons(incol + (row * 3)).Width = PadWidth


                    ChkButtons(incol + (row * 3)).Top = (row * PadHeight) + Me.Height / 2
                    ChkButtons(incol + (row * 3)).Left = incol * PadWidth
                    ChkButtons(incol + (row * 3)).Font = fntButtons
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Starting the timer also starts auto-advance and the slot 1 queries.
    ''' </summary>
    Public Sub Activate()
        'This routine is called from the parent form's Activate event.  
        'It essentially starts up the user control
        ' Turn the timer On
        TickTimer.Enabled = True
        bolTabChange = True 'this will force request for a list of the active channels at the next timer tick
    End Sub

    ''' <summary>
    ''' Only stops the timer. Outputs that are on or flashing stay as they are until ClearCheckFlash
    ''' or a button sends new commands.
    ''' </summary>
    Public Sub Deactivate()
        ' Turn the timer off
        TickTimer.Enabled = False
    End Sub

    ''' <summary>
    ''' Every size change redoes the whole layout and builds a new font.
    ''' </summary>
    Private Sub FixtureChecker_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ResizeComponents()
    End Sub


End Class
