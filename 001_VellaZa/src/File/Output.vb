' Writes text, an integer or the elements of an array to a file, replacing any existing content.
Imports System.IO

Namespace File
Public Class Output
  Public Shared Sub DataToFile(ByVal Data As String, ByVal Filename As String)
    Dim OutputStream As New StreamWriter(Filename)
    With OutputStream
      ' WriteLine adds a trailing newline after Data.
      .WriteLine(Data)
      .Flush()
      .Close()
    End With
    OutputStream = Nothing
  End Sub
  Public Shared Sub DataToFile(ByVal Data As Integer, ByVal Filename As String)
    DataToFile(Data.ToString, Filename)
  End Sub
  Public Shared Sub DataToFile(ByVal Data As Array, ByVal Filename As String)
    Dim OutputStream As New StreamWriter(Filename)
    With OutputStream
      ' GetValue(i) needs a one-dimensional array. Each element goes on its own line, and an empty
      ' array leaves an empty file.
      For i As Integer = 0 To Data.Length - 1
        .WriteLine(Data.GetValue(i))
      Next
      .Flush()
      .Close()
    End With
    OutputStream = Nothing
  End Sub

End Class
End Namespace
