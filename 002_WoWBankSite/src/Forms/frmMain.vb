Option Explicit On
Option Strict On
Option Infer Off

#Region " Imports "

Imports System.IO

Imports WoW_BankSite.Core
Imports WoW_BankSite.Common

#End Region

Namespace Forms
Public Class frmMain

#Region " Variables "

    'Some variables to many with some..
    Private UserFired As Boolean = False

#End Region

#Region " Entry Point "

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment, for example for the open file dialog.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New frmMain)
    End Sub

#End Region

#Region " Generic Methods "

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Find the WoW directory, if we can..
        Dim ExePath As String = HelperFunctions.FindWoWDirectory()

        'Application settings..
        Common.Forms.Main = Me
        Settings.Load()
        GUI.FTPState()

        'Explain ExePath
        If ExePath Is Nothing = False Then dlgOpen.InitialDirectory = Path.Combine(ExePath, "WTF\Account")

        'Get the SavedVariables.lua file path from settings.ini (if one is present..)
        Locations.File.WoW_SavedVariables = VellaZa.IO.File.INI.ReadString("Settings", "SavedVariables", "", Locations.File.Settings)
        txtInputFile.Text = Locations.File.WoW_SavedVariables

        'Get the character listing..
        Categories.Load()
        Characters.Load()

        'If no item data is present, automatically select all the characters..
        If Parse.LoadBankItemsRaw().Length = 0 Then
            ' The file loaded, so the character list is built and every row is checked by default.
            Parse.GetCharacterNames()
            Characters.DoSelection()

            For Each CharItem As ListViewItem In lvwCharacters.Items
                CharItem.Checked = True
            Next
        Else
            ' Loading failed, so cataloguing stays off until a file loads through cmdInputFile.
            cmdCatalogueItems.Enabled = False
        End If

        'Set us up champs..
        UserFired = True
    End Sub

    ''' <summary>
    ''' Runs the chosen characters through the parser, then shows the result in a modal
    ''' frmBankItems.
    ''' </summary>
    Private Sub cmdCatalogueItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCatalogueItems.Click
        'Make sure we have at least one character selected..
        If lvwCharacters.CheckedItems.Count = 0 Then
            ' Exits before Bank.Initialise runs, so an empty selection leaves the Bank object as
            ' it was.
            MessageBox.Show("Please select at least one character from the list.", "No Characters Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        'Initiate the Bank Object..
        Bank.Initialise()

        'Default values
        Dim TmpServer As String
        Dim TmpCharacterCount As Integer
        Dim TmpCharacter As String

        'Loop thru all the selected characters in the lvwCharacters control..
        For c As Integer = 0 To lvwCharacters.Items.Count - 1
            ' Rows are read by index. Item text is passed as the character and sub-item 1 as the
            ' server, matching GetCharacterBankItems' argument order.
            If lvwCharacters.Items(c).Checked = True Then
                TmpCharacter = lvwCharacters.Items(c).Text
                TmpServer = lvwCharacters.Items(c).SubItems(1).Text

                Parse.GetCharacterBankItems(TmpCharacter, TmpServer)
                ' Counts only checked rows, starting from zero, for the status message.
                TmpCharacterCount += 1
            End If
        Next

        'Sort them out then..
        Bank.Items.Sort()

        'Update UI
        GUI.Status("Found " & Bank.Items.Count.ToString & " items across " & TmpCharacterCount.ToString & " character(s).")

        'Shows the frmBankItems dialog..
        Common.Forms.BankItems = New frmBankItems
        ' ShowDialog blocks until the dialog closes, so "Ready." is restored only afterwards. The
        ' closed dialog is then disposed, though its Closing handler has already cleared the field.
        Using Common.Forms.BankItems
            Common.Forms.BankItems.ShowDialog()
        End Using

        'Done..
        GUI.Status("Ready.")
    End Sub

    Private Sub cmdFTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFTP.Click
        Common.Forms.FTPSettings = New frmFTPSettings
        Using Common.Forms.FTPSettings
            Common.Forms.FTPSettings.ShowDialog()
        End Using
    End Sub

#End Region

#Region " Specific Methods "

    Private Sub lvwCharacters_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvwCharacters.ItemCheck
        ' Only the user's own changes are kept: the row text is the server, sub-item 1 the character.
        If Not UserFired Then Exit Sub
        Characters.Add(lvwCharacters.Items(e.Index).Text, lvwCharacters.Items(e.Index).SubItems(1).Text, e.NewValue = CheckState.Checked)
        Characters.Save()
    End Sub

#End Region

#Region " Custom Controls "

    Private Sub cmdInputFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInputFile.Click
        With dlgOpen
            'Set the filter and title of the dialog..
            .Title = "Select your SavedVariables.lua file ..."
            .Filter = "Lua Files (*.lua)|*.lua|All Files (*.*)|*.*"

            'Get the settings.ini location..
            If .ShowDialog() = DialogResult.OK Then
                'Add the SavedVariables.lua file name to the ini file..
                Locations.File.WoW_SavedVariables = dlgOpen.FileName
                ' Same section and key as the read in frmMain_Load, so this choice is restored on
                ' the next start.
                VellaZa.IO.File.INI.Write("Settings", "SavedVariables", .FileName, Locations.File.Settings)
                txtInputFile.Text = Locations.File.WoW_SavedVariables

                'If a file is selected, try to essentially re-create the user selection..
                Dim LoadResult As String = Parse.LoadBankItemsRaw()
                ' An empty result from LoadBankItemsRaw means the file loaded; anything else is a
                ' failure.
                If LoadResult.Length = 0 Then
                    Parse.GetCharacterNames()
                    Characters.DoSelection()
                    cmdCatalogueItems.Enabled = True
                Else
                    cmdCatalogueItems.Enabled = False
                    GUI.Status("BankItems not installed?")
                    ' A result of "-" only sets the status; any other result is shown as the
                    ' reason text.
                    If LoadResult <> "-" Then MessageBox.Show("Could not load the SavedVariables.lua file because " & LoadResult, "SavedVariables.lua error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End With
    End Sub

    Private Sub labBankItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labBankItems.Click
        Process.Start(Locations.Web.BankItems)
    End Sub

    Private Sub labBankItems_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles labBankItems.MouseEnter
        labBankItems.Font = New Font(labBankItems.Font, FontStyle.Underline)
    End Sub

    Private Sub labBankItems_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles labBankItems.MouseLeave
        labBankItems.Font = New Font(labBankItems.Font, FontStyle.Regular)
    End Sub

    Private Sub lnkAbout_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAbout.LinkClicked
        Common.Forms.About = New frmAbout
        Using Common.Forms.About
            Common.Forms.About.ShowDialog()
        End Using
    End Sub

#End Region

End Class
End Namespace
