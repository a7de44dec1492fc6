Imports GRAPHi

''' <summary>
''' Start-up: behind the licence the main window opens with its start screen; without a licence
''' the program refuses, writes the activation file and ends.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartBehindLicence_ShowsStartScreen()
        Dim F As F_Graph = GRAPHiApp.Start()
        Assert.True(F.Visible)
        Assert.Equal("GRAPHi 5.1.4", GRAPHiApp.StartTitle)
        Assert.True(GRAPHiApp.StartScreenShown)
        Assert.Contains(F, MAIN.GFORMS.Values)
        Assert.Equal(" f | Functions", F.SourceBox.Items(0).ToString)
    End Sub

    <Fact>
    Public Sub StartWithoutLicence_WritesActivationFileAndEnds()
        Dim Dir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim Act As String = Path.Combine(Dir, "ActivationCode.dat")
        File.Delete(Act)
        Dim P As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Dir, "GRAPHi.exe") & """") With {.UseShellExecute = False})
        ' Answers the two message boxes ("License File invalid!", "Activation File created.").
        For i = 1 To 60
            If P.WaitForExit(1000) Then Exit For
            Process.Start("xdotool", "key Return").WaitForExit()
        Next
        Assert.True(P.HasExited)
        Assert.Equal(32, File.ReadAllLines(Act).Length)
    End Sub

End Class
