Imports BelriRen

Public Class LicenceTests
    <Fact>
    Public Sub LicenseLevelAnswersViewerWhereNoRegistrationHolds()
        ' Passing False is expected to give the viewer level.
        Assert.Equal(FENDEVEXLicense.FENDEVEXViewer, LicenseLevel(False))
    End Sub

    <Fact>
    Public Sub CDkeyRefusesEmptyForeignAndMismatchedKeys()
        Dim checker As New CDkey With {.Modulus = 943}
        Dim expires = DateAdd(DateInterval.Day, 30, Today)
        ' The organisation and the date 30 days ahead stay the same for all three calls, so only
        ' the key changes: empty, containing letters, and ten digits; each must come back
        ' CDInvalid.
        Assert.Equal(CDkey.CDStatus.CDInvalid, checker.Status("Example Org", "", expires, "private"))
        Assert.Equal(CDkey.CDStatus.CDInvalid, checker.Status("Example Org", "12AB45678", expires, "private"))
        Assert.Equal(CDkey.CDStatus.CDInvalid, checker.Status("Example Org", "1234567890", expires, "private"))
    End Sub
End Class
