''' <summary>
''' Shows the playbacks with their current and next cue in a list across the top, the cues of the
''' selected playback in a list at lower left, and five command buttons at lower right. Each Timer1
''' tick calls DoCueTimer with a rising slot number, so the ticks alternate between refreshing every
''' playback and refreshing the selected playback's cues through TelnetFunctions.QueryPlayback.
''' CueListHandles and cueHandles hold handles in the same order as the list rows, and the button
''' handlers look up handles by the selected row's position before sending commands. Polling stays
''' off until Activate is called.
''' </summary>
Public Class CuePanel

    Private WithEvents lsvPlayBacks As New ListView

    Private lsvCues As New ListView


    Private WithEvents colPlayback As New ColumnHeader
    Private colCurrent As New ColumnHeader
    Private colNex As New ColumnHeader
    Private colHeadCue As New ColumnHeader
    Private colHeadLabel As New ColumnHeader

    ''' <summary>
    ''' Playback handles in the same order as the lsvPlayBacks rows. They are replaced on each full
    ''' playback refresh and indexed by the selected row's position.
    ''' </summary>
    Private CueListHandles As ArrayList
    ''' <summary>
    ''' Cue handles in the same order as the lsvCues rows, replaced on each cue refresh.
    ''' </summary>
    Private cueHandles As ArrayList
    ''' <summary>
    ''' Set by clicking pxbLock. When True, each cue refresh scrolls lsvCues to keep the selected
    ''' playback's current cue in view.
    ''' </summary>
    Private bolScrollLock As Boolean

    Private bntCueGo As New MyButton
    Private bntCueGotoH As New MyButton
    Private bntCueGotoR As New MyButton
    Private bntCueRelease As New MyButton
    Private bntCueBack As New MyButton
    Private WithEvents pxbLock As New PictureBox

    Private panCue As New Panel
    ''' <summary>
    ''' Starts at 1, so the first tick is odd and runs the cue branch. That branch does nothing
    ''' until a playback row exists and is selected.
    ''' </summary>
    Private TimeSlot As Integer = 1


    ''' <summary>
    ''' Even slots rebuild the playback list from a query over all cue lists. Odd slots rebuild the
    ''' cue list of the selected playback. Both update existing rows in place, append new rows, and
    ''' then trim extra rows, so a row keeps its selection across polls.
    ''' </summary>
    Private Sub DoCueTimer(ByVal iSlot As Integer)

        ' Static, so it keeps its value between calls. An even slot sets it from the selected
        ' playback's current cue, and the next odd slot reads it to find the row to scroll to.
        Static strSelectedCue As String
        Dim iLoop As Integer
        Dim iSubLoop As Integer
        Dim iChopPoint As Integer
        Dim myListViewItem As ListViewItem
        Dim astrData() As String
        Dim colNames As ArrayList
        Dim colCurrent As ArrayList
        Dim colNext As ArrayList
        Dim dicCues As Hashtable

        If iSlot Mod 2 = 0 Then
            Dim lsvListviewItem As ListViewItem

            colNames = New ArrayList
            colCurrent = New ArrayList
            colNext = New ArrayList
            astrData = New String(3) {}
            lsvListviewItem = New ListViewItem

            colNames.Add("Name")
            colNames.Add("CurrentCueString")
            colNames.Add("Handle")
            colNames.Add("NextCueString")


            ' The result maps each requested field name to an ArrayList of values, one per
            ' playback, all in the same order. Each field must be present, or the list is left as
            ' it was.
            dicCues = TelnetFunctions.QueryPlayback(ALL_CUE_LISTS_HANDLE, colNames, False)
            If Not dicCues Is Nothing Then

                If Not dicCues("Name") Is Nothing AndAlso Not dicCues("CurrentCueString") Is Nothing AndAlso Not dicCues("Handle") Is Nothing AndAlso Not dicCues("NextCueString") Is Nothing Then
                    colNames = CType(dicCues.Item("Name"), ArrayList)
                    colCurrent = CType(dicCues.Item("CurrentCueString"), ArrayList)
                    colNext = CType(dicCues.Item("NextCueString"), ArrayList)

                    If Not colNames Is Nothing Then

                        For iLoop = 0 To colNames.Count - 1
                            astrData(0) = CType(colNames(iLoop), String)
                            astrData(1) = CType(colCurrent(iLoop), String)
                            If Not astrData(1) Is Nothing Then
                                If Not astrData(1) = "" Then
                                    ' The first four characters are dropped. A 10-character value
                                    ' keeps its last 6 characters, and a value of 4 characters or
                                    ' fewer becomes blank.
                                    If astrData(1).Length > 4 Then
                                        astrData(1) = astrData(1).Substring(4)
                                    Else
                                        astrData(1) = ""
                                    End If
                                Else
                                    astrData(1) = ""
                                End If
                            Else
                                astrData(1) = ""
                            End If
                            astrData(2) = CType(colNext(iLoop), String)
                            If Not astrData(2) Is Nothing Then
                                If Not astrData(2) = "" Then
                                    If astrData(2).Length > 4 Then
                                        astrData(2) = astrData(2).Substring(4)
                                    Else
                                        astrData(2) = ""
                                    End If
                                Else
                                    astrData(2) = ""
                                End If
                            Else
                                astrData(2) = ""
                            End If
                            ' Rows that already exist are reused, so the selection survives the
                            ' refresh. Only positions beyond the current row count get new rows.
                            If iLoop < lsvPlayBacks.Items.Count Then

                                lsvListviewItem = lsvPlayBacks.Items(iLoop)
                                lsvListviewItem.ForeColor = Color.Orange
                                lsvListviewItem.BackColor = Color.Black

                                ' The selected row is redrawn red on white. The part of its
                                ' current-cue text before the first space becomes the cue number
                                ' that scroll lock looks for. If there is no space, or the space
                                ' comes first, the whole text is used.
                                If lsvListviewItem.Selected Then
                                    lsvListviewItem.BackColor = Color.Red
                                    lsvListviewItem.ForeColor = Color.White

                                    iChopPoint = astrData(1).IndexOf(" ")

                                    If iChopPoint > 0 Then
                                        strSelectedCue = astrData(1).Substring(0, iChopPoint)
                                    Else
                                        strSelectedCue = astrData(1)
                                    End If

                                End If

                                For iSubLoop = 0 To 2

                                    ' The text is written only when it differs, so unchanged cells
                                    ' are not reassigned on every poll.
                                    If Not (lsvListviewItem.SubItems(iSubLoop).Text = astrData(iSubLoop)) Then
                                        lsvListviewItem.SubItems(iSubLoop).Text = astrData(iSubLoop)
                                    End If
                                Next iSubLoop

                            Else

                                ' New rows start gray on black. Their orange-on-black or selected
                                ' colouring is applied only once they are reused on a later even
                                ' slot.
                                myListViewItem = New ListViewItem(astrData)
                                myListViewItem.BackColor = Color.Black
                                myListViewItem.ForeColor = Color.Gray
                                lsvPlayBacks.Items.Add(myListViewItem)
                            End If
                        Next iLoop

                        ' After the loop, iLoop equals the number of playbacks returned. The upper
                        ' bound of the For is read once, and each pass removes the row at that
                        ' same index. Example: with 5 rows and 3 playbacks, the loop runs twice
                        ' and removes index 3 twice, which leaves 3 rows.
                        iSubLoop = iLoop
                        For iLoop = iSubLoop + 1 To lsvPlayBacks.Items.Count
                            lsvPlayBacks.Items.RemoveAt(iSubLoop)
                        Next iLoop

                    Else
                        lsvPlayBacks.Items.Clear()

                    End If
                    ' This is stored even when Name is an empty list, so CueListHandles always
                    ' matches the rows just written.
                    CueListHandles = CType(dicCues.Item("Handle"), ArrayList)
                End If
            End If
            If lsvPlayBacks.Items.Count > 0 Then
                ' This ensures that a selection exists whenever there are rows, so the next odd
                ' slot has a playback to query.
                If lsvPlayBacks.SelectedIndices.Count = 0 Then lsvPlayBacks.Items(0).Selected = True
            End If
        Else
            Dim colListviewItem As ListViewItem

            If lsvPlayBacks.SelectedIndices.Count > 0 Then
                Dim colNumbers As ArrayList
                colNames = New ArrayList
                colNumbers = New ArrayList
                Dim colFlags As New ArrayList
                astrData = New String(1) {}

                colNames.Add("Name")
                colNames.Add("Number")
                colNames.Add("Handle")
                colNames.Add("Flags")


                ' The handle is taken from the selected row's position in CueListHandles. The True
                ' argument asks for that playback's cues rather than the list of all playbacks.
                dicCues = TelnetFunctions.QueryPlayback(CInt(CueListHandles(lsvPlayBacks.SelectedIndices(0))), colNames, True)
                If Not dicCues Is Nothing AndAlso Not dicCues("Number") Is Nothing AndAlso Not dicCues("Handle") Is Nothing AndAlso Not dicCues("Flags") Is Nothing AndAlso Not dicCues("Name") Is Nothing Then
                    colNumbers = CType(dicCues.Item("Number"), ArrayList)
                    colNames = CType(dicCues.Item("Name"), ArrayList)
                    cueHandles = CType(dicCues.Item("Handle"), ArrayList)
                    colFlags = CType(dicCues.Item("Flags"), ArrayList)

                    If Not colNumbers Is Nothing Then

                        For iLoop = 0 To colNumbers.Count - 1
                            ' Number is divided by ITEM_NUMBER_SCALE using floating division, so a
                            ' value that is not a whole multiple shows as a decimal. The
                            ' scroll-lock check below compares this text with strSelectedCue.
                            astrData(0) = CStr(colNumbers(iLoop) / ITEM_NUMBER_SCALE)
                            astrData(1) = CStr(colNames(iLoop))
                            If iLoop < lsvCues.Items.Count Then

                                colListviewItem = lsvCues.Items(iLoop)

                                For iSubLoop = 0 To 1

                                    If Not (colListviewItem.SubItems(iSubLoop).Text = astrData(iSubLoop)) Then
                                        colListviewItem.SubItems(iSubLoop).Text = astrData(iSubLoop)
                                    End If
                                Next iSubLoop

                            Else
                                colListviewItem = lsvCues.Items.Add(New ListViewItem(astrData))
                            End If
                            ' While the list is still growing, Items.Count is only iLoop + 1, so
                            ' the second EnsureVisible targets this row itself. Example: with 20
                            ' rows already present and a match at row 10, it scrolls to row 8 and
                            ' then to row 15, which leaves two rows above and five below.
                            If colListviewItem.SubItems(0).Text = strSelectedCue AndAlso bolScrollLock = True Then
                                If iLoop < 2 Then
                                    lsvCues.EnsureVisible(0)
                                Else
                                    lsvCues.EnsureVisible(iLoop - 2)
                                End If
                                iSubLoop = lsvCues.Items.Count - iLoop
                                If iSubLoop > 6 Then
                                    lsvCues.EnsureVisible(iLoop + 5)
                                Else
                                    lsvCues.EnsureVisible(iLoop + iSubLoop - 1)
                                End If

                            End If

                            ' The mask 143 keeps bit 7 and the low four bits. Any value other than
                            ' 0 to 4 or 128, such as 5 or 129, leaves the row's colours as they
                            ' were.
                            Select Case colFlags(iLoop) And 143
                                Case 0
                                    colListviewItem.BackColor = Color.Black
                                    colListviewItem.ForeColor = Color.White
                                Case 1
                                    colListviewItem.BackColor = Color.Red
                                    colListviewItem.ForeColor = Color.Black
                                Case 2
                                    colListviewItem.BackColor = Color.Red
                                    colListviewItem.ForeColor = Color.Black
                                Case 3
                                    colListviewItem.BackColor = Color.Yellow
                                    colListviewItem.ForeColor = Color.Black
                                Case 4
                                    colListviewItem.BackColor = Color.Gray
                                    colListviewItem.ForeColor = Color.Black
                                Case 128
                                    colListviewItem.BackColor = Color.Orange
                                    colListviewItem.ForeColor = Color.Black
                            End Select

                        Next iLoop

                        ' Extra cue rows are trimmed in the same way as the playback rows: the row
                        ' at index count is removed once for each surplus row.
                        iSubLoop = iLoop
                        For iLoop = iSubLoop + 1 To lsvCues.Items.Count
                            lsvCues.Items.RemoveAt(iSubLoop)
                        Next iLoop


                    End If
                Else
                    ' This runs only when the query fails or a field is missing. An empty Number
                    ' list leaves the rows untouched.
                    lsvCues.Items.Clear()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Sends a go command for the selected playback, passing its handle and the name in its first
    ''' column. Nothing is sent when no playback is selected.
    ''' </summary>
    Private Sub CueGo(ByVal sender As Object, ByVal e As System.EventArgs)

        If lsvPlayBacks.SelectedIndices.Count <> 0 Then
            TelnetFunctions.SendCueGo(CInt(CueListHandles(lsvPlayBacks.SelectedIndices(0))), lsvPlayBacks.Items(lsvPlayBacks.SelectedIndices(0)).Text)
        End If

    End Sub

    Private Sub CueGoToH(ByVal sender As Object, ByVal e As System.EventArgs)

        ' cueHandles is indexed by cue row position, so it stays valid only while lsvCues rows
        ' match the last query. With no playback selected nothing is sent.
        If lsvCues.SelectedIndices.Count <> 0 AndAlso lsvPlayBacks.SelectedIndices.Count <> 0 Then
            TelnetFunctions.SendCueGoTo(CInt(CueListHandles(lsvPlayBacks.SelectedIndices(0))), CInt(cueHandles(lsvCues.SelectedIndices(0))), False)
        End If

    End Sub

    ''' <summary>
    ''' This is the same as Goto except that the last argument is True.
    ''' </summary>
    Private Sub CueGotoR(ByVal sender As Object, ByVal e As System.EventArgs)

        If lsvCues.SelectedIndices.Count <> 0 AndAlso lsvPlayBacks.SelectedIndices.Count <> 0 Then
            TelnetFunctions.SendCueGoTo(CInt(CueListHandles(lsvPlayBacks.SelectedIndices(0))), CInt(cueHandles(lsvCues.SelectedIndices(0))), True)
        End If

    End Sub

    ''' <summary>
    ''' Sends a halt/back command with the selected playback's handle and name.
    ''' </summary>
    Private Sub CueBack(ByVal sender As Object, ByVal e As System.EventArgs)

        If lsvPlayBacks.SelectedIndices.Count <> 0 Then
            TelnetFunctions.SendCueHaltBack(CInt(CueListHandles(lsvPlayBacks.SelectedIndices(0))), lsvPlayBacks.Items(lsvPlayBacks.SelectedIndices(0)).Text)
        End If

    End Sub

    ''' <summary>
    ''' Sends a release command with only the selected playback's handle.
    ''' </summary>
    Private Sub CueRelease(ByVal sender As Object, ByVal e As System.EventArgs)

        If lsvPlayBacks.SelectedIndices.Count <> 0 Then
            TelnetFunctions.SendCueRelease(CInt(CueListHandles(lsvPlayBacks.SelectedIndices(0))))
        End If

    End Sub

    ''' <summary>
    ''' Stacks the five buttons down panCue, each full width and one fifth of its height. From top
    ''' to bottom they are Release, Goto, Goto-Run, Halt/Back and GO. Example: for a height of 250,
    ''' each button is 50 high and GO starts at y = 200. It must run only once, because each call
    ''' adds the Click handlers again.
    ''' </summary>
    Private Sub IntializeCueButtons()

        bntCueRelease.Location = New Point(0, 0)
        bntCueRelease.Size = New Size(panCue.Width, CInt(panCue.Height / 5))
        bntCueRelease.Text = "Release"
        bntCueRelease.ImageList = ImageListLong
        bntCueRelease.UpForeColor = Color.Orange
        bntCueRelease.DownForeColor = Color.Black
        bntCueRelease.Parent = Me.panCue
        panCue.Controls.Add(bntCueRelease)
        AddHandler bntCueRelease.Click, AddressOf CueRelease

        bntCueGotoH.Location = New Point(0, CInt(1 * (panCue.Height / 5)))
        bntCueGotoH.Size = New Size(panCue.Width, CInt(panCue.Height / 5))
        bntCueGotoH.Text = "Goto"
        bntCueGotoH.ImageList = ImageListLong
        bntCueGotoH.UpForeColor = Color.Orange
        bntCueGotoH.DownForeColor = Color.Black
        bntCueGotoH.Parent = Me.panCue
        panCue.Controls.Add(bntCueGotoH)
        AddHandler bntCueGotoH.Click, AddressOf CueGoToH

        bntCueGotoR.Location = New Point(0, CInt(2 * (panCue.Height / 5)))
        bntCueGotoR.Size = New Size(panCue.Width, CInt(panCue.Height / 5))
        bntCueGotoR.Text = "Goto-Run"
        bntCueGotoR.ImageList = ImageListLong
        bntCueGotoR.UpForeColor = Color.Orange
        bntCueGotoR.DownForeColor = Color.Black
        bntCueGotoR.Parent = Me.panCue
        panCue.Controls.Add(bntCueGotoR)
        AddHandler bntCueGotoR.Click, AddressOf CueGotoR

        bntCueBack.Location = New Point(0, CInt(3 * (panCue.Height / 5)))
        bntCueBack.Size = New Size(panCue.Width, CInt(panCue.Height / 5))
        bntCueBack.Text = "Halt/Back"
        bntCueBack.ImageList = ImageListLong
        bntCueBack.UpForeColor = Color.Orange
        bntCueBack.DownForeColor = Color.Black
        bntCueBack.Parent = Me.panCue
        panCue.Controls.Add(bntCueBack)
        AddHandler bntCueBack.Click, AddressOf CueBack

        bntCueGo.Font = New Font("Tahoma", 12, FontStyle.Bold)
        bntCueGo.Location = New Point(0, CInt(4 * (panCue.Height / 5)))
        bntCueGo.Size = New Size(panCue.Width, CInt(panCue.Height / 5))
        bntCueGo.Text = "GO"
        bntCueGo.ImageList = ImageListLong
        bntCueGo.UpForeColor = Color.Orange
        bntCueGo.DownForeColor = Color.Black
        bntCueGo.Parent = Me.panCue
        panCue.Controls.Add(bntCueGo)
        AddHandler bntCueGo.Click, AddressOf CueGo

    End Sub

    ''' <summary>
    ''' Reapplies the same one-fifth layout as the initializer without adding the handlers again.
    ''' The caller is ResizeAndRedraw, which runs on every resize.
    ''' </summary>
    Private Sub ResizeCueButtons()

        bntCueRelease.Location = New Point(0, 0)
        bntCueRelease.Size = New Size(panCue.Width, CInt(panCue.Height / 5))
        bntCueGotoH.Location = New Point(0, CInt(1 * (panCue.Height / 5)))
        bntCueGotoH.Size = New Size(panCue.Width, CInt(panCue.Height / 5))
        bntCueGotoR.Location = New Point(0, CInt(2 * (panCue.Height / 5)))
        bntCueGotoR.Size = New Size(panCue.Width, CInt(panCue.Height / 5))
        bntCueBack.Location = New Point(0, CInt(3 * (panCue.Height / 5)))
        bntCueBack.Size = New Size(panCue.Width, CInt(panCue.Height / 5))
        bntCueGo.Font = New Font("Tahoma", 12, FontStyle.Bold)
        bntCueGo.Location = New Point(0, CInt(4 * (panCue.Height / 5)))
        bntCueGo.Size = New Size(panCue.Width, CInt(panCue.Height / 5))

    End Sub

    ''' <summary>
    ''' Toggles scroll lock. Image 0 shows the locked state and image 1 the unlocked state, which
    ''' matches the image the constructor sets while bolScrollLock is still False.
    ''' </summary>
    Private Sub pxbLock_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pxbLock.MouseDown

        If Not bolScrollLock Then
            pxbLock.Image = imgLock.Images(0)
            bolScrollLock = True
        Else
            pxbLock.Image = imgLock.Images(1)
            bolScrollLock = False
        End If

    End Sub

    ''' <summary>
    ''' Lays out the panel as follows: the playback list fills the top third; the cue list and the
    ''' button panel split the lower two thirds into left and right halves. The three playback
    ''' columns each take a third of the width, and the cue columns take 1/8 and 3/8. Together the
    ''' cue columns fill the cue list's half. Example: for a width of 800, the cue columns are 100
    ''' and 300.
    ''' </summary>
    Private Sub ResizeAndRedraw()

        lsvPlayBacks.Size = New Size(Me.Width, CInt(Me.Height / 3))
        lsvPlayBacks.Location = New Point(0, 0)
        lsvPlayBacks.BackColor = Color.Black
        lsvPlayBacks.ForeColor = Color.White
        lsvCues.BackColor = Color.Black
        lsvCues.ForeColor = Color.White
        lsvCues.Location = New Point(0, CInt(Me.Height / 3))
        lsvCues.Size = New Size(CInt(Me.Width / 2), CInt(2 * (Me.Height / 3)))
        ' The lock icon sits over the cue list's first header column.
        pxbLock.Location = lsvCues.Location
        panCue.Size = New Size(CInt(Me.Width / 2), CInt(2 * (Me.Height / 3)))
        panCue.Location = New Point(CInt(Me.Width / 2), CInt(Me.Height / 3))
        colPlayback.Width = CInt(Me.Width / 3)
        colCurrent.Width = CInt(Me.Width / 3)
        colNex.Width = CInt(Me.Width / 3)
        colHeadCue.Width = CInt(Me.Width / 8)
        colHeadLabel.Width = CInt(3 * (Me.Width / 8))
        ResizeCueButtons()
        Invalidate()

    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Each control is added to Controls before its Parent is set. BringToFront keeps the lock
        ' picture drawn above the cue list it overlaps.
        Controls.Add(lsvPlayBacks)
        lsvPlayBacks.Parent = Me
        Controls.Add(lsvCues)
        lsvCues.Parent = Me
        Controls.Add(panCue)
        panCue.Parent = Me
        Controls.Add(pxbLock)
        pxbLock.Size = imgLock.ImageSize
        pxbLock.Image = imgLock.Images(1)
        pxbLock.BringToFront()

        panCue.BackColor = Color.Black
        lsvPlayBacks.BackColor = Color.Black
        lsvPlayBacks.ForeColor = Color.Orange
        lsvPlayBacks.Columns.Add(colPlayback)
        lsvPlayBacks.Columns.Add(colCurrent)
        lsvPlayBacks.Columns.Add(colNex)
        lsvPlayBacks.FullRowSelect = True
        lsvPlayBacks.HeaderStyle = ColumnHeaderStyle.Nonclickable
        lsvPlayBacks.Name = "lsvPlaybacks"
        lsvPlayBacks.TabIndex = 1
        lsvPlayBacks.View = View.Details

        colPlayback.Text = "Playback"
        colPlayback.Width = 65
        colCurrent.Text = "Current"
        colCurrent.Width = 80
        colNex.Text = "Next"
        colNex.Width = 79

        lsvCues.BackColor = Color.Black
        lsvCues.Columns.Add(colHeadCue)
        lsvCues.Columns.Add(colHeadLabel)
        lsvCues.ForeColor = Color.Orange
        lsvCues.FullRowSelect = True
        lsvCues.HeaderStyle = ColumnHeaderStyle.Nonclickable
        lsvCues.Name = "lsvCues"
        lsvCues.TabIndex = 2
        lsvCues.View = View.Details

        ' The leading spaces keep the header text clear of the lock icon, which ResizeAndRedraw
        ' places over this column.
        colHeadCue.Text = "     Cue"
        colHeadCue.Width = 60
        colHeadLabel.Text = "Label"
        colHeadLabel.Width = 86


        IntializeCueButtons()
        ' Replaces the fixed column widths set above with widths based on the panel's size.
        ResizeAndRedraw()

        ' Polling starts only when Activate enables Timer1.
        Timer1.Enabled = False

    End Sub

    Private Sub CuePanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ResizeAndRedraw()

    End Sub

    ''' <summary>
    ''' Each tick passes the current slot and then increments it, so even and odd refreshes
    ''' alternate.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        DoCueTimer(TimeSlot)
        TimeSlot += 1

    End Sub


    Public Sub Activate()

        Timer1.Enabled = True

    End Sub

    Public Sub Deactivate()

        Timer1.Enabled = False

    End Sub


End Class
