' Runs several tabs of a remote-control form for a console reached over telnet: a paged bank of
' twelve macro keys, the playback and cue lists, a 25-cell channel or output level grid, and a
' fixture check keypad. timeRequest_Tick drives it all. On each tick it updates the connection
' caption and calls the worker for the visible tab with a slot number that cycles from 0 to 10,
' and each worker spreads its queries across those slots. The Intialize routines build the
' controls and attach mouse handlers, which turn presses into TelnetFunctions calls. Shared form
' fields link the parts: CueListHandles and cueHandles, filled by DoCueTimer, are read by the cue
' buttons; iFkeyStart and iLevelStart hold the paging for the keys and the grid; and Check_pt
' names the text box that the keypad edits.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub btnFKeyBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFKeyBack.Click

        ' Steps back one page of 12 keys and clamps at 0, so a start of 18 becomes 6 and a start
        ' of 6 becomes 0 rather than -6.
        If iFkeyStart < 12 Then
            iFkeyStart = 0
        Else
            iFkeyStart = iFkeyStart - 12
        End If
        DisplayFkeys()
    End Sub

    Private Sub btnFkeyForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFkeyForward.Click

        If Not FkeyNames Is Nothing Then
            ' If the next full page would run past the end, the start jumps to the last 12 keys.
            ' For example, 30 names with start 12 give a start of 18, showing keys 19 to 30. With
            ' 12 names or fewer the start stays at 0.
            If iFkeyStart + 24 > FkeyNames.Count Then
                iFkeyStart = Math.Max(FkeyNames.Count - 12, 0)
            Else
                iFkeyStart = iFkeyStart + 12
            End If
            DisplayFkeys()
        End If

    End Sub

    Private Sub Fkey_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The Object-to-FKey conversion is late-bound, and it holds because IntializeFkeys
        ' attaches this handler to the FKey controls in FkeyArray.
        Dim key As FKey = sender
        ' + binds tighter than Or in VB, so the page offset is added to the base first and the
        ' press bit KeyMsgHandleKeyDown is ORed onto the sum. For example, iFkeyStart 12 and key 3
        ' add 14 to the base. Mouse-up sends the same sum with KeyMsgHandleKeyUp and a last
        ' argument of 0 instead of 1.
        TelnetFunctions.SendFkey(iFkeyStart + key.Index - 1 + KeyID_MacroKey01 Or KeyMsgHandleKeyDown, key.Index, cboFKpage.SelectedItem, 1)
    End Sub
    ''' <summary>
    ''' A release must carry the same key number as its press, and both handlers build it from the
    ''' current iFkeyStart, so paging between press and release changes the number sent.
    ''' </summary>
    Private Sub Fkey_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim key As FKey = sender
        TelnetFunctions.SendFkey(iFkeyStart + key.Index - 1 + KeyID_MacroKey01 Or KeyMsgHandleKeyUp, key.Index, cboFKpage.SelectedItem, 0)
    End Sub

    Private Sub cboFKpage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFKpage.SelectedIndexChanged
        ' The combo's item order must match FkeyListHandles, because the selected index is used
        ' directly as the list position; nothing is sent until the handle list has been filled.
        If Not FkeyListHandles Is Nothing Then
            TelnetFunctions.SendFkeyPage(FkeyListHandles(cboFKpage.SelectedIndex))
        End If
    End Sub

    Private Sub IntializeFkeys()
        ' Slots 1 to 12 are filled so that a key's Index equals its array position, and slot 0 is
        ' left empty.
        FkeyArray(1) = Fkey1
        FkeyArray(2) = Fkey2
        FkeyArray(3) = Fkey3
        FkeyArray(4) = Fkey4
        FkeyArray(5) = Fkey5
        FkeyArray(6) = Fkey6
        FkeyArray(7) = Fkey7
        FkeyArray(8) = Fkey8
        FkeyArray(9) = Fkey9
        FkeyArray(10) = Fkey10
        FkeyArray(11) = Fkey11
        FkeyArray(12) = Fkey12


        ' Lays the keys out as 3 rows of 4, numbered row by row. For row j 1 and column i 2 the
        ' key is number 7, placed at Top 77 and Left 122, which leaves 8 pixels between the
        ' 48-pixel keys across and 14 down.
        For j As Integer = 0 To 2
            For i As Integer = 0 To 3
                FkeyArray(i + 1 + (j * 4)).Parent = Me
                FkeyArray(i + 1 + (j * 4)).Height = 48
                FkeyArray(i + 1 + (j * 4)).Width = 48
                FkeyArray(i + 1 + (j * 4)).Top = 15 + (j * 62)
                FkeyArray(i + 1 + (j * 4)).Left = 10 + (i * 56)
                ' & binds looser than +, so the number is summed before it is joined: key 7 with
                ' iFkeyStart 0 gets "M7". The caption uses iFkeyStart as it stands when this
                ' routine runs.
                FkeyArray(i + 1 + (j * 4)).KeyNum = "M" & i + 1 + (j * 4) + iFkeyStart
                FkeyArray(i + 1 + (j * 4)).iList = ImgLst
                FkeyArray(i + 1 + (j * 4)).Type = "m"
                FkeyArray(i + 1 + (j * 4)).Label = ""
                ' Index is the 1-based position that the mouse handlers add to iFkeyStart to form
                ' the key number sent.
                FkeyArray(i + 1 + (j * 4)).Index = (i + 1 + (j * 4))
                panFKey.Controls.Add(FkeyArray(i + 1 + (j * 4)))
                AddHandler FkeyArray(i + 1 + (j * 4)).MouseDown, AddressOf Fkey_MouseDown
                AddHandler FkeyArray(i + 1 + (j * 4)).MouseUp, AddressOf Fkey_MouseUp
            Next
        Next

    End Sub

    Private Sub DoCueTimer(ByVal iSlot As Integer)
        ' gets cue status and displays
        Dim value As Hashtable
        Dim i As Integer
        Dim atxt() As String
        Dim QCuelistName As ArrayList
        Dim QCueNumber As ArrayList
        Dim QCuePending As ArrayList
        Dim itemCuelist As ListViewItem
        Dim iValueIndex As Integer
        Dim itemCue As ListViewItem
        Dim QCueText As ArrayList
        Dim QCueFlags As ArrayList
        Dim QCueParams As ArrayList
        Dim Qcues As Hashtable
        Dim j As Integer
        Dim ctxt() As String
        Dim iCutHold As Integer


        ' Even slots refresh the playback list from one query over all cue lists, and odd slots
        ' refresh the cues of the selected playback. In the 11-slot cycle of timeRequest_Tick,
        ' slots 10 and 0 are both even, so the playback pass runs twice in a row at each wrap.
        If iSlot Mod 2 = 0 Then
            QCuelistName = New ArrayList()
            QCueNumber = New ArrayList()
            QCuePending = New ArrayList()

            atxt = New String(3) {}
            itemCuelist = New ListViewItem
            QCuelistName.Add("Name")
            QCuelistName.Add("CurrentCueString")
            QCuelistName.Add("Handle")
            QCuelistName.Add("NextCueString")
            ' The four fields come back as ArrayLists keyed by field name, and entry i of each
            ' belongs to the same cue list. All four must be present before the list view is
            ' touched.
            value = TelnetFunctions.QueryPlayback(ALL_CUE_LISTS_HANDLE, QCuelistName, False)
            If Not value Is Nothing Then
                If Not value("Name") Is Nothing Then
                    If Not value("CurrentCueString") Is Nothing Then
                        If Not value("Handle") Is Nothing Then
                            If Not value("NextCueString") Is Nothing Then
                                QCuelistName = value("Name")
                                QCueNumber = value("CurrentCueString")
                                QCuePending = value("NextCueString")
                                If Not QCuelistName Is Nothing Then
                                    For i = 0 To QCuelistName.Count - 1
                                        atxt(0) = QCuelistName(i)
                                        atxt(1) = QCueNumber(i)

                                        ' The current cue text loses its first four characters. A
                                        ' missing or empty string, or one of 4 or fewer
                                        ' characters, becomes empty; a 9-character string keeps
                                        ' its last 5.
                                        If Not atxt(1) Is Nothing Then
                                            If atxt(1) <> "" Then
                                                If atxt(1).Length > 4 Then
                                                    atxt(1) = atxt(1).Substring(4)
                                                Else
                                                    atxt(1) = ""
                                                End If
                                            Else
                                                atxt(1) = ""
                                            End If
                                        Else
                                            atxt(1) = ""
                                        End If

                                        ' The next-cue text is trimmed by the same rule.
                                        atxt(2) = QCuePending(i)
                                        If Not atxt(2) Is Nothing Then
                                            If atxt(2) <> "" Then
                                                If atxt(2).Length > 4 Then
                                                    atxt(2) = atxt(2).Substring(4)
                                                Else
                                                    atxt(2) = ""
                                                End If
                                            Else
                                                atxt(2) = ""
                                            End If
                                        Else
                                            atxt(2) = ""
                                        End If

                                        ' Existing rows are reused, and a cell is written only
                                        ' when its text differs. Rows beyond the list view's end
                                        ' are appended in gray and pick up the orange colouring on
                                        ' the next even pass.
                                        If i < lsvPlaybacks.Items.Count Then
                                            itemCuelist = lsvPlaybacks.Items(i)
                                            itemCuelist.ForeColor = Color.Orange
                                            itemCuelist.BackColor = Color.Black

                                            If itemCuelist.Selected Then
                                                ' display output on pane
                                                itemCuelist.BackColor = Color.Red
                                                itemCuelist.ForeColor = Color.White
                                                ' strPlaybackCue keeps the trimmed current cue up to
                                                ' its first space. When there is no space, or the
                                                ' text starts with one, it keeps the whole text. The
                                                ' odd-slot pass compares it with each cue row's
                                                ' number to find the live cue.
                                                iValueIndex = atxt(1).IndexOf(" ")
                                                If iValueIndex > 0 Then
                                                    strPlaybackCue = atxt(1).Substring(0, iValueIndex)
                                                Else
                                                    strPlaybackCue = atxt(1)
                                                End If

                                            End If
                                            For j = 0 To 2
                                                If itemCuelist.SubItems(j).Text <> atxt(j) Then
                                                    itemCuelist.SubItems(j).Text = atxt(j)
                                                End If
                                            Next

                                        Else
                                            itemCuelist = New ListViewItem(atxt)
                                            itemCuelist.BackColor = Color.Black
                                            itemCuelist.ForeColor = Color.Gray
                                            lsvPlaybacks.Items.Add(itemCuelist)

                                        End If
                                    Next

                                    ' After a For loop finishes, its counter is one past the last
                                    ' value, so iCutHold equals the number of cue lists. The loop
                                    ' bounds are fixed on entry, so RemoveAt(iCutHold) runs once
                                    ' per surplus row: 5 rows and 3 lists remove row 3 twice,
                                    ' leaving 3 rows. With no cue lists, iCutHold is 0 and every
                                    ' row is removed.
                                    iCutHold = i
                                    For i = iCutHold + 1 To lsvPlaybacks.Items.Count
                                        lsvPlaybacks.Items.RemoveAt(iCutHold)
                                    Next
                                Else
                                    lsvPlaybacks.Items.Clear()
                                End If

                                ' CueListHandles lines up with the list view rows, and both the
                                ' odd-slot pass and the cue buttons look up a playback's handle by
                                ' its row index.
                                CueListHandles = value("Handle")

                            End If
                        End If
                    End If
                End If
            End If

            ' Selecting the first row when none is selected lets the next odd slot load a cue list
            ' without any user action.
            If lsvPlaybacks.Items.Count > 0 Then
                If lsvPlaybacks.SelectedIndices.Count = 0 Then
                    lsvPlaybacks.Items(0).Selected = True
                End If
            End If

        Else

            ' With no playback selected, the cue list is left as it was.
            If lsvPlaybacks.SelectedIndices.Count > 0 Then
                QCueParams = New ArrayList()
                QCueText = New ArrayList()
                QCueFlags = New ArrayList()

                ctxt = New String(1) {}
                QCueParams.Add("Name")
                QCueParams.Add("Number")
                QCueParams.Add("Handle")
                QCueParams.Add("Flags")

                Qcues = TelnetFunctions.QueryPlayback(CueListHandles(lsvPlaybacks.SelectedIndices(0)), QCueParams, True)
                If Not Qcues Is Nothing AndAlso Not Qcues("Number") Is Nothing AndAlso Not Qcues("Handle") Is Nothing AndAlso Not Qcues("Flags") Is Nothing AndAlso Not Qcues("Name") Is Nothing Then
                    QCueParams = Qcues("Number")
                    QCueText = Qcues("Name")
                    ' cueHandles is stored in row order so that the Goto buttons can map a
                    ' selected cue row to its handle.
                    cueHandles = Qcues("Handle")
                    QCueFlags = Qcues("Flags")
                    If Not QCueParams Is Nothing Then
                        For j = 0 To QCueParams.Count - 1
                            ' The number is divided by ITEM_NUMBER_SCALE and stored as text. That
                            ' text is what gets compared with strPlaybackCue, so both must render
                            ' the same cue number the same way.
                            ctxt(0) = QCueParams(j) / ITEM_NUMBER_SCALE
                            ctxt(1) = QCueText(j)

                            If j < lsvCues.Items.Count Then
                                itemCue = lsvCues.Items(j)
                                For i = 0 To 1
                                    If itemCue.SubItems(i).Text <> ctxt(i) Then
                                        itemCue.SubItems(i).Text = ctxt(i)
                                    End If
                                Next
                            Else
                                itemCue = lsvCues.Items.Add(New ListViewItem(ctxt))
                            End If

                            ' With scroll lock on, the live cue is kept in view with up to two
                            ' rows above it and five below. At row 10 of 20, rows 8 and 15 are
                            ' made visible. Here i counts the rows the view holds from j onward,
                            ' and near the end the last of them is used instead.
                            If itemCue.SubItems(0).Text = strPlaybackCue Then
                                If bolScrollLock Then
                                    If j < 2 Then
                                        lsvCues.EnsureVisible(0)
                                    Else
                                        lsvCues.EnsureVisible(j - 2)
                                    End If
                                    i = lsvCues.Items.Count - j
                                    If i > 6 Then
                                        lsvCues.EnsureVisible(j + 5)
                                    Else
                                        lsvCues.EnsureVisible(j + i - 1)
                                    End If


                                End If

                            End If

                            ' The &H8F mask keeps bit 7 and the low four bits, so &H13 is treated
                            ' as 3 and shown yellow. A masked value other than 0 to 4 or &H80
                            ' leaves the row's colours unchanged, which for a reused row means the
                            ' colours of its previous cue.
                            Select Case QCueFlags(j) And &H8F
                                Case 0
                                    itemCue.BackColor = Color.Black
                                    itemCue.ForeColor = Color.White
                                Case 1
                                    itemCue.BackColor = Color.Red
                                    itemCue.ForeColor = Color.Black

                                Case 2
                                    itemCue.BackColor = Color.Red
                                    itemCue.ForeColor = Color.Black
                                Case 3
                                    itemCue.BackColor = Color.Yellow
                                    itemCue.ForeColor = Color.Black

                                Case 4
                                    itemCue.BackColor = Color.Gray
                                    itemCue.ForeColor = Color.Black
                                Case &H80
                                    itemCue.BackColor = Color.Orange
                                    itemCue.ForeColor = Color.Black

                            End Select

                        Next

                        ' Trims the same way as the playback pass: j is one past the last cue, and
                        ' the surplus rows from that index on are removed.
                        iCutHold = j
                        For i = iCutHold + 1 To lsvCues.Items.Count
                            lsvCues.Items.RemoveAt(iCutHold)
                        Next
                    End If

                Else
                    ' An incomplete query clears the cue list, whereas the playback pass keeps its
                    ' rows in that case.
                    lsvCues.Items.Clear()

                End If


            End If
        End If

    End Sub
    Private Sub CueGo(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If lsvPlaybacks.SelectedIndices.Count <> 0 Then
            ' Sends the selected playback's handle together with the text of its first column, the
            ' cue-list name.
            TelnetFunctions.SendCueGo(CueListHandles(lsvPlaybacks.SelectedIndices(0)), lsvPlaybacks.Items(lsvPlaybacks.SelectedIndices(0)).Text)


        End If

    End Sub

    Private Sub CueGoToH(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If lsvCues.SelectedIndices.Count <> 0 AndAlso lsvPlaybacks.SelectedIndices.Count <> 0 Then
            ' Both Goto buttons send the handle from cueHandles for the selected cue row. Goto
            ' passes False and Goto-Run passes True as the last argument. A cue row and a playback
            ' must both be selected.
            TelnetFunctions.SendCueGoTo(CueListHandles(lsvPlaybacks.SelectedIndices(0)), CInt(cueHandles(lsvCues.SelectedIndices(0))), False)

        End If

    End Sub
    Private Sub CueGotoR(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If lsvCues.SelectedIndices.Count <> 0 AndAlso lsvPlaybacks.SelectedIndices.Count <> 0 Then
            TelnetFunctions.SendCueGoTo(CueListHandles(lsvPlaybacks.SelectedIndices(0)), CInt(cueHandles(lsvCues.SelectedIndices(0))), True)
        End If

    End Sub
    Private Sub CueBack(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If lsvPlaybacks.SelectedIndices.Count <> 0 Then
            ' Sends the same handle and name pair as CueGo.
            TelnetFunctions.SendCueHaltBack(CueListHandles(lsvPlaybacks.SelectedIndices(0)), lsvPlaybacks.Items(lsvPlaybacks.SelectedIndices(0)).Text)
        End If

    End Sub

    Private Sub CueRelease(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If lsvPlaybacks.SelectedIndices.Count <> 0 Then
            TelnetFunctions.SendCueRelease(CueListHandles(lsvPlaybacks.SelectedIndices(0)))        ' sends the playback handle
        End If

    End Sub

    Private Sub IntializeCueButtons()

        ' The five buttons stand in one column at x 165, 33 pixels apart, with 6 extra pixels
        ' before Halt/Back. Each acts on MouseDown, so its command goes out on press.
        bntCueRelease.Location = New System.Drawing.Point(165, 75)
        bntCueRelease.Size = New System.Drawing.Size(72, 32)
        bntCueRelease.Text = "Release"
        bntCueRelease.ImageList = ImageListLong
        bntCueRelease.UpForeColor = Color.Orange
        bntCueRelease.DownForeColor = Color.Black
        panCue.Controls.Add(bntCueRelease)

        AddHandler bntCueRelease.MouseDown, AddressOf CueRelease

        bntCueGoToH.Location = New System.Drawing.Point(165, 108)
        bntCueGoToH.Size = New System.Drawing.Size(72, 32)
        bntCueGoToH.Text = "Goto"
        bntCueGoToH.ImageList = ImageListLong
        bntCueGoToH.UpForeColor = Color.Orange
        bntCueGoToH.DownForeColor = Color.Black
        panCue.Controls.Add(bntCueGoToH)
        AddHandler bntCueGoToH.MouseDown, AddressOf CueGoToH

        bntCueGotoR.Location = New System.Drawing.Point(165, 141)
        bntCueGotoR.Size = New System.Drawing.Size(72, 32)
        bntCueGotoR.Text = "Goto-Run"
        bntCueGotoR.ImageList = ImageListLong
        bntCueGotoR.UpForeColor = Color.Orange
        bntCueGotoR.DownForeColor = Color.Black

        panCue.Controls.Add(bntCueGotoR)
        AddHandler bntCueGotoR.MouseDown, AddressOf CueGotoR

        bntCueBack.Location = New System.Drawing.Point(165, 180)
        bntCueBack.Size = New System.Drawing.Size(72, 32)
        bntCueBack.Text = "Halt/Back"
        bntCueBack.ImageList = ImageListLong
        bntCueBack.UpForeColor = Color.Orange
        bntCueBack.DownForeColor = Color.Black

        panCue.Controls.Add(bntCueBack)
        AddHandler bntCueBack.MouseDown, AddressOf CueBack

        ' GO is the only button given a larger bold font.
        bntCueGo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        bntCueGo.Location = New System.Drawing.Point(165, 213)
        bntCueGo.Size = New System.Drawing.Size(72, 32)
        bntCueGo.Text = "GO"
        bntCueGo.ImageList = ImageListLong
        bntCueGo.UpForeColor = Color.Orange
        bntCueGo.DownForeColor = Color.Black
        panCue.Controls.Add(bntCueGo)
        AddHandler bntCueGo.MouseDown, AddressOf CueGo

    End Sub

    Private Sub pxbLock_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pxbLock.MouseDown
        ' Image 0 of imgLock shows the locked state and image 1 the unlocked one. The odd-slot cue
        ' pass reads bolScrollLock to keep the live cue in view.
        If Not bolScrollLock Then
            pxbLock.Image = imgLock.Images(0)
            bolScrollLock = True
        Else
            pxbLock.Image = imgLock.Images(1)
            bolScrollLock = False
        End If

    End Sub

#Region " Channel Grid "


    Private Sub IniializeGridContol()
        ' Places the grid at the top-left of panGrid in a 240 by 240 area.
        mychangrid.Parent = panGrid
        mychangrid.Top = 0
        mychangrid.Left = 0
        mychangrid.Height = 240      '::: want 240x240
        mychangrid.Width = 240


    End Sub
    Private Sub DoGridTimer(ByVal iSlot As Integer)
        ' gets cue status and displays

        Dim Qvalues As Hashtable
        Dim i As Integer
        Dim sData As New System.Collections.ArrayList()

        ' "Value" is always requested. Channel mode adds three more fields, and output mode uses
        ' this one alone.
        sData.Add("Value")

        ' Runs on every tick whatever the slot, asking for the 25 items after iLevelStart; with
        ' iLevelStart 25 that is items 26 to 50.
        If mychangrid.TypeChannel Then
            sData.Add("State")
            sData.Add("MLHandle")
            sData.Add("Handle")
            '::: Query 
            Try
                ' The grid's four lists are replaced only when all four fields came back, so they
                ' stay the same length. An exception from the query, or a Nothing result, is
                ' swallowed by the Catch. That skips Invalidate and leaves the last frame on
                ' screen.
                Qvalues = TelnetFunctions.QueryChannel(CHANNEL_RANGE_OFFSET, iLevelStart + 1, iLevelStart + 25, sData)
                If Not Qvalues("State") Is Nothing Then
                    If Not Qvalues("MLHandle") Is Nothing Then
                        If Not Qvalues("Handle") Is Nothing Then
                            If Not Qvalues("Value") Is Nothing Then
                                mychangrid.ChanLevels = Qvalues("Value")
                                mychangrid.ChanStates = Qvalues("State")
                                mychangrid.ChanMLHandle = Qvalues("MLHandle")
                                mychangrid.ChanNumbers = Qvalues("Handle")
                            End If
                        End If
                    End If
                End If

                mychangrid.Invalidate()
            Catch ex As System.Exception
            End Try
        Else
            Try
                ' + binds tighter than Or, so iMaskHandle is ORed onto each bound after the 1 or
                ' the 25 has been added.
                Qvalues = TelnetFunctions.QueryOutput(DMX_OUTPUT_RANGE, iMaskHandle Or iLevelStart + 1, iMaskHandle Or iLevelStart + 25, sData)

                If Not Qvalues("Value") Is Nothing Then
                    mychangrid.ChanLevels = Qvalues("Value")
                    ' Output queries return levels only, so the grid is given zero states, zero
                    ' handles and sequential numbers from iLevelStart + 1, one per returned level.
                    ' This keeps all four lists parallel.
                    mychangrid.ChanStates = New ArrayList
                    For i = 0 To mychangrid.ChanLevels.Count - 1
                        mychangrid.ChanStates.Add(0)

                    Next
                    mychangrid.ChanNumbers.Clear()
                    For i = 0 To mychangrid.ChanLevels.Count - 1
                        mychangrid.ChanNumbers.Add(i + 1 + iLevelStart)
                    Next
                    mychangrid.ChanMLHandle.Clear()
                    For i = 0 To mychangrid.ChanLevels.Count - 1
                        mychangrid.ChanMLHandle.Add(0)
                    Next

                End If
                mychangrid.Invalidate()

            Catch ex As System.Exception

            End Try

        End If

    End Sub


    Private Sub bntGridLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntGridLeft.Click

        ' Steps back one grid page of 25 and clamps at 0, so 30 becomes 5 and then 0. The page
        ' buttons send no query themselves; the next DoGridTimer call uses the new start.
        If iLevelStart >= 25 Then
            iLevelStart = iLevelStart - 25
        Else
            iLevelStart = 0
        End If

    End Sub

    Private Sub bntGridRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntGridRight.Click

        ' No upper limit is checked here.
        iLevelStart = iLevelStart + 25
    End Sub

    Private Sub bntGridChannel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntGridChannel.Click

        ' Switching to channel mode leaves iMaskHandle as the dimmer button last set it, and only
        ' output mode reads it.
        mychangrid.TypeChannel = True
    End Sub

    Private Sub bntGridDimmer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntGridDimmer.Click
        mychangrid.TypeChannel = False
        ' Output mode ORs iMaskHandle into both ends of its query range.
        iMaskHandle = OUTPUT_MASK
        iTypeHandle = DMX_OUTPUT_RANGE
    End Sub

    Private Sub bntGridPercent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        strLevelFormat = "Value"
    End Sub

    Private Sub bntGridDMX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        strLevelFormat = "ValueDMX"
    End Sub

    Private Sub bntGridHex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        strLevelFormat = "ValueHex"
    End Sub
#End Region

    Private Sub timeRequest_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timeRequest.Tick
        ' this drives the main program
        timeRequest.Enabled = False
        Const CHAN As Integer = 0
        Const GRID As Integer = 1
        Const CUE As Integer = 2
        Const SUBS As Integer = 3
        Const FKEY As Integer = 4
        Const CHECK As Integer = 5
        Const Setup As Integer = 6


        ' Slots run from 0 to 10 and then wrap: the tick after slot 10 sees 11 and resets to 0, so
        ' a cycle is 11 ticks.
        If iTimeSlot > 10 Then
            iTimeSlot = 0
        End If

        Dim conn As TelnetConnection
        conn = TelnetConnection.GetInstance(HOSTNAME)
        ' The caption is rewritten on every tick, so it follows the connection state within one
        ' timer interval.
        If conn.IsOpen Then
            MenuItem1.Text = "Connected To: " & HOSTNAME
        Else
            ' While TCPstate is Connecting, the title shows the last telnet message instead of the
            ' slot counter.
            If TCPstate = state.Connecting Then
                MenuItem1.Text = "Telnet:" & conn.lastMessage
            Else
                MenuItem1.Text = "Not Connected " & iTimeSlot.ToString & " " & HOSTNAME
            End If
        End If


        ' Tab indexes must follow the constant order.
        Select Case tabSelect.SelectedIndex
            ' Only the visible tab's worker runs, and each worker decides from the slot what to
            ' query.
            Case CHAN
                Call DoChanTimer(iTimeSlot)

            Case GRID

                Call DoGridTimer(iTimeSlot)

            Case CUE

                Call DoCueTimer(iTimeSlot)

            Case SUBS

                Call DoSubTimer(iTimeSlot)

            Case FKEY
                Call DoFkeyTimer(iTimeSlot)
            Case CHECK
                Call DoCheckTimer(iTimeSlot)
            Case Setup

                Call DoSetupTimer(iTimeSlot)
        End Select
        iTimeSlot = iTimeSlot + 1
        ' The timer was stopped at the start of this handler and is restarted only here, so the
        ' next interval counts from the end of the slot's work.
        timeRequest.Enabled = True
    End Sub
#Region " Frame Timer "
    '::::::::::: Frame Definitions

    Private Sub IntializeChKButtons()
        Dim i As Integer           '::: column
        Dim j As Integer           '::: row
        Dim btntext(11) As String

        ' Numbers convert to strings on assignment. The layout reads as a numeric keypad, with 7 8
        ' 9 on top and < 0 Clear on the bottom row.
        btntext(0) = 7
        btntext(1) = 8
        btntext(2) = 9
        btntext(3) = 4
        btntext(4) = 5
        btntext(5) = 6
        btntext(6) = 1
        btntext(7) = 2
        btntext(8) = 3
        btntext(9) = "<"
        btntext(10) = 0
        btntext(11) = "Clear"
        ' Builds three columns of 80 by 25 buttons over four rows, 1 pixel apart vertically. Row
        ' 3, column 1 is the "0" key: array slot 10, Index 11, Top 224, Left 80.
        For j = 0 To 3
            For i = 0 To 2
                ChkButtons(i + (j * 3)) = New MyButton
                ChkButtons(i + (j * 3)).Parent = Me
                ChkButtons(i + (j * 3)).Height = 25
                ChkButtons(i + (j * 3)).Width = 80
                ChkButtons(i + (j * 3)).ImageList = imgCheck
                ChkButtons(i + (j * 3)).Font = New Font("System", 10, FontStyle.Bold)
                ChkButtons(i + (j * 3)).Top = 146 + (j * 26)
                ChkButtons(i + (j * 3)).Left = (i * 80)
                ChkButtons(i + (j * 3)).Text = btntext(i + (j * 3))
                ChkButtons(i + (j * 3)).Index = (i + 1 + (j * 3))

                TabPageCheck.Controls.Add(ChkButtons(i + (j * 3)))
                AddHandler ChkButtons(i + (j * 3)).MouseDown, AddressOf ButtonPress
            Next

        Next

    End Sub
    Private Sub ButtonPress(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' IntializeChKButtons attaches this handler to MyButton keypad keys, so the sender
        ' converts to MyButton.
        Dim key As MyButton = sender
        Check_pt.Focus()

        ' Dispatch is on the caption: "<" and "Clear" are commands, and any other caption is
        ' appended as a digit.
        Select Case key.Text
            Case "<"
                Check_pt.Focus()
                If Check_pt.Text.Length > 0 Then
                    Check_pt.Text = Check_pt.Text.Remove(Check_pt.Text.Length - 1, 1)
                End If
            Case "Clear"
                ' Clear resets the text to 1, not to empty, and a following digit key appends to
                ' that 1.
                Check_pt.Text = 1

                Check_pt.SelectAll()
            Case Else
                Check_pt.Focus()

                Check_pt.Text = Check_pt.Text & key.Text

        End Select
        ' Any edit resets the edited box's button to its start caption, so the next click of
        ' btnFixON begins a new check for the changed number. txtFlashOutput falls to the last
        ' branch.
        If Check_pt Is txtFixture Then
            btnFixON.Text = "Check"
        ElseIf Check_pt Is txtFlashFix Then
            btnFlFixFlash.Text = "Flash"
        Else
            btnFlOut.Text = "Flash"
        End If

        ' Moves the caret to the end so that keyboard typing carries on after the keypad input.
        Check_pt.SelectionStart = Check_pt.Text.Length

    End Sub
    Private Sub tabCheck_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabCheck.SelectedIndexChanged
        ' Check_pt follows the check sub-tab, and an index above 2 keeps the previous box.
        Select Case tabCheck.SelectedIndex
            Case 0  'Fixtures
                Check_pt = txtFixture

            Case 1
                Check_pt = txtFlashFix
            Case 2
                Check_pt = txtFlashOutput
            Case Else
        End Select
        ' Every sub-tab switch ends any running check or flash before the new box is selected.
        ClearCheckFlash()
        Check_pt.SelectAll()

    End Sub

    Private Sub ClearCheckFlash()
        ' Release and flash-off are sent for both the dimmer and channel sides. chkAutoAdv is then
        ' unticked so that auto-advance stops along with the check.
        TelnetFunctions.SendChanRelease()
        TelnetFunctions.SendChanRelease()
        txtFixture.BackColor = Color.Black
        txtFixture.ForeColor = Color.Orange
        btnFixON.Text = "Check"
        CheckDown = False
        TelnetFunctions.SendFlash(0, nameForDimmers)
        TelnetFunctions.SendFlash(0, "Channel")
        txtFlashFix.BackColor = Color.White
        txtFlashOutput.BackColor = Color.White
        btnFlFixFlash.Text = "Flash"
        btnFlOut.Text = "Flash"
        chkAutoAdv.Checked = False

    End Sub

    Private Sub DoCheckTimer(ByVal slot As Integer)
        ' Auto-advance thresholds, counted in passes of slot 0 and indexed by cboAdvTime's
        ' selection, so that combo can hold at most 8 entries.
        Dim itemADvTime(7) As Integer
        itemADvTime(0) = 1
        itemADvTime(1) = 2
        itemADvTime(2) = 3
        itemADvTime(3) = 4
        itemADvTime(4) = 5
        itemADvTime(5) = 7
        itemADvTime(6) = 10
        itemADvTime(7) = 15
        ' The flag is cleared before GetActiveFixtures runs, so fixtures are fetched once per tab
        ' change.
        If bolTabChange Then
            bolTabChange = False
            GetActiveFixtures()
        End If
        ' Slot 1 of each cycle goes to the setup worker. Auto-advance is tested only in slot 0,
        ' once per 11 ticks, so with cboAdvTime index 5 the threshold 7 calls btnChkNext_Click
        ' every 77 ticks.
        If slot = 1 Then
            DoSetupTimer(slot)
        Else
            If slot = 0 Then        ' slot zero is where I want to check the channels
                If CheckDown Then
                    If chkAutoAdv.Checked Then
                        AdvanceCnt += 1
                        ' A shorter time chosen after the count has passed it advances at once.
                        If AdvanceCnt >= itemADvTime(cboAdvTime.SelectedIndex) Then
                            AdvanceCnt = 0
                            btnChkNext_Click(Nothing, Nothing)
                        End If
                    End If
                End If
            End If

        End If

    End Sub

    Private Sub btnFixON_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFixON.Click
        ' The caption doubles as the mode: "Check" starts a check and any other caption ends it.
        ' AdvanceCnt restarts so that the first auto-advance waits a full interval.
        If btnFixON.Text = "Check" Then
            CheckDown = True
            FlashNeedsClear = True
            AdvanceCnt = 0
        Else
            CheckDown = False
        End If

        DisplayCheckButtonText()
    End Sub

    Private Sub DisplayCheckButtonText()
        ' Levels run from 0 to 100 in steps of 20. cboLow's index is used as is, while cboHi's is
        ' shifted by one, so the high choices start at 20. Low index 0 and high index 3 give 0 and
        ' 80.
        Dim startValue(5) As Integer
        startValue(0) = 0
        startValue(1) = 20
        startValue(2) = 40
        startValue(3) = 60
        startValue(4) = 80
        startValue(5) = 100
        txtFixture.SelectAll()
        If CheckDown Then
            ' Fixture numbers outside 1 to 1024, and an empty or non-numeric box, are reset to 1
            ' before anything is sent.
            If Not IsNumeric(txtFixture.Text) OrElse txtFixture.Text < 1 OrElse txtFixture.Text > 1024 Then
                txtFixture.Text = "1"
            End If
            txtFixture.BackColor = Color.Black
            btnFixON.Text = "Out"
            ' Order matters here. The low level goes to whatever is still selected; then
            ' everything in 1/10240 is deselected, and only the new fixture is selected and raised
            ' to the high level.
            TelnetFunctions.SendLevel(startValue(cboLow.SelectedIndex))
            TelnetFunctions.SendChanDeselect("1/10240")
            TelnetFunctions.SendChanSel(txtFixture.Text)
            TelnetFunctions.SendLevel(startValue(cboHi.SelectedIndex + 1))

        Else
            btnFixON.Text = "Check"
            txtFixture.BackColor = Color.White
            ' Ending the check drops the current selection to the low level and then deselects it.
            TelnetFunctions.SendLevel(startValue(cboLow.SelectedIndex))
            TelnetFunctions.SendChanDeselect("1/10240")

        End If
    End Sub
#End Region

End Class
