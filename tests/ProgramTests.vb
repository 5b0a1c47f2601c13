Imports Xunit

''' <summary>
''' ModMain.Main's branches: the program is started as a user starts it (mono UWVMSControls.exe,
''' MONO_IOMAP=all, under the tests' Xvfb) from a copy of its output folder with the files it reads
''' laid beside it. Window titles (xdotool) show which screen came up and in which language.
''' </summary>
<Collection("udp")>
Public Class ProgramTests
    Implements IDisposable

    Private Shared ReadOnly ProgramDir As String = IO.Path.GetFullPath(IO.Path.Combine(OutDir, "..", "..", "..", "UWVMSControls", "bin", "Debug"))
    Private ReadOnly m_Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "uwvms-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_Started As New List(Of Process)

    Public Sub New()
        IO.Directory.CreateDirectory(m_Dir)
        ' The program and what ships beside it; no settings, markers or logs of an earlier run.
        For Each file In IO.Directory.GetFiles(ProgramDir)
            Dim name = IO.Path.GetFileName(file)
            If {".dll", ".exe", ".db"}.Contains(IO.Path.GetExtension(name)) OrElse name.EndsWith(".dll.config") OrElse name.EndsWith(".exe.config") Then
                IO.File.Copy(file, IO.Path.Combine(m_Dir, name))
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p In m_Started
            If Not p.HasExited Then p.Kill()
            p.WaitForExit()
        Next
        IO.Directory.Delete(m_Dir, True)
    End Sub

    Private Sub Lay(name As String, Optional content As String = "")
        IO.File.WriteAllText(IO.Path.Combine(m_Dir, name), content)
    End Sub

    Private Function Start() As Process
        Dim info As New ProcessStartInfo("mono", "UWVMSControls.exe")
        info.WorkingDirectory = m_Dir
        info.UseShellExecute = False
        Dim p = Process.Start(info)
        m_Started.Add(p)
        Return p
    End Function

    Private Function Log() As String
        Dim folder = IO.Path.Combine(m_Dir, "Logs")
        If Not IO.Directory.Exists(folder) Then Return ""
        Return String.Join("", IO.Directory.GetFiles(folder).Select(Function(f) IO.File.ReadAllText(f)))
    End Function

    Private Function Config() As String
        Dim file = IO.Path.Combine(m_Dir, "UWVMSControls.config")
        Return If(IO.File.Exists(file), IO.File.ReadAllText(file), "")
    End Function

    Private Shared Function Shell(script As String) As String
        Dim info As New ProcessStartInfo("bash", "-c '" & script & "'")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Using p = Process.Start(info)
            Dim output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output.Trim()
        End Using
    End Function

    ''' <summary>
    ''' Compares each window's name with the title, which goes through a UTF-8 file: xdotool's own
    ''' search does not match a Chinese title.
    ''' </summary>
    Private Function WindowShown(title As String) As Boolean
        Dim file = IO.Path.Combine(m_Dir, "title.txt")
        IO.File.WriteAllText(file, title)
        Dim script = "for w in $(xdotool search --name .); do xdotool getwindowname $w; done | grep -xF ""$(cat " & file & ")"""
        Return WaitFor(Function() Shell(script) <> "", 20000)
    End Function

    <Fact>
    Public Sub WithNoMarkerTheLogStartsAndTheMessageIsShown()
        Dim p = Start()
        Assert.True(WindowShown("BARLUS"))
        Assert.Matches("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}" & vbTab & "UW VMS Controls Version:" & vbTab & "\d+\.\d+\.\d+\.\d+", Log())
        Assert.False(p.HasExited)
    End Sub

    <Fact>
    Public Sub TheInstallerFileSetsTheLanguageAndIsDeleted()
        Lay("barlus.new", "[Setup]" & vbCrLf & "UILanguage=1" & vbCrLf)
        Lay("dev.config")
        Lay("NETWORKMAIN")
        Start()
        Assert.True(WindowShown("网络调试"))
        Assert.Contains("LANG=1", Config())
        Assert.Contains("UILanguage=1", Log())
        Assert.False(IO.File.Exists(IO.Path.Combine(m_Dir, "barlus.new")))
        Assert.False(IO.File.Exists(IO.Path.Combine(m_Dir, "dev.config")))
    End Sub

    <Fact>
    Public Sub ANonNumericInstallerLanguageIsLoggedAndTheFileStillDeleted()
        Lay("barlus.new", "UILanguage=chinese")
        Lay("NETWORKMAIN")
        Start()
        Assert.True(WindowShown("Network debugger"))
        Assert.Contains("Main Exception:", Log())
        Assert.False(IO.File.Exists(IO.Path.Combine(m_Dir, "barlus.new")))
        Assert.DoesNotContain("LANG", Config())
    End Sub

    <Theory>
    <InlineData("LANG=x", "Network debugger")>
    Public Sub TheLangSettingChoosesTheLanguage(setting As String, title As String)
        Lay("UWVMSControls.config", setting & vbCrLf)
        Lay("NETWORKMAIN")
        Start()
        Assert.True(WindowShown(title))
        Assert.Contains("New FrmNetworkDebugger", Log())
    End Sub

    <Fact>
    Public Sub TheUwvmsControlsMarkerOpensFrmAidFirst()
        Lay("UWVMSCONTROLS")
        Lay("NETWORKMAIN")
        Dim p = Start()
        Assert.True(WaitFor(Function() Log().Contains("New FrmAid"), 20000))
        Assert.DoesNotContain("New FrmNetworkDebugger", Log())
        ' FrmAid's protection check (TmrAid) ends the process under Mono: user32's GetClassLongPtr
        ' is missing there.
        Assert.True(p.WaitForExit(30000))
    End Sub
End Class
