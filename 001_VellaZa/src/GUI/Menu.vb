' Clears the check mark on each top-level item of a menu; submenu items are left as they are.
Namespace GUI
Public Class Menu
    Public Shared Sub UncheckAll(ByVal mnuMenu As System.Windows.Forms.Menu)
        Dim i As Integer
        For i = 0 To mnuMenu.MenuItems.Count - 1
            mnuMenu.MenuItems(i).Checked = False
        Next
    End Sub
End Class
End Namespace
