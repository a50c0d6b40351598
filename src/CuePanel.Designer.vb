<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CuePanel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CuePanel))
        Me.ImageListLong = New System.Windows.Forms.ImageList
        Me.imgLock = New System.Windows.Forms.ImageList
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.SuspendLayout()
        '
        'ImageListLong
        '
        Me.ImageListLong.ImageSize = New System.Drawing.Size(72, 32)
        Me.ImageListLong.Images.Clear()
        Me.ImageListLong.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageListLong.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        '
        'imgLock
        '
        Me.imgLock.Images.Clear()
        Me.imgLock.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Icon))
        Me.imgLock.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Icon))
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'CuePanel
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.ForeColor = System.Drawing.Color.Orange
        Me.Name = "CuePanel"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageListLong As System.Windows.Forms.ImageList
    Friend WithEvents imgLock As System.Windows.Forms.ImageList
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

End Class
