' The library's example: a host form that takes the remote's panel from an RFUControl and docks it.
Public Class HostForm
    Inherits Form

    Private ReadOnly Remote As New RFU.RFUControl()

    Public Sub New()
        Text = "RFU panel"
        ClientSize = New Size(306, 442)
        Remote.RfuPanel1.Dock = DockStyle.Fill
        Controls.Add(Remote.RfuPanel1)
    End Sub

    Public Shared Sub Main()
        Application.Run(New HostForm())
    End Sub
End Class
