Imports SysAppCtl
Imports SysLang
Imports Xunit

''' <summary>The screen that NETWORKMAIN opens, against the TCP host stand-in, on 127.0.0.1.</summary>
<Collection("udp")>
Public Class FrmNetworkDebuggerTests
    Implements IClassFixture(Of TcpHostFixture)

    <Fact>
    Public Sub TcpBothModesUdpAndPingWorkFromTheScreen()
        PrepareProgramForm()
        Using form As New UWVMSControls.FrmNetworkDebugger
            form.Init()
            form.Show()
            Dim received = Member(Of CtlTextBox)(form, "CTxtReceived")
            ' The log stands several lines high, not one.
            Assert.True(received.Height > 3 * Member(Of CtlTextBox)(form, "CTxtSend").Height, "log height " & received.Height)
            Dim click = Sub(name As String) Member(Of Button)(form, name).PerformClick()
            Member(Of CtlTextBox)(form, "CTxtRemotePort").Text = TcpHostFixture.PORT.ToString

            ' Normal: connect, send, the echo shows.
            click("BtnConnect")
            Member(Of CtlTextBox)(form, "CTxtSend").Text = "hello"
            click("BtnTcpSend")
            Assert.True(WaitFor(Function() received.Text.Contains("TCP < hello")))
            click("BtnClose")

            ' Custom: the host's reply, longer than one packet.
            Member(Of CtlComboBox)(form, "CCboMode").SelectedValue = "Custom"
            Member(Of CtlTextBox)(form, "CTxtSend").Text = String.Concat(Enumerable.Repeat("xy", 300))
            click("BtnTcpSend")
            Assert.Contains("TCP < " & String.Concat(Enumerable.Repeat("XY", 900)) & vbCrLf, received.Text)

            ' UDP: the screen binds 127.0.0.1:9001 and broadcasts to a second bind on 0.0.0.0:9002;
            ' a datagram back to 9001 is shown.
            Dim second As New SysNetwork.ClsUdp
            Dim got As String = Nothing
            AddHandler second.UDPReceivedEvent, Sub(bytes) got = SysNetwork.ModNetwork.BytesToString(bytes)
            second.Init("0.0.0.0", 9002)
            click("BtnBind")
            Member(Of CtlTextBox)(form, "CTxtBroadcastPort").Text = "9002"
            Member(Of CtlTextBox)(form, "CTxtSend").Text = "udp text"
            click("BtnBroadcast")
            Assert.True(WaitFor(Function() got = "udp text"))
            second.UDPClose()
            Using back As New Net.Sockets.UdpClient
                back.Send(Text.Encoding.UTF8.GetBytes("answer"), 6, "127.0.0.1", 9001)
            End Using
            Assert.True(WaitFor(Function() received.Text.Contains("UDP < answer")))
            ' A datagram still waiting for the screen when UDP is closed: it is the last event.
            Dim udp = Member(Of SysNetwork.ClsUdp)(form, "m_Udp")
            Dim events As New List(Of String)
            AddHandler udp.UDPReceivedEvent, Sub(bytes) events.Add(If(bytes Is Nothing, "(nothing)", SysNetwork.ModNetwork.BytesToString(bytes)))
            AddHandler udp.UDPExceptionEvent, Sub(code, msg) events.Add("error " & code)
            Using back As New Net.Sockets.UdpClient
                back.Send(Text.Encoding.UTF8.GetBytes("late"), 4, "127.0.0.1", 9001)
            End Using
            Threading.Thread.Sleep(300)
            click("BtnUdpClose")
            WaitFor(Function() events.Count > 1, 1000)
            Assert.Equal({"late"}, events)

            ' Ping.
            click("BtnPing")
            Assert.Equal("127.0.0.1: online", Member(Of Label)(form, "LblPing").Text)
            Member(Of CtlTextBox)(form, "CTxtRemoteIP").Text = "192.0.2.1"
            click("BtnPing")
            Assert.Equal("192.0.2.1: offline", Member(Of Label)(form, "LblPing").Text)

            ' A connect where nothing listens shows its error, and the screen stays usable.
            Member(Of CtlTextBox)(form, "CTxtRemoteIP").Text = "127.0.0.1"
            Member(Of CtlTextBox)(form, "CTxtRemotePort").Text = "9399"
            Member(Of CtlComboBox)(form, "CCboMode").SelectedValue = "Normal"
            click("BtnConnect")
            Assert.Contains("TCP error: ", received.Text)
            click("BtnPing")
            Assert.Equal("127.0.0.1: online", Member(Of Label)(form, "LblPing").Text)
        End Using
    End Sub
End Class
