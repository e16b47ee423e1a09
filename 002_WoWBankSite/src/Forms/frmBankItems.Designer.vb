Namespace Forms

Partial Class frmBankItems
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lvwBankItems As System.Windows.Forms.ListView
    Friend WithEvents colItem As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCategory As System.Windows.Forms.ColumnHeader
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents labHeaderBkg As System.Windows.Forms.Label
    Friend WithEvents Seperator1 As VellaZa.Controls.Seperator
    Friend WithEvents cboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents colCount As System.Windows.Forms.ColumnHeader
    Friend WithEvents Seperator2 As VellaZa.Controls.Seperator
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents ctxItems As System.Windows.Forms.ContextMenu
    Friend WithEvents ctxItems_Selection As System.Windows.Forms.MenuItem
    Friend WithEvents ctxItems_Selection_All As System.Windows.Forms.MenuItem
    Friend WithEvents ctxItems_Selection_None As System.Windows.Forms.MenuItem
    Friend WithEvents ctxItems_Information As System.Windows.Forms.MenuItem
    Friend WithEvents ctxItems_Information_ThottBot As System.Windows.Forms.MenuItem
    Friend WithEvents ctxItems_Information_Allakhazam As System.Windows.Forms.MenuItem
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents colEKP As System.Windows.Forms.ColumnHeader
    Friend WithEvents grpCategory As System.Windows.Forms.GroupBox
    Friend WithEvents grpEKP As System.Windows.Forms.GroupBox
    Friend WithEvents cboEKP As System.Windows.Forms.ComboBox
    Friend WithEvents labStatus As System.Windows.Forms.Label
    Friend WithEvents labHeader As System.Windows.Forms.Label
    Friend WithEvents labBody As System.Windows.Forms.Label
    Friend WithEvents ctxItems_Selection_Invert As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmBankItems))
        Me.lvwBankItems = New System.Windows.Forms.ListView
        Me.colItem = New System.Windows.Forms.ColumnHeader
        Me.colCount = New System.Windows.Forms.ColumnHeader
        Me.colEKP = New System.Windows.Forms.ColumnHeader
        Me.colCategory = New System.Windows.Forms.ColumnHeader
        Me.ctxItems = New System.Windows.Forms.ContextMenu
        Me.ctxItems_Selection = New System.Windows.Forms.MenuItem
        Me.ctxItems_Selection_All = New System.Windows.Forms.MenuItem
        Me.ctxItems_Selection_None = New System.Windows.Forms.MenuItem
        Me.ctxItems_Selection_Invert = New System.Windows.Forms.MenuItem
        Me.ctxItems_Information = New System.Windows.Forms.MenuItem
        Me.ctxItems_Information_ThottBot = New System.Windows.Forms.MenuItem
        Me.ctxItems_Information_Allakhazam = New System.Windows.Forms.MenuItem
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.labHeaderBkg = New System.Windows.Forms.Label
        Me.Seperator1 = New VellaZa.Controls.Seperator
        Me.cboCategory = New System.Windows.Forms.ComboBox
        Me.grpCategory = New System.Windows.Forms.GroupBox
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Seperator2 = New VellaZa.Controls.Seperator
        Me.grpEKP = New System.Windows.Forms.GroupBox
        Me.cboEKP = New System.Windows.Forms.ComboBox
        Me.labStatus = New System.Windows.Forms.Label
        Me.labHeader = New System.Windows.Forms.Label
        Me.labBody = New System.Windows.Forms.Label
        Me.grpCategory.SuspendLayout()
        Me.grpEKP.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvwBankItems
        '
        Me.lvwBankItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colItem, Me.colCount, Me.colEKP, Me.colCategory})
        Me.lvwBankItems.ContextMenu = Me.ctxItems
        Me.lvwBankItems.FullRowSelect = True
        Me.lvwBankItems.GridLines = True
        Me.lvwBankItems.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwBankItems.HideSelection = False
        Me.lvwBankItems.Location = New System.Drawing.Point(6, 82)
        Me.lvwBankItems.Name = "lvwBankItems"
        Me.lvwBankItems.Size = New System.Drawing.Size(462, 263)
        Me.lvwBankItems.TabIndex = 0
        Me.lvwBankItems.View = System.Windows.Forms.View.Details
        '
        'colItem
        '
        Me.colItem.Text = "Item"
        Me.colItem.Width = 250
        '
        'colCount
        '
        Me.colCount.Text = "Count"
        Me.colCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colCount.Width = 51
        '
        'colEKP
        '
        Me.colEKP.Text = "EKP"
        Me.colEKP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colEKP.Width = 36
        '
        'colCategory
        '
        Me.colCategory.Text = "Category"
        Me.colCategory.Width = 98
        '
        'ctxItems
        '
        Me.ctxItems.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ctxItems_Selection, Me.ctxItems_Information})
        '
        'ctxItems_Selection
        '
        Me.ctxItems_Selection.Index = 0
        Me.ctxItems_Selection.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ctxItems_Selection_All, Me.ctxItems_Selection_None, Me.ctxItems_Selection_Invert})
        Me.ctxItems_Selection.Text = "Selection"
        '
        'ctxItems_Selection_All
        '
        Me.ctxItems_Selection_All.Index = 0
        Me.ctxItems_Selection_All.Text = "All"
        '
        'ctxItems_Selection_None
        '
        Me.ctxItems_Selection_None.Index = 1
        Me.ctxItems_Selection_None.Text = "None"
        '
        'ctxItems_Selection_Invert
        '
        Me.ctxItems_Selection_Invert.Index = 2
        Me.ctxItems_Selection_Invert.Text = "Invert"
        '
        'ctxItems_Information
        '
        Me.ctxItems_Information.Index = 1
        Me.ctxItems_Information.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ctxItems_Information_ThottBot, Me.ctxItems_Information_Allakhazam})
        Me.ctxItems_Information.Text = "Information"
        '
        'ctxItems_Information_ThottBot
        '
        Me.ctxItems_Information_ThottBot.Index = 0
        Me.ctxItems_Information_ThottBot.Text = "ThottBot"
        '
        'ctxItems_Information_Allakhazam
        '
        Me.ctxItems_Information_Allakhazam.Index = 1
        Me.ctxItems_Information_Allakhazam.Text = "Allakhazam"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(15, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'labHeaderBkg
        '
        Me.labHeaderBkg.BackColor = System.Drawing.Color.White
        Me.labHeaderBkg.Location = New System.Drawing.Point(-10, -1)
        Me.labHeaderBkg.Name = "labHeaderBkg"
        Me.labHeaderBkg.Size = New System.Drawing.Size(680, 75)
        Me.labHeaderBkg.TabIndex = 7
        '
        'Seperator1
        '
        Me.Seperator1.Alignment = VellaZa.Controls.Seperator.ENum_Alignment.Left
        Me.Seperator1.BackColor = System.Drawing.SystemColors.Control
        Me.Seperator1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Seperator1.Location = New System.Drawing.Point(-21, 66)
        Me.Seperator1.Name = "Seperator1"
        Me.Seperator1.Size = New System.Drawing.Size(610, 14)
        Me.Seperator1.TabIndex = 6
        Me.Seperator1.TextString = Nothing
        '
        'cboCategory
        '
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.Location = New System.Drawing.Point(8, 16)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Size = New System.Drawing.Size(158, 21)
        Me.cboCategory.TabIndex = 2
        '
        'grpCategory
        '
        Me.grpCategory.Controls.Add(Me.cboCategory)
        Me.grpCategory.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpCategory.Location = New System.Drawing.Point(294, 350)
        Me.grpCategory.Name = "grpCategory"
        Me.grpCategory.Size = New System.Drawing.Size(174, 46)
        Me.grpCategory.TabIndex = 10
        Me.grpCategory.TabStop = False
        Me.grpCategory.Text = "Category For the Selected Items"
        '
        'cmdSave
        '
        Me.cmdSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSave.Location = New System.Drawing.Point(274, 412)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(95, 25)
        Me.cmdSave.TabIndex = 11
        Me.cmdSave.Text = "Save"
        '
        'cmdCancel
        '
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCancel.Location = New System.Drawing.Point(372, 412)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(95, 25)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "Cancel"
        '
        'Seperator2
        '
        Me.Seperator2.Alignment = VellaZa.Controls.Seperator.ENum_Alignment.Left
        Me.Seperator2.BackColor = System.Drawing.SystemColors.Control
        Me.Seperator2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Seperator2.Location = New System.Drawing.Point(-32, 395)
        Me.Seperator2.Name = "Seperator2"
        Me.Seperator2.Size = New System.Drawing.Size(558, 14)
        Me.Seperator2.TabIndex = 13
        Me.Seperator2.TextString = Nothing
        '
        'grpEKP
        '
        Me.grpEKP.Controls.Add(Me.cboEKP)
        Me.grpEKP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpEKP.Location = New System.Drawing.Point(115, 350)
        Me.grpEKP.Name = "grpEKP"
        Me.grpEKP.Size = New System.Drawing.Size(174, 46)
        Me.grpEKP.TabIndex = 14
        Me.grpEKP.TabStop = False
        Me.grpEKP.Text = "EKP Value for the Selected Items"
        '
        'cboEKP
        '
        Me.cboEKP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEKP.ItemHeight = 13
        Me.cboEKP.Location = New System.Drawing.Point(8, 16)
        Me.cboEKP.Name = "cboEKP"
        Me.cboEKP.Size = New System.Drawing.Size(158, 21)
        Me.cboEKP.TabIndex = 2
        '
        'labStatus
        '
        Me.labStatus.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.labStatus.Location = New System.Drawing.Point(11, 417)
        Me.labStatus.Name = "labStatus"
        Me.labStatus.Size = New System.Drawing.Size(248, 16)
        Me.labStatus.TabIndex = 15
        '
        'labHeader
        '
        Me.labHeader.AutoSize = True
        Me.labHeader.BackColor = System.Drawing.Color.White
        Me.labHeader.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.labHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labHeader.Location = New System.Drawing.Point(77, 10)
        Me.labHeader.Name = "labHeader"
        Me.labHeader.Size = New System.Drawing.Size(106, 17)
        Me.labHeader.TabIndex = 16
        Me.labHeader.Text = "Catalogued Items"
        '
        'labBody
        '
        Me.labBody.BackColor = System.Drawing.Color.White
        Me.labBody.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.labBody.Location = New System.Drawing.Point(78, 25)
        Me.labBody.Name = "labBody"
        Me.labBody.Size = New System.Drawing.Size(385, 40)
        Me.labBody.TabIndex = 17
        Me.labBody.Text = "Below is the list of items that were found on your selected characters. Select a " & _
            "category and EKP value for each item (Shift/Ctrl for multi-selection), and click" & _
            " Save. Double-click an item for information. Right-click for the context menu."
        '
        'frmBankItems
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(474, 444)
        Me.Controls.Add(Me.labBody)
        Me.Controls.Add(Me.labHeader)
        Me.Controls.Add(Me.labStatus)
        Me.Controls.Add(Me.grpEKP)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.grpCategory)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.labHeaderBkg)
        Me.Controls.Add(Me.Seperator1)
        Me.Controls.Add(Me.lvwBankItems)
        Me.Controls.Add(Me.Seperator2)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBankItems"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bank Items"
        Me.grpCategory.ResumeLayout(False)
        Me.grpEKP.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

End Namespace
