''' <summary>
''' Example of VellaZa's controls: a DirectoryTree on the folder given first on the command line and
''' a FileCopyProgress below it. Double-clicking a file copies it into the folder given second, and
''' the CopyComplete or CopyFailed event is shown in the title.
''' </summary>
Public Class CopyExample
    Inherits Form

    Private WithEvents Tree As VellaZa.Controls.DirectoryTree
    Private WithEvents Progress As New VellaZa.Controls.FileCopyProgress
    Private ReadOnly Target As String

    Public Sub New(ByVal Source As String, ByVal Target As String)
        Me.Target = Target
        Text = "Double-click a file to copy it to " & Target
        Size = New Size(480, 400)
        Tree = New VellaZa.Controls.DirectoryTree(Source)
        Tree.Dock = DockStyle.Fill
        Progress.Dock = DockStyle.Bottom
        Progress.ShowLEDs = True
        Controls.Add(Tree)
        Controls.Add(Progress)
    End Sub

    <STAThread()>
    Public Shared Sub Main(ByVal Args() As String)
        Application.Run(New CopyExample(Args(0), Args(1)))
    End Sub

    Private Sub Tree_FileDoubleClicked(ByVal FileInformation As VellaZa.Controls.DirectoryTree.FileArguments) Handles Tree.FileDoubleClicked
        Progress.FileCopy(FileInformation.FileNameWithFullPath, Path.Combine(Target, Path.GetFileName(FileInformation.FileNameWithFullPath)))
    End Sub

    Private Sub Progress_CopyComplete(ByVal SourceFile As String, ByVal DestinationFile As String) Handles Progress.CopyComplete
        ShowResult("CopyComplete: " & DestinationFile)
    End Sub

    Private Sub Progress_CopyFailed(ByVal SourceFile As String, ByVal DestinationFile As String, ByVal Ex As Exception) Handles Progress.CopyFailed
        ShowResult("CopyFailed: " & DestinationFile)
    End Sub

    ''' <summary>
    ''' The copy's events may come from its own thread, so the title is set on the form's thread.
    ''' </summary>
    Private Sub ShowResult(ByVal Result As String)
        BeginInvoke(New Action(Sub() Text = Result))
    End Sub
End Class
