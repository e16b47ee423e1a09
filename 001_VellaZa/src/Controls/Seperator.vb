Namespace Controls
''' <summary>
''' An etched horizontal line across the control, with TextString drawn on it where Alignment says.
''' </summary>
Public Class Seperator
    Inherits System.Windows.Forms.Control

    ''' <summary>
    ''' Left is also the fallback: any value other than Center or Right, including 0, is painted as
    ''' Left.
    ''' </summary>
    Public Enum ENum_Alignment
        Left = 1
        Center = 2
        Right = 3
    End Enum

    Private _Alignment As ENum_Alignment = ENum_Alignment.Left
    Private _TextString As String

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Public Property Alignment() As ENum_Alignment
        Get
            Return _Alignment
        End Get
        Set(ByVal Value As ENum_Alignment)
            _Alignment = Value
            Invalidate()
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

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Integer division puts the dark line on the middle row and the light line one row below.
        ' For example, a height of 15 gives rows 7 and 8.
        Dim LineY As Integer = Height \ 2
        Dim TextLeft As Integer = 0
        Dim TextSize As SizeF = SizeF.Empty
        If Not _TextString Is Nothing AndAlso _TextString.Length > 0 Then
            TextSize = e.Graphics.MeasureString(_TextString, Font)
            Select Case _Alignment
                Case ENum_Alignment.Center
                    ' Example: a width of 200 and text 50.4 wide give CInt(74.8) = 75 when
                    ' centred. For Right they give CInt(141.6) = 142, which keeps the same 8 pixel
                    ' margin that Left uses.
                    TextLeft = CInt((Width - TextSize.Width) / 2)
                Case ENum_Alignment.Right
                    TextLeft = CInt(Width - TextSize.Width - 8)
                Case Else
                    TextLeft = 8
            End Select
        End If
        e.Graphics.DrawLine(SystemPens.ControlDark, 0, LineY, Width, LineY)
        e.Graphics.DrawLine(SystemPens.ControlLightLight, 0, LineY + 1, Width, LineY + 1)
        ' TextSize stays Empty when there is no text, so this skips both the gap and the string.
        If TextSize.Width > 0 Then
            Using Back As New SolidBrush(BackColor), Fore As New SolidBrush(ForeColor)
                ' Filling with BackColor from two pixels before the text to two pixels after it
                ' erases the etched line there, so the text sits in a gap in the line.
                e.Graphics.FillRectangle(Back, TextLeft - 2, 0, TextSize.Width + 4, Height)
                e.Graphics.DrawString(_TextString, Font, Fore, TextLeft, (Height - TextSize.Height) / 2)
            End Using
        End If
        MyBase.OnPaint(e)
    End Sub
End Class
End Namespace
