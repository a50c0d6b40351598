<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChannelGrid
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChannelGrid))
        Me.GridTimer = New System.Windows.Forms.Timer()
        Me.ButtonImages = New System.Windows.Forms.ImageList()
        Me.SuspendLayout()
        '
        'GridTimer
        '
        Me.GridTimer.Interval = 200
        '
        'ButtonImages
        '
        Me.ButtonImages.ImageSize = New System.Drawing.Size(40, 20)
        Me.ButtonImages.Images.Clear()
        Me.ButtonImages.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ButtonImages.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        '
        'ChannelGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Black
        Me.ForeColor = System.Drawing.Color.Orange
        Me.Name = "ChannelGrid"
        Me.Size = New System.Drawing.Size(198, 331)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridTimer As System.Windows.Forms.Timer
    Friend WithEvents ButtonImages As System.Windows.Forms.ImageList
End Class
