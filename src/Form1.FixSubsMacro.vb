' Drives a remote control panel made of a 25-key channel keypad, six submaster faders and twelve
' function keys, each refreshed by its own routine (DoChanTimer, DoSubTimer, DoFkeyTimer) that
' queries the console and repaints the controls. The form fields tie these together. bolTabChange
' makes the next refresh reload a list (active fixtures, look pages or variable pages) instead of
' polling values. txt_pt points at the text box that keypad digits go into. iDispChan is the
' channel whose level is polled, with -1 meaning none. bIsRecordMode runs a small record state
' machine: 0 is off, 1 is Record, 2 is Look and 3 is Cue. ChanButtonPress edits the entry and
' sends selections and levels, and DisplayCurrent then picks the channel that DoChanTimer polls.
Option Strict Off
Option Explicit On
Imports System.io
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Polling through timeRequest resumes each time the form becomes active.
    ''' </summary>
    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Form refresh function.
        timeRequest.Enabled = True
    End Sub
    ''' <summary>
    ''' Keypad input starts in the channel box, so txt_pt must point at txtChan before any key is
    ''' pressed.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txt_pt = txtChan
        BackColor = Color.Black
        Check_pt = txtFixture

        bntGridChannel.Text = nameForChannels
        bntGridDimmer.Text = nameForDimmers
        btnChanDimmer.Text = nameForChannels

        mnuCueList = New System.Windows.Forms.ContextMenu
        mnuSubPage = New System.Windows.Forms.ContextMenu

        'Set scrolling speed in Setting tab
        cboAdvTime.SelectedIndex = 0

        ' The connection state starts as Offline before any stored IP address is checked.
        TCPstate = state.Offline

        'Set version and warning.
        Dim vVersion As System.Version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version

        ' lblWarning - reserve a space for a big warning that appears if something really serious happens to the system?
        LblWarning.Text = "Warning" & vbNewLine & "Connection to Palette has been lost.  Make sure Palette is running, IP address is correct and connections are secure." & vbNewLine
        ' The lost-connection warning text is prepared here but kept hidden.
        LblWarning.Visible = False

        lblVersion.Text = "Version: " & vVersion.ToString & vbCrLf & Environment.OSVersion.ToString & vbCrLf & "Copyright 2003-2007 - Fenlanex Controls" & vbCrLf
        PictureBoxMarquee.Visible = False
        PictureBoxPalette.Visible = True

        Me.Text = "Palette RFU"

        ' With no stored IP the form opens on tab index 6 with an empty address box; otherwise the
        ' stored address is filled in and validated at once.
        If GetRegIP() Is Nothing Then
            tbxSetupIP.Text = ""
            tabSelect.SelectedIndex = 6

        Else
            tbxSetupIP.Text = GetRegIP()
            lblSetupMessage.Visible = True
            ValidateIp()

        End If


        pxbLock.Image = imgLock.Images.Item(0)

        cboHi.SelectedIndex = 3
        cboLow.SelectedIndex = 0

        txtFixture.SelectAll()
        Return

    End Sub

    ''' <summary>
    ''' Builds the 5x5 keypad row by row, where entry j + i*5 is row i, column j. For example, i=2,
    ''' j=3 gives index 13 ("@") at Top 48+80=128 and Left 2+144=146 with Index 14. Keys are later
    ''' told apart only by their Text, so relabelling a key changes what it does. This must run only
    ''' once, because each call adds another MouseDown handler to every key.
    ''' </summary>
    Private Sub IntializeChanButtons()
        Dim j As Integer
        Dim i As Integer
        Dim btntext() As String

        btntext = New String() {"Show", "Snext", _
        nameForDimmers, "+", "-", "7", "8", "9", _
        "Full", "Thru", "4", "5", "6", _
        "@", "Next", "1", "2", "3", _
        "Out", "Rec", "<", "0", "Clear", _
        "Rel", "Enter"}

        'Initilize the Buttons for keypad 
        ChanButtons(0) = ChanButton1
        ChanButtons(1) = ChanButton2
        ChanButtons(2) = ChanButton3
        ChanButtons(3) = ChanButton4
        ChanButtons(4) = ChanButton5
        ChanButtons(5) = ChanButton6
        ChanButtons(6) = ChanButton7
        ChanButtons(7) = ChanButton8
        ChanButtons(8) = ChanButton9
        ChanButtons(9) = ChanButton10
        ChanButtons(10) = ChanButton11
        ChanButtons(11) = ChanButton12
        ChanButtons(12) = ChanButton13
        ChanButtons(13) = ChanButton14
        ChanButtons(14) = ChanButton15
        ChanButtons(15) = ChanButton16
        ChanButtons(16) = ChanButton17
        ChanButtons(17) = ChanButton18
        ChanButtons(18) = ChanButton19
        ChanButtons(19) = ChanButton20
        ChanButtons(20) = ChanButton21
        ChanButtons(21) = ChanButton22
        ChanButtons(22) = ChanButton23
        ChanButtons(23) = ChanButton24
        ChanButtons(24) = ChanButton25

        For i = 0 To 4
            For j = 0 To 4
                ' The Parent set here is overridden when Controls.Add below moves the button into
                ' panChan.
                ChanButtons(j + i * 5).Parent = Me
                ' A height of 38 on a 40-pixel row pitch and a width of 46 on a 48-pixel column
                ' pitch leave a 2-pixel gap between keys.
                ChanButtons(j + i * 5).Height = 38
                ChanButtons(j + i * 5).Width = 46
                ChanButtons(j + i * 5).ImageList = ImageListNormal
                ChanButtons(j + i * 5).Font = New Font("System", 10, FontStyle.Bold)
                ChanButtons(j + i * 5).DownForeColor = Color.Black
                ChanButtons(j + i * 5).UpForeColor = Color.Orange

                ChanButtons(j + i * 5).Top = 48 + i * 40
                ChanButtons(j + i * 5).Left = 2 + j * 48
                ChanButtons(j + i * 5).Text = btntext(j + i * 5)
                ChanButtons(j + i * 5).Index = j + 1 + i * 5

                panChan.Controls.Add(ChanButtons(j + i * 5))
                ' Keys act on MouseDown, so a key fires on press rather than on release.
                AddHandler ChanButtons(j + i * 5).MouseDown, AddressOf ChanButtonPress

            Next
        Next

        'Visibility set until support is made.
        ChanButtons(2).Visible = False
        ChanButtons(19).Visible = True 'REC

        Return

    End Sub

    ''' <summary>
    ''' When a tab change has been flagged, the active fixture list is reloaded first. The level of
    ''' iDispChan is then requested and the first item of the reply is shown as a percentage. For
    ''' example, iDispChan 12 with reply {75} shows "&lt;nameForChannels&gt;: 12 = 75%". In record
    ''' mode the label is replaced by the current cue list and look page.
    ''' </summary>
    Private Sub DoChanTimer(ByVal iSlot As Integer)
        Dim iNextChange As Integer

        Dim iResult As ArrayList


        If bolTabChange Then
            bolTabChange = False
            GetActiveFixtures()
        End If

        ' With nothing displayed, channel 0 is still queried, but its reply is discarded because
        ' the label is hidden just below.
        If iDispChan = -1 Then
            iNextChange = 0
        Else
            iNextChange = iDispChan
        End If

        iResult = RFU.TelnetFunctions.SendChannelLevelRequest(iNextChange)

        If iDispChan = -1 Then
            lblLevel.Visible = False
            lblLevel.Text = ""
        ElseIf Not (iResult Is Nothing) Then
            If iResult.Count <> 0 Then

                lblLevel.Text = nameForChannels & ": " & iDispChan.ToString & " = " & iResult.Item(0).ToString & "%"

                lblLevel.Visible = True
            Else
                ' An empty reply blanks the text but leaves the label's visibility as it was.
                lblLevel.Text = ""

            End If
        Else
            lblLevel.Text = ""

        End If

        If bIsRecordMode > 0 Then
            lblLevel.Text = "Q:" & strCurrentCueList & " L:" & strCurrentLookPage
            lblLevel.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Dispatches on the key's Text rather than its index. Because of this, in record mode the
    ''' first two keys, relabelled Look and Cue, reach different cases than Show and Snext. After
    ''' the Select, record mode forces entry back to txtChan, and the caret is always moved to the
    ''' end of the active box.
    ''' </summary>
    Private Sub ChanButtonPress(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim key As MyButton
        Dim nextOff As String
        Dim iActiveFix As Integer

        key = CType(sender, MyButton)

        ' The fixture list is fetched lazily, and if the query keeps failing this retries on every
        ' key press.
        If ActiveFixtures Is Nothing Then
            GetActiveFixtures()
        End If


        Select Case key.Text

            Case "Show"
                'Shows the current selected Fader value.
                DisplayCurrent()
            ' Advances the displayed channel to the next active fixture. The target is
            ' iDispChan+1, or 1 from none, and is then raised to the first list entry, in list
            ' order, whose low 15 bits are at or above it. For example, 4 with masked entries
            ' {1,5,9} gives 5. If no entry qualifies, the bare target is kept.
            Case "Snext"
                If iDispChan = -1 Then
                    iDispChan = 1
                Else
                    iDispChan += 1
                End If
                If Not ActiveFixtures Is Nothing Then

                    ' This code skips FX background channels.
                    For Each iActiveFix In ActiveFixtures
                        If (iActiveFix And &H7FFF) >= iDispChan Then
                            iDispChan = iActiveFix And &H7FFF
                            Exit For

                        End If
                    Next
                End If

            ' Moves entry to the level box and empties it. bClearNext must be reset after
            ' DisplayCurrent, which sets it to True, so that the digits typed next append to the
            ' level instead of starting a new channel entry.
            Case "@"
                txt_pt = txtChanLev
                txt_pt.Text = ""
                txt_pt.Focus()
                ' Make current channel selected for dimming
                SendChanSel(txtChan.Text)
                ' Show value of selected  channel
                DisplayCurrent()

                bClearNext = False
            ' DisplayCurrent leaves bClearNext set, so the next digit starts a fresh channel
            ' entry.
            Case "Full"
                txtChanLev.Text = "100"
                ' Make current channel selected for dimming
                SendChanSel(txtChan.Text)
                ' Set selected channel to 100%
                SendLevel("100")

                ' Show value of selected  channel
                DisplayCurrent()

            ' "-", "+" and "/" (Thru) are only appended while typing the channel list;
            ' DisplayCurrent and Next treat them as separators.
            Case "-"
                If txt_pt Is txtChan Then
                    txt_pt.Focus()
                    txt_pt.Text = txt_pt.Text & "-"
                End If

            Case "Out"
                txtChanLev.Text = "0"
                ' Make current channel selected for dimming
                SendChanSel(txtChan.Text)
                ' Set selected channel to 0%
                SendLevel(0)

                DisplayCurrent()

            Case "+"
                If txt_pt Is txtChan Then
                    txt_pt.Focus()
                    txt_pt.Text = txt_pt.Text & "+"
                End If

            Case "Thru"
                If txt_pt Is txtChan Then
                    txt_pt.Focus()
                    txt_pt.Text = txt_pt.Text & "/"
                End If

            ' Deselects the whole range 1 through 10240 written with "/" as thru, then selects one
            ' past the last number typed. For example, "3/7" becomes "3+7", then "7", then "8",
            ' which is then raised to the first active fixture at or above 8.
            Case "Next"
                ' Select next channel
                nextOff = txtChan.Text
                RFU.TelnetFunctions.SendChanDeselect("1/10240")
                nextOff = nextOff.Replace("/", "+")

                ' Without any "+", LastIndexOf returns -1, so Remove(0, 0) leaves the text
                ' unchanged; a leading "+" at position 0 is left for Val to read.
                If nextOff.LastIndexOf("+") <> 0 Then
                    nextOff = nextOff.Remove(0, nextOff.LastIndexOf("+") + 1)
                End If

                If nextOff = "" Then
                    nextOff = "0"
                End If
                ' Val reads a non-numeric entry such as "Record" as 0, so Next then starts from
                ' channel 1.
                nextOff = CStr(Val(nextOff) + 1)

                If Not ActiveFixtures Is Nothing Then

                    For Each iActiveFix In ActiveFixtures
                        ' With Option Strict Off the string nextOff is compared numerically and
                        ' then takes the integer channel number.
                        If (iActiveFix And &H7FFF) >= nextOff Then
                            nextOff = iActiveFix And &H7FFF
                            Exit For

                        End If
                    Next
                End If

                txtChan.Text = nextOff

                RFU.TelnetFunctions.SendChanSel(txtChan.Text)
                DisplayCurrent()

            ' In record mode, backspace walks back one step at a time. It first deletes typed cue
            ' or look digits, then drops from Look or Cue (2 or 3) to Record (1), and finally
            ' leaves record mode and restores the Show and Snext keys. Outside record mode it
            ' deletes the last character of the active box.
            Case "<"
                ' Backspace key
                If bIsRecordMode > 0 Then
                    'Backspace in the wait field
                    If strCueToRecord.Length > 0 Then
                        strCueToRecord = strCueToRecord.Remove(strCueToRecord.Length - 1, 1)
                        If bIsRecordMode = 2 Then
                            txtChan.Text = "Record Look " & strCueToRecord
                        Else
                            txtChan.Text = "Record Cue " & strCueToRecord
                        End If

                    ElseIf bIsRecordMode > 1 Then
                        bIsRecordMode = 1
                        txtChan.Text = "Record"
                    ElseIf bIsRecordMode = 1 Then
                        bIsRecordMode = 0
                        txtChan.Text = ""
                        strCueToRecord = ""
                        ChanButton1.Text = "Show"
                        ChanButton1.ContextMenu = Nothing
                        ChanButton2.Text = "Snext"
                        ChanButton2.ContextMenu = Nothing
                        ChanButton1.Refresh()
                        ChanButton2.Refresh()
                    End If
                Else
                    If txt_pt.Text.Length > 0 Then
                        txt_pt.Text = txt_pt.Text.Remove(txt_pt.Text.Length - 1, 1)
                    End If
                End If


            ' Only the active box is emptied. Setting bClearNext makes the next digit start a
            ' fresh channel entry, and any record mode is abandoned with the first two keys
            ' restored.
            Case "Clear"

                txt_pt.Text = ""

                bClearNext = True

                iLastChan = 0

                If bIsRecordMode > 0 Then
                    bIsRecordMode = 0
                    txtChan.Text = ""
                    strCueToRecord = ""
                    ChanButton1.Text = "Show"
                    ChanButton1.ContextMenu = Nothing
                    ChanButton2.Text = "Snext"
                    ChanButton2.ContextMenu = Nothing
                    ChanButton1.Refresh()
                    ChanButton2.Refresh()
                End If

            ' Clears the entry and resets iLastChan after the release is sent.
            Case "Rel"
                ' Release Button sends channel 0 release.
                SendChanRelease()
                bClearNext = True
                txtChan.Text = ""

                iLastChan = 0


            ' In record mode, state 3 records a cue and every other state records a look. State 1
            ' therefore also falls into the look branch. Afterwards the record state and keys are
            ' reset even when a missing list or page only produced a message, so the typed number
            ' is lost.
            Case "Enter"
                ' Enter command
                'record mode code here
                If bIsRecordMode > 0 Then
                    If bIsRecordMode = 3 Then

                        If strCurrentCueList = "" Then
                            MsgBox("Please select a Cue List")
                        Else
                            SendCueRecord(strCurrentCueList, strCueToRecord)
                        End If
                    Else
                        If strCurrentLookPage = "" Then
                            MsgBox("Please select a Look Page")
                        Else
                            SendLookRecord(strCurrentLookPage, strCueToRecord)
                        End If
                    End If

                    strCueToRecord = ""
                    ChanButton1.Text = "Show"
                    ChanButton1.ContextMenu = Nothing
                    ChanButton2.Text = "Snext"
                    ChanButton2.ContextMenu = Nothing
                    ChanButton1.Refresh()
                    ChanButton2.Refresh()

                    bIsRecordMode = 0
                    txtChan.Focus()
                    txtChan.ForeColor = System.Drawing.Color.Gray
                    bClearNext = True
                ElseIf boolIsOutputMode Then
                    ' Dimmer Mode Active Cancle Dimmer mode mode and dont record value
                    boolIsOutputMode = False

                ElseIf txt_pt Is txtChan OrElse Not IsNumeric(txtChanLev.Text) Then
                    ' With no level typed after @, Enter selects the channels again and sends no
                    ' level.
                    SendChanSel(txtChan.Text)
                    ' DisplayCurrent here re-targets the level polling at the first selected
                    ' channel.
                    DisplayCurrent()
                Else
                    ' A single digit is read as tens of percent, so "5" becomes "50".
                    If txtChanLev.Text.Length = 1 Then
                        txtChanLev.Text = txtChanLev.Text & "0"
                    End If

                    ' Levels above 100 are clamped, so "150" is sent as "100".
                    If Integer.Parse(txtChanLev.Text) > 100 Then
                        txtChanLev.Text = "100"
                    End If

                    SendLevel(txtChanLev.Text)

                    ' Show value of selected  channel
                    DisplayCurrent()


                End If

            ' While output mode is set, digit keys are ignored and the next Enter only clears the
            ' mode.
            Case nameForDimmers
                ' Set dimmering mode.
                boolIsOutputMode = True


            Case "RemDim"
            ' Enters record state 1 and turns the first two keys into Look and Cue, each carrying
            ' a context menu of look pages or cue lists.
            Case "Rec"
                txtChanLev.Text = ""
                txtChan.Text = "Record"
                bIsRecordMode = 1
                ChanButton1.Text = "Look"
                ChanButton1.ContextMenu = mnuSubPage
                ChanButton2.Text = "Cue"
                ChanButton2.ContextMenu = mnuCueList
                ChanButton1.Refresh()
                ChanButton2.Refresh()

            ' Allowed from Record or Cue. If no look page is chosen yet, its menu pops up so one
            ' can be picked before Enter.
            Case "Look"
                If bIsRecordMode = 1 Or bIsRecordMode = 3 Then

                    txtChan.Text = txtChan.Text & " Look "

                    If strCurrentLookPage = "" Then
                        ChanButton1.ContextMenu.Show(ChanButton1, ChanButton1.Location)
                    End If

                    bIsRecordMode = 2
                End If

            ' Mirrors Look. It is allowed from Record or Look, opens the cue list menu when none
            ' is chosen, and moves to state 3.
            Case "Cue"

                If bIsRecordMode = 1 Or bIsRecordMode = 2 Then

                    txtChan.Text = txtChan.Text & " Cue "

                    If strCurrentCueList = "" Then

                        ChanButton2.ContextMenu.Show(ChanButton2, ChanButton2.Location)

                    End If

                    bIsRecordMode = 3
                End If

            ' In states 2 and 3, digits build the cue or look number. Record state 1 falls to the
            ' ordinary entry path below.
            Case Else
                ' Numeric keypad code.

                If bIsRecordMode > 1 Then
                    'add char to wait time.
                    strCueToRecord = strCueToRecord & key.Text
                    If bIsRecordMode = 2 Then
                        txtChan.Text = "Record Look " & strCueToRecord
                    ElseIf bIsRecordMode = 3 Then
                        txtChan.Text = "Record Cue " & strCueToRecord
                    End If
                Else
                    If Not boolIsOutputMode Then
                        ' After a sent command, the first digit starts a new channel entry in
                        ' black text with both boxes emptied.
                        If bClearNext Then
                            txtChan.ForeColor = System.Drawing.Color.Black
                            txt_pt = txtChan
                            txtChan.Text = ""
                            txtChanLev.Text = ""
                            bClearNext = False
                        End If
                        txt_pt.Focus()
                        txt_pt.Text = txt_pt.Text & key.Text

                    End If
                End If
        End Select

        ' Record prompts always live in txtChan, so entry is pulled back there in black.
        If bIsRecordMode > 0 Then
            txt_pt = txtChan
            txtChan.Focus()
            txtChan.ForeColor = System.Drawing.Color.Black
        End If

        ' Keeps the caret after the last character so further keys append.
        txt_pt.SelectionStart = txt_pt.Text.Length

        Return

    End Sub
    ''' <summary>
    ''' Takes the first channel number from the entry and stores it in iDispChan for DoChanTimer to
    ''' poll. Separators become spaces, and a trailing space guarantees IndexOf finds one so
    ''' Substring cannot fail. For example, "12/20" becomes "12 20 " and then 12, while "-5" cuts to
    ''' "" and becomes -1. The gray text and bClearNext mark the entry as sent.
    ''' </summary>
    Private Sub DisplayCurrent()
        ' ********************************************************************************
        ' Display value of current fader position.
        ' ********************************************************************************
        Dim strTemp As String

        txtChan.ForeColor = Color.LightGray

        strTemp = txtChan.Text & " "

        strTemp = strTemp.Replace("/", " ")
        strTemp = strTemp.Replace("-", " ")
        strTemp = strTemp.Replace("+", " ")

        strTemp = strTemp.Substring(0, strTemp.IndexOf(" "))

        ' An empty entry, the record prompt ("Record") or channel 0 becomes -1, the "nothing
        ' displayed" value that DoChanTimer checks.
        If Not IsNumeric(strTemp) Or strTemp = "0" Then
            strTemp = "-1"
        End If

        iDispChan = Convert.ToInt32(strTemp)

        bClearNext = True

        Return

    End Sub

    ''' <summary>
    ''' Toggles the button between the channel and dimmer names, turning the keypad panel orange for
    ''' dimmers and black for channels.
    ''' </summary>
    Private Sub btnChanDimmer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChanDimmer.Click
        ' ********************************************************************************
        ' Channel/Dimmer toggle button.
        ' ********************************************************************************

        If btnChanDimmer.Text = nameForChannels Then
            strChannelText = nameForDimmers
            panChan.BackColor = Color.DarkOrange
        Else
            strChannelText = nameForChannels
            panChan.BackColor = Color.Black
        End If
        btnChanDimmer.Text = strChannelText

    End Sub
    ''' <summary>
    ''' Tapping a box directly makes it the target of keypad input.
    ''' </summary>
    Private Sub txtChan_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtChan.GotFocus
        ' Channel text box for dimming control
        txt_pt = txtChan
    End Sub
    ''' <summary>
    ''' Same redirect for the level box, so digits typed after tapping it set the level.
    ''' </summary>
    Private Sub txtChanLev_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtChanLev.GotFocus

        txt_pt = txtChanLev
    End Sub
    ''' <summary>
    ''' A failed query returns Nothing and keeps the previous list, so ActiveFixtures stays Nothing
    ''' until the first success.
    ''' </summary>
    Private Sub GetActiveFixtures()
        Dim iReturnedArray As ArrayList

        ' Send telnet querey for active channels.

        iReturnedArray = RFU.TelnetFunctions.SendActiveFixtureRequest()

        If Not iReturnedArray Is Nothing Then
            ActiveFixtures = iReturnedArray
        End If

    End Sub

    Private Sub IntializeSubArrays()
        'Intilaizes all the Labels and Pots.
        Dim I As Byte
        ' Initiaze lables array
        SubTxtArray(1) = lblSubTxt1
        SubTxtArray(2) = lblSubTxt2
        SubTxtArray(3) = lblSubTxt3
        SubTxtArray(4) = lblSubTxt4
        SubTxtArray(5) = lblSubTxt5
        SubTxtArray(6) = lblSubTxt6
        ' Initiaze Pot array.
        potarray(0) = pot1
        potarray(1) = pot2
        potarray(2) = pot3
        potarray(3) = pot4
        potarray(4) = pot5
        potarray(5) = pot6

        For I = 0 To 5
            potarray(I).Parent = Me
            potarray(I).Top = 20
            potarray(I).Left = I * 40
            potarray(I).Height = 185
            potarray(I).Width = 40
            potarray(I).Text = CStr(I + 1)
            potarray(I).Index = I
            panSub.Controls.Add(potarray(I))
            potarray(I).ForeColor = Color.Orange
            potarray(I).BackColor = Color.Black
            potarray(I).TextColor = Color.Orange
        Next I
    End Sub
    ''' <summary>
    ''' Numbers the pots iSubStart+1 to iSubStart+6; for example, iSubStart 6 shows 7 to 12.
    ''' Resetting iSubLevels to -1 makes the next DoSubTimer take each level from the console
    ''' instead of pushing the pot's level.
    ''' </summary>
    Private Sub DispSubNum()
        Dim i As Integer
        For i = 0 To 5
            potarray(i).Text = Convert.ToString(iSubStart + i + 1)
            iSubLevels(i) = -1
            potarray(i).Invalidate()
        Next i

    End Sub

    ''' <summary>
    ''' Works in two phases. After a tab change it reloads the look page list into cboSubPage.
    ''' Otherwise it polls the submasters of the selected page and reconciles them with the six
    ''' pots. In both phases bolTabChange is cleared before the query, so a failed reload is not
    ''' retried.
    ''' </summary>
    Private Sub DoSubTimer(ByVal iSlot As Integer)
        ' Read all the submaster faders levels and active status into the submaster array.
        Dim I As Integer
        Dim infoRequest As System.Collections.ArrayList
        Dim infoReceive As System.Collections.ArrayList
        Dim lngLookListHandles As ArrayList
        Dim strPredefined As ArrayList
        Dim J As Integer
        Dim imatch As Boolean

        Dim HTSubData As System.Collections.Hashtable

        Dim SubNames As ArrayList
        Dim SubLevels As ArrayList
        Dim SubHandles As ArrayList
        Dim SubType As ArrayList
        Dim HTSubData2 As HashTable
        Dim SubGroupNum As ArrayList
        Dim SubIndex As ArrayList
        Dim numLooks As ArrayList

        If bolTabChange Then
            'SUBMASTERS
            bolTabChange = False
            infoReceive = New ArrayList
            infoReceive.Add("Name")
            infoReceive.Add("Handle")
            infoReceive.Add("Predefined")
            infoReceive.Add("NumLooks")

            HTSubData = QuerySubmasters(ALL_LOOK_PAGES, infoReceive, False)

            ' If the reply or any requested column is missing, the combo and handle list are left
            ' untouched.
            If HTSubData Is Nothing Then
            ElseIf (HTSubData.Item("Name") Is Nothing) Then
            ElseIf (HTSubData.Item("Handle") Is Nothing) Then
            ElseIf (HTSubData.Item("NumLooks") Is Nothing) Then
            ElseIf (HTSubData.Item("Predefined") Is Nothing) Then
            Else
                'We got a virgit list back.  Clear the cbo and refill
                bolTabChange = False
                SubNames = CType(HTSubData.Item("Name"), ArrayList)
                strPredefined = CType(HTSubData.Item("Predefined"), ArrayList)
                lngLookListHandles = CType(HTSubData.Item("Handle"), ArrayList)
                numLooks = CType(HTSubData.Item("NumLooks"), ArrayList)
                cboSubPage.Items.Clear()
                LookListHandles.Clear()

                For I = 0 To SubNames.Count - 1
                    ' Predefined pages are skipped. LookListHandles is kept parallel to the combo
                    ' items, so cboSubPage.SelectedIndex indexes straight into it.
                    If strPredefined(I) = False Then

                        cboSubPage.Items.Add(SubNames(I))
                        LookListHandles.Add(lngLookListHandles(I))
                    End If
                Next
                ' A list of only predefined pages, or none, leaves the combo empty.
                If cboSubPage.Items.Count > 0 Then cboSubPage.SelectedIndex = 0


            End If


        ElseIf Not cboSubPage.SelectedIndex = -1 Then
            ' Populate Submaster array with current list of submasters

            infoRequest = New ArrayList
            infoRequest.Add("Name")
            infoRequest.Add("Number")
            infoRequest.Add("Handle")
            infoRequest.Add("Type")
            infoRequest.Add("Index")
            infoRequest.Add("Value")

            ' Uses the handle stored at the same position as the selected combo item.
            HTSubData2 = QuerySubmasters(LookListHandles(cboSubPage.SelectedIndex), infoRequest, True)

            If Not HTSubData2 Is Nothing _
                AndAlso Not HTSubData2.Item("Number") Is Nothing _
                AndAlso Not HTSubData2.Item("Name") Is Nothing _
                AndAlso Not HTSubData2.Item("Handle") Is Nothing _
                AndAlso Not HTSubData2.Item("Value") Is Nothing _
                AndAlso Not HTSubData2.Item("Type") Is Nothing _
                AndAlso Not HTSubData2.Item("Index") Is Nothing Then
                SubGroupNum = CType(HTSubData2.Item("Number"), ArrayList)
                SubNames = CType(HTSubData2.Item("Name"), ArrayList)
                SubHandles = CType(HTSubData2.Item("Handle"), ArrayList)
                SubLevels = CType(HTSubData2.Item("Value"), ArrayList)
                SubType = CType(HTSubData2.Item("Type"), ArrayList)
                SubIndex = CType(HTSubData2.Item("Index"), ArrayList)

                'Loop for the de fault of the Submaster
                For I = 0 To 5
                    imatch = False
                    If Not (SubGroupNum Is Nothing) Then

                        For J = 0 To SubGroupNum.Count - 1

                            ' Integer division by ITEM_NUMBER_SCALE turns the item number into a
                            ' whole submaster number, which is matched to the number shown on pot
                            ' I.
                            If iSubStart + I + 1 = SubGroupNum.Item(J) \ ITEM_NUMBER_SCALE Then
                                'store name for compare
                                If SubTxtArray(I + 1).Text <> SubNames.Item(J) Then
                                    SubTxtArray(I + 1).Text = SubNames.Item(J)
                                End If

                                ' iSubLevels holds the last level taken from the console. If the
                                ' pot still shows it, or it is -1 after renumbering, the console
                                ' level wins. Otherwise the user moved the pot, so its level is
                                ' sent. For example, last 40, user drags to 70: 70 is sent and
                                ' stored, and the next tick's console 70 equals the pot and is
                                ' accepted.
                                If potarray(I).Level = iSubLevels(I) Or iSubLevels(I) = -1 Then
                                    ' Timer change to level
                                    iSubLevels(I) = SubLevels.Item(J)
                                    potarray(I).Level = SubLevels.Item(J)
                                Else
                                    ' Need to send level and update hiddern array iSubLevels to cause cbo change
                                    iSubLevels(I) = potarray(I).Level
                                    SendSubLevel(SubHandles.Item(J), LookListHandles(cboSubPage.SelectedIndex), potarray(I).Level)
                                End If
                                ' Additive looks get a green handle, and any other type a red one.
                                If SubType.Item(J) = LookTypeEnum.LookTypeAdditive Then
                                    potarray(I).HandleColor = Color.SpringGreen
                                Else
                                    potarray(I).HandleColor = Color.Red
                                End If


                                imatch = True
                            End If
                        Next
                    End If

                    ' A pot with no matching submaster is blanked, set to level 0 and given a gray
                    ' handle.
                    If imatch = False Then
                        SubTxtArray(I + 1).Text = ""
                        potarray(I).Level = 0 ' whenever name is empty
                        potarray(I).HandleColor = Color.LightGray
                    End If
                Next
            Else
                ' When the reply is incomplete, all six pots are blanked the same way.
                For I = 0 To 5

                    SubTxtArray(I + 1).Text = ""
                    potarray(I).Level = 0 ' whenever name is empty
                    potarray(I).HandleColor = Color.LightGray
                Next

                'No submaster data returned
            End If
        End If

    End Sub
    ''' <summary>
    ''' Pages back by six and clamps at zero, so 12 gives 6 and 4 gives 0.
    ''' </summary>
    Private Sub btnSubBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSubBack.Click
        'Manages Moving thru Submasters
        If iSubStart < 6 Then
            iSubStart = 0
        Else
            iSubStart = iSubStart - 6
        End If
        DispSubNum()


    End Sub

    ''' <summary>
    ''' Pages forward by six and caps at 122, which shows 123 to 128. From 114 it goes to 120, then
    ''' to 122, then stays at 122.
    ''' </summary>
    Private Sub btnSubForward_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSubForward.Click

        If iSubStart > 117 Then
            iSubStart = 122
        Else
            iSubStart = iSubStart + 6
        End If
        DispSubNum()

    End Sub
    ''' <summary>
    ''' Changing the page renumbers the pots and resets iSubLevels, so the first poll takes console
    ''' levels.
    ''' </summary>
    Private Sub cboSubPage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSubPage.SelectedIndexChanged
        DispSubNum()
    End Sub

    ''' <summary>
    ''' Follows the same two phases as DoSubTimer, but for variable pages. After a tab change it
    ''' fills cboFKpage with page names and keeps FkeyListHandles parallel to it. Otherwise it reads
    ''' name, type and current value for the selected page and redraws the keys.
    ''' </summary>
    Private Sub DoFkeyTimer(ByVal iSlot As Integer)
        'Code for the Function Keys region
        Dim infoRequest As ArrayList
        Dim infoReceive As ArrayList
        Dim htFkeysList As HashTable
        Dim htFkeyData As Hashtable

        ' Changes to to a new project, new cbo
        If bolTabChange Then
            infoReceive = New ArrayList
            infoReceive.Add("Name")
            infoReceive.Add("Handle")
            htFkeysList = QueryVariable(ALL_VARIABLE_PAGES_HANDLE, infoReceive, False)

            If htFkeysList Is Nothing Then
            ElseIf (htFkeysList.Item("Name") Is Nothing) Then
                ' do nothing
            ElseIf (htFkeysList.Item("Handle") Is Nothing) Then
                ' do nothing
            Else
                FillCbo(CType(htFkeysList.Item("Name"), ArrayList), cboFKpage)
                FkeyListHandles = CType(htFkeysList.Item("Handle"), ArrayList)
            End If
            bolTabChange = False

        ElseIf cboFKpage.SelectedIndex <> -1 Then

            infoRequest = New ArrayList
            infoRequest.Add("Name")
            infoRequest.Add("VariableType")
            infoRequest.Add("CurrentValue")

            If FkeyListHandles.Count >= (cboFKpage.SelectedIndex - 1) Then
                ' If the reply or any requested column is missing, all twelve keys are blanked.
                htFkeyData = QueryVariable(FkeyListHandles(cboFKpage.SelectedIndex), infoRequest, True)

                If htFkeyData Is Nothing Then
                    ClearFkeys()
                ElseIf htFkeyData.Item("CurrentValue") Is Nothing Then
                    ClearFkeys()
                ElseIf htFkeyData.Item("Name") Is Nothing Then
                    ClearFkeys()
                ElseIf htFkeyData.Item("VariableType") Is Nothing Then
                    ClearFkeys()
                Else

                    FkeyNames = CType(htFkeyData.Item("Name"), ArrayList)
                    FkeyDown = CType(htFkeyData.Item("CurrentValue"), ArrayList)
                    fKeyType = CType(htFkeyData.Item("VariableType"), ArrayList)
                    DisplayFkeys()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Key J (1 to 12) shows item iFkeyStart+J-1 and is labelled "M" plus that item's 1-based
    ''' number. For example, iFkeyStart 12 with J=1 gives "M13" and reads index 12. Keys past the
    ''' end of the names list are blanked.
    ''' </summary>
    Private Sub DisplayFkeys()

        Dim J As Integer
        Dim iHandleIndex As Integer

        For J = 1 To 12
            FkeyArray(J).KeyNum = "M" & CStr(iFkeyStart + J)
            iHandleIndex = iFkeyStart + J - 1
            If iHandleIndex < FkeyNames.Count Then
                If Not FkeyNames(iHandleIndex) Is Nothing Then
                    FkeyArray(J).Label = FkeyNames.Item(iHandleIndex)

                Else
                    FkeyArray(J).Label = ""
                End If

                ' The Count check makes sure index iFkeyStart+J-1 exists. A present value other
                ' than "0" selects the uppercase type letter, and a zero or missing value selects
                ' the lowercase one.
                If FkeyDown.Count >= iFkeyStart + J _
                    AndAlso Not FkeyDown.Item(iFkeyStart + J - 1) Is Nothing _
                    AndAlso FkeyDown.Item(iFkeyStart + J - 1) <> "0" Then
                    ' A type other than 0, 1 or 2 matches no case, so the key keeps its previous
                    ' Type letter.
                    Select Case fKeyType(iFkeyStart + J - 1)

                        Case 0 'SubMaster
                            FkeyArray(J).Type = "M"
                        Case 1 'SuperToggle
                            FkeyArray(J).Type = "T"
                        Case 2 'SuperRand
                            FkeyArray(J).Type = "R"
                    End Select

                Else
                    Select Case fKeyType(iFkeyStart + J - 1)
                        Case 0 'SubMaster
                            FkeyArray(J).Type = "m"

                        Case 1 'SuperToggle
                            FkeyArray(J).Type = "t"

                        Case 2 'SuperRand
                            FkeyArray(J).Type = "r"
                    End Select
                End If
            Else
                FkeyArray(J).Type = ""
                FkeyArray(J).KeyNum = ""
                FkeyArray(J).Label = ""
            End If
        Next


    End Sub

    ''' <summary>
    ''' Blanks all twelve keys when a page's data is incomplete.
    ''' </summary>
    Private Sub ClearFkeys()

        Dim J As Integer
        For J = 1 To 12
            FkeyArray(J).Type = ""
            FkeyArray(J).KeyNum = ""
            FkeyArray(J).Label = ""
        Next
    End Sub
End Class
