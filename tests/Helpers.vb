Imports System.Threading

''' <summary>Starting the stand-ins in stubs/ and waiting for what a test expects.</summary>
Public Module Helpers
    Public ReadOnly OutDir As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>Starts a stand-in beside the tests under mono and waits for its "ready" line.</summary>
    Public Function StartStub(ByVal exeName As String, ByVal args As String) As Process
        Dim info As New ProcessStartInfo("mono", """" & IO.Path.Combine(OutDir, exeName) & """ " & args)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardInput = True
        Dim p As Process = Process.Start(info)
        Dim line As String = p.StandardOutput.ReadLine()
        If line <> "ready" Then Throw New Exception(exeName & " did not start: " & line)
        Return p
    End Function

    ''' <summary>Pumps the window messages until the condition holds or the time is up.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal milliseconds As Integer = 5000) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While watch.ElapsedMilliseconds < milliseconds
            If condition() Then Return True
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return condition()
    End Function
End Module
