Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.menuMain = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.tabSelect = New System.Windows.Forms.TabControl()
        Me.tabPageChan = New System.Windows.Forms.TabPage()
        Me.panChan = New System.Windows.Forms.Panel()
        Me.btnChanDimmer = New System.Windows.Forms.Button()
        Me.lblLevel = New System.Windows.Forms.Label()
        Me.txtChanLev = New System.Windows.Forms.TextBox()
        Me.lblChanAt = New System.Windows.Forms.Label()
        Me.txtChan = New System.Windows.Forms.TextBox()
        Me.taPageGrid = New System.Windows.Forms.TabPage()
        Me.panGrid = New System.Windows.Forms.Panel()
        Me.bntGridDimmer = New System.Windows.Forms.Button()
        Me.bntGridChannel = New System.Windows.Forms.Button()
        Me.bntGridRight = New System.Windows.Forms.Button()
        Me.bntGridLeft = New System.Windows.Forms.Button()
        Me.tabPageCue = New System.Windows.Forms.TabPage()
        Me.panCue = New System.Windows.Forms.Panel()
        Me.pxbLock = New System.Windows.Forms.PictureBox()
        Me.lsvPlaybacks = New System.Windows.Forms.ListView()
        Me.colPlayback = New System.Windows.Forms.ColumnHeader()
        Me.colCurrent = New System.Windows.Forms.ColumnHeader()
        Me.colNex = New System.Windows.Forms.ColumnHeader()
        Me.lsvCues = New System.Windows.Forms.ListView()
        Me.colHeadCue = New System.Windows.Forms.ColumnHeader()
        Me.colHeadLabel = New System.Windows.Forms.ColumnHeader()
        Me.imgCue = New System.Windows.Forms.ImageList()
        Me.tabPageSub = New System.Windows.Forms.TabPage()
        Me.panSub = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblSubTxt6 = New System.Windows.Forms.Label()
        Me.lblSubTxt5 = New System.Windows.Forms.Label()
        Me.lblSubTxt4 = New System.Windows.Forms.Label()
        Me.lblSubTxt3 = New System.Windows.Forms.Label()
        Me.lblSubTxt2 = New System.Windows.Forms.Label()
        Me.lblSubTxt1 = New System.Windows.Forms.Label()
        Me.lblSubPage = New System.Windows.Forms.Label()
        Me.cboSubPage = New System.Windows.Forms.ComboBox()
        Me.btnSubForward = New System.Windows.Forms.Button()
        Me.btnSubBack = New System.Windows.Forms.Button()
        Me.tabPageFkey = New System.Windows.Forms.TabPage()
        Me.panFKey = New System.Windows.Forms.Panel()
        Me.cboFKpage = New System.Windows.Forms.ComboBox()
        Me.lblPage = New System.Windows.Forms.Label()
        Me.btnFkeyForward = New System.Windows.Forms.Button()
        Me.btnFKeyBack = New System.Windows.Forms.Button()
        Me.TabPageCheck = New System.Windows.Forms.TabPage()
        Me.tabCheck = New System.Windows.Forms.TabControl()
        Me.tpgCheck = New System.Windows.Forms.TabPage()
        Me.panCheckFixture = New System.Windows.Forms.Panel()
        Me.cboAdvTime = New System.Windows.Forms.ComboBox()
        Me.chkAutoAdv = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnChkNext = New System.Windows.Forms.Button()
        Me.btnChkPre = New System.Windows.Forms.Button()
        Me.btnFixON = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtFixture = New System.Windows.Forms.TextBox()
        Me.cboHi = New System.Windows.Forms.ComboBox()
        Me.cboLow = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tpgFlashFixture = New System.Windows.Forms.TabPage()
        Me.pnaFlashFixture = New System.Windows.Forms.Panel()
        Me.btnFlFixFlash = New System.Windows.Forms.Button()
        Me.btnFlFixPrev = New System.Windows.Forms.Button()
        Me.txtFlashFix = New System.Windows.Forms.TextBox()
        Me.btnFlFixNext = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tpgFlashOutput = New System.Windows.Forms.TabPage()
        Me.panFlashOutput = New System.Windows.Forms.Panel()
        Me.txtFlashOutput = New System.Windows.Forms.TextBox()
        Me.btnFlOutNext = New System.Windows.Forms.Button()
        Me.btnFlOutPrev = New System.Windows.Forms.Button()
        Me.btnFlOut = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tabPageSetup = New System.Windows.Forms.TabPage()
        Me.PictureBoxMarquee = New System.Windows.Forms.PictureBox()
        Me.PictureBoxPalette = New System.Windows.Forms.PictureBox()
        Me.tbxSetupIP = New System.Windows.Forms.TextBox()
        Me.labMarquee = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.LblWarning = New System.Windows.Forms.Label()
        Me.btxSetupApply = New System.Windows.Forms.Button()
        Me.lblSetupMessage = New System.Windows.Forms.Label()
        Me.lblSetupIP = New System.Windows.Forms.Label()
        Me.timeRequest = New System.Windows.Forms.Timer()
        Me.ImgLst = New System.Windows.Forms.ImageList()
        Me.SIP = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.ImageListNormal = New System.Windows.Forms.ImageList()
        Me.ImageListLong = New System.Windows.Forms.ImageList()
        Me.imgLock = New System.Windows.Forms.ImageList()
        Me.imgCheck = New System.Windows.Forms.ImageList()
        Me.tabSelect.SuspendLayout()
        Me.tabPageChan.SuspendLayout()
        Me.panChan.SuspendLayout()
        Me.taPageGrid.SuspendLayout()
        Me.panGrid.SuspendLayout()
        Me.tabPageCue.SuspendLayout()
        Me.panCue.SuspendLayout()
        Me.tabPageSub.SuspendLayout()
        Me.panSub.SuspendLayout()
        Me.tabPageFkey.SuspendLayout()
        Me.panFKey.SuspendLayout()
        Me.TabPageCheck.SuspendLayout()
        Me.tabCheck.SuspendLayout()
        Me.tpgCheck.SuspendLayout()
        Me.panCheckFixture.SuspendLayout()
        Me.tpgFlashFixture.SuspendLayout()
        Me.pnaFlashFixture.SuspendLayout()
        Me.tpgFlashOutput.SuspendLayout()
        Me.panFlashOutput.SuspendLayout()
        Me.tabPageSetup.SuspendLayout()
        Me.SuspendLayout()
        '
        'menuMain
        '
        Me.menuMain.MenuItems.Add(Me.MenuItem1)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.MenuItem2)
        Me.MenuItem1.Text = "Offline"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = ""
        '
        'tabSelect
        '
        Me.tabSelect.Controls.Add(Me.tabPageChan)
        Me.tabSelect.Controls.Add(Me.taPageGrid)
        Me.tabSelect.Controls.Add(Me.tabPageCue)
        Me.tabSelect.Controls.Add(Me.tabPageSub)
        Me.tabSelect.Controls.Add(Me.tabPageFkey)
        Me.tabSelect.Controls.Add(Me.TabPageCheck)
        Me.tabSelect.Controls.Add(Me.tabPageSetup)
        Me.tabSelect.Location = New System.Drawing.Point(0, 0)
        Me.tabSelect.Name = "tabSelect"
        Me.tabSelect.SelectedIndex = 0
        Me.tabSelect.Size = New System.Drawing.Size(240, 272)
        Me.tabSelect.TabIndex = 0
        '
        'tabPageChan
        '
        Me.tabPageChan.Controls.Add(Me.panChan)
        Me.tabPageChan.Location = New System.Drawing.Point(0, 0)
        Me.tabPageChan.Name = "tabPageChan"
        Me.tabPageChan.Size = New System.Drawing.Size(240, 249)
        Me.tabPageChan.Text = "Fix"
        '
        'panChan
        '
        Me.panChan.BackColor = System.Drawing.Color.Black
        Me.panChan.Controls.Add(Me.btnChanDimmer)
        Me.panChan.Controls.Add(Me.lblLevel)
        Me.panChan.Controls.Add(Me.txtChanLev)
        Me.panChan.Controls.Add(Me.lblChanAt)
        Me.panChan.Controls.Add(Me.txtChan)
        Me.panChan.Location = New System.Drawing.Point(0, 0)
        Me.panChan.Name = "panChan"
        Me.panChan.Size = New System.Drawing.Size(240, 246)
        '
        'btnChanDimmer
        '
        Me.btnChanDimmer.Location = New System.Drawing.Point(173, 4)
        Me.btnChanDimmer.Name = "btnChanDimmer"
        Me.btnChanDimmer.Size = New System.Drawing.Size(64, 20)
        Me.btnChanDimmer.TabIndex = 0
        Me.btnChanDimmer.Text = "Units"
        Me.btnChanDimmer.Visible = False
        '
        'lblLevel
        '
        Me.lblLevel.ForeColor = System.Drawing.Color.White
        Me.lblLevel.Location = New System.Drawing.Point(3, 4)
        Me.lblLevel.Name = "lblLevel"
        Me.lblLevel.Size = New System.Drawing.Size(168, 20)
        '
        'txtChanLev
        '
        Me.txtChanLev.Location = New System.Drawing.Point(190, 24)
        Me.txtChanLev.Name = "txtChanLev"
        Me.txtChanLev.Size = New System.Drawing.Size(35, 21)
        Me.txtChanLev.TabIndex = 2
        '
        'lblChanAt
        '
        Me.lblChanAt.Location = New System.Drawing.Point(162, 29)
        Me.lblChanAt.Name = "lblChanAt"
        Me.lblChanAt.Size = New System.Drawing.Size(25, 16)
        Me.lblChanAt.Text = "At"
        Me.lblChanAt.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtChan
        '
        Me.txtChan.Location = New System.Drawing.Point(5, 24)
        Me.txtChan.Name = "txtChan"
        Me.txtChan.Size = New System.Drawing.Size(155, 21)
        Me.txtChan.TabIndex = 4
        '
        'taPageGrid
        '
        Me.taPageGrid.Controls.Add(Me.panGrid)
        Me.taPageGrid.Location = New System.Drawing.Point(0, 0)
        Me.taPageGrid.Name = "taPageGrid"
        Me.taPageGrid.Size = New System.Drawing.Size(232, 246)
        Me.taPageGrid.Text = "Grid"
        '
        'panGrid
        '
        Me.panGrid.BackColor = System.Drawing.Color.Black
        Me.panGrid.Controls.Add(Me.bntGridDimmer)
        Me.panGrid.Controls.Add(Me.bntGridChannel)
        Me.panGrid.Controls.Add(Me.bntGridRight)
        Me.panGrid.Controls.Add(Me.bntGridLeft)
        Me.panGrid.Location = New System.Drawing.Point(0, 0)
        Me.panGrid.Name = "panGrid"
        Me.panGrid.Size = New System.Drawing.Size(240, 246)
        '
        'bntGridDimmer
        '
        Me.bntGridDimmer.BackColor = System.Drawing.Color.Black
        Me.bntGridDimmer.ForeColor = System.Drawing.Color.Orange
        Me.bntGridDimmer.Location = New System.Drawing.Point(120, 216)
        Me.bntGridDimmer.Name = "bntGridDimmer"
        Me.bntGridDimmer.Size = New System.Drawing.Size(64, 20)
        Me.bntGridDimmer.TabIndex = 0
        Me.bntGridDimmer.Text = "Outputs"
        '
        'bntGridChannel
        '
        Me.bntGridChannel.BackColor = System.Drawing.Color.Black
        Me.bntGridChannel.ForeColor = System.Drawing.Color.Orange
        Me.bntGridChannel.Location = New System.Drawing.Point(48, 216)
        Me.bntGridChannel.Name = "bntGridChannel"
        Me.bntGridChannel.Size = New System.Drawing.Size(64, 20)
        Me.bntGridChannel.TabIndex = 1
        Me.bntGridChannel.Text = "Channels"
        '
        'bntGridRight
        '
        Me.bntGridRight.BackColor = System.Drawing.Color.Black
        Me.bntGridRight.ForeColor = System.Drawing.Color.Orange
        Me.bntGridRight.Location = New System.Drawing.Point(192, 216)
        Me.bntGridRight.Name = "bntGridRight"
        Me.bntGridRight.Size = New System.Drawing.Size(32, 20)
        Me.bntGridRight.TabIndex = 2
        Me.bntGridRight.Text = ">>"
        '
        'bntGridLeft
        '
        Me.bntGridLeft.BackColor = System.Drawing.Color.Black
        Me.bntGridLeft.ForeColor = System.Drawing.Color.Orange
        Me.bntGridLeft.Location = New System.Drawing.Point(8, 216)
        Me.bntGridLeft.Name = "bntGridLeft"
        Me.bntGridLeft.Size = New System.Drawing.Size(32, 20)
        Me.bntGridLeft.TabIndex = 3
        Me.bntGridLeft.Text = "<<"
        '
        'tabPageCue
        '
        Me.tabPageCue.Controls.Add(Me.panCue)
        Me.tabPageCue.Location = New System.Drawing.Point(0, 0)
        Me.tabPageCue.Name = "tabPageCue"
        Me.tabPageCue.Size = New System.Drawing.Size(232, 246)
        Me.tabPageCue.Text = "Cue"
        '
        'panCue
        '
        Me.panCue.BackColor = System.Drawing.Color.Black
        Me.panCue.Controls.Add(Me.pxbLock)
        Me.panCue.Controls.Add(Me.lsvPlaybacks)
        Me.panCue.Controls.Add(Me.lsvCues)
        Me.panCue.Location = New System.Drawing.Point(0, 0)
        Me.panCue.Name = "panCue"
        Me.panCue.Size = New System.Drawing.Size(240, 246)
        '
        'pxbLock
        '
        Me.pxbLock.Location = New System.Drawing.Point(0, 72)
        Me.pxbLock.Name = "pxbLock"
        Me.pxbLock.Size = New System.Drawing.Size(18, 18)
        '
        'lsvPlaybacks
        '
        Me.lsvPlaybacks.BackColor = System.Drawing.Color.Black
        Me.lsvPlaybacks.ForeColor = System.Drawing.Color.Orange
        Me.lsvPlaybacks.Columns.Add(Me.colPlayback)
        Me.lsvPlaybacks.Columns.Add(Me.colCurrent)
        Me.lsvPlaybacks.Columns.Add(Me.colNex)
        Me.lsvPlaybacks.FullRowSelect = True
        Me.lsvPlaybacks.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lsvPlaybacks.Location = New System.Drawing.Point(0, 0)
        Me.lsvPlaybacks.Name = "lsvPlaybacks"
        Me.lsvPlaybacks.Size = New System.Drawing.Size(240, 72)
        Me.lsvPlaybacks.TabIndex = 1
        Me.lsvPlaybacks.View = System.Windows.Forms.View.Details
        '
        'colPlayback
        '
        Me.colPlayback.Text = "Playback"
        Me.colPlayback.Width = 65
        '
        'colCurrent
        '
        Me.colCurrent.Text = "Current"
        Me.colCurrent.Width = 80
        '
        'colNex
        '
        Me.colNex.Text = "Next"
        Me.colNex.Width = 79
        '
        'lsvCues
        '
        Me.lsvCues.BackColor = System.Drawing.Color.Black
        Me.lsvCues.Columns.Add(Me.colHeadCue)
        Me.lsvCues.Columns.Add(Me.colHeadLabel)
        Me.lsvCues.ForeColor = System.Drawing.Color.Orange
        Me.lsvCues.FullRowSelect = True
        Me.lsvCues.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lsvCues.Location = New System.Drawing.Point(0, 71)
        Me.lsvCues.Name = "lsvCues"
        Me.lsvCues.Size = New System.Drawing.Size(162, 176)
        Me.lsvCues.SmallImageList = Me.imgCue
        Me.lsvCues.TabIndex = 2
        Me.lsvCues.View = System.Windows.Forms.View.Details
        '
        'colHeadCue
        '
        Me.colHeadCue.Text = "     Cue"
        Me.colHeadCue.Width = 60
        '
        'colHeadLabel
        '
        Me.colHeadLabel.Text = "Label"
        Me.colHeadLabel.Width = 86
        '
        'imgCue
        '
        Me.imgCue.ImageSize = New System.Drawing.Size(24, 16)
        Me.imgCue.Images.Clear()
        Me.imgCue.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.imgCue.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.imgCue.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.imgCue.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.imgCue.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Image))
        Me.imgCue.Images.Add(CType(resources.GetObject("resource5"), System.Drawing.Image))
        Me.imgCue.Images.Add(CType(resources.GetObject("resource6"), System.Drawing.Image))
        Me.imgCue.Images.Add(CType(resources.GetObject("resource7"), System.Drawing.Image))
        Me.imgCue.Images.Add(CType(resources.GetObject("resource8"), System.Drawing.Image))
        Me.imgCue.Images.Add(CType(resources.GetObject("resource9"), System.Drawing.Image))
        Me.imgCue.Images.Add(CType(resources.GetObject("resource10"), System.Drawing.Image))
        Me.imgCue.Images.Add(CType(resources.GetObject("resource11"), System.Drawing.Image))
        '
        'tabPageSub
        '
        Me.tabPageSub.Controls.Add(Me.panSub)
        Me.tabPageSub.Location = New System.Drawing.Point(0, 0)
        Me.tabPageSub.Name = "tabPageSub"
        Me.tabPageSub.Size = New System.Drawing.Size(232, 246)
        Me.tabPageSub.Text = " Subs"
        '
        'panSub
        '
        Me.panSub.BackColor = System.Drawing.Color.Black
        Me.panSub.Controls.Add(Me.Label1)
        Me.panSub.Controls.Add(Me.lblSubTxt6)
        Me.panSub.Controls.Add(Me.lblSubTxt5)
        Me.panSub.Controls.Add(Me.lblSubTxt4)
        Me.panSub.Controls.Add(Me.lblSubTxt3)
        Me.panSub.Controls.Add(Me.lblSubTxt2)
        Me.panSub.Controls.Add(Me.lblSubTxt1)
        Me.panSub.Controls.Add(Me.lblSubPage)
        Me.panSub.Controls.Add(Me.cboSubPage)
        Me.panSub.Controls.Add(Me.btnSubForward)
        Me.panSub.Controls.Add(Me.btnSubBack)
        Me.panSub.Location = New System.Drawing.Point(0, 0)
        Me.panSub.Name = "panSub"
        Me.panSub.Size = New System.Drawing.Size(240, 246)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(176, 204)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        '
        'lblSubTxt6
        '
        Me.lblSubTxt6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblSubTxt6.ForeColor = System.Drawing.Color.Orange
        Me.lblSubTxt6.Location = New System.Drawing.Point(200, 0)
        Me.lblSubTxt6.Name = "lblSubTxt6"
        Me.lblSubTxt6.Size = New System.Drawing.Size(38, 24)
        Me.lblSubTxt6.Text = "   ---"
        Me.lblSubTxt6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSubTxt5
        '
        Me.lblSubTxt5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblSubTxt5.ForeColor = System.Drawing.Color.Orange
        Me.lblSubTxt5.Location = New System.Drawing.Point(160, 0)
        Me.lblSubTxt5.Name = "lblSubTxt5"
        Me.lblSubTxt5.Size = New System.Drawing.Size(38, 24)
        Me.lblSubTxt5.Text = "   ---"
        Me.lblSubTxt5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSubTxt4
        '
        Me.lblSubTxt4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblSubTxt4.ForeColor = System.Drawing.Color.Orange
        Me.lblSubTxt4.Location = New System.Drawing.Point(120, 0)
        Me.lblSubTxt4.Name = "lblSubTxt4"
        Me.lblSubTxt4.Size = New System.Drawing.Size(38, 24)
        Me.lblSubTxt4.Text = "   ---"
        Me.lblSubTxt4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSubTxt3
        '
        Me.lblSubTxt3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblSubTxt3.ForeColor = System.Drawing.Color.Orange
        Me.lblSubTxt3.Location = New System.Drawing.Point(80, 0)
        Me.lblSubTxt3.Name = "lblSubTxt3"
        Me.lblSubTxt3.Size = New System.Drawing.Size(38, 24)
        Me.lblSubTxt3.Text = "   ---"
        Me.lblSubTxt3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSubTxt2
        '
        Me.lblSubTxt2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblSubTxt2.ForeColor = System.Drawing.Color.Orange
        Me.lblSubTxt2.Location = New System.Drawing.Point(40, 0)
        Me.lblSubTxt2.Name = "lblSubTxt2"
        Me.lblSubTxt2.Size = New System.Drawing.Size(38, 24)
        Me.lblSubTxt2.Text = "   ---"
        Me.lblSubTxt2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSubTxt1
        '
        Me.lblSubTxt1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblSubTxt1.ForeColor = System.Drawing.Color.Orange
        Me.lblSubTxt1.Location = New System.Drawing.Point(0, 0)
        Me.lblSubTxt1.Name = "lblSubTxt1"
        Me.lblSubTxt1.Size = New System.Drawing.Size(38, 24)
        Me.lblSubTxt1.Text = "   ---"
        Me.lblSubTxt1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSubPage
        '
        Me.lblSubPage.Location = New System.Drawing.Point(48, 205)
        Me.lblSubPage.Name = "lblSubPage"
        Me.lblSubPage.Size = New System.Drawing.Size(128, 16)
        Me.lblSubPage.Text = "Submaster Page"
        Me.lblSubPage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cboSubPage
        '
        Me.cboSubPage.BackColor = System.Drawing.Color.Black
        Me.cboSubPage.ForeColor = System.Drawing.Color.Orange
        Me.cboSubPage.Location = New System.Drawing.Point(54, 221)
        Me.cboSubPage.Name = "cboSubPage"
        Me.cboSubPage.Size = New System.Drawing.Size(120, 22)
        Me.cboSubPage.TabIndex = 8
        '
        'btnSubForward
        '
        Me.btnSubForward.BackColor = System.Drawing.Color.Black
        Me.btnSubForward.ForeColor = System.Drawing.Color.Orange
        Me.btnSubForward.Location = New System.Drawing.Point(184, 221)
        Me.btnSubForward.Name = "btnSubForward"
        Me.btnSubForward.Size = New System.Drawing.Size(40, 20)
        Me.btnSubForward.TabIndex = 9
        Me.btnSubForward.Text = ">>"
        '
        'btnSubBack
        '
        Me.btnSubBack.BackColor = System.Drawing.Color.Black
        Me.btnSubBack.ForeColor = System.Drawing.Color.Orange
        Me.btnSubBack.Location = New System.Drawing.Point(8, 221)
        Me.btnSubBack.Name = "btnSubBack"
        Me.btnSubBack.Size = New System.Drawing.Size(40, 20)
        Me.btnSubBack.TabIndex = 10
        Me.btnSubBack.Text = "<<"
        '
        'tabPageFkey
        '
        Me.tabPageFkey.Controls.Add(Me.panFKey)
        Me.tabPageFkey.Location = New System.Drawing.Point(0, 0)
        Me.tabPageFkey.Name = "tabPageFkey"
        Me.tabPageFkey.Size = New System.Drawing.Size(232, 246)
        Me.tabPageFkey.Text = "Macro"
        '
        'panFKey
        '
        Me.panFKey.BackColor = System.Drawing.Color.Black
        Me.panFKey.Controls.Add(Me.cboFKpage)
        Me.panFKey.Controls.Add(Me.lblPage)
        Me.panFKey.Controls.Add(Me.btnFkeyForward)
        Me.panFKey.Controls.Add(Me.btnFKeyBack)
        Me.panFKey.Location = New System.Drawing.Point(0, 0)
        Me.panFKey.Name = "panFKey"
        Me.panFKey.Size = New System.Drawing.Size(240, 246)
        '
        'cboFKpage
        '
        Me.cboFKpage.Location = New System.Drawing.Point(54, 216)
        Me.cboFKpage.Name = "cboFKpage"
        Me.cboFKpage.Size = New System.Drawing.Size(120, 22)
        Me.cboFKpage.TabIndex = 0
        '
        'lblPage
        '
        Me.lblPage.Location = New System.Drawing.Point(56, 200)
        Me.lblPage.Name = "lblPage"
        Me.lblPage.Size = New System.Drawing.Size(120, 20)
        Me.lblPage.Text = "Variable Page"
        Me.lblPage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnFkeyForward
        '
        Me.btnFkeyForward.Location = New System.Drawing.Point(184, 216)
        Me.btnFkeyForward.Name = "btnFkeyForward"
        Me.btnFkeyForward.Size = New System.Drawing.Size(40, 20)
        Me.btnFkeyForward.TabIndex = 2
        Me.btnFkeyForward.Text = ">>"
        Me.btnFkeyForward.Visible = False
        '
        'btnFKeyBack
        '
        Me.btnFKeyBack.Location = New System.Drawing.Point(8, 216)
        Me.btnFKeyBack.Name = "btnFKeyBack"
        Me.btnFKeyBack.Size = New System.Drawing.Size(40, 20)
        Me.btnFKeyBack.TabIndex = 3
        Me.btnFKeyBack.Text = "<<"
        Me.btnFKeyBack.Visible = False
        '
        'TabPageCheck
        '
        Me.TabPageCheck.BackColor = System.Drawing.Color.Black
        Me.TabPageCheck.Controls.Add(Me.tabCheck)
        Me.TabPageCheck.Location = New System.Drawing.Point(0, 0)
        Me.TabPageCheck.Name = "TabPageCheck"
        Me.TabPageCheck.Size = New System.Drawing.Size(232, 246)
        Me.TabPageCheck.Text = "Chk"
        '
        'tabCheck
        '
        Me.tabCheck.Controls.Add(Me.tpgCheck)
        Me.tabCheck.Controls.Add(Me.tpgFlashFixture)
        Me.tabCheck.Controls.Add(Me.tpgFlashOutput)
        Me.tabCheck.Location = New System.Drawing.Point(0, 0)
        Me.tabCheck.Name = "tabCheck"
        Me.tabCheck.SelectedIndex = 0
        Me.tabCheck.Size = New System.Drawing.Size(232, 145)
        Me.tabCheck.TabIndex = 0
        '
        'tpgCheck
        '
        Me.tpgCheck.Controls.Add(Me.panCheckFixture)
        Me.tpgCheck.Location = New System.Drawing.Point(0, 0)
        Me.tpgCheck.Name = "tpgCheck"
        Me.tpgCheck.Size = New System.Drawing.Size(232, 122)
        Me.tpgCheck.Text = "Check Fixture"
        '
        'panCheckFixture
        '
        Me.panCheckFixture.BackColor = System.Drawing.Color.Black
        Me.panCheckFixture.Controls.Add(Me.cboAdvTime)
        Me.panCheckFixture.Controls.Add(Me.chkAutoAdv)
        Me.panCheckFixture.Controls.Add(Me.Label2)
        Me.panCheckFixture.Controls.Add(Me.btnChkNext)
        Me.panCheckFixture.Controls.Add(Me.btnChkPre)
        Me.panCheckFixture.Controls.Add(Me.btnFixON)
        Me.panCheckFixture.Controls.Add(Me.Label4)
        Me.panCheckFixture.Controls.Add(Me.txtFixture)
        Me.panCheckFixture.Controls.Add(Me.cboHi)
        Me.panCheckFixture.Controls.Add(Me.cboLow)
        Me.panCheckFixture.Controls.Add(Me.Label3)
        Me.panCheckFixture.Location = New System.Drawing.Point(0, 0)
        Me.panCheckFixture.Name = "panCheckFixture"
        Me.panCheckFixture.Size = New System.Drawing.Size(240, 140)
        '
        'cboAdvTime
        '
        Me.cboAdvTime.Items.Add("1 sec")
        Me.cboAdvTime.Items.Add("2 sec")
        Me.cboAdvTime.Items.Add("3 sec")
        Me.cboAdvTime.Items.Add("4 sec")
        Me.cboAdvTime.Items.Add("5 sec")
        Me.cboAdvTime.Items.Add("7 sec")
        Me.cboAdvTime.Items.Add("10 sec")
        Me.cboAdvTime.Items.Add("15 sec")
        Me.cboAdvTime.Location = New System.Drawing.Point(144, 64)
        Me.cboAdvTime.Name = "cboAdvTime"
        Me.cboAdvTime.Size = New System.Drawing.Size(72, 22)
        Me.cboAdvTime.TabIndex = 0
        '
        'chkAutoAdv
        '
        Me.chkAutoAdv.Location = New System.Drawing.Point(8, 66)
        Me.chkAutoAdv.Name = "chkAutoAdv"
        Me.chkAutoAdv.Size = New System.Drawing.Size(136, 20)
        Me.chkAutoAdv.TabIndex = 1
        Me.chkAutoAdv.Text = "Auto Advance Time:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 91)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 23)
        Me.Label2.Text = "Low "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnChkNext
        '
        Me.btnChkNext.Location = New System.Drawing.Point(112, 36)
        Me.btnChkNext.Name = "btnChkNext"
        Me.btnChkNext.Size = New System.Drawing.Size(104, 24)
        Me.btnChkNext.TabIndex = 3
        Me.btnChkNext.Text = "Check Next"
        '
        'btnChkPre
        '
        Me.btnChkPre.Location = New System.Drawing.Point(8, 36)
        Me.btnChkPre.Name = "btnChkPre"
        Me.btnChkPre.Size = New System.Drawing.Size(104, 24)
        Me.btnChkPre.TabIndex = 4
        Me.btnChkPre.Text = "Check Previous"
        '
        'btnFixON
        '
        Me.btnFixON.Location = New System.Drawing.Point(128, 8)
        Me.btnFixON.Name = "btnFixON"
        Me.btnFixON.Size = New System.Drawing.Size(72, 24)
        Me.btnFixON.TabIndex = 5
        Me.btnFixON.Text = "Check"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 24)
        Me.Label4.Text = "Fixture:"
        '
        'txtFixture
        '
        Me.txtFixture.Location = New System.Drawing.Point(56, 8)
        Me.txtFixture.Name = "txtFixture"
        Me.txtFixture.Size = New System.Drawing.Size(64, 21)
        Me.txtFixture.TabIndex = 7
        Me.txtFixture.Text = "1"
        '
        'cboHi
        '
        Me.cboHi.Items.Add("20%")
        Me.cboHi.Items.Add("40%")
        Me.cboHi.Items.Add("60%")
        Me.cboHi.Items.Add("80%")
        Me.cboHi.Items.Add("Full")
        Me.cboHi.Location = New System.Drawing.Point(112, 92)
        Me.cboHi.Name = "cboHi"
        Me.cboHi.Size = New System.Drawing.Size(64, 22)
        Me.cboHi.TabIndex = 8
        '
        'cboLow
        '
        Me.cboLow.Items.Add("Off")
        Me.cboLow.Items.Add("20%")
        Me.cboLow.Items.Add("40%")
        Me.cboLow.Items.Add("60%")
        Me.cboLow.Items.Add("80%")
        Me.cboLow.Location = New System.Drawing.Point(40, 92)
        Me.cboLow.Name = "cboLow"
        Me.cboLow.Size = New System.Drawing.Size(64, 22)
        Me.cboLow.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(176, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 23)
        Me.Label3.Text = " Hi"
        '
        'tpgFlashFixture
        '
        Me.tpgFlashFixture.Controls.Add(Me.pnaFlashFixture)
        Me.tpgFlashFixture.Location = New System.Drawing.Point(0, 0)
        Me.tpgFlashFixture.Name = "tpgFlashFixture"
        Me.tpgFlashFixture.Size = New System.Drawing.Size(232, 119)
        Me.tpgFlashFixture.Text = "Flash Fixture"
        '
        'pnaFlashFixture
        '
        Me.pnaFlashFixture.BackColor = System.Drawing.Color.Black
        Me.pnaFlashFixture.Controls.Add(Me.btnFlFixFlash)
        Me.pnaFlashFixture.Controls.Add(Me.btnFlFixPrev)
        Me.pnaFlashFixture.Controls.Add(Me.txtFlashFix)
        Me.pnaFlashFixture.Controls.Add(Me.btnFlFixNext)
        Me.pnaFlashFixture.Controls.Add(Me.Label5)
        Me.pnaFlashFixture.Location = New System.Drawing.Point(0, 0)
        Me.pnaFlashFixture.Name = "pnaFlashFixture"
        Me.pnaFlashFixture.Size = New System.Drawing.Size(240, 140)
        '
        'btnFlFixFlash
        '
        Me.btnFlFixFlash.Location = New System.Drawing.Point(72, 40)
        Me.btnFlFixFlash.Name = "btnFlFixFlash"
        Me.btnFlFixFlash.Size = New System.Drawing.Size(64, 24)
        Me.btnFlFixFlash.TabIndex = 0
        Me.btnFlFixFlash.Text = "Flash"
        '
        'btnFlFixPrev
        '
        Me.btnFlFixPrev.Location = New System.Drawing.Point(8, 80)
        Me.btnFlFixPrev.Name = "btnFlFixPrev"
        Me.btnFlFixPrev.Size = New System.Drawing.Size(96, 24)
        Me.btnFlFixPrev.TabIndex = 1
        Me.btnFlFixPrev.Text = "Flash Previous"
        '
        'txtFlashFix
        '
        Me.txtFlashFix.Location = New System.Drawing.Point(72, 8)
        Me.txtFlashFix.Name = "txtFlashFix"
        Me.txtFlashFix.Size = New System.Drawing.Size(64, 21)
        Me.txtFlashFix.TabIndex = 2
        Me.txtFlashFix.Text = "1"
        '
        'btnFlFixNext
        '
        Me.btnFlFixNext.Location = New System.Drawing.Point(112, 80)
        Me.btnFlFixNext.Name = "btnFlFixNext"
        Me.btnFlFixNext.Size = New System.Drawing.Size(96, 24)
        Me.btnFlFixNext.TabIndex = 3
        Me.btnFlFixNext.Text = "Flash Next"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 24)
        Me.Label5.Text = "Fixture:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tpgFlashOutput
        '
        Me.tpgFlashOutput.Controls.Add(Me.panFlashOutput)
        Me.tpgFlashOutput.Location = New System.Drawing.Point(0, 0)
        Me.tpgFlashOutput.Name = "tpgFlashOutput"
        Me.tpgFlashOutput.Size = New System.Drawing.Size(232, 119)
        Me.tpgFlashOutput.Text = "Flash Output"
        '
        'panFlashOutput
        '
        Me.panFlashOutput.BackColor = System.Drawing.Color.Black
        Me.panFlashOutput.Controls.Add(Me.txtFlashOutput)
        Me.panFlashOutput.Controls.Add(Me.btnFlOutNext)
        Me.panFlashOutput.Controls.Add(Me.btnFlOutPrev)
        Me.panFlashOutput.Controls.Add(Me.btnFlOut)
        Me.panFlashOutput.Controls.Add(Me.Label6)
        Me.panFlashOutput.Location = New System.Drawing.Point(0, 0)
        Me.panFlashOutput.Name = "panFlashOutput"
        Me.panFlashOutput.Size = New System.Drawing.Size(240, 140)
        '
        'txtFlashOutput
        '
        Me.txtFlashOutput.Location = New System.Drawing.Point(72, 8)
        Me.txtFlashOutput.Name = "txtFlashOutput"
        Me.txtFlashOutput.Size = New System.Drawing.Size(64, 21)
        Me.txtFlashOutput.TabIndex = 0
        Me.txtFlashOutput.Text = "1"
        '
        'btnFlOutNext
        '
        Me.btnFlOutNext.BackColor = System.Drawing.Color.Black
        Me.btnFlOutNext.ForeColor = System.Drawing.Color.Orange
        Me.btnFlOutNext.Location = New System.Drawing.Point(112, 80)
        Me.btnFlOutNext.Name = "btnFlOutNext"
        Me.btnFlOutNext.Size = New System.Drawing.Size(96, 24)
        Me.btnFlOutNext.TabIndex = 1
        Me.btnFlOutNext.Text = "Flash Next"
        '
        'btnFlOutPrev
        '
        Me.btnFlOutPrev.BackColor = System.Drawing.Color.Black
        Me.btnFlOutPrev.ForeColor = System.Drawing.Color.Orange
        Me.btnFlOutPrev.Location = New System.Drawing.Point(8, 80)
        Me.btnFlOutPrev.Name = "btnFlOutPrev"
        Me.btnFlOutPrev.Size = New System.Drawing.Size(96, 24)
        Me.btnFlOutPrev.TabIndex = 2
        Me.btnFlOutPrev.Text = "Flash Previous"
        '
        'btnFlOut
        '
        Me.btnFlOut.BackColor = System.Drawing.Color.Black
        Me.btnFlOut.ForeColor = System.Drawing.Color.Orange
        Me.btnFlOut.Location = New System.Drawing.Point(72, 40)
        Me.btnFlOut.Name = "btnFlOut"
        Me.btnFlOut.Size = New System.Drawing.Size(64, 24)
        Me.btnFlOut.TabIndex = 3
        Me.btnFlOut.Text = "Flash"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(24, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 24)
        Me.Label6.Text = "Output:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tabPageSetup
        '
        Me.tabPageSetup.Controls.Add(Me.PictureBoxMarquee)
        Me.tabPageSetup.Controls.Add(Me.PictureBoxPalette)
        Me.tabPageSetup.Controls.Add(Me.tbxSetupIP)
        Me.tabPageSetup.Controls.Add(Me.labMarquee)
        Me.tabPageSetup.Controls.Add(Me.lblVersion)
        Me.tabPageSetup.Controls.Add(Me.LblWarning)
        Me.tabPageSetup.Controls.Add(Me.btxSetupApply)
        Me.tabPageSetup.Controls.Add(Me.lblSetupMessage)
        Me.tabPageSetup.Controls.Add(Me.lblSetupIP)
        Me.tabPageSetup.Location = New System.Drawing.Point(0, 0)
        Me.tabPageSetup.Name = "tabPageSetup"
        Me.tabPageSetup.Size = New System.Drawing.Size(232, 246)
        Me.tabPageSetup.Text = "Set"
        '
        'PictureBoxMarquee
        '
        Me.PictureBoxMarquee.Image = CType(resources.GetObject("PictureBoxMarquee.Image"), System.Drawing.Image)
        Me.PictureBoxMarquee.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxMarquee.Name = "PictureBoxMarquee"
        Me.PictureBoxMarquee.Size = New System.Drawing.Size(240, 60)
        '
        'PictureBoxPalette
        '
        Me.PictureBoxPalette.Image = CType(resources.GetObject("PictureBoxPalette.Image"), System.Drawing.Image)
        Me.PictureBoxPalette.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxPalette.Name = "PictureBoxPalette"
        Me.PictureBoxPalette.Size = New System.Drawing.Size(240, 60)
        '
        'tbxSetupIP
        '
        Me.tbxSetupIP.Location = New System.Drawing.Point(16, 80)
        Me.tbxSetupIP.Name = "tbxSetupIP"
        Me.tbxSetupIP.Size = New System.Drawing.Size(128, 21)
        Me.tbxSetupIP.TabIndex = 2
        '
        'labMarquee
        '
        Me.labMarquee.Location = New System.Drawing.Point(8, 224)
        Me.labMarquee.Name = "labMarquee"
        Me.labMarquee.Size = New System.Drawing.Size(216, 24)
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(8, 160)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(216, 56)
        '
        'LblWarning
        '
        Me.LblWarning.ForeColor = System.Drawing.Color.Red
        Me.LblWarning.Location = New System.Drawing.Point(16, 128)
        Me.LblWarning.Name = "LblWarning"
        Me.LblWarning.Size = New System.Drawing.Size(200, 24)
        '
        'btxSetupApply
        '
        Me.btxSetupApply.Location = New System.Drawing.Point(152, 80)
        Me.btxSetupApply.Name = "btxSetupApply"
        Me.btxSetupApply.Size = New System.Drawing.Size(72, 20)
        Me.btxSetupApply.TabIndex = 6
        Me.btxSetupApply.Text = "Connect"
        '
        'lblSetupMessage
        '
        Me.lblSetupMessage.ForeColor = System.Drawing.Color.Red
        Me.lblSetupMessage.Location = New System.Drawing.Point(8, 104)
        Me.lblSetupMessage.Name = "lblSetupMessage"
        Me.lblSetupMessage.Size = New System.Drawing.Size(168, 20)
        '
        'lblSetupIP
        '
        Me.lblSetupIP.Location = New System.Drawing.Point(16, 64)
        Me.lblSetupIP.Name = "lblSetupIP"
        Me.lblSetupIP.Size = New System.Drawing.Size(200, 20)
        Me.lblSetupIP.Text = "IP Address of Console:"
        '
        'timeRequest
        '
        Me.timeRequest.Interval = 150
        '
        'ImgLst
        '
        Me.ImgLst.ImageSize = New System.Drawing.Size(48, 48)
        Me.ImgLst.Images.Clear()
        Me.ImgLst.Images.Add(CType(resources.GetObject("resource12"), System.Drawing.Image))
        Me.ImgLst.Images.Add(CType(resources.GetObject("resource13"), System.Drawing.Image))
        Me.ImgLst.Images.Add(CType(resources.GetObject("resource14"), System.Drawing.Image))
        Me.ImgLst.Images.Add(CType(resources.GetObject("resource15"), System.Drawing.Image))
        Me.ImgLst.Images.Add(CType(resources.GetObject("resource16"), System.Drawing.Image))
        Me.ImgLst.Images.Add(CType(resources.GetObject("resource17"), System.Drawing.Image))
        Me.ImgLst.Images.Add(CType(resources.GetObject("resource18"), System.Drawing.Image))
        Me.ImgLst.Images.Add(CType(resources.GetObject("resource19"), System.Drawing.Image))
        Me.ImgLst.Images.Add(CType(resources.GetObject("resource20"), System.Drawing.Image))
        Me.ImgLst.Images.Add(CType(resources.GetObject("resource21"), System.Drawing.Image))
        Me.ImgLst.Images.Add(CType(resources.GetObject("resource22"), System.Drawing.Image))
        Me.ImgLst.Images.Add(CType(resources.GetObject("resource23"), System.Drawing.Image))
        Me.ImgLst.Images.Add(CType(resources.GetObject("resource24"), System.Drawing.Image))
        Me.ImgLst.Images.Add(CType(resources.GetObject("resource25"), System.Drawing.Image))
        '
        'ImageListNormal
        '
        Me.ImageListNormal.ImageSize = New System.Drawing.Size(46, 38)
        Me.ImageListNormal.Images.Clear()
        Me.ImageListNormal.Images.Add(CType(resources.GetObject("resource26"), System.Drawing.Image))
        Me.ImageListNormal.Images.Add(CType(resources.GetObject("resource27"), System.Drawing.Image))
        Me.ImageListNormal.Images.Add(CType(resources.GetObject("resource28"), System.Drawing.Image))
        Me.ImageListNormal.Images.Add(CType(resources.GetObject("resource29"), System.Drawing.Image))
        '
        'ImageListLong
        '
        Me.ImageListLong.ImageSize = New System.Drawing.Size(72, 32)
        Me.ImageListLong.Images.Clear()
        Me.ImageListLong.Images.Add(CType(resources.GetObject("resource30"), System.Drawing.Image))
        Me.ImageListLong.Images.Add(CType(resources.GetObject("resource31"), System.Drawing.Image))
        Me.ImageListLong.Images.Add(CType(resources.GetObject("resource32"), System.Drawing.Image))
        Me.ImageListLong.Images.Add(CType(resources.GetObject("resource33"), System.Drawing.Image))
        '
        'imgLock
        '
        Me.imgLock.ImageSize = New System.Drawing.Size(18, 18)
        Me.imgLock.Images.Clear()
        Me.imgLock.Images.Add(CType(resources.GetObject("resource34"), System.Drawing.Image))
        Me.imgLock.Images.Add(CType(resources.GetObject("resource35"), System.Drawing.Image))
        '
        'imgCheck
        '
        Me.imgCheck.ImageSize = New System.Drawing.Size(80, 25)
        Me.imgCheck.Images.Clear()
        Me.imgCheck.Images.Add(CType(resources.GetObject("resource36"), System.Drawing.Image))
        Me.imgCheck.Images.Add(CType(resources.GetObject("resource37"), System.Drawing.Image))
        Me.imgCheck.Images.Add(CType(resources.GetObject("resource38"), System.Drawing.Image))
        Me.imgCheck.Images.Add(CType(resources.GetObject("resource39"), System.Drawing.Image))
        Me.imgCheck.Images.Add(CType(resources.GetObject("resource40"), System.Drawing.Image))
        Me.imgCheck.Images.Add(CType(resources.GetObject("resource41"), System.Drawing.Image))
        '
        'Form1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(240, 293)
        Me.Controls.Add(Me.tabSelect)
        Me.ForeColor = System.Drawing.Color.Orange
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.menuMain
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "RFU"
        Me.tabSelect.ResumeLayout(False)
        Me.tabPageChan.ResumeLayout(False)
        Me.panChan.ResumeLayout(False)
        Me.taPageGrid.ResumeLayout(False)
        Me.panGrid.ResumeLayout(False)
        Me.tabPageCue.ResumeLayout(False)
        Me.panCue.ResumeLayout(False)
        Me.tabPageSub.ResumeLayout(False)
        Me.panSub.ResumeLayout(False)
        Me.tabPageFkey.ResumeLayout(False)
        Me.panFKey.ResumeLayout(False)
        Me.TabPageCheck.ResumeLayout(False)
        Me.tabCheck.ResumeLayout(False)
        Me.tpgCheck.ResumeLayout(False)
        Me.panCheckFixture.ResumeLayout(False)
        Me.tpgFlashFixture.ResumeLayout(False)
        Me.pnaFlashFixture.ResumeLayout(False)
        Me.tpgFlashOutput.ResumeLayout(False)
        Me.panFlashOutput.ResumeLayout(False)
        Me.tabPageSetup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
