Imports Xunit

Public Class LicenseTests
    <Fact>
    Public Sub TextsAreEncryptedAndDecryptedBack()
        Dim lic As New ClsLicense
        ' The list includes non-ASCII text and the empty string, and both must encrypt to
        ' something different and decrypt back.
        For Each plain In {"UW VMS Controls 许可", ""}
            Dim cipher = lic.EncryptData(plain)
            Assert.NotEqual(plain, cipher)
            Assert.Equal(plain, lic.DecryptData(cipher))
        Next
    End Sub

    <Fact>
    Public Sub NoKeyIsAuthorisedAndOnlyEnglishIsListed()
        Dim lic As New ClsLicense
        ' The default property answers False for both keys, and language 0 is the only one listed.
        Assert.False(lic("USB"))
        Assert.False(lic(""))
        Assert.Equal(New Integer() {0}, lic.LangList.ToArray())
    End Sub
End Class
