' Compares a file's size with the free space that a Win32 helper reports for a drive; when no
' free-space figure is available, the answer is False.
Namespace IO
Public Class Drive
    Public Shared Function EnoughSpaceOnDriveForFileInBytes(ByVal Drive As String, ByVal Filename As String) As Boolean
        Dim fi As New System.IO.FileInfo(Filename)
        Dim d As VellaZa.Win32.Kernel32.FreeDiskSpace = VellaZa.Win32.Kernel32.GetFreeDiskSpace(Drive)
        If d Is Nothing Then
            fi = Nothing
            Return False
        End If
        ' The comparison is strict, so a file exactly as large as the free space counts as not
        ' fitting.
        If fi.Length < d.UserSpaceFreeB Then
            d = Nothing
            fi = Nothing
            Return True
        Else
            d = Nothing
            fi = Nothing
            Return False
        End If
    End Function
End Class
End Namespace 'VellaZa.IO
