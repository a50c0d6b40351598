Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Security.Permissions
Imports System.Windows.Forms


''' <summary>
''' Vertical layout is measured in bytTick pixels: the scale runs from y 30 down to 30 + 10 *
''' bytTick, with the arrows above and below it and the percentage text at the bottom.
''' </summary>
Public Class MyPot
    Inherits System.Windows.Forms.Control

#Region " Members"

    Private colHandleColor As Color
    Private colTextColor As Color
    Private bytTick As Integer
#End Region

    Public Sub New()
        MyBase.New()
        Me.Width = 28              ' Set Default Stroke width 
        Me.Height = 160
        Me.BackColor = Color.LightGray
        Me.colHandleColor = Color.Gray
        Me.colTextColor = Color.Orange  ' Initialise the Text color = orange
        TimerPot.Interval = 200
        AddHandler TimerPot.Tick, AddressOf TimerPot_Tick
    End Sub

    ' Exclude the Height Property from the Designer (VS.Net 2003 - VB)
    Public WriteOnly Property Height() As Integer
        Set(ByVal Value As Integer)
            MyBase.Height = Value
        End Set
    End Property

    ''' <summary>
    ''' Any change of height, through Height, Size, Bounds, docking or anchoring, sets bytTick.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        ' Leaves 60 pixels for arrows, handle overhang and text. CInt rounds half to even, so
        ' Height 160 gives 9.5, which becomes 10. The mouse code divides by this, so Height
        ' must be 71 or more to keep it at least 1.
        bytTick = CInt((MyBase.Height - 60) / 10 - 0.5)
        MyBase.OnResize(e)
    End Sub

    Private bytLevel As Byte = 0
    ' Main property of control
    Public Property Level() As Byte
        Get
            Return bytLevel
        End Get
        Set(ByVal Value As Byte)
            ' Values above 100 are ignored without error, and an unchanged value skips the
            ' repaint.
            If Value >= 0 AndAlso Value <= 100 AndAlso bytLevel <> Value Then
                bytLevel = Value
                Me.Invalidate()  ' Display new Value
            End If
        End Set
    End Property

    Private bytIndex As Byte
    ' Pot index number
    Public Property Index() As Byte
        Get
            Return bytIndex
        End Get
        Set(ByVal Value As Byte)
            bytIndex = Value
        End Set
    End Property

    ' Set main color of Pot handle. Default color = Gray
    Public Property HandleColor() As Color
        Get
            Return Me.colHandleColor
        End Get
        Set(ByVal Value As Color)
            If Not Value.Equals(colHandleColor) Then
                colHandleColor = Value
                Me.Invalidate() ' Display new handle color
            End If
        End Set
    End Property

    ' Set the Color of text displayed under the Pot
    Public Property TextColor() As Color
        Get
            Return colTextColor
        End Get
        Set(ByVal Value As Color)
            colTextColor = Value
            Me.Invalidate() ' Display new text color
        End Set
    End Property


#Region "Methods"
    ''' <summary>
    ''' Everything is drawn into an off-screen bitmap and copied once, which with the empty
    ''' OnPaintBackground keeps the control from flickering.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Create a new bitmap for the back buffer
        Dim bmpBuffer As New Bitmap(Me.Width, MyBase.Height)
        Dim g As Graphics
        Dim I As Byte
        Dim yLevel As Integer

        ' Get the back buffer graphic context for drawing
        g = Graphics.FromImage(bmpBuffer)

        ' Fill bmpBuffer using BackColor
        g.FillRectangle(New SolidBrush(Me.BackColor), 0, 0, Me.ClientSize.Width, Me.ClientSize.Height)
        g.FillRectangle(New SolidBrush(Color.White), 8, 25, 4, 10 + 10 * bytTick)

        ' Draw the scale marks
        For I = 0 To 10
            g.DrawLine(New Pen(Me.ForeColor), 14, 30 + I * bytTick, 20, 30 + I * bytTick)
        Next
        For I = 0 To 2
            ' Long marks at 100, 50 and 0 percent.
            g.DrawLine(New Pen(Me.ForeColor), 21, 30 + I * 5 * bytTick, 24, 30 + I * 5 * bytTick)
        Next

        ' Draw the up arrow
        g.DrawLine(New Pen(Me.ForeColor), 6, 22, 10, 16)
        g.DrawLine(New Pen(Me.ForeColor), 10, 16, 14, 22)

        ' Draw the down arrow
        g.DrawLine(New Pen(Me.ForeColor), 6, 38 + 10 * bytTick, 10, 44 + 10 * bytTick)
        g.DrawLine(New Pen(Me.ForeColor), 10, 44 + 10 * bytTick, 14, 38 + 10 * bytTick)

        ' Draw the pot handle
        yLevel = CInt(10 * bytTick - Me.bytLevel * (bytTick / 10))
        ' yLevel is 0 at 100 percent and 10 * bytTick at 0 percent, so the white centre line at
        ' yLevel + 30 sits on the matching mark. With bytTick 10, level 50 gives yLevel 50 and a
        ' line at y 80, the middle mark.
        g.FillRectangle(New SolidBrush(Me.colHandleColor), 3, yLevel + 15, 14, 30)
        For I = 1 To 5
            g.DrawLine(New Pen(Color.Black), 3, yLevel + 15 + 5 * I, 16, yLevel + 15 + 5 * I)
        Next
        g.DrawLine(New Pen(Color.White), 3, yLevel + 30, 16, yLevel + 30)

        ' Draw the percent text
        Dim objSizeF As SizeF = e.Graphics.MeasureString(Me.Level.ToString & "%", Font)
        ' Centred horizontally and placed just below the down arrow.
        g.DrawString(CStr(Me.Level) & "%", Me.Font, New SolidBrush(Me.ForeColor), CSng(((Me.ClientSize.Width - objSizeF.Width) / 2)), CSng(45 + 10 * bytTick))

        ' Draw the pot Text
        If Me.Text.Length <> 0 Then
            Dim labelFont As New Font("system", 7, FontStyle.Regular)
            g.DrawString(Me.Text, labelFont, New SolidBrush(Me.colTextColor), 8, 3)
        End If

        e.Graphics.DrawImage(bmpBuffer, 0, 0)
        bmpBuffer.Dispose()
        g.Dispose()
        MyBase.OnPaint(e)
    End Sub

    ' Override do nothing (Avoid flicker)
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        If e.Button() = MouseButtons.Left Then
            ' Dragging is ignored while an arrow repeats, so sliding off an arrow does not jump
            ' the level.
            If Not TimerPot.Enabled Then
                Dim yLevel As Integer = bytTick * 10
                Select Case e.Y
                    Case Is < 30
                        Me.Level = 100
                    Case Is > (yLevel + 30)
                        Me.Level = 0
                    Case Else
                        ' Inverse of the paint mapping: with bytTick 10, y 80 gives 50.
                        Me.Level = CByte(((yLevel + 30 - e.Y) * 10) / bytTick)
                        TimerPot.Enabled = False
                End Select
            End If
        End If
        MyBase.OnMouseMove(e)
    End Sub

    ' Timer created to avoid to put the Thread to sleep.
    Private yLoc As Int16
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If e.Button() = MouseButtons.Left Then
            ' Kept so the timer knows which arrow is held.
            yLoc = CShort(e.Y)
            If e.Y <= 30 Then
                If Me.Level < 100 Then
                    Me.Level += CByte(1)
                    ' The first repeat waits 200 ms; later ticks use 25 ms.
                    TimerPot.Interval = 200
                    TimerPot.Enabled = True
                End If
            ElseIf e.Y <= (bytTick * 10 + 30) Then
                ' A click on the scale jumps straight to that level.
                Me.Level = CByte(((bytTick * 10 + 30 - e.Y) * 10) / bytTick)
            Else
                If Me.Level > 0 Then
                    Me.Level -= CByte(1)
                    TimerPot.Interval = 200
                    TimerPot.Enabled = True
                End If
            End If
            MyBase.OnMouseDown(e)
            Me.Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        ' Releasing anywhere stops the repeat.
        TimerPot.Enabled = False
        MyBase.OnMouseUp(e)
    End Sub
#End Region

#Region "Controls"
    Dim TimerPot As New Timer
    Private Sub TimerPot_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' The timer is only started from an arrow zone, so the scale zone needs no branch.
        If yLoc <= 30 Then
            If Me.Level < 100 Then Me.Level += CByte(1)
        ElseIf yLoc > (bytTick * 10 + 30) Then
            If Me.Level > 0 Then Me.Level -= CByte(1)
        End If
        TimerPot.Interval = 25
        Me.Invalidate()
    End Sub
#End Region
End Class
