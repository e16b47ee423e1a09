Namespace IO
Public Class Path
    Public Shared Entries As ArrayList

    Public Shared Function AppendBackSlash(ByVal sPath As String) As String
        ' Output C:\Folder1\Folder2\
        Dim sReturn As String = sPath
        ' Doubled backslashes collapse after the first character, so "C:\\A" becomes "C:\A\" while
        ' "\\server\share" keeps its leading pair and becomes "\\server\share\".
        If Right(sPath, 1) <> "\" Then sReturn &= "\"
        Return Left(sReturn, 1) & Mid(sReturn, 2).Replace("\\", "\")
    End Function
    Public Shared Function AppendExtension(ByVal Path As String, ByVal Extension As String) As String
        Dim tmpPath As String = Path.ToLower
        Dim tmpExt As String = Extension.ToLower

        ' The extension check ignores case. Example: ("a.TXT", "txt") returns "a.TXT", while ("a",
        ' "txt") returns "a.txt".
        If Not (Extension.StartsWith(".")) Then
            Extension = "." + Extension
            tmpExt = "." + tmpExt
        End If
        If Not tmpPath.EndsWith(tmpExt) Then
            Return Path + Extension
        Else
            Return Path
        End If

    End Function
    Public Shared Function Combine(ByVal Path1 As String, ByVal Path2 As String, ByVal Path3 As String) As String
        ' If a later part is rooted, System.IO.Path.Combine drops the parts before it.
        Dim tmp As String = System.IO.Path.Combine(Path1, Path2)
        tmp = System.IO.Path.Combine(tmp, Path3)
        Return tmp
    End Function
    Public Shared Function GetLastPath(ByVal sPath As String) As String
        ' Return the last path of a directory
        ' example: if the input string is
        ' c:\Labo\scripts\downloads
        '          returns "downloads"
        If sPath.IndexOf("\") > 0 Then
            Dim paths() As String
            paths = (sPath).Split(CChar("\"))
            Return paths((paths.Length - 1))
        Else
            Return sPath
        End If
    End Function
    Public Shared Function BackOnePath(ByVal sPath As String) As String
        ' Output C:\Folder1\
        sPath = AppendBackSlash(sPath)
        Dim paths() As String
        paths = (sPath).Split(CChar("\"))
        ' Example: "C:\A\B" becomes "C:\A\B\", splits into "C:", "A", "B" and "", and the first
        ' two joined give "C:\A\".
        Dim s As String = AppendBackSlash(String.Join("\", paths, 0, paths.Length - 2))
        Return s
    End Function
    Public Shared Function GetFilesAsListviewItems(ByVal sPath As String, ByVal searchPattern As String) As System.Windows.Forms.ListViewItem()
        ' Patterns are separated by ";", as in "*.txt;*.log", and searched one at a time, so a
        ' file matching two patterns is listed twice.
        Dim Ext() As String = searchPattern.Split(CChar(";"))
        Dim i As Integer
        Dim T As Integer
        Dim Files() As String
        Dim item As System.Windows.Forms.ListViewItem

        Dim Result As New ArrayList
        For T = 0 To Ext.Length - 1
            Files = System.IO.Directory.GetFiles(sPath, Ext(T))
            For i = 0 To Files.Length - 1
                Try
                    ' Drops files that the search pattern matches but whose names do not end with
                    ' the pattern's extension; the comparison is case-sensitive. An extension of *,
                    ' as in "*.*", keeps every file. A pattern without a dot throws here, and the
                    ' catch lists the file anyway.
                    If Files(i).EndsWith(Ext(T).Substring(Ext(T).LastIndexOf("."))) OrElse Ext(T).EndsWith(".*") Then
                        item = New System.Windows.Forms.ListViewItem
                        item.Text = System.IO.Path.GetFileName(Files(i))
                        item.Tag = "FILE"
                        Result.Add(item)
                    End If
                Catch ex As Exception
                    Dim listItem As New System.Windows.Forms.ListViewItem
                    listItem.Text = System.IO.Path.GetFileName(Files(i))
                    listItem.Tag = "FILE"
                    Result.Add(listItem)

                End Try
            Next
        Next
        Return CType(Result.ToArray(GetType(System.Windows.Forms.ListViewItem)), System.Windows.Forms.ListViewItem())
    End Function
    Public Shared Function GetFiles(ByVal sPath As String, ByVal searchPattern As String) As ArrayList
        Dim Ext() As String = searchPattern.Split(CChar(";"))
        Dim Files() As String
        Dim i As Integer
        Dim T As Integer
        Dim Result As New ArrayList
        For T = 0 To Ext.Length - 1
            Files = System.IO.Directory.GetFiles(sPath, Ext(T))
            For i = 0 To Files.Length - 1
                ' Files whose path has no dot are shown in a message box instead of being listed.
                If Files(i).LastIndexOf(".") > 0 Then
                    If System.IO.Path.GetFileName(Files(i)) Like Ext(T) Then
                        Result.Add(System.IO.Path.GetFileName(Files(i)))
                    End If
                Else
                    MsgBox(Files(i))
                End If
            Next
        Next
        Return Result
    End Function
    Public Shared Sub DeleteAllFilesInDirectory(ByVal Directory As String)
        Dim i As Integer
        If Directory.Length = 0 Then Exit Sub
        Dim Files() As String = System.IO.Directory.GetFiles(Directory)
        If Files.Length = 0 Then Exit Sub

        ' A file that cannot be deleted stays and the loop goes on; subdirectories are never
        ' touched.
        For i = 0 To Files.Length - 1
            Try
                System.IO.File.Delete(Files(i))
            Catch ex As Exception
                'unable to delete a file
            End Try
        Next
    End Sub
    'text file functions
    Public Shared Function CreateFile(ByVal Filename As String, Optional ByVal Data As String = Nothing) As Boolean
        Try
            ' CreateText overwrites an existing file and writes UTF-8; any exception returns
            ' False, and the file is closed either way.
            Dim tmp As System.IO.TextWriter = System.IO.File.CreateText(Filename)
            Try
                If Data IsNot Nothing Then
                    tmp.Write(Data)
                    tmp.Flush()
                End If
            Finally
                tmp.Close()
            End Try
            tmp = Nothing
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    'dir walking functions 
    Public Shared Function RecurseDirectory(ByVal Path As String, Optional ByVal Pattern As String = "*.*") As ArrayList
        ' 1024 is only the initial capacity; ProcessDirectory fills and returns this same list.
        Dim Output As New ArrayList(1024)
        Output = ProcessDirectory(Path, Output, Pattern)
        Return Output
    End Function
    ''' <summary>
    ''' The Entries parameter hides the shared Entries field, which is left untouched. A folder's
    ''' files come before its subfolders, and an unreadable folder throws to the caller.
    ''' </summary>
    Private Shared Function ProcessDirectory(ByVal Path As String, ByVal Entries As ArrayList, ByVal Pattern As String) As ArrayList
        For Each FileName As String In System.IO.Directory.GetFiles(Path, Pattern)
            Entries.Add(FileName)
        Next
        Dim Directories() As String = System.IO.Directory.GetDirectories(Path)
        Dim SubDirectory As String
        For Each SubDirectory In Directories
            ProcessDirectory(SubDirectory, Entries, Pattern)
        Next
        Return Entries
    End Function
End Class
End Namespace 'VellaZa.IO
