<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetupPanel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetupPanel))
        Me.Label1 = New System.Windows.Forms.Label
        Me.IpBox = New System.Windows.Forms.TextBox
        Me.AcrossBox = New System.Windows.Forms.TextBox
        Me.DownBox = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.InfoBox = New System.Windows.Forms.TextBox
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.InfoBox2 = New System.Windows.Forms.TextBox
        Me.ImageList1 = New System.Windows.Forms.ImageList
        Me.CopyrightLabel = New System.Windows.Forms.Label
        Me.ApplyButton = New RFU.MyButton
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 21)
        Me.Label1.Text = "Console:"
        '
        'IpBox
        '
        Me.IpBox.BackColor = System.Drawing.Color.Black
        Me.IpBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.IpBox.ForeColor = System.Drawing.Color.White
        Me.IpBox.Location = New System.Drawing.Point(63, 13)
        Me.IpBox.Name = "IpBox"
        Me.IpBox.Size = New System.Drawing.Size(145, 21)
        Me.IpBox.TabIndex = 1
        Me.IpBox.Text = "TextBox1"
        '
        'AcrossBox
        '
        Me.AcrossBox.BackColor = System.Drawing.Color.Black
        Me.AcrossBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.AcrossBox.ForeColor = System.Drawing.Color.White
        Me.AcrossBox.Location = New System.Drawing.Point(63, 55)
        Me.AcrossBox.Name = "AcrossBox"
        Me.AcrossBox.Size = New System.Drawing.Size(145, 21)
        Me.AcrossBox.TabIndex = 2
        Me.AcrossBox.Text = "TextBox1"
        '
        'DownBox
        '
        Me.DownBox.BackColor = System.Drawing.Color.Black
        Me.DownBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DownBox.ForeColor = System.Drawing.Color.White
        Me.DownBox.Location = New System.Drawing.Point(63, 82)
        Me.DownBox.Name = "DownBox"
        Me.DownBox.Size = New System.Drawing.Size(145, 21)
        Me.DownBox.TabIndex = 3
        Me.DownBox.Text = "TextBox1"
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(0, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 15)
        Me.Label2.Text = "Grid Size"
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(0, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 21)
        Me.Label3.Text = "Across"
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(0, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 21)
        Me.Label4.Text = "Down"
        '
        'InfoBox
        '
        Me.InfoBox.BackColor = System.Drawing.Color.Black
        Me.InfoBox.Enabled = False
        Me.InfoBox.ForeColor = System.Drawing.Color.White
        Me.InfoBox.Location = New System.Drawing.Point(12, 138)
        Me.InfoBox.Name = "InfoBox"
        Me.InfoBox.Size = New System.Drawing.Size(196, 21)
        Me.InfoBox.TabIndex = 10
        Me.InfoBox.Text = "TextBox3"
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'InfoBox2
        '
        Me.InfoBox2.BackColor = System.Drawing.Color.Black
        Me.InfoBox2.Enabled = False
        Me.InfoBox2.ForeColor = System.Drawing.Color.White
        Me.InfoBox2.Location = New System.Drawing.Point(12, 165)
        Me.InfoBox2.Name = "InfoBox2"
        Me.InfoBox2.Size = New System.Drawing.Size(196, 21)
        Me.InfoBox2.TabIndex = 11
        Me.InfoBox2.Text = "TextBox3"
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(40, 20)
        Me.ImageList1.Images.Clear()
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        '
        'CopyrightLabel
        '
        Me.CopyrightLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.CopyrightLabel.ForeColor = System.Drawing.Color.Orange
        Me.CopyrightLabel.Location = New System.Drawing.Point(12, 189)
        Me.CopyrightLabel.Name = "CopyrightLabel"
        Me.CopyrightLabel.Size = New System.Drawing.Size(196, 20)
        Me.CopyrightLabel.Text = "Copyright 2008 Example Devices Ltd."
        '
        'ApplyButton
        '
        Me.ApplyButton.BackColor = System.Drawing.Color.Black
        Me.ApplyButton.DownForeColor = System.Drawing.Color.Gold
        Me.ApplyButton.ForeColor = System.Drawing.Color.Orange
        Me.ApplyButton.ImageList = Me.ImageList1
        Me.ApplyButton.Location = New System.Drawing.Point(149, 109)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(59, 23)
        Me.ApplyButton.TabIndex = 12
        Me.ApplyButton.Text = "Apply"
        Me.ApplyButton.UpForeColor = System.Drawing.Color.Orange
        '
        'SetupPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.CopyrightLabel)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.InfoBox2)
        Me.Controls.Add(Me.InfoBox)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DownBox)
        Me.Controls.Add(Me.AcrossBox)
        Me.Controls.Add(Me.IpBox)
        Me.Controls.Add(Me.Label1)
        Me.ForeColor = System.Drawing.Color.Orange
        Me.Name = "SetupPanel"
        Me.Size = New System.Drawing.Size(225, 220)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents IpBox As System.Windows.Forms.TextBox
    Friend WithEvents AcrossBox As System.Windows.Forms.TextBox
    Friend WithEvents DownBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents InfoBox As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents InfoBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ApplyButton As RFU.MyButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents CopyrightLabel As System.Windows.Forms.Label

End Class
