Imports System.Collections.Concurrent
Imports SysNetwork
Imports Xunit

''' <summary>ClsTcpClient's data units and Custom reply, and ClsUdp's errors.</summary>
<Collection("udp")>
Public Class NetworkTests
    <Fact>
    Public Sub DataUnitsCarryTheTotalAndEachEndOffset()
        Dim tcp As New ClsTcpClient(ClsTcpClient.TcpClientModeEnum.Custom)
        Dim flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        ' A fixed 16-character prefix set through reflection makes each unit's head predictable.
        GetType(ClsTcpClient).GetField("m_Prefix", flags).SetValue(tcp, "XX00000000000000")
        ' The values run from 1 to 200 and are never 0, so data cannot be mistaken for the zero
        ' padding.
        Dim data = Enumerable.Range(0, 2000).Select(Function(i) CByte(i Mod 200 + 1)).ToArray()
        Dim pkgs = CType(GetType(ClsTcpClient).GetMethod("GenDataUnits", flags).Invoke(tcp, {data}), Dictionary(Of Integer, Byte()))
        Assert.Equal(3, pkgs.Count)
        Dim heads = pkgs.Values.Select(Function(p) Text.Encoding.UTF8.GetString(p, 0, 30)).ToArray()
        ' Each unit is 1024 bytes with a 30-character head, which leaves 994 for data. The head
        ' ends with the total, 2000 as "0007D0", and then the end offset, 994, 1988 or 2000, in
        ' six hex digits.
        Assert.Equal({"XX0000000000000000" & "0007D0" & "0003E2", "XX0000000000000000" & "0007D0" & "0007C4", "XX0000000000000000" & "0007D0" & "0007D0"}, heads)
        Assert.True(pkgs.Values.All(Function(p) p.Length = 1024))
        ' The last unit holds the final 12 bytes (2000 - 1988) from offset 30, and zeros from byte
        ' 42 on.
        Assert.Equal(data.Skip(1988).ToArray(), pkgs(2).Skip(30).Take(12).ToArray())
        Assert.True(pkgs(2).Skip(42).All(Function(b) b = 0))
        Assert.Empty(CType(GetType(ClsTcpClient).GetMethod("GenDataUnits", flags).Invoke(tcp, {New Byte() {}}), Dictionary(Of Integer, Byte())))
    End Sub

    <Fact>
    Public Sub ACustomReplyIsReadWholeAndEndsWhenTheHostCloses()
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 9303)
        listener.Start()
        Try
            ' The same listener serves both rounds, each on a new connection. In one the host
            ' replies; in the other it closes without replying.
            For Each finish In {True, False}
                Dim host = Task.Run(Sub() PlayHost(listener.AcceptSocket(), finish))
                Dim client As New ClsTcpClient("127.0.0.1", 9303, ClsTcpClient.TcpClientModeEnum.Custom)
                Dim reply() As Byte = Nothing
                ' The exchange runs on another task, so a hang fails the test after 10 seconds
                ' instead of blocking it.
                Assert.True(Task.Run(Sub() client.Send(New Byte() {}, ClsTcpClient.TcpClientCommandEnum.CMD_BYTE, reply)).Wait(10000), "exchange still running")
                ' Zero padding is trimmed off the reply. When the host closes without replying,
                ' reply stays Nothing.
                Assert.Equal(If(finish, "reply", Nothing), If(reply Is Nothing, Nothing, Text.Encoding.UTF8.GetString(reply).TrimEnd(Chr(0))))
                host.Wait()
            Next
        Finally
            listener.Stop()
        End Try
    End Sub

    ''' <summary>The host's side for an empty request: its reply packet sent in two parts, or no reply and a close.</summary>
    Private Shared Sub PlayHost(peer As Net.Sockets.Socket, finish As Boolean)
        Dim frame(31) As Byte
        ' Each answer echoes the first 16 bytes of the last frame received, then a two-character
        ' code and twelve zeros, 30 characters in all.
        Dim answer = Function(code As String) Text.Encoding.UTF8.GetBytes(Text.Encoding.UTF8.GetString(frame, 0, 16) & code & "".PadLeft(12, "0"c))
        For Each code In {"06", "06", "05", "02"} ' to ENQ, STX, EOT and ACK
            peer.Receive(frame)
            peer.Send(answer(code))
        Next
        If finish Then
            ' The packet is the 30-byte answer, "reply" and 989 zero bytes, 1024 in all. It is
            ' sent as 20 bytes and, after a pause, the other 1004, so the client must join a split
            ' packet.
            Dim packet = answer("00").Concat(Text.Encoding.UTF8.GetBytes("reply")).Concat(New Byte(988) {}).ToArray()
            peer.Send(packet, 20, Net.Sockets.SocketFlags.None)
            Threading.Thread.Sleep(200)
            peer.Send(packet, 20, 1004, Net.Sockets.SocketFlags.None)
            peer.Receive(frame)
            peer.Send(answer("04"))
            peer.Receive(frame)
        End If
        peer.Close()
    End Sub

    <Fact>
    Public Sub BindingToAnAddressThisMachineLacksIsReported()
        Dim errors As New ConcurrentQueue(Of String)
        Dim unbound As New ClsUdp
        AddHandler unbound.UDPExceptionEvent, Sub(code, msg) errors.Enqueue(code & ":" & msg)
        ' No interface of the test's own network namespace has this documentation address.
        unbound.Init("192.0.2.1", 9302)
        ' This runs right after Init, so exactly one error, with code 0, must already have been
        ' raised.
        Assert.StartsWith("0:", errors.Single())
    End Sub
End Class

''' <summary>One TCP host stand-in for FrmNetworkDebuggerTests.</summary>
Public Class TcpHostFixture
    Implements IDisposable
    Public Const PORT As Integer = 9300
    ''' <summary>
    ''' The host starts once with the fixture and is killed in Dispose.
    ''' </summary>
    Private ReadOnly m_Host As Process = StartStub("TcpHost.exe", PORT.ToString)

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Host.Kill()
    End Sub
End Class
