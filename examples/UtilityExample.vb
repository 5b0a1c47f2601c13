Imports SysUtility
Imports SysUtility.ClsUtility

''' <summary>SysUtility: a setting, a log line and a few conversions.</summary>
Module UtilityExample
    Sub Run()
        modUtility.SetConfigValue("Greeting", "hello")
        ' The key is set as "Greeting" but read as "GREETING".
        Console.WriteLine("Greeting = " & modUtility.GetConfigValue("GREETING"))
        Dim log As New ClsLog
        log.Init(AppDomain.CurrentDomain.BaseDirectory & "Logs", "Examples")
        log.WriteLog("example run")
        ' 93784 seconds is 1 day, 2 hours, 3 minutes and 4 seconds: 86400 + 7200 + 180 + 4.
        Console.WriteLine(NumberFormat(1234.5, 2, True) & "  " & SecondsToDDHHMMSS(93784) & "  " & FormatBytes(5000000) & "  " & ConvertToDMS(3114.5678))
    End Sub
End Module
