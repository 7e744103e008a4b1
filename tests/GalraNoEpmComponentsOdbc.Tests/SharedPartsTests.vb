Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Shared.Compression

Public Class SharedPartsTests

    <Fact>
    Public Sub PasswordsSurviveABlowfishRoundTrip()
        Dim oDB As New NGEPMCDB()
        Dim sEncrypted As String = oDB.EncryptPassword("Pa55word!", "<user-key>")

        Assert.Matches("^([0-9A-F]{16})+$", sEncrypted)
        Assert.NotEqual(sEncrypted, oDB.EncryptPassword("Pa55word!", "<pass-key>"))
        Assert.Equal("Pa55word!", oDB.DecryptPassword(sEncrypted, "<user-key>"))
    End Sub

    <Fact>
    Public Sub ZippedFilesComeBackUnchanged()
        Dim sDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Try
            Dim sFile As String = Path.Combine(sDir, "image.txt")
            Dim abData(5000) As Byte
            Call New Random(3).NextBytes(abData)
            File.WriteAllBytes(sFile, abData)
            Dim oZip As New NGCCompression()

            Assert.Equal(0, oZip.ZipFile(sFile & ".zip", sFile, ""))
            File.Delete(sFile)
            Assert.Equal("image.txt", oZip.GetFileNameFromIndex(sFile & ".zip"))
            Assert.Equal(0, oZip.UnZipFile(sFile & ".zip", sDir))
            Assert.Equal(abData, File.ReadAllBytes(sFile))
            Using oStream As New MemoryStream()
                Assert.Equal(0, oZip.UnZipFile(sFile & ".zip", oStream))
                Assert.Equal(abData, oStream.ToArray())
            End Using
            Assert.Equal(1, oZip.UnZipFile(Path.Combine(sDir, "missing.zip"), sDir))
        Finally
            Directory.Delete(sDir, True)
        End Try
    End Sub
End Class
