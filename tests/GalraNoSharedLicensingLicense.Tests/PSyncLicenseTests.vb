Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports GalraNo.Shared.Licensing.License

Public Class PSyncLicenseTests

    ' A throwaway self-signed test certificate with its key (PKCS#12, empty password).
    Private Const TestPfx As String =
        "MIIF/QIBAzCCBccGCSqGSIb3DQEHAaCCBbgEggW0MIIFsDCCAq8GCSqGSIb3DQEHBqCCAqAwggKcAgEAMIIClQYJKoZIhvcNAQcBMBwGCiqGSIb3DQEMAQMw" &
        "DgQIvecy21ymUngCAggAgIICaLEN/1oiJAcIZX83WhnIx1Fmo+4dEGDYx9OlmLFt4lihf4AIQh7kPsL82ALPZPL45VGT9TYPb3pLu9al1+s3BeZjxc9T+eXw" &
        "T7xOMSk6gpi8/u+tknN6q299qS8PnAUgUzBIrhIkt6XmPkobqFSi5Oc19u8tE6Scumt5tWmQoCdyf/w20UnU29OWOdEduvNAnXwfKYMNkWBQU6RfBZf3WZC2" &
        "zeApuq0mXbzXYEZTtFCrLl3jgP8iwO98xxuRwM9A5A0n70LnF/teH9Svz1azPyozdgPEJS1cOiG9YeVYGdEdc8zt8xG4bc0RG5l8SNMAGP1VqQztQysOFz0T" &
        "U4HvJA866m84qM2L2Qb2IguOlfHATrD1NLIZoBsFJeQHELNds5bxa1cxAK/uCBgMCi2tWYvjdAn+mb8Umi3VE6xbDSQat7BgS6+mTin3maOF/3mHrEy5FLQQ" &
        "xYmN/Kb70BW9BgxfITZe+PwXM0GB/Eg1q4EOULLPsvKb1qOKEGVXPEXLKkjym1q3Ue6lUM9K4rDfySRi/65vr0fOQyAyJ8Dx/CcY1ri/XnHgYPgqs+5xxMkB" &
        "pbWQLzCv12dsp8ss5a2nGsCBmSaHC/nGfJG5BcKTQ62fnYKccWGXyGgf/ntlo6OOWSa2SMR2vZEsoTbrsgJJi8muh79qVkZVB0/3MrRpr9okLy+rWmmJEA2s" &
        "Gxh8qLu+jLPDIRPhY99SchwB3QCdI+TBAOtm8U25SSBVpXkeUAwuM0LzZ0jWaIkM/1bcpEocNbt4+TUg599NSUJNOlJr++IbISOs6D7AySmMF2XM3TbAGvtn" &
        "XVgmLOAwggL5BgkqhkiG9w0BBwGgggLqBIIC5jCCAuIwggLeBgsqhkiG9w0BDAoBAqCCAqYwggKiMBwGCiqGSIb3DQEMAQMwDgQIdeSzKdX8vloCAggABIIC" &
        "gCKjuTr16GgbDes5gH3cwOwqVFdcFaL8djoEiC7qsoRPiY4v8Loi8MMSeXc9eXCr56tYkCX8GSP4Mo67d9Ua4b1nJz2h1n1Z3nKYoBC04Ij2hnuEHshaa7F+" &
        "pdeMAW8rLK3BsCWnr3stVzG1pTfkGhIHN768xC6TdKM4A6iAyEP0QBsi22lPluZO37Q5KMXFZii29zTHjF4+veVgtFBu6tit7ChIhyFjbj247OfMS+g8X2qp" &
        "Uzkf0bI8BGKa48IjkzG45bVN0pVrbR6LoYTw3Am3QhPiSbtYJgaW0C1xxYDF1WoK/YvNx2JI1IhzO6bQzsRmfV1V+7tQfj/vOO0SuzOo+IaS8z8TuNfF04Ep" &
        "swxBdfwYTxq/GT3tqrfyKugdYK31tj5I0eO6K+IJLi8ZsRsYtmSutGvsLF46UDPf8533GpGLarY8xBTK1JOcrTjMWl4kdzi345XIX4KKF3S0eSF6qMUvH9X5" &
        "b6Cj6y4L1U5AEr2cySHnJIUwl+r53SPTEEGmEhiOKfBxlS7JEWukSskygKtReoWXNBG8y078PR/mBXwOa/Pyk22Qewx1wZRTKcVbSIlFFJMgqghpKkZ/iUdL" &
        "I2IBgAhhdub1q/RTRaWb/ygyFkC65pcNJG965crEWcvjBL3CQq4/kW+89OP2xzuO7Aegppx/i2Nslk7hrBAsOEgVxM9yE+qGAkbR2NkY7NVePyOKVlq6PWHK" &
        "lMGQI5HyNZf6WyBZ5WnnnZ/Yxg9csRq7PfGhKt6eLyymDveYrZRyI6P1UjgxE7OAs9S19WMF2FT8Mnl+xRLq+4us0BNK0+tkry/zEi+rkdYeYWwNNNpesKKd" &
        "sgr1W2SiwJiHQkExJTAjBgkqhkiG9w0BCRUxFgQUZnYeVwC0849t9b2HNwy+HNcre4swLTAhMAkGBSsOAwIaBQAEFFliI2wz9JDdSqIQCgWI2DWvSLVRBAiV" &
        "9xFhVX2IVQ=="

    Private Shared Function NewCertificate() As X509Certificate2
        Return New X509Certificate2(Convert.FromBase64String(TestPfx), String.Empty, X509KeyStorageFlags.Exportable)
    End Function

    <Fact>
    Public Sub ValidateLicense_AcceptsOnlyTheSignedTokenOfItsMachine()
        Dim oPSync As New PSyncLicense(Nothing)
        Dim sToken = oPSync.GenerateLicense(NewCertificate(), Date.Now.AddDays(-1), Date.Now.AddDays(10), "WS1", 30)
        Dim asOther = oPSync.GenerateLicense(NewCertificate(), Date.Now.AddDays(-1), Date.Now.AddDays(10), "WS2").Split("."c)
        Dim sExpired = oPSync.GenerateLicense(NewCertificate(), Date.Now.AddDays(-10), Date.Now.AddDays(-1), "WS1")
        Dim sSpliced = asOther(0) & "." & asOther(1) & "." & sToken.Split("."c)(2)

        Assert.Equal("30", oPSync.GetClaimValue(sToken, "displayWarningWithinXDays"))
        Assert.True(oPSync.ValidateLicense(sToken, "WS1", NewCertificate()))
        Assert.False(oPSync.ValidateLicense(sToken, "WS2", NewCertificate()))
        Assert.False(oPSync.ValidateLicense(sExpired, "WS1", NewCertificate()))
        Assert.False(oPSync.ValidateLicense(sSpliced, "WS2", NewCertificate()))
    End Sub
End Class
