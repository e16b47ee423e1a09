Imports System.Net
Imports System.Net.Sockets
Imports WoW_BankSite.Common
Imports VellaZa.Network.FTP

''' <summary>
''' A real FTP server on 127.0.0.1 (python3-pyftpdlib) with user "bank", password "secret" and a
''' "site" folder, for the length of the FTP tests.
''' </summary>
Public Class FtpServer
    Implements IDisposable

    ''' <summary>
    ''' Chosen once with FreePort during construction; the tests point the program's FTP settings at
    ''' it.
    ''' </summary>
    Public ReadOnly Port As Integer
    ''' <summary>
    ''' Root served by the server; uploads to "/site" land in its "site" subfolder, which the tests
    ''' read back.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "banksite-ftp-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Server As Process

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Folder, "site"))
        Port = FreePort()
        ' Runs the Python FTP server bound to loopback on the chosen port, with write access (-w)
        ' and Folder as its root, under the same user and password the tests set.
        Dim Start As New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & Port & " -u bank -P secret -w -d """ & Folder & """")
        Start.UseShellExecute = False
        ' Standard error is redirected and drained asynchronously by BeginErrorReadLine, so server
        ' output cannot fill the pipe and block the server.
        Start.RedirectStandardError = True
        Server = Process.Start(Start)
        Server.BeginErrorReadLine()
        Dim Deadline As Date = Date.Now.AddSeconds(15)
        ' Polls with a TCP connect every 100 ms until the server accepts; a refused connection
        ' raises SocketException and is retried until 15 seconds have passed, then rethrown so the
        ' fixture fails instead of the tests running with no server.
        Do
            Try
                Using Probe As New TcpClient("127.0.0.1", Port)
                End Using
                Exit Do
            Catch ex As SocketException
                If Date.Now > Deadline Then Throw
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Binding to port 0 lets the system pick an unused port; its number is read and the listener
    ''' stopped so the port is free again for the caller.
    ''' </summary>
    Public Shared Function FreePort() As Integer
        Dim Listener As New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        FreePort = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Listener.Stop()
    End Function

    ''' <summary>
    ''' Runs once after every test in FtpTests has finished, stopping the server and waiting until
    ''' the process has exited.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
        Server.WaitForExit()
    End Sub
End Class

''' <summary>
''' IClassFixture shares one FtpServer across the class while xUnit builds a new FtpTests per test,
''' so this constructor resets the data folder and the FTP settings before each test.
''' </summary>
Public Class FtpTests
    Implements IClassFixture(Of FtpServer)

    Private ReadOnly Server As FtpServer

    Public Sub New(ByVal Server As FtpServer)
        Me.Server = Server
        Dim Folder As String = NewDataFolder()
        NewMain()
        Settings.FTPEnable = True
        Settings.FTP.Address = "127.0.0.1"
        Settings.FTP.Port = Server.Port
        Settings.FTP.Username = "bank"
        ' The password is stored encrypted with the program's key and IV, the same form the
        ' settings dialog saves.
        Settings.FTP.Password = VellaZa.Cryptography.Coding.EncryptString("secret", Settings.EncKey, Settings.EncIV)
        Settings.FTP.Directory = "/site"
    End Sub

    ''' <summary>
    ''' Show runs the upload; callers read its results straight after, so they rely on Show
    ''' returning only after the transfer and disconnect.
    ''' </summary>
    Private Function RunUpload() As WoW_BankSite.Forms.frmFTP
        Dim Upload As New WoW_BankSite.Forms.frmFTP
        Upload.Show()
        Return Upload
    End Function

    ''' <summary>
    ''' Returns the log texts, optionally only those whose colour name equals Colour, e.g. "Red" or
    ''' "DarkOrange".
    ''' </summary>
    Private Shared Function Log(ByVal Upload As WoW_BankSite.Forms.frmFTP, Optional ByVal Colour As String = Nothing) As String()
        Return Upload.lvwLog.Items.Cast(Of ListViewItem).Where(Function(Item) Colour Is Nothing OrElse Item.ForeColor.Name = Colour).Select(Function(Item) Item.Text).ToArray
    End Function

    <Theory>
    <InlineData(True, True)>
    <InlineData(False, False)>
    Public Sub UploadStoresBanksiteTxtInTheDirectory(ByVal Passive As Boolean, ByVal AutoClose As Boolean)
        Settings.FTP.Passive = Passive
        VellaZa.IO.File.INI.Write("FTP", "Auto-Close Window When Successful", AutoClose, Locations.File.Settings)
        Dim Remote As String = Path.Combine(Server.Folder, "site", "banksite.txt")
        ' Removes an earlier upload so the byte comparison proves this run's transfer.
        If File.Exists(Remote) Then File.Delete(Remote)
        ' 70000 spaces make the file far larger than a single small read, so a partial transfer
        ' would fail the byte comparison.
        File.WriteAllText(Locations.File.OutputFile, "SERVERNAME=Northwind" & vbTab & "ITEMNAME=Linen Cloth" & vbCrLf & Space(70000) & "end" & vbCrLf)

        Dim Upload As WoW_BankSite.Forms.frmFTP = RunUpload()
        Assert.Equal(File.ReadAllBytes(Locations.File.OutputFile), File.ReadAllBytes(Remote))
        Dim Lines As String() = Log(Upload)
        Assert.Contains("Connected to FTP server successfully.", Lines)
        Assert.Contains("Command Sent: CWD /site", Lines)
        ' Passive mode sends PASV; active mode sends PORT with the loopback address as 127,0,0,1
        ' followed by the port bytes.
        Assert.Contains(Lines, Function(Line) Line.StartsWith("Command Sent: " & If(Passive, "PASV", "PORT 127,0,0,1,")))
        Assert.Contains("Command Sent: STOR banksite.txt", Lines)
        Assert.Contains("Received Reply: 226 Transfer complete.", Lines)
        Assert.Equal("Disconnected.", Lines.Last)
        ' The password must never appear in the log in clear.
        Assert.DoesNotContain("PASS secret", String.Join(vbLf, Lines))
        ' WaitFor is true only if the form closed or hid within five seconds, so it must equal
        ' AutoClose; with AutoClose false this waits the full five seconds.
        Assert.Equal(AutoClose, WaitFor(Function() Upload.IsDisposed OrElse Not Upload.Visible))
        Upload.Dispose()
        ' Reading with the opposite default proves the key is still in the file with the written
        ' value after the upload.
        Assert.Equal(AutoClose, VellaZa.IO.File.INI.ReadBoolean("FTP", "Auto-Close Window When Successful", Not AutoClose, Locations.File.Settings))
    End Sub

    <Fact>
    Public Sub CloseBoxWaitsUntilTheUploadHasFinished()
        File.WriteAllText(Locations.File.OutputFile, "ITEMNAME=Linen Cloth" & vbCrLf)
        Dim Upload As New WoW_BankSite.Forms.frmFTP
        Dim Tries As Integer
        ' A 1 ms timer calls Close while the form is visible and counts the attempts; the test
        ' expects at least one attempt, the form still open and the log ending in Disconnected, so
        ' closing is held back until the upload ends.
        Using Timer As New Timer
            Timer.Interval = 1
            AddHandler Timer.Tick, Sub()
                                       If Not Upload.Visible Then Exit Sub
                                       Tries += 1
                                       Upload.Close()
                                   End Sub
            Timer.Start()
            Upload.Show()
        End Using
        Assert.NotEqual(0, Tries)
        Assert.True(Upload.Visible)
        Assert.Equal("Disconnected.", Log(Upload).Last)
        Assert.True(File.Exists(Path.Combine(Server.Folder, "site", "banksite.txt")))
        ' Once the upload has finished, Close is expected to dispose the form.
        Upload.Close()
        Assert.True(Upload.IsDisposed)
    End Sub

    <Fact>
    Public Sub WrongPasswordLogsTheHelpText()
        Settings.FTP.Password = VellaZa.Cryptography.Coding.EncryptString("wrong", Settings.EncKey, Settings.EncIV)
        Using Upload As WoW_BankSite.Forms.frmFTP = RunUpload()
            ' A rejected login is expected to give one red failure line and five dark orange help
            ' lines, and to leave the Close button usable.
            Assert.Contains("Connection failed.", Log(Upload, "Red"))
            Assert.Equal(5, Log(Upload, "DarkOrange").Length)
            Assert.True(Upload.cmdClose.Enabled)
            Upload.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ConnectToAClosedPortFails()
        ' Nothing listens on a fresh free port, so the connection is refused.
        Dim Connection As New FtpConnection
        Dim Failed, Connected As Integer
        AddHandler Connection.ConnectionFailed, Sub() Failed += 1
        AddHandler Connection.Connected, Sub() Connected += 1
        Connection.Hostname = "127.0.0.1"
        Connection.Port = FtpServer.FreePort()
        Connection.Connect()
        Assert.False(Connection.IsConnected)
        ' Counted right after Connect returns, so exactly one ConnectionFailed and no Connected
        ' must have been raised by then.
        Assert.Equal(1, Failed)
        Assert.Equal(0, Connected)
    End Sub

    <Fact>
    Public Sub SettingsSaveStoresTheFieldsAndLoadReadsThemBack()
        Using Dialog As New WoW_BankSite.Forms.frmFTPSettings
            Dialog.Show()
            Dialog.chkFTP.Checked = True
            Dialog.txtAddress.Text = "127.0.0.1"
            ' A non-numeric port is expected to give one warning and fall back to 21, and a blank
            ' directory is expected to be stored as "/".
            Dialog.txtPort.Text = "port"
            Dialog.txtUsername.Text = "bank"
            Dialog.txtPassword.Text = "secret"
            Dialog.txtDirectory.Text = ""
            Dialog.chkPassiveMode.Checked = True
            Assert.Equal({"Error: FTP Port number is either blank or a non-integer value." & vbCrLf & "Using the default of 21."}, AnswerMessageBoxes(AddressOf Dialog.cmdSave.PerformClick))
        End Using
        ' Clearing the in-memory values before Load shows that the values checked next come from
        ' the settings file.
        Settings.FTP.Password = ""
        Settings.FTP.Address = ""
        Settings.FTPEnable = False
        Settings.Load()
        Assert.True(Settings.FTPEnable)
        Assert.Equal("127.0.0.1", Settings.FTP.Address)
        Assert.Equal(21, Settings.FTP.Port)
        Assert.Equal("/", Settings.FTP.Directory)
        Assert.True(Settings.FTP.Passive)
        ' The file must hold the password encrypted, and Load must give back text that decrypts to
        ' the typed password.
        Assert.NotEqual("secret", VellaZa.IO.File.INI.ReadString("FTP", "Password", "", Locations.File.Settings))
        Assert.Equal("secret", VellaZa.Cryptography.Coding.DecryptString(Settings.FTP.Password, Settings.EncKey, Settings.EncIV))
        Assert.Equal("Enabled.", Forms.Main.labFTPStatus.Text)
    End Sub

    <Fact>
    Public Sub TestButtonReportsSuccessAndFailure()
        Using Dialog As New WoW_BankSite.Forms.frmFTPSettings
            Dialog.Show()
            Dialog.txtAddress.Text = "127.0.0.1"
            Dialog.txtPort.Text = Server.Port.ToString
            Dialog.txtUsername.Text = "bank"
            Dialog.txtPassword.Text = "secret"
            ' The test button uses the dialog's fields, not Settings; a free port with no listener
            ' gives the failure message.
            Assert.Equal({"Successfully connected to the FTP server."}, AnswerMessageBoxes(AddressOf Dialog.cmdTest.PerformClick))
            Dialog.txtPort.Text = FtpServer.FreePort().ToString
            Assert.Equal({"Could not connect to the FTP server."}, AnswerMessageBoxes(AddressOf Dialog.cmdTest.PerformClick))
            Dialog.Close()
        End Using
    End Sub
End Class
