Imports System.Threading
Imports SysLang
Imports SysNetwork

''' <summary>
''' Talks to the devices ("aids") over UDP: requests are broadcast from port 26177 of the chosen
''' local address to port 17166; a device answers the requests that carry its MAC (or the search,
''' which carries FF:FF:FF:FF:FF:FF) to the sender.
'''
''' Frame: AA 55 | IP (4: the target's in a request, the device's own in a reply) | MAC (6) |
''' data length (1) | command (1) | data | UInt16 sum of bytes 2 to length-3, high byte, low byte.
'''
''' Commands and their data (request / reply):
'''   10 search: - / IP, mask, gateway, dns (4 each), port (2)
'''   20 info: - / version major, minor, brightness (1), flash period in ms (2), name (ASCII)
'''   21 verify, 30 recover default, 31 save parameters, 35 restart: - / result (1, 0 = done)
'''   22 set-up: brightness (1), flash period (2), name / result
'''   33 network modify: new IP, mask, gateway (4 each) / result
'''   60 upgrade start: declared length (4), page count (2) / status (0 = accepted)
'''   61 upgrade page: page number (2), up to 128 bytes / status (0 = page taken)
'''   62 upgrade check: UInt16 sum of the firmware / status (0 = sum agrees), pages received (2)
'''   63 upgrade end: - / result: 0 success, 1 and 2 check error, 3 data length error, 4 timeout
''' Numbers of more than one byte are big-endian. A firmware file is its body's length (4 bytes,
''' big-endian) followed by the body.
''' </summary>
Public Class ClsAid

    Public Const LISTEN_PORT As Integer = 26177
    Public Const TARGET_PORT As Integer = 17166
    Public Const CMD_SEARCH As Byte = &H10
    Public Const CMD_INFO As Byte = &H20
    Public Const CMD_SETUP As Byte = &H22
    Public Const CMD_NETWORK_MODIFY As Byte = &H33
    Public Const CMD_RESTART As Byte = &H35
    Public Const CMD_UPGRADE_START As Byte = &H60
    Public Const CMD_UPGRADE_PAGE As Byte = &H61
    Public Const CMD_UPGRADE_CHECK As Byte = &H62
    Public Const CMD_UPGRADE_END As Byte = &H63
    Public Const PAGE_SIZE As Integer = 128
    Private Const UPGRADE_TIMEOUT As Integer = 3000

    Public Class ClsAidInfo
        Public Property MAC As String
        Public Property IP As String
        Public Property Version As String
        Public Property Brightness As Integer
        Public Property FlashPeriod As Integer
        Public Property Name As String
    End Class

    Public Event AidSoughtEvent(ByVal mac As String, ByVal ip As String, ByVal mask As String, ByVal gateway As String, ByVal dns As String, ByVal port As Integer)
    Public Event AidInfoParsedEvent(ByVal aidInfo As ClsAidInfo)
    Public Event AidResponseParsedEvent(ByRef mac As String, ByRef ip As String, ByRef msg As String)
    Public Event AidUdpSendEvent(ByVal targetmac As String, ByVal targetip As String, ByVal cmd As Byte, ByVal data() As Byte)
    Public Event AidUpgradeProgressEvent(ByVal mac As String, ByVal ip As String, ByVal total As Integer, ByVal progress As Integer, ByVal msg As String)
    Public Event AidUpgradeAffirmEvent(ByVal mac As String, ByVal ip As String, ByVal msg As String)
    Public Event AidUpgradeCheckEvent(ByVal mac As String, ByVal ip As String, ByVal msg As String)
    Public Event AidUpgradeResultEvent(ByVal mac As String, ByVal ip As String, ByVal result As Integer, ByVal msg As String)

    Private WithEvents m_Udp As ClsUdp
    Private m_LangWK As ClsLangWorker
    Private m_UdpError As String

    ' The upgrade under way: its device, body and next page. m_UpMac is Nothing when none runs.
    Private m_UpMac, m_UpIP As String
    Private m_UpBody() As Byte
    Private m_UpPages, m_UpNextPage As Integer
    Private m_UpTimer As Timer
    Private m_Context As SynchronizationContext

    Public Sub Init(ByVal langWK As ClsLangWorker)
        m_LangWK = langWK
        m_Context = SynchronizationContext.Current
    End Sub

    ''' <summary>Binds the local address; throws when it can't be bound.</summary>
    Public Sub AddUdpIP(ByVal ip As String)
        m_UdpError = Nothing
        m_Udp = New ClsUdp
        m_Udp.Init(ip, LISTEN_PORT)
        If m_UdpError IsNot Nothing Then Throw New Exception(m_UdpError)
    End Sub

    Private Sub m_Udp_UDPExceptionEvent(ByVal errorCode As Integer, ByVal errorMsg As String) Handles m_Udp.UDPExceptionEvent
        If errorCode = 0 Then m_UdpError = errorMsg
    End Sub

    Public Sub Close()
        StopUpgradeTimer()
        m_UpMac = Nothing
        If m_Udp IsNot Nothing Then m_Udp.UDPClose()
        m_Udp = Nothing
    End Sub

    Public Sub UdpAidSearch()
        UdpSend("FF:FF:FF:FF:FF:FF", "255.255.255.255", CMD_SEARCH, Nothing)
    End Sub

    ''' <summary>
    ''' Sends one command. The upgrade command takes the whole firmware file and starts the page
    ''' exchange.
    ''' </summary>
    Public Sub UdpSend(ByVal mac As String, ByVal ip As String, ByVal cmd As Byte, ByVal data() As Byte)
        If cmd = CMD_UPGRADE_START Then
            m_UpMac = mac
            m_UpIP = ip
            m_UpBody = data.Skip(4).ToArray()
            m_UpPages = (m_UpBody.Length + PAGE_SIZE - 1) \ PAGE_SIZE
            m_UpNextPage = 0
            data = data.Take(4).Concat({CByte(m_UpPages >> 8), CByte(m_UpPages And &HFF)}).ToArray()
            m_UpTimer = New Timer(AddressOf UpgradeTimedOut, Nothing, UPGRADE_TIMEOUT, Timeout.Infinite)
        End If
        Dim frame() As Byte = BuildFrame(mac, ip, cmd, data)
        m_Udp.BroadcastSend(TARGET_PORT, frame)
        RaiseEvent AidUdpSendEvent(mac, ip, cmd, frame)
    End Sub

    Public Sub AidNetworkModify(ByVal mac As String, ByVal ip As String, ByVal newip As String, ByVal newmask As String, ByVal newgateway As String)
        UdpSend(mac, ip, CMD_NETWORK_MODIFY, IPToBytes(newip).Concat(IPToBytes(newmask)).Concat(IPToBytes(newgateway)).ToArray())
    End Sub

    Public Sub AidRestart(ByVal mac As String, ByVal ip As String)
        UdpSend(mac, ip, CMD_RESTART, Nothing)
    End Sub

    Public Shared Function BuildFrame(ByVal mac As String, ByVal ip As String, ByVal cmd As Byte, ByVal data() As Byte) As Byte()
        If data Is Nothing Then data = New Byte() {}
        Dim frame(data.Length + 15) As Byte
        frame(0) = &HAA
        frame(1) = &H55
        IPToBytes(ip).CopyTo(frame, 2)
        MacToBytes(mac).CopyTo(frame, 6)
        frame(12) = CByte(data.Length)
        frame(13) = cmd
        data.CopyTo(frame, 14)
        Dim sum As UInt16 = CheckSum(frame)
        frame(frame.Length - 2) = CByte(sum >> 8)
        frame(frame.Length - 1) = CByte(sum And &HFF)
        Return frame
    End Function

    Private Shared Function CheckSum(ByVal frame() As Byte) As UInt16
        Dim sum As Integer = 0
        For index As Integer = 2 To frame.Length - 3
            sum = (sum + frame(index)) And &HFFFF
        Next
        Return CUShort(sum)
    End Function

    ''' <summary>Header, length and checksum of a received frame.</summary>
    Public Shared Function CheckFrame(ByVal frame() As Byte) As Boolean
        If frame Is Nothing OrElse frame.Length < 16 Then Return False
        If frame(0) <> &HAA OrElse frame(1) <> &H55 OrElse frame(12) + 16 <> frame.Length Then Return False
        Dim sum As UInt16 = CheckSum(frame)
        Return frame(frame.Length - 2) = CByte(sum >> 8) AndAlso frame(frame.Length - 1) = CByte(sum And &HFF)
    End Function

    Private Sub m_Udp_UDPReceivedEvent(ByVal receivedBytes() As Byte) Handles m_Udp.UDPReceivedEvent
        If Not CheckFrame(receivedBytes) Then Exit Sub
        Dim ip As String = GetIPFormat(receivedBytes, 2)
        Dim mac As String = GetMacFormat(receivedBytes, 6)
        Dim cmd As Byte = receivedBytes(13)
        Dim msg As String = ""
        Select Case cmd
            Case CMD_SEARCH
                RaiseEvent AidSoughtEvent(mac, GetIPFormat(receivedBytes, 14), GetIPFormat(receivedBytes, 18), GetIPFormat(receivedBytes, 22), GetIPFormat(receivedBytes, 26), receivedBytes(30) * 256 + receivedBytes(31))
            Case CMD_INFO
                Dim info As New ClsAidInfo
                info.MAC = mac
                info.IP = ip
                info.Version = receivedBytes(14) & "." & receivedBytes(15)
                info.Brightness = receivedBytes(16)
                info.FlashPeriod = receivedBytes(17) * 256 + receivedBytes(18)
                info.Name = Text.Encoding.ASCII.GetString(receivedBytes, 19, receivedBytes(12) - 5)
                RaiseEvent AidInfoParsedEvent(info)
            Case CMD_UPGRADE_START To CMD_UPGRADE_END
                UpgradeReply(mac, ip, cmd, receivedBytes)
            Case Else
                ParseAidResponseData(m_LangWK.GetUnit("sysaid").GetUnit("msgs"), receivedBytes, ip, mac, cmd, msg)
                RaiseEvent AidResponseParsedEvent(mac, ip, msg)
                ' Network modify and restart change what a search finds.
                If cmd = CMD_NETWORK_MODIFY OrElse cmd = CMD_RESTART Then UdpAidSearch()
        End Select
    End Sub

    ''' <summary>
    ''' The device's IP and MAC, and the reply text: the command's text under sysaid\msgs (unit
    ''' "cXX", XX the command in hex) and whether the device did it.
    ''' </summary>
    Public Sub ParseAidResponseData(ByVal langUnit As ClsLangUnit, ByVal bytes() As Byte, ByRef ip As String, ByRef mac As String, ByVal cmd As Byte, ByRef msg As String)
        ip = GetIPFormat(bytes, 2)
        mac = GetMacFormat(bytes, 6)
        Dim cmdUnit As ClsLangUnit = langUnit.GetUnit("c" & Hex(cmd).PadLeft(2, "0"c))
        Dim done As Boolean = bytes(12) = 0 OrElse bytes(14) = 0
        msg = If(cmdUnit Is Nothing, langUnit.GetUnit("unknown").GetText() & " " & Hex(cmd), cmdUnit.GetText()) & ": " & langUnit.GetUnit(If(done, "done", "failed")).GetText()
    End Sub

    Private Sub UpgradeReply(ByVal mac As String, ByVal ip As String, ByVal cmd As Byte, ByVal bytes() As Byte)
        If m_UpMac Is Nothing OrElse mac <> m_UpMac Then Exit Sub
        Dim texts As ClsLangUnit = m_LangWK.GetUnit("sysaid").GetUnit("msgs").GetUnit("upgrade")
        Dim status As Integer = bytes(14)
        m_UpTimer.Change(UPGRADE_TIMEOUT, Timeout.Infinite)
        Select Case cmd
            Case CMD_UPGRADE_START
                If status <> 0 Then
                    FinishUpgrade(3)
                    Exit Sub
                End If
                RaiseEvent AidUpgradeAffirmEvent(mac, ip, texts.GetUnit("affirm").GetText())
                SendNextPage()
            Case CMD_UPGRADE_PAGE
                If status <> 0 Then
                    FinishUpgrade(1)
                    Exit Sub
                End If
                m_UpNextPage += 1
                RaiseEvent AidUpgradeProgressEvent(mac, ip, m_UpPages, m_UpNextPage, texts.GetUnit("progress").GetText() & " " & m_UpNextPage & "/" & m_UpPages)
                SendNextPage()
            Case CMD_UPGRADE_CHECK
                Dim pages As Integer = bytes(15) * 256 + bytes(16)
                RaiseEvent AidUpgradeCheckEvent(mac, ip, texts.GetUnit(If(status = 0, "checked", "checkerror")).GetText() & " (" & pages & ")")
                UdpSend(mac, ip, CMD_UPGRADE_END, Nothing)
            Case CMD_UPGRADE_END
                FinishUpgrade(status)
        End Select
    End Sub

    Private Sub SendNextPage()
        If m_UpNextPage < m_UpPages Then
            Dim page() As Byte = m_UpBody.Skip(m_UpNextPage * PAGE_SIZE).Take(PAGE_SIZE).ToArray()
            UdpSend(m_UpMac, m_UpIP, CMD_UPGRADE_PAGE, New Byte() {CByte(m_UpNextPage >> 8), CByte(m_UpNextPage And &HFF)}.Concat(page).ToArray())
        Else
            Dim sum As Integer = m_UpBody.Sum(Function(b) CInt(b)) And &HFFFF
            UdpSend(m_UpMac, m_UpIP, CMD_UPGRADE_CHECK, New Byte() {CByte(sum >> 8), CByte(sum And &HFF)})
        End If
    End Sub

    Private Sub FinishUpgrade(ByVal result As Integer)
        Dim mac As String = m_UpMac, ip As String = m_UpIP
        StopUpgradeTimer()
        m_UpMac = Nothing
        RaiseEvent AidUpgradeResultEvent(mac, ip, result, m_LangWK.GetUnit("sysaid").GetUnit("msgs").GetUnit("upgrade").GetUnit("result" & result).GetText())
    End Sub

    Private Sub StopUpgradeTimer()
        If m_UpTimer IsNot Nothing Then m_UpTimer.Dispose()
        m_UpTimer = Nothing
    End Sub

    ''' <summary>No reply in time: result 4, raised on the thread that called Init where it has a context.</summary>
    Private Sub UpgradeTimedOut(ByVal state As Object)
        If m_Context IsNot Nothing Then
            m_Context.Post(Sub(s) If m_UpMac IsNot Nothing Then FinishUpgrade(4), Nothing)
        ElseIf m_UpMac IsNot Nothing Then
            FinishUpgrade(4)
        End If
    End Sub
End Class
