''' <summary>App: ClsLicense's cipher round trip and its checks (no licence data ships).</summary>
Module LicenseExample
    Sub Run()
        Dim lic As New ClsLicense
        Dim cipher = lic.EncryptData("UW VMS Controls")
        Console.WriteLine(cipher & " -> " & lic.DecryptData(cipher))
        Console.WriteLine("USB authorised: " & lic("USB") & ", languages: " & String.Join(",", lic.LangList))
    End Sub
End Module
