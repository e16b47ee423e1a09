Imports WoW_BankSite.Common
Imports WoW_BankSite.Core

Public Class SelectionTests
    <Fact>
    Public Sub UncheckedCharacterStaysUncheckedWhenTheFileIsLoadedAgain()
        Dim Folder As String = NewDataFolder()
        WriteSavedVariables(Folder)
        RegisterGame(Folder)
        Using Main As New WoW_BankSite.Forms.frmMain
            Main.Show()
            Main.lvwCharacters.Items(1).Checked = False
            Assert.Contains("NAME=Bert" & vbTab & "SERVER=Northwind" & vbTab & "SELECTED=False", File.ReadAllLines(Locations.File.Characters))

            ' What choosing the file again with "..." runs, first as it is, then after a restart.
            For Each Restart As Boolean In New Boolean() {False, True}
                If Restart Then
                    Characters.Items.Clear()
                    Characters.Load()
                End If
                ' LoadBankItemsRaw is expected to return an empty string for this readable file.
                Assert.Equal("", Parse.LoadBankItemsRaw())
                Parse.GetCharacterNames()
                Characters.DoSelection()
                Assert.Equal("Bert", Main.lvwCharacters.Items(1).SubItems(1).Text)
                Assert.False(Main.lvwCharacters.Items(1).Checked)
            Next
            Main.Close()
        End Using
    End Sub
End Class
