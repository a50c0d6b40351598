' Draws a button from an optional ImageList frame plus centered text, painting into an off-screen
' bitmap and skipping the background erase. Bit 0 of bytImageIndex picks the up or down frame, and
' bytDown moves the text one pixel down while pressed. In momentary mode a press sets both and the
' release clears them. In ToggleMode each press flips them and the release changes nothing.
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Public Class MyButton
  Inherits Control

  Public Enum state As Byte
    UpOff
    DownOff
  End Enum

  Private imlImageList As ImageList
  Dim intIndex As Integer

  Dim bytImageIndex As Byte = 0
  Dim intTextOffset As Integer

  ''' <summary>
  ''' 1 while pressed and 0 otherwise, added to the text's Y position.
  ''' </summary>
  Dim bytDown As Byte = 0 ' = UpOff
  Dim clrUpForeColor, clrDownForeColor As Color

  Dim boolToggleMode As Boolean = False

  Public Property ToggleMode() As Boolean
    Get
      Return boolToggleMode
    End Get
    Set(ByVal Value As Boolean)
      boolToggleMode = Value
    End Set
  End Property

  Public Property DownForeColor() As Color
    Get
      Return Me.clrDownForeColor
    End Get
    Set(ByVal Value As Color)
      clrDownForeColor = Value
    End Set
  End Property

  Public Property UpForeColor() As Color
    Get
      Return Me.clrUpForeColor
    End Get
    Set(ByVal Value As Color)
      clrUpForeColor = Value
      ForeColor = clrUpForeColor
    End Set
  End Property

    Property ImageList() As ImageList
        Get
            Return imlImageList
        End Get
        Set(ByVal Value As ImageList)
            imlImageList = Value
            Invalidate()
        End Set
    End Property

    Property Index() As Integer
        Get
            Return intIndex
        End Get
        Set(ByVal Value As Integer)
            intIndex = Value
        End Set
    End Property

  Property Down() As Boolean
    Get
      Return ((bytImageIndex And &H1) = 1)
    End Get
    Set(ByVal Value As Boolean)
      ' Clears bit 0 and sets it from Value: (Value = True) And 1 gives -1 And 1 = 1 for True and
      ' 0 for False.
      bytImageIndex = (bytImageIndex And 254) Or (Value = True And 1 Or 0)
      bytDown = (bytDown And 254) Or (Value = True And 1 Or 0)
      If bytDown = 1 Then 'down state
        ForeColor = Color.Black
      Else
        ForeColor = Color.Orange
      End If

      Invalidate()
    End Set
  End Property

  Property TextOffset() As Integer
    Get
      Return intTextOffset
    End Get
    Set(ByVal Value As Integer)
      intTextOffset = Value
    End Set
  End Property

  Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
    ' Toggle mode flips the state on each press and assigns the frame index outright, which drops
    ' any higher bits.
    If ToggleMode Then
      If bytDown = 1 Then 'if down
        bytDown = 0
        bytImageIndex = 0
        'need to assign color
        ForeColor = System.Drawing.Color.Orange

      Else
        bytDown = 1
        bytImageIndex = 1
        ForeColor = Color.Black
      End If
    Else
      ' A momentary press sets bit 0 (state.DownOff) so the down frame shows until release.
      bytImageIndex = bytImageIndex Or state.DownOff
      bytDown = 1
      ForeColor = Color.Black
    End If

    MyBase.OnMouseDown(e)
    Invalidate()
  End Sub

  Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
    If ToggleMode Then
      MyBase.OnMouseUp(e)
    Else

      ' Keeps only bit 1, which clears the down bit set on press.
      bytImageIndex = bytImageIndex And 2
      ForeColor = Color.Orange
      MyBase.OnMouseUp(e)
      bytDown = 0
      Invalidate()
    End If
  End Sub

  Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
    Dim bmpBuffer As New Bitmap(Width, Height)
    Dim grfGraphics As Graphics = Graphics.FromImage(bmpBuffer)
    Dim brText As New SolidBrush(ForeColor)

    If Not ImageList Is Nothing Then
      ' Draws only when the list has an image at the current index, so a one-image list shows no
      ' frame while down. The whole image is stretched over the control.
      If imlImageList.Images.Count > bytImageIndex Then
        Dim rectDest As New Rectangle(0, 0, Size.Width - 1, Size.Height - 1)

        Dim rectSource As New Rectangle(0, 0, ImageList.ImageSize.Width, _
                                        ImageList.ImageSize.Height)
        grfGraphics.DrawImage(imlImageList.Images.Item(bytImageIndex), rectDest, _
                              rectSource, GraphicsUnit.Pixel)
      End If
    End If

    If Text.Length > 0 Then
      ' Example: a client area of 80x30 with text 40x14 draws at x = 20 + TextOffset and y = 8, or
      ' 9 while down.
      If (Text.IndexOf("|") = -1) Then
        Dim szText As SizeF = grfGraphics.MeasureString(Text, Font)
        grfGraphics.DrawString(Text, Font, brText, _
                               ((ClientSize.Width - szText.Width) / 2) + intTextOffset, _
                               ((ClientSize.Height - szText.Height) / 2) + bytDown)

      Else

        ' Text before the first '|' goes at one fifth of the free height and the rest at four
        ' fifths. With a height of 30 and text 14 high, y is 3.2 and 12.8.
        Dim strLines As String = Text.Substring(0, Text.IndexOf("|"))
        Dim szText As SizeF = grfGraphics.MeasureString(strLines, Font)
        grfGraphics.DrawString(strLines, Font, brText, _
                               ((ClientSize.Width - szText.Width) / 2) + intTextOffset, _
                               ((ClientSize.Height - szText.Height) / 5) + bytDown)

        strLines = Text.Substring(Text.IndexOf("|") + 1)
        szText = grfGraphics.MeasureString(strLines, Font)
        grfGraphics.DrawString(strLines, Font, brText, _
                               ((ClientSize.Width - szText.Width) / 2) + intTextOffset, _
                               ((4 * (ClientSize.Height - szText.Height)) / 5) + bytDown)
      End If
    End If

    e.Graphics.DrawImage(bmpBuffer, 0, 0)
    brText.Dispose()
    grfGraphics.Dispose()
    bmpBuffer.Dispose()

    MyBase.OnPaint(e)
  End Sub

  ''' <summary>
  ''' Left empty so the background is not erased. The control-sized buffer drawn in OnPaint covers
  ''' it.
  ''' </summary>
  Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)

    ' Do not call for efficiency
  End Sub

End Class
