Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtInputFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdInputFile As System.Windows.Forms.Button
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lvwCharacters As System.Windows.Forms.ListView
    Friend WithEvents colServer As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCharacter As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdCatalogueItems As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents labHeader As System.Windows.Forms.Label
    Friend WithEvents labBody As System.Windows.Forms.Label
    Friend WithEvents labBankItems As System.Windows.Forms.Label
    Friend WithEvents lnkAbout As System.Windows.Forms.LinkLabel
    Friend WithEvents labHeaderBkg As System.Windows.Forms.Label
    Friend WithEvents Seperator1 As VellaZa.Controls.Seperator
    Friend WithEvents Seperator2 As VellaZa.Controls.Seperator
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents labStatus As System.Windows.Forms.Label
    Friend WithEvents picInformation As System.Windows.Forms.PictureBox
    Friend WithEvents cmdFTP As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents labFTPStatus As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdInputFile = New System.Windows.Forms.Button
        Me.txtInputFile = New System.Windows.Forms.TextBox
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.cmdCatalogueItems = New System.Windows.Forms.Button
        Me.lvwCharacters = New System.Windows.Forms.ListView
        Me.colServer = New System.Windows.Forms.ColumnHeader
        Me.colCharacter = New System.Windows.Forms.ColumnHeader
        Me.Seperator1 = New VellaZa.Controls.Seperator
        Me.labHeaderBkg = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.labStatus = New System.Windows.Forms.Label
        Me.labFTPStatus = New System.Windows.Forms.Label
        Me.cmdFTP = New System.Windows.Forms.Button
        Me.labBankItems = New System.Windows.Forms.Label
        Me.lnkAbout = New System.Windows.Forms.LinkLabel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Seperator2 = New VellaZa.Controls.Seperator
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.labHeader = New System.Windows.Forms.Label
        Me.labBody = New System.Windows.Forms.Label
        Me.picInformation = New System.Windows.Forms.PictureBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdInputFile)
        Me.GroupBox1.Controls.Add(Me.txtInputFile)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(9, 82)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(497, 45)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Step 1: Select your SavedVariables.lua file"
        '
        'cmdInputFile
        '
        Me.cmdInputFile.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdInputFile.Location = New System.Drawing.Point(463, 13)
        Me.cmdInputFile.Name = "cmdInputFile"
        Me.cmdInputFile.Size = New System.Drawing.Size(25, 25)
        Me.cmdInputFile.TabIndex = 0
        Me.cmdInputFile.Text = "..."
        Me.ToolTip.SetToolTip(Me.cmdInputFile, "Select your SavedVariables.lua file via a file requester..")
        '
        'txtInputFile
        '
        Me.txtInputFile.Location = New System.Drawing.Point(9, 15)
        Me.txtInputFile.Name = "txtInputFile"
        Me.txtInputFile.ReadOnly = True
        Me.txtInputFile.Size = New System.Drawing.Size(450, 21)
        Me.txtInputFile.TabIndex = 0
        Me.txtInputFile.Text = ""
        '
        'cmdCatalogueItems
        '
        Me.cmdCatalogueItems.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCatalogueItems.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCatalogueItems.Location = New System.Drawing.Point(398, 303)
        Me.cmdCatalogueItems.Name = "cmdCatalogueItems"
        Me.cmdCatalogueItems.Size = New System.Drawing.Size(110, 25)
        Me.cmdCatalogueItems.TabIndex = 0
        Me.cmdCatalogueItems.Text = "Catalogue Items"
        Me.ToolTip.SetToolTip(Me.cmdCatalogueItems, "Begin the item cataloging process")
        '
        'lvwCharacters
        '
        Me.lvwCharacters.CheckBoxes = True
        Me.lvwCharacters.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colServer, Me.colCharacter})
        Me.lvwCharacters.FullRowSelect = True
        Me.lvwCharacters.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwCharacters.Location = New System.Drawing.Point(9, 18)
        Me.lvwCharacters.Name = "lvwCharacters"
        Me.lvwCharacters.Size = New System.Drawing.Size(303, 111)
        Me.lvwCharacters.TabIndex = 0
        Me.lvwCharacters.View = System.Windows.Forms.View.Details
        '
        'colServer
        '
        Me.colServer.Text = "Server"
        Me.colServer.Width = 154
        '
        'colCharacter
        '
        Me.colCharacter.Text = "Character"
        Me.colCharacter.Width = 127
        '
        'Seperator1
        '
        Me.Seperator1.Alignment = VellaZa.Controls.Seperator.ENum_Alignment.Left
        Me.Seperator1.BackColor = System.Drawing.SystemColors.Control
        Me.Seperator1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Seperator1.Location = New System.Drawing.Point(-17, 67)
        Me.Seperator1.Name = "Seperator1"
        Me.Seperator1.Size = New System.Drawing.Size(610, 14)
        Me.Seperator1.TabIndex = 3
        Me.Seperator1.TextString = Nothing
        '
        'labHeaderBkg
        '
        Me.labHeaderBkg.BackColor = System.Drawing.Color.White
        Me.labHeaderBkg.Location = New System.Drawing.Point(-32, 0)
        Me.labHeaderBkg.Name = "labHeaderBkg"
        Me.labHeaderBkg.Size = New System.Drawing.Size(680, 75)
        Me.labHeaderBkg.TabIndex = 4
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(15, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'labStatus
        '
        Me.labStatus.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.labStatus.Location = New System.Drawing.Point(160, 309)
        Me.labStatus.Name = "labStatus"
        Me.labStatus.Size = New System.Drawing.Size(229, 17)
        Me.labStatus.TabIndex = 6
        Me.labStatus.Text = "Ready."
        Me.labStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip.SetToolTip(Me.labStatus, "Current application status..")
        '
        'labFTPStatus
        '
        Me.labFTPStatus.AutoSize = True
        Me.labFTPStatus.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.labFTPStatus.ForeColor = System.Drawing.Color.Red
        Me.labFTPStatus.Location = New System.Drawing.Point(68, 26)
        Me.labFTPStatus.Name = "labFTPStatus"
        Me.labFTPStatus.Size = New System.Drawing.Size(50, 17)
        Me.labFTPStatus.TabIndex = 1
        Me.labFTPStatus.Text = "Disabled."
        Me.ToolTip.SetToolTip(Me.labFTPStatus, "FTP Engine status")
        '
        'cmdFTP
        '
        Me.cmdFTP.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdFTP.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFTP.Location = New System.Drawing.Point(17, 21)
        Me.cmdFTP.Name = "cmdFTP"
        Me.cmdFTP.Size = New System.Drawing.Size(40, 23)
        Me.cmdFTP.TabIndex = 0
        Me.cmdFTP.Text = "FTP"
        Me.ToolTip.SetToolTip(Me.cmdFTP, "Modify the FTP functionality")
        '
        'labBankItems
        '
        Me.labBankItems.BackColor = System.Drawing.Color.White
        Me.labBankItems.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labBankItems.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.labBankItems.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.labBankItems.Location = New System.Drawing.Point(297, 25)
        Me.labBankItems.Name = "labBankItems"
        Me.labBankItems.Size = New System.Drawing.Size(53, 13)
        Me.labBankItems.TabIndex = 12
        Me.labBankItems.Text = "BankItems"
        Me.ToolTip.SetToolTip(Me.labBankItems, "Click to be taken to the BankItems site..")
        '
        'lnkAbout
        '
        Me.lnkAbout.AutoSize = True
        Me.lnkAbout.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lnkAbout.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lnkAbout.Location = New System.Drawing.Point(28, 308)
        Me.lnkAbout.Name = "lnkAbout"
        Me.lnkAbout.Size = New System.Drawing.Size(33, 17)
        Me.lnkAbout.TabIndex = 13
        Me.lnkAbout.TabStop = True
        Me.lnkAbout.Text = "About"
        Me.ToolTip.SetToolTip(Me.lnkAbout, "Display application information")
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lvwCharacters)
        Me.GroupBox2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox2.Location = New System.Drawing.Point(9, 139)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(322, 139)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Step 2: Select Characters to List the Bank Contents of"
        '
        'Seperator2
        '
        Me.Seperator2.Alignment = VellaZa.Controls.Seperator.ENum_Alignment.Left
        Me.Seperator2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Seperator2.BackColor = System.Drawing.SystemColors.Control
        Me.Seperator2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Seperator2.Location = New System.Drawing.Point(-21, 286)
        Me.Seperator2.Name = "Seperator2"
        Me.Seperator2.Size = New System.Drawing.Size(554, 14)
        Me.Seperator2.TabIndex = 8
        Me.Seperator2.TextString = Nothing
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.labFTPStatus)
        Me.GroupBox3.Controls.Add(Me.cmdFTP)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(340, 139)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(166, 139)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Step 3: Set Any Options"
        '
        'labHeader
        '
        Me.labHeader.AutoSize = True
        Me.labHeader.BackColor = System.Drawing.Color.White
        Me.labHeader.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.labHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labHeader.Location = New System.Drawing.Point(79, 10)
        Me.labHeader.Name = "labHeader"
        Me.labHeader.Size = New System.Drawing.Size(125, 17)
        Me.labHeader.TabIndex = 10
        Me.labHeader.Text = "Welcome to BankSite"
        '
        'labBody
        '
        Me.labBody.BackColor = System.Drawing.Color.White
        Me.labBody.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.labBody.Location = New System.Drawing.Point(80, 25)
        Me.labBody.Name = "labBody"
        Me.labBody.Size = New System.Drawing.Size(430, 40)
        Me.labBody.TabIndex = 11
        Me.labBody.Text = "To utilise BankSite, you will need to have the BankItems add-on installed and have" & _
            " visited your bank at least once. All characters that have visited the bank will " & _
            "appear in the list below. Click on Catalogue Items when you have finished setting" & _
            " BankSite up."
        '
        'picInformation
        '
        Me.picInformation.Image = CType(resources.GetObject("picInformation.Image"), System.Drawing.Image)
        Me.picInformation.Location = New System.Drawing.Point(9, 308)
        Me.picInformation.Name = "picInformation"
        Me.picInformation.Size = New System.Drawing.Size(16, 16)
        Me.picInformation.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picInformation.TabIndex = 14
        Me.picInformation.TabStop = False
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(515, 335)
        Me.Controls.Add(Me.picInformation)
        Me.Controls.Add(Me.lnkAbout)
        Me.Controls.Add(Me.labHeader)
        Me.Controls.Add(Me.labBankItems)
        Me.Controls.Add(Me.labBody)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Seperator2)
        Me.Controls.Add(Me.labStatus)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.labHeaderBkg)
        Me.Controls.Add(Me.Seperator1)
        Me.Controls.Add(Me.cmdCatalogueItems)
        Me.Controls.Add(Me.GroupBox2)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BankSite"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
