''' <summary>
''' Checks the utility routines through round trips and small file conversions: a password cipher
''' and an RSA key pair must each return the text they hid, the delimiter converter must rewrite a
''' CSV into a sibling .tmp file, and the image and path helpers are tried on small cases. Each
''' file-based test makes its own folder under the temp path, named by a fresh GUID so runs do not
''' collide, and deletes it at the end.
''' </summary>
Public Class UtilityTests

    <Fact>
    Public Sub StringCipherDecryptsWhatItEncryptedOnlyWithTheSamePassword()
        Dim secret As String = StringCipher.Encrypt("Ann|Lee|Acme|ann@acme.test|PE-1.2|HOST", "pass-1")
        Assert.Equal("Ann|Lee|Acme|ann@acme.test|PE-1.2|HOST", StringCipher.Decrypt(secret, "pass-1"))
        ' The same cipher text read with another password must not return the original, so the
        ' password takes part in decryption.
        Assert.NotEqual("Ann|Lee|Acme|ann@acme.test|PE-1.2|HOST", StringCipher.Decrypt(secret, "pass-2"))
    End Sub

    <Fact>
    Public Sub RsaKeyHelperDecryptsWithThePrivateKeyWhatThePublicKeyEncrypted()
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        ' Encryption below reads only the public key file and decryption only the private one, so
        ' the pair must match.
        RsaKeyHelper.WriteKeyPair(IO.Path.Combine(folder, "private.xml"), IO.Path.Combine(folder, "public.xml"))
        Dialogs.StartWatching()
        ' The padding is random: each try gives other cipher bytes.
        For i As Integer = 1 To 10
            Assert.Equal("Ann Lee", RsaKeyHelper.DecryptText(RsaKeyHelper.EncryptText("Ann Lee", IO.Path.Combine(folder, "public.xml")), IO.Path.Combine(folder, "private.xml")))
        Next
        Dialogs.Reset()
        IO.Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub ConvertFileDelimitersKeepsQuotedCommasAndJoinsBrokenLines()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Dim csv As String = IO.Path.Combine(folder, "book.csv")
        IO.File.WriteAllLines(csv, {"First,Last,Notes", "Ann,Lee,""met in Rome, 2003""", "Bob,Ray,two", "line note"})
        CsvUtilities.ConvertFileDelimiters(csv, ",", "|", 2)
        ' The quoted comma in Ann's row survives, and "Bob,Ray,two" followed by "line note"
        ' becomes one row, "Bob|Ray|two line note", with the break turned into a space; the result
        ' goes to book.tmp beside the source.
        Assert.Equal({"First|Last|Notes", "Ann|Lee|""met in Rome, 2003""", "Bob|Ray|two line note"}, IO.File.ReadAllLines(IO.Path.Combine(folder, "book.tmp")))
        IO.Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub ConvertFileDelimitersSplitsOnTheOriginalDelimiterGiven()
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        Dim csv As String = IO.Path.Combine(folder, "book.csv")
        ' The quoted field holds a semicolon and a comma; only the two bare semicolons may become
        ' |.
        IO.File.WriteAllLines(csv, {"First;Last;Notes", "Ann;Lee;""Rome; May, 2003"""})
        CsvUtilities.ConvertFileDelimiters(csv, ";", "|", 2)
        Assert.Equal({"First|Last|Notes", "Ann|Lee|""Rome; May, 2003"""}, IO.File.ReadAllLines(IO.Path.Combine(folder, "book.tmp")))
        IO.Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub CreateThumbnailFitsASquarePictureIntoATallBox()
        ' A 100 by 100 square in a box 50 wide and 100 tall keeps its shape, so the width limit
        ' sets both sides to 50 instead of stretching to 50 by 100.
        Assert.Equal(New Size(50, 50), Helpers.CreateThumbnail(New Bitmap(100, 100), 50, 100, True).Size)
    End Sub

    <Fact>
    Public Sub AFileNameWithoutAFolderIsTheWholeNameAndHasNoFolder()
        ' With no separator in the name, the whole string is the file name and the folder part
        ' comes back empty.
        Assert.Equal("photo.jpg", Helpers.GetFileNameFromPath("photo.jpg", False))
        Assert.Equal("", Helpers.GetDirectoryFromPath("photo.jpg", False))
    End Sub

End Class
