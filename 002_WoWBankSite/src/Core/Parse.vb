' Reads the bankitems_save table out of the saved-variables file and turns it into characters and
' bank items. LoadBankItemsRaw must run first: it copies the table's lines into BankItemsRaw,
' which the other methods read by index. GetCharacterNames then lists each character header found
' there in lvwCharacters, taking each tick from Core.Characters. GetCharacterBankItems finds one
' character's section and adds its items to Core.Bank. Lines are found with regular expressions
' and cut on fixed delimiters, so parsing depends on the exact quoting, brackets and tab
' indentation of the file.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Core
Public Class Parse

    ''' <summary>
    ''' Holds the table's raw lines, from the line after the opening line up to and including the
    ''' closing "}"; 512 is only an initial capacity.
    ''' </summary>
    Public Shared BankItemsRaw As ArrayList = New ArrayList(512)

    ''' <summary>
    ''' Returns "" when the table was found. It returns "-" when the file holds no such table, after
    ''' offering to open the ReadMe, and "it does not exist." when the saved-variables path names no
    ''' file.
    ''' </summary>
    Public Shared Function LoadBankItemsRaw() As String
        If File.Exists(WoW_BankSite.Common.Locations.File.WoW_SavedVariables) = False Then
            Return "it does not exist."
        End If

		Dim aLine As String
	 	Dim FoundDataStart As Boolean = False, FoundDataEnd As Boolean = False
        Dim SavedVariables As TextReader = File.OpenText(WoW_BankSite.Common.Locations.File.WoW_SavedVariables)

        ' Both the list view and the buffer are emptied before reading, so a read that finds
        ' nothing leaves no earlier characters behind.
        WoW_BankSite.Common.Forms.Main.lvwCharacters.Items.Clear()
		WoW_BankSite.Core.Parse.BankItemsRaw.Clear()

		' Stops at end of file or straight after the closing brace, so nothing later in the file
		' is read.
		Do While (FoundDataEnd = False) AndAlso (SavedVariables.Peek <> -1)
            'Get next line...
            aLine = SavedVariables.ReadLine

			'If we are processing the bank data
			If (FoundDataStart = True) Then
				'Keep adding until we reach a closing brace
				If (aLine <> "}") Then
					WoW_BankSite.Core.Parse.BankItemsRaw.Add(aLine)
				Else
					WoW_BankSite.Core.Parse.BankItemsRaw.Add(aLine)
					' Only a line that is exactly "}" ends the capture; an indented brace or one
					' followed by a comma is stored like any other line.
					FoundDataEnd = True
				End If
			End If

			'If we haven't yet found an opening brace, flag that we should start adding data on the next pass
			If (FoundDataEnd = False) Then
                ' ToLower makes the match case-insensitive. This check runs after the add step
                ' above, so the opening line itself is not stored and capture begins with the next
                ' line.
                If (aLine.ToLower.StartsWith("bankitems_save = {")) Then
                    FoundDataStart = True
                End If
            End If
        Loop

        'Flush and close the file
		SavedVariables.Close()
		SavedVariables = Nothing

		If (FoundDataStart = False) Then
            'BankItems has not been installed?
            If MessageBox.Show("No BankItems data was found in your saved variables file. Would you like to" & vbCrLf & "view the ReadMe.txt file for information on how to correct this?", "BankItems not installed!", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Try
                    Process.Start(WoW_BankSite.Common.Locations.File.ReadMe)
                Catch ex As Exception
                    MessageBox.Show(WoW_BankSite.Common.Locations.File.ReadMe & " was not found.", "ReadMe not found!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If
            ' "-" lets the caller tell a file without the table apart from a missing file.
            Return "-"
        End If

        Return ""

	End Function

	Public Shared Sub GetCharacterNames()
		Dim nextItem As String
		Dim splitData() As String
		Dim ReadDataNow As Boolean = False
		' Matches a line holding a bracketed, quoted key with a pipe inside it, which is the shape
		' of a character header.
		Dim rgxChar As New System.Text.RegularExpressions.Regex("\[\"".*\|.*\""\]")
		' The trim set is [ { } ] space = tab and double quote, all stripped from both ends of the
		' header line.
		Dim HeaderTrimChars() As Char = {Chr(91), Chr(123), Chr(125), Chr(93), Chr(32), Chr(61), Chr(9), Chr(34)}

		If WoW_BankSite.Core.Parse.BankItemsRaw.Count = 0 Then
			Exit Sub
		End If

		WoW_BankSite.Common.Forms.Main.lvwCharacters.Items.Clear()

        For LoopVar As Integer = 0 To WoW_BankSite.Core.Parse.BankItemsRaw.Count - 1
			'Find our characters...
			If rgxChar.IsMatch(WoW_BankSite.Core.Parse.BankItemsRaw(LoopVar)) Then
				nextItem = CType(WoW_BankSite.Core.Parse.BankItemsRaw(LoopVar), String)
			    nextItem = nextItem.Trim(HeaderTrimChars)
				splitData = nextItem.Split("|")
				' For example, a tab-indented ["Bob|Realm"] = { trims to Bob|Realm and splits into
				' "Bob" and "Realm". Part 1 is passed as the server and part 0 as the character.
				AddCharacter(splitData(1), splitData(0))
			End If
        Next

        'Update our status...
        WoW_BankSite.Common.GUI.Status("Found " & WoW_BankSite.Common.Forms.Main.lvwCharacters.Items.Count.ToString & " character(s).")
    End Sub

	''' <summary>
	''' Scans only the lines from the character's header to its closing line. Each line such as [3]
	''' = { opens an item. The named field lines directly after it are read until the first line
	''' that is not one, and the item is then added with whatever icon, name, ID and count were
	''' found.
	''' </summary>
	Public Shared Sub GetCharacterBankItems(ByVal Server As String, ByVal Character As String)
		Dim aItem As String
		Dim splitData() As String
		Dim ItemIcon, ItemName, ItemID As String
        Dim ItemCount As String
		Dim Itemcomplete As Boolean = False
		Dim ItemDescriptionSplitter() As Char = {Chr(91), Chr(93)}
		Dim ItemNamePrefix() As Char = {Chr(91), Chr(104)}
		Dim IconTrimChars() As Char = {Chr(44), Chr(34)}
		' \[\d needs a digit right after the bracket, so item openers match while quoted field
		' lines such as ["count"] do not.
		Dim rgxItemID As New System.Text.RegularExpressions.Regex("\[\d.*\] =")
		' Every named field line matches this, including the icon, link and count lines, which is
		' why the three checks below sit inside it.
		Dim rgxName As New System.Text.RegularExpressions.Regex("\["".*""\] = ")
		Dim rgxIcon As New System.Text.RegularExpressions.Regex("\[""icon""\]")
		Dim rgxDescription As New System.Text.RegularExpressions.Regex("\[""link""\]")
		Dim rgxCount As New System.Text.RegularExpressions.Regex("\[""count""\]")


		Dim File_Start As Integer = WoW_BankSite.Core.Parse.GetCharacterStartLine(Server, Character)
		Dim File_Stop As Integer = WoW_BankSite.Core.Parse.GetCharacterEndLine(File_Start)
		Dim additionalLines As Integer

        ' The outer loop also visits the field lines, but they fail the item-ID pattern, so each
        ' item is handled once.
        For loopVar As Integer = File_Start To File_Stop

            If (rgxItemID.IsMatch(WoW_BankSite.Core.Parse.BankItemsRaw(loopVar))) Then
                Itemcomplete = False
                additionalLines = 1
                ' Each item starts afresh: a single stack has no count line, and an item without an
                ' icon or link line keeps those empty rather than the previous item's.
                ItemCount = "1"
                ItemIcon = ""
                ItemName = ""
                ItemID = ""

                Do While Itemcomplete = False

                    'Retrieve "Name", "ID" and "Count" of this item
                    If (rgxName.IsMatch(WoW_BankSite.Core.Parse.BankItemsRaw(loopVar + additionalLines))) Then

                        'Grab the Item icon
                        If (rgxIcon.IsMatch(WoW_BankSite.Core.Parse.BankItemsRaw(loopVar + additionalLines))) Then
                            aItem = WoW_BankSite.Core.Parse.BankItemsRaw(loopVar + additionalLines)
                            ' For example, ["icon"] = "Interface\\Icons\\INV_Ore", splits on every
                            ' backslash into five parts, with empty parts between the doubled
                            ' ones. Part 4 is INV_Ore", and trimming the comma and quote leaves
                            ' INV_Ore.
                            splitData = aItem.Split("\")
                            aItem = splitData(4)
                            ItemIcon = aItem.Trim(IconTrimChars)
                        End If

                        'Grab the itemName and itemId
                        If (rgxDescription.IsMatch(WoW_BankSite.Core.Parse.BankItemsRaw(loopVar + additionalLines))) Then
                            ' For example, a link holding |Hitem:1234:0:0:0|h[Ore]|h| splits on
                            ' pipes so that part 2 is Hitem:1234:0:0:0 and part 3 is h[Ore].
                            ' Trimming the brackets leaves h[Ore, the next step strips the leading
                            ' h and [ to give Ore, and the second colon field gives ID 1234.
                            aItem = WoW_BankSite.Core.Parse.BankItemsRaw(loopVar + additionalLines)

                            'Seperate our delimited values
                            splitData = aItem.Split("|")

                            'Strip out unwanted characters from item ID and name
                            ItemName = splitData(3).Trim(ItemDescriptionSplitter)
                            ' TrimStart removes every leading h and [ character, not just one of
                            ' each.
                            ItemName = ItemName.TrimStart(ItemNamePrefix)
                            aItem = splitData(2)

                            'Seperate our ID and name
                            splitData = aItem.Split(":")

                            'Store
                            ItemID = splitData(1)
                        End If

                        'Grab the Item Count
                        If (rgxCount.IsMatch(WoW_BankSite.Core.Parse.BankItemsRaw(loopVar + additionalLines))) Then

                            ' Dropping every non-digit turns ["count"] = 20, into "20".
                            ItemCount = System.Text.RegularExpressions.Regex.Replace(WoW_BankSite.Core.Parse.BankItemsRaw(loopVar + additionalLines), "[^0-9]", "")

                        End If
                    Else
                        ' A line that is not a named field, such as the item's closing brace, ends
                        ' this item.
                        Itemcomplete = True
                    End If

                    'Move along to our next line
                    additionalLines = additionalLines + 1

                Loop

                'Add this item to the list if the count is 999 or less
                If ItemCount.Length <= 3 Then
                    ' EKP is passed as "0" for every parsed item. ItemCount is still "1" when the
                    ' item had no count line.
                    WoW_BankSite.Core.Bank.Add(Server, Character, ItemID, ItemIcon, ItemName, ItemCount, "0")
                End If

            End If

        Next

	End Sub

	''' <summary>
	''' Concatenates a pattern for the header ["Character|Server"] and returns the index of the
	''' first buffer line that contains it.
	''' </summary>
	Private Shared Function GetCharacterStartLine(ByVal Server As String,ByVal Character As String) As Integer
        Dim rgxPattern As String() = {"\[\""", Character, "\|", Server, "\", """", "\]"}
        Dim rgxStart As New System.Text.RegularExpressions.Regex(String.Concat(rgxPattern))

		For i As Integer = 0 To WoW_BankSite.Core.Parse.BankItemsRaw.Count - 1
			If (rgxStart.IsMatch(WoW_BankSite.Core.Parse.BankItemsRaw(i))) Then
				Return i
			End If
		Next

	End Function

	''' <summary>
	''' Returns the index of the first line, from StartLine on, that is exactly a tab followed by
	''' "},", which is the closing line of a section indented by one tab.
	''' </summary>
	Private Shared Function GetCharacterEndLine(ByVal StartLine As Integer) As Integer

		Dim aLine As String

        For LoopVar As Integer = StartLine To WoW_BankSite.Core.Parse.BankItemsRaw.Count - 1
            aLine = CType(WoW_BankSite.Core.Parse.BankItemsRaw(LoopVar), String)
            If (aLine = Chr(9) & "},") Then
                Return LoopVar
            End If
        Next

	End Function

	''' <summary>
	''' Adds one row with the server as its text and the character as sub-item 1, the layout that
	''' DoSelection reads. The tick comes from IsChecked, so characters not yet stored start
	''' unticked.
	''' </summary>
	Private Shared Sub AddCharacter(ByVal Server As String, ByVal Character As String)
		Dim newItem As System.Windows.Forms.ListViewItem
        Dim newCharacter As WoW_BankSite.Core.Characters.Character

		newItem = New System.Windows.Forms.ListViewItem(Server)
		newCharacter = New WoW_BankSite.Core.Characters.Character

		newItem.SubItems.Add(Character)
		newItem.Checked = WoW_BankSite.Core.Characters.IsChecked(Server, Character)
		newItem.Tag = newCharacter
		WoW_BankSite.Common.Forms.Main.lvwCharacters.Items.Add(newItem)

	End Sub

End Class
End Namespace
