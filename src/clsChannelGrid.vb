' A custom Windows Forms control that paints a grid of 48 by 43 pixel channel blocks from four
' parallel ArrayLists that share the same index. OnPaint draws everything into an offscreen bitmap
' filled black and lays the blocks left to right, wrapping into rows, then calls DoOne for each
' complete entry. DoOne draws one block. When TypeChannel is true it picks the frame, fill and
' text colour from bit fields in the state value, and otherwise it draws a blue bar. The finished
' bitmap is copied to the screen in one call.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections
Imports System.Drawing
Imports System.Windows.Forms

Public Class clsChannelGrid
    Inherits Control

    'Constants
    Private Const BLOCK_WIDTH As Integer = 48
    ''' <summary>
    ''' DoOne's 40 by 37 frame, drawn at a 3 pixel offset, fits inside one block of this size.
    ''' </summary>
    Private Const BLOCK_HEIGHT As Integer = 43

    'Local variables
    Private intChanNumbers As ArrayList = New ArrayList
    ''' <summary>
    ''' OnPaint loops over the count of this list and reads the other three lists at the same index,
    ''' so each of them must be at least as long, or ArrayList.Item throws.
    ''' </summary>
    Private intChanLevels As ArrayList = New ArrayList
    Private intChanStates As ArrayList = New ArrayList
    Private intChanMLHandle As ArrayList = New ArrayList
    ''' <summary>
    ''' True selects the state-coloured channel layout in DoOne. False selects the blue download
    ''' bar.
    ''' </summary>
    Private bolChannel As Boolean = True

    '****** Member properties ***************************

    'Collection of channel info
    Public Property ChanNumbers() As ArrayList
        Get
            Return intChanNumbers
        End Get
        Set(ByVal Value As ArrayList)
            intChanNumbers = Value
        End Set
    End Property
    Public Property ChanLevels() As ArrayList
        Get
            Return intChanLevels
        End Get
        Set(ByVal Value As ArrayList)
            intChanLevels = Value
        End Set
    End Property
    Public Property ChanStates() As ArrayList
        Get
            Return intChanStates
        End Get
        Set(ByVal Value As ArrayList)
            intChanStates = Value
        End Set
    End Property
    Public Property ChanMLHandle() As ArrayList
        Get
            Return intChanMLHandle
        End Get
        Set(ByVal Value As ArrayList)
            intChanMLHandle = Value
        End Set
    End Property

    ' Channel or download screen selector
    Friend Property TypeChannel() As Boolean
        Get
            Return bolChannel
        End Get
        Set(ByVal Value As Boolean)
            bolChannel = Value
        End Set
    End Property

    '****** Member Methods ******************************

    Private Sub DoOne(ByVal g As Graphics, ByVal iLeft As Integer, ByVal iTop As Integer, _
                        ByVal chanNum As String, ByVal chanLev As String, _
                        ByVal chanState As Integer, ByVal chanMLHandle As Integer)
        Dim regfont As Font
        Dim WordSize As SizeF
        Dim bruText As SolidBrush
        Dim colText As Color
        regfont = New Font("system", 8, FontStyle.Bold)
        colText = Color.Gray

        If bolChannel = True Then
            'DoOne for the Gotolevel function
            'chanState contains the state info and the assigned
            '        interactive handle.

            Dim bytHandle, bytState As Integer
            bytState = chanState And &HF
            bytHandle = 0
            If chanMLHandle <> 0 Then
                bytHandle = 4
            End If
            ' The low two bits select the case. 0 is free, 1 is busy with a red frame, 2 is mute
            ' with red text, and 3 is both, with a frame, a red lower half and white text.
            Select Case (chanState And 3)
                Case 0 'Free channel
                    ' Only the exact values &H800 or &H2000 give yellow text. Any other
                    ' combination of these bits falls through to the mode bits.
                    Select Case (chanState And &H3800)
                        Case &H800 ' Tx_Lock
                            colText = Color.Yellow
                        Case &H2000 ' LCD
                            colText = Color.Yellow
                        Case Else
                            ' Mode values other than the four listed leave the text gray. For
                            ' example, state &H21 is busy with mode &H20, so it gets a red frame
                            ' and lime text.
                            Select Case (chanState And &H70)
                                Case &H10 ' USB
                                    colText = Color.Cyan
                                Case &H20 ' LSB
                                    colText = Color.Lime
                                Case &H30 ' AM
                                    colText = Color.Magenta
                                Case &H40 ' FM
                                    colText = Color.White
                            End Select
                    End Select
                Case 1 'Busy channel
                    g.DrawRectangle(Pens.Red, iLeft + 3, iTop + 3, 40, 37)
                    Select Case (chanState And &H3800)
                        Case &H800 ' Tx_Lock
                            colText = Color.Yellow
                        Case &H2000 ' LCD
                            colText = Color.Yellow
                        Case Else
                            Select Case (chanState And &H70)
                                Case &H10 ' USB
                                    colText = Color.Cyan
                                Case &H20 ' LSB
                                    colText = Color.Lime
                                Case &H30 ' AM
                                    colText = Color.Magenta
                                Case &H40 ' FM
                                    colText = Color.White
                            End Select
                    End Select
                Case 2 'Mute channel
                    colText = Color.Red
                Case 3 'Busy and Mute
                    g.DrawRectangle(Pens.Red, iLeft + 3, iTop + 3, 40, 37)
                    ' This fills rows iTop+21 to iTop+41, which is behind the level text drawn at
                    ' iTop+24.
                    g.FillRectangle(Brushes.Red, iLeft + 3, iTop + 21, 40, 20)
                    colText = Color.White
            End Select
        Else
            'DoOne for the Download x,xxx.xx function
            g.FillRectangle(Brushes.Blue, iLeft + 3, iTop + 3, 40, 20)
        End If

        bruText = New SolidBrush(colText)
        WordSize = g.MeasureString(chanNum, regfont)
        ' The number is centred horizontally and always drawn white. For example, a text width of
        ' 20 gives x = (48-20)/2 + iLeft = iLeft+14.
        g.DrawString(chanNum, regfont, Brushes.White, (BLOCK_WIDTH - WordSize.Width) / 2 + iLeft, iTop + 5)
        WordSize = g.MeasureString(chanLev, regfont)

        'DoOne, for Gotolevel, implement blanking the USB/LSB/AM/FM
        If chanLev = 0 AndAlso (chanState And &H73) = &H30 Then
            g.DrawString(" ", regfont, bruText, (BLOCK_WIDTH - WordSize.Width) / 2 + iLeft, iTop + 24)
        Else
            g.DrawString(chanLev, regfont, bruText, (BLOCK_WIDTH - WordSize.Width) / 2 + iLeft, iTop + 24)
        End If

        ' The font and brush are created new for each block, so they are released here after every
        ' call.
        regfont.Dispose()
        bruText.Dispose()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim c As Int32
        Dim iTop As Integer
        Dim iLeft As Integer
        Dim chanNum As String
        Dim newg As Graphics
        Dim img As Bitmap
        img = New Bitmap(Me.Width, Me.Height)
        newg = Graphics.FromImage(img)
        iTop = 0
        iLeft = 0
        newg.FillRectangle(Brushes.Black, 0, 0, Me.Width, Me.Height)

        For c = 0 To intChanLevels.Count - 1
            ' An entry with any Nothing value is skipped but still advances the position, which
            ' leaves an empty cell.
            If intChanLevels.Item(c) IsNot Nothing AndAlso intChanNumbers.Item(c) IsNot Nothing AndAlso intChanStates.Item(c) IsNot Nothing AndAlso intChanMLHandle.Item(c) IsNot Nothing Then
                ' Only the low 12 bits are shown, so &H1005 displays as 5.
                chanNum = CStr(intChanNumbers.Item(c) And &HFFF)
                DoOne(newg, iLeft, iTop, chanNum, intChanLevels.Item(c), intChanStates.Item(c), intChanMLHandle.Item(c))
            End If
            iLeft = iLeft + BLOCK_WIDTH
            ' The row wraps when the next block would not fully fit. At width 200, blocks sit at
            ' 0, 48, 96 and 144, then iLeft becomes 192 and 240 exceeds 200, so each row holds
            ' four.
            If (iLeft + BLOCK_WIDTH) > Me.Width Then
                iLeft = 0
                iTop = iTop + BLOCK_HEIGHT
                ' Drawing stops once a further row would not fully fit, and later entries are not
                ' drawn.
                If (iTop + BLOCK_HEIGHT) > Me.Height Then
                    Exit For
                End If
            End If
        Next c
        e.Graphics.DrawImage(img, 0, 0)
        newg.Dispose()
        img.Dispose()
        MyBase.OnPaint(e)
    End Sub
    ''' <summary>
    ''' Left empty because OnPaint fills the whole control black itself, so no separate background
    ''' pass is needed.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
    End Sub

End Class
