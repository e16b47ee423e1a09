' Provides file name helpers: an existence test, conversion to a short path through a native call,
' and removal of characters not allowed in file names.
Namespace File
Public Class General
  Public Shared Function DoesFileExist(ByVal Filename As String) As Boolean
    With New System.IO.FileInfo(Filename)
      ' Exists is false for a directory path, even one that exists.
      DoesFileExist = .Exists
    End With
  End Function
  Public Shared Function GetShortFilename(ByVal Filename As String) As String
    Dim Size As Integer
    Dim Value As String

    Value = Space(255)
    Size = Win32.Kernel32.UnsafeNativeMethods.GetShortPathName(Filename, Value, 255)
    ' Size is the length the call reports. On failure it is 0, and an empty string is returned.
    Return (Left(Value, Size))
  End Function

  Public Shared Function ValidateFilename(ByVal Filename As String) As String
    Dim FNtmp As String = Filename
    ' Characters are removed rather than replaced, so " a:b?.txt " becomes "ab.txt" after the trim
    ' below.
    FNtmp = FNtmp.Replace("<", "")
    FNtmp = FNtmp.Replace(">", "")
    FNtmp = FNtmp.Replace("?", "")
    FNtmp = FNtmp.Replace(":", "")
    FNtmp = FNtmp.Replace("/", "")
    FNtmp = FNtmp.Replace("\", "")
    FNtmp = FNtmp.Replace("|", "")
    FNtmp = FNtmp.Replace("""", "")

    'Kann ein Space am Ende oder am Start haben, muss aber weg:
    FNtmp = FNtmp.Trim
    Return FNtmp
  End Function
End Class
End Namespace
