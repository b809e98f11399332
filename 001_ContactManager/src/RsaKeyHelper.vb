' Creates an RSA key pair, writes the private and public keys as XML text to two files, and
' encrypts or decrypts strings with a key read back from such a file. WriteKeyPair must run first
' so the key files exist. EncryptText takes the public file and DecryptText the private one, and
' both read it through ReadKeyFile. Text becomes UTF-16 bytes, is encrypted with PKCS#1 v1.5
' padding, and is carried as Base64. Each method closes any open file stream before it rethrows an
' exception.
Imports System.IO
Imports System.Security
Imports System.Security.Cryptography


Module RsaKeyHelper


    Private Function ReadKeyFile(ByVal iFileName As String) As String
        Dim objFile As FileStream = Nothing
        Try

            objFile = New FileStream(iFileName, FileMode.Open)
            ' The upper bound is Length - 1, so the buffer holds exactly Length bytes; an empty
            ' file gives an empty string, which the callers treat as no key.
            Dim buffer(objFile.Length - 1) As Byte
            objFile.Read(buffer, 0, CInt(objFile.Length))
            Dim keyText As String = System.Text.Encoding.ASCII.GetString(buffer)
            objFile.Close()
            Return keyText

        Catch ex As Exception
            If objFile IsNot Nothing Then objFile.Close()
            Throw ex
        End Try

    End Function
    Public Function WriteKeyPair(ByVal iPrivateKeyFile As String, ByVal iPublicKeyFile As String) As Boolean
        Dim objPrivateKeyFile As FileStream = Nothing
        Try
            ' ********** Generate a private and public key set ************
            Dim cspParams As New CspParameters()
            ' Keeps the key container in the machine store rather than in the user's profile.
            cspParams.Flags = CspProviderFlags.UseMachineKeyStore
            ' Create a new RSA key.
            Dim oCrypto As RSACryptoServiceProvider = New RSACryptoServiceProvider(cspParams)

            ' Save the private key to file
            objPrivateKeyFile = New FileStream(iPrivateKeyFile, FileMode.Create)

            Dim sKey As String
            ' Save the private key to Disk
            sKey = oCrypto.ToXmlString(True)
            ' Passing sKey.Length as the byte count is right because ASCII gives one byte per
            ' character.
            objPrivateKeyFile.Write(System.Text.Encoding.ASCII.GetBytes(sKey), 0, sKey.Length)
            objPrivateKeyFile.Flush()
            objPrivateKeyFile.Close()

            ' Save the public key to Disk
            objPrivateKeyFile = New FileStream(iPublicKeyFile, FileMode.Create)
            ' False exports only the modulus and exponent, so this file cannot decrypt.
            sKey = oCrypto.ToXmlString(False)
            objPrivateKeyFile.Write(System.Text.Encoding.ASCII.GetBytes(sKey), 0, sKey.Length)
            objPrivateKeyFile.Flush()
            objPrivateKeyFile.Close()

            Return True
        Catch ex As Exception
            If objPrivateKeyFile IsNot Nothing Then
                objPrivateKeyFile.Flush()
                objPrivateKeyFile.Close()
            End If
            Throw ex
        End Try
    End Function
    Public Function EncryptText(ByVal iData As String, ByVal iKeyFile As String) As String
        Try
            ' Encrypt a string using public key
            Dim oCrypto As New RSACryptoServiceProvider()
            Dim pubKey As String

            pubKey = ReadKeyFile(iKeyFile)
            ' An empty key file yields an empty result rather than an exception.
            If pubKey.Length = 0 Then Return ""

            oCrypto.FromXmlString(pubKey)
            ' With a 1024-bit key, PKCS#1 v1.5 allows at most 128 - 11 = 117 bytes, so at most 58
            ' UTF-16 characters.
            Dim bCypher As Byte() = oCrypto.Encrypt(System.Text.Encoding.Unicode.GetBytes(iData), False)

            ' The cipher bytes are not text, so they are carried as Base64.
            Dim sCypher As String
            sCypher = Convert.ToBase64String(bCypher)

            Return sCypher
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function DecryptText(ByVal iData As String, ByVal iKeyFile As String) As String
        ''''' Decrypt a string using PRIVATE KEY
        Try
            Dim oCrypto As New RSACryptoServiceProvider()
            Dim prKey As String

            prKey = ReadKeyFile(iKeyFile)
            If prKey.Length = 0 Then Return ""

            oCrypto.FromXmlString(prKey)
            ' The padding flag must match the one in EncryptText.
            Dim bCypher As Byte() = oCrypto.Decrypt(Convert.FromBase64String(iData), False)

            Dim sCypher As String
            sCypher = System.Text.Encoding.Unicode.GetString(bCypher)

            Return sCypher
        Catch ex As Exception
            ' The user sees the message, and the caller still receives the exception.
            MsgBox(ex.Message)
            Throw ex
        End Try
    End Function

End Module
