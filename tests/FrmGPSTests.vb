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
        ' Beside the module: a device on a port that answers ERROR to everything, and a saved port
        ' that is gone.
        Dim other = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=/dev/ttyUSB8 SYSTEM:'while echo ERROR; do sleep 0.2; done'") With {.UseShellExecute = False})
        Assert.True(WaitFor(Function() IO.File.Exists("/dev/ttyUSB8")))
        SysUtility.modUtility.SetConfigValue("PortName", "/dev/ttyUSB7")
        PrepareProgramForm()
        Using form As New UWVMSControls.FrmGPS
            form.Init()
            form.Show()
            Dim boxes As Integer
            Dim closer As New Timer With {.Interval = 100, .Enabled = True}
            AddHandler closer.Tick, Sub()
                                        For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                            boxes += 1
                                            box.Close()
                                        Next
                                    End Sub
            Dim start = Member(Of Button)(form, "BtnStart")
            start.PerformClick()
            Assert.Equal(1, boxes)
            Assert.True(start.Enabled)
            ' Start gives up on a device that never answers OK; a read that fails once the device
            ' is gone is shown, and the screen stops.
            Dim ports = Member(Of CtlComboBox)(form, "CCboPorts")
            ports.SelectedValue = "/dev/ttyUSB8"
            Task.Delay(8000).ContinueWith(Sub(t) If Not other.HasExited Then other.Kill())
            start.PerformClick()
            other.Kill()
            Assert.True(WaitFor(Function() boxes = 2, 3000))
            Member(Of Button)(form, "BtnStop").PerformClick()
            Assert.Equal(2, boxes)
            Assert.True(start.Enabled)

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
            ' Closed while running: the port is let go.
            form.Close()
            Assert.False(Member(Of IO.Ports.SerialPort)(form, "m_SerialPort1").IsOpen)
        End Using
    End Sub
End Class
