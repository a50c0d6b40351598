' Declares the fields of a Windows Forms form built on the .NET Compact Framework, as the
' InputPanel type from Microsoft.WindowsCE.Forms shows. Most fields are controls declared
' WithEvents, so any handler bound to one with a Handles clause is attached when the field is
' assigned and detached when it is reassigned. The rest are plain state: untyped ArrayLists,
' flags, counters, a dictionary and two TextBox references that get no automatic event wiring.
' Only the two constants and strCueToRecord are given values, so the other references start as
' Nothing, Booleans as False and Integers as 0.
Imports System.Threading

Imports System.Net.Sockets


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend lets any code in the same assembly reach these controls, not just this class; the tab
    ''' pages below sit inside this TabControl and group the controls by page.
    ''' </summary>
    Friend WithEvents tabSelect As System.Windows.Forms.TabControl
    Friend WithEvents tabPageChan As System.Windows.Forms.TabPage
    Friend WithEvents panChan As System.Windows.Forms.Panel
    Friend WithEvents btnChanDimmer As System.Windows.Forms.Button
    Friend WithEvents lblLevel As System.Windows.Forms.Label
    Friend WithEvents txtChanLev As System.Windows.Forms.TextBox
    Friend WithEvents lblChanAt As System.Windows.Forms.Label
    Friend WithEvents txtChan As System.Windows.Forms.TextBox
    Friend WithEvents tabPageFkey As System.Windows.Forms.TabPage
    Friend WithEvents panFKey As System.Windows.Forms.Panel
    Friend WithEvents btnFkeyForward As System.Windows.Forms.Button
    Friend WithEvents btnFKeyBack As System.Windows.Forms.Button
    Friend WithEvents cboFKpage As System.Windows.Forms.ComboBox
    Friend WithEvents taPageGrid As System.Windows.Forms.TabPage
    Friend WithEvents panGrid As System.Windows.Forms.Panel
    Friend WithEvents bntGridDimmer As System.Windows.Forms.Button
    Friend WithEvents bntGridChannel As System.Windows.Forms.Button
    Friend WithEvents bntGridRight As System.Windows.Forms.Button
    Friend WithEvents bntGridLeft As System.Windows.Forms.Button
    Friend WithEvents tabPageCue As System.Windows.Forms.TabPage
    Friend WithEvents panCue As System.Windows.Forms.Panel
    Friend WithEvents tabPageSub As System.Windows.Forms.TabPage
    Friend WithEvents panSub As System.Windows.Forms.Panel
    Friend WithEvents lblSubTxt6 As System.Windows.Forms.Label
    Friend WithEvents lblSubTxt5 As System.Windows.Forms.Label
    Friend WithEvents lblSubTxt4 As System.Windows.Forms.Label
    Friend WithEvents lblSubTxt3 As System.Windows.Forms.Label
    Friend WithEvents lblSubTxt2 As System.Windows.Forms.Label
    Friend WithEvents lblSubTxt1 As System.Windows.Forms.Label
    Friend WithEvents lblSubPage As System.Windows.Forms.Label
    Friend WithEvents cboSubPage As System.Windows.Forms.ComboBox
    Friend WithEvents btnSubForward As System.Windows.Forms.Button
    Friend WithEvents btnSubBack As System.Windows.Forms.Button
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread through the message loop, so a Tick
    ''' handler can touch these controls directly but freezes the interface while it runs.
    ''' </summary>
    Friend WithEvents timeRequest As System.Windows.Forms.Timer

    ''' <summary>
    ''' Constants are substituted into each use at compile time, so changing either text means
    ''' rebuilding every use of it.
    ''' </summary>
    Private Const nameForDimmers As String = "Output"
    Private Const nameForChannels As String = "Fixture"

    ''' <summary>
    ''' An untyped ArrayList holds Object items and is Nothing until created, so an Add or Count on
    ''' it before assignment throws a NullReferenceException. The same holds for every ArrayList
    ''' below.
    ''' </summary>
    Dim ActiveFixtures As ArrayList
    Dim xx As Integer
    Dim yy As Integer

    Dim CueListHandles As ArrayList 'listing of the lists we are manageing
    Dim cueHandles As ArrayList

    ''' <summary>
    ''' These five lists are separate objects with nothing tying their lengths or indexes together,
    ''' so any code that reads one list's index in another must keep them in step itself.
    ''' </summary>
    Dim FkeyListHandles As ArrayList
    Dim FkeyHandles As ArrayList
    Dim FkeyNames As ArrayList
    Dim FkeyDown As ArrayList
    Dim fKeyType As ArrayList 'page, preset, cuelisth, channeloutput..

    ''' <summary>
    ''' A plain TextBox reference without WithEvents, so assigning a control to it wires no events
    ''' and only points at an existing box.
    ''' </summary>
    Dim txt_pt As TextBox

    Dim bClearNext As Boolean 'allows us to clear on the first number key pressed.
    ''' <summary>
    ''' These Integers start at 0 until assigned.
    ''' </summary>
    Dim iLevelStart As Integer
    Dim iFkeyStart As Integer
    Dim iTimeSlot As Integer

    ''' <summary>
    ''' This is the only state field with an initializer. It runs during construction, so unlike the
    ''' other reference fields this one does not start as Nothing.
    ''' </summary>
    Dim strCueToRecord As String = ""
    Dim bIsRecordMode As Integer

    Dim boolIsOutputMode As Boolean

    Dim id As IDictionary

    'added for the new version from here on down

    Friend WithEvents ImgLst As System.Windows.Forms.ImageList
    Friend WithEvents tbxSetupIP As System.Windows.Forms.TextBox
    Friend WithEvents lblSetupIP As System.Windows.Forms.Label
    Friend WithEvents lblSetupMessage As System.Windows.Forms.Label
    Friend WithEvents btxSetupApply As System.Windows.Forms.Button
    ''' <summary>
    ''' InputPanel is the Windows CE soft keyboard. WithEvents lets a handler catch its
    ''' EnabledChanged event, which is raised when the panel is shown or hidden.
    ''' </summary>
    Friend WithEvents SIP As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents LblWarning As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents ImageListNormal As System.Windows.Forms.ImageList
    Friend WithEvents ImageListLong As System.Windows.Forms.ImageList
    Friend WithEvents colHeadCue As System.Windows.Forms.ColumnHeader
    Friend WithEvents colHeadLabel As System.Windows.Forms.ColumnHeader
    Friend WithEvents lsvCues As System.Windows.Forms.ListView
    Friend WithEvents lsvPlaybacks As System.Windows.Forms.ListView
    Friend WithEvents colPlayback As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCurrent As System.Windows.Forms.ColumnHeader
    Friend WithEvents colNex As System.Windows.Forms.ColumnHeader
    Friend WithEvents imgCue As System.Windows.Forms.ImageList
    ''' <summary>
    ''' MainMenu is the form's menu bar. MenuItem1 and MenuItem2 raise Click for handlers bound
    ''' through WithEvents.
    ''' </summary>
    Friend WithEvents menuMain As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents lblPage As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents imgLock As System.Windows.Forms.ImageList
    Friend WithEvents pxbLock As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' This is a second TabControl, separate from tabSelect. Each TabControl keeps its own selected
    ''' page, so switching one does not move the other.
    ''' </summary>
    Friend WithEvents tabCheck As System.Windows.Forms.TabControl
    Friend WithEvents tpgCheck As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnChkNext As System.Windows.Forms.Button
    Friend WithEvents btnChkPre As System.Windows.Forms.Button
    Friend WithEvents btnFixON As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label

    Friend WithEvents tpgFlashFixture As System.Windows.Forms.TabPage
    Friend WithEvents btnFlFixNext As System.Windows.Forms.Button
    Friend WithEvents btnFlFixPrev As System.Windows.Forms.Button
    Friend WithEvents btnFlFixFlash As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tpgFlashOutput As System.Windows.Forms.TabPage
    Friend WithEvents btnFlOutNext As System.Windows.Forms.Button
    Friend WithEvents btnFlOutPrev As System.Windows.Forms.Button
    Friend WithEvents btnFlOut As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label

    Friend WithEvents TabPageCheck As System.Windows.Forms.TabPage
    Friend WithEvents tabPageSetup As System.Windows.Forms.TabPage
    Friend WithEvents txtFixture As System.Windows.Forms.TextBox
    Friend WithEvents imgCheck As System.Windows.Forms.ImageList
    Friend WithEvents cboLow As System.Windows.Forms.ComboBox
    Friend WithEvents cboHi As System.Windows.Forms.ComboBox
    Friend WithEvents txtFlashFix As System.Windows.Forms.TextBox
    Friend WithEvents txtFlashOutput As System.Windows.Forms.TextBox
    Friend WithEvents panCheckFixture As System.Windows.Forms.Panel
    Friend WithEvents pnaFlashFixture As System.Windows.Forms.Panel
    Friend WithEvents panFlashOutput As System.Windows.Forms.Panel
    Friend WithEvents chkAutoAdv As System.Windows.Forms.CheckBox
    Friend WithEvents cboAdvTime As System.Windows.Forms.ComboBox
    Friend WithEvents labMarquee As System.Windows.Forms.Label
    Friend WithEvents PictureBoxPalette As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxMarquee As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' A ContextMenu pops up its items only once it is assigned to a control's ContextMenu property
    ''' or shown from code.
    ''' </summary>
    Friend WithEvents mnuCueList As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSubPage As System.Windows.Forms.ContextMenu

    ''' <summary>
    ''' Like txt_pt, this is a TextBox reference with no event wiring of its own.
    ''' </summary>
    Dim Check_pt As TextBox

    ''' <summary>
    ''' These Booleans start False and AdvanceCnt starts at 0 until assigned.
    ''' </summary>
    Dim CheckDown As Boolean
    Dim FlashNeedsClear As Boolean
    Dim AdvanceCnt As Integer

    Dim FlFixDown As Boolean
    Dim FlOutDown As Boolean


End Class
