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

Public Module FormHelpers
    ''' <summary>A control that a form or user control holds as a Friend member.</summary>
    Public Function Member(Of T)(ByVal owner As Object, ByVal name As String) As T
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
        Dim prop = owner.GetType().GetProperty(name, flags)
        If prop IsNot Nothing Then Return CType(prop.GetValue(owner), T)
        Return CType(owner.GetType().GetField(name, flags).GetValue(owner), T)
    End Function

    ''' <summary>Sets a field of the program's ModMain, which is Friend.</summary>
    Public Sub SetMainField(ByVal name As String, ByVal value As Object)
        Dim modMain = GetType(UWVMSControls.FrmAid).Assembly.GetType("UWVMSControls.ModMain")
        modMain.GetField(name).SetValue(Nothing, value)
    End Sub

    Public Function ReadConfig(ByVal key As String) As String
        Return SysUtility.modUtility.GetConfigValue(key)
    End Function

    ''' <summary>
    ''' As under Application.Run: workers report on the window's thread (not to the test's own
    ''' context), and the program's G_LangWK reads English.
    ''' </summary>
    Public Sub PrepareProgramForm()
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim langWK As New SysLang.ClsLangWorker(IO.Path.Combine(OutDir, "lang.db"))
        langWK.CurrentLangID = 0
        SetMainField("G_LangWK", langWK)
    End Sub
End Module
