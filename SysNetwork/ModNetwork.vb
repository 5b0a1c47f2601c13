' Shared definitions for the socket code: two sets of protocol constants and small helpers. The
' SOCKET_MSG_ and SOCKET_SEND_ strings are markers that each end with ChrW(31), while the NET_
' constants describe the fixed-width frames built by ClsTcpClient in Custom mode. The helpers
' convert between strings and UTF-8 bytes and test whether a host answers a ping.
Imports System.Net.NetworkInformation
Public Module ModNetwork
    '訊息流程
    'client open
    'server 接收到加入server清單
    'client send message
    'server push client 的訊息,推送返回給client(給機台和MES)
    'client 接收返回值
    'client close 關閉
    'server 接收到移除server清單
    '-------------------------------
    '連線方式
    'server 送&回應(buffer)
    'client 送&回應(buffer)
    '1.結尾結束
    Public Structure SocketMsgStructure
        Public socket As ClsTcpClient
        Public ip As String
        Public port As Integer
        Public msg As String
        Public bytes As Byte()
    End Structure
    Public Structure TransferProgressStructure
        Public transferredBytes As Integer
        Public totalBytes As Integer
        Public chkCode As String
    End Structure

    Public Const SOCKET_MSG_BUFF_SIZE As Integer = 1024
    Public Const SOCKET_MSG_TIMEOUT As Integer = 60000
    Public Const SOCKET_MSG_HEARTBEAT As String = ChrW(7) & ChrW(31)
    Public Const SOCKET_MSG_ISALIVE As String = "MSG_ISALIVE"
    Public Const SOCKET_MSG_TRUE As String = "1" & ChrW(31)
    Public Const SOCKET_MSG_FALSE As String = "0" & ChrW(31)
    Public Const SOCKET_MSG_SP As String = "SP" & ChrW(31)
    Public Const SOCKET_MSG_FILE As String = ChrW(28) & ChrW(31)
    Public Const SOCKET_MSG_NULL As String = vbNullChar
    Public Const SOCKET_MSG_RECEIVED As String = ChrW(6) & ChrW(31)

    Public Const SOCKET_MSG_CHK_CODE_LENGTH As Integer = 6
    Public Const SOCKET_MSG_CHK_CODE_STRING As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
    Public Const SOCKET_MSG_DELIMITER As String = "|" & ChrW(31)
    Public Const SOCKET_SEND_START As String = ChrW(2) & ChrW(31)
    Public Const SOCKET_SEND_END As String = ChrW(3) & ChrW(31)
    Public Const SOCKET_SEND_DELIMITER As String = ChrW(30) & ChrW(31)

    ''' <summary>
    ''' A data frame is 30 bytes of head plus 994 payload bytes; ClsTcpClient derives the payload
    ''' size as this minus 30.
    ''' </summary>
    Public Const NET_MSG_BUFF_SIZE As Integer = 1024
    ''' <summary>
    ''' Action codes start at this index, which matches the prefix length only when the header given
    ''' to ClsTcpClient is two characters.
    ''' </summary>
    Public Const NET_MSG_PREFIX_LEN As Integer = 16
    ''' <summary>
    ''' Width of the hex length fields in data frames.
    ''' </summary>
    Public Const NET_MSG_DATA_LEN As Integer = 6
    Public Const NET_MSG_ACT_LEN As Integer = 2

    ''' <summary>
    ''' Action codes are compared as two-character strings; "00" also marks data frames in the
    ''' custom exchange.
    ''' </summary>
    Public Const NET_ACT_NUL As String = "00" 'NUL ＊忙碌中
    Public Const NET_ACT_SOH As String = "01" 'SOH ＊設定工作站狀態
    Public Const NET_ACT_STX As String = "02" 'STX 開始傳送 傳送賽程
    Public Const NET_ACT_ETX As String = "03" '(未使用)
    Public Const NET_ACT_EOT As String = "04" '傳送結束
    Public Const NET_ACT_ENQ As String = "05"
    Public Const NET_ACT_ACK As String = "06" 'ACK 資料已成功傳送
    Public Const NET_ACT_NAK As String = "21" 'NAK否定 傳送失敗
    Public Const NET_ACT_ETB As String = "23"
    Public Const NET_ACT_CAN As String = "24"
    Public Const NET_ACT_FS As String = "28"
    Public Const NET_ACT_GS As String = "35"
    Public Const NET_ACT_RS As String = "30"
    Public Const NET_ACT_US As String = "31"

    Public Sub Main()
        ' Runs a message loop on this thread with no form, until Application.Exit is called.
        Application.Run()
    End Sub

    Public Function StringToBytes(ByVal msg As String) As Byte()
        Return Text.Encoding.UTF8.GetBytes(msg)
    End Function
    Public Function BytesToString(ByVal bytes() As Byte) As String
        Dim msg As String = Text.Encoding.UTF8.GetString(bytes)
        ' Removes every NUL, so zero padding from fixed-size receive buffers disappears, along
        ' with any NUL inside the text.
        msg = Replace(msg, vbNullChar, "")
        Return msg
    End Function

    ''' <summary>
    ''' 檢測IP是否有效
    ''' </summary>
    Public Function CheckDeviceOnline(ByVal deviceIP As String) As Boolean
        ' Create Ping IntanceModule
        Dim pingSender As New Ping()
        ' Create Ping Option
        Dim options As New PingOptions()
        options.DontFragment = True
        ' Set Data to send
        Dim data As String = "Ping test data"
        Dim buffer As Byte() = System.Text.Encoding.ASCII.GetBytes(data)
        ' Set TimeOut
        Dim timeout As Integer = 1000
        ' Send Ping Click
        Try
            ' Any exception, such as an unresolvable host name, returns False; a timeout or
            ' unreachable host gives a non-Success status.
            Dim reply As PingReply = pingSender.Send(deviceIP, timeout, buffer, options)
            Return reply.Status = IPStatus.Success
        Catch ex As Exception
            Return False
        Finally
            ' Runs after either Return, so the Ping is disposed on every path.
            pingSender.Dispose()
        End Try


    End Function


End Module
