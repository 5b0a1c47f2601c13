Imports System.Collections.Concurrent
Imports SysNetwork
Imports Xunit

''' <summary>ClsTcpClient's data units and ClsUdp's bind error.</summary>
<Collection("udp")>
Public Class NetworkTests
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
    Public Sub BindingToAnAddressThisMachineLacksIsReported()
        Dim errors As New ConcurrentQueue(Of String)
        Dim unbound As New ClsUdp
        AddHandler unbound.UDPExceptionEvent, Sub(code, msg) errors.Enqueue(code & ":" & msg)
        ' No interface of the test's own network namespace has this documentation address.
        unbound.Init("192.0.2.1", 9302)
        Assert.StartsWith("0:", errors.Single())
    End Sub
End Class

''' <summary>One TCP host stand-in for FrmNetworkDebuggerTests.</summary>
Public Class TcpHostFixture
    Implements IDisposable
    Public Const PORT As Integer = 9300
    Private ReadOnly m_Host As Process = StartStub("TcpHost.exe", PORT.ToString)

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Host.Kill()
    End Sub
End Class
