' Converts System.Drawing colours to text in two ways: an RGB hex string with a chosen prefix, or
' the text left after removing the "Color [...]" wrapper that Color.ToString produces.
Imports System.Drawing

Namespace Drawing
Public Class Color
  Public Shared Function ColorToHex(ByVal Colour As System.Drawing.Color, Optional ByVal Prefix As String = "#") As String
    Dim ColourREDHex As String = Hex(Colour.R)
    Dim ColourGREENHex As String = Hex(Colour.G)
    Dim ColourBLUEHex As String = Hex(Colour.B)

    ' Hex adds no leading zero, so R=10, G=255, B=0 gives "A", "FF" and "0", which padding turns
    ' into "#0AFF00". Alpha is ignored.
    If ColourREDHex.Length < 2 Then
      ColourREDHex = "0" & ColourREDHex
    End If
    If ColourGREENHex.Length < 2 Then
      ColourGREENHex = "0" & ColourGREENHex
    End If
    If ColourBLUEHex.Length < 2 Then
      ColourBLUEHex = "0" & ColourBLUEHex
    End If

    Return Prefix & ColourREDHex & ColourGREENHex & ColourBLUEHex
  End Function

  Public Shared Function RemoveColorTag(ByVal ColorString As String) As String
    Dim ColorValue As String = ""
    If ColorString.Length > 0 Then
      ColorValue = Replace(ColorString, "Color [", "")
      ColorValue = Replace(ColorValue, "]", "")
    End If
    Return ColorValue
  End Function
End Class
End Namespace
