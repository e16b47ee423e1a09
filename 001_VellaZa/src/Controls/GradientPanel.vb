Imports System.Drawing.Drawing2D

Namespace Controls
''' <summary>
''' A Panel painted with a LeftColor to RightColor gradient, with an optional text, image and border.
''' The gradient is painted as the background, so transparent children show it.
''' </summary>
Public Class GradientPanel
    Inherits System.Windows.Forms.Panel

    ''' <summary>
    ''' Gradient start and end colours. With Horizontal the start colour is at the left edge, and
    ''' with Vertical it is at the top.
    ''' </summary>
    Private _LeftColor As System.Drawing.Color = SystemColors.Control
    Private _RightColor As System.Drawing.Color = SystemColors.ControlLightLight
    Private _GradientDirection As LinearGradientMode = LinearGradientMode.Horizontal
    Private _TextString As String = ""
    Private _TextColor As System.Drawing.Color = System.Drawing.Color.Black
    Private _HAlignment As StringAlignment = StringAlignment.Near
    Private _VAlignment As StringAlignment = StringAlignment.Near
    ''' <summary>
    ''' Set on the shared Graphics just before the text is drawn. When there is text, it stays in
    ''' force for the Paint handlers that run after it.
    ''' </summary>
    Private _TextRenderingHint As System.Drawing.Text.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault
    ''' <summary>
    ''' Drawn under the text at its own pixel size, at (ImageOffsetX, ImageOffsetY) in client
    ''' coordinates. The default 0,0 puts it in the top-left corner.
    ''' </summary>
    Private _Image As Image
    Private _ImageOffsetX As Integer
    Private _ImageOffsetY As Integer
    ''' <summary>
    ''' Drawn in OnPaint rather than by the base Panel. The base Panel's own BorderStyle is shadowed
    ''' by this property and is not set here.
    ''' </summary>
    Private _BorderStyle As BorderStyle = BorderStyle.None
    Private _BorderColor As System.Drawing.Color = System.Drawing.Color.Black
    ''' <summary>
    ''' The highlight goes on the top and left edges and the lowlight on the bottom and right. With
    ''' the defaults (dark top-left, light bottom-right) the panel looks sunken.
    ''' </summary>
    Private _BorderHighlight As System.Drawing.Color = SystemColors.ControlDark
    Private _BorderLowlight As System.Drawing.Color = SystemColors.ControlLightLight

    Public Sub New()
        MyBase.New()
        ' ResizeRedraw repaints everything on resize, because the gradient spans the whole client
        ' area. The other styles paint the background and foreground together into one buffer,
        ' which avoids flicker.
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Public Property LeftColor() As System.Drawing.Color
        Get
            Return _LeftColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _LeftColor = Value
            ' Invalidate(True) also repaints child controls, which transparent children need
            ' because they show the gradient through them. The text, image and border setters
            ' repaint only the panel itself.
            Invalidate(True)
        End Set
    End Property

    Public Property RightColor() As System.Drawing.Color
        Get
            Return _RightColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _RightColor = Value
            Invalidate(True)
        End Set
    End Property

    Public Property GradientDirection() As LinearGradientMode
        Get
            Return _GradientDirection
        End Get
        Set(ByVal Value As LinearGradientMode)
            _GradientDirection = Value
            Invalidate(True)
        End Set
    End Property

    Public Property TextString() As String
        Get
            Return _TextString
        End Get
        Set(ByVal Value As String)
            _TextString = Value
            Invalidate()
        End Set
    End Property

    Public Property TextColor() As System.Drawing.Color
        Get
            Return _TextColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _TextColor = Value
            Invalidate()
        End Set
    End Property

    Public Property HAlignment() As StringAlignment
        Get
            Return _HAlignment
        End Get
        Set(ByVal Value As StringAlignment)
            _HAlignment = Value
            Invalidate()
        End Set
    End Property

    Public Property VAlignment() As StringAlignment
        Get
            Return _VAlignment
        End Get
        Set(ByVal Value As StringAlignment)
            _VAlignment = Value
            Invalidate()
        End Set
    End Property

    Public Property TextRenderingHint() As System.Drawing.Text.TextRenderingHint
        Get
            Return _TextRenderingHint
        End Get
        Set(ByVal Value As System.Drawing.Text.TextRenderingHint)
            _TextRenderingHint = Value
            Invalidate()
        End Set
    End Property

    Public Property Image() As Image
        Get
            Return _Image
        End Get
        Set(ByVal Value As Image)
            _Image = Value
            Invalidate()
        End Set
    End Property

    Public Property ImageOffsetX() As Integer
        Get
            Return _ImageOffsetX
        End Get
        Set(ByVal Value As Integer)
            _ImageOffsetX = Value
            Invalidate()
        End Set
    End Property

    Public Property ImageOffsetY() As Integer
        Get
            Return _ImageOffsetY
        End Get
        Set(ByVal Value As Integer)
            _ImageOffsetY = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Drawn by the panel itself: FixedSingle in BorderColor, Fixed3D in BorderHighlight and
    ''' BorderLowlight.
    ''' </summary>
    Public Shadows Property BorderStyle() As BorderStyle
        Get
            Return _BorderStyle
        End Get
        Set(ByVal Value As BorderStyle)
            _BorderStyle = Value
            Invalidate()
        End Set
    End Property

    Public Property BorderColor() As System.Drawing.Color
        Get
            Return _BorderColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _BorderColor = Value
            Invalidate()
        End Set
    End Property

    Public Property BorderHighlight() As System.Drawing.Color
        Get
            Return _BorderHighlight
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _BorderHighlight = Value
            Invalidate()
        End Set
    End Property

    Public Property BorderLowlight() As System.Drawing.Color
        Get
            Return _BorderLowlight
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _BorderLowlight = Value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' A LinearGradientBrush cannot be built on an empty rectangle, so a panel with zero width
        ' or height paints no background.
        If ClientRectangle.Width = 0 OrElse ClientRectangle.Height = 0 Then Exit Sub
        ' The brush is sized to ClientRectangle, so the whole LeftColor-to-RightColor span
        ' stretches across the panel at any size.
        Using Brush As New LinearGradientBrush(ClientRectangle, _LeftColor, _RightColor, _GradientDirection)
            e.Graphics.FillRectangle(Brush, ClientRectangle)
        End Using
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Layers are drawn in this order: image, then text, then border, then the base call. Each
        ' later layer paints over the earlier ones.
        If Not _Image Is Nothing Then e.Graphics.DrawImage(_Image, _ImageOffsetX, _ImageOffsetY, _Image.Width, _Image.Height)
        If Not _TextString Is Nothing AndAlso _TextString.Length > 0 Then
            e.Graphics.TextRenderingHint = _TextRenderingHint
            Using Format As New StringFormat, Brush As New SolidBrush(_TextColor)
                Format.Alignment = _HAlignment
                Format.LineAlignment = _VAlignment
                ' The text is laid out in the whole client rectangle, so it wraps at the panel's
                ' width. For example, HAlignment Center with VAlignment Far puts it centred along
                ' the bottom edge.
                e.Graphics.DrawString(_TextString, Font, Brush, RectangleF.op_Implicit(ClientRectangle), Format)
            End Using
        End If
        ' One pixel less than Width and Height, because DrawRectangle with a one-pixel pen also
        ' covers the right and bottom coordinates. On a 100 by 50 panel the frame covers pixels 0
        ' to 99 across and 0 to 49 down.
        Dim Edge As New Rectangle(0, 0, Width - 1, Height - 1)
        Select Case _BorderStyle
            Case BorderStyle.FixedSingle
                Using Border As New Pen(_BorderColor)
                    e.Graphics.DrawRectangle(Border, Edge)
                End Using
            ' Four separate lines so each edge can take its own colour. The lowlight lines are
            ' drawn last, so they overdraw the top-right and bottom-left corner pixels.
            Case BorderStyle.Fixed3D
                Using High As New Pen(_BorderHighlight), Low As New Pen(_BorderLowlight)
                    e.Graphics.DrawLine(High, 0, 0, Edge.Right, 0)
                    e.Graphics.DrawLine(High, 0, 0, 0, Edge.Bottom)
                    e.Graphics.DrawLine(Low, 0, Edge.Bottom, Edge.Right, Edge.Bottom)
                    e.Graphics.DrawLine(Low, Edge.Right, 0, Edge.Right, Edge.Bottom)
                End Using
        End Select
        ' Called last so the Paint event's handlers draw over the panel's own content.
        MyBase.OnPaint(e)
    End Sub
End Class
End Namespace
