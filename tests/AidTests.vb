Imports System.Collections.Concurrent
Imports System.Net
Imports System.Net.Sockets
Imports SysAid
Imports SysLang
Imports Xunit

''' <summary>ClsAid's frame rules, its checksum check and its upgrade timeout, against the device stand-in on 127.0.0.1.</summary>
<Collection("udp")>
Public Class AidTests
    Implements IDisposable

    Private Const MAC1 As String = "AA:BB:CC:00:00:01"
    Private ReadOnly m_Stub As Process
    Private WithEvents m_Aid As ClsAid
    ''' <summary>
    ''' Filled by the AidResponseParsedEvent handler, which need not run on the test's thread; each
    ''' entry reads "mac ip msg".
    ''' </summary>
    Private ReadOnly m_Replies As New ConcurrentQueue(Of String)
    Private m_Result As Integer = -1

    Public Sub New()
        m_Stub = StartStub("AidDevice.exe", MAC1 & ",10.0.0.11")
        m_Aid = New ClsAid
        Dim langWK As New ClsLangWorker(IO.Path.Combine(OutDir, "lang.db"))
        langWK.CurrentLangID = 0
        m_Aid.Init(langWK)
        m_Aid.AddUdpIP("127.0.0.1")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Aid.Close()
        m_Stub.Kill()
    End Sub

    Private Sub Reply(ByRef mac As String, ByRef ip As String, ByRef msg As String) Handles m_Aid.AidResponseParsedEvent
        m_Replies.Enqueue(mac & " " & ip & " " & msg)
    End Sub
    Private Sub Result(mac As String, ip As String, resultCode As Integer, msg As String) Handles m_Aid.AidUpgradeResultEvent
        m_Result = resultCode
    End Sub

    ''' <summary>
    ''' Prefixes the body with declaredLength as four bytes, most significant first on a
    ''' little-endian machine: 10 gives 00 00 00 0A. Passing the length apart from the body lets the
    ''' two disagree.
    ''' </summary>
    Private Function Firmware(declaredLength As Integer, body As Byte()) As Byte()
        Return BitConverter.GetBytes(declaredLength).Reverse().Concat(body).ToArray()
    End Function

    <Fact>
    Public Sub AnUpgradeThatGetsNoAnswerTimesOut()
        ' The command reaches the device process on its standard input, and the pause gives it
        ' time to act before the upgrade frame is sent; result code 4 is then awaited for up to
        ' six seconds.
        m_Stub.StandardInput.WriteLine("silence " & MAC1)
        Threading.Thread.Sleep(200)
        m_Aid.UdpSend(MAC1, "10.0.0.11", ClsAid.CMD_UPGRADE_START, Firmware(10, New Byte(9) {}))
        Assert.True(WaitFor(Function() m_Result >= 0, 6000))
        Assert.Equal(4, m_Result)
    End Sub

    <Fact>
    Public Sub AFrameWithABadChecksumIsDropped()
        Dim frame = ClsAid.BuildFrame(MAC1, "10.0.0.11", &H21, New Byte() {0})
        Using sender As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            ' The first copy has the low bit of its last checksum byte flipped and the second has
            ' it flipped back, so only the second frame is valid and exactly one reply may arrive.
            frame(frame.Length - 1) = CByte(frame(frame.Length - 1) Xor 1)
            sender.Send(frame, frame.Length, New IPEndPoint(IPAddress.Loopback, ClsAid.LISTEN_PORT))
            frame(frame.Length - 1) = CByte(frame(frame.Length - 1) Xor 1)
            sender.Send(frame, frame.Length, New IPEndPoint(IPAddress.Loopback, ClsAid.LISTEN_PORT))
        End Using
        Assert.True(WaitFor(Function() m_Replies.Count > 0))
        ' The extra wait gives a wrongly accepted first frame time to add a second reply before
        ' the count is checked.
        Threading.Thread.Sleep(300)
        Assert.Single(m_Replies)
    End Sub

    <Fact>
    Public Sub FrameRules()
        Dim frame = ClsAid.BuildFrame(MAC1, "10.0.0.11", &H22, New Byte() {1, 2, 3})
        ' Layout: AA 55, the IP at 2, the MAC at 6, the data length at 12, the command at 13, then
        ' the data and two checksum bytes.
        Assert.Equal(New Byte() {&HAA, &H55, 10, 0, 0, 11, &HAA, &HBB, &HCC, 0, 0, 1, 3, &H22, 1, 2, 3}, frame.Take(17).ToArray())
        ' The checksum sums the bytes from 2 up to the checksum, high byte first: here
        ' 10+11+170+187+204+1+3+34+1+2+3 = 626 = 0x272, so 02 then 72.
        Dim sum = frame.Skip(2).Take(frame.Length - 4).Sum(Function(b) CInt(b))
        Assert.Equal(sum >> 8, CInt(frame(frame.Length - 2)))
        Assert.Equal(sum And &HFF, CInt(frame(frame.Length - 1)))
        Assert.True(ClsAid.CheckFrame(frame))
        Assert.False(ClsAid.CheckFrame(frame.Take(frame.Length - 1).ToArray()))
        Dim badHeader = frame.ToArray() : badHeader(1) = &H56
        Assert.False(ClsAid.CheckFrame(badHeader))
        Dim badLength = frame.ToArray() : badLength(12) = 4
        Assert.False(ClsAid.CheckFrame(badLength))
        Assert.Equal(MAC1, GetMacFormat(frame, 6))
        Assert.Equal("10.0.0.11", GetIPFormat(frame, 2))
    End Sub
End Class
