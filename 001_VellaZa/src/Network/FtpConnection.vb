Imports System.Net
Imports System.Net.Sockets

Namespace Network.FTP
''' <summary>
''' A small FTP client that works on the caller's thread: it logs in, changes the working directory,
''' uploads a file in binary through a passive or active data connection, and reports each command
''' and reply through its events. Connect raises ConnectionFailed instead of throwing.
''' </summary>
Public Class FtpConnection

    Public Event Connected()
    Public Event Disconnected()
    Public Event ConnectionFailed()
    Public Event NewDirectoryListing()
    Public Event CommandSent(ByVal Command As String)
    ''' <summary>
    ''' ReplyNumber is the three-digit code and ReplyType is its first digit. Reply holds every line
    ''' of the reply, each ending in CR LF.
    ''' </summary>
    Public Event ReceivedReply(ByVal Reply As String, ByVal ReplyNumber As Short, ByVal ReplyType As Short)
    Public Event CommandCompleted()

    Public Property Hostname As String = ""
    Public Property Port As Integer = 21
    Public Property Username As String = ""
    Public Property Password As String = ""
    Public Property Passive As Boolean

    ''' <summary>
    ''' True only from a completed login until CloseConnection runs.
    ''' </summary>
    Private _IsConnected As Boolean
    Private _WorkDir As String = ""
    Private Client As TcpClient
    Private Reader As System.IO.StreamReader
    ''' <summary>
    ''' Full text of the latest reply. UploadFile and ReadWorkDir parse it right after their own
    ''' command, so no other command may run in between.
    ''' </summary>
    Private LastReply As String = ""

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return _IsConnected
        End Get
    End Property

    ''' <summary>
    ''' The server's current directory, as PWD last reported it.
    ''' </summary>
    Public ReadOnly Property WorkDir() As String
        Get
            Return _WorkDir
        End Get
    End Property

    Public Sub Connect()
        Try
            Client = New TcpClient
            Client.Connect(Hostname, Port)
            Reader = New System.IO.StreamReader(Client.GetStream, System.Text.Encoding.ASCII)
            ' The server's greeting must be a type 2 reply. Any failure from here on ends in the
            ' Catch, which closes the socket and raises ConnectionFailed instead of throwing.
            If ReadReply() <> 2 Then Throw New InvalidOperationException(LastReply)
            ' USER answers with type 3 when a password is needed and type 2 when none is, so PASS
            ' is sent only in the first case.
            Dim ReplyType As Short = SendCommand("USER " & Username)
            If ReplyType = 3 Then ReplyType = SendCommand("PASS " & Password)
            If ReplyType <> 2 Then Throw New InvalidOperationException(LastReply)
            ' Set before ReadWorkDir so that a failing PWD still passes through the Catch, which
            ' resets the flag.
            _IsConnected = True
            ReadWorkDir()
        Catch ex As Exception
            CloseConnection()
            RaiseEvent ConnectionFailed()
            Exit Sub
        End Try
        ' Outside the Try, so an exception in a Connected handler reaches the caller rather than
        ' being reported as ConnectionFailed.
        RaiseEvent Connected()
    End Sub

    Public Sub ChangeWorkDir(ByVal Dir As String)
        Dim OldDir As String = _WorkDir
        ' The new directory is read back with PWD rather than taken from Dir, so a relative name
        ' such as .. ends up as the server's full path. A failed CWD leaves WorkDir unchanged and
        ' raises no event.
        If SendCommand("CWD " & Dir) = 2 Then ReadWorkDir()
        If _WorkDir <> OldDir Then RaiseEvent NewDirectoryListing()
    End Sub

    ''' <summary>
    ''' Stores LocalFile on the server as RemoteName in binary mode.
    ''' </summary>
    Public Sub UploadFile(ByVal LocalFile As String, ByVal RemoteName As String)
        Dim Listener As TcpListener = Nothing
        Dim Data As TcpClient = Nothing
        Try
            ' Binary mode sends the file's bytes unchanged; the reply type is not checked.
            SendCommand("TYPE I")
            If Passive Then
                If SendCommand("PASV") <> 2 Then Exit Sub
                ' The PASV reply carries the data address as six numbers. The last two give the
                ' port as the high byte times 256 plus the low byte, so 19,137 gives 5001.
                Dim Numbers As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(LastReply, "(\d+),(\d+),(\d+),(\d+),(\d+),(\d+)")
                Dim Address As String = String.Join(".", New String() {Numbers.Groups(1).Value, Numbers.Groups(2).Value, Numbers.Groups(3).Value, Numbers.Groups(4).Value})
                Data = New TcpClient(Address, CInt(Numbers.Groups(5).Value) * 256 + CInt(Numbers.Groups(6).Value))
            Else
                ' The listener binds to the local address the control connection uses, on a port
                ' chosen by the system (port 0).
                Dim Local As IPEndPoint = CType(Client.Client.LocalEndPoint, IPEndPoint)
                Listener = New TcpListener(Local.Address, 0)
                Listener.Start()
                Dim ListenPort As Integer = CType(Listener.LocalEndpoint, IPEndPoint).Port
                ' The PORT command uses the same encoding in reverse: port 50000 is sent as
                ' 195,80, because 195 * 256 + 80 = 50000.
                If SendCommand("PORT " & Local.Address.ToString.Replace(".", ",") & "," & (ListenPort \ 256).ToString & "," & (ListenPort Mod 256).ToString) <> 2 Then Exit Sub
            End If
            ' STOR must give a preliminary type 1 reply before any data flows. In active mode the
            ' server connects only after that reply, so the accept comes next.
            If SendCommand("STOR " & RemoteName) <> 1 Then Exit Sub
            If Data Is Nothing Then Data = Listener.AcceptTcpClient()
            Using Source As New System.IO.FileStream(LocalFile, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                Source.CopyTo(Data.GetStream)
            End Using
            ' Closing the data connection marks the end of the file, and the final reply is read
            ' only after that. Clearing Data keeps the Finally block from closing it a second
            ' time.
            Data.Close()
            Data = Nothing
            ReadReply()
        Finally
            ' Early exits and exceptions also pass through here, so the data socket and the
            ' listener are released on every path.
            If Not Data Is Nothing Then Data.Close()
            If Not Listener Is Nothing Then Listener.Stop()
        End Try
    End Sub

    Public Sub Disconnect()
        ' Errors from QUIT are ignored, so the socket is still closed and Disconnected still
        ' raised when the connection is already gone.
        Try
            SendCommand("QUIT")
        Catch ex As Exception
        End Try
        CloseConnection()
        RaiseEvent Disconnected()
    End Sub

    Private Sub CloseConnection()
        _IsConnected = False
        If Not Client Is Nothing Then Client.Close()
        Client = Nothing
    End Sub

    Private Sub ReadWorkDir()
        If SendCommand("PWD") <> 2 Then Exit Sub
        Dim First As Integer = LastReply.IndexOf("""")
        ' Takes the text between the first and last quote of the PWD reply and turns doubled
        ' quotes back into single ones. For example, 257 "/a ""b""" is current gives /a "b".
        If First >= 0 Then _WorkDir = LastReply.Substring(First + 1, LastReply.LastIndexOf("""") - First - 1).Replace("""""", """")
    End Sub

    ''' <summary>
    ''' Sends one command and returns the type (first digit) of its first reply.
    ''' </summary>
    Private Function SendCommand(ByVal Command As String) As Short
        Dim Bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(Command & ControlChars.CrLf)
        Client.GetStream.Write(Bytes, 0, Bytes.Length)
        ' The real password has already been written to the server. Only the text passed to
        ' CommandSent is masked, with one star per character.
        If Command.StartsWith("PASS ") Then Command = "PASS " & New String("*"c, Password.Length)
        RaiseEvent CommandSent(Command)
        Return ReadReply()
    End Function

    ''' <summary>
    ''' Reads one reply, all its lines when it spans several, and returns its type.
    ''' </summary>
    Private Function ReadReply() As Short
        Dim Line As String = Reader.ReadLine()
        ' A closed stream, or a line too short to hold a code, raises IOException.
        If Line Is Nothing OrElse Line.Length < 3 Then Throw New System.IO.IOException("The FTP server closed the connection.")
        LastReply = Line & ControlChars.CrLf
        ' A hyphen after the code opens a multi-line reply. The reply ends at a line that starts
        ' with the same code followed by a space, for example 211-... up to 211 End.
        If Line.Length > 3 AndAlso Line.Chars(3) = "-"c Then
            Do
                Line = Reader.ReadLine()
                If Line Is Nothing Then Throw New System.IO.IOException("The FTP server closed the connection.")
                LastReply &= Line & ControlChars.CrLf
            Loop Until Line.StartsWith(LastReply.Substring(0, 3) & " ")
        End If
        Dim ReplyNumber As Short = CShort(LastReply.Substring(0, 3))
        Dim ReplyType As Short = ReplyNumber \ 100
        RaiseEvent ReceivedReply(LastReply, ReplyNumber, ReplyType)
        ' A preliminary reply such as 150 does not complete the command; CommandCompleted follows
        ' the later final reply.
        If ReplyType <> 1 Then RaiseEvent CommandCompleted()
        Return ReplyType
    End Function
End Class
End Namespace
