''' <summary>
''' Draws a key-shaped control whose background image is chosen from an image list by a one-letter
''' type code, with a key number centred in bold and a small label along the top. Each setter stores
''' its value and calls Invalidate only when the value changes, so OnPaint redraws from the stored
''' fields. The image list must be assigned before Type, because the Type setter reads images 0 to 6
''' from it.
''' </summary>
Public Class FKey

    Inherits System.Windows.Forms.Control

    '/***************** Members ******************/
    Private imgBackImage As Drawing.Image
    Private strLabel As String = ""
    Private strKeyNum As String = ""
    Private strType As String = ""
    Private ilList As ImageList
    ''' <summary>
    ''' Held only for callers; painting never reads it.
    ''' </summary>
    Private iIndex As Integer

    Public Property Index() As Integer
        Get
            Return iIndex
        End Get
        Set(ByVal Value As Integer)
            iIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only and read only by the Type setter, so it has to be set first.
    ''' </summary>
    Public WriteOnly Property iList() As ImageList
        Set(ByVal Value As ImageList)
            ilList = Value
        End Set
    End Property
    Public Property Type() As String
        Get
            Return strType
        End Get

        Set(ByVal Value As String)
            If strType <> Value Then
                strType = Value
                ' Matching is case-sensitive, so "m" picks image 0 and "M" picks image 1; any
                ' other code, such as "x", uses image 6.
                Select Case strType

                    Case "m"
                        imgBackImage = ilList.Images(0)
                    Case "M"
                        imgBackImage = ilList.Images(1)
                    Case "t"
                        imgBackImage = ilList.Images(2)
                    Case "T"
                        imgBackImage = ilList.Images(3)
                    Case "r"
                        imgBackImage = ilList.Images(4)
                    Case "R"
                        imgBackImage = ilList.Images(5)
                    Case Else
                        imgBackImage = ilList.Images(6)
                        ' An unknown type overwrites any key number set earlier, but a later
                        ' KeyNum assignment still replaces the "--".
                        strKeyNum = "--"
                End Select
                Invalidate()
            End If

        End Set
    End Property

    Public WriteOnly Property Label() As String

        Set(ByVal Value As String)
            If strLabel <> Value Then
                strLabel = Value
                Invalidate()
            End If
        End Set
    End Property

    Public WriteOnly Property KeyNum() As String
        Set(ByVal Value As String)
            If strKeyNum <> Value Then
                strKeyNum = Value
                Invalidate()
            End If
        End Set
    End Property
    '/*********************************************/
    '/***************** Methods *******************/
    '/*********************************************/
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Until Type is first set to a non-empty value no image is loaded, and no background is
        ' drawn.
        If imgBackImage IsNot Nothing Then e.Graphics.DrawImage(imgBackImage, 0, 0)
        Dim ftTextFont As Font
        Dim size As SizeF
        ' The number is centred on both axes: in a 60-pixel-wide control, text 20 wide starts at x
        ' = (60 - 20) / 2 = 20.
        If strKeyNum.Length > 0 Then
            ftTextFont = New Font("system", 12, FontStyle.Bold)
            size = e.Graphics.MeasureString(strKeyNum, ftTextFont)
            e.Graphics.DrawString(strKeyNum, ftTextFont, Brushes.DarkSlateGray, (ClientSize.Width - size.Width) / 2, (ClientSize.Height - size.Height) / 2)
            ftTextFont.Dispose()
        End If
        ' The label is centred only across the width and sits 3 pixels from the top, above the
        ' centred number.
        If strLabel.Length > 0 Then
            ftTextFont = New Font("system", 8, FontStyle.Regular)
            size = e.Graphics.MeasureString(strLabel, ftTextFont)
            e.Graphics.DrawString(strLabel, ftTextFont, Brushes.Black, (ClientSize.Width - size.Width) / 2, 3)
            ftTextFont.Dispose()

        End If
        MyBase.OnPaint(e)
    End Sub
    ''' <summary>
    ''' Left empty so no default background fill is painted under the image and text.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
    End Sub
End Class
