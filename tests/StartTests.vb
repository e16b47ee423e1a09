Imports WoW_BankSite.Common

Public Class StartTests
    <Fact>
    Public Sub MainWindowListsTheCharactersOfTheStoredFileAllChecked()
        Dim Folder As String = NewDataFolder()
        WriteSavedVariables(Folder)
        RegisterGame(Folder)
        Using Main As New WoW_BankSite.Forms.frmMain
            Main.Show()
            ' Lets messages queued while the form was shown run before the list is checked.
            Application.DoEvents()
            Assert.Equal(3, Main.lvwCharacters.Items.Count)
            Assert.Equal("Northwind", Main.lvwCharacters.Items(1).Text)
            Assert.Equal("Bert", Main.lvwCharacters.Items(1).SubItems(1).Text)
            Assert.Equal(3, Main.lvwCharacters.CheckedItems.Count)
            Assert.Equal("Disabled.", Main.labFTPStatus.Text)
            Assert.True(Main.cmdCatalogueItems.Enabled)
            Main.Close()
        End Using
    End Sub
End Class
