' Lists every bank item held in Core.Bank.Items so the user can give selected rows a category and
' an EKP value, and saves those choices. On load it fills the EKP and category combo boxes from
' their files, builds one ListView row per item, then enables the controls according to whether
' any rows exist. Each row's Tag holds its BankItem, and each edit updates that object, the row's
' columns and the categories store through WriteCategories. The UserFired flag makes the combo
' handlers ignore selections the code sets itself. Save writes the categories and the bank output,
' may show the FTP dialog, then closes.
Namespace Forms

Public Class frmBankItems

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Event Delegates "

    ''' <summary>
    ''' GUIState runs last because it reads the row count that ListItems produces.
    ''' </summary>
    Private Sub frmBankItems_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If WoW_BankSite.Common.Settings.FTPEnable Then
            Me.cmdSave.Text = "Save && Upload"
        End If

        LoadEKP()

        LoadCategories()

        ListItems()

        GUIState()
    End Sub

    Private Sub frmBankItems_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Clears the shared reference so it no longer points at a closed form.
        WoW_BankSite.Common.Forms.BankItems = Nothing
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Editing controls and the context menus are usable only when the list has at least one row.
    ''' Selecting rows later narrows the two combos further.
    ''' </summary>
    Private Sub GUIState()
        Dim HasItems As Boolean = Me.lvwBankItems.Items.Count > 0
        Me.cboCategory.Enabled = HasItems
        Me.cboEKP.Enabled = HasItems
        Me.cmdSave.Enabled = HasItems
        Me.ctxItems_Selection.Enabled = HasItems
        Me.ctxItems_Information.Enabled = HasItems
    End Sub

    ''' <summary>
    ''' Each non-blank line of the EKP file becomes one combo entry. Its VALUE and DESCRIPTION
    ''' fields are read with tab and "=" passed as the separators.
    ''' </summary>
    Private Sub LoadEKP()
        Dim strInput As String
        Dim objReader As IO.TextReader = IO.File.OpenText(WoW_BankSite.Common.Locations.File.EKP)
        ' Peek returns -1 at the end of the stream, so the loop reads every line.
        Do While objReader.Peek <> -1
            strInput = objReader.ReadLine()
            If strInput.Length > 0 Then
                Dim eItem As New WoW_BankSite.Collections.EKP
                eItem.Value = VellaZa.String.Parse.GetValue(strInput, "VALUE", ControlChars.Tab, "=")
                eItem.Description = VellaZa.String.Parse.GetValue(strInput, "DESCRIPTION", ControlChars.Tab, "=")

                Me.cboEKP.Items.Add(eItem)
            End If
        Loop
        objReader.Close()

        ' Preselects the first entry when the file had any lines.
        If Me.cboEKP.Items.Count > 0 Then Me.cboEKP.SelectedIndex = 0
        ' From here on, combo changes are treated as user edits.
        UserFired = True
    End Sub

    Private Sub LoadCategories()
        Dim strInput As String
        Dim objReader As IO.TextReader = IO.File.OpenText(WoW_BankSite.Common.Locations.File.Categories)
        Do While objReader.Peek <> -1
            strInput = objReader.ReadLine()
            If strInput.Length > 0 Then
                Me.cboCategory.Items.Add(strInput)
            End If
        Loop
        objReader.Close()

        If Me.cboCategory.Items.Count > 0 Then Me.cboCategory.SelectedIndex = 0
        UserFired = True
    End Sub

    ''' <summary>
    ''' Records every row, not only the selected ones, as name, category (sub-item 3) and EKP
    ''' (sub-item 2), then saves the whole set. The column indexes follow the order AddItem builds.
    ''' </summary>
    Private Sub WriteCategories()
        For Each item As ListViewItem In Me.lvwBankItems.Items
            Core.Categories.Add(item.Text, item.SubItems(3).Text, item.SubItems(2).Text)
        Next
        Core.Categories.Save()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from Core.Bank.Items and reports how many items have no stored category.
    ''' </summary>
    Private Sub ListItems()
        Dim intUnknown As Integer = 0

        'Clear ListView
        Me.lvwBankItems.Items.Clear()

        'populate
        Dim m_sCategory As String
        For Each itm As WoW_BankSite.Core.Bank.BankItem In Core.Bank.Items
            ' A stored match supplies both the category and the EKP, and the EKP is copied onto
            ' the bank item itself.
            If Core.Categories.ItemMatches.ContainsKey(itm.Name) Then
                'if the item has a recorded match then set it to that
                m_sCategory = CType(Core.Categories.ItemMatches(itm.Name), WoW_BankSite.Core.Categories.ItemCategory).CategoryName
                itm.EKP = CType(Core.Categories.ItemMatches(itm.Name), WoW_BankSite.Core.Categories.ItemCategory).EKP
            Else
                'otherwise, leave it unknown here so that the user can set it
                'get an idea as to how many there are
                m_sCategory = "Unknown"
                ' For example, 10 items with 3 lacking a match give "Found 10 items. 3 are
                ' unknown."
                intUnknown += 1
            End If

            Me.AddItem(itm, m_sCategory)
        Next

        'set the unknown string
        If lvwBankItems.Items.Count > 0 Then
            labStatus.Text = "Found " & Me.lvwBankItems.Items.Count.ToString & " items. " & intUnknown.ToString & " are unknown."
        Else
            labStatus.Text = "No items were found in this character's bank."
        End If
    End Sub

    ''' <summary>
    ''' Columns are name, count, EKP and category, in that order. WriteCategories and the handlers
    ''' read them by these indexes.
    ''' </summary>
    Private Sub AddItem(ByVal Item As WoW_BankSite.Core.Bank.BankItem, ByVal Category As String)
        Dim objListItem As New ListViewItem(Item.Name)
        objListItem.SubItems.Add(Item.Count)
        objListItem.SubItems.Add(Item.EKP)
        objListItem.SubItems.Add(Category)
        objListItem.Tag = Item
        ' Stores the category on the item too, so the details dialog and later edits see it.
        Item.Category = Category
        ' This check is case-sensitive, while cboCategory_SelectedIndexChanged compares without
        ' case.
        If Category = "Unknown" Then
            objListItem.ForeColor = Color.Red
            ' Applies the red colour to the whole row, not just the name column.
            objListItem.UseItemStyleForSubItems = True
        End If
        Me.lvwBankItems.Items.Add(objListItem)
    End Sub

#End Region

#Region " Control Delegates "

    ''' <summary>
    ''' Shows the first selected row's category and EKP in the combos. The combos are disabled while
    ''' nothing is selected.
    ''' </summary>
    Private Sub lvwBankItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwBankItems.SelectedIndexChanged
        Dim EKP As String
        Dim fFound As Boolean = False

        cboCategory.Enabled = (lvwBankItems.SelectedItems.Count > 0)
        cboEKP.Enabled = cboCategory.Enabled

        If lvwBankItems.SelectedItems.Count > 0 Then
            ' Stops the combo handlers from writing these programmatic selections back to the
            ' items.
            UserFired = False

            ' FindStringExact returns -1 for a category not in the list, which leaves the combo
            ' with no selection.
            cboCategory.SelectedIndex = cboCategory.FindStringExact(lvwBankItems.SelectedItems(0).SubItems(3).Text)
            EKP = CType(lvwBankItems.SelectedItems(0).Tag, WoW_BankSite.Core.Bank.BankItem).EKP

            ' Linear search for the combo entry whose Value equals the item's EKP.
            For i As Integer = 0 To cboEKP.Items.Count - 1
                Dim eItem As WoW_BankSite.Collections.EKP = CType(cboEKP.Items(i), WoW_BankSite.Collections.EKP)
                If eItem.Value = EKP Then
                    cboEKP.SelectedIndex = i
                    fFound = True
                    Exit For
                End If
            Next

            ' A value that matches no list entry shows the first entry, if the list has one. The
            ' item's own value stays unchanged.
            If Not fFound AndAlso cboEKP.Items.Count > 0 Then cboEKP.SelectedIndex = 0

            UserFired = True
        End If
    End Sub

    Private UserFired As Boolean = False
    ''' <summary>
    ''' Applies the combo's EKP to every selected row and then persists all rows.
    ''' </summary>
    Private Sub cboEKP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEKP.TextChanged
        If Not UserFired Then Exit Sub

        For Each item As ListViewItem In lvwBankItems.Items
            If item.Selected Then
                Dim nBankItem As WoW_BankSite.Core.Bank.BankItem = CType(item.Tag, WoW_BankSite.Core.Bank.BankItem)
                ' The row's Tag is the very object held in Core.Bank.Items, so IndexOf finds its own
                ' index even when another character holds an item of the same name.
                Dim nBankItemIndex As Integer = Core.Bank.Items.IndexOf(nBankItem)

                ' A chosen list entry is used only when one is selected and its text has "(" after
                ' the first character. Otherwise the typed text goes through Val, which keeps the
                ' leading number: "25abc" gives "25" and "abc" gives "0".
                If TypeOf Me.cboEKP.SelectedItem Is WoW_BankSite.Collections.EKP AndAlso _
                   cboEKP.Text.IndexOf("("c) > 0 Then
                    Dim eItem As WoW_BankSite.Collections.EKP = CType(cboEKP.SelectedItem, WoW_BankSite.Collections.EKP)
                    nBankItem.EKP = eItem.Value
                Else
                    nBankItem.EKP = Convert.ToString(Val(cboEKP.Text))
                End If

                ' Keeps the EKP column in step, because WriteCategories reads it from there.
                item.SubItems(2).Text = nBankItem.EKP

                WoW_BankSite.Core.Bank.Items(nBankItemIndex) = nBankItem
            End If
        Next

        ' Persists after every change, not only on Save.
        WriteCategories()
    End Sub

    ''' <summary>
    ''' Sets the chosen category on each selected row. The row turns red only when the category
    ''' equals "unknown" in any letter case.
    ''' </summary>
    Private Sub cboCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCategory.SelectedIndexChanged
        If Not UserFired Then Exit Sub

        If lvwBankItems.SelectedItems.Count > 0 Then

            For Each item As ListViewItem In lvwBankItems.Items
                If item.Selected Then
                    Dim nBankItem As WoW_BankSite.Core.Bank.BankItem = CType(item.Tag, WoW_BankSite.Core.Bank.BankItem)
                    Dim nBankItemIndex As Integer = Core.Bank.Items.IndexOf(nBankItem)

                    item.SubItems(3).Text = cboCategory.SelectedItem.ToString
                    nBankItem.Category = cboCategory.SelectedItem.ToString

                    If nBankItem.Category.ToLower <> "unknown" Then
                        item.ForeColor = SystemColors.WindowText
                    Else
                        item.ForeColor = Color.Red
                    End If

                    WoW_BankSite.Core.Bank.Items(nBankItemIndex) = nBankItem
                End If
            Next

        End If

        ' This runs even when no row is selected, and it resaves all rows.
        WriteCategories()
    End Sub

    ''' <summary>
    ''' Categories are written before the bank output. ShowDialog blocks, so the form closes only
    ''' after the FTP dialog is dismissed.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        'save categories
        WriteCategories()

        'save bank
        Core.Bank.Save(WoW_BankSite.Common.Locations.File.OutputFile)

        'notify user
        WoW_BankSite.Common.GUI.Status("Banking information saved successfully.")

        'upload if necessary
        If Common.Settings.FTPEnable Then
            Common.Forms.FTP = New frmFTP
            Common.Forms.FTP.ShowDialog()
        End If

        Close()

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub

    Private Sub ctxItems_Information_ThottBot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxItems_Information_ThottBot.Click
        ' Appends the first selected row's name to the configured base address and hands the
        ' result to the shell to open.
        If Me.lvwBankItems.SelectedItems.Count = 0 Then Exit Sub
        System.Diagnostics.Process.Start(WoW_BankSite.Common.Locations.Web.ThottBot & _
                                         Me.lvwBankItems.SelectedItems(0).Text)
    End Sub

    Private Sub ctxItems_Information_Allakhazam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxItems_Information_Allakhazam.Click
        ' Same as the handler above but with the other configured base address.
        If Me.lvwBankItems.SelectedItems.Count = 0 Then Exit Sub
        System.Diagnostics.Process.Start(WoW_BankSite.Common.Locations.Web.Allakhazam & _
                                         Me.lvwBankItems.SelectedItems(0).Text)
    End Sub

    Private Sub ctxItems_Selection_All_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxItems_Selection_All.Click
        ' Each selection change raises SelectedIndexChanged, which resyncs the combos to the first
        ' selected row.
        For Each item As ListViewItem In Me.lvwBankItems.Items
            item.Selected = True
        Next
    End Sub

    Private Sub ctxItems_Selection_None_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxItems_Selection_None.Click
        For Each item As ListViewItem In Me.lvwBankItems.Items
            item.Selected = False
        Next
    End Sub

    Private Sub ctxItems_Selection_Invert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxItems_Selection_Invert.Click
        For Each item As ListViewItem In Me.lvwBankItems.Items
            ' Flips each row, so selected rows become unselected and the rest become selected.
            item.Selected = Not item.Selected
        Next
    End Sub

    Private Sub lvwBankItems_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwBankItems.DoubleClick
        ' Shows every stored field of the first selected item, including the server and character
        ' it came from.
        If lvwBankItems.SelectedItems.Count <= 0 Then Exit Sub

        Dim itm As WoW_BankSite.Core.Bank.BankItem = CType(Me.lvwBankItems.SelectedItems(0).Tag, WoW_BankSite.Core.Bank.BankItem)
        Dim str As String

        str = "Item ID: " & itm.ID & ControlChars.NewLine
        str &= "Item Name: " & itm.Name & ControlChars.NewLine
        str &= "Item Category: " & itm.Category & ControlChars.NewLine
        str &= "Item Count: " & itm.Count & ControlChars.NewLine
        str &= "Item EKP: " & itm.EKP & ControlChars.NewLine
        str &= "Item Icon: " & itm.Icon & ControlChars.NewLine & ControlChars.NewLine
        str &= "Server: " & itm.Server & ControlChars.NewLine
        str &= "Character: " & itm.Character

        MessageBox.Show(str, "Selected Item", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
#End Region

End Class

End Namespace
