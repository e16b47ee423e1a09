' Connects to the configured FTP server, uploads the generated bank output file as banksite.txt,
' disconnects and records every step in a list view log, all from inside the form's Load handler.
' Connect builds a new connection from the stored settings, UploadBankData changes the working
' directory only when needed before uploading, and Disconnect closes the session. Events raised by
' the connection are routed to AddLog, which repaints and pumps messages so the log updates during
' the blocking calls. The Closing handler refuses to close until Load has enabled the Close
' button, and it saves the auto-close choice to the INI file.
Imports System.ComponentModel

Imports VellaZa.Cryptography
Imports VellaZa.Forms
Imports VellaZa.IO.File
Imports VellaZa.Network.FTP

Namespace Forms
Partial Public Class frmFTP
    Inherits WizardDialog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "FTP Setup"

    ''' <summary>
    ''' Declared WithEvents so the handlers at the bottom receive its events; Connect replaces the
    ''' instance on every call.
    ''' </summary>
    Private WithEvents FTP As FtpConnection

#End Region

#Region " Form Load/Close Events "

    Private Sub frmFTP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Resizing, showing and refreshing here makes the form draw before the blocking transfer
        ' starts, so the log is visible while Load is still running.
        Me.Width += 1
        Me.Width -= 1
        Application.DoEvents()
        Me.Visible = True
        Application.DoEvents()
        Me.Refresh()

        ' Defaults to False when the settings file has no such entry.
        chkAutoClose.Checked = INI.ReadBoolean("FTP", "Auto-Close Window When Successful", False, WoW_BankSite.Common.Locations.File.Settings)

        Me.Connect()
        ' IsConnected is read as soon as Connect returns, so this branch depends on Connect
        ' finishing its attempt before returning.
        If Me.FTP.IsConnected Then
            Me.UploadBankData()
            Application.DoEvents()
            Me.Disconnect()
            cmdClose.Focus()
            If chkAutoClose.Checked Then
                ' Closing through the timer instead of calling Close here matters: the tick comes
                ' after Load has enabled cmdClose, so the Closing handler does not cancel it.
                tmrClose.Enabled = True
            End If
        Else
            Me.AddLog("")
            Me.AddLog("BankSite was unable to connect to your specified FTP server.", Color.DarkOrange)
            Me.AddLog("Please make sure the FTP address you entered is correct, as is the port", Color.DarkOrange)
            Me.AddLog("number (default: 21) and that the working directory exists. If you want", Color.DarkOrange)
            Me.AddLog("to upload into the root directory, then specify a single / (slash) as", Color.DarkOrange)
            Me.AddLog("the directory.", Color.DarkOrange)
        End If
        ' This also lifts the guard in the Closing handler, on both the success and the failure
        ' path.
        cmdClose.Enabled = True
    End Sub

    Private Sub frmFTP_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The log pumps messages during the transfer, so the close box waits, like Close, until
        ' Load has finished.
        If Not cmdClose.Enabled Then
            e.Cancel = True
            Exit Sub
        End If
        INI.Write("FTP", "Auto-Close Window When Successful", chkAutoClose.Checked, WoW_BankSite.Common.Locations.File.Settings)
        ' Clears the shared reference in Common.Forms.FTP that points to this form.
        WoW_BankSite.Common.Forms.FTP = Nothing
    End Sub

#End Region

#Region " Forms Controller "

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        If Me.FTP.IsConnected Then
            Me.FTP.Disconnect()
        End If
        Application.DoEvents()
        Me.Close()
    End Sub

#End Region

#Region " Timers "

    Private Sub tmrClose_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrClose.Tick
        ' Disabled first, so the timer fires only once.
        tmrClose.Enabled = False
        Me.Close()
    End Sub

#End Region

#Region " FTP "

    Private Sub Connect()
        FTP = New FtpConnection
        FTP.Hostname = Common.Settings.FTP.Address
        FTP.Username = Common.Settings.FTP.Username
        FTP.Passive = Common.Settings.FTP.Passive
        Try
            ' A blank or non-numeric value such as "abc" makes Convert.ToInt32 throw, and the port
            ' falls back to 21 with a warning.
            FTP.Port = Convert.ToInt32(Common.Settings.FTP.Port)
        Catch ex As Exception
            FTP.Port = 21
            MessageBox.Show("Error: FTP Port number is either blank or a non-integer value." & ControlChars.CrLf & _
                            "Using the default of 21.", "frmFTP.Connect()", _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        ' The stored password is encrypted, so it is decrypted with the settings key and IV; an
        ' empty stored value stays empty and is not decrypted.
        If Common.Settings.FTP.Password.Length > 0 Then
            FTP.Password = Coding.DecryptString(Common.Settings.FTP.Password, Common.Settings.EncKey, Common.Settings.EncIV)
        Else
            FTP.Password = ""
        End If
        Me.AddLog("Connecting to FTP site: " & Common.Settings.FTP.Address & " ..", Color.Green)
        FTP.Connect()
    End Sub

    Private Sub Disconnect()
        Me.AddLog("Disconnecting from FTP site..", Color.Green)
        FTP.Disconnect()
    End Sub

    Private Sub UploadBankData()
        ' This is an exact string comparison with the server's current directory, so "/" and "/ "
        ' count as different directories.
        If Common.Settings.FTP.Directory <> FTP.WorkDir Then
            Me.AddLog("Changing working directory to: " & Common.Settings.FTP.Directory, Color.Green)
            FTP.ChangeWorkDir(Common.Settings.FTP.Directory)
        Else
            Me.AddLog("No need to change the working directory. Skipping.", Color.Green)
        End If
        Me.AddLog("Uploading banking data..", Color.Green)
        ' The remote name is always banksite.txt, placed in the current working directory.
        FTP.UploadFile(WoW_BankSite.Common.Locations.File.OutputFile, "banksite.txt")
    End Sub

#End Region

#Region " Logging "

    Private Sub AddLog(ByVal Text As String)
        Dim LogItem As New ListViewItem(Text)
        lvwLog.Items.Add(LogItem)
        ' EnsureVisible scrolls to the newest entry; Refresh and DoEvents repaint the form between
        ' the blocking FTP calls.
        LogItem.EnsureVisible()
        Me.Refresh()
        Application.DoEvents()
    End Sub

    Private Sub AddLog(ByVal Text As String, ByVal Color As System.Drawing.Color)
        Dim LogItem As New ListViewItem(Text)
        LogItem.ForeColor = Color
        lvwLog.Items.Add(LogItem)
        LogItem.EnsureVisible()
        Me.Refresh()
        Application.DoEvents()
    End Sub

#End Region

#Region " FTP Events "
    Private Sub FTP_Connected() Handles FTP.Connected
        Me.AddLog("Connected to FTP server successfully.")
    End Sub

    Private Sub FTP_Disconnected() Handles FTP.Disconnected
        Me.AddLog("Disconnected.")
    End Sub

    Private Sub FTP_ConnectionFailed() Handles FTP.ConnectionFailed
        Me.AddLog("Connection failed.", Color.Red)
    End Sub

    Private Sub FTP_NewDirectoryListing() Handles FTP.NewDirectoryListing
        Me.AddLog("New Directory Listing.")
    End Sub

    Private Sub FTP_ReceivedReply(ByVal Reply As String, ByVal ReplyNumber As Short, ByVal ReplyType As Short) Handles FTP.ReceivedReply
        ' Trimming removes the trailing whitespace and line break from the server reply.
        Me.AddLog("Received Reply: " & Reply.Trim)
    End Sub

    Private Sub FTP_CommandSent(ByVal Command As String) Handles FTP.CommandSent
        ' Colours mark each source: commands are blue, replies use the default colour, failures
        ' are red and progress notes are green.
        Me.AddLog("Command Sent: " & Command, Color.Blue)
    End Sub

    Private Sub FTP_CommandCompleted() Handles FTP.CommandCompleted
        Me.AddLog("Command Completed.")
    End Sub

#End Region

End Class
End Namespace
