Imports ImageDecoration

''' <summary>
''' The database masking (clsEnDeCode) and the licence key check (clsLicense).
''' </summary>
Public Class EnDeCodeLicenseTests

    <Fact>
    Public Sub Mask_RoundTripsAndAWrongKeyGivesEmpty()
        ' The mask depends on the key. Decoding with the same key gives back the original text,
        ' and decoding with any other key yields an empty string.
        Dim strMasked As String = clsEnDeCode._EncodeMask("作品タイトル", "key1")
        Assert.NotEqual("作品タイトル", strMasked)
        Assert.Equal("作品タイトル", clsEnDeCode._DecodeMask(strMasked, "key1"))
        Assert.Equal("", clsEnDeCode._DecodeMask(strMasked, "other"))
    End Sub

    <Fact>
    Public Sub CertifiedLicenseKey_RefusesEmptyAndUndecodableKeys()
        Dim objLicense As New clsLicense
        objLicense.letApplicationKey = "ImageDecoration"
        objLicense.letCertification = "certification"
        objLicense.letVersion = "1.00"
        ' With no licence key set, the check fails with the missing-input message. A key that
        ' cannot be decoded fails with a different message ending in -0.
        Assert.False(objLicense._CertifiedLicenseKey())
        Assert.Equal("ライセンスキー判定のキーが未入力です。", objLicense.letErrorMessage)

        objLicense.letLicenseKey = "not-a-key"
        Assert.False(objLicense._CertifiedLicenseKey())
        Assert.Equal("ライセンスキーが正しくありません。認証できませんでした。-0", objLicense.letErrorMessage)
    End Sub

End Class
