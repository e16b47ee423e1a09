Imports System.IO
Imports System.Threading

Namespace Controls
''' <summary>
''' Copies one file on a background thread and shows progress in whole kilobytes. A copy that starts
''' raises exactly one of CopyComplete, CopyAborted or CopyFailed at the end. If opening either file
''' fails, CopyFailed is raised on the caller's thread and no copy thread is started.
''' </summary>
Public Class FileCopyProgress
    Inherits System.Windows.Forms.UserControl
    ' if you get an error from the designer saying that your 
    ' control cannot be rendered, comment the above line of 
    ' code and fix it, and then uncomment it.

    Private CopyThread As Thread
    Private fsRead As FileStream
    Private fsWrite As FileStream
    Private Reader As BinaryReader
    Private Writer As BinaryWriter
    Private lLength As Long = 0
    ''' <summary>
    ''' Chunk size in bytes. BufferSize reads and writes it in kilobytes, so setting BufferSize = 64
    ''' gives 65536-byte chunks, while the default 512 bytes reads back as 0.
    ''' </summary>
    Private lCopyBuffer As Long = 512
    Private lCurrent As Long = 0
    Private lToCopy As Long = 0
    Private Quit As Boolean = False
    Private _sourceFile As String = ""
    Private _destinationFile As String = ""
    Private _abortCopy As Boolean = False
    Private _ShowLEDs As Boolean
    Private _BufferSize As Long = lCopyBuffer

    Public Enum ENum_LEDsPosition
        Top = 1
        Bottom = 2
        Left = 3
        Right = 4
    End Enum

    Public Event CopyAborted(ByVal SourceFile As String, ByVal DestinationFile As String)
    Public Event CopyFailed(ByVal SourceFile As String, ByVal DestinationFile As String, ByVal Ex As Exception)
    Public Event CopyComplete(ByVal SourceFile As String, ByVal DestinationFile As String)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        panelLED.Visible = _ShowLEDs
    End Sub

    Public Sub FileCopy(ByVal SourceFile As String, ByVal DestinationFile As String)
        Dim Ex As Exception
        picGreen.Visible = False
        picOrange.Visible = False
        fsRead = Nothing
        Try
            fsRead = New FileStream(SourceFile, FileMode.Open, FileAccess.Read)
            ' FileMode.Create truncates an existing destination file.
            fsWrite = New FileStream(DestinationFile, FileMode.Create, FileAccess.Write)
            Reader = New BinaryReader(fsRead)
            Writer = New BinaryWriter(fsWrite)
            lLength = fsRead.Length
        Catch Ex
            ' A destination that cannot be opened must not leave the source open.
            If Not fsRead Is Nothing Then fsRead.Close()
            RaiseEvent CopyFailed(SourceFile, DestinationFile, Ex)
            Exit Sub
        End Try
        prgFileCopy.Minimum = 0
        ' The bar counts whole kilobytes. A 5000-byte file gives Maximum 4 and ends at Value 4,
        ' and files under 1024 bytes give Maximum 0.
        prgFileCopy.Maximum = lLength \ 1024
        _sourceFile = SourceFile
        _destinationFile = DestinationFile
        lCurrent = 0
        ' Reset the flags so a control reused after an earlier copy does not leave the loop at
        ' once.
        Quit = False
        _abortCopy = False
        picGreen.Visible = True
        picOrange.Visible = True
        CopyThread = New Thread(AddressOf DoFileCopy)
        CopyThread.Start()
    End Sub

    Private Sub DoFileCopy()
        ' The array has lCopyBuffer + 1 elements because VB takes the upper bound. Only the first
        ' lToCopy are used.
        Dim Buffer(lCopyBuffer) As Byte
        Dim Ex As Exception
        Try
            Do Until Quit OrElse _abortCopy
                ' The last chunk takes the remainder, so lCurrent lands exactly on lLength, which
                ' is what sets Quit. For example, 1300 bytes in 512-byte chunks is 512, 512, 276.
                If (lLength - lCurrent) > lCopyBuffer Then
                    lToCopy = lCopyBuffer
                Else
                    lToCopy = (lLength - lCurrent)
                End If

                ShowProgress(True, False)
                Reader.Read(Buffer, 0, lToCopy)
                ShowProgress(False, True)
                Writer.Write(Buffer, 0, lToCopy)

                lCurrent += lToCopy
                If lCurrent = lLength Then Quit = True
            Loop
            Reader.Close()
            Writer.Flush()
            Writer.Close()
        Catch Ex
            ' A failed read or write still releases both files. Closing the destination retries
            ' the flush, which may fail the same way; the file is released all the same.
            Reader.Close()
            Try
                Writer.Close()
            Catch
            End Try
        End Try
        ShowProgress(False, False)
        ' Quit is tested first, so an abort requested after the last chunk still reports
        ' completion. An exception leaves both flags False. These events run on the copy thread,
        ' and a handler may start the next copy, so the thread ended here is this one and not the
        ' one CopyThread now names.
        If Quit Then
            RaiseEvent CopyComplete(_sourceFile, _destinationFile)
        ElseIf _abortCopy Then
            RaiseEvent CopyAborted(_sourceFile, _destinationFile)
        Else
            RaiseEvent CopyFailed(_sourceFile, _destinationFile, Ex)
        End If
        Thread.CurrentThread.Abort()
    End Sub

    ''' <summary>
    ''' Shows the LEDs and the bar (lCurrent in whole kilobytes) on the control's own thread: the copy
    ''' thread hands its updates over with Invoke. A control with no handle yet is updated directly.
    ''' </summary>
    Private Sub ShowProgress(ByVal Green As Boolean, ByVal Orange As Boolean)
        If InvokeRequired Then
            Invoke(New Action(Of Boolean, Boolean)(AddressOf ShowProgress), Green, Orange)
        Else
            picGreen.Visible = Green
            picOrange.Visible = Orange
            prgFileCopy.Value = lCurrent \ 1024
        End If
    End Sub

    Public Property ShowLEDs() As Boolean
        Get
            Return _ShowLEDs
        End Get
        Set(ByVal Value As Boolean)
            _ShowLEDs = Value
            panelLED.Visible = Value
        End Set
    End Property

    Public Property BufferSize() As Long
        Get
            Return _BufferSize \ 1024
        End Get
        Set(ByVal Value As Long)
            _BufferSize = Value * 1024
            lCopyBuffer = Value * 1024
        End Set
    End Property

    ''' <summary>
    ''' Takes effect only between chunks. The streams are still closed, and the partial destination
    ''' file stays on disk.
    ''' </summary>
    Public Sub AbortCopy()
        _abortCopy = True
    End Sub


End Class
End Namespace
