Imports System.IO
Imports System.Text
Imports System.Security
Imports System.Security.Cryptography

Imports Microsoft.VisualBasic.Strings
Namespace Security
''' <summary>
''' Holds three separate schemes that don't share state. The first is an MD5 digest. The second is a
''' Rijndael string cipher that uses the per-instance keyb with the shared ivb and produces Base64
''' text. The third is a DES string cipher that takes its key and IV from one ASCII string and
''' produces hex text. Each Decrypt method only reverses its matching Encrypt method.
''' </summary>
Public Class Encryption

    ''' <summary>
    ''' Indices 0 to &amp;H1F give 32 bytes, so RijndaelManaged runs with a 256-bit key, while ivb
    ''' must stay 16 bytes to match the default 128-bit block.
    ''' </summary>
    Private keyb( &H1F) As Byte ' placeholder: supply the 32-byte key
    Private Shared ivb() As Byte = {&HA, &H3D, &HEB, &H78, &H7A, &H78, &H50, &HF8, &HD, &HB6, &HC4, &HD4, &HB0, &H2E, &H17, &H55}

    ''' <summary>
    ''' Returns the 16-byte MD5 digest of the string's UTF-8 bytes. This is a one-way hash, so
    ''' nothing here reverses it.
    ''' </summary>
    Public Function MD5Encrypt(ByVal theString As String) As Byte()

        Dim myUTF8Encoder As New UTF8Encoding
        Dim MD5CryptoService As New MD5CryptoServiceProvider
        MD5Encrypt = MD5CryptoService.ComputeHash(myUTF8Encoder.GetBytes(theString))


    End Function

    ''' <summary>
    ''' Reverses EncryptString by decoding the Base64 and then decrypting with the same keyb and
    ''' ivb. The plaintext is never longer than the ciphertext, so a buffer sized from cipher.Length
    ''' holds all of it.
    ''' </summary>
    Public Function DecryptString(ByVal src As String) As String

        Dim cipher() As Byte = Convert.FromBase64String(src)
        Dim bytes(cipher.Length) As Byte
        Dim rijn As New RijndaelManaged
        Dim memoryStream As New MemoryStream(cipher)
        Dim decryptStream As New CryptoStream(memoryStream, rijn.CreateDecryptor(keyb, ivb), CryptoStreamMode.Read)
        Dim total As Integer

        Try

            ' Read may return fewer bytes than requested, so the loop keeps reading at offset
            ' total until Read returns 0. At that point total counts the plaintext bytes left once
            ' padding is removed.
            Dim n As Integer = decryptStream.Read(bytes, 0, bytes.Length)
            While n > 0
                total += n
                n = decryptStream.Read(bytes, total, bytes.Length - total)
            End While

        Finally

            memoryStream.Close()
            decryptStream.Close()

        End Try

        ' Only the first total bytes are decoded, so the unused tail of the buffer never reaches
        ' the string.
        Return Encoding.UTF8.GetString(bytes, 0, total)

    End Function

    ''' <summary>
    ''' Encodes the string as UTF-8, encrypts it under the default Rijndael settings (CBC mode,
    ''' PKCS7 padding) with keyb and ivb, and Base64-encodes the result. For example, a 5-byte input
    ''' pads to one 16-byte block, which becomes 24 Base64 characters.
    ''' </summary>
    Public Function EncryptString(ByVal src As String) As String

        Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(src.ToCharArray)
        Dim memoryStream As New MemoryStream()
        Dim rijn As New RijndaelManaged()
        Dim encryptStream As New CryptoStream(memoryStream, rijn.CreateEncryptor(keyb, ivb), CryptoStreamMode.Write)
        Dim cipher() As Byte

        Try

            encryptStream.Write(bytes, 0, bytes.Length)
            ' FlushFinalBlock writes the padded last block, so it must come before
            ' memoryStream.ToArray or that block would be missing.
            encryptStream.FlushFinalBlock()
            cipher = memoryStream.ToArray()

        Catch ex As Exception

            Err.Clear()

        Finally

            memoryStream.Close()
            encryptStream.Close()

        End Try

        Return Convert.ToBase64String(cipher)

    End Function

    ''' <summary>
    ''' Uses a default key of "abc" padded with spaces to 8 characters, which is the 8-byte length
    ''' DES needs for both its key and its IV.
    ''' </summary>
    Public Shared Function Encrypt(ByVal pToEncrypt As String) As String
        Return Encrypt(pToEncrypt, "abc".PadRight(8))
    End Function

    ''' <summary>
    ''' The key and the IV are the same ASCII bytes of sKey, so sKey must yield exactly 8 bytes.
    ''' Each cipher byte is written as two uppercase hex digits. For example, a 3-byte input pads to
    ''' one 8-byte block and comes out as 16 hex characters.
    ''' </summary>
    Public Shared Function Encrypt(ByVal pToEncrypt As String, ByVal sKey As String) As String
        Dim EncByte As Byte
        Dim des As New DESCryptoServiceProvider
        Dim inputByteArray() As Byte
        inputByteArray = Encoding.UTF8.GetBytes(pToEncrypt)
        des.Key = ASCIIEncoding.ASCII.GetBytes(sKey)
        des.IV = ASCIIEncoding.ASCII.GetBytes(sKey)
        Dim ms As New System.IO.MemoryStream
        Dim cs As New CryptoStream(ms, des.CreateEncryptor, CryptoStreamMode.Write)
        cs.Write(inputByteArray, 0, inputByteArray.Length)
        cs.FlushFinalBlock()
        Dim ret As New System.Text.StringBuilder
        For Each EncByte In ms.ToArray
            ret.AppendFormat("{0:X2}", EncByte)
        Next
        Return ret.ToString()
    End Function ' Encrypt fn

    ''' <summary>
    ''' Must use the same default key as Encrypt(String), or the result cannot be decrypted.
    ''' </summary>
    Public Shared Function Decrypt(ByVal pToDecrypt As String) As String
        Return Decrypt(pToDecrypt, "abc".PadRight(8))
    End Function

    ''' <summary>
    ''' Expects the hex text made by Encrypt. It parses two characters per byte, then decrypts with
    ''' the same rule that uses sKey as both key and IV.
    ''' </summary>
    Public Shared Function Decrypt(ByVal pToDecrypt As String, ByVal sKey As String) As String
        Dim des As New DESCryptoServiceProvider
        ' For a 16-character input, CInt(16 / 2) - 1 = 7, giving an 8-element array that the loop
        ' fills from x = 0 to 7.
        Dim byteInput(CInt(pToDecrypt.Length / 2) - 1) As Byte
        For x As Integer = 0 To CInt((pToDecrypt.Length / 2) - 1)
            Dim i As Integer = Convert.ToInt32(pToDecrypt.Substring(x * 2, 2), 16)
            byteInput(x) = CByte(i)
        Next

        des.Key = ASCIIEncoding.ASCII.GetBytes(sKey)
        des.IV = ASCIIEncoding.ASCII.GetBytes(sKey)
        Dim ms As New System.IO.MemoryStream
        Dim cs As New CryptoStream(ms, des.CreateDecryptor, CryptoStreamMode.Write)
        cs.Write(byteInput, 0, byteInput.Length)
        ' FlushFinalBlock decrypts the last block and removes its padding before ms is read.
        cs.FlushFinalBlock()
        Return Encoding.UTF8.GetString(ms.ToArray)
    End Function ' Decrypt fn


End Class
End Namespace
