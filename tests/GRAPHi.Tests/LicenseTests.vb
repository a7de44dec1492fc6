''' <summary>
''' The two licence libraries refuse without a licence file and write activation files.
''' </summary>
Public Class LicenseTests

    Private Function TempDir() As String
        ' The "N" format gives 32 hex digits without hyphens, so each call makes a directory of
        ' its own and no two tests share licence files.
        Dim D As String = Path.Combine(Path.GetTempPath(), "GRAPHiLic" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(D)
        Return D
    End Function

    <Fact>
    Public Sub Pelvotec_NoFile_IsRefused_AndActivationFileIsNoLicence()
        Dim D As String = TempDir()
        Dim Lic As New pelvotec.cLicense
        Lic.AppCode = "GRAPHi"
        Lic.AppVersion = "5.1.4"
        Lic.FilePath = Path.Combine(D, "license.dat")
        ' With no file at FilePath the check fails, FailMsg is set and feature 1 also reads as
        ' off.
        Assert.False(Lic.LICcheck())
        Assert.Equal("License File not found or not accessible", Lic.FailMsg)
        Assert.False(Lic.LicFeature(1))

        Assert.True(Lic.CreateActFile(Path.Combine(D, "ActivationCode.dat")))
        ' The activation request is written as 32 lines.
        Assert.Equal(32, File.ReadAllLines(Path.Combine(D, "ActivationCode.dat")).Length)
        ' The activation request itself is no licence.
        File.Copy(Path.Combine(D, "ActivationCode.dat"), Lic.FilePath)
        Assert.False(Lic.LICcheck())
        Assert.False(Lic.LicFeature(1))
    End Sub

    <Fact>
    Public Sub Vectolic_NoFile_IsRefused_AndDamagedFileIsNoLicence()
        Dim D As String = TempDir()
        Dim Lic As New vectolic.cLicense
        Lic.AppVersion = "1.0"
        Lic.FilePath = Path.Combine(D, "license.dat")
        Assert.False(Lic.LICcheck())
        Assert.Equal("License File not found or not accessible", Lic.FailMsg)
        Assert.False(Lic.LicFeature(1))

        Assert.True(Lic.CreateActFile(Path.Combine(D, "ActivationCode.dat")))
        Dim Lines() As String = File.ReadAllLines(Path.Combine(D, "ActivationCode.dat"))
        Assert.Equal(32, Lines.Length)
        ' Replacing the sixth of those 32 lines and saving the result where the licence is
        ' expected still gives no licence.
        Lines(5) = "damaged"
        File.WriteAllLines(Lic.FilePath, Lines)
        Assert.False(Lic.LICcheck())
        Assert.False(Lic.LicFeature(1))
    End Sub

End Class
