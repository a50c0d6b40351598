' Draws a paged grid of numbered boxes showing channel or output levels polled through
' TelnetFunctions, with page and mode buttons in a strip along the bottom tenth of the control.
' Each GridTimer tick calls DoGridTimer, which queries entries LevelStart+1 to
' LevelStart+GridWidth*GridHeight, stores the results in four parallel ArrayLists and invalidates.
' OnPaint then walks those lists and has DoOne draw each box into an off-screen bitmap. The page
' buttons move LevelStart by a whole page, and the Chan and Out toggles choose between channel
' queries, whose state bits pick the text colours, and output queries, which get blue-topped
' boxes. A query that throws or returns nothing in channel mode moves LevelStart back one page,
' which also undoes a Page + past the last data.
Imports System
Imports System.Drawing
Imports System.Collections
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class ChannelGrid

    ''' <summary>
    ''' True makes DoGridTimer use QueryChannel and DoOne colour the text from the state bits. False
    ''' switches to QueryOutput and blue-topped boxes.
    ''' </summary>
    Private ChannelMode As Boolean = True
    ''' <summary>
    ''' The four lists are parallel: entry i of each describes the i-th box on the page. OnPaint
    ''' reads all four at the same index, so the other three must be at least as long as
    ''' ChanLevelList.
    ''' </summary>
    Private ChanMLHandleList As New ArrayList
    Private ChanStateList As New ArrayList
    Private ChanLevelList As New ArrayList
    Private ChanNumberList As New ArrayList
    ''' <summary>
    ''' A page holds NumAcross*NumDown entries, which is 200 with these defaults.
    ''' </summary>
    Private NumAcross As Integer = 10
    Private NumDown As Integer = 20
    ''' <summary>
    ''' Zero-based offset of the page's first entry. Every decrease clamps at 0, so it never goes
    ''' negative.
    ''' </summary>
    Private LevelStart As Integer = 0
    ''' <summary>
    ''' ORed into both ends of the output query range.
    ''' </summary>
    Private MaskHandle As Integer = 0
    Private LevelsPage As Integer
    Private WithEvents PageUpButton As New MyButton
    Private WithEvents PageDownButton As New MyButton
    Private WithEvents OutputButton As New MyButton
    Private WithEvents LiveButton As New MyButton


    ''' <summary>
    ''' The setters keep the list object they are given, so later Clear and Add calls in DoGridTimer
    ''' act on that same object.
    ''' </summary>
    Public Property ChanNumbers() As ArrayList
        Get
            Return ChanNumberList
        End Get
        Set(ByVal ChanList As ArrayList)
            ChanNumberList = ChanList
        End Set
    End Property

    Public Property ChanLevels() As ArrayList
        Get
            Return ChanLevelList
        End Get
        Set(ByVal LevelList As ArrayList)
            ChanLevelList = LevelList
        End Set
    End Property

    Public Property ChanStates() As ArrayList
        Get
            Return ChanStateList
        End Get
        Set(ByVal StateList As ArrayList)
            ChanStateList = StateList
        End Set
    End Property

    Public Property ChanMLHandles() As ArrayList
        Get
            Return ChanMLHandleList
        End Get
        Set(ByVal MLHandleList As ArrayList)
            ChanMLHandleList = MLHandleList
        End Set
    End Property

    ''' <summary>
    ''' Changing either dimension returns to the first page and empties the levels, so OnPaint shows
    ''' the numbered placeholder grid until the next poll.
    ''' </summary>
    Public Property GridWidth() As Integer
        Get
            Return NumAcross
        End Get
        Set(ByVal newval As Integer)
            NumAcross = newval
            LevelStart = 0
            ChanLevelList.Clear()
        End Set
    End Property

    Public Property GridHeight() As Integer
        Get
            Return NumDown
        End Get
        Set(ByVal newval As Integer)
            NumDown = newval
            LevelStart = 0
            ChanLevelList.Clear()
        End Set
    End Property

    Friend Property TypeChannel() As Boolean
        Get
            Return ChannelMode
        End Get
        Set(ByVal newval As Boolean)
            ChannelMode = newval
        End Set
    End Property

    ''' <summary>
    ''' Draws one box with the number centred near the top in white and the level lower down in a
    ''' colour taken from chanState. The box size is computed the same way as in OnPaint so the two
    ''' agree.
    ''' </summary>
    Private Sub DoOne(ByVal g As Graphics, ByVal iLeft As Integer, ByVal iTop As Integer, _
                     ByVal chanNum As String, ByVal chanLev As String, ByVal chanState As Integer, ByVal chanMLHandle As Integer)
        Dim BoxHeight As Integer
        Dim BoxWidth As Integer
        Dim TextColor As Color = Color.Gray
        Dim FillerBrush As SolidBrush
        ' Assigning to Integer rounds the quotient, and the check below takes one off if the
        ' rounded width would overrun. Example: Width 406 across 10 gives 40.6, which rounds to
        ' 41; 410 > 406, so the width becomes 40.
        BoxWidth = Me.Width / NumAcross
        If BoxWidth * NumAcross > Me.Width Then BoxWidth -= 1
        ' Rows share only the upper nine tenths, because the buttons use the lowest tenth.
        ' Example: Height 300 leaves 270; 270/20 = 13.5 rounds to 14, and 280 > 270, so the height
        ' becomes 13.
        BoxHeight = (Me.Height - (Me.Height / 10)) / NumDown
        If BoxHeight * NumDown > (Me.Height - (Me.Height / 10)) Then BoxHeight -= 1
        Dim TextFont As New Font("system", CSng(BoxHeight / 4), FontStyle.Bold)
        Dim tSize As SizeF
        If ChannelMode Then
            Dim chanOffset As Integer
            Dim chanDur As Integer = chanState And &HF

            chanOffset = 0
            If chanMLHandle Then chanOffset = 4

            ' The low two bits pick the case. Cases 0 and 1 colour by the higher bits, with 1
            ' adding a red outline; case 2 gives red text; case 3 adds a red lower half and white
            ' text. The text stays gray when no mask matches.
            Select Case chanState And &H3
                Case 0
                    ' Tested before the &H70 group, so these bits win. Example: &H0830 masks to
                    ' &H800 and shows yellow, not magenta, while &H2800 matches no case and falls
                    ' through to the &H70 group.
                    Select Case chanState And &H3800
                        Case &H800
                            TextColor = Color.Yellow
                        Case &H2000
                            TextColor = Color.Yellow
                        Case &H1800
                            TextColor = Color.Orange
                        Case Else
                            Select Case chanState And &H70
                                Case &H10
                                    TextColor = Color.Cyan
                                Case &H20
                                    TextColor = Color.Lime
                                Case &H30
                                    TextColor = Color.Magenta
                                Case &H40
                                    TextColor = Color.White
                            End Select
                    End Select
                Case 1
                    g.DrawRectangle(Pens.Red, iLeft, iTop, BoxWidth, BoxHeight)

                    ' Same as case 0, except that &H1800 has no orange case and falls through to
                    ' the &H70 group.
                    Select Case chanState And &H3800
                        Case &H800
                            TextColor = Color.Yellow
                        Case &H2000
                            TextColor = Color.Yellow
                        Case Else
                            Select Case chanState And &H70
                                Case &H10
                                    TextColor = Color.Cyan
                                Case &H20
                                    TextColor = Color.Lime
                                Case &H30
                                    TextColor = Color.Magenta
                                Case &H40
                                    TextColor = Color.White
                            End Select
                    End Select
                Case 2
                    TextColor = Color.Red
                Case 3 'Fail
                    g.DrawRectangle(Pens.Red, iLeft, iTop, BoxWidth, BoxHeight)
                    g.FillRectangle(Brushes.Red, iLeft, CSng(iTop + (BoxHeight / 2)), BoxWidth, CSng(BoxHeight / 2))
                    TextColor = Color.White
            End Select
        Else
            ' Output mode has no state colours: the top half of the box is filled blue and the
            ' level text stays gray.
            g.FillRectangle(Brushes.Blue, iLeft, iTop, BoxWidth, CSng(BoxHeight / 2))
        End If
        FillerBrush = New SolidBrush(TextColor)
        tSize = g.MeasureString(chanNum, TextFont)
        g.DrawString(chanNum, TextFont, Brushes.White, ((BoxWidth - tSize.Width) / 2) + iLeft, iTop + (BoxHeight / 8))
        tSize = g.MeasureString(chanLev, TextFont)
        ' Hides a zero level when the low two bits are 0 and the &H70 group is &H30. Example:
        ' state &H30 with level 0 shows nothing, while &H31 still shows 0. The comparison converts
        ' the level string to a number.
        If (chanLev = 0) AndAlso (chanState And &H73) = &H30 Then
            g.DrawString(" ", TextFont, FillerBrush, ((BoxWidth - tSize.Width) / 2) + iLeft, iTop + (BoxHeight / 3) * 2)
        Else
            g.DrawString(chanLev, TextFont, FillerBrush, ((BoxWidth - tSize.Width) / 2) + iLeft, iTop + (BoxHeight / 3) * 2)
        End If
        TextFont.Dispose()
        FillerBrush.Dispose()
    End Sub


    ''' <summary>
    ''' Draws the whole page into a bitmap the size of the control, then copies it across with one
    ''' DrawImage call.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim BoxHeight As Integer
        Dim BoxWidth As Integer
        Dim MaxGrid As Object
        Dim bm As New Bitmap(Me.Width, Me.Height)

        BoxWidth = Me.Width / NumAcross
        If BoxWidth * NumAcross > Me.Width Then BoxWidth -= 1
        BoxHeight = (Me.Height - (Me.Height / 10)) / NumDown
        If BoxHeight * NumDown > (Me.Height - (Me.Height / 10)) Then BoxHeight -= 1

        ' Level entries beyond one page are cut off, so the lists never supply more boxes than
        ' NumAcross*NumDown.
        MaxGrid = NumAcross * NumDown
        If ChanLevelList.Count > MaxGrid Then
            ChanLevelList.RemoveRange(MaxGrid, ChanLevelList.Count - MaxGrid)
        End If

        Dim g As Graphics = Graphics.FromImage(bm)
        Dim r As Integer
        Dim c As Integer
        r = 0
        c = 0
        g.FillRectangle(Brushes.Black, 0, 0, Me.Width, Me.Height)
        ' With no data yet, or after a grid size change, draws a placeholder page numbered 1 to
        ' MaxGrid with level 0 and state 0, which shows gray zeros in channel mode.
        If ChanLevelList.Count = 0 Then
            For index As Integer = 0 To MaxGrid - 1
                ' And &HFFF keeps the low 12 bits, so numbers wrap after 4095 and 4096 shows as 0.
                ' Real channel numbers below are masked the same way.
                DoOne(g, c, r, ((index + 1) And &HFFF).ToString, 0, 0, 0)
                c += BoxWidth
                ' Rows wrap by pixel width, not by NumAcross, so a row can hold more boxes than
                ' NumAcross. Example: Width 119 with 20 across gives BoxWidth 5, and 23 boxes fit
                ' before 5*23+5 = 120 exceeds 119.
                If c + BoxWidth > Me.Width Then
                    c = 0
                    r += BoxHeight
                End If
            Next
        End If
        For index As Integer = 0 To ChanLevelList.Count - 1
            ' An entry with Nothing in any list leaves its box black, but the position still
            ' advances so later boxes stay in their cells.
            If ChanLevelList(index) Is Nothing OrElse
               ChanNumberList(index) Is Nothing OrElse
               ChanStateList(index) Is Nothing OrElse
               ChanMLHandleList(index) Is Nothing Then
                'don't do one
            Else
                DoOne(g, c, r, CStr(ChanNumberList(index) And &HFFF), CStr(ChanLevelList(index)), ChanStateList(index), ChanMLHandleList(index))
            End If
            c += BoxWidth
            If c + BoxWidth > Me.Width Then
                c = 0
                r += BoxHeight
            End If
        Next
        ' The bitmap covers every pixel of the control, which is why OnPaintBackground draws
        ' nothing.
        e.Graphics.DrawImage(bm, 0, 0)
        g.Dispose()
        bm.Dispose()
        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
    End Sub

    ''' <summary>
    ''' Fetches the current page, fills the four lists and invalidates so OnPaint redraws. Value is
    ''' always requested, and channel mode also asks for State, MLHandle and Handle.
    ''' </summary>
    Private Sub DoGridTimer()
        Dim chanParameters As New ArrayList
        chanParameters.Add("Value")
        If Me.TypeChannel Then
            Dim QueryStruct As Hashtable
            Dim index As Integer
            Dim AnyChanData As Boolean

            chanParameters.Add("State")
            chanParameters.Add("MLHandle")
            chanParameters.Add("Handle")
            Try
                ' The result is a Hashtable keyed by parameter name, and a missing key means that
                ' parameter did not come back.
                QueryStruct = TelnetFunctions.QueryChannel(CHANNEL_RANGE_OFFSET, LevelStart + 1, LevelStart + GridWidth * GridHeight, chanParameters)
                If QueryStruct.Item("State") IsNot Nothing AndAlso _
                   QueryStruct.Item("MLHandle") IsNot Nothing AndAlso _
                   QueryStruct.Item("Handle") IsNot Nothing AndAlso _
                   QueryStruct.Item("Value") IsNot Nothing Then
                    ChanLevels = QueryStruct.Item("Value")
                    ChanStates = QueryStruct.Item("State")
                    ChanMLHandleList = QueryStruct.Item("MLHandle")
                    ChanNumbers = QueryStruct.Item("Handle")
                    For index = 0 To ChanNumbers.Count - 1
                        If ChanNumbers(index) IsNot Nothing Then AnyChanData = True
                    Next
                    ' A page whose Handle entries are all Nothing counts as empty and steps back
                    ' one page. Example: with a page size of 200, LevelStart 400 becomes 200, and
                    ' 100 clamps to 0.
                    If AnyChanData = False Then
                        LevelStart -= GridHeight * GridWidth
                        If LevelStart < 0 Then LevelStart = 0
                    End If
                Else
                    LevelStart -= GridHeight * GridWidth
                    If LevelStart < 0 Then LevelStart = 0
                End If
                ' Reached only when the query did not throw. On an exception the old lists stay
                ' and no repaint is requested.
                Me.Invalidate()
            Catch ex As Exception
                LevelStart -= GridHeight * GridWidth
                If LevelStart < 0 Then LevelStart = 0
            End Try

        Else
            Dim QueryStruct As Hashtable
            Dim index As Integer
            Try
                QueryStruct = TelnetFunctions.QueryOutput(DMX_OUTPUT_RANGE, MaskHandle Or (LevelStart + 1), MaskHandle Or (LevelStart + GridWidth * GridHeight), chanParameters)
                ' When Value is missing nothing changes, and unlike channel mode LevelStart stays
                ' where it is.
                If QueryStruct.Item("Value") IsNot Nothing Then
                    ChanLevels = QueryStruct.Item("Value")
                    ' Output mode returns only levels, so the other three lists are rebuilt to the
                    ' same length with non-Nothing entries. Without them OnPaint would skip these
                    ' boxes.
                    ChanStates = New ArrayList
                    For index = 0 To ChanLevels.Count - 1
                        ChanStates.Add(0)
                    Next
                    ChanNumbers.Clear()
                    For index = 0 To ChanLevels.Count - 1
                        ' Numbers follow position. Example: with LevelStart 200 the boxes are
                        ' numbered 201, 202 and so on.
                        ChanNumbers.Add(index + 1 + LevelStart)
                    Next
                    ChanMLHandles.Clear()
                    For index = 0 To ChanLevels.Count - 1
                        ChanMLHandles.Add(0)
                    Next
                End If
                Me.Invalidate()
            Catch ex As Exception
                LevelStart -= GridHeight * GridWidth
                If LevelStart < 0 Then LevelStart = 0
            End Try
        End If
    End Sub

    Private Sub GridTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles GridTimer.Tick
        ' The timer stays off while the query runs, so a slow query cannot overlap the next tick.
        ' A hidden control skips the query but keeps ticking.
        GridTimer.Enabled = False
        If Me.Visible Then DoGridTimer()
        GridTimer.Enabled = True
    End Sub

    Private Sub ChannelGrid_ParentChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.ParentChanged
        If Me.Parent IsNot Nothing Then
            ' Shows the grid in its new parent, so the tick handler's Visible check follows the
            ' parent's visibility from then on, also for a parent that is not shown yet.
            Me.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Page - takes the left third of the bottom tenth and Page + the right third, while Chan and
    ''' Out split the middle third at half width. Example: a 300x300 control puts them at y 270, the
    ''' page buttons 99 wide at x 0 and 200, Chan at 100 and Out at 150, both 50 wide.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        Dim s As New Size((Me.Width / 3) - 1, Me.Height / 10)

        'Page Up
        Me.PageUpButton.Text = "Page +"
        Me.PageUpButton.ForeColor = Color.Orange
        Me.PageUpButton.Parent = Me
        Me.PageUpButton.ImageList = ButtonImages
        Me.PageUpButton.Location = New Point((Me.Width / 3) * 2, Me.Height - (s.Height))
        Me.PageUpButton.Size = s
        'Page Down
        Me.PageDownButton.Text = "Page -"
        Me.PageDownButton.ForeColor = Color.Orange
        Me.PageDownButton.Parent = Me
        Me.PageDownButton.ImageList = ButtonImages
        Me.PageDownButton.Location = New Point(0, Me.Height - (s.Height))
        Me.PageDownButton.Size = s
        s.Width = s.Width / 2
        'Live Channel Setup
        Me.LiveButton.Text = "Chan"
        Me.LiveButton.ToggleMode = True
        Me.LiveButton.ForeColor = Color.Orange
        Me.LiveButton.Parent = Me
        Me.LiveButton.ToggleMode = True
        Me.LiveButton.ImageList = ButtonImages
        Me.LiveButton.Location = New Point((Me.Width / 3), Me.Height - (s.Height))
        Me.LiveButton.Size = s
        ' Chan starts pressed to match ChannelMode's initial True.
        Me.LiveButton.Down = True
        'Live Output Setup
        Me.OutputButton.Text = "Out"
        Me.OutputButton.ToggleMode = True
        Me.OutputButton.ForeColor = Color.Orange
        Me.OutputButton.Parent = Me
        Me.OutputButton.ToggleMode = True
        Me.OutputButton.ImageList = ButtonImages
        Me.OutputButton.Location = New Point((Me.Width / 2), Me.Height - (s.Height))
        Me.OutputButton.Size = s

    End Sub

    Private Sub PageDownButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PageDownButton.Click
        ' Paging changes only LevelStart, and the boxes update on the next poll.
        LevelStart -= GridHeight * GridWidth
        If LevelStart < 0 Then LevelStart = 0
    End Sub

    Private Sub PageUpButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PageUpButton.Click
        ' No upper bound here; a page past the data is undone when DoGridTimer steps back.
        LevelStart += GridHeight * GridWidth
    End Sub

    Private Sub OutputButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OutputButton.Click
        ' Pressing Out raises Chan. Raising Out again returns to channel mode even though Chan
        ' stays up.
        Me.LiveButton.Down = False
        ChannelMode = Not OutputButton.Down
    End Sub

    Private Sub LiveButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LiveButton.Click
        ' Chan always selects channel mode, whatever its own toggle state.
        Me.OutputButton.Down = False
        ChannelMode = True
    End Sub

    ''' <summary>
    ''' Repeats the constructor's layout so the buttons follow the new size.
    ''' </summary>
    Private Sub ChannelGrid_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Dim s As New Size((Me.Width / 3) - 1, Me.Height / 10)

        'Page Up
        Me.PageUpButton.Location = New Point((Me.Width / 3) * 2, Me.Height - (s.Height))
        Me.PageUpButton.Size = s
        'Page Down
        Me.PageDownButton.Location = New Point(0, Me.Height - (s.Height))
        Me.PageDownButton.Size = s
        s.Width = s.Width / 2
        'Live Chan
        Me.LiveButton.Location = New Point((Me.Width / 3), Me.Height - (s.Height))
        Me.LiveButton.Size = s
        'Live Output
        Me.OutputButton.Location = New Point((Me.Width / 2), Me.Height - (s.Height))
        Me.OutputButton.Size = s
    End Sub

    ''' <summary>
    ''' Starts polling, and Deactivate stops it.
    ''' </summary>
    Public Sub Activate()
        GridTimer.Enabled = True
    End Sub

    Public Sub Deactivate()
        GridTimer.Enabled = False
    End Sub

End Class
