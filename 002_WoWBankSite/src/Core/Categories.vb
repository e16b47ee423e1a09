' Keeps the default category and EKP for each item name in a shared table keyed by that name. Load
' fills the table from the item defaults file, whose lines hold tab-separated ITEM, CATEGORY and
' EKP fields. Add inserts an entry or overwrites one, and Save rewrites the file from the table.
Imports System.IO
Imports VellaZa.String

Namespace Core
Public Class Categories


    ''' <summary>
    ''' Keys are item names, and each value is an ItemCategory whose ItemName equals its key; 1024
    ''' is only an initial capacity.
    ''' </summary>
    Public Shared ItemMatches As Hashtable = New Hashtable(1024)

	''' <summary>
	''' Walks every entry and compares ItemName rather than looking up the key, updating each match
	''' in place. Only when nothing matches is a new entry stored under ItemName.
	''' </summary>
	Public Shared Sub Add(ByVal ItemName As String, ByVal CategoryName As String, ByVal EKP As String)

		Dim newItemCategory As New WoW_BankSite.Core.Categories.ItemCategory(ItemName, CategoryName, EKP)
		Dim ItemExists As Boolean = False

		Dim thisCategory As WoW_BankSite.Core.Categories.ItemCategory
		Dim ItemCatKeys As DictionaryEntry

		For Each ItemCatKeys In Categories.ItemMatches

			thisCategory = ItemCatKeys.Value

			If (thisCategory.ItemName = ItemName) Then
				thisCategory.CategoryName = CategoryName
				thisCategory.EKP = EKP
				ItemExists = True
			End If

		Next

		If (ItemExists = False) Then
			Categories.ItemMatches.Add(ItemName, newItemCategory)
		End If

	End Sub

	Public Shared Sub Load()
        Dim ItemCategoryFile As TextReader = System.IO.File.OpenText(WoW_BankSite.Common.Locations.File.ItemCategories)
        Dim aLine As String = ""
        Do While ItemCategoryFile.Peek <> -1
            aLine = ItemCategoryFile.ReadLine
			' Blank lines are skipped.
			If aLine.Length > 0 Then
				Dim thisCategory As New WoW_BankSite.Core.Categories.ItemCategory
				thisCategory.ItemName = VellaZa.String.Parse.GetValue(aLine, "ITEM", Chr(9), "=")
				thisCategory.CategoryName = VellaZa.String.Parse.GetValue(aLine, "CATEGORY", Chr(9), "=")
				thisCategory.EKP = VellaZa.String.Parse.GetValue(aLine, "EKP", Chr(9), "=")

                'If the item has no defined EKP, default it to 1
                If thisCategory.EKP.Length = 0 Then
                    ' For example, the line ITEM=Ore, a tab, CATEGORY=Metal, with no EKP field, is
                    ' stored with EKP "1".
                    thisCategory.EKP = "1"
                End If

                ' Hashtable.Add throws when the key is already present. For a repeated item name,
                ' the entry from the earlier line is kept and the user is warned.
                Try
                    WoW_BankSite.Core.Categories.ItemMatches.Add(thisCategory.ItemName, thisCategory)
                Catch ex As Exception
                    MessageBox.Show("The " & thisCategory.ItemName & " category is defined twice in your ItemCategories.txt list.", "Core.Categories.Load", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try

            End If
        Loop
        ItemCategoryFile.Close()
    End Sub

    Public Shared Sub Save()

        ' CreateText truncates the file. Entries are written in the table's hash order, not the
        ' order in which they were loaded or added.
        Dim oFS As TextWriter = System.IO.File.CreateText(WoW_BankSite.Common.Locations.File.ItemCategories)
		Dim thisCategory As WoW_BankSite.Core.Categories.ItemCategory
        Dim ItemCatKeys As DictionaryEntry

        For Each ItemCatKeys In WoW_BankSite.Core.Categories.ItemMatches

			thisCategory = ItemCatKeys.Value
			oFS.WriteLine("ITEM=" & thisCategory.ItemName & Chr(9) & "CATEGORY=" & thisCategory.CategoryName & Chr(9) & "EKP=" & thisCategory.EKP)

		Next

		oFS.Flush()
        oFS.Close()
        oFS = Nothing
    End Sub

	Public Class ItemCategory
		Public ItemName As String = ""
        Public CategoryName As String = ""
        Public EKP As String = ""

        Public Sub New()

        End Sub

        Public Sub New(ByVal ItemName As String, ByVal CategoryName As String, ByVal EKP As String)
            Me.ItemName = ItemName
            Me.CategoryName = CategoryName
            Me.EKP = EKP
        End Sub

    End Class

End Class
End Namespace
