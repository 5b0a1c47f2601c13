Imports System.Collections.Concurrent
Imports System.Net
Imports System.Net.Sockets
Imports SysAid
Imports SysLang
Imports Xunit

''' <summary>ClsAid against the device stand-in with two devices, on 127.0.0.1.</summary>
<Collection("udp")>
Public Class AidTests
    Implements IDisposable

    Private Const MAC1 As String = "AA:BB:CC:00:00:01"
    Private Const MAC2 As String = "AA:BB:CC:00:00:02"
    Private ReadOnly m_Stub As Process
    Private WithEvents m_Aid As ClsAid
    Private ReadOnly m_Sought As New ConcurrentDictionary(Of String, String)
    Private ReadOnly m_Replies As New ConcurrentQueue(Of String)
    Private ReadOnly m_Upgrade As New ConcurrentQueue(Of String)
    Private m_Info As ClsAid.ClsAidInfo
    Private m_Result As Integer = -1

    Public Sub New()
        m_Stub = StartStub("AidDevice.exe", MAC1 & ",10.0.0.11 " & MAC2 & ",10.0.0.12")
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

    Private Sub Sought(mac As String, ip As String, mask As String, gateway As String, dns As String, port As Integer) Handles m_Aid.AidSoughtEvent
        m_Sought(mac) = ip & "/" & mask & "/" & gateway & "/" & dns & "/" & port
    End Sub
    Private Sub Info(aidInfo As ClsAid.ClsAidInfo) Handles m_Aid.AidInfoParsedEvent
        m_Info = aidInfo
    End Sub
    Private Sub Reply(ByRef mac As String, ByRef ip As String, ByRef msg As String) Handles m_Aid.AidResponseParsedEvent
        m_Replies.Enqueue(mac & " " & ip & " " & msg)
    End Sub
    Private Sub Affirm(mac As String, ip As String, msg As String) Handles m_Aid.AidUpgardeAffirmEvent
        m_Upgrade.Enqueue("affirm")
    End Sub
    Private Sub Progress(mac As String, ip As String, total As Integer, done As Integer, msg As String) Handles m_Aid.AidUpgradeProgressEvent
        m_Upgrade.Enqueue("page " & done & "/" & total)
    End Sub
    Private Sub Check(mac As String, ip As String, msg As String) Handles m_Aid.AidUpgardeCheckEvent
        m_Upgrade.Enqueue("check " & msg)
    End Sub
    Private Sub Result(mac As String, ip As String, resultCode As Integer, msg As String) Handles m_Aid.AidUpgradeResultEvent
        m_Upgrade.Enqueue("result " & msg)
        m_Result = resultCode
    End Sub

    Private Function ReplyFor(mac As String) As String
        Assert.True(WaitFor(Function() m_Replies.Any(Function(r) r.StartsWith(mac))))
        Return m_Replies.First(Function(r) r.StartsWith(mac))
    End Function

    Private Function ReadInfo(mac As String, ip As String) As ClsAid.ClsAidInfo
        m_Info = Nothing
        m_Aid.UdpSend(mac, ip, ClsAid.CMD_INFO, Nothing)
        Assert.True(WaitFor(Function() m_Info IsNot Nothing))
        Return m_Info
    End Function

    <Fact>
    Public Sub SearchFindsBothDevicesWithTheirNetworkValues()
        m_Aid.UdpAidSearch()
        Assert.True(WaitFor(Function() m_Sought.Count = 2))
        Assert.Equal("10.0.0.11/255.255.255.0/10.0.0.1/10.0.0.1/17166", m_Sought(MAC1))
        Assert.Equal("10.0.0.12/255.255.255.0/10.0.0.1/10.0.0.1/17166", m_Sought(MAC2))
    End Sub

    <Fact>
    Public Sub SetUpChangesWhatInfoReadsBackAndRestartKeepsOnlyTheSavedValues()
        Dim info = ReadInfo(MAC1, "10.0.0.11")
        Assert.Equal(MAC1, info.MAC)
        Assert.Equal("1.0", info.Version)
        Assert.Equal("AID", info.Name)
        m_Aid.UdpSend(MAC1, "10.0.0.11", ClsAid.CMD_SETUP, New Byte() {80, 2, 0}.Concat(Text.Encoding.ASCII.GetBytes("North")).ToArray())
        Assert.Equal(MAC1 & " 10.0.0.11 Set-up: done", ReplyFor(MAC1))
        info = ReadInfo(MAC1, "10.0.0.11")
        Assert.Equal(80, info.Brightness)
        Assert.Equal(512, info.FlashPeriod)
        Assert.Equal("North", info.Name)

        m_Aid.AidRestart(MAC1, "10.0.0.11")
        Assert.True(WaitFor(Function() m_Replies.Contains(MAC1 & " 10.0.0.11 Restart: done")))
        Assert.Equal("AID", ReadInfo(MAC1, "10.0.0.11").Name)
    End Sub

    <Fact>
    Public Sub VerifyRecoverDefaultAndSaveParametersAnswerWithTheirTexts()
        m_Aid.UdpSend(MAC2, "10.0.0.12", &H21, Nothing)
        m_Aid.UdpSend(MAC2, "10.0.0.12", &H30, Nothing)
        m_Aid.UdpSend(MAC2, "10.0.0.12", &H31, Nothing)
        Assert.True(WaitFor(Function() m_Replies.Count = 3))
        Assert.Equal({MAC2 & " 10.0.0.12 Verify: done", MAC2 & " 10.0.0.12 Recover default: done", MAC2 & " 10.0.0.12 Save parameters: done"}, m_Replies.ToArray())
    End Sub

    <Fact>
    Public Sub NetworkModifyShowsTheNewAddressInTheNextSearch()
        m_Aid.AidNetworkModify(MAC2, "10.0.0.12", "10.0.1.50", "255.255.0.0", "10.0.1.1")
        Assert.Equal(MAC2 & " 10.0.1.50 Network modify: done", ReplyFor(MAC2))
        ' ClsAid searches again after a network modify.
        Assert.True(WaitFor(Function() m_Sought.ContainsKey(MAC2)))
        Assert.Equal("10.0.1.50/255.255.0.0/10.0.1.1/10.0.0.1/17166", m_Sought(MAC2))
    End Sub

    Private Function Firmware(declaredLength As Integer, body As Byte()) As Byte()
        Return BitConverter.GetBytes(declaredLength).Reverse().Concat(body).ToArray()
    End Function

    <Fact>
    Public Sub AFirmwareOfSeveralPagesIsUpgradedAndTheVersionRises()
        Dim body = Enumerable.Range(0, 300).Select(Function(i) CByte(i Mod 251)).ToArray()
        m_Aid.UdpSend(MAC1, "10.0.0.11", ClsAid.CMD_UPGRADE_START, Firmware(300, body))
        Assert.True(WaitFor(Function() m_Result >= 0))
        Assert.Equal({"affirm", "page 1/3", "page 2/3", "page 3/3", "check Check passed, pages (3)", "result Upgrade succeeded"}, m_Upgrade.ToArray())
        Assert.Equal(0, m_Result)
        Assert.Equal("1.1", ReadInfo(MAC1, "10.0.0.11").Version)
    End Sub

    <Fact>
    Public Sub AFirmwareWithAWrongLengthEndsInTheLengthError()
        m_Aid.UdpSend(MAC1, "10.0.0.11", ClsAid.CMD_UPGRADE_START, Firmware(500, New Byte(199) {}))
        Assert.True(WaitFor(Function() m_Result >= 0))
        Assert.Equal(3, m_Result)
        Assert.Equal("result Data length error", m_Upgrade.Last())
    End Sub

    <Fact>
    Public Sub AnUpgradeThatGetsNoAnswerTimesOut()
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
            frame(frame.Length - 1) = CByte(frame(frame.Length - 1) Xor 1)
            sender.Send(frame, frame.Length, New IPEndPoint(IPAddress.Loopback, ClsAid.LISTEN_PORT))
            frame(frame.Length - 1) = CByte(frame(frame.Length - 1) Xor 1)
            sender.Send(frame, frame.Length, New IPEndPoint(IPAddress.Loopback, ClsAid.LISTEN_PORT))
        End Using
        Assert.True(WaitFor(Function() m_Replies.Count > 0))
        Threading.Thread.Sleep(300)
        Assert.Single(m_Replies)
    End Sub

    <Fact>
    Public Sub FrameRules()
        Dim frame = ClsAid.BuildFrame(MAC1, "10.0.0.11", &H22, New Byte() {1, 2, 3})
        Assert.Equal(New Byte() {&HAA, &H55, 10, 0, 0, 11, &HAA, &HBB, &HCC, 0, 0, 1, 3, &H22, 1, 2, 3}, frame.Take(17).ToArray())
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
