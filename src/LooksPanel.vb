''' <summary>
''' Shows six faders that mirror and control the submasters of one look page, reading and writing
''' them through TelnetFunctions. Each timer tick calls DoSubTimer. Right after construction or
''' Activate, that call loads the page list into the combo box. On later ticks it reads the selected
''' page's submasters, updates each fader's name, level and handle color, and sends a level back
''' when the user has moved a fader. The back and forward buttons slide a six-wide window over
''' submaster numbers, and DispSubNum renumbers the faders and flags their levels for reloading.
''' </summary>
Public Class LooksPanel
    ''' <summary>
    ''' When True, the next tick reloads the look-page list instead of polling levels. The
    ''' constructor and Activate set it, and DoSubTimer clears it.
    ''' </summary>
    Dim bolTabChange As Boolean
    ''' <summary>
    ''' Zero-based offset of the first fader's submaster: fader i shows submaster iSubStart + i + 1,
    ''' so a value of 6 puts the faders on 7 to 12.
    ''' </summary>
    Dim iSubStart As Integer = 0
    Dim pot1, pot2, pot3, pot4, pot5, pot6 As New MyPot
    Dim potarray(5) As MyPot
    ''' <summary>
    ''' Name labels use indexes 1 to 6 and element 0 is never filled, so the label for fader i is
    ''' SubTxtArray(i + 1).
    ''' </summary>
    Dim SubTxtArray(6) As Label
    Dim WithEvents lblSubTxt6, lblSubTxt5, lblSubTxt4, lblSubTxt3, lblSubTxt2, lblSubTxt1 As New Label
    Dim WithEvents lblSubPage As New Label
    Dim WithEvents cboSubPage As New ComboBox
    Dim WithEvents btnSubForward, btnSubBack As New Button
    ''' <summary>
    ''' Look handles kept in the same order as the cboSubPage items, so the combo's SelectedIndex
    ''' picks the handle to query. Both lists are cleared and refilled together.
    ''' </summary>
    Dim LookListHandles As New ArrayList
    ''' <summary>
    ''' Last level synced with the remote side for faders 0 to 5. A value of -1 means the next poll
    ''' takes the remote level instead of sending the fader's.
    ''' </summary>
    Dim iSubLevels(6) As Integer
    ''' <summary>
    ''' Renumbers the faders after iSubStart or the page changes. Flagging every level -1 makes the
    ''' next poll copy remote levels into the faders, so a fader left at the old submaster's
    ''' position is not sent to the new one.
    ''' </summary>
    Private Sub DispSubNum()
        Dim iCount As Integer
        For iCount = 0 To 5

            potarray(iCount).Text = System.Convert.ToString(iSubStart + iCount + 1)
            iSubLevels(iCount) = -1 'tag all levels for refresh
            potarray(iCount).Invalidate()
        Next

    End Sub
    ''' <summary>
    ''' Puts the labels and faders into the arrays the class walks by index, then adds them to the
    ''' panel with shared colors. The positions set here are replaced by LooksPanel_Resize.
    ''' </summary>
    Private Sub IntializeSubArrays()

        SubTxtArray(1) = lblSubTxt1
        SubTxtArray(2) = lblSubTxt2
        SubTxtArray(3) = lblSubTxt3
        SubTxtArray(4) = lblSubTxt4
        SubTxtArray(5) = lblSubTxt5
        SubTxtArray(6) = lblSubTxt6
        potarray(0) = pot1
        potarray(1) = pot2
        potarray(2) = pot3
        potarray(3) = pot4
        potarray(4) = pot5
        potarray(5) = pot6

        'Intialize all potentiometers with common values
        Dim iCount As Short
        For iCount = 0 To 5
            potarray(iCount).Parent = Me
            potarray(iCount).Top = 20
            potarray(iCount).Left = iCount * 40
            potarray(iCount).Height = 185
            potarray(iCount).Width = 40
            potarray(iCount).Text = iCount + 1
            potarray(iCount).Index = iCount
            Me.Controls.Add(potarray(iCount))
            potarray(iCount).ForeColor = Color.DarkOrange
            potarray(iCount).BackColor = Color.Black
            potarray(iCount).TextColor = Color.Orange
            Me.Controls.Add(SubTxtArray(iCount + 1))
            SubTxtArray(iCount + 1).Font = New Font("Tahoma", 8.0!, FontStyle.Regular)
            SubTxtArray(iCount + 1).ForeColor = Color.Orange
            SubTxtArray(iCount + 1).TextAlign = ContentAlignment.TopCenter
        Next
    End Sub

    Private Sub btnSubBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubBack.Click

        ' Steps back six, stopping at 0. From 122 it lands on 116, so after the forward clamp the
        ' windows no longer start on multiples of six.
        If iSubStart < 6 Then
            iSubStart = 0
        Else
            iSubStart -= 6
        End If
        DispSubNum()

    End Sub

    Private Sub btnSubForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubForward.Click
        ' Steps forward six but clamps at 122, so the last window shows submasters 123 to 128.
        ' From 0 the steps run 6, 12 ... 120, then 122.
        If iSubStart > 117 Then
            iSubStart = 122
        Else
            iSubStart += 6
        End If
        DispSubNum()
    End Sub

    Private Sub cboSubPage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSubPage.SelectedIndexChanged
        ' A new page must take its levels from the remote side rather than push the faders'
        ' levels. Setting SelectedIndex in DoSubTimer also lands here.
        DispSubNum()
    End Sub

    ''' <summary>
    ''' Runs one polling step. In list mode it rebuilds the page combo from a query over
    ''' ALL_LOOK_PAGES. Otherwise it queries the selected page and syncs each fader with the
    ''' submaster whose number matches it.
    ''' </summary>
    Private Sub DoSubTimer(ByVal iSlot As Integer)
        ' need to retrieve all subs in room, in submaster page, 
        Dim  h As Integer
        Dim iCount As Integer
        Dim listSubNames, listSubNumbers, listSubHandles, listSubLevels, listSubTypes, listSubIndexes As ArrayList
        Dim boolFoundSub As Boolean
        Dim SubQueryResults As Hashtable
        If bolTabChange = True Then
            Dim listStructure As New ArrayList
            Dim listLookNames, listPredefined, listLookHandles, listNumLooks As ArrayList
            ' The flag is cleared before the query, so a failed or incomplete reply leaves the
            ' list unchanged until Activate sets the flag again.
            bolTabChange = False
            listStructure.Add("Name")
            listStructure.Add("Handle")
            listStructure.Add("Predefined")
            listStructure.Add("NumLooks")


            SubQueryResults = TelnetFunctions.QuerySubmasters(ALL_LOOK_PAGES, listStructure, False)

            If SubQueryResults IsNot Nothing Then
                If SubQueryResults("Name") IsNot Nothing Then
                    If SubQueryResults("Handle") IsNot Nothing Then
                        If SubQueryResults("NumLooks") IsNot Nothing Then
                            If SubQueryResults("Predefined") IsNot Nothing Then
                                bolTabChange = False
                                listLookNames = CType(SubQueryResults("Name"), ArrayList)
                                listPredefined = CType(SubQueryResults("Predefined"), ArrayList)
                                listLookHandles = CType(SubQueryResults("Handle"), ArrayList)
                                listNumLooks = CType(SubQueryResults("NumLooks"), ArrayList)
                                Me.cboSubPage.Items.Clear()
                                LookListHandles.Clear()
                                For iCount = 0 To listLookNames.Count - 1
                                    ' Predefined looks are left out. Each name added to the combo
                                    ' is paired with its handle at the same index in
                                    ' LookListHandles.
                                    If listPredefined(iCount) = False Then  'this is not a predefined look
                                        cboSubPage.Items.Add(listLookNames(iCount))
                                        LookListHandles.Add(listLookHandles(iCount))
                                    End If
                                Next
                                If cboSubPage.Items.Count > 0 Then
                                    ' Selecting the first page raises SelectedIndexChanged, which
                                    ' flags the faders for a fresh read on the next tick.
                                    cboSubPage.SelectedIndex = 0
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        Else ' need to update pots displays to reflect current states
            If cboSubPage.SelectedIndex <> -1 Then
                Dim listSubstructure As New ArrayList
                listSubstructure.Add("Name")
                listSubstructure.Add("Number")
                listSubstructure.Add("Handle")
                listSubstructure.Add("Type")
                listSubstructure.Add("Index")
                listSubstructure.Add("Value")


                SubQueryResults = TelnetFunctions.QuerySubmasters(CType(LookListHandles(cboSubPage.SelectedIndex), Integer), listSubstructure, True)
                ' If any field is missing, every fader goes to the blank state below instead of
                ' getting a partial update.
                If SubQueryResults IsNot Nothing AndAlso _
                   SubQueryResults("Number") IsNot Nothing AndAlso _
                   SubQueryResults("Name") IsNot Nothing AndAlso _
                   SubQueryResults("Handle") IsNot Nothing AndAlso _
                   SubQueryResults("Value") IsNot Nothing AndAlso _
                   SubQueryResults("Type") IsNot Nothing AndAlso _
                   SubQueryResults("Index") IsNot Nothing Then
                    listSubNumbers = CType(SubQueryResults("Number"), ArrayList)
                    listSubNames = CType(SubQueryResults("Name"), ArrayList)
                    listSubHandles = CType(SubQueryResults("Handle"), ArrayList)
                    listSubLevels = CType(SubQueryResults("Value"), ArrayList)
                    listSubTypes = CType(SubQueryResults("Type"), ArrayList)
                    listSubIndexes = CType(SubQueryResults("Index"), ArrayList)
                    'thelooks array contains all the potentiometers for the selected Submaster page
                    For iCount = 0 To 5 ' need to input current data
                        boolFoundSub = False ' flag to indicate if we got valid response for item
                        If listSubNumbers IsNot Nothing Then
                            For h = 0 To listSubNumbers.Count - 1
                                ' Numbers arrive scaled by ITEM_NUMBER_SCALE, and integer division
                                ' drops the fraction. With iSubStart 6, fader 0 wants 7, and both
                                ' 7000 and 7500 match. Every match updates the fader, so a later
                                ' one wins.
                                If iSubStart + iCount + 1 = (listSubNumbers(h) \ ITEM_NUMBER_SCALE) Then ' this is the one we want
                                    ' valid query information
                                    If SubTxtArray(iCount + 1).Text <> listSubNames(h) Then
                                        SubTxtArray(iCount + 1).Text = CType(listSubNames(h), String) 'update label for pot number
                                    End If

                                    'submaster choice may have changed
                                    If (potarray(iCount).Level = iSubLevels(iCount)) Or (iSubLevels(iCount) = -1) Then
                                        iSubLevels(iCount) = CType(listSubLevels(h), Integer)
                                        potarray(iCount).Level = CByte(listSubLevels(h))
                                    Else
                                        iSubLevels(iCount) = potarray(iCount).Level
                                        TelnetFunctions.SendSubLevel(CType(listSubHandles(h), Integer), CType(LookListHandles(cboSubPage.SelectedIndex), Integer), potarray(iCount).Level)
                                    End If
                                    ' Additive looks get a green handle. Inhibitive looks and any
                                    ' other type get red.
                                    If listSubTypes(h) = LookTypeEnum.LookTypeAdditive Then
                                        potarray(iCount).HandleColor = Color.SpringGreen
                                    Else
                                        potarray(iCount).HandleColor = Color.Red
                                    End If
                                    boolFoundSub = True
                                End If 'got valid result for this look pot
                            Next 'look at all results
                        End If 'got at least 1 result
                        ' No submaster on the page has this fader's number, so the fader is shown
                        ' blank, at zero and gray.
                        If boolFoundSub = False Then 'no result for this pot
                            SubTxtArray(iCount + 1).Text = ""
                            potarray(iCount).Level = 0
                            potarray(iCount).HandleColor = Color.LightGray

                        End If
                    Next 'do for each pot
                Else ' no valid response so no sub pots
                    For iCount = 0 To 5
                        SubTxtArray(iCount + 1).Text = ""
                        potarray(iCount).Level = 0
                        potarray(iCount).HandleColor = Color.LightGray
                    Next
                End If
            End If
        End If

    End Sub

    Private Sub TickTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TickTimer.Tick
        Static iSubCounter As Integer = 0
        ' Polling is skipped while the panel is hidden, although the timer keeps running until
        ' Deactivate.
        If Me.Visible = True Then

            DoSubTimer(iSubCounter) 'do needed activity
            iSubCounter += 1

        End If
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The arrays must be filled before the combo and buttons are placed and before Resize lays
        ' out the faders.
        Me.IntializeSubArrays()
        Me.cboSubPage.Parent = Me
        Me.cboSubPage.Location = New System.Drawing.Point(0, Me.Height - Me.cboSubPage.Height)
        Me.cboSubPage.Visible = True
        Me.cboSubPage.BackColor = System.Drawing.Color.DarkGray
        Me.cboSubPage.ForeColor = System.Drawing.Color.White
        btnSubBack.Parent = Me
        btnSubBack.ForeColor = System.Drawing.Color.Orange
        btnSubBack.BackColor = System.Drawing.Color.Black
        btnSubBack.Text = "<<"
        btnSubBack.Location = New System.Drawing.Point(40, Me.Height - Me.cboSubPage.Height)
        btnSubBack.Visible = True
        btnSubForward.Parent = Me
        btnSubForward.Text = ">>"
        btnSubForward.Location = New System.Drawing.Point(40 * 2, Me.Height - Me.cboSubPage.Height)
        btnSubBack.Visible = True
        btnSubForward.ForeColor = System.Drawing.Color.Orange
        btnSubForward.BackColor = System.Drawing.Color.Black
        ' Makes the first tick load the look-page list.
        bolTabChange = True

    End Sub

    Private Sub LooksPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The bottom strip splits the width into three equal controls, a tenth of the panel high:
        ' combo, back, forward. The / operator gives a Double that rounds into the Integer, so a
        ' width of 350 gives controls 117 wide.
        Dim szButton As Size = New Size(Me.Width / 3, Me.Height / 10)
        Dim iCount As Integer
        Dim iHeight As Integer
        Dim iPotWidth As Integer
        Me.cboSubPage.Location = New System.Drawing.Point(0, Me.Height - 21)
        Me.cboSubPage.Size = szButton
        Me.btnSubBack.Location = New Point(Me.Width / 3, Me.Height - szButton.Height)
        Me.btnSubBack.Size = szButton
        Me.btnSubForward.Location = New Point(Me.Width / 3 * 2, Me.Height - szButton.Height)
        Me.btnSubForward.Size = szButton
        ' Faders fill the height above the strip, less 20. If the panel is too short for that, a
        ' fixed 185 is used. Example: a height of 300 gives buttons 30 high and faders 250 high,
        ' ending at 266.
        iHeight = Me.Height - (szButton.Height + 20)
        If iHeight < 0 Then iHeight = 185

        ' The width is cut into seven slots for six faders, and each fader, 24 wide, starts half a
        ' slot in. With a width of 350: slot 50, fader 2 at left 125, its label at 112.
        iPotWidth = Me.Width / 7

        For iCount = 0 To potarray.Length - 1
            ' Skips slots that IntializeSubArrays has not filled yet, in case Resize fires first.
            If potarray(iCount) IsNot Nothing Then
                ' The look's name stands above its fader.
                SubTxtArray(iCount + 1).SetBounds(iCount * iPotWidth + 12, 0, iPotWidth, 16)
                potarray(iCount).Top = 16
                potarray(iCount).Left = iCount * iPotWidth + iPotWidth / 2
                potarray(iCount).Height = iHeight
                potarray(iCount).Width = 24
            End If

        Next

    End Sub

    Public Sub Activate()
        ' Forces a reload of the page list on the next tick, then starts polling.
        bolTabChange = True
        TickTimer.Enabled = True
    End Sub

    Public Sub Deactivate()
        ' Stops polling. Fader state is kept, and Activate later resumes with a fresh page list.
        TickTimer.Enabled = False
    End Sub

End Class
