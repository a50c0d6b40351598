<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FixtureChecker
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FixtureChecker))
        Me.TickTimer = New System.Windows.Forms.Timer
        Me.imgCheck = New System.Windows.Forms.ImageList
        Me.SuspendLayout()
        '
        'TickTimer
        '
        Me.TickTimer.Interval = 200
        '
        'imgCheck
        '
        Me.imgCheck.ImageSize = New System.Drawing.Size(48, 48)
        Me.imgCheck.Images.Clear()
        Me.imgCheck.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.imgCheck.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        '
        'FixtureChecker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Black
        Me.ForeColor = System.Drawing.Color.Orange
        Me.Name = "FixtureChecker"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TickTimer As System.Windows.Forms.Timer
    Friend WithEvents imgCheck As System.Windows.Forms.ImageList
    Private WithEvents tabCheck As New System.Windows.Forms.TabControl
    Private tpgCheck As New System.Windows.Forms.TabPage
    Private panCheckFixture As New System.Windows.Forms.Panel
    Private WithEvents cboAdvTime As New System.Windows.Forms.ComboBox
    Private chkAutoAdv As New System.Windows.Forms.CheckBox
    Private LowLabel As New System.Windows.Forms.Label
    Private WithEvents btnChkNext As New System.Windows.Forms.Button
    Private WithEvents btnChkPre As New System.Windows.Forms.Button
    Private WithEvents btnFixON As New System.Windows.Forms.Button
    Private LabelFixture As New System.Windows.Forms.Label
    Private WithEvents txtFixture As New System.Windows.Forms.TextBox
    Private WithEvents cboHi As New System.Windows.Forms.ComboBox
    Private WithEvents cboLow As New System.Windows.Forms.ComboBox
    Private LabelHi As New System.Windows.Forms.Label
    Private tpgFlashFixture As New System.Windows.Forms.TabPage
    Private pnaFlashFixture As New System.Windows.Forms.Panel
    Private WithEvents btnFlFixFlash As New System.Windows.Forms.Button
    Private WithEvents btnFlFixPrev As New System.Windows.Forms.Button
    Private WithEvents txtFlashFix As New System.Windows.Forms.TextBox
    Private WithEvents btnFlFixNext As New System.Windows.Forms.Button
    Private LabelFlashFixture As New System.Windows.Forms.Label
    Private tpgFlashOutput As New System.Windows.Forms.TabPage
    Private panFlashOutput As New System.Windows.Forms.Panel
    Private WithEvents txtFlashOutput As New System.Windows.Forms.TextBox
    Private WithEvents btnFlOutNext As New System.Windows.Forms.Button
    Private WithEvents btnFlOutPrev As New System.Windows.Forms.Button
    Private WithEvents btnFlOut As New System.Windows.Forms.Button
    Private LabelOutput As New System.Windows.Forms.Label
    Private ButtonPanel As New System.Windows.Forms.Panel
End Class
