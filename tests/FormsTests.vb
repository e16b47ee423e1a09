Imports WoW_BankSite.Common
Imports WoW_BankSite.Core

''' <summary>
''' Each test gets a fresh data folder and main form, a category file where only Linen Cloth is
''' known (category Cloth, EKP 2), and a bank holding two items of one character on Northwind, so
''' every test starts from the same list.
''' </summary>
Public Class BankItemsTests
    Public Sub New()
        NewDataFolder()
        NewMain()
        File.WriteAllText(Locations.File.ItemCategories, "ITEM=Linen Cloth" & vbTab & "CATEGORY=Cloth" & vbTab & "EKP=2" & vbCrLf)
        ' Categories.Load must run after the file is rewritten, otherwise ItemMatches stays empty
        ' and Linen Cloth would also show as Unknown.
        Categories.Load()
        Bank.Initialise()
        Bank.Add("Northwind", "Anna", "765", "INV_Misc_Herb_01", "Silverleaf", "5", "0")
        Bank.Add("Northwind", "Anna", "2589", "INV_Fabric_Linen_01", "Linen Cloth", "20", "0")
        ' Silverleaf was added first; the row assertions below expect Linen Cloth at row 0 and
        ' Silverleaf at row 1 after this sort.
        Bank.Items.Sort()
    End Sub

    ''' <summary>
    ''' Joins every cell of a row with "|" in column order: name, count, EKP, category, e.g. "Linen
    ''' Cloth|20|2|Cloth".
    ''' </summary>
    Private Shared Function Row(ByVal Item As ListViewItem) As String
        Return String.Join("|", Item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(Cell) Cell.Text))
    End Function

    <Fact>
    Public Sub ListsKnownItemsWithTheirCategoryAndUnknownOnesInRed()
        Using Dialog As New WoW_BankSite.Forms.frmBankItems
            Dialog.Show()
            Assert.Equal("Linen Cloth|20|2|Cloth", Row(Dialog.lvwBankItems.Items(0)))
            Assert.Equal("Silverleaf|5|0|Unknown", Row(Dialog.lvwBankItems.Items(1)))
            Assert.Equal(Color.Red, Dialog.lvwBankItems.Items(1).ForeColor)
            Assert.NotEqual(Color.Red, Dialog.lvwBankItems.Items(0).ForeColor)
            ' One of the two items has no entry in ItemMatches, so the status counts one unknown.
            Assert.Equal("Found 2 items. 1 are unknown.", Dialog.labStatus.Text)
            ' The fixture's EKP file has two lines (Common 1 and Rare 5), and Categories.txt lists
            ' Cloth then Herbs, so index 1 of the category box is Herbs.
            Assert.Equal(2, Dialog.cboEKP.Items.Count)
            Assert.Equal("Herbs", Dialog.cboCategory.Items(1))
            Dialog.Close()
        End Using
    End Sub

    <Fact>
    Public Sub CategoryAndEkpOfTheSelectionAreSetAndSaved()
        Using Dialog As New WoW_BankSite.Forms.frmBankItems
            Dialog.Show()
            ' Selecting row 1 first makes the box changes apply to Silverleaf; the test expects
            ' the row to lose its red colour and the item categories file to be written on each
            ' change, before any save.
            Dialog.lvwBankItems.Items(1).Selected = True
            Dialog.cboCategory.SelectedIndex = 1
            Assert.Equal("Silverleaf|5|0|Herbs", Row(Dialog.lvwBankItems.Items(1)))
            Assert.Equal(SystemColors.WindowText, Dialog.lvwBankItems.Items(1).ForeColor)
            Dialog.cboEKP.SelectedIndex = 1
            Assert.Contains("ITEM=Silverleaf" & vbTab & "CATEGORY=Herbs" & vbTab & "EKP=5", File.ReadAllLines(Locations.File.ItemCategories))
            ' Typed text is expected to show and be stored as 7 for "7x", both in the row and in
            ' the file.
            Dialog.cboEKP.Text = "7x"
            Assert.Equal("Silverleaf|5|7|Herbs", Row(Dialog.lvwBankItems.Items(1)))
            Assert.Contains("ITEM=Silverleaf" & vbTab & "CATEGORY=Herbs" & vbTab & "EKP=7", File.ReadAllLines(Locations.File.ItemCategories))
            ' The Linen Cloth line from the constructor must still be in the file after
            ' Silverleaf's entry is written.
            Assert.Contains("ITEM=Linen Cloth" & vbTab & "CATEGORY=Cloth" & vbTab & "EKP=2", File.ReadAllLines(Locations.File.ItemCategories))
            Dialog.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SelectingAnItemWithNoEkpValuesLeavesTheEkpBoxBlank()
        ' Emptying the EKP file before the dialog opens leaves the EKP box with no entries, so
        ' selecting Linen Cloth (EKP 2) has nothing to select while the category box still follows
        ' the selection.
        File.WriteAllText(Locations.File.EKP, "")
        Using Dialog As New WoW_BankSite.Forms.frmBankItems
            Dialog.Show()
            Dialog.lvwBankItems.Items(0).Selected = True
            Assert.Equal("Cloth", Dialog.cboCategory.Text)
            Assert.Equal(-1, Dialog.cboEKP.SelectedIndex)
            Dialog.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesBanksiteTxtAndCloses()
        Using Dialog As New WoW_BankSite.Forms.frmBankItems
            Dialog.Show()
            ' Save is expected to write one line per bank item (two here), with an unknown item's
            ' category written as Unknown, report on the main form and hide the dialog.
            Dialog.cmdSave.PerformClick()
            Assert.Equal(2, File.ReadAllLines(Locations.File.OutputFile).Length)
            Assert.Contains("ITEMNAME=Silverleaf" & vbTab & "ITEMCOUNT=5" & vbTab & "ITEMCATEGORY=Unknown", File.ReadAllText(Locations.File.OutputFile))
            Assert.Equal("Banking information saved successfully.", Forms.Main.labStatus.Text)
            Assert.False(Dialog.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SettingARowWritesBackOnlyThatCharactersItemOfTheName()
        ' A second character on another server holds an item with the same name and ID, so the
        ' output must keep one line for each character's copy.
        Bank.Add("Eastvale", "Dara", "2589", "INV_Fabric_Linen_01", "Linen Cloth", "7", "0")
        Bank.Items.Sort()
        Using Dialog As New WoW_BankSite.Forms.frmBankItems
            Dialog.Show()
            Dialog.lvwBankItems.Items(0).Selected = True
            Dialog.cboCategory.SelectedIndex = 1
            ' Save runs while the dialog is open; the file is read only after the Using block has
            ' disposed it.
            Dialog.cmdSave.PerformClick()
        End Using
        Dim Lines As String() = File.ReadAllLines(Locations.File.OutputFile)
        Assert.Equal(3, Lines.Length)
        Assert.Single(Lines, Function(Line) Line.Contains("CHARACTERNAME=Anna" & vbTab & "ITEMID=2589"))
        Assert.Single(Lines, Function(Line) Line.Contains("CHARACTERNAME=Dara" & vbTab & "ITEMID=2589"))
    End Sub
End Class

Public Class FtpSettingsTests
    <Fact>
    Public Sub SaveWithBlankFieldsNamesTheLastAndStoresNothing()
        NewDataFolder()
        NewMain()
        Using Dialog As New WoW_BankSite.Forms.frmFTPSettings
            Dialog.Show()
            Dialog.chkFTP.Checked = True
            Dialog.txtAddress.Text = ""
            Dialog.txtPort.Text = "21"
            Dialog.txtUsername.Text = ""
            Dialog.txtPassword.Text = "secret"
            ' Address and username are both blank, yet one box is expected, naming the username;
            ' AnswerMessageBoxes answers it from a timer so the modal box does not block the test,
            ' and the settings file, left empty by NewDataFolder, must stay empty.
            Assert.Equal({"Please enter the username for this FTP server."}, AnswerMessageBoxes(AddressOf Dialog.cmdSave.PerformClick))
            Assert.True(Dialog.Visible)
            Assert.Equal("", File.ReadAllText(Locations.File.Settings))
            Dialog.Close()
        End Using
    End Sub
End Class
