' Reads a whole text file into one string.
Namespace File
Public Class Input
  Public Shared Function FileToString(ByVal Filename As String) As String
    Dim TmpFile As String = ""
    ' Any failure, such as a missing file, returns "", the same result as an empty file.
    Try
      Dim TmpStream As New System.IO.StreamReader(Filename)
      TmpFile = TmpStream.ReadToEnd
      TmpStream.Close()
      TmpStream = Nothing
    Catch ex As Exception
    End Try
    Return TmpFile
  End Function
End Class
End Namespace
