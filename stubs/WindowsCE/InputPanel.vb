' Stand-in for the handheld's on-screen keyboard (Microsoft.WindowsCE.Forms.InputPanel), a device
' that a desktop does not have. It only keeps the Enabled flag that Form1 sets.
Namespace Global.Microsoft.WindowsCE.Forms
    Public Class InputPanel
        Public Property Enabled As Boolean
    End Class
End Namespace
