''' <summary>
''' Checks a licence the way GRAPHi does: with pelvotec, then the same with vectolic.
''' Without a license.dat beside the program both refuse and write an activation file.
''' </summary>
Module Program

    Sub Main()
        Dim Dir As String = AppDomain.CurrentDomain.BaseDirectory

        Dim P As New pelvotec.cLicense
        P.AppCode = "GRAPHi"
        P.AppVersion = "5.1.4"
        P.FilePath = IO.Path.Combine(Dir, "license.dat")
        If P.LICcheck() Then
            Console.WriteLine("pelvotec: licensed to " & P.LicString & ", expires " & P.ExpTime)
        Else
            Console.WriteLine("pelvotec: " & P.FailMsg)
            Console.WriteLine("pelvotec: activation file written: " & P.CreateActFile(IO.Path.Combine(Dir, "ActivationCode.dat")))
        End If

        Dim V As New vectolic.cLicense
        V.AppVersion = "1.1"
        V.FilePath = IO.Path.Combine(Dir, "vectolic.dat")
        If V.LICcheck() Then
            Console.WriteLine("vectolic: licensed to " & V.LicString & ", expires " & V.ExpTime & ", GUID " & V.GUID)
        Else
            Console.WriteLine("vectolic: " & V.FailMsg)
            Console.WriteLine("vectolic: activation file written: " & V.CreateActFile(IO.Path.Combine(Dir, "ActivationCodeV.dat")))
        End If
    End Sub

End Module
