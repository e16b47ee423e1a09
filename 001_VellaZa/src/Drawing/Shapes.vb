' Draws a circle outline on the given Graphics with a temporary pen.
Imports System.Drawing

Namespace Drawing
Public Class Shapes
  Public Shared Sub DrawCircle(ByVal graphics As Graphics, ByVal color As System.Drawing.Color, ByVal X As Integer, ByVal Y As Integer, ByVal Radius As Integer)
    Dim myPen As New Pen(color)
    ' X and Y mark the top-left of the bounding square. For example, X=10, Y=20, Radius=5 draws a
    ' circle centred at (15,25).
    Dim circleRect As New Rectangle
    circleRect.X = X
    circleRect.Y = Y
    circleRect.Width = Radius * 2
    circleRect.Height = Radius * 2
    graphics.DrawEllipse(myPen, circleRect)
    myPen.Dispose()
  End Sub
End Class
End Namespace
