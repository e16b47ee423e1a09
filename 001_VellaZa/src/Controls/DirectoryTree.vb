' Shows a folder as a Windows Forms tree that reads each level from disk only when it is opened,
' and reports file and folder clicks through events. Setting Path lists the root folder through
' ScanFiles, and expanding a node lists that node's folder into its children. Each node's Tag
' holds its parent folder and its Text its own name, and every handler rebuilds the full path by
' combining the two. A folder that has any contents gets a placeholder child, so its expand glyph
' shows before its contents are read.
Imports System.IO

Namespace Controls
Public Class DirectoryTree
    Inherits System.Windows.Forms.TreeView

    ''' <summary>
    ''' Holds only the selected node's Text, not its full path; OnAfterSelect sets it before the
    ''' AfterSelect handlers run.
    ''' </summary>
    Private _selectedFile As String
    Public Event FileSingleClicked(ByVal FileInformation As FileArguments)
    ''' <summary>
    ''' ScanFiles raises BeforeDirectoryListed on every attempt, then either DirectoryListError when
    ''' the folder cannot be read or AfterDirectoryListed once its children are added, never both.
    ''' </summary>
    Public Event DirectoryListError(ByVal sender As Object, ByVal Directory As String)
    Public Event AfterDirectoryListed(ByVal sender As Object, ByVal Directory As String)
    Public Event BeforeDirectoryListed(ByVal sender As Object, ByVal Directory As String)
    Public Event DirectoryDoubleClicked(ByVal sender As Object, ByVal Directory As DirectoryArguments)
    Public Event DirectorySingleClicked(ByVal sender As Object, ByVal Directory As DirectoryArguments)
    Public Event FileDoubleClicked(ByVal FileInformation As FileArguments)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal Path As String)
        MyBase.New()
        InitializeComponent()
        If Path.Length > 0 Then
            _CurrentDirectory = Path
            Me.Path = Path
        End If
    End Sub

    ''' <summary>
    ''' Each expand reads the folder again and replaces the node's children. Example: Tag "C:\Data"
    ''' and Text "Logs" list "C:\Data\Logs".
    ''' </summary>
    Private Sub DirectoryTree_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles MyBase.AfterExpand
        ScanFiles(System.IO.Path.Combine(e.Node.Tag, e.Node.Text), e.Node)
    End Sub

    Private _Path As String
    Public Property Path() As String
        Get
            Return _Path
        End Get
        Set(ByVal Value As String)
            ' Any assignment, even of the same value, clears the tree and lists it again, which
            ' RefreshPath relies on. Nothing or an empty string leaves the tree empty and keeps
            ' the previous CurrentDirectory.
            _Path = Value
            Nodes.Clear()
            If Not Value Is Nothing Then
                If Value.Length > 0 Then
                    _CurrentDirectory = Value
                    ScanFiles(Value)
                End If
            Else
                Nodes.Clear()
            End If
        End Set
    End Property

    ''' <summary>
    ''' When False, each listing runs between BeginUpdate and EndUpdate, so the tree repaints once
    ''' after all nodes are added.
    ''' </summary>
    Private _RealtimePopulate As Boolean = False
    Public Property RealtimePopulate() As Boolean
        Get
            Return _RealtimePopulate
        End Get
        Set(ByVal Value As Boolean)
            _RealtimePopulate = Value
        End Set
    End Property

    Public Sub RefreshPath()
        If Not Path Is Nothing Then Path = Path
    End Sub

    ''' <summary>
    ''' Set by the Path setter and moved to the full path of any folder node that is selected;
    ''' selecting a file leaves it unchanged.
    ''' </summary>
    Private _CurrentDirectory As String
    Public ReadOnly Property CurrentDirectory() As String
        Get
            Return _CurrentDirectory
        End Get
    End Property

    ''' <summary>
    ''' Lists sPath's subfolders and files as nodes under ParentNode, or at the root when ParentNode
    ''' is Nothing. If the folder cannot be read, it adds a message node at the root, raises
    ''' DirectoryListError and returns without touching ParentNode's children.
    ''' </summary>
    Private Sub ScanFiles(ByVal sPath As String, Optional ByVal ParentNode As TreeNode = Nothing, Optional ByVal DisplayPathNotFound As Boolean = True)
        Dim sDirectory As String
        Dim sDirectories() As String
        Dim alDirectoriesAndFiles As New ArrayList
        Dim sFiles() As String
        Dim sFile As String
        Dim saStrings() As String
        Dim iLevel As Integer = 0
        Dim ndTemp As TreeNode

        RaiseEvent BeforeDirectoryListed(Me, sPath)

        Try
            'Get the children of this node
            sDirectories = Directory.GetDirectories(sPath)
            sFiles = Directory.GetFiles(sPath)
        Catch ex As Exception
            If Not sPath Is Nothing Then
                Nodes.Add("Invalid path specified.")
            End If
            RaiseEvent DirectoryListError(Me, sPath)
            Exit Sub
        End Try

        ' Folders and files are sorted separately and then joined, so all folders come before all
        ' files.
        Array.Sort(sDirectories)
        Array.Sort(sFiles)

        'Iterate over the children, if there are any
        For Each sDirectory In sDirectories
            'Add this directory to the local list of directories
            alDirectoriesAndFiles.Add(sDirectory)
        Next

        For Each sDirectory In sFiles
            alDirectoriesAndFiles.Add(sDirectory)
        Next

        If Not ParentNode Is Nothing Then
            ' Clearing first drops the placeholder or an earlier listing, so expanding the same
            ' node again does not duplicate its children.
            ParentNode.Nodes.Clear()
        End If

        'Create a TreeNode object for this child
        'Use the last record in the tokenized string array
        'as the text for the TreeNode
        If Not _RealtimePopulate Then BeginUpdate()

        For Each sDirectory In alDirectoriesAndFiles
            sFile = sDirectory

            ' The node text is the last path segment. Example: "C:\Data\Logs" splits into "C:",
            ' "Data", "Logs", giving iLevel 3 and the text "Logs".
            saStrings = sFile.Split(System.IO.Path.DirectorySeparatorChar)

            iLevel = saStrings.Length

            ndTemp = New TreeNode
            ndTemp.Text = (saStrings(iLevel - 1))
            ndTemp.ImageIndex = 0
            ndTemp.SelectedImageIndex = 1
            ' Tag stores the parent folder, not the entry's own path; the expand, select and
            ' double-click handlers combine it with Text.
            ndTemp.Tag = sPath
            'If contains a child, add the placeholder
            If CheckForEntries(System.IO.Path.Combine(sPath, saStrings(iLevel - 1))) > 0 Then ndTemp.Nodes.Add("_-_=_+_==_")
            'add the new node
            If ParentNode Is Nothing Then
                Nodes.Add(ndTemp)
            Else
                ParentNode.Nodes.Add(ndTemp)
            End If
        Next
        ' Removes the placeholder only if it is still ParentNode's first child; for a root listing
        ' it does nothing.
        RemovePlaceholder(ParentNode)
        If Not _RealtimePopulate Then EndUpdate()

        RaiseEvent AfterDirectoryListed(Me, sPath)
    End Sub

    Private Sub RemovePlaceholder(ByVal nodNode As TreeNode)
        If nodNode Is Nothing Then Exit Sub
        If nodNode.Nodes.Count = 0 Then Exit Sub
        If nodNode.Nodes.Item(0).Text = "_-_=_+_==_" Then nodNode.Nodes.Item(0).Remove()
    End Sub

    ''' <summary>
    ''' Counts the entries directly inside sPath. Any exception counts as 0, and listing a file as a
    ''' folder throws, so file nodes never get a placeholder.
    ''' </summary>
    Private Function CheckForEntries(ByVal sPath As String) As Integer
        Dim saDirectories() As String
        Dim saFiles() As String
        Dim iCount As Integer

        Try
            'Get the children of this node
            saDirectories = Directory.GetDirectories(sPath)
            saFiles = Directory.GetFiles(sPath)
            iCount = saDirectories.Length + saFiles.Length
        Catch ex As Exception
            iCount = 0
        End Try
        Return iCount
    End Function

    ''' <summary>
    ''' DirectoryName is the node text and Path its parent folder; combining the two gives the
    ''' folder's full path.
    ''' </summary>
    Public Structure DirectoryArguments
        Public DirectoryName As String
        Public Path As String
    End Structure

    Public Structure FileArguments
        Public FileName As String
        Public FileNameWithFullPath As String
        Public FileNameWithoutExtension As String
        Public FileExtension As String
        Public FileExtensionWithoutDot As String
        Public FileSize As Long
        Public DirectoryName As String
        Public CreationTime As Date
        Public LastAccessTime As Date
        Public LastWriteTime As Date
    End Structure

    Protected Overrides Sub OnAfterSelect(ByVal e As System.Windows.Forms.TreeViewEventArgs)
        _selectedFile = e.Node.Text
        MyBase.OnAfterSelect(e)
    End Sub

    Private Sub DirectoryTree_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
        Dim oFile As System.IO.FileInfo
        Dim FileArgs As FileArguments
        Dim DirectoryArgs As DirectoryArguments
        ' Nodes added as plain text, such as the invalid-path message, have no Tag, so this guard
        ' skips them.
        If SelectedNode Is Nothing OrElse SelectedNode.Tag Is Nothing Then Exit Sub
        ' An entry counts as a file only if a file exists at that path now; anything else,
        ' including a file deleted since the listing, is reported as a folder.
        If System.IO.File.Exists(System.IO.Path.Combine(SelectedNode.Tag, SelectedNode.Text)) Then
            oFile = New System.IO.FileInfo(System.IO.Path.Combine(SelectedNode.Tag, SelectedNode.Text))
            FileArgs.DirectoryName = SelectedNode.Tag
            FileArgs.FileName = SelectedNode.Text
            FileArgs.FileNameWithFullPath = System.IO.Path.Combine(SelectedNode.Tag, SelectedNode.Text)
            FileArgs.FileNameWithoutExtension = System.IO.Path.GetFileNameWithoutExtension(SelectedNode.Text)
            FileArgs.FileExtension = System.IO.Path.GetExtension(SelectedNode.Text)
            ' GetExtension returns an empty string when there is no extension, leaving
            ' FileExtensionWithoutDot as Nothing; ".txt" becomes "txt".
            If FileArgs.FileExtension.Length > 0 Then
                FileArgs.FileExtensionWithoutDot = FileArgs.FileExtension.Substring(1)
            End If
            FileArgs.FileSize = oFile.Length
            FileArgs.CreationTime = oFile.CreationTime
            FileArgs.LastAccessTime = oFile.LastAccessTime
            FileArgs.LastWriteTime = oFile.LastWriteTime
            oFile = Nothing
            RaiseEvent FileDoubleClicked(FileArgs)
        Else
            DirectoryArgs.DirectoryName = SelectedNode.Text
            DirectoryArgs.Path = CType(SelectedNode.Tag, String)
            RaiseEvent DirectoryDoubleClicked(Me, DirectoryArgs)
        End If
    End Sub

    Private Sub DirectoryTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles MyBase.AfterSelect
        Dim oFile As System.IO.FileInfo
        Dim FileArgs As FileArguments
        Dim DirectoryArgs As DirectoryArguments

        If SelectedNode.Tag Is Nothing Then Exit Sub

        ' Uses the same file test and fills the arguments the same way as the double-click
        ' handler, but selecting a folder also updates CurrentDirectory.
        If System.IO.File.Exists(System.IO.Path.Combine(SelectedNode.Tag, SelectedNode.Text)) Then
            oFile = New System.IO.FileInfo(System.IO.Path.Combine(SelectedNode.Tag, SelectedNode.Text))
            FileArgs.DirectoryName = SelectedNode.Tag
            FileArgs.FileName = SelectedNode.Text
            FileArgs.FileNameWithFullPath = System.IO.Path.Combine(SelectedNode.Tag, SelectedNode.Text)
            FileArgs.FileNameWithoutExtension = System.IO.Path.GetFileNameWithoutExtension(SelectedNode.Text)
            FileArgs.FileExtension = System.IO.Path.GetExtension(SelectedNode.Text)
            If FileArgs.FileExtension.Length > 0 Then
                FileArgs.FileExtensionWithoutDot = FileArgs.FileExtension.Substring(1)
            End If
            FileArgs.FileSize = oFile.Length
            FileArgs.CreationTime = oFile.CreationTime
            FileArgs.LastAccessTime = oFile.LastAccessTime
            FileArgs.LastWriteTime = oFile.LastWriteTime
            oFile = Nothing
            RaiseEvent FileSingleClicked(FileArgs)
        Else
            DirectoryArgs.DirectoryName = e.Node.Text
            DirectoryArgs.Path = CType(e.Node.Tag, String)
            _CurrentDirectory = System.IO.Path.Combine(DirectoryArgs.Path, DirectoryArgs.DirectoryName)
            RaiseEvent DirectorySingleClicked(Me, DirectoryArgs)
        End If
    End Sub

End Class
End Namespace
