' Tracks which server and character pairs the user has ticked, keeping them in a shared list and
' in the characters file. Load appends entries read from tab-separated NAME, SERVER and SELECTED
' fields, and Save writes them back in the same form. IsChecked and DoSelection carry the ticks
' into the lvwCharacters list view on the main form, and UpdateChecked records a change. A pair is
' identified by server and name together, so the same name on two servers gives two entries.
Imports System.IO

Namespace Core
Public Class Characters

	''' <summary>
	''' Holds Character objects; 64 is only a starting capacity.
	''' </summary>
	Public Shared Items As ArrayList = New ArrayList(64)

	''' <summary>
	''' Selected defaults to True, so a character added without it is ticked. If the pair is already
	''' listed, every matching entry takes the new state and nothing is appended.
	''' </summary>
	Public Shared Sub Add(ByVal Server As String, ByVal Name As String, Optional ByVal Selected As Boolean = True)

		Dim newItem As New WoW_BankSite.Core.Characters.Character(Server, Name)
		Dim ItemExists As Boolean = False

		For Each [Char] As WoW_BankSite.Core.Characters.Character In Characters.Items

			If ([Char].Name = Name) AndAlso ([Char].Server = Server) Then
				[Char].Selected = Selected
				ItemExists = True
			End If

		Next

		If ItemExists = False Then
		    newItem.Selected = Selected
			Items.Add(newItem)
		End If

	End Sub

	Public Shared Sub Load()
        ' Entries are appended without clearing Items first, so running Load twice lists each
        ' character twice.
        Dim inFileStream As TextReader = File.OpenText(WoW_BankSite.Common.Locations.File.Characters)

		Dim aLine As String = ""
		Do While inFileStream.Peek <> -1
			aLine = inFileStream.ReadLine

			If (aLine.Length > 0) Then
                Dim Character As New WoW_BankSite.Core.Characters.Character
                Character.Name = VellaZa.String.Parse.GetValue(aLine, "NAME", Chr(9), "=")
                Character.Server = VellaZa.String.Parse.GetValue(aLine, "SERVER", Chr(9), "=")
                Character.Selected = CType(VellaZa.String.Parse.GetValue(aLine, "SELECTED", Chr(9), "="), Boolean)

                Try
                    Items.Add(Character)
                Catch ex As Exception
                    Windows.Forms.MessageBox.Show("The " & Character.Name & " character is defined twice in your Characters.txt list.", "Core.Characters.Load", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try

            End If
		Loop

        inFileStream.Close()
    End Sub

	Public Shared Sub Save()

		Dim oFS As TextWriter = System.IO.File.CreateText(WoW_BankSite.Common.Locations.File.Characters)

		Dim thisCharacter As WoW_BankSite.Core.Characters.Character

		For Each thisCharacter In Characters.Items

            ' Selected.ToString gives "True" or "False", the text that CType in Load converts back
            ' to a Boolean.
            oFS.WriteLine("NAME=" & thisCharacter.Name & _
                          Chr(9) & "SERVER=" & thisCharacter.Server & _
                          Chr(9) & "SELECTED=" & thisCharacter.Selected.ToString)

        Next

        oFS.Flush()
        oFS.Close()
        oFS = Nothing
    End Sub

	''' <summary>
	''' Returns Selected from the first entry that matches both name and server. When no entry
	''' matches, it returns False, so a character not yet listed shows unticked.
	''' </summary>
	Public Shared Function IsChecked(ByVal Server As String, ByVal Name As String) As Boolean

		Dim [Char] As WoW_BankSite.Core.Characters.Character

		For Each [Char] In Characters.Items
			If ([Char].Name = Name) AndAlso ([Char].Server = Server) Then
				Return [Char].Selected
			End If
		Next

    End Function

	''' <summary>
	''' Only the Name and Server of thisChar are used. Every entry with that pair gets the new
	''' state, and a pair that is not listed changes nothing.
	''' </summary>
	Public Shared Sub UpdateChecked(ByVal thisChar As WoW_BankSite.Core.Characters.Character, ByVal Checked As Boolean)

		Dim [Char] As WoW_BankSite.Core.Characters.Character

        For Each [Char] In WoW_BankSite.Core.Characters.Items
			If ([Char].Name = thisChar.Name) AndAlso ([Char].Server = thisChar.Server) Then
                [Char].Selected = Checked
            End If
        Next

	End Sub

	''' <summary>
	''' Copies stored selections onto the lvwCharacters check boxes, matching each row's server (its
	''' text) and character (sub-item 1). Rows with no matching entry keep their check state, and when
	''' several entries match, the last one wins.
	''' </summary>
	Public Shared Sub DoSelection()
		'Update our selection
		Dim lvwItem As Windows.Forms.ListViewItem
		For Each lvwItem In WoW_BankSite.Common.Forms.Main.lvwCharacters.Items

			Dim [Char] As WoW_BankSite.Core.Characters.Character

			For Each [Char] In WoW_BankSite.Core.Characters.Items

				If ([Char].Name = lvwItem.SubItems(1).Text) AndAlso ([Char].Server = lvwItem.Text) Then
					lvwItem.Checked = [Char].Selected
				End If

			Next

		Next
	End Sub


	Public Class Character
        Public Name As String
        Public Server As String
        Public Selected As Boolean

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Selected stays False with this constructor; Add sets it afterwards.
        ''' </summary>
        Public Sub New(ByVal Server As String, ByVal Name As String)
            Me.Server = Server
            Me.Name = Name
        End Sub

        Public Sub New(ByVal Server As String, ByVal Name As String, ByVal Selected As Boolean)
            Me.Name = Name
            Me.Server = Server
            Me.Selected = Selected
        End Sub

    End Class

End Class
End Namespace
