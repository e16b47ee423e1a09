Namespace Win32
Public Class Kernel32
    Public Class UnsafeNativeMethods
        ''' <summary>
        ''' Fills Buffer with the short form of LongPath and returns its length.
        ''' </summary>
        Public Declare Function GetShortPathName Lib "kernel32.dll" Alias "GetShortPathNameA" (ByVal LongPath As String, ByVal Buffer As String, ByVal Size As Integer) As Integer
        Friend Declare Function GetDiskFreeSpaceEx Lib "kernel32.dll" Alias "GetDiskFreeSpaceExA" (ByVal Directory As String, ByRef UserSpaceFree As Long, ByRef TotalSpace As Long, ByRef TotalSpaceFree As Long) As Integer
    End Class

    Public Class FreeDiskSpace
        ''' <summary>
        ''' Bytes free to the calling user.
        ''' </summary>
        Public UserSpaceFreeB As Long
    End Class

    ''' <summary>
    ''' Returns Nothing when the drive cannot be read.
    ''' </summary>
    Public Shared Function GetFreeDiskSpace(ByVal Drive As String) As FreeDiskSpace
        Dim Result As New FreeDiskSpace
        Dim TotalSpace, TotalSpaceFree As Long
        If UnsafeNativeMethods.GetDiskFreeSpaceEx(Drive, Result.UserSpaceFreeB, TotalSpace, TotalSpaceFree) = 0 Then Return Nothing
        Return Result
    End Function
End Class
End Namespace
