Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class RFUPanel
    Inherits System.Windows.Forms.UserControl
#Region "Windows Form Designer generated code "
	'UserControl overrides dispose to clean up the component list
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RFUPanel))
        Me.FixturePanel = New System.Windows.Forms.Panel
        Me.GridPanel = New System.Windows.Forms.Panel
        Me.components = New System.ComponentModel.Container
        Me.ButtonImages = New System.Windows.Forms.ImageList(Me.components)
        Me.LooksButton = New RFU.MyButton
        Me.SetupButton = New RFU.MyButton
        Me.PatchButton = New RFU.MyButton
        Me.CheckButton = New RFU.MyButton
        Me.CueButton = New RFU.MyButton
        Me.GridButton = New RFU.MyButton
        Me.ChanButton = New RFU.MyButton
        Me.FixturePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'FixturePanel
        '
        Me.FixturePanel.BackColor = System.Drawing.Color.Black
        Me.FixturePanel.Controls.Add(Me.GridPanel)
        Me.FixturePanel.Location = New System.Drawing.Point(0, 0)
        Me.FixturePanel.Name = "FixturePanel"
        Me.FixturePanel.Size = New System.Drawing.Size(316, 375)
        Me.FixturePanel.Visible = False
        '
        'GridPanel
        '
        Me.GridPanel.BackColor = System.Drawing.Color.Black
        Me.GridPanel.Location = New System.Drawing.Point(0, 0)
        Me.GridPanel.Name = "GridPanel"
        Me.GridPanel.Size = New System.Drawing.Size(316, 375)
        Me.GridPanel.Visible = False
        '
        'ButtonImages
        '
        Me.ButtonImages.ImageSize = New System.Drawing.Size(40, 20)
        Me.ButtonImages.Images.Clear()
        Me.ButtonImages.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ButtonImages.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        '
        'LooksButton
        '
        Me.LooksButton.BackColor = System.Drawing.Color.Black
        Me.LooksButton.ForeColor = System.Drawing.Color.Orange
        Me.LooksButton.Location = New System.Drawing.Point(219, 381)
        Me.LooksButton.Name = "LooksButton"
        Me.LooksButton.Size = New System.Drawing.Size(35, 20)
        Me.LooksButton.TabIndex = 8
        Me.LooksButton.Text = "Looks"
        '
        'SetupButton
        '
        Me.SetupButton.BackColor = System.Drawing.Color.Black
        Me.SetupButton.ForeColor = System.Drawing.Color.Orange
        Me.SetupButton.Location = New System.Drawing.Point(178, 381)
        Me.SetupButton.Name = "SetupButton"
        Me.SetupButton.Size = New System.Drawing.Size(35, 20)
        Me.SetupButton.TabIndex = 6
        Me.SetupButton.Text = "Setup"
        '
        'PatchButton
        '
        Me.PatchButton.BackColor = System.Drawing.Color.Black
        Me.PatchButton.ForeColor = System.Drawing.Color.Orange
        Me.PatchButton.Location = New System.Drawing.Point(143, 381)
        Me.PatchButton.Name = "PatchButton"
        Me.PatchButton.Size = New System.Drawing.Size(35, 20)
        Me.PatchButton.TabIndex = 5
        Me.PatchButton.Text = "Patch"
        '
        'CheckButton
        '
        Me.CheckButton.BackColor = System.Drawing.Color.Black
        Me.CheckButton.ForeColor = System.Drawing.Color.Orange
        Me.CheckButton.Location = New System.Drawing.Point(108, 381)
        Me.CheckButton.Name = "CheckButton"
        Me.CheckButton.Size = New System.Drawing.Size(35, 20)
        Me.CheckButton.TabIndex = 4
        Me.CheckButton.Text = "Check"
        '
        'CueButton
        '
        Me.CueButton.BackColor = System.Drawing.Color.Black
        Me.CueButton.ForeColor = System.Drawing.Color.Orange
        Me.CueButton.Location = New System.Drawing.Point(73, 381)
        Me.CueButton.Name = "CueButton"
        Me.CueButton.Size = New System.Drawing.Size(35, 20)
        Me.CueButton.TabIndex = 3
        Me.CueButton.Text = "Cue"
        '
        'GridButton
        '
        Me.GridButton.BackColor = System.Drawing.Color.Black
        Me.GridButton.ForeColor = System.Drawing.Color.Orange
        Me.GridButton.Location = New System.Drawing.Point(38, 381)
        Me.GridButton.Name = "GridButton"
        Me.GridButton.Size = New System.Drawing.Size(35, 20)
        Me.GridButton.TabIndex = 2
        Me.GridButton.Text = "Grid"
        '
        'ChanButton
        '
        Me.ChanButton.BackColor = System.Drawing.Color.Black
        Me.ChanButton.ForeColor = System.Drawing.Color.Orange
        Me.ChanButton.Location = New System.Drawing.Point(3, 381)
        Me.ChanButton.Name = "ChanButton"
        Me.ChanButton.Size = New System.Drawing.Size(35, 20)
        Me.ChanButton.TabIndex = 1
        Me.ChanButton.Text = "Chan"
        '
        'RFUPanel
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.LooksButton)
        Me.Controls.Add(Me.SetupButton)
        Me.Controls.Add(Me.PatchButton)
        Me.Controls.Add(Me.CheckButton)
        Me.Controls.Add(Me.CueButton)
        Me.Controls.Add(Me.GridButton)
        Me.Controls.Add(Me.ChanButton)
        Me.Controls.Add(Me.FixturePanel)
        Me.ForeColor = System.Drawing.Color.White
        Me.Name = "RFUPanel"
        Me.Size = New System.Drawing.Size(306, 442)
        Me.FixturePanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FixturePanel As System.Windows.Forms.Panel
    Friend WithEvents GridPanel As System.Windows.Forms.Panel
    Friend WithEvents ChanButton As RFU.MyButton
    Friend WithEvents GridButton As RFU.MyButton
	Friend WithEvents CueButton As RFU.MyButton
	Friend WithEvents CheckButton As RFU.MyButton
	Friend WithEvents PatchButton As RFU.MyButton
	Friend WithEvents SetupButton As RFU.MyButton
	Friend WithEvents ButtonImages As System.Windows.Forms.ImageList
    Friend WithEvents LooksButton As RFU.MyButton
#End Region 
End Class
