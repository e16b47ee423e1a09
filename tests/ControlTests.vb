Imports System.Threading

Public Class ControlTests
    Private Shared Function NewFolder() As String
        ' Creates a fresh folder under the temp path for each test, named with the 32 hex digits
        ' of a new GUID so tests do not share files. The function's name serves as its return
        ' variable.
        NewFolder = Path.Combine(Path.GetTempPath(), "vellaza-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(NewFolder)
    End Function

    Private Shared Function Names(ByVal Nodes As TreeNodeCollection) As String()
        Return Nodes.Cast(Of TreeNode).Select(Function(Node) Node.Text).ToArray
    End Function

    <Fact>
    Public Sub DirectoryTreeListsFoldersBeforeFilesAndFillsChildrenOnExpand()
        Dim Folder As String = NewFolder()
        File.WriteAllText(Path.Combine(Folder, "b.txt"), "b")
        File.WriteAllText(Path.Combine(Folder, "a.txt"), "a")
        Directory.CreateDirectory(Path.Combine(Folder, "asub"))
        Directory.CreateDirectory(Path.Combine(Folder, "zsub"))
        File.WriteAllText(Path.Combine(Folder, "zsub", "inner.txt"), "inner")
        Using Host As New Form, Tree As New VellaZa.Controls.DirectoryTree(Folder)
            Host.Controls.Add(Tree)
            Host.Show()
            ' Folders come before files, and each group is in name order even though b.txt was
            ' written before a.txt.
            Assert.Equal({"asub", "zsub", "a.txt", "b.txt"}, Names(Tree.Nodes))
            ' Before any expansion the empty asub has no children while zsub already has one.
            ' After Expand, zsub's children must be its real content.
            Assert.Equal(0, Tree.Nodes(0).Nodes.Count)
            Assert.Equal(1, Tree.Nodes(1).Nodes.Count)
            Tree.Nodes(1).Expand()
            Assert.Equal({"inner.txt"}, Names(Tree.Nodes(1).Nodes))
            Assert.Equal(2, Tree.ImageList.Images.Count)
            Host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DirectoryTreeDoubleClickOnAFolderRaisesDirectoryDoubleClicked()
        Dim Folder As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(Folder, "sub"))
        Dim Clicked As New List(Of VellaZa.Controls.DirectoryTree.DirectoryArguments)
        Using Host As New Form, Tree As New VellaZa.Controls.DirectoryTree(Folder)
            Host.Controls.Add(Tree)
            Host.Show()
            AddHandler Tree.DirectoryDoubleClicked, Sub(Sender, Directory) Clicked.Add(Directory)
            Tree.SelectedNode = Tree.Nodes(0)
            ' OnDoubleClick is protected, so it is called through reflection to act as a
            ' double-click on the selected folder node.
            GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Tree, New Object() {EventArgs.Empty})
            Assert.Equal("sub", Assert.Single(Clicked).DirectoryName)
            ' Path is the folder that holds the clicked directory, not the directory itself.
            Assert.Equal(Folder, Clicked(0).Path)
            Host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub FileCopyCopiesAFileLargerThanItsBufferWholeOnce()
        Dim Folder As String = NewFolder()
        ' About 600 chunks of the default 512 bytes, copied by a control on a shown form, which only
        ' the form's thread may touch.
        Dim Data(299999) As Byte
        ' A fixed seed makes the content the same on every run.
        Call New Random(1).NextBytes(Data)
        File.WriteAllBytes(Path.Combine(Folder, "source.bin"), Data)
        Dim Complete, Failed, ChangedElsewhere As Integer
        Dim FormThread As Thread = Thread.CurrentThread
        Using Host As New Form, Copy As New VellaZa.Controls.FileCopyProgress
            Copy.ShowLEDs = True
            Host.Controls.Add(Copy)
            Host.Show()
            ' Counts any change to the indicator's visibility made off the form's thread; the test
            ' expects none.
            AddHandler Copy.picOrange.VisibleChanged, Sub() If Thread.CurrentThread IsNot FormThread Then Interlocked.Increment(ChangedElsewhere)
            AddHandler Copy.CopyComplete, Sub(Source, Destination) Interlocked.Increment(Complete)
            AddHandler Copy.CopyFailed, Sub(Source, Destination, Ex) Interlocked.Increment(Failed)
            Copy.FileCopy(Path.Combine(Folder, "source.bin"), Path.Combine(Folder, "copy.bin"))
            Assert.True(WaitFor(Function() Complete > 0))
            ' Waits a little after the first CopyComplete, so that a second one, if raised, is
            ' counted before the check for exactly one.
            Thread.Sleep(200)
            Assert.Equal(1, Complete)
            Assert.Equal(0, Failed)
            Assert.Equal(0, ChangedElsewhere)
            Assert.Equal(Data, File.ReadAllBytes(Path.Combine(Folder, "copy.bin")))
            ' The progress bar must end full.
            Assert.Equal(Copy.prgFileCopy.Maximum, Copy.prgFileCopy.Value)
            Host.Close()
        End Using
    End Sub

    <Fact>
    Public Sub FileCopyOfAMissingSourceFailsAndAbortCopyAborts()
        Dim Folder As String = NewFolder()
        ' New Byte(n) {} holds n + 1 bytes, here just over 8 MiB, so the copy is still running
        ' when AbortCopy is called.
        File.WriteAllBytes(Path.Combine(Folder, "large.bin"), New Byte(8 * 1024 * 1024) {})
        Dim Failed As New List(Of Exception)
        Dim Aborted, Complete As Integer
        Using Copy As New VellaZa.Controls.FileCopyProgress
            AddHandler Copy.CopyFailed, Sub(Source, Destination, Ex) Failed.Add(Ex)
            AddHandler Copy.CopyAborted, Sub(Source, Destination) Interlocked.Increment(Aborted)
            AddHandler Copy.CopyComplete, Sub(Source, Destination) Interlocked.Increment(Complete)
            Copy.FileCopy(Path.Combine(Folder, "missing.bin"), Path.Combine(Folder, "copy.bin"))
            ' Checked right after FileCopy without waiting, so the missing source must be reported
            ' before FileCopy returns.
            Assert.IsType(Of FileNotFoundException)(Assert.Single(Failed))
            Copy.FileCopy(Path.Combine(Folder, "large.bin"), Path.Combine(Folder, "copy.bin"))
            Copy.AbortCopy()
            Assert.True(WaitFor(Function() Aborted > 0))
            ' An aborted copy raises neither CopyComplete nor a second CopyFailed.
            Assert.Equal(0, Complete)
            Assert.Single(Failed)
        End Using
    End Sub

    <Fact>
    Public Sub FileCopyThatFailsReleasesBothFiles()
        Dim Source As String = Path.Combine(NewFolder(), "source.bin")
        File.WriteAllBytes(Source, New Byte(99999) {})
        Dim Failed As New List(Of Exception)
        Using Copy As New VellaZa.Controls.FileCopyProgress
            AddHandler Copy.CopyFailed, Sub(From, Destination, Ex) Failed.Add(Ex)
            ' A destination folder that does not exist, then a destination where every write fails.
            Copy.FileCopy(Source, Path.Combine(Path.GetDirectoryName(Source), "missing", "copy.bin"))
            Assert.IsType(Of DirectoryNotFoundException)(Assert.Single(Failed))
            ' Opening with FileShare.None succeeds only if no other handle to the source is open,
            ' which shows that the failed copy released it.
            File.Open(Source, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
            ' /dev/full is a Linux device on which every write fails for lack of space, so the
            ' copy fails after both files are open. This failure may arrive later, hence the wait.
            Copy.FileCopy(Source, "/dev/full")
            Assert.True(WaitFor(Function() Failed.Count = 2))
            Assert.IsType(Of IOException)(Failed(1))
            File.Open(Source, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
            ' Opening the device for writing again covers the destination side as well.
            Call New FileStream("/dev/full", FileMode.Open, FileAccess.Write).Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub FileCopyStartedByTheCompleteHandlerRunsToItsEnd()
        Dim Folder As String = NewFolder()
        ' A million seeded random bytes, so any missing or misplaced chunk fails the byte
        ' comparison.
        Dim Data(999999) As Byte
        Call New Random(2).NextBytes(Data)
        File.WriteAllBytes(Path.Combine(Folder, "large.bin"), Data)
        File.WriteAllText(Path.Combine(Folder, "small.txt"), "small")
        Dim Completed As New List(Of String)
        Using Copy As New VellaZa.Controls.FileCopyProgress
            AddHandler Copy.CopyComplete, Sub(Source, Destination)
                                              Completed.Add(Destination)
                                              ' Starts the next copy from inside the CopyComplete
                                              ' handler; the test then requires that copy to
                                              ' finish with every byte.
                                              If Completed.Count = 1 Then Copy.FileCopy(Path.Combine(Folder, "large.bin"), Path.Combine(Folder, "copy.bin"))
                                          End Sub
            Copy.FileCopy(Path.Combine(Folder, "small.txt"), Path.Combine(Folder, "small-copy.txt"))
            Assert.True(WaitFor(Function() Completed.Count = 2))
            Assert.Equal(Data, File.ReadAllBytes(Path.Combine(Folder, "copy.bin")))
        End Using
    End Sub
End Class
