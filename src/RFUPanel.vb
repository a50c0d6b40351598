Imports Microsoft.Win32

Public Class RFUPanel

    ''' <summary>
    ''' The default of 6 matches the setup view that the constructor shows at start.
    ''' </summary>
    Private PanelIndex As Integer = 6
    Private ViewOnlyMode As Boolean = False

    Private ChKeys As New ChannelKeys
    Private ChGrid As New ChannelGrid
    Private CuesPanel As New CuePanel
    Private FixtureCheck As New FixtureChecker
    Private LooksPnl As New LooksPanel
    Private WithEvents SetupPnl As New SetupPanel

    Private Const IP_REG_KEY As String = "IPaddress"
    Private Const GW_REG_KEY As String = "GridWidth"
    Private Const GH_REG_KEY As String = "GridHeight"

    ''' <summary>
    ''' This closes the shared console connection. ConnectionStatus called later asks GetInstance
    ''' for a connection again.
    ''' </summary>
    Public Sub Cleanup()
        TelnetConnection.CloseInstance()

    End Sub
    Public Function ConnectionStatus() As String
        Return TelnetConnection.GetInstance(modGlobals.HOSTNAME).lastMessage
    End Function

    Public Sub DisableIPEditing()
        SetupPnl.DisableIPEdit()
    End Sub
    Public Sub EnableIPEdit()
        SetupPnl.EnableIPEdit()
    End Sub
    Public Property ConsoleUrl() As String
        Get
            Return modGlobals.HOSTNAME
        End Get
        Set(ByVal Value As String)
            modGlobals.HOSTNAME = Value
            SetupPnl.SetHostName(modGlobals.HOSTNAME)
            SetRegValue(IP_REG_KEY, modGlobals.HOSTNAME)

            ' The old connection is closed before one is requested for the new host. HOSTNAME must
            ' already hold the new value at this point.
            TelnetConnection.CloseInstance()
            TelnetConnection.GetInstance(modGlobals.HOSTNAME)
        End Set
    End Property
    Public Property ChannelGridNumDown() As Integer
        Get
            Return ChGrid.GridHeight()
        End Get
        Set(ByVal Value As Integer)
            ' The grid, the setup field and the registry are updated together. A restart then
            ' reloads the same size in InitGridPanel and InitSetupPanel.
            ChGrid.GridHeight = Value
            SetupPnl.SetGridDown(Value)
            SetRegValue(GH_REG_KEY, Value.ToString())
        End Set
    End Property
    Public Property ChannelGridNumAcross() As Integer
        Get
            Return ChGrid.GridWidth()
        End Get
        Set(ByVal Value As Integer)
            ChGrid.GridWidth = Value
            SetupPnl.SetGridAcross(Value)
            SetRegValue(GW_REG_KEY, Value.ToString())
        End Set
    End Property

    '----------------------------------------------------------------------------
    ' PURPOSE: hide all the panels and unpress all the buttons
    '----------------------------------------------------------------------------
    Private Sub SetPanelsAndButtons()

        ' Every view is hidden and deactivated before one is chosen. This way only one panel is
        ' ever active after a switch.
        FixtureCheck.Visible = False
        FixtureCheck.Deactivate()

        ChGrid.Visible = False
        ChGrid.Deactivate()

        CuesPanel.Visible = False
        CuesPanel.Deactivate()

        SetupPnl.Visible = False
        SetupPnl.Deactivate()

        ChKeys.Visible = False
        ChKeys.Deactivate()

        LooksPnl.Visible = False
        LooksPnl.Deactivate()

        CheckButton.Down = False
        ChanButton.Down = False
        PatchButton.Down = False
        SetupButton.Down = False
        GridButton.Down = False
        CueButton.Down = False
        LooksButton.Down = False

        ' Each index selects one view: 1 keypad, 2 grid, 3 cues, 4 fixture check, 5 patch, 6
        ' setup, 7 looks. Index 5 has no panel and only presses its button, so every view stays
        ' hidden.
        Select Case PanelIndex
            Case 1
                ChKeys.Visible = True
                ChanButton.Down = True
                ChKeys.BringToFront()
                ChKeys.Activate()
                Exit Select
            Case 2
                ChGrid.Visible = True
                GridButton.Down = True
                ChGrid.BringToFront()
                ChGrid.Activate()
                Exit Select
            Case 3
                CuesPanel.Visible = True
                CueButton.Down = True
                CuesPanel.BringToFront()
                CuesPanel.Activate()
                Exit Select
            Case 4
                FixtureCheck.Visible = True
                CheckButton.Down = True
                FixtureCheck.BringToFront()
                FixtureCheck.Activate()
                Exit Select
            Case 5
                PatchButton.Down = True
                Exit Select
            Case 6
                SetupPnl.Visible = True
                SetupButton.Down = True
                SetupPnl.BringToFront()
                SetupPnl.Activate()
                Exit Select
            Case 7
                LooksPnl.Visible = True
                LooksButton.Down = True
                LooksPnl.BringToFront()
                LooksPnl.Activate()
        End Select

    End Sub

#Region "Button Handlers"

    Private Sub SetupButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetupButton.Click
        PanelIndex = 6
        SetPanelsAndButtons()

    End Sub

    Private Sub GridButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridButton.Click
        PanelIndex = 2
        SetPanelsAndButtons()

    End Sub

    Private Sub CueButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CueButton.Click
        PanelIndex = 3
        SetPanelsAndButtons()
    End Sub
    Private Sub CheckButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckButton.Click
        PanelIndex = 4
        SetPanelsAndButtons()
    End Sub

    Private Sub PatchButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PatchButton.Click
        PanelIndex = 5
        SetPanelsAndButtons()
    End Sub
    Private Sub ChanButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChanButton.Click
        PanelIndex = 1
        SetPanelsAndButtons()
    End Sub
    Private Sub LooksButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LooksButton.Click
        PanelIndex = 7
        SetPanelsAndButtons()
    End Sub

#End Region

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' This resets the buttons to look like toggle buttons.
        CheckButton.ImageList = ButtonImages
        CheckButton.ToggleMode = True
        ChanButton.ImageList = ButtonImages
        ChanButton.ToggleMode = True
        PatchButton.ImageList = ButtonImages
        PatchButton.ToggleMode = True
        SetupButton.ImageList = ButtonImages
        SetupButton.ToggleMode = True
        GridButton.ImageList = ButtonImages
        GridButton.ToggleMode = True
        CueButton.ImageList = ButtonImages
        CueButton.ToggleMode = True
        LooksButton.ImageList = ButtonImages
        LooksButton.ToggleMode = True

        ' Each panel is added to Controls in this order. The later BringToFront calls, not this
        ' order, decide which view is on top.
        InitLooksPanel()
        InitGridPanel()
        InitCuePanel()
        InitFixtureCheck()
        InitSetupPanel()
        InitFixturePanel()

        ' The setup view is shown directly because PanelIndex already starts at 6. The keypad
        ' added by InitFixturePanel stays visible but sits behind the setup panel.
        SetupButton.Down = True
        SetupPnl.Visible = True
        SetupPnl.BringToFront()
        SetupPnl.Activate()

    End Sub

    Private Sub RFUPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim ButtonSize As Size
        Dim ButtonLocation As Point
        Dim ButtonSpacing As Int32

        ' Rounding can push the spacing up. For example, a width of 310 gives 310 / 6 = 51.67,
        ' which CInt rounds to 52. Six slots of 52 would need 312 pixels, so the spacing drops
        ' back to 51.
        ButtonSpacing = CInt(Me.Width / 6)
        If (ButtonSpacing * 6) > Me.Width Then
            ButtonSpacing -= 1
        End If

        ' Buttons keep a 3:2 shape and leave a 2 pixel gap. For a spacing of 51 the button is 49
        ' wide and CInt(49 / 3 * 2) = 33 high.
        ButtonSize.Width = ButtonSpacing - 2
        ButtonSize.Height = CInt(ButtonSize.Width / 3 * 2)
        ' Every view panel shares one size, which ends just above the button row. Switching views
        ' therefore never overlaps the buttons.
        Dim newSize As Size = New Size(Me.Width - 2, Me.Height - ButtonSize.Height - 2)
        ChKeys.Size = newSize
        ChGrid.Size = newSize
        GridPanel.Size = newSize
        CuesPanel.Size = newSize
        FixtureCheck.Size = newSize
        LooksPnl.Size = newSize
        SetupPnl.Size = newSize

        ButtonLocation.Y = Me.Height - ButtonSize.Height - 2
        ButtonLocation.X = 1
        ChanButton.Size = ButtonSize
        ChanButton.Location = ButtonLocation
        ButtonLocation.X += ButtonSpacing
        GridButton.Size = ButtonSize
        GridButton.Location = ButtonLocation
        ButtonLocation.X += ButtonSpacing
        CueButton.Size = ButtonSize
        CueButton.Location = ButtonLocation
        ButtonLocation.X += ButtonSpacing
        LooksButton.Size = ButtonSize
        LooksButton.Location = ButtonLocation
        ButtonLocation.X += ButtonSpacing
        CheckButton.Size = ButtonSize
        CheckButton.Location = ButtonLocation
        ' Check and Patch sit in the same slot, and Patch is hidden. This is why six slots are
        ' enough for seven buttons.
        PatchButton.Size = ButtonSize
        PatchButton.Location = ButtonLocation
        PatchButton.Visible = False
        ButtonLocation.X += ButtonSpacing
        SetupButton.Size = ButtonSize
        SetupButton.Location = ButtonLocation

    End Sub

#Region "Panel Initialization"
    Private Sub InitFixturePanel()

        ChKeys.Parent = Me
        ChKeys.Location = New Point(0, 0)
        ' Panels start 21 pixels short of the control height to leave room for the button row.
        ' RFUPanel_Resize later resizes them from the actual button height.
        ChKeys.Size = New Size(Me.Width, Me.Height - 21)
        ChKeys.Visible = True
        Controls.Add(ChKeys)
    End Sub

    Private Sub InitGridPanel()

        Dim GridSizeString As String
        ChGrid.Parent = Me
        ChGrid.Location = New Point(0, 0)
        ChGrid.Size = New Size(Me.Width, Me.Height - 21)
        ChGrid.Visible = False
        Controls.Add(ChGrid)

        'Get the default grid setup
        GridSizeString = GetRegValue(GW_REG_KEY)
        ' A missing value falls back to 5. A stored value that is not a whole number makes
        ' Int32.Parse throw here, during construction.
        If (GridSizeString IsNot Nothing) Then
            ChGrid.GridWidth = Int32.Parse(GridSizeString)
        Else
            ChGrid.GridWidth = 5
        End If
        GridSizeString = GetRegValue(GH_REG_KEY)
        If (GridSizeString IsNot Nothing) Then
            ChGrid.GridHeight = Int32.Parse(GridSizeString)
        Else
            ChGrid.GridHeight = 5
        End If
    End Sub

    Private Sub InitCuePanel()

        CuesPanel.Location = New Point(0, 0)
        CuesPanel.Parent = Me
        CuesPanel.Size = New Size(Me.Width, Me.Height - 21)
        CuesPanel.Visible = False
        Controls.Add(CuesPanel)
    End Sub

    Private Sub InitFixtureCheck()

        FixtureCheck.Location = New Point(0, 0)
        FixtureCheck.Parent = Me
        FixtureCheck.Size = New Size(Me.Width, Me.Height - 21)
        FixtureCheck.Visible = False
        Controls.Add(FixtureCheck)
    End Sub

    Private Sub InitLooksPanel()

        LooksPnl.Location = New Point(0, 0)
        LooksPnl.Parent = Me
        LooksPnl.Size = New Size(Me.Width, Me.Height - 21)
        LooksPnl.Visible = False
        Controls.Add(LooksPnl)
    End Sub

    Private Sub InitSetupPanel()
        Dim KeyString As String

        SetupPnl.Location = New Point(0, 0)
        SetupPnl.Parent = Me
        SetupPnl.Size = New Size(Me.Width, Me.Height - 21)
        SetupPnl.Visible = False

        'Get and set the IP address string
        KeyString = GetRegValue(IP_REG_KEY)
        If (KeyString IsNot Nothing) Then
            ' A stored address replaces the global HOSTNAME before any connection is asked for.
            ' Without one, the built-in HOSTNAME is shown unchanged.
            HOSTNAME = KeyString
            SetupPnl.SetHostName(KeyString)
        Else
            SetupPnl.SetHostName(HOSTNAME)
        End If
        'Get and set the Grid Across String
        KeyString = GetRegValue(GW_REG_KEY)
        ' These reads mirror InitGridPanel, so the setup fields start with the same width and
        ' height as the grid.
        If (KeyString IsNot Nothing) Then
            SetupPnl.SetGridAcross(Int32.Parse(KeyString))
        Else
            SetupPnl.SetGridAcross(5)
        End If
        'Get and set the Grid Down String
        KeyString = GetRegValue(GH_REG_KEY)
        If (KeyString IsNot Nothing) Then
            SetupPnl.SetGridDown(Int32.Parse(KeyString))
        Else
            SetupPnl.SetGridDown(5)
        End If

        Controls.Add(SetupPnl)
    End Sub
#End Region

#Region "Registry Functions"
    ''' <summary>
    ''' Read the IP Address from the Registry of this system.  
    ''' </summary>
    ''' <returns>the IP Address, or NULL</returns>
    ''' <remarks></remarks>
    Private Function GetRegIP() As String
        Dim RFUkey As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Fenlanex\\Console Remote\\1.0.0.0")
        Dim Keystring As String

        If (RFUkey IsNot Nothing) Then
            Try
                Keystring = CStr(RFUkey.GetValue(IP_REG_KEY))
            Catch ex As Exception
                Keystring = Nothing
            End Try
            RFUkey.Close()
        Else
            Keystring = Nothing
        End If

        Return Keystring
    End Function

    ''' <summary>
    ''' Write the IP Address to the Registry of this system
    ''' </summary>
    ''' <param name="address">The string of what to write to the registry</param>
    ''' <remarks></remarks>
    Private Sub SetRegIP(ByVal address As String)
        Dim RFUkey As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Fenlanex\\Console Remote\\1.0.0.0")

        'If the registry key exists, set the value
        If (RFUkey IsNot Nothing) Then
            Try
                RFUkey.SetValue(IP_REG_KEY, address)
            Catch ex As Exception
                'Sometimes the register can't be written to
            End Try
            RFUkey.Close()
        End If
    End Sub

    ''' <summary>
    ''' Get a registry key from the system
    ''' </summary>
    ''' <param name="Key">The key we want to get the value of</param>
    ''' <returns>the value in the register for that key</returns>
    ''' <remarks></remarks>
    Private Function GetRegValue(ByVal Key As String) As String
        ' CreateSubKey opens the key and creates it if it is missing, so even a read leaves the
        ' key in place. A missing value name gives Nothing, and so does any exception.
        Dim RFUkey As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Fenlanex\\Console Remote\\1.0.0.0")
        Dim Keystring As String

        'If the registry key exists, return the value
        If (RFUkey IsNot Nothing) Then
            Try
                Keystring = CStr(RFUkey.GetValue(Key))
            Catch ex As Exception
                Keystring = Nothing
            End Try
            RFUkey.Close()
        Else
            Keystring = Nothing
        End If

        Return Keystring
    End Function

    ''' <summary>
    ''' Set a registry key on the system
    ''' </summary>
    ''' <param name="key">the key we want to set</param>
    ''' <param name="val">the value to write to that key</param>
    ''' <remarks></remarks>
    Private Sub SetRegValue(ByVal key As String, ByVal val As String)
        Dim RFUkey As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Fenlanex\\Console Remote\\1.0.0.0")

        'If the registry key exists, set the value
        If (RFUkey IsNot Nothing) Then
            Try
                RFUkey.SetValue(key, val)
            Catch ex As Exception
                'Sometimes the register can't be written to
            End Try
            ' The key is closed whether or not the write worked. A write failure is ignored, so
            ' the new setting applies only until restart.
            RFUkey.Close()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The config changed in the setup panel.  Now handle it by pushing updates to
    ''' the other panels that need to know about this config change
    ''' </summary>
    ''' <param name="ip">the new ip address to deal with</param>
    ''' <param name="Acr">the number of fixture channels across</param>
    ''' <param name="Dwn">the number of fixture channels down</param>
    ''' <remarks></remarks>
    Private Sub ConfigChangedHandler(ByVal ip As String, ByVal Acr As Integer, ByVal Dwn As Integer) Handles SetupPnl.ConfigChanged
        'handle the change in IP address and grid size
        ConsoleUrl = ip
        ChannelGridNumAcross = Acr
        ChannelGridNumDown = Dwn

    End Sub
End Class
