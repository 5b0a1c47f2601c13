''' <summary>mono Examples.exe utility | db | license | controls</summary>
Module ExampleMain
    Sub Main(args As String())
        ' With no argument the empty string falls through to Case Else, which prints the usage
        ' line.
        Select Case If(args.Length > 0, args(0), "")
            Case "utility" : UtilityExample.Run()
            Case "db" : DBExample.Run()
            Case "license" : LicenseExample.Run()
            Case "controls" : ControlsExample.Run()
            Case Else : Console.WriteLine("mono Examples.exe utility | db | license | controls")
        End Select
    End Sub
End Module
