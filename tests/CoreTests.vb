Imports WoW_BankSite.Common
Imports WoW_BankSite.Core

Public Class ParseTests
    ''' <summary>
    ''' xUnit creates a new instance for each test, so this field and the constructor run again
    ''' before every test, and each test gets its own folder.
    ''' </summary>
    Private ReadOnly Folder As String = NewDataFolder()

    Public Sub New()
        WriteSavedVariables(Folder)
        NewMain()
    End Sub

    <Fact>
    Public Sub MissingFileReturnsItsReasonAndKeepsTheList()
        ' Added before the load so the test can show that a failed load keeps the existing rows.
        Forms.Main.lvwCharacters.Items.Add("kept")
        Locations.File.WoW_SavedVariables = Path.Combine(Folder, "missing.lua")
        ' A missing file returns a reason text instead of throwing.
        Assert.Equal("it does not exist.", Parse.LoadBankItemsRaw())
        Assert.Equal(1, Forms.Main.lvwCharacters.Items.Count)
    End Sub

    <Fact>
    Public Sub FileWithoutTheBlockAsksAboutTheReadMe()
        ' The saved variables file now holds only some other block.
        File.WriteAllText(Locations.File.WoW_SavedVariables, "Other_Save = {" & vbLf & "}" & vbLf)
        Dim Result As String = Nothing
        ' The question is answered No, and exactly this one message is expected.
        Assert.Equal({"No BankItems data was found in your saved variables file. Would you like to" & vbCrLf & "view the ReadMe.txt file for information on how to correct this?"}, AnswerMessageBoxes(Sub() Result = Parse.LoadBankItemsRaw(), DialogResult.No))
        ' Declining returns "-" and leaves no raw lines.
        Assert.Equal("-", Result)
        Assert.Equal(0, Parse.BankItemsRaw.Count)
    End Sub

    <Fact>
    Public Sub BlockEndsAtALineThatIsExactlyAClosingBraceAndListsServerThenCharacter()
        ' A successful load returns an empty string, and the raw lines end with the block's
        ' closing brace.
        Assert.Equal("", Parse.LoadBankItemsRaw())
        Assert.Equal("}", Parse.BankItemsRaw(Parse.BankItemsRaw.Count - 1))
        Parse.GetCharacterNames()
        Dim Rows As ListView.ListViewItemCollection = Forms.Main.lvwCharacters.Items
        ' Each row shows the server as its text and the character in its second column, in the
        ' order listed.
        Assert.Equal({"Northwind Anna", "Northwind Bert", "Southwind Cara"}, Rows.Cast(Of ListViewItem).Select(Function(Row) Row.Text & " " & Row.SubItems(1).Text).ToArray)
        Assert.Equal("Found 3 character(s).", Forms.Main.labStatus.Text)
    End Sub

    <Fact>
    Public Sub BankItemsAreTakenFromTheCharactersOwnLines()
        Parse.LoadBankItemsRaw()
        Bank.Initialise()
        Parse.GetCharacterBankItems("Northwind", "Anna")
        ' Exactly Anna's two items, even though Bert and Cara are in the same file.
        Dim Items As Bank.BankItem() = Bank.Items.Cast(Of Bank.BankItem).ToArray
        Assert.Equal({"Linen Cloth", "Silverleaf"}, Items.Select(Function(Item) Item.Name).ToArray)
        ' The fields are compared in the order server, character, ID, icon, count, EKP; here EKP
        ' reads "0".
        Assert.Equal({"Northwind", "Anna", "2589", "INV_Fabric_Linen_01", "20", "0"}, {Items(0).Server, Items(0).Character, Items(0).ID, Items(0).Icon, Items(0).Count, Items(0).EKP})
        Bank.Clear()
        ' Cara's 1000 Wool Cloth has a four-digit count and is skipped; her Gladius has no count line.
        Parse.GetCharacterBankItems("Southwind", "Cara")
        Dim Gladius As Bank.BankItem = Assert.Single(Bank.Items.Cast(Of Bank.BankItem))
        Assert.Equal({"Gladius", "1", "2488"}, {Gladius.Name, Gladius.Count, Gladius.ID})
    End Sub
End Class

Public Class BankTests
    <Fact>
    Public Sub ItemsSortByNameAndSaveWritesEightPairsALine()
        NewDataFolder()
        Bank.Initialise()
        Bank.Add("Northwind", "Anna", "765", "INV_Misc_Herb_01", "Silverleaf", "5", "1")
        Bank.Add("Southwind", "Cara", "2589", "INV_Fabric_Linen_01", "Linen Cloth", "20", "2")
        ' Sorting by name puts Cara's Linen Cloth ahead of Anna's Silverleaf, so Items(0) is
        ' Cara's item.
        Bank.Items.Sort()
        CType(Bank.Items(0), Bank.BankItem).Category = "Cloth"
        Bank.Save(Locations.File.OutputFile)
        Dim Lines As String() = File.ReadAllLines(Locations.File.OutputFile)
        Assert.Equal(2, Lines.Length)
        ' Each item becomes one line of eight tab-separated KEY=value pairs in a fixed order, with
        ' the category between the count and the EKP.
        Assert.Equal("SERVERNAME=Southwind" & vbTab & "CHARACTERNAME=Cara" & vbTab & "ITEMID=2589" & vbTab & "ITEMICON=INV_Fabric_Linen_01" & vbTab & "ITEMNAME=Linen Cloth" & vbTab & "ITEMCOUNT=20" & vbTab & "ITEMCATEGORY=Cloth" & vbTab & "ITEMEKP=2", Lines(0))
        Assert.StartsWith("SERVERNAME=Northwind" & vbTab & "CHARACTERNAME=Anna" & vbTab & "ITEMID=765", Lines(1))
    End Sub
End Class

Public Class CategoriesTests
    <Fact>
    Public Sub AddUpdatesAnExistingItemAndSaveThenLoadRoundTrips()
        NewDataFolder()
        Categories.Add("Linen Cloth", "Unknown", "1")
        Categories.Add("Silverleaf", "Herbs", "3")
        ' Adding a name that already exists replaces its category and EKP, so the count stays 2
        ' and Linen Cloth ends as Cloth with EKP 2.
        Categories.Add("Linen Cloth", "Cloth", "2")
        Assert.Equal(2, Categories.ItemMatches.Count)
        Categories.Save()
        ' Clearing before Load shows that the values come back from the saved file.
        Categories.ItemMatches.Clear()
        Categories.Load()
        Dim Linen As Categories.ItemCategory = CType(Categories.ItemMatches("Linen Cloth"), Categories.ItemCategory)
        Assert.Equal({"Cloth", "2"}, {Linen.CategoryName, Linen.EKP})
        Assert.Equal("Herbs", CType(Categories.ItemMatches("Silverleaf"), Categories.ItemCategory).CategoryName)
    End Sub
End Class

Public Class CharactersTests
    <Fact>
    Public Sub AddKeepsOneEntryPerServerAndNameAndIsCheckedReadsIt()
        NewDataFolder()
        Characters.Add("Northwind", "Anna", True)
        ' The second Add for the same server and name replaces the first, leaving two entries. The
        ' call without a flag stores the character as checked.
        Characters.Add("Northwind", "Anna", False)
        Characters.Add("Southwind", "Anna")
        Assert.Equal(2, Characters.Items.Count)
        Assert.False(Characters.IsChecked("Northwind", "Anna"))
        Assert.True(Characters.IsChecked("Southwind", "Anna"))
        ' A pair that was never added reads as unchecked.
        Assert.False(Characters.IsChecked("Eastwind", "Anna"))
    End Sub

    <Fact>
    Public Sub DoSelectionCopiesTheStoredSelectionByServerAndCharacter()
        Dim Folder As String = NewDataFolder()
        WriteSavedVariables(Folder)
        NewMain()
        Characters.Add("Northwind", "Bert", False)
        Characters.Add("Southwind", "Bert", True)
        Characters.Add("Northwind", "Anna", True)
        Parse.LoadBankItemsRaw()
        Parse.GetCharacterNames()
        For Each Row As ListViewItem In Forms.Main.lvwCharacters.Items
            ' Every row is flipped first, so the expected states can only come from DoSelection.
            Row.Checked = Not Row.Checked
        Next
        Characters.DoSelection()
        ' Northwind Bert must end unchecked even though a Southwind Bert is stored as checked,
        ' which shows that rows are matched on server and character together. Cara, with nothing
        ' stored, is expected checked.
        Assert.Equal({True, False, True}, Forms.Main.lvwCharacters.Items.Cast(Of ListViewItem).Select(Function(Row) Row.Checked).ToArray)
    End Sub
End Class
