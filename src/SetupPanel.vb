''' <summary>
''' Hosts a settings panel for a console host name and a grid size (across by down, default 8 by 8)
''' shown in editable text boxes. Setters update both field and box, and Apply parses the boxes back
''' into the fields before raising ConfigChanged. While Activate has enabled the timer and the panel
''' is visible, each tick shows the engine version and the host's connection status.
''' </summary>
Public Class SetupPanel

#Region "Property"
    Public ConsoleURL As String
    Public NumAcross As Integer = 8
    Public NumDown As Integer = 8
#End Region

#Region "Methods"
    Public Sub New()
        InitializeComponent()
        ' The box starts from HOSTNAME, while ConsoleURL stays Nothing until SetHostName or Apply
        ' sets it.
        IpBox.Text = HOSTNAME
        AcrossBox.Text = NumAcross.ToString
        DownBox.Text = NumDown.ToString
    End Sub

    Public Sub SetHostName(ByVal host As String)
        IpBox.Text = host
        ConsoleURL = host
    End Sub

    Public Sub SetGridAcross(ByVal across As Integer)
        NumAcross = across
        AcrossBox.Text = NumAcross.ToString
    End Sub

    Public Sub SetGridDown(ByVal num_down As Integer)
        NumDown = num_down
        DownBox.Text = NumDown.ToString
    End Sub
#End Region

#Region "Setup Update"
    Private Sub DoSetupTimer(ByVal iSlot As Integer)
        Dim myString As String
        Dim sysInfo As Hashtable = TelnetFunctions.QuerySystem()
        ' With no system info the text reads "unknown"; otherwise the three parts are joined with
        ' dots, so "2", "1", "40" give "2.1.40".
        If Not sysInfo Is Nothing Then myString = "Palette Engine Version: " + sysInfo("EngineMajor") + "." + sysInfo("EngineMinor") + "." + sysInfo("EngineBuild") Else myString = "Palette Engine Version: unknown"
        InfoBox.Text = myString

        InfoBox2.Text = HOSTNAME + " " + TelnetFunctions.GetConnectionStatus()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Static iSlot As Integer = 0
        ' Hidden panels skip the queries, but the static counter still advances on every tick.
        If Me.Visible Then DoSetupTimer(iSlot)
        iSlot += 1

    End Sub
    Public Sub Activate()
        Timer1.Enabled = True
    End Sub
    Public Sub Deactivate()
        Timer1.Enabled = False
    End Sub
#End Region

#Region "Edit methods"
    Public EnableChanges As Boolean = True

    Private Sub ApplyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        ConsoleURL = IpBox.Text
        ' Non-numeric box text makes Integer.Parse throw before the event is raised, though
        ' ConsoleURL has already changed.
        NumAcross = Integer.Parse(AcrossBox.Text)
        NumDown = Integer.Parse(DownBox.Text)
        RaiseEvent ConfigChanged(ConsoleURL, NumAcross, NumDown)
    End Sub

    Public Event ConfigChanged(ByVal ip As String, ByVal Acr As Integer, ByVal Dwn As Integer)

    Public Sub DisableIPEdit()
        IpBox.Enabled = False
        IpBox.BackColor = System.Drawing.Color.Black
        CopyrightLabel.Visible = False
    End Sub
    Public Sub EnableIPEdit()
        IpBox.Enabled = True
        IpBox.BackColor = System.Drawing.Color.DarkGray
    End Sub

    ''' <summary>
    ''' Locking all three boxes and hiding Apply leaves the setters as the only way to change the
    ''' values.
    ''' </summary>
    Public Sub DisableEdit()
        DisableIPEdit()
        AcrossBox.Enabled = False
        DownBox.Enabled = False
        ApplyButton.Visible = False
    End Sub

    Public Sub EnableEdit()
        EnableIPEdit()
        AcrossBox.Enabled = True
        DownBox.Enabled = True
        ApplyButton.Visible = True
    End Sub
#End Region
End Class
