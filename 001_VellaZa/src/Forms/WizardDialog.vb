Namespace Forms
''' <summary>
''' A dialog with a white header band that shows Title in bold, Description under it and Image at its
''' right, and an etched line across the form at TrimBottomImageTop, above the buttons.
''' </summary>
Public Class WizardDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Height of the white header band; the first etched line is drawn at this y.
    ''' </summary>
    Private Const HeaderHeight As Integer = 70
    Private _Title As String = ""
    Private _Description As String = ""
    Private _Image As Image
    ''' <summary>
    ''' A y position in client pixels for the second etched line; a value of zero or below draws no
    ''' second line.
    ''' </summary>
    Private _TrimBottomImageTop As Integer

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            _Title = Value
            Invalidate()
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal Value As String)
            _Description = Value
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

    Public Property TrimBottomImageTop() As Integer
        Get
            Return _TrimBottomImageTop
        End Get
        Set(ByVal Value As Integer)
            _TrimBottomImageTop = Value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Right limit of the description text. Without an image it leaves an 8 pixel margin.
        Dim TextRight As Integer = ClientSize.Width - 8
        e.Graphics.FillRectangle(Brushes.White, 0, 0, ClientSize.Width, HeaderHeight)
        If Not _Image Is Nothing Then
            ' Example: a client width of 500 and a 48 by 48 image give TextRight 436. The image is
            ' then drawn at x 444, 8 pixels from the right edge, and at y (70 - 48) \ 2 = 11,
            ' centred in the header.
            TextRight = ClientSize.Width - _Image.Width - 16
            e.Graphics.DrawImage(_Image, TextRight + 8, (HeaderHeight - _Image.Height) \ 2, _Image.Width, _Image.Height)
        End If
        ' A bold copy of the form's font, created for each paint and disposed right after drawing
        ' the title.
        Using TitleFont As New Font(Font, FontStyle.Bold)
            e.Graphics.DrawString(_Title, TitleFont, Brushes.Black, 10, 8)
        End Using
        ' The description gets a layout rectangle so it wraps before reaching the image. With the
        ' numbers above, the rectangle is 414 wide and 42 high.
        e.Graphics.DrawString(_Description, Font, Brushes.Black, New RectangleF(22, 26, TextRight - 22, HeaderHeight - 28))
        DrawEtchedLine(e.Graphics, HeaderHeight)
        If _TrimBottomImageTop > 0 Then DrawEtchedLine(e.Graphics, _TrimBottomImageTop)
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' A dark line with a light line one pixel below gives an engraved look across the full client
    ''' width.
    ''' </summary>
    Private Sub DrawEtchedLine(ByVal Graphics As Graphics, ByVal Y As Integer)
        Graphics.DrawLine(SystemPens.ControlDark, 0, Y, ClientSize.Width, Y)
        Graphics.DrawLine(SystemPens.ControlLightLight, 0, Y + 1, ClientSize.Width, Y + 1)
    End Sub
End Class
End Namespace
