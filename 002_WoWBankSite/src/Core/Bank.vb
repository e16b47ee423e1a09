' Collects the bank items read for characters in one shared list and writes them out as a
' tab-separated text file. Initialise must run before Add, Clear or Save, because Items is Nothing
' until then.
Imports System.IO

Namespace Core
Public Class Bank

    Public Shared Items As ArrayList

	Public Shared Sub Initialise()
		' 256 is only the starting capacity. Calling Initialise again drops every item already
		' collected.
		Bank.Items = New System.Collections.ArrayList(256)
	End Sub

	Public Shared Sub Add(ByVal Server As String, ByVal Character As String, ByVal ID As String, ByVal Icon As String, ByVal Name As String, ByVal Count As String, ByVal EKP As String)
		Dim newItem As New WoW_BankSite.Core.Bank.BankItem(Server, Character, ID, Icon, Name, Count, EKP)
		Bank.Items.Add(newItem)
	End Sub

	Public Shared Sub Clear()
        Bank.Items.Clear()
	End Sub

	Public Shared Sub Save(ByVal Filename As String)

		Dim oFS As TextWriter = System.IO.File.CreateText(Filename)

		Dim BankItem As WoW_BankSite.Core.Bank.BankItem

		For Each BankItem In Bank.Items

			' Each item becomes one line of eight KEY=value fields joined by tabs, SERVERNAME
			' first and ITEMEKP last, in list order. CreateText above replaces any existing file.
			oFS.WriteLine("SERVERNAME=" & BankItem.Server & _
						  Chr(9) & "CHARACTERNAME=" & BankItem.Character & _
						  Chr(9) & "ITEMID=" & BankItem.ID & _
						  Chr(9) & "ITEMICON=" & BankItem.Icon & _
						  Chr(9) & "ITEMNAME=" & BankItem.Name & _
						  Chr(9) & "ITEMCOUNT=" & BankItem.Count & _
						  Chr(9) & "ITEMCATEGORY=" & BankItem.Category & _
						  Chr(9) & "ITEMEKP=" & BankItem.EKP)
		Next

		oFS.Flush()
		oFS.Close()

		oFS = Nothing

	End Sub

    Public Class BankItem
        Implements IComparable

        Public Server As String = ""
        Public Character As String = ""
        Public ID As String = ""
        Public Name As String = ""
        Public Count As String = ""
        Public Icon As String = ""
        ''' <summary>
        ''' Neither constructor sets Category, so Save writes an empty ITEMCATEGORY field unless the
        ''' field is assigned directly.
        ''' </summary>
        Public Category As String = ""
        Public EKP As String = ""

        Public Sub New()

        End Sub

        Public Sub New(ByVal Server As String, ByVal Character As String, ByVal ID As String, ByVal Icon As String, ByVal Name As String, ByVal Count As String, ByVal EKP As String)
            Me.Server = Server
            Me.Character = Character
            Me.ID = ID
            Me.Icon = Icon
            Me.Name = Name
            Me.Count = Count
            Me.EKP = EKP
        End Sub

        ''' <summary>
        ''' Compares Name only, so sorting Items puts the items in alphabetical order by name.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            Return Name.CompareTo(obj.Name)
        End Function

    End Class

End Class

End Namespace
