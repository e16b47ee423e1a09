Namespace Forms
Partial Class frmFTPSettings
    Inherits VellaZa.Forms.WizardDialog

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents grpFTP As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtDirectory As System.Windows.Forms.TextBox
    Friend WithEvents chkFTP As System.Windows.Forms.CheckBox
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents chkPassiveMode As System.Windows.Forms.CheckBox
	Friend WithEvents cmdTest As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmFTPSettings))
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.txtAddress = New System.Windows.Forms.TextBox
		Me.txtUsername = New System.Windows.Forms.TextBox
		Me.txtPassword = New System.Windows.Forms.TextBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.cmdSave = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.grpFTP = New System.Windows.Forms.GroupBox
		Me.chkPassiveMode = New System.Windows.Forms.CheckBox
		Me.txtPort = New System.Windows.Forms.TextBox
		Me.txtDirectory = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.chkFTP = New System.Windows.Forms.CheckBox
		Me.cmdTest = New System.Windows.Forms.Button
		Me.grpFTP.SuspendLayout()
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label1.Location = New System.Drawing.Point(22, 54)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(54, 17)
		Me.Label1.TabIndex = 13
		Me.Label1.Text = "Username"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label2.Location = New System.Drawing.Point(31, 28)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(44, 17)
		Me.Label2.TabIndex = 14
		Me.Label2.Text = "Address"
		'
		'txtAddress
		'
		Me.txtAddress.Location = New System.Drawing.Point(78, 26)
		Me.txtAddress.Name = "txtAddress"
		Me.txtAddress.Size = New System.Drawing.Size(232, 21)
		Me.txtAddress.TabIndex = 0
		Me.txtAddress.Text = ""
		'
		'txtUsername
		'
		Me.txtUsername.Location = New System.Drawing.Point(78, 52)
		Me.txtUsername.Name = "txtUsername"
		Me.txtUsername.Size = New System.Drawing.Size(232, 21)
		Me.txtUsername.TabIndex = 2
		Me.txtUsername.Text = ""
		'
		'txtPassword
		'
		Me.txtPassword.Location = New System.Drawing.Point(78, 78)
		Me.txtPassword.Name = "txtPassword"
		Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtPassword.Size = New System.Drawing.Size(232, 21)
		Me.txtPassword.TabIndex = 3
		Me.txtPassword.Text = ""
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label3.Location = New System.Drawing.Point(24, 81)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(51, 17)
		Me.Label3.TabIndex = 17
		Me.Label3.Text = "Password"
		'
		'cmdSave
		'
		Me.cmdSave.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me.cmdSave.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdSave.Location = New System.Drawing.Point(260, 303)
		Me.cmdSave.Name = "cmdSave"
		Me.cmdSave.Size = New System.Drawing.Size(90, 25)
		Me.cmdSave.TabIndex = 0
		Me.cmdSave.Text = "Save"
		'
		'cmdCancel
		'
		Me.cmdCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdCancel.Location = New System.Drawing.Point(352, 303)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(90, 25)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Text = "Cancel"
		'
		'grpFTP
		'
		Me.grpFTP.Controls.Add(Me.cmdTest)
		Me.grpFTP.Controls.Add(Me.chkPassiveMode)
		Me.grpFTP.Controls.Add(Me.txtPort)
		Me.grpFTP.Controls.Add(Me.txtDirectory)
		Me.grpFTP.Controls.Add(Me.Label4)
		Me.grpFTP.Controls.Add(Me.chkFTP)
		Me.grpFTP.Controls.Add(Me.txtPassword)
		Me.grpFTP.Controls.Add(Me.Label3)
		Me.grpFTP.Controls.Add(Me.Label1)
		Me.grpFTP.Controls.Add(Me.Label2)
		Me.grpFTP.Controls.Add(Me.txtAddress)
		Me.grpFTP.Controls.Add(Me.txtUsername)
		Me.grpFTP.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.grpFTP.Location = New System.Drawing.Point(32, 98)
		Me.grpFTP.Name = "grpFTP"
		Me.grpFTP.Size = New System.Drawing.Size(382, 167)
		Me.grpFTP.TabIndex = 21
		Me.grpFTP.TabStop = False
		Me.grpFTP.Text = "       Enable FTP Uploading"
		'
		'chkPassiveMode
		'
		Me.chkPassiveMode.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkPassiveMode.Location = New System.Drawing.Point(79, 131)
		Me.chkPassiveMode.Name = "chkPassiveMode"
		Me.chkPassiveMode.Size = New System.Drawing.Size(125, 23)
		Me.chkPassiveMode.TabIndex = 21
		Me.chkPassiveMode.Text = "Use Passive mode."
		'
		'txtPort
		'
		Me.txtPort.Location = New System.Drawing.Point(314, 26)
		Me.txtPort.Name = "txtPort"
		Me.txtPort.Size = New System.Drawing.Size(47, 21)
		Me.txtPort.TabIndex = 1
		Me.txtPort.Text = "21"
		Me.txtPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txtDirectory
		'
		Me.txtDirectory.Location = New System.Drawing.Point(79, 104)
		Me.txtDirectory.Name = "txtDirectory"
		Me.txtDirectory.Size = New System.Drawing.Size(232, 21)
		Me.txtDirectory.TabIndex = 4
		Me.txtDirectory.Text = ""
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.Label4.Location = New System.Drawing.Point(25, 106)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(49, 17)
		Me.Label4.TabIndex = 20
		Me.Label4.Text = "Directory"
		'
		'chkFTP
		'
		Me.chkFTP.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.chkFTP.Location = New System.Drawing.Point(12, -1)
		Me.chkFTP.Name = "chkFTP"
		Me.chkFTP.Size = New System.Drawing.Size(17, 18)
		Me.chkFTP.TabIndex = 19
		'
		'cmdTest
		'
		Me.cmdTest.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me.cmdTest.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdTest.Location = New System.Drawing.Point(240, 128)
		Me.cmdTest.Name = "cmdTest"
		Me.cmdTest.Size = New System.Drawing.Size(71, 23)
		Me.cmdTest.TabIndex = 22
		Me.cmdTest.Text = "Test"
		'
		'frmFTPSettings
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
		Me.ClientSize = New System.Drawing.Size(449, 335)
		Me.Controls.Add(Me.grpFTP)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdSave)
		Me.Description = "Enter your FTP details below to utilise the FTP functionality. Make sure the Dir" & _
		"ectory is the directory that contains the banksite script. Enable Passive Mode i" & _
		"f you find that BankSite hangs during the transfer of  banking data."
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Image = CType(resources.GetObject("$this.Image"), System.Drawing.Image)
		Me.Name = "frmFTPSettings"
		Me.Text = "FTP Settings"
		Me.Title = "FTP Settings"
		Me.TrimBottomImageTop = 296
		Me.Controls.SetChildIndex(Me.cmdSave, 0)
		Me.Controls.SetChildIndex(Me.cmdCancel, 0)
		Me.Controls.SetChildIndex(Me.grpFTP, 0)
		Me.grpFTP.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
End Namespace
