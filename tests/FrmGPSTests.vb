Imports SysAppCtl
Imports SysLang
Imports Xunit

''' <summary>
''' FrmGPS against the GPS module stand-in on a pty pair (socat), the other end linked at
''' /dev/ttyUSB9. The runner is started with stubs/GpsModule's modem-line shim (LD_PRELOAD).
''' </summary>
<Collection("udp")>
Public Class FrmGPSTests
    Implements IDisposable

    Private ReadOnly m_ModuleEnd As String = "/tmp/gps-module-" & Guid.NewGuid().ToString("N")
    Private ReadOnly m_Socat As Process
    Private ReadOnly m_Module As Process

    Public Sub New()
        m_Socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=/dev/ttyUSB9 pty,raw,echo=0,link=" & m_ModuleEnd) With {.UseShellExecute = False})
        Assert.True(WaitFor(Function() IO.File.Exists(m_ModuleEnd) AndAlso IO.File.Exists("/dev/ttyUSB9")))
        m_Module = StartStub("GpsModule.exe", m_ModuleEnd & " 3114.5678 N 12128.1234 E 12.5 7")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Module.Kill()
        m_Socat.Kill()
        m_Socat.WaitForExit()
    End Sub

    <Fact>
    Public Sub ThePortIsListedAndStartShowsThePositionUntilStop()
        PrepareProgramForm()
        Using form As New UWVMSControls.FrmGPS
            form.Init()
            form.Show()
            Dim ports = Member(Of CtlComboBox)(form, "CCboPorts")
            ports.SelectedValue = "/dev/ttyUSB9"
            Assert.Equal("Serial port (/dev/ttyUSB9)", ports.Text)
            Dim info = Member(Of CtlGPSInfo)(form, "CtlGPSInfo1")
            Dim systemTime = info.SysTime
            Member(Of Button)(form, "BtnStart").PerformClick()
            Assert.True(WaitFor(Function() info.Sats = 7, 8000))
            Assert.Equal(SysUtility.ClsUtility.ConvertToDMS(3114.5678) & "N", info.LatitudeDMS)
            Assert.Equal(SysUtility.ClsUtility.ConvertToDMS(12128.1234) & "E", info.LongitudeDMS)
            Assert.Equal(12.5D, info.Altitude)
            Assert.InRange((Date.UtcNow - info.NSTime).TotalSeconds, -1, 5)
            Dim first = info.NSTime
            Assert.True(WaitFor(Function() info.NSTime > first, 5000))
            Assert.True(WaitFor(Function() info.SysTime > systemTime, 3000))
            ' Stop waits for the read in progress, which the module ends within a second.
            Dim stopping = Stopwatch.StartNew()
            Member(Of Button)(form, "BtnStop").PerformClick()
            Assert.InRange(stopping.ElapsedMilliseconds, 0, 2500)
            Assert.True(Member(Of Button)(form, "BtnStart").Enabled)
            Member(Of Button)(form, "BtnStart").PerformClick()
            Dim restarted = info.NSTime
            Assert.True(WaitFor(Function() info.NSTime > restarted, 5000))
            Member(Of Button)(form, "BtnStop").PerformClick()
        End Using
    End Sub
End Class
