' Reads and writes INI files through the Win32 private-profile API. Every method takes an optional
' file name in which "?" stands for the shared Filename property, so callers can set Filename once
' and then omit the argument. The typed reads pass their default as text to ReadString or to
' GetPrivateProfileString and then parse the result, and the typed writes convert their value to
' text and go through the string Write overload. Success on writes and deletes is the API's
' nonzero return.
Imports System.Text

Namespace IO
Namespace File
Public Class INI
    ''' <summary>
    ''' Empty until Filename is set; any method called with "?" uses it.
    ''' </summary>
    Private Shared _Filename As String = ""
#Region " API for INI"
    ''' <summary>
    ''' The ANSI variants convert names and values through the system code page. The values that
    ''' DeleteKey and DeleteSection pass as Nothing are marshalled as plain strings, so Nothing
    ''' reaches the API as a null pointer under Mono too.
    ''' </summary>
    Private Declare Function GetPrivateProfileInt Lib "kernel32.dll" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpString As String, ByVal lpFileName As String) As Integer
    Private Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Fills the byte buffer with section names, each ended by a NUL character.
    ''' </summary>
    Private Declare Function GetPrivateProfileSectionNames Lib "kernel32" Alias "GetPrivateProfileSectionNamesA" (ByVal lpszReturnBuffer() As Byte, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileSection Lib "kernel32.dll" Alias "WritePrivateProfileSectionA" (ByVal lpAppName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpString As String, ByVal lpFileName As String) As Integer
#End Region

    ''' <summary>
    ''' The buffer size for each read; the API cuts off longer values to fit.
    ''' </summary>
    Private Shared MAX_ENTRY As Integer = 32765
    Public Shared Property Filename() As String
        Get
            Return _Filename
        End Get
        Set(ByVal Value As String)
            _Filename = Value
        End Set
    End Property

    ''' <summary>
    ''' Passing "?" explicitly also selects the shared file, so a file named "?" cannot be
    ''' addressed.
    ''' </summary>
    Public Shared Function ReadString(ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String, Optional ByVal sFilename As String = "?") As String        ' Read String from INI file
        If sFilename = "?" Then sFilename = _Filename
        Dim S As New StringBuilder(MAX_ENTRY)
        ' The API's return value is ignored; for a missing key, the API copies sDefault into the
        ' buffer.
        GetPrivateProfileString(sSection, sKey, sDefault, S, MAX_ENTRY, sFilename)
        Return S.ToString
    End Function
    Public Shared Function ReadInteger(ByVal sSection As String, ByVal sKey As String, ByVal iDefault As Integer, Optional ByVal sFilename As String = "?") As Integer        ' Read Integer from INI file
        If sFilename = "?" Then sFilename = _Filename
        ' The API returns iDefault when the key or section is missing.
        Return GetPrivateProfileInt(sSection, sKey, iDefault, sFilename)
    End Function
    Public Shared Function ReadDecimal(ByVal sSection As String, ByVal sKey As String, ByVal iDefault As Decimal, Optional ByVal sFilename As String = "?") As Decimal        ' Read Decimal from INI file
        If sFilename = "?" Then sFilename = _Filename
        Dim S As New StringBuilder(MAX_ENTRY)
        GetPrivateProfileString(sSection, sKey, iDefault.ToString, S, MAX_ENTRY, sFilename)
        ' The default is formatted, and the stored text parsed, with the current culture; stored
        ' text that is not a number throws.
        Return System.Convert.ToDecimal(S.ToString)
    End Function
    Public Shared Function ReadLong(ByVal sSection As String, ByVal sKey As String, ByVal lDefault As Long, Optional ByVal sFilename As String = "?") As Long        ' Read Long from INI file
        If sFilename = "?" Then sFilename = _Filename
        ' Text that is not a whole number, or that is beyond Int64's range, throws.
        Return Int64.Parse(INI.ReadString(sSection, sKey, lDefault.ToString, sFilename))
    End Function
    Public Shared Function ReadByteArray(ByVal sSection As String, ByVal sKey As String, ByVal sDefault As Byte, Optional ByVal sFilename As String = "?") As Byte()        ' Read Byte Array from INI file
        If sFilename = "?" Then sFilename = _Filename
        Try
            ' The default byte becomes decimal text, so 7 becomes "7"; one to three characters are
            ' never valid Base64, and a missing key therefore always reaches the fallback below.
            Return System.Convert.FromBase64String(INI.ReadString(sSection, sKey, CType(sDefault, String), sFilename))
        Catch
        End Try
        ' A missing key or text that is not Base64 gives the default as a one-byte array.
        Return New Byte() {sDefault}
    End Function
    Public Shared Function ReadBoolean(ByVal sSection As String, ByVal sKey As String, ByVal sDefault As Boolean, Optional ByVal sFilename As String = "?") As Boolean        ' Read Boolean from INI file
        If sFilename = "?" Then sFilename = _Filename
        ' Boolean.Parse accepts the "True" and "False" that Write stores, in any case; text such
        ' as "1" or "yes" throws.
        Return Boolean.Parse(INI.ReadString(sSection, sKey, sDefault.ToString, sFilename))
    End Function
    Public Shared Function Write(ByVal sSection As String, ByVal sKey As String, ByVal iValue As Integer, Optional ByVal sFilename As String = "?") As Boolean        ' Write Integer to INI file
        If sFilename = "?" Then sFilename = _Filename
        ' The file name has already been resolved here, so the string overload receives the real
        ' name and not "?".
        Return Write(sSection, sKey, iValue.ToString, sFilename)
    End Function
    Public Shared Function Write(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String, Optional ByVal sFilename As String = "?") As Boolean        ' Write String to INI file
        If sFilename = "?" Then sFilename = _Filename
        Return WritePrivateProfileString(sSection, sKey, sValue, sFilename) <> 0
    End Function
    Public Shared Function Write(ByVal sSection As String, ByVal sKey As String, ByVal sValue As Long, Optional ByVal sFilename As String = "?") As Boolean        ' Write Long to INI file
        If sFilename = "?" Then sFilename = _Filename
        Return Write(sSection, sKey, sValue.ToString, sFilename)
    End Function
    Public Shared Function Write(ByVal sSection As String, ByVal sKey As String, ByVal bValue As Boolean, Optional ByVal sFilename As String = "?") As Boolean        ' Write Boolean to INI file
        If sFilename = "?" Then sFilename = _Filename
        Return Write(sSection, sKey, bValue.ToString, sFilename)
    End Function
    Public Shared Function DeleteKey(ByVal sSection As String, ByVal sKey As String, Optional ByVal sFilename As String = "?") As Boolean        ' Delete Key from INI file
        If sFilename = "?" Then sFilename = _Filename
        ' A Nothing value makes the API delete the key rather than write it.
        Return WritePrivateProfileString(sSection, sKey, Nothing, sFilename) <> 0
    End Function
    Public Shared Function DeleteSection(ByVal sSection As String, Optional ByVal sFilename As String = "?") As Boolean        ' Delete Section from INI file
        If sFilename = "?" Then sFilename = _Filename
        ' Nothing as the section contents makes the API remove the whole section.
        Return WritePrivateProfileSection(sSection, Nothing, sFilename) <> 0
    End Function
    Public Shared Function GetSectionNames(Optional ByVal sFilename As String = "?") As System.Collections.ArrayList
        If sFilename = "?" Then sFilename = _Filename
        Dim sections As ArrayList
        Try
            Dim tmp_sections() As Byte

            ' ReDim to MAX_ENTRY gives MAX_ENTRY + 1 bytes, while the API is told MAX_ENTRY, so
            ' the last byte stays zero.
            ReDim tmp_sections(MAX_ENTRY)
            GetPrivateProfileSectionNames(tmp_sections, MAX_ENTRY, sFilename)
            Dim array() As String
            ' The unused tail of the buffer is zero bytes, so trimming NULs and splitting turns
            ' "A\0B\0\0..." into {"A", "B"}; a file with no sections gives one empty string. ASCII
            ' decoding turns bytes above 127 into "?".
            array = (System.Text.Encoding.ASCII.GetString(tmp_sections).Trim(New Char() {CType(vbNullChar, Char)})).Split(New Char() {CType(vbNullChar, Char)})
            sections = New ArrayList(array)
        Catch
            ' Any failure gives Nothing rather than an empty list, so callers must check for it.
            Return Nothing
        End Try
        Return sections
    End Function
End Class
End Namespace 'VellaZa.IO.File
End Namespace 'VellaZa.IO
