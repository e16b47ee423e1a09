Imports VellaZa.IO.File

Public Class IniTests
    ''' <summary>
    ''' xUnit builds a new instance per test, so each test writes to its own file.
    ''' </summary>
    Private ReadOnly IniFile As String = Path.Combine(Path.GetTempPath(), "vellaza-" & Guid.NewGuid.ToString("N") & ".ini")

    <Fact>
    Public Sub ValuesReadBackAsWrittenAndMissingKeysGiveTheDefault()
        Assert.True(INI.Write("Main", "Name", "Linen Cloth", IniFile))
        INI.Write("Main", "Count", 42, IniFile)
        INI.Write("Main", "Enabled", True, IniFile)
        INI.Write("Main", "Big", 9876543210L, IniFile)
        ' The decimal is written as text in the current culture and read back with ReadDecimal.
        INI.Write("Other", "Rate", (2.5D).ToString, IniFile)
        ' Bytes are stored as Base64 text, which ReadByteArray is expected to decode.
        INI.Write("Other", "Bytes", System.Convert.ToBase64String(New Byte() {1, 2, 250}), IniFile)
        ' The second write replaces the first; reading with "main" and "NAME" expects section and
        ' key names to match regardless of case.
        INI.Write("Main", "Name", "Wool Cloth", IniFile)
        Assert.Equal("Wool Cloth", INI.ReadString("main", "NAME", "", IniFile))
        Assert.Equal(42, INI.ReadInteger("Main", "Count", 0, IniFile))
        Assert.True(INI.ReadBoolean("Main", "Enabled", False, IniFile))
        Assert.Equal(9876543210L, INI.ReadLong("Main", "Big", 0, IniFile))
        Assert.Equal(2.5D, INI.ReadDecimal("Other", "Rate", 0D, IniFile))
        Assert.Equal(New Byte() {1, 2, 250}, INI.ReadByteArray("Other", "Bytes", 0, IniFile))
        Assert.Equal("none", INI.ReadString("Main", "Missing", "none", IniFile))
        Assert.Equal(7, INI.ReadInteger("Missing", "Count", 7, IniFile))
        Assert.False(INI.ReadBoolean("Main", "Missing", False, IniFile))
        Assert.Equal(3L, INI.ReadLong("Main", "Missing", 3, IniFile))
        ' For a missing key ReadByteArray is expected to return a one-byte array holding the
        ' default, 7.
        Assert.Equal(New Byte() {7}, INI.ReadByteArray("Main", "Missing", 7, IniFile))
    End Sub

    <Fact>
    Public Sub CallsWithNoFileNameUseTheSharedFilename()
        ' Filename is shared state; calls without a file name are expected to use it, so it is set
        ' before the first such call.
        INI.Filename = IniFile
        Assert.True(INI.Write("Shared", "Key", "value"))
        Assert.Equal("value", INI.ReadString("Shared", "Key", "", IniFile))
        ' The file is new, so its only section is the one just written.
        Assert.Equal({"Shared"}, INI.GetSectionNames().Cast(Of String).ToArray)
    End Sub

    <Fact>
    Public Sub KeysAndSectionsAreDeletedAndSectionNamesListed()
        INI.Write("First", "A", "1", IniFile)
        INI.Write("First", "B", "2", IniFile)
        INI.Write("Second", "C", "3", IniFile)
        INI.Write("Third", "D", "4", IniFile)
        ' Section names are expected in the order they were first written.
        Assert.Equal({"First", "Second", "Third"}, INI.GetSectionNames(IniFile).Cast(Of String).ToArray)
        Assert.True(INI.DeleteKey("First", "A", IniFile))
        Assert.True(INI.DeleteSection("Second", IniFile))
        Assert.Equal("gone", INI.ReadString("First", "A", "gone", IniFile))
        Assert.Equal("2", INI.ReadString("First", "B", "", IniFile))
        Assert.Equal("gone", INI.ReadString("Second", "C", "gone", IniFile))
        Assert.Equal({"First", "Third"}, INI.GetSectionNames(IniFile).Cast(Of String).ToArray)
    End Sub
End Class

Public Class CryptographyTests
    <Fact>
    Public Sub Base64AndEncryptionRoundTrip()
        ' A 32-byte key and a 16-byte IV; the non-ASCII password checks that characters beyond
        ' ASCII survive the round trip.
        Dim Key(31) As Byte, IV(15) As Byte
        Key(0) = 7
        Assert.Equal("QmFuaw==", VellaZa.Cryptography.Coding.Base64Encode("Bank"))
        Assert.Equal("Bank", VellaZa.Cryptography.Coding.Base64Decode("QmFuaw=="))
        Dim Secret As String = VellaZa.Cryptography.Coding.EncryptString("pässword", Key, IV)
        Assert.NotEqual("pässword", Secret)
        Assert.Equal("pässword", VellaZa.Cryptography.Coding.DecryptString(Secret, Key, IV))
    End Sub

    <Fact>
    Public Sub HashesMatchKnownDigests()
        ' These hash functions take a file path and return uppercase hex, while MD5HashString
        ' hashes text.
        Dim Sample As String = Path.GetTempFileName()
        File.WriteAllText(Sample, "The quick brown fox jumps over the lazy dog")
        Assert.Equal("9E107D9D372BB6826BD81D3542A419D6", VellaZa.Cryptography.Hashing.MD5Hash(Sample))
        Assert.Equal("2FD4E1C67A2D28FCED849EE1BB76E7391B93EB12", VellaZa.Cryptography.Hashing.SHA1Hash(Sample))
        Assert.Equal("414FA339", New VellaZa.Cryptography.Hashing.CRC32().GetHash(Sample))
        Assert.Equal("CE1473CF80C6B3FDA8E3DFC006ADC315", VellaZa.Cryptography.Hashing.MD5HashString("abc"))
    End Sub
End Class

Public Class ConvertAndDrawingTests
    <Fact>
    Public Sub EnsureBetweenClampsWithoutADefaultAndReplacesWithOne()
        ' Without a default a value outside the range is clamped to the nearer bound (15 to 10, -5
        ' to 0); with a default it is replaced by it (15 to 5), and a value inside is kept (7).
        Assert.Equal(10, VellaZa.Convert.Numeric.EnsureBetween(15, 0, 10))
        Assert.Equal(0, VellaZa.Convert.Numeric.EnsureBetween(-5, 0, 10))
        Assert.Equal(5, VellaZa.Convert.Numeric.EnsureBetween(15, 0, 10, 5))
        Assert.Equal(7, VellaZa.Convert.Numeric.EnsureBetween(7, 0, 10, 5))
    End Sub

    <Fact>
    Public Sub ColorToHexPadsEachPartAndRemoveColorTagStripsTheWrapper()
        ' Each of red, green and blue gives two hex digits, e.g. 5 as 05, 200 as C8, 0 as 00, and
        ' alpha is left out.
        Assert.Equal("#05C800", VellaZa.Drawing.Color.ColorToHex(Color.FromArgb(5, 200, 0)))
        ' Color.Red.ToString gives "Color [Red]"; RemoveColorTag is expected to strip the wrapper
        ' to "Red".
        Assert.Equal("Red", VellaZa.Drawing.Color.RemoveColorTag(Color.Red.ToString))
    End Sub
End Class

Public Class PathAndFileTests
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "vellaza-" & Guid.NewGuid.ToString("N"))

    <Fact>
    Public Sub PathStringsAreBuiltAsDocumented()
        Assert.Equal("C:\A\B\", VellaZa.IO.Path.AppendBackSlash("C:\A\B"))
        Assert.Equal("\\server\share\", VellaZa.IO.Path.AppendBackSlash("\\server\share"))
        Assert.Equal("C:\A\", VellaZa.IO.Path.BackOnePath("C:\A\B"))
        Assert.Equal("downloads", VellaZa.IO.Path.GetLastPath("c:\Labo\scripts\downloads"))
        Assert.Equal("a.TXT", VellaZa.IO.Path.AppendExtension("a.TXT", "txt"))
        Assert.Equal("a.txt", VellaZa.IO.Path.AppendExtension("a", ".txt"))
        Assert.Equal("ab.txt", VellaZa.File.General.ValidateFilename(" a:b?.txt "))
    End Sub

    <Fact>
    Public Sub FilesAreCreatedListedAndDeleted()
        Directory.CreateDirectory(Path.Combine(Folder, "sub"))
        Assert.True(VellaZa.IO.Path.CreateFile(Path.Combine(Folder, "sub", "inner.txt"), "inner"))
        Assert.True(VellaZa.IO.Path.CreateFile(Path.Combine(Folder, "top.txt")))
        Assert.Equal({"top.txt"}, VellaZa.IO.Path.GetFilesAsListviewItems(Folder, "*.*").Select(Function(Item) Item.Text).ToArray)
        Assert.Equal("inner", File.ReadAllText(Path.Combine(Folder, "sub", "inner.txt")))
        Assert.Equal({Path.Combine(Folder, "top.txt"), Path.Combine(Folder, "sub", "inner.txt")}, VellaZa.IO.Path.RecurseDirectory(Folder).Cast(Of String).ToArray)
        VellaZa.IO.Path.DeleteAllFilesInDirectory(Folder)
        Assert.Empty(Directory.GetFiles(Folder))
        Assert.True(File.Exists(Path.Combine(Folder, "sub", "inner.txt")))
    End Sub

    <Fact>
    Public Sub OutputThenInputRoundTrips()
        Directory.CreateDirectory(Folder)
        VellaZa.File.Output.DataToFile("hello", Path.Combine(Folder, "one.txt"))
        VellaZa.File.Output.DataToFile(New String() {"a", "b"}, Path.Combine(Folder, "two.txt"))
        ' DataToFile ends the text with a newline, and reading a missing file is expected to give
        ' an empty string.
        Assert.Equal("hello" & Environment.NewLine, VellaZa.File.Input.FileToString(Path.Combine(Folder, "one.txt")))
        Assert.Equal({"a", "b"}, File.ReadAllLines(Path.Combine(Folder, "two.txt")))
        Assert.Equal("", VellaZa.File.Input.FileToString(Path.Combine(Folder, "missing.txt")))
        Assert.Equal(Path.Combine(Folder, "one.txt"), VellaZa.File.General.GetShortFilename(Path.Combine(Folder, "one.txt")))
    End Sub
End Class

Public Class GuiTests
    <Fact>
    Public Sub ListViewHelpersAddFindRemoveAndDeselect()
        Using List As New Windows.Forms.ListView
            List.CheckBoxes = True
            VellaZa.GUI.ListView.AddItem(List, "Anna", "Northwind")
            VellaZa.GUI.ListView.AddItem(List, "Bert")
            VellaZa.GUI.ListView.AddItem(List, "Cara")
            Assert.Equal("Northwind", List.Items(0).SubItems(1).Text)
            Assert.Equal(1, List.Items(1).SubItems.Count)
            Assert.False(VellaZa.GUI.ListView.IsUnique(List, "Bert"))
            Assert.True(VellaZa.GUI.ListView.IsUnique(List, "Dora"))
            List.Items(0).Checked = True
            List.Items(2).Checked = True
            VellaZa.GUI.ListView.RemoveChecked(List)
            Assert.Equal("Bert", Assert.Single(List.Items.Cast(Of ListViewItem)).Text)
            List.Items(0).Selected = True
            VellaZa.GUI.ListView.DeselectAll(List)
            Assert.Equal(0, List.SelectedItems.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TreeIsSavedAndLoadedAndListedParentFirst()
        Dim Saved As String = Path.GetTempFileName()
        Using Tree As New TreeView, Copy As New TreeView
            Tree.Nodes.Add("Root").Nodes.Add("Child").Nodes.Add("Grandchild")
            Tree.Nodes(0).Nodes.Add("Second child")
            Tree.Nodes.Add("Other root")
            VellaZa.GUI.ListView.SaveTreeviewContents(Tree, Saved)
            VellaZa.GUI.ListView.LoadTreeviewContents(Copy, Saved)
            Dim Order As String() = {"Root", "Child", "Grandchild", "Second child", "Other root"}
            Assert.Equal(Order, VellaZa.GUI.Treeview.GetNodesAsArrayList(Tree.Nodes).Cast(Of TreeNode).Select(Function(Node) Node.Text).ToArray)
            Assert.Equal(Order, VellaZa.GUI.Treeview.GetNodesAsArrayList(Copy.Nodes).Cast(Of TreeNode).Select(Function(Node) Node.Text).ToArray)
            Assert.Equal("Grandchild", Copy.Nodes(0).Nodes(0).Nodes(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub RichTextBoxAddsPrefixedTextAndGivesTheLastLine()
        Using Box As New Windows.Forms.RichTextBox
            VellaZa.GUI.RichTextBox.AddText(Box, "Log", "first" & vbLf)
            VellaZa.GUI.RichTextBox.AddText(Box, "second" & vbLf)
            Assert.Equal("Log: first" & vbLf & "second" & vbLf, Box.Text)
            Assert.Equal("second", VellaZa.GUI.RichTextBox.GetLastLine(Box))
        End Using
    End Sub

    <Fact>
    Public Sub EditLastLineOfATextWithNoLineFeedReplacesItAll()
        Using Box As New Windows.Forms.RichTextBox
            Box.Text = "Connecting..."
            VellaZa.GUI.RichTextBox.EditLastLine(Box, "Connected")
            Assert.Equal("Connected", Box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub UncheckAllClearsOnlyTheMenusOwnItems()
        Using Menu As New ContextMenu
            Menu.MenuItems.Add("One").Checked = True
            Dim Parent As MenuItem = Menu.MenuItems.Add("Two")
            Parent.Checked = True
            Parent.MenuItems.Add("Inner").Checked = True
            VellaZa.GUI.Menu.UncheckAll(Menu)
            Assert.False(Menu.MenuItems(0).Checked)
            Assert.False(Parent.Checked)
            Assert.True(Parent.MenuItems(0).Checked)
        End Using
    End Sub
End Class

Public Class ZoneTests
    <Fact>
    Public Sub ChangedEventsFollowTheirRules()
        Dim Zone As New VellaZa.Controls.Collections.Zone
        Dim Raised As New List(Of String)
        AddHandler Zone.NameChanged, Sub() Raised.Add("Name")
        AddHandler Zone.NumberChanged, Sub() Raised.Add("Number")
        AddHandler Zone.RectangleChanged, Sub() Raised.Add("Rectangle")
        AddHandler Zone.TagChanged, Sub() Raised.Add("Tag")
        Zone.Name = "Bank"
        Zone.Name = "Bank"
        Zone.Number = 3
        Zone.Number = 3
        Dim Area As New Rectangle(1, 2, 3, 4)
        Zone.Rectangle = Area
        Zone.Rectangle = Area
        Zone.Tag = Area
        Zone.Tag = Area
        Assert.Equal({"Name", "Number", "Rectangle", "Rectangle", "Tag", "Tag"}, Raised.ToArray)
    End Sub

    <Fact>
    Public Sub ZoneWithACircleSerializes()
        Dim Formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Using Stream As New MemoryStream
            Formatter.Serialize(Stream, New VellaZa.Controls.Collections.Zone(New VellaZa.Controls.Collections.Zone.newCircle(10, 20, 5)))
            Stream.Position = 0
            Assert.Equal("{10,20,5}", CType(Formatter.Deserialize(Stream), VellaZa.Controls.Collections.Zone).Circle.ToString)
        End Using
    End Sub
End Class
