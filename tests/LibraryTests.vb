Imports System.Security.Cryptography
Imports System.Text
Imports EndnPass

Public Class LibraryTests

    <Fact>
    Public Sub MachineInfoAnswersFromThisMachinesId()
        ' System.Management here answers ProcessorId with the first 16 characters and
        ' VolumeSerialNumber with the last 8 of this uppercased id, so a 32-character id gives a
        ' 16-character CPU value and an 8-character serial.
        Dim id As String = IO.File.ReadAllText("/etc/machine-id").Trim().ToUpper()
        Dim machine As New GetMachineInfo.MachineInfo
        Assert.Equal(id.Substring(0, 16), machine.getCpu())
        Assert.Equal(id.Substring(id.Length - 8), machine.GetDiskVolumeSerialNumber())
    End Sub

    <Fact>
    Public Sub EncryptMD5GivesTheDigestsOfRfc1321()
        ' Pairs of an input text and its MD5 digest written as 32 lowercase hex digits.
        Dim suite As String(,) = {
            {"", "d41d8cd98f00b204e9800998ecf8427e"},
            {"a", "0cc175b9c0f1b6a831c399e269772661"},
            {"abc", "900150983cd24fb0d6963f7d28e17f72"},
            {"message digest", "f96b697d7cb7938d525a2f31aaf161d0"},
            {"abcdefghijklmnopqrstuvwxyz", "c3fcd3d76192e4007dfb496cca67e13b"},
            {"ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789", "d174ab98d277d9f5a5611c2c9f419d9f"},
            {"12345678901234567890123456789012345678901234567890123456789012345678901234567890", "57edf4a22be3c955ac49da2e2107b67a"}}
        For i As Integer = 0 To suite.GetLength(0) - 1
            Assert.Equal(suite(i, 1), MD5Pass.EncryptMD5(suite(i, 0), 32))
            ' The 16-digit form is expected to be the middle of the 32-digit one, characters 8 to
            ' 23: for the empty text that is "8f00b204e9800998".
            Assert.Equal(suite(i, 1).Substring(8, 16), MD5Pass.EncryptMD5(suite(i, 0), 16))
        Next
    End Sub

    <Fact>
    Public Sub ShiftsRotateAndWordToHexWorkOn32BitWords()
        ' The words are held in Long but are expected to act as unsigned 32-bit values: shifting
        ' &HFFFFFFFF left by 4 drops the bits above bit 31, giving &HFFFFFFF0 rather than
        ' &HFFFFFFFF0, and by 31 leaves only bit 31.
        Assert.Equal(&HFFFFFFF0L, MD5Pass.LShift(&HFFFFFFFFL, 4))
        Assert.Equal(&H80000000L, MD5Pass.LShift(&HFFFFFFFFL, 31))
        ' Right shifts fill with zeros from the top, so 31 places leave just the 1 that was bit
        ' 31.
        Assert.Equal(&HFFFFFFFL, MD5Pass.RShift(&HFFFFFFFFL, 4))
        Assert.Equal(1L, MD5Pass.RShift(&HFFFFFFFFL, 31))
        ' Bit 31 of &H80000001 wraps round to bit 0 while bit 0 moves to bit 1, giving 3.
        Assert.Equal(3L, MD5Pass.RotateLeft(&H80000001L, 1))
        ' The word's bytes are written low byte first, so &H67452301 reads "01234567".
        Assert.Equal("01234567", MD5Pass.WordToHex(&H67452301L))
    End Sub

    <Fact>
    Public Sub RsaRoundTripsTextsOfSeveralAndOfWholeBlocksAndBytes()
        Dim rsa As New Class_RSACryption
        Dim privateKey As String = Nothing, publicKey As String = Nothing
        rsa.RSAKey(privateKey, publicKey)
        ' Nine repeats of a mixed Chinese and ASCII text, the case the test's name calls a text of
        ' several blocks; the 128 x's below are the whole-blocks case.
        Dim text As String = String.Join(" ", Enumerable.Repeat("超链接删除 removes hyperlinks;", 9))
        Assert.Equal(text, rsa.RSADecrypt(privateKey, rsa.RSAEncrypt(publicKey, text)))
        Assert.Equal(New String("x"c, 128), rsa.RSADecrypt(privateKey, rsa.RSAEncrypt(publicKey, New String("x"c, 128))))
        ' The byte overload returns its cipher as Base64, so it is decoded before the byte
        ' overload of RSADecrypt takes it.
        Dim cipher As String = rsa.RSAEncrypt(publicKey, Encoding.UTF8.GetBytes("hello world"))
        Assert.Equal("hello world", rsa.RSADecrypt(privateKey, Convert.FromBase64String(cipher)))
    End Sub

    <Fact>
    Public Sub GetHashOfATextAndOfAFileHoldingItAgree()
        Dim rsa As New Class_RSACryption
        ' The text's hash is expected to equal the MD5 of its gb2312 bytes, so GetHash of a string
        ' is expected to hash that encoding, the same bytes the file holds.
        Dim bytes As Byte() = Encoding.GetEncoding("gb2312").GetBytes("超链接删除")
        Dim fileName As String = IO.Path.GetTempFileName()
        IO.File.WriteAllBytes(fileName, bytes)
        Dim textHash As Byte() = Nothing, fileHash As Byte() = Nothing, textBase64 As String = Nothing, fileBase64 As String = Nothing
        ' Each overload returns True on success and fills its ByRef argument, a byte array or a
        ' Base64 string by the argument's type.
        Assert.True(rsa.GetHash("超链接删除", textHash) AndAlso rsa.GetHash("超链接删除", textBase64))
        Assert.True(rsa.GetHash(IO.File.OpenRead(fileName), fileHash) AndAlso rsa.GetHash(IO.File.OpenRead(fileName), fileBase64))
        Assert.Equal(MD5.Create().ComputeHash(bytes), textHash)
        Assert.Equal(textHash, fileHash)
        Assert.Equal(Convert.ToBase64String(textHash), textBase64)
        Assert.Equal(textBase64, fileBase64)
    End Sub

    <Fact>
    Public Sub ASignatureVerifiesAndFailsOnceTheDataChanges()
        Dim rsa As New Class_RSACryption
        Dim privateKey As String = Nothing, publicKey As String = Nothing
        rsa.RSAKey(privateKey, publicKey)
        Dim hash As String = Nothing, changed As String = Nothing, signature As String = Nothing
        ' Two texts that differ in one digit: the signature made over the first hash must not
        ' verify against the second.
        rsa.GetHash("订单 0001", hash)
        rsa.GetHash("订单 0002", changed)
        Assert.True(rsa.SignatureFormatter(privateKey, hash, signature))
        Assert.True(rsa.SignatureDeformatter(publicKey, hash, signature))
        Assert.False(rsa.SignatureDeformatter(publicKey, changed, signature))
    End Sub
End Class
