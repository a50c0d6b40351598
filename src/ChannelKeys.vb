' Turns a 5-by-5 on-screen keypad into commands sent through TelnetFunctions: selecting channels,
' setting levels, capturing or releasing outputs, and recording cues or looks. Every key press
' goes to ChanButtonPress, which dispatches on the button's current caption. The keys share state
' that changes how later keys behave: txt_pt picks which box receives typed text, bClearNext makes
' the next digit start a fresh entry, and bIsRecordMode and boolIsOutputMode switch whole groups
' of keys. Once Activate starts the timer, each tick runs DoChanTimer, which polls the level of
' the channel shown in lblLevel.
Imports System.ComponentModel
Public Class ChannelKeys

#Region " Class Level Declarations "

    Dim ChanButton1 As New MyButton
    Dim ChanButton2 As New MyButton
    Dim ChanButton3 As New MyButton
    Dim ChanButton4 As New MyButton
    Dim ChanButton5 As New MyButton
    Dim ChanButton6 As New MyButton
    Dim ChanButton7 As New MyButton
    Dim ChanButton8 As New MyButton
    Dim ChanButton9 As New MyButton
    Dim ChanButton10 As New MyButton
    Dim ChanButton11 As New MyButton
    Dim ChanButton12 As New MyButton
    Dim ChanButton13 As New MyButton
    Dim ChanButton14 As New MyButton
    Dim ChanButton15 As New MyButton
    Dim ChanButton16 As New MyButton
    Dim ChanButton17 As New MyButton
    Dim ChanButton18 As New MyButton
    Dim ChanButton19 As New MyButton
    Dim ChanButton20 As New MyButton
    Dim ChanButton21 As New MyButton
    Dim ChanButton22 As New MyButton
    Dim ChanButton23 As New MyButton
    Dim ChanButton24 As New MyButton
    Dim ChanButton25 As New MyButton

    ''' <summary>
    ''' Context menus attached to the first two keys only while record mode relabels them "Look" and
    ''' "Cue". Their items are rebuilt on each popup.
    ''' </summary>
    Private WithEvents mnuSubPage As New System.Windows.Forms.ContextMenu()
    Private WithEvents mnuCueList As New System.Windows.Forms.ContextMenu()

    Private lblLevel As New Label


    ''' <summary>
    ''' When True, Enter, Rel and digits act on outputs rather than channels, and seven of the keys
    ''' are hidden.
    ''' </summary>
    Private boolIsOutputMode As Boolean
    Private bolTabChange As Boolean

    ''' <summary>
    ''' Record state: 0 means not recording, 1 means "Record" was pressed and Look or Cue is
    ''' awaited, 2 means a look is being recorded, and 3 means a cue is being recorded.
    ''' </summary>
    Private bIsRecordMode As Integer = 0
    ''' <summary>
    ''' Channel whose level the timer shows. -1 means none, and DisplayCurrent sets that value for
    ''' empty, zero or non-numeric input.
    ''' </summary>
    Private iDispChan As Integer

    Private iLastChan As Integer

    Private txtChan As New TextBox
    Private txtChanLev As New TextBox

    Private strCurrentCueList As String = ""
    Private strCurrentLookPage As String = ""
    ''' <summary>
    ''' Cue or look number typed digit by digit while bIsRecordMode is 2 or 3. It is cleared when
    ''' recording ends or is abandoned.
    ''' </summary>
    Private strCueToRecord As String = ""

    ''' <summary>
    ''' Points at txtChan or txtChanLev. Digits, "&lt;" and Clear act on whichever box it points at.
    ''' </summary>
    Private txt_pt As TextBox

    ''' <summary>
    ''' When True, the next digit in Case Else clears both boxes and sends typing back to txtChan.
    ''' Set after a command is sent so that a new entry replaces the old one.
    ''' </summary>
    Private bClearNext As Boolean

    ''' <summary>
    ''' Fixture numbers from the console. They are compared after masking with 32767, so only the
    ''' low 15 bits count as the channel number.
    ''' </summary>
    Private ActiveFixtures As ArrayList

    Private ChanButtons(24) As MyButton

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim RowLoop, ColLoop As Integer
        ' Captions in row-major order. The caption at index n goes to ChanButtons(n), and
        ' ChanButtonPress dispatches on these exact strings.
        Dim ChanText() As String = New String(24) {"Show", _
              "Snext", _
              "Output", _
              "+", _
              "-", _
              "7", _
              "8", _
              "9", _
              "Full", _
              "Thru", _
              "4", _
              "5", _
              "6", _
              "@", _
              "Next", _
              "1", _
              "2", _
              "3", _
              "Out", _
              "Rec", _
              "<", _
              "0", _
              "Clear", _
              "Rel", _
              "Enter"}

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
        ' Lays the keys out in 5 rows of 5, with index = column + row * 5. For example, row 2,
        ' column 3 is index 13, "@", placed at Top 128 and Left 146. ResizeButtons later replaces
        ' these positions.
        For RowLoop = 0 To 4
            For ColLoop = 0 To 4
                'assign each button a parent
                ChanButtons(ColLoop + (RowLoop * 5)).Parent = Me
                ChanButtons(ColLoop + (RowLoop * 5)).Height = 38
                ChanButtons(ColLoop + (RowLoop * 5)).Width = 46
                ChanButtons(ColLoop + (RowLoop * 5)).ImageList = ImageList
                ChanButtons(ColLoop + (RowLoop * 5)).Font = New System.Drawing.Font("System", 10, System.Drawing.FontStyle.Bold)
                ChanButtons(ColLoop + (RowLoop * 5)).DownForeColor = System.Drawing.Color.Black
                ChanButtons(ColLoop + (RowLoop * 5)).UpForeColor = System.Drawing.Color.Orange
                'move each button into position
                ChanButtons(ColLoop + (RowLoop * 5)).Top = 38 + 10 + (RowLoop * 40)
                ChanButtons(ColLoop + (RowLoop * 5)).Left = 2 + ColLoop * 48

                ChanButtons(ColLoop + (RowLoop * 5)).Text = ChanText((ColLoop + (RowLoop * 5)))
                ' Index is 1-based, unlike the array, so "Show" is 1 and "Enter" is 25.
                ChanButtons(ColLoop + (RowLoop * 5)).Index = ColLoop + 1 + (RowLoop * 5)
                Me.Controls.Add(ChanButtons(ColLoop + (RowLoop * 5)))
                ' Every key shares this one MouseDown handler, so a key's behaviour follows its
                ' Text. Relabelling a key changes what it does.
                AddHandler ChanButtons(ColLoop + (RowLoop * 5)).MouseDown, AddressOf ChanButtonPress
            Next ColLoop
        Next RowLoop

        ChanButtons(2).Visible = True
        ' Only the Output key toggles. ChanButtonPress also sets its Down state when output mode
        ' changes.
        ChanButton3.ToggleMode = True
        ChanButtons(19).Visible = True

        Me.Controls.Add(txtChan)
        txtChan.Parent = Me
        txtChan.Top = 10
        txtChan.Left = 0
        txtChan.Width = 40

        Me.Controls.Add(txtChanLev)
        txtChanLev.Parent = Me
        txtChanLev.Top = 10
        txtChanLev.Left = 60

        ' Typing starts in the channel box.
        txt_pt = txtChan

        Me.Controls.Add(lblLevel)
        lblLevel.Top = 20
        lblLevel.Left = 0
        lblLevel.ForeColor = Color.Orange
        lblLevel.BackColor = Color.Black

    End Sub

    ''' <summary>
    ''' Runs on each timer tick and updates lblLevel by priority. Output mode shows a fixed text and
    ''' sends no request. Otherwise the displayed channel's level is queried, and record mode then
    ''' overwrites the text with the chosen cue list and look page.
    ''' </summary>
    Private Sub DoChanTimer(ByVal iSlot As Integer)
        Dim aCurrentValues As ArrayList
        Dim iChan As Integer
        If bolTabChange = True Then
            bolTabChange = False
            GetActiveFixtures()
        End If
        ' With no channel displayed, channel 0 is queried, but the answer is not shown.
        If iDispChan = -1 Then
            iChan = 0
        Else
            iChan = iDispChan
        End If

        If boolIsOutputMode = False Then
            aCurrentValues = TelnetFunctions.SendChannelLevelRequest(iChan)
            If iDispChan = -1 Then
                lblLevel.Visible = False
                lblLevel.Text = ""
            ElseIf Not aCurrentValues Is Nothing AndAlso aCurrentValues.Count <> 0 Then
                lblLevel.Text = "Channel: " & iDispChan.ToString & " = " & aCurrentValues.Item(0).ToString & "%"
                lblLevel.Visible = True
            Else
                lblLevel.Text = ""
            End If
            If bIsRecordMode > 0 Then
                lblLevel.Text = "Q:" & strCurrentCueList & " L:" & strCurrentLookPage
                lblLevel.Visible = True
            End If
        Else
            lblLevel.Text = "Output Mode"
            lblLevel.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' A Nothing reply keeps the previous list, so a failed request does not erase the known
    ''' fixtures.
    ''' </summary>
    Private Sub GetActiveFixtures()
        Dim al As ArrayList = TelnetFunctions.SendActiveFixtureRequest()

        If Not al Is Nothing Then
            ActiveFixtures = al
        End If
    End Sub

    ''' <summary>
    ''' Makes the first channel of the typed expression the one the timer polls. The text is greyed
    ''' out and bClearNext is set, so the next digit begins a new expression.
    ''' </summary>
    Private Sub DisplayCurrent()
        txtChan.ForeColor = Color.LightGray
        Dim s As String = txtChan.Text & " "
        s = s.Replace("/", " ")
        s = s.Replace("-", " ")
        s = s.Replace("+", " ")
        ' The trailing space appended above guarantees IndexOf finds a separator. Only the first
        ' channel of an expression is kept, so "12/20" gives 12. A leading "-" leaves an empty
        ' string, and the record prompt leaves "Record", which become -1 below.
        s = s.Substring(0, s.IndexOf(" "))
        ' A "0" channel is treated the same as no channel.
        If (Not IsNumeric(s) Or s = "0") Then s = "-1"

        iDispChan = Convert.ToInt32(s)
        bClearNext = True

    End Sub

    Private Sub ChanButtonPress(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim but As MyButton
        but = CType(sender, MyButton)

        ' Loads the fixture list on first use, except in output mode.
        If (ActiveFixtures Is Nothing) Then
            If Not boolIsOutputMode Then GetActiveFixtures()
        End If

        Select Case but.Text
            Case "Show"
                DisplayCurrent()
            Case "Snext"
                ' Moves to the next channel, then jumps ahead to the first entry in ActiveFixtures
                ' order whose masked number is at least that high. For example, from 5 with
                ' fixtures 3 and 8 listed, 6 becomes 8. If no entry qualifies, the incremented
                ' value stays.
                If iDispChan = -1 Then
                    iDispChan = 1
                Else
                    iDispChan += 1
                End If
                If Not ActiveFixtures Is Nothing Then
                    Dim i As Integer
                    For Each i In ActiveFixtures
                        If (i And 32767) >= iDispChan Then
                            iDispChan = i And 32767
                            Exit For
                        End If
                    Next i
                End If
            Case "@"
                ' From here, digits go to the level box, which starts empty.
                txt_pt = txtChanLev
                txt_pt.Text = ""
                txt_pt.Focus()

                If boolIsOutputMode Then
                Else : TelnetFunctions.SendChanSel(txtChan.Text)
                    DisplayCurrent()
                End If

                ' DisplayCurrent set bClearNext, and it must be reset here. Otherwise the first
                ' level digit would wipe both boxes and move typing back to the channel box.
                bClearNext = False

            Case "Full"
                ' Selects the typed channels, then sends the level. Out below does the same with
                ' 0.
                txtChanLev.Text = "100"
                If boolIsOutputMode Then
                Else
                    TelnetFunctions.SendChanSel(txtChan.Text)
                    TelnetFunctions.SendLevel(100)
                    DisplayCurrent()
                End If
            Case "-"
                If boolIsOutputMode Then
                ElseIf txt_pt Is txtChan Then
                    txt_pt.Focus()
                    txt_pt.Text &= "-"
                End If
            Case "Out"
                txtChanLev.Text = "0"
                If boolIsOutputMode Then
                Else
                    TelnetFunctions.SendChanSel(txtChan.Text)
                    TelnetFunctions.SendLevel(0)
                    DisplayCurrent()
                End If
            Case "+"
                If boolIsOutputMode Then
                ElseIf txt_pt Is txtChan Then
                    txt_pt.Focus()
                    txt_pt.Text &= "+"
                End If
            Case "Thru"
                If boolIsOutputMode Then
                ElseIf txt_pt Is txtChan Then
                    txt_pt.Focus()
                    txt_pt.Text &= "/"
                End If
            Case "Next"
                If boolIsOutputMode Then
                Else
                    'go to next available fixture in active list...

                    Dim strChan As String = txtChan.Text

                    ' Deselects the whole 1-10240 range first, so only the next channel stays
                    ' selected.
                    TelnetFunctions.SendChanDeselect("1/10240")

                    strChan = strChan.Replace("/", "+")

                    ' Keeps only the last channel of the expression. For example, "5/9" becomes
                    ' "5+9" and then "9". With no "+", LastIndexOf is -1 and Remove(0, 0) leaves
                    ' the text unchanged.
                    If (strChan.LastIndexOf("+") <> 0) Then
                        strChan = strChan.Remove(0, strChan.LastIndexOf("+") + 1)
                    End If

                    If (strChan = "") Then strChan = "0"

                    ' String plus Integer converts to a number here, so "9" becomes 10, and an
                    ' empty or trailing-separator entry becomes 1.
                    strChan = strChan + 1

                    If Not ActiveFixtures Is Nothing Then
                        Dim i As Integer
                        For Each i In ActiveFixtures
                            ' Same snapping to ActiveFixtures as Snext, done through late-bound
                            ' string-to-number comparison.
                            If (i And 32767) >= strChan Then
                                strChan = i And 32767
                                Exit For
                            End If
                        Next i
                    End If

                    txtChan.Text = strChan

                    TelnetFunctions.SendChanSel(txtChan.Text)
                    DisplayCurrent()

                End If
            Case "<"
                ' In record mode, "<" deletes the last cue digit. With no digits left, it steps
                ' back one stage: from Look or Cue to plain "Record", and from "Record" out of
                ' record mode, restoring the Show and Snext captions.
                If bIsRecordMode > 0 Then
                    If strCueToRecord.Length > 0 Then
                        strCueToRecord = strCueToRecord.Remove(strCueToRecord.Length - 1, 1)
                        If bIsRecordMode = 2 Then
                            txtChan.Text = "Record Look " & strCueToRecord
                        Else
                            txtChan.Text = "Record Cue " & strCueToRecord
                        End If

                    Else
                        If bIsRecordMode > 1 Then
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
                    End If
                ElseIf txt_pt.Text.Length > 0 Then
                    txt_pt.Text = txt_pt.Text.Remove(txt_pt.Text.Length - 1, 1)
                End If
            ' Clear empties the active box and, in record mode, also leaves recording and restores
            ' the first two keys.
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
            Case "Rel"
                If boolIsOutputMode Then
                    ' In output mode, the release applies to the typed outputs and txtChan keeps
                    ' its text. Otherwise, all channels are released and the entry is cleared.
                    TelnetFunctions.SendOutputRelease(txtChan.Text)
                    bClearNext = True
                Else
                    TelnetFunctions.SendChanRelease()
                    bClearNext = True
                    txtChan.Text = ""
                    iLastChan = 0
                End If
            Case "Enter"
                ' Mode 3 records into the chosen cue list. Modes 1 and 2 both take the look
                ' branch. In every case recording ends afterwards, even when only a message box
                ' was shown.
                If bIsRecordMode > 0 Then
                    If bIsRecordMode = 3 Then
                        If strCurrentCueList = "" Then
                            MsgBox("Please select a Cue List")
                        Else
                            TelnetFunctions.SendCueRecord(strCurrentCueList, strCueToRecord)
                        End If
                    Else
                        If strCurrentLookPage = "" Then
                            MsgBox("Please select a Look Page")
                        Else
                            TelnetFunctions.SendLookRecord(strCurrentLookPage, strCueToRecord)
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
                    txtChan.ForeColor = Color.Gray
                    bClearNext = True

                ElseIf boolIsOutputMode Then
                    ' Captures the typed outputs at the typed level, both sent as text.
                    TelnetFunctions.SendOutputCapture(txtChan.Text, txtChanLev.Text)
                    bClearNext = True
                ElseIf txt_pt Is txtChan OrElse Not IsNumeric(txtChanLev.Text) Then
                    'sendchansel
                    ' With no level typed after @, Enter selects the channels again and sends no
                    ' level.
                    TelnetFunctions.SendChanSel(txtChan.Text)
                    DisplayCurrent()
                Else
                    'SENDLEVEL
                    If (txtChanLev.Text.Length = 1) Then
                        txtChanLev.Text &= "0"
                    End If
                    If (txtChanLev.Text > 100) Then
                        txtChanLev.Text = "100"
                    End If
                    TelnetFunctions.SendLevel(txtChanLev.Text)
                    DisplayCurrent()

                End If
            Case Is = "Output"
                ' Toggles output mode. Show, Snext, "+", "-", Thru, Next and Rec (keys 1, 2, 4, 5,
                ' 10, 15 and 20) are hidden while output mode is on and shown again when it ends.
                If boolIsOutputMode = True Then
                    ChanButton3.Down = False
                    boolIsOutputMode = False
                    'make relevent buttons visible
                    ChanButton1.Visible = True
                    ChanButton2.Visible = True
                    ChanButton4.Visible = True
                    ChanButton5.Visible = True
                    ChanButton10.Visible = True
                    ChanButton15.Visible = True
                    ChanButton20.Visible = True
                Else
                    boolIsOutputMode = True
                    ChanButton3.Down = True
                    'make relevent buttons unvisible
                    ChanButton1.Visible = False
                    ChanButton2.Visible = False
                    ChanButton4.Visible = False
                    ChanButton5.Visible = False
                    ChanButton10.Visible = False
                    ChanButton15.Visible = False
                    ChanButton20.Visible = False
                End If
            Case "RemDim"
            Case "Rec"
                ' Rec is ignored in output mode. Otherwise it enters stage 1 and turns Show and
                ' Snext into Look and Cue keys, each with its name menu.
                If boolIsOutputMode Then
                Else
                    txtChanLev.Text = ""
                    txtChan.Text = "Record"
                    bIsRecordMode = 1
                    ChanButton1.Text = "Look"
                    ChanButton1.ContextMenu = mnuSubPage
                    ChanButton2.Text = "Cue"
                    ChanButton2.ContextMenu = mnuCueList
                    ChanButton1.Refresh()
                    ChanButton2.Refresh()
                End If
            Case Is = "Look"
                ' Look can be chosen from stage 1 or switched to from Cue. If no look page has
                ' been picked yet, its menu pops up first.
                If bIsRecordMode = 1 Or bIsRecordMode = 3 Then
                    txtChan.Text = txtChan.Text & " Look "
                    If strCurrentLookPage = "" Then
                        ChanButton1.ContextMenu.Show(ChanButton1, ChanButton1.Location)
                    End If
                    bIsRecordMode = 2
                End If

            Case Is = "Cue"
                ' Cue is the mirror of Look. It opens the cue list menu if none has been chosen
                ' and moves to stage 3.
                If bIsRecordMode = 1 Or bIsRecordMode = 2 Then
                    txtChan.Text = txtChan.Text & " Cue "
                    If strCurrentCueList = "" Then
                        ChanButton2.ContextMenu.Show(ChanButton2, ChanButton2.Location)
                    End If
                    bIsRecordMode = 3
                End If

            Case Else
                ' In stages 2 and 3, digits build the number to record and the prompt is rebuilt.
                ' Otherwise they are typed into the active box, starting fresh when bClearNext is
                ' set.
                If bIsRecordMode > 1 Then
                    strCueToRecord &= but.Text
                    If bIsRecordMode = 2 Then
                        txtChan.Text = "Record Look " & strCueToRecord

                    ElseIf bIsRecordMode = 3 Then
                        txtChan.Text = "Record Cue " & strCueToRecord
                    End If

                ElseIf boolIsOutputMode Then
                    If bClearNext Then
                        txtChan.ForeColor = Color.Black
                        txt_pt = txtChan
                        txtChan.Text = ""
                        txtChanLev.Text = ""
                        bClearNext = False
                    End If
                    txt_pt.Focus()
                    txt_pt.Text &= but.Text
                Else
                    If bClearNext Then
                        txtChan.ForeColor = Color.Black
                        txt_pt = txtChan
                        txtChan.Text = ""
                        txtChanLev.Text = ""
                        bClearNext = False
                    End If
                    txt_pt.Focus()
                    txt_pt.Text &= but.Text
                End If
        End Select
        ' Record mode always keeps typing in txtChan, because that box shows the record prompt.
        If bIsRecordMode > 0 Then
            txt_pt = txtChan
            txtChan.Focus()
            txtChan.ForeColor = Color.Black

        End If
        ' Moves the caret to the end so that keyboard typing continues after the appended text.
        txt_pt.SelectionStart = txt_pt.Text.Length
    End Sub

    ''' <summary>
    ''' Gives the top third of the control to the two boxes and the label, and splits the lower two
    ''' thirds into a 5-by-5 grid. For example, a 250x300 control gives 49x39 keys, with row 0 at Y
    ''' 95. Each box is then 105 wide, with the level box at Left 145.
    ''' </summary>
    Private Sub ResizeButtons()
        Dim fixBut As New System.Drawing.Size
        Dim boxSize As New System.Drawing.Size
        Dim RowLoop As Integer
        Dim ColLoop As Integer, a As Integer
        Dim butLoc As New System.Drawing.Point
        Dim intHEIGHT As Integer = Me.Height / 3 * 2 - 5
        Dim intWIDTH As Integer = Me.Width - 5

        Dim intButtonWidth As Integer = intWIDTH / 5
        Dim intButtonHeight As Integer = intHEIGHT / 5

        fixBut.Height = intButtonHeight
        fixBut.Width = intButtonWidth

        For RowLoop = 0 To 4
            For ColLoop = 0 To 4
                'button array

                a = (RowLoop * 5) + ColLoop

                If Not ChanButtons(a) Is Nothing Then

                    'locate that puppy to the correct row and column

                    butLoc.X = ColLoop * intButtonWidth
                    ' The grid is offset by one third of the height, minus 5, to clear the boxes
                    ' and label above it.
                    butLoc.Y = RowLoop * intButtonHeight + Me.Height / 3 - 5

                    ChanButtons(a).Size = fixBut
                    ChanButtons(a).Location = butLoc
                End If
            Next ColLoop
        Next RowLoop

        boxSize = New System.Drawing.Size((Width / 2) - 20, 20)
        txtChan.Top = 10
        txtChan.Left = 0
        txtChan.Size = boxSize
        txtChanLev.Top = 10
        txtChanLev.Left = Me.Width - boxSize.Width
        txtChanLev.Size = boxSize
        lblLevel.Top = 30
        lblLevel.Left = 0
        lblLevel.Width = Me.Width
        lblLevel.Height = 40
        lblLevel.ForeColor = Color.Orange
        lblLevel.BackColor = Color.Black

    End Sub

    Private Sub ChannelKeys_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ResizeButtons()
    End Sub

    ''' <summary>
    ''' Starts level polling. Deactivate stops it. Until Activate is called, lblLevel is never
    ''' updated.
    ''' </summary>
    Public Sub Activate()
        Timer1.Enabled = True
    End Sub

    Public Sub Deactivate()
        Timer1.Enabled = False
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Static keeps the counter across ticks, so each DoChanTimer call gets the next slot
        ' number.
        Static intTimerSlot As Integer = 0
        DoChanTimer(intTimerSlot)
        intTimerSlot += 1

    End Sub

#Region "menu for cue record"

    ''' <summary>
    ''' Rebuilds the menu every time it opens, from the "name" field of all cue lists, so newly
    ''' created lists appear. A Nothing reply leaves the menu empty.
    ''' </summary>
    Private Sub mnuCueList_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCueList.Popup
        Dim hCues As Hashtable
        Dim aCues As New ArrayList

        mnuCueList.MenuItems.Clear()

        aCues.Add("name")
        hCues = RFU.TelnetFunctions.QueryPlayback(ALL_CUE_LISTS_HANDLE, aCues, False)
        If Not hCues Is Nothing Then
            aCues = hCues.Item("name")
            Dim iLoop As Integer
            For iLoop = 0 To aCues.Count - 1
                Dim mnuItem As New MenuItem
                mnuItem.Text = aCues.Item(iLoop).ToString
                AddHandler mnuItem.Click, AddressOf cueListMenuItemClick
                mnuCueList.MenuItems.Add(mnuItem)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The chosen name becomes the target of the next cue record and of the timer's "Q:" display.
    ''' </summary>
    Private Sub cueListMenuItemClick(ByVal Sender As Object, ByVal e As EventArgs)
        ChanButton2.Down = False
        strCurrentCueList = CType(Sender, MenuItem).Text
    End Sub

    ''' <summary>
    ''' Same as the cue list menu, filled with the names of all look pages.
    ''' </summary>
    Private Sub mnuSubPage_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSubPage.Popup
        Dim hCues As Hashtable
        Dim aCues As New ArrayList

        mnuSubPage.MenuItems.Clear()

        aCues.Add("name")
        hCues = RFU.TelnetFunctions.QuerySubmasters(ALL_LOOK_PAGES, aCues, False)
        If Not hCues Is Nothing Then
            aCues = hCues.Item("name")
            Dim iLoop As Integer
            For iLoop = 0 To aCues.Count - 1
                Dim mnuItem As New MenuItem
                mnuItem.Text = aCues.Item(iLoop).ToString
                AddHandler mnuItem.Click, AddressOf subPageMenuItemClick
                mnuSubPage.MenuItems.Add(mnuItem)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sets the look page used by the next look record and shown after "L:".
    ''' </summary>
    Private Sub subPageMenuItemClick(ByVal Sender As Object, ByVal e As EventArgs)
        ChanButton1.Down = False
        strCurrentLookPage = CType(Sender, MenuItem).Text
    End Sub


#End Region

End Class
