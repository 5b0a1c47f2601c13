Imports System.Collections.Concurrent
Imports SysNetwork
Imports SysNetwork.ModNetwork
Imports Xunit

''' <summary>ClsTcpClient and ClsUdp against the TCP host stand-in and each other, on 127.0.0.1.</summary>
<Collection("udp")>
Public Class NetworkTests
    Implements IClassFixture(Of TcpHostFixture)

    Private Const PORT As Integer = TcpHostFixture.PORT

    <Fact>
    Public Sub NormalModeSendsAndTheHostEchoes()
        Dim received As New ConcurrentQueue(Of String)
        Dim tcp As New ClsTcpClient("127.0.0.1", PORT)
        AddHandler tcp.TcpReceivedEvent, Sub(bytes) received.Enqueue(BytesToString(bytes))
        tcp.Init()
        tcp.Send(StringToBytes("hello 你好"))
        Assert.True(WaitFor(Function() received.Count > 0))
        Assert.Equal("hello 你好", received.First())
        tcp.Close()
    End Sub

    <Fact>
    Public Sub CustomModeRunsTheHandshakeAndGetsAReplyOfSeveralPackets()
        Dim tcp As New ClsTcpClient("127.0.0.1", PORT, ClsTcpClient.TcpClientModeEnum.Custom)
        Dim text As String = String.Concat(Enumerable.Repeat("abc-", 250))
        Dim reply() As Byte = Nothing
        tcp.Send(StringToBytes(text), ClsTcpClient.TcpClientCommandEnum.CMD_BYTE, reply)
        ' 3000 bytes come back in four 994-byte units.
        Assert.Equal(4 * 994, reply.Length)
        Assert.Equal(String.Concat(Enumerable.Repeat(text.ToUpperInvariant(), 3)), BytesToString(reply))
    End Sub

    <Fact>
    Public Sub DataUnitsCarryTheTotalAndEachEndOffset()
        Dim tcp As New ClsTcpClient(ClsTcpClient.TcpClientModeEnum.Custom)
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        GetType(ClsTcpClient).GetField("m_Prefix", flags).SetValue(tcp, "XX00000000000000")
        Dim data = Enumerable.Range(0, 2000).Select(Function(i) CByte(i Mod 200 + 1)).ToArray()
        Dim pkgs = CType(GetType(ClsTcpClient).GetMethod("GenDataUnits", flags).Invoke(tcp, {data}), Dictionary(Of Integer, Byte()))
        Assert.Equal(3, pkgs.Count)
        Dim heads = pkgs.Values.Select(Function(p) Text.Encoding.UTF8.GetString(p, 0, 30)).ToArray()
        Assert.Equal({"XX0000000000000000" & "0007D0" & "0003E2", "XX0000000000000000" & "0007D0" & "0007C4", "XX0000000000000000" & "0007D0" & "0007D0"}, heads)
        Assert.True(pkgs.Values.All(Function(p) p.Length = 1024))
        Assert.Equal(data.Skip(1988).ToArray(), pkgs(2).Skip(30).Take(12).ToArray())
        Assert.True(pkgs(2).Skip(42).All(Function(b) b = 0))
        Assert.Empty(CType(GetType(ClsTcpClient).GetMethod("GenDataUnits", flags).Invoke(tcp, {New Byte() {}}), Dictionary(Of Integer, Byte())))
    End Sub

    <Fact>
    Public Sub UdpBroadcastReachesASecondBindAndABadAddressIsReported()
        Dim received As New ConcurrentQueue(Of String)
        Dim errors As New ConcurrentQueue(Of String)
        Dim sender As New ClsUdp("127.0.0.1", 9301)
        Dim listener As New ClsUdp
        AddHandler listener.UDPReceivedEvent, Sub(bytes) received.Enqueue(BytesToString(bytes))
        listener.Init("0.0.0.0", 9302)
        Dim unbound As New ClsUdp
        AddHandler unbound.UDPExceptionEvent, Sub(code, msg) errors.Enqueue(code & ":" & msg)
        ' No interface of the test's own network namespace has this documentation address.
        unbound.Init("192.0.2.1", 9302)
        sender.BroadcastSend(9302, StringToBytes("ping 1"))
        Assert.True(WaitFor(Function() received.Count > 0))
        Assert.Equal("ping 1", received.First())
        Assert.StartsWith("0:", errors.Single())
        sender.UDPClose()
        listener.UDPClose()
    End Sub

    <Fact>
    Public Sub PingTellsOnlineFromOffline()
        Assert.True(CheckDeviceOnline("127.0.0.1"))
        ' No interface of the test's own network namespace has this documentation address.
        Assert.False(CheckDeviceOnline("192.0.2.1"))
    End Sub
End Class

''' <summary>One TCP host stand-in for the class.</summary>
Public Class TcpHostFixture
    Implements IDisposable
    Public Const PORT As Integer = 9300
    Private ReadOnly m_Host As Process = StartStub("TcpHost.exe", PORT.ToString)

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Host.Kill()
    End Sub
End Class
