' Lets the user view, edit, test and save the FTP upload settings held in the shared Settings
' object. On load the fields are filled from Settings, and the stored password is decrypted for
' display. Save validates the fields, writes them back with the password re-encrypted, then
' persists Settings and closes. Test builds a throwaway FtpConnection from the current field
' values, and its Connected and ConnectionFailed events report the outcome in a message box.
Imports VellaZa.Network.FTP
Imports VellaZa.Cryptography

Namespace Forms
Public Class frmFTPSettings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " FTP Connection Definition "

	''' <summary>
	''' Declared WithEvents so the Connected and ConnectionFailed handlers below fire for whichever
	''' connection cmdTest_Click last created.
	''' </summary>
	Private WithEvents FTP As FtpConnection

#End Region

#Region " FTP Settings Form "

	Private Sub frmFTPSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setup the form with the actual FTP settings.
        chkFTP.Checked = Settings.FTPEnable
		txtAddress.Text = Settings.FTP.Address
		txtPort.Text = Settings.FTP.Port.ToString
		txtUsername.Text = Settings.FTP.Username
		txtDirectory.Text = Settings.FTP.Directory
		chkPassiveMode.Checked = Settings.FTP.Passive
		' An empty stored password is skipped rather than decrypted, so the password box stays
		' blank.
		If Settings.FTP.Password.Length > 0 Then
			txtPassword.Text = DecryptString(Settings.FTP.Password, Settings.EncKey, Settings.EncIV)
		End If
		' Assigning Checked the value it already has raises no CheckedChanged event, so this call
		' syncs the enabled state of the fields directly.
		chkFTP_CheckedChanged(chkFTP, Nothing)
	End Sub

	Private Sub frmFTPSettings_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		' Clears the shared reference to this form once it closes.
		WoW_BankSite.Common.Forms.FTPSettings = Nothing
	End Sub

    Private Function ValidateSettings() As Boolean
        ' Check the values in the FTP settings area.
        Dim InvalidField As System.Windows.Forms.Control
        Dim msg As String = ""

        ' When FTP is turned off, every field is accepted, including blanks.
        If chkFTP.Checked = False Then
            Return True
        End If

        ' The checks do not stop at the first failure, so a later failure overwrites msg and
        ' InvalidField. For example, with both address and password blank, only the password
        ' message is shown and the password box gets focus.
        If txtAddress.Text.Length = 0 Then
            InvalidField = txtAddress
            msg = "Please enter the address for this FTP server."
        End If

        ' This only checks that the port is non-empty; a non-numeric port gets past here and is
        ' handled in cmdSave_Click.
        If txtPort.Text.Length = 0 Then
            InvalidField = txtPort
            msg = "Please enter a port for this FTP server. Default is 21."
        End If

        If txtUsername.Text.Length = 0 Then
            InvalidField = txtUsername
            msg = "Please enter the username for this FTP server."
        End If

        If txtPassword.Text.Length = 0 Then
            InvalidField = txtPassword
            msg = "Please enter the password for this FTP server." & vbCrLf & vbCrLf & _
                  "For security reasons, this password is stored both in" & vbCrLf & _
                  "program memory and on disk in an encrypted form." & vbCrLf & _
                  "It is only decrypted temporarily while being sent to" & vbCrLf & _
                  "the FTP server itself."
        End If

        If msg.Length > 0 Then
            MessageBox.Show(msg, "Invalid FTP Settings", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            InvalidField.Focus()
            Return False
        End If

        Return True
    End Function

	Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' Save the values from the form and close.
        If ValidateSettings() = False Then
            Return
        End If
		' A blank directory is saved as "/", and the text box is updated to show it.
		If txtDirectory.Text.Length = 0 Then
            txtDirectory.Text = "/"
		End If
        Settings.FTPEnable = chkFTP.Checked
        Settings.FTP.Address = txtAddress.Text
        Settings.FTP.Username = txtUsername.Text
        Settings.FTP.Directory = txtDirectory.Text
        Settings.FTP.Passive = chkPassiveMode.Checked
        Try
            ' Input like "abc" makes Convert.ToInt32 throw, so the port falls back to 21 and the
            ' user is warned.
            Settings.FTP.Port = Convert.ToInt32(txtPort.Text)
        Catch ex As Exception
            Settings.FTP.Port = 21
            MessageBox.Show("Error: FTP Port number is either blank or a non-integer value." & vbCrLf & "Using the default of 21.", "frmFTP.Connect()", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        ' The password is kept only in encrypted form with the same key and IV used on load, and
        ' an empty box is stored as "".
        If txtPassword.Text.Length > 0 Then
            Settings.FTP.Password = EncryptString(txtPassword.Text, Settings.EncKey, Settings.EncIV)
        Else
            Settings.FTP.Password = ""
        End If

		' Settings are persisted before GUI.FTPState is called and the form closes.
		Settings.Save()
		GUI.FTPState()
        Me.Close()
	End Sub

	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub

	Private Sub chkFTP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFTP.CheckedChanged
		' Enable or disable the FTP Settings area.
		Dim FieldsEnabled As Boolean = chkFTP.Checked
		txtAddress.Enabled = FieldsEnabled
		txtPort.Enabled = FieldsEnabled
		txtUsername.Enabled = FieldsEnabled
		txtPassword.Enabled = FieldsEnabled
        txtDirectory.Enabled = FieldsEnabled
        chkPassiveMode.Enabled = FieldsEnabled
	End Sub

#End Region

#Region " FTP Test "

    Private Sub cmdTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTest.Click
        ' Test connecting to the FTP server.
        cmdTest.Enabled = False
        ' Forces the disabled button to repaint before the connection attempt runs.
        cmdTest.Refresh()
        FTP = New FtpConnection
        FTP.Hostname = txtAddress.Text
        ' Val reads the leading number, so "21x" gives 21 and "abc" gives 0. This test path
        ' neither validates nor saves the fields, and it uses the password as typed.
        FTP.Port = Val(txtPort.Text)
        FTP.Username = txtUsername.Text
        FTP.Password = txtPassword.Text
        FTP.Passive = chkPassiveMode.Checked
        FTP.Connect()
        If FTP.IsConnected Then
            FTP.Disconnect()
        End If
        cmdTest.Enabled = True
    End Sub

    Private Sub FTP_Connected() Handles FTP.Connected
        MessageBox.Show("Successfully connected to the FTP server.", "FTP Test", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub FTP_ConnectionFailed() Handles FTP.ConnectionFailed
        MessageBox.Show("Could not connect to the FTP server.", "FTP Test", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

#End Region

End Class
End Namespace
