' Steps fixture and output numbers up and down from the Prev and Next buttons, then flashes them
' through SendFlash. The rest of this part of Form1 handles the setup tab (checking, storing and
' applying the console host name), form closing, and the cue list and submaster page menus. The
' Prev and Next buttons snap the fixture numbers onto the low 15 bits of the entries in
' ActiveFixtures. Each then sets a down flag and calls a Display routine that range-checks the
' box, recolours it and sends the flash. FlashNeedsClear is raised whenever a flash starts, and a
' tab change uses it to clear flashes once. Check_pt records whichever number box last took focus.
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsCE.Forms
Imports System.Net
Imports System.ComponentModel
Imports Microsoft.Win32

Partial Public Class Form1 : Inherits System.Windows.Forms.Form

#Region " SYSTEM CODE "

    'DECLARE CONTROLS MANUALLY

    Private Sub btnChkNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChkNext.Click
        ' A blank or non-numeric box counts as 1, so the first Next from it lands on 2 or on the
        ' first active fixture above it.
        If Not IsNumeric(txtFixture.Text) Then txtFixture.Text = 1
        ' VB converts the text to a number, adds one and stores the result back as text.
        txtFixture.Text += 1

        ' The first entry in list order whose low 15 bits reach the stepped value wins, so this
        ' gives the nearest fixture above only when ActiveFixtures is ascending. For example, box
        ' 5 and list {3, 7, 9} gives 6, then 7. If no entry reaches it, the box keeps the stepped
        ' value.
        Dim fix As Integer
        If ActiveFixtures IsNot Nothing Then
            For Each fix In ActiveFixtures
                If (fix And 32767) >= txtFixture.Text Then
                    txtFixture.Text = (fix And 32767)
                    Exit For
                End If
            Next
        End If

        CheckDown = True
        DisplayCheckButtonText()
    End Sub
    Private Sub btnChkPre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChkPre.Click
        ' Val reads blank or non-numeric text as 0. A value of 1 or less leaves the box unchanged
        ' and sends nothing.
        Dim fix As Integer = Val(txtFixture.Text)
        If fix > 1 Then
            fix -= 1
            If (ActiveFixtures IsNot Nothing) Then
                ' Walks the list from the end and keeps the first masked value at or below fix.
                ' For example, box 8 and list {3, 7, 9} gives fix 7, then 9 is skipped and 7 is
                ' taken. Box 3 with list {5, 7} leaves fix at 2.
                For i As Integer = (ActiveFixtures.Count - 1) To 0 Step -1
                    If (ActiveFixtures(i) And 32767) <= fix Then
                        fix = (ActiveFixtures(i) And 32767)
                        Exit For
                    End If
                Next
            End If
            txtFixture.Text = fix
            CheckDown = True
            DisplayCheckButtonText()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the low index at or below the high one. Moving the other box raises its own handler,
    ''' which then finds the two equal and stops.
    ''' </summary>
    Private Sub cboLow_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLow.SelectedIndexChanged
        If cboLow.SelectedIndex > cboHi.SelectedIndex Then cboHi.SelectedIndex = cboLow.SelectedIndex
    End Sub
    Private Sub cboHi_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboHi.SelectedIndexChanged
        If cboHi.SelectedIndex < cboLow.SelectedIndex Then cboLow.SelectedIndex = cboHi.SelectedIndex
    End Sub
    ''' <summary>
    ''' The list must hold at least one item, because index 0 is selected after the items are copied
    ''' in order.
    ''' </summary>
    Private Sub FillCbo(ByVal list As ArrayList, ByVal cbo As ComboBox)
        cbo.Items.Clear()
        For i As Integer = 0 To list.Count - 1
            cbo.Items.Add(list(i))
        Next
        cbo.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Each of the three number boxes writes itself into Check_pt when focused, so Check_pt always
    ''' points at the last one used.
    ''' </summary>
    Private Sub txtFixture_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFixture.GotFocus
        Check_pt = txtFixture
    End Sub

    Private Sub btnFlFixFlash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlFixFlash.Click
        ' The button caption doubles as state: "Flash" means the flash is off, so a click turns it
        ' on and marks that a tab change must clear it.
        If btnFlFixFlash.Text = "Flash" Then
            FlFixDown = True
            FlashNeedsClear = True
        Else
            FlFixDown = False
        End If
        DisplayFlFixButtonText()
    End Sub
    Private Sub DisplayFlFixButtonText()
        ' Selecting the text lets the next digit typed replace the whole number.
        txtFlashFix.SelectAll()
        If FlFixDown = True Then
            ' Both comparisons convert the text to a number once it is numeric. An empty or
            ' non-numeric box, or anything outside 1 to 1024, falls back to 1.
            If Not IsNumeric(txtFlashFix.Text) OrElse txtFlashFix.Text < 1 OrElse txtFlashFix.Text > 1024 Then
                txtFlashFix.Text = "1"
            End If
            ' Black marks a box whose number is being flashed, and white marks one that is idle.
            txtFlashFix.BackColor = Color.Black
            btnFlFixFlash.Text = "Off"
            ' While on, sends 0 and then the chosen number to the Channel target. Turning off
            ' sends only 0.
            SendFlash(0, "Channel")
            SendFlash(txtFlashFix.Text, "Channel")
        Else
            btnFlFixFlash.Text = "Flash"
            txtFlashFix.BackColor = Color.White
            SendFlash("0", "Channel")
        End If
    End Sub
    Private Sub btnFlFixPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlFixPrev.Click
        ' Same stepping as btnChkPre, but for the flash fixture box. Values of 1 or less leave the
        ' box as it is.
        Dim fix As Integer = Val(txtFlashFix.Text)
        If fix > 1 Then
            fix -= 1
            If (ActiveFixtures IsNot Nothing) Then
                For i As Integer = (ActiveFixtures.Count - 1) To 0 Step -1
                    If (ActiveFixtures(i) And 32767) <= fix Then
                        fix = (ActiveFixtures(i) And 32767)
                        Exit For
                    End If
                Next
            End If
            txtFlashFix.Text = fix
            FlFixDown = True
            DisplayFlFixButtonText()
        End If
    End Sub
    Private Sub btnFlFixNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlFixNext.Click
        ' Same snapping as btnChkNext. A non-numeric box becomes 1, then 2, before the search.
        If Not IsNumeric(txtFlashFix.Text) Then txtFlashFix.Text = 1
        txtFlashFix.Text += 1

        Dim fix As Integer
        If ActiveFixtures IsNot Nothing Then
            For Each fix In ActiveFixtures
                If (fix And 32767) >= txtFlashFix.Text Then
                    txtFlashFix.Text = (fix And 32767)
                    Exit For
                End If
            Next
        End If

        FlFixDown = True

        DisplayFlFixButtonText()
    End Sub
    Private Sub txtFlashFix_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFlashFix.GotFocus
        Check_pt = txtFlashFix
    End Sub
    Private Sub btnFlOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlOut.Click
        ' Same toggle as btnFlFixFlash, but for the output box, which flashes on the
        ' nameForDimmers target.
        If btnFlOut.Text = "Flash" Then
            FlOutDown = True
            FlashNeedsClear = True
        Else
            FlOutDown = False
        End If
        DisplayFlOutButtonText()
    End Sub
    Private Sub DisplayFlOutButtonText()
        txtFlashOutput.SelectAll()
        If FlOutDown = True Then
            If Not IsNumeric(txtFlashOutput.Text) OrElse txtFlashOutput.Text < 1 OrElse txtFlashOutput.Text > 1024 Then
                txtFlashOutput.Text = "1"
            End If
            txtFlashOutput.BackColor = Color.Black
            btnFlOut.Text = "Off"
            SendFlash(0, nameForDimmers)
            SendFlash(txtFlashOutput.Text, nameForDimmers)
        Else
            btnFlOut.Text = "Flash"
            txtFlashOutput.BackColor = Color.White
            SendFlash(0, nameForDimmers)
        End If
    End Sub
    ''' <summary>
    ''' Output numbers step by plain ones without snapping to ActiveFixtures, and stop at 1, so a
    ''' box reading 1 sends nothing.
    ''' </summary>
    Private Sub btnFlOutPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlOutPrev.Click
        If IsNumeric(txtFlashOutput.Text) AndAlso txtFlashOutput.Text > 1 Then
            txtFlashOutput.Text -= 1
            FlOutDown = True
            DisplayFlOutButtonText()
        End If
    End Sub
    Private Sub btnFlOutNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlOutNext.Click
        ' No upper limit is checked here. DisplayFlOutButtonText turns anything past 1024 back to
        ' 1, so Next from 1024 gives 1025 and then 1.
        If Not IsNumeric(txtFlashOutput.Text) Then txtFlashOutput.Text = 1
        txtFlashOutput.Text += 1
        FlOutDown = True
        DisplayFlOutButtonText()
    End Sub
    Private Sub txtFlashOutput_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFlashOutput.GotFocus
        Check_pt = txtFlashOutput
    End Sub

    Private Sub tabSelect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabSelect.SelectedIndexChanged
        ' Any tab switch clears the setup message and raises bolTabChange. Flashes are cleared
        ' only when one was started since the last clear.
        bolTabChange = True
        lblSetupMessage.Text = ""
        If FlashNeedsClear = True Then
            ClearCheckFlash()
            FlashNeedsClear = False
        End If
    End Sub

    Private Sub DoSetupTimer(ByVal iSlot As Integer)
        ' Only slot 1 does anything. It joins the three engine version fields with dots, or shows
        ' unknown when the query returns Nothing.
        If iSlot = 1 Then
            Dim colReturn As Hashtable
            colReturn = QuerySystem()
            If Not colReturn Is Nothing Then
                labMarquee.Text = "Palette Engine Version: " & colReturn("EngineMajor") & "." & colReturn("EngineMinor") & "." & colReturn("EngineBuild")
            Else
                labMarquee.Text = "Palette Engine Version: unknown"
            End If
        End If
    End Sub

#End Region

#Region " Setup Panel "
    Private Function ValidateIp() As Boolean
        'validate the new address
        Dim addr As IPAddress
        ' The text is resolved by DNS and the first address is used. A failed lookup, an empty
        ' address list or any other exception gives the red message and False. On success this
        ' also hides the input panel and sets URL and HOSTNAME straight away, so a successful
        ' check alone already changes the target.
        Try
            addr = System.Net.Dns.GetHostEntry(tbxSetupIP.Text).AddressList(0)
            lblSetupMessage.ForeColor = Color.Green
            lblSetupMessage.Text = tbxSetupIP.Text & " at " & addr.ToString() & "VALID"
            SIP.Enabled = False
            URL = "http://" & tbxSetupIP.Text & ":" & HORIZON_PORT_NUMBER
            HOSTNAME = tbxSetupIP.Text
            Return True
        Catch ex As Exception
            lblSetupMessage.ForeColor = Color.Red
            lblSetupMessage.Text = "Not a valid address"
            Return False
        End Try
    End Function
    Private Sub btxSetupApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btxSetupApply.Click
        'validate the new address
        If (ValidateIp()) Then
            'enter address into the Registry
            SetRegIP(tbxSetupIP.Text)
            'set global vars to begin using new address; the next call connects to HOSTNAME
            TCPstate = state.Offline
            ' The connection is marked offline and the shared instance closed after the new
            ' HOSTNAME is set, so the next connection uses the new address.
            TelnetConnection.CloseInstance()
            LblWarning.Visible = False
        End If
    End Sub
    Private Function GetRegIP() As String
        ' CreateSubKey opens the key or creates it, so a first run still gets a key. A missing
        ' value reads as Nothing.
        Dim regkey As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Fenlanex\\Console Remote\\1.0.0.0")
        If Not regkey Is Nothing Then
            Try
                Return CType(regkey.GetValue("IPaddress"), String) 'returns Nothing if fails
            Catch ex As Exception
                Return Nothing
            Finally
                ' Finally closes the key on every path, including after the Return.
                regkey.Close()
            End Try
        End If
        Return Nothing
    End Function
    Private Sub SetRegIP(ByVal address As String)
        Dim regkey As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Fenlanex\\Console Remote\\1.0.0.0")
        If Not regkey Is Nothing Then
            Try
                ' A failed write is ignored, and the key is still closed afterwards.
                regkey.SetValue("IPaddress", address)
            Catch ex As Exception
            End Try
            regkey.Close()
        End If
    End Sub
    Private Sub tbxSetupIP_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbxSetupIP.GotFocus
        ' The input panel is shown only while the address box has focus. It is hidden on losing
        ' focus or after a successful check.
        SIP.Enabled = True
        lblSetupMessage.Text = ""
    End Sub
    Private Sub tbxSetupIP_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbxSetupIP.LostFocus
        SIP.Enabled = False
    End Sub
#End Region

#Region " Close Program "
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Closing the form also closes the shared connection instance.
        TelnetConnection.CloseInstance()
    End Sub
#End Region

#Region " Menu infrastructure and events "
    'Load up dynamic submenu stucture
    Private Sub mnuCueList_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCueList.Popup
        ' The menu is rebuilt on every popup. qCriteria first holds the field to query and is then
        ' reused for the returned names. A Nothing reply leaves the menu empty.
        Dim qCriteria As New ArrayList
        'get list of all the parameters needed for the object type
        Dim reply As Hashtable
        'clear out the old list and add in our new stuff
        mnuCueList.MenuItems.Clear()
        qCriteria.Add("name")
        reply = QueryPlayback(ALL_CUE_LISTS_HANDLE, qCriteria, False) 'type 0x08000000 is cue lists
        If Not reply Is Nothing Then
            'get list of all cue list names
            qCriteria = CType(reply("name"), ArrayList)
            'add each cue list as an option in the menu
            For i As Integer = 0 To (qCriteria.Count - 1)
                Dim itemx As New MenuItem()
                itemx.Text = qCriteria(i).ToString
                AddHandler itemx.Click, AddressOf cueListMenuItemClick
                mnuCueList.MenuItems.Add(itemx)
            Next
        End If
    End Sub
    Private Sub cueListMenuItemClick(ByVal Sender As Object, ByVal e As System.EventArgs)
        ' Choosing an item releases ChanButton2 and makes that item's text the current cue list
        ' name.
        ChanButton2.Down = False
        strCurrentCueList = DirectCast(Sender, MenuItem).Text
    End Sub
    'Load up dynamic submenu stucture
    Private Sub mnuSubPage_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSubPage.Popup
        ' Same rebuild as the cue list menu, using the submaster page names.
        Dim qCriteria As New ArrayList
        'get list of all the parameters needed for the object type
        Dim reply As Hashtable
        'clear out the old list and add in our new stuff
        mnuSubPage.MenuItems.Clear()
        qCriteria.Add("name")
        'get list of all submasters
        reply = QuerySubmasters(ALL_LOOK_PAGES, qCriteria, False)
        If Not reply Is Nothing Then
            'get list of all submaster names
            qCriteria = CType(reply("name"), ArrayList)
            'add each submaster page as an option in the menu
            For i As Integer = 0 To (qCriteria.Count - 1)
                Dim itemx As New MenuItem()
                itemx.Text = qCriteria(i).ToString
                AddHandler itemx.Click, AddressOf subPageMenuItemClick
                mnuSubPage.MenuItems.Add(itemx)
            Next
        End If
    End Sub
    Private Sub subPageMenuItemClick(ByVal Sender As Object, ByVal e As System.EventArgs)
        ' Choosing an item releases ChanButton1 and stores that item's text as the current look
        ' page.
        ChanButton1.Down = False
        strCurrentLookPage = DirectCast(Sender, MenuItem).Text
    End Sub

#End Region

End Class
