' Groups static string helpers for Base64 and Rijndael encryption, MD5 and SHA-1 hashing of files
' and strings, and a CRC32 file checksum. EncryptString and DecryptString form a pair: the first
' turns UTF-16 bytes into Base64 ciphertext, and the second reverses it given the same key and IV.
' Hashes come back as uppercase hex with no separators. CRC32 is an instance class because its
' constructor builds the lookup table that GetHash reads for every byte.
Imports System.Security.Cryptography

Namespace Cryptography
Public Class Coding
  Public Shared Function Base64Encode(ByVal Text As String) As String
    Dim Encoded As String = ""
    If Text.Length > 0 Then
      Try
        ' ASCII encoding turns each non-ASCII character into '?', so Base64Decode cannot restore
        ' such text. If the conversion fails, the input is returned unchanged.
        Encoded = System.Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(Text.ToCharArray))
      Catch ex As Exception
        Encoded = Text
      End Try
    End If
    Return Encoded
  End Function

  Public Shared Function Base64Decode(ByVal Text As String) As String
    Dim Decoded As String
    ' Empty text leaves Decoded unassigned, so Nothing is returned here, whereas
    ' Base64Encode returns "".
    If Text.Length > 0 Then
      Try
        Dim DecipherMe() As Byte = System.Convert.FromBase64String(Text)
        Decoded = System.Text.Encoding.ASCII.GetString(DecipherMe)
      Catch ex As Exception
        ' Invalid Base64 is returned unchanged, so a caller cannot tell a failed decode from a
        ' successful one.
        Decoded = Text
      End Try
    End If
    Return Decoded
  End Function

  'iv must be 128 bits
  Public Shared Function EncryptString(ByVal plainText As String, ByVal key() As Byte, ByVal iv() As Byte) As String


    ' RijndaelManaged defaults to a 128-bit block in CBC mode with PKCS7 padding, which is why the
    ' IV must be 16 bytes. The key must have a length Rijndael accepts.
    Dim rijndael As New System.Security.Cryptography.RijndaelManaged()
    Dim plainData() As Byte
    Dim cipherData() As Byte
    Dim encryptor As System.Security.Cryptography.ICryptoTransform
    encryptor = rijndael.CreateEncryptor(key, iv)
    ' The text is encrypted as UTF-16 bytes, so DecryptString must decode with the same encoding.
    ' Nothing here is caught, so a bad key or IV throws to the caller.
    plainData = System.Text.Encoding.Unicode.GetBytes(plainText)
    cipherData = encryptor.TransformFinalBlock(plainData, 0, plainData.Length)
    Return System.Convert.ToBase64String(cipherData)
  End Function


  'iv must be 128 bits
  Public Shared Function DecryptString(ByVal encryptedText As String, ByVal key() As Byte, ByVal iv() As Byte) As String

    Dim rijndael As New System.Security.Cryptography.RijndaelManaged()
    Dim encryptedData() As Byte
    Dim plainData() As Byte
    Dim decryptor As System.Security.Cryptography.ICryptoTransform
    decryptor = rijndael.CreateDecryptor(key, iv)
    encryptedData = System.Convert.FromBase64String(encryptedText)
    ' A wrong key or IV usually surfaces here as a padding error thrown by TransformFinalBlock.
    plainData = decryptor.TransformFinalBlock(encryptedData, 0, encryptedData.Length)

    Return System.Text.Encoding.Unicode.GetString(plainData)
  End Function

End Class
Public Class Hashing
  Public Shared Function MD5Hash(ByVal Filename As String) As String
    Dim HashValue() As Byte
    Dim FileStreamUsed As New System.IO.FileStream(Filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
    HashValue = New System.Security.Cryptography.MD5CryptoServiceProvider().ComputeHash(FileStreamUsed)
    FileStreamUsed.Close()
    ' BitConverter gives pairs such as "0A-1B", and removing the dashes leaves "0A1B".
    Dim PrintValue As String = System.BitConverter.ToString(HashValue)
    Return PrintValue.Replace("-", "").ToUpper()
  End Function

  Public Shared Function MD5HashString(ByVal Data As String) As String
    Dim HashValue() As Byte
    Dim ByteSourceText() As Byte
    Dim Tmp As String = ""
    Dim Hash As String = ""
    Dim x As Integer

    Dim Ue As System.Text.UnicodeEncoding = New System.Text.UnicodeEncoding
    ' The UTF-16 little-endian bytes of Data are hashed, so the result differs from an MD5 of the
    ' same text taken as ASCII or UTF-8.
    ByteSourceText = Ue.GetBytes(Data)

    Dim Md5 As System.Security.Cryptography.MD5CryptoServiceProvider
    Md5 = New System.Security.Cryptography.MD5CryptoServiceProvider

    HashValue = Md5.ComputeHash(ByteSourceText)

    For x = 0 To HashValue.Length - 1 Step 1
      Tmp = Hex(HashValue(x))
      ' Hex drops leading zeros, so byte 10 gives "A", which is padded to "0a"; the final ToUpper
      ' turns it into "0A".
      If Tmp.Length = 1 Then
        Hash += "0"
        Hash += Tmp.ToLower()
      Else
        Hash += Tmp.ToLower()
      End If
    Next
    Return Hash.ToUpper
  End Function

  Public Shared Function SHA1Hash(ByVal Filename As String) As String
    Dim FileStreamUsed As New System.IO.FileStream(Filename, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, 8192)
    Dim HashValue As Byte()
    Dim ComputeSHA1 As New System.Security.Cryptography.SHA1CryptoServiceProvider
    ' The return value is ignored, and the digest is read afterwards from the Hash property.
    ComputeSHA1.ComputeHash(FileStreamUsed)
    FileStreamUsed.Close()
    HashValue = ComputeSHA1.Hash
    Dim sb As New System.Text.StringBuilder()
    Dim B As Byte
    For Each B In HashValue
      sb.Append(String.Format("{0:X2}", B))
    Next
    Return sb.ToString.ToUpper
  End Function

  Public Class CRC32
    Const BUFFER_SIZE As Integer = 1024

    Public Function GetHash(ByVal Filename As String) As String
      Dim TempReadBuffer() As Byte
      Dim ByteCount As Integer
      ' Starting at -1 sets all 32 bits, and the Not in the final format inverts the register at
      ' the end.
      Dim TempCRC32Value As Integer = -1

      ReDim TempReadBuffer(BUFFER_SIZE)

      Dim FileStreamUsed As New System.IO.FileStream(Filename, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read, 8192)

      ByteCount = FileStreamUsed.Read(TempReadBuffer, 0, BUFFER_SIZE)

      Do Until ByteCount <= 0
        For i As Integer = 0 To ByteCount - 1
          Dim LookupIndex As Integer = (TempCRC32Value And 255) Xor TempReadBuffer(i)
          ' Integer is signed, so masking and then dividing gives a logical right shift by 8. For
          ' -1: -1 And &HFFFFFF00 is -256, -256 \ 256 is -1, and And &HFFFFFF gives &HFFFFFF.
          TempCRC32Value = ((TempCRC32Value And &HFFFFFF00) \ 256) And &HFFFFFF
          TempCRC32Value = TempCRC32Value Xor crc32Table(LookupIndex)
        Next i
        ByteCount = FileStreamUsed.Read(TempReadBuffer, 0, BUFFER_SIZE)
      Loop
      FileStreamUsed.Close()

      ' X8 keeps leading zeros, so the checksum is always eight hex digits.
      Return String.Format("{0:X8}", Not TempCRC32Value).ToUpper
    End Function

    Dim crc32Table(256) As Integer
    Public Sub New()
      MyBase.New()

      Dim crcReg As Integer
      Dim i, j As Integer
      Const dwPolynomial As Integer = &HEDB88320
      For i = 0 To 255
        crcReg = i
        ' Each table entry comes from eight one-bit right shifts of its index, XORing dwPolynomial
        ' whenever the bit shifted out was 1.
        For j = 8 To 1 Step -1
          If (crcReg And 1) Then
            ' The mask clears bit 31 after the signed division, which makes this a logical shift
            ' right by one.
            crcReg = ((crcReg And &HFFFFFFFE) \ 2) And &H7FFFFFFF
            crcReg = crcReg Xor dwPolynomial
          Else
            crcReg = ((crcReg And &HFFFFFFFE) \ 2) And &H7FFFFFFF
          End If
        Next j
        crc32Table(i) = crcReg
      Next i
    End Sub
  End Class

End Class
End Namespace
