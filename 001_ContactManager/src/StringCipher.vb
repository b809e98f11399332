Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Security.Cryptography
Module StringCipher
    ''' <summary>
    ''' This module provides means to both encrypt and decrypt text using
    ''' the RijndaelManaged class found in the System.Security.Cryptography
    ''' namespace. RijndaelManaged uses the AES algorithm to encrypt data.
    ''' </summary>
    ''' <remarks>Encrypted text is returned as a Base64 encoded string.</remarks>
    Public Function Encrypt(ByVal InputText As String, ByVal Password As String) As String

        ' Create a new Rijndael object to perform the encryption
        Dim RijndaelCipher As New RijndaelManaged
        ' Convert the text to a byte array so it can be processed
        Dim PlainText() As Byte = System.Text.Encoding.Unicode.GetBytes(InputText)
        Dim SaltBytes() As Byte = System.Text.Encoding.ASCII.GetBytes(Password.Length.ToString)
        ' Use PasswordDeriveBytes.  This implements a proprietary encryption scheme
        ' based on PKCS#5.  We can use this to generate the Key and Initialization Vector.
        Dim SecretKey As New PasswordDeriveBytes(Password, SaltBytes)
        ' Create a symmetric encryptor object.
        Dim Encryptor As ICryptoTransform = RijndaelCipher.CreateEncryptor(SecretKey.GetBytes(32), SecretKey.GetBytes(16))
        Dim MemStream As Object = New System.IO.MemoryStream
        ' Create a Crypto Stream that encrypts the data
        Dim CryptoStream As New CryptoStream(MemStream, Encryptor, CryptoStreamMode.Write)
        ' Write the encrypted data to the stream.
        CryptoStream.Write(PlainText, 0, PlainText.Length)
        ' Indicate that all of the data has been written
        CryptoStream.FlushFinalBlock()
        ' The encrypted data is returned as a byte() array.
        Dim CipherBytes() As Byte = MemStream.ToArray()
        ' Close the streams
        MemStream.Close()
        CryptoStream.Close()
        ' Return the Base64 encoded string
        Encrypt = Convert.ToBase64String(CipherBytes)
    End Function

    ''' <summary>
    ''' This function attempts to decrypt a Base64 encoded string. It 
    ''' will decrypt values encrypted by the Encrypt function.
    ''' </summary>
    ''' <remarks>Encrypted text is assumed to be a Base64 encoded string.</remarks>
    Public Function Decrypt(ByVal InputText As String, ByVal Password As String) As String
        ' Create a new Rijndael object to perform the decryption
        Dim RijndaelCipher As New RijndaelManaged
        ' First convert the Base64 text into a byte array
        Dim CipherBytes() As Byte = Convert.FromBase64String(InputText)
        ' The salt bytes must be the same as used to encrypt
        Dim SaltBytes() As Byte = System.Text.Encoding.ASCII.GetBytes(Password.Length.ToString)
        ' Use PasswordDeriveBytes.  This implements a proprietary encryption scheme
        ' based on PKCS#5.  We can use this to generate the Key and Initialization Vector.
        Dim SecretKey As New PasswordDeriveBytes(Password, SaltBytes)
        ' Create a symmetric Decryption object.
        Dim Decryptor As ICryptoTransform = RijndaelCipher.CreateDecryptor(SecretKey.GetBytes(32), SecretKey.GetBytes(16))
        Dim MemStream As New MemoryStream(CipherBytes)
        ' Create a Crypto Stream that decrypts the data
        Dim CryptoStream As New CryptoStream(MemStream, Decryptor, CryptoStreamMode.Read)
        ' CryptoStream will not return until all of the bytes have been
        ' read.  We must supply a byte() buffer that is large enough to
        ' hold the decrypted plaintext.  The plaintext is guaranteed to be
        ' no larger than the encrypted data, so the byte() buffer will
        ' be at least large as the ciphertext array.
        Dim PlainText(CipherBytes.Length) As Byte
        Dim BytesRead As Integer
        Try
            ' Read the unencrypted bytes from the decryption stream
            BytesRead = CryptoStream.Read(PlainText, 0, PlainText.Length)
            ' Close both the MemoryStream and the CryptoStream
            MemStream.Close()
            CryptoStream.Close()
            ' The BytesRead value stores the number of characters in the
            ' decrypted buffer.  Convert these bytes to a 
            ' String using Unicode encoding
            Decrypt = System.Text.Encoding.Unicode.GetString(PlainText, 0, BytesRead)
        Catch exp As Exception
            ' Close both the MemoryStream and the CryptoStream
            Try
                MemStream.Close()
                CryptoStream.Close()
            Catch inner_exp As Exception
            End Try
            Decrypt = ""
        End Try
    End Function


End Module
