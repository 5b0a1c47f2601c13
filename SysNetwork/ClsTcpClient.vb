' Wraps a TcpClient that either sends raw bytes or, in Custom mode, runs a framed exchange with
' the host. The framed exchange goes ENQ with the command, then STX, then the payload as 1024-byte
' data frames, then EOT, after which the host may stream reply data back. Every frame starts with
' a 16-character prefix from GenPrefix, followed by a two-character action code that
' AnalysisPrefix exposes for the reply checks. Init starts a background thread that reads the same
' socket as Receive and CustomSend, so whichever reads first consumes the bytes.
Imports System.Text
Public Class ClsTcpClient

    Public Enum TcpClientCommandEnum
        CMD_BYTE
        CMD_STRING
        CMD_FILE
        CMD_SP
    End Enum

    Public Enum TcpClientModeEnum
        [Normal]
        Custom
    End Enum

    Public Event TcpReceivedEvent(receivedBytes() As Byte)

    Private m_Tcp As System.Net.Sockets.TcpClient
    Private m_Prefix As String
    Private m_PrefixHeader As String

    Public Property TcpClientMode As TcpClientModeEnum
    Public Property IP As String
    Public Property Port As Integer

    Public ReadOnly Property Connected As Boolean
        Get
            Return m_Tcp.Connected
        End Get
    End Property

    Public Property ReceiveBufferSize As Integer
        Get
            Return m_Tcp.ReceiveBufferSize
        End Get
        Set(value As Integer)
            m_Tcp.ReceiveBufferSize = value
        End Set
    End Property

    ''' <summary>
    ''' 建構函式
    ''' </summary>
    ''' <param name="mode">TCP CLIENT 模式</param>
    ''' <param name="header">自定協定套件檔頭(預設為"XX")</param>
    Public Sub New(Optional ByVal mode As TcpClientModeEnum = TcpClientModeEnum.Normal, Optional header As String = "XX")
        Me.TcpClientMode = mode
        Me.m_PrefixHeader = header
        Me.m_Tcp = New System.Net.Sockets.TcpClient
    End Sub
    Public Sub New(hostname As String, port As Integer, Optional ByVal mode As TcpClientModeEnum = TcpClientModeEnum.Normal, Optional header As String = "XX")
        Me.New(mode, header)
        ' Connects at once; a failed connect throws out of the constructor.
        Connect(hostname, port)
    End Sub

    Public Sub Init()
        ReceiveBufferSize = 128

        ' Call after Connect: on an unconnected socket the thread's first Receive throws and the
        ' thread ends without notice.
        StartTCPListener()
    End Sub

    Public Sub Connect(ip As String, port As Integer)
        m_Tcp.Connect(ip, port)
    End Sub

    Public Sub Send(buffer() As Byte)
        If Me.TcpClientMode = TcpClientModeEnum.Custom Then
            ' No reply buffer is passed here, so data returned by the host is discarded.
            CustomSend(buffer, TcpClientCommandEnum.CMD_BYTE, Nothing)
        Else
            m_Tcp.Client.Send(buffer)
        End If
    End Sub
    ''' <summary>
    ''' Uses the custom framing whatever TcpClientMode is; rcvbuffer is set only when the host's
    ''' reply ends with EOT.
    ''' </summary>
    Public Sub Send(buffer() As Byte, ByVal cmd As TcpClientCommandEnum, Optional ByRef rcvbuffer() As Byte = Nothing)
        CustomSend(buffer, cmd, rcvbuffer)
    End Sub

    ''' <summary>
    ''' 取得傳入的二進位數值
    ''' </summary>
    ''' <returns>傳入的位元組數</returns>
    Public Function Receive(ByRef buffer() As Byte) As Integer
        Return m_Tcp.Client.Receive(buffer)
    End Function
    Public Sub Close()
        ' Closing the socket makes a blocked listener Receive throw, which ends the listener
        ' thread.
        If m_Tcp.Client IsNot Nothing Then m_Tcp.Client.Close()
        m_Tcp.Close()
    End Sub

    Private Sub StartTCPListener()
        Dim tcpListener As New Threading.Thread(AddressOf Me.TCPListener)
        tcpListener.IsBackground = True
        tcpListener.Start()
    End Sub
    Private Sub TCPListener()
        ' Any exception, including the one raised when Close disposes the socket, ends the thread
        ' silently.
        Try
            While True
                Dim buffer(128 - 1) As Byte
                Dim count As Integer = m_Tcp.Client.Receive(buffer)
                '回傳值為 0 代表客戶端已中斷連接
                If count = 0 Then Exit While

                RaiseEvent TcpReceivedEvent(buffer)
            End While
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CloseTCPListener()

    End Sub

    Private Function AnalysisPrefix(data() As Byte) As String
        Dim prefix(30 - 1) As Byte
        ' The 30 bytes are the prefix, the action code at index 16 and the 12-character field.
        Buffer.BlockCopy(data, 0, prefix, 0, 30)
        Return Encoding.UTF8.GetString(prefix)
    End Function

    Private Sub CustomSend(ByVal data() As Byte, ByVal cmd As TcpClientCommandEnum, ByRef rcvbuffer() As Byte)
        ' One prefix is made per exchange and reused in every frame, including the data frames.
        m_Prefix = GenPrefix(Now)

        ' The ENQ frame is 32 bytes: prefix, "05", twelve zeros and the command as two hex digits,
        ' e.g. CMD_SP (3) gives "03".
        Dim snd() As Byte = Encoding.UTF8.GetBytes(m_Prefix & NET_ACT_ENQ & "".PadLeft(12, "0") & Hex(CByte(cmd)).PadLeft(2, "0"))
        '送工作站封包
        m_Tcp.Client.Send(snd)
        '等待回應
        Receive(snd)

        ' Replies are read into the array that held the sent frame, so at most 32 bytes arrive
        ' here and 30 later; if this reply is not ACK nothing more is sent and the connection
        ' stays open.
        Dim ans As String = AnalysisPrefix(snd)
        If ans.Substring(NET_MSG_PREFIX_LEN, NET_MSG_ACT_LEN) = NET_ACT_ACK Then

            '送 HOST STX
            snd = Encoding.UTF8.GetBytes(m_Prefix & NET_ACT_STX & "".PadLeft(12, "0"))
            '送封包
            m_Tcp.Client.Send(snd)
            Receive(snd) 'STX res

            ans = AnalysisPrefix(snd)
            If ans.Substring(NET_MSG_PREFIX_LEN, NET_MSG_ACT_LEN) = NET_ACT_ACK Then
                '送資料封包
                Dim pkgs As Dictionary(Of Integer, Byte()) = GenDataUnits(data)

                ' Keys run 0 to Count-1 in build order, so frames go out in payload order with no
                ' reply awaited between them.
                For i As Integer = 0 To pkgs.Count - 1
                    snd = pkgs(i)
                    m_Tcp.Client.Send(snd)
                Next

                '送 HOST EOT
                snd = Encoding.UTF8.GetBytes(m_Prefix & NET_ACT_EOT & "".PadLeft(12, "0"))
                '送封包
                m_Tcp.Client.Send(snd)
                Receive(snd)

                ans = AnalysisPrefix(snd)
                ' Only an ENQ from the host opens the reply phase; any other answer skips to the
                ' closing EOT, after which the TcpClient is closed and cannot be reconnected.
                If ans.Substring(NET_MSG_PREFIX_LEN, NET_MSG_ACT_LEN) = NET_ACT_ENQ Then
                    '接收&返回數據
                    Dim dataLen As Integer = NET_MSG_BUFF_SIZE - 30
                    Dim received() As Byte = Nothing

                    '送 ACK
                    snd = Encoding.UTF8.GetBytes(m_Prefix & NET_ACT_ACK & "".PadLeft(12, "0"))
                    '送EOT返回二進制流數據
                    '送封包
                    m_Tcp.Client.Send(snd)
                    Receive(snd) 'STX res

                    ans = AnalysisPrefix(snd)
                    If ans.Substring(NET_MSG_PREFIX_LEN, NET_MSG_ACT_LEN) = NET_ACT_STX Then
                        '送EOT後,接收串流數據
                        Do
                            ' Each frame is read whole even when it arrives in parts: the 30-byte
                            ' head, then a data packet's payload. Fewer bytes mean the host closed
                            ' the connection.
                            Dim reader As New IO.BinaryReader(m_Tcp.GetStream())
                            snd = reader.ReadBytes(30)
                            If snd.Length = 30 AndAlso Encoding.UTF8.GetString(snd, NET_MSG_PREFIX_LEN, NET_MSG_ACT_LEN) = "00" Then snd = snd.Concat(reader.ReadBytes(dataLen)).ToArray()
                            ' Any other length, such as a short head or a truncated data frame,
                            ' ends the loop with rcvbuffer unchanged.
                            If snd.Length <> 30 AndAlso snd.Length <> NET_MSG_BUFF_SIZE Then Exit Do

                            ans = AnalysisPrefix(snd) '封包前段為回應封包前段
                            ' Frames whose action is neither "00" nor EOT get no answer and the
                            ' loop reads on.
                            If ans.Substring(NET_MSG_PREFIX_LEN, NET_MSG_ACT_LEN) = "00" Then
                                If received Is Nothing Then
                                    ReDim received(dataLen - 1)
                                Else
                                    ' Grows by a full 994 bytes per frame, so the result's length
                                    ' is always a multiple of 994 and the last frame's zero
                                    ' padding is kept; the head's length fields are not read.
                                    ReDim Preserve received(received.Length + dataLen - 1)
                                End If
                                ' Payload starts at offset 30 (1024 - 994) in the frame and fills
                                ' the 994 bytes just added.
                                Buffer.BlockCopy(snd, NET_MSG_BUFF_SIZE - dataLen, received, received.Length - dataLen, dataLen)
                                '送 ACK
                                snd = Encoding.UTF8.GetBytes(m_Prefix & NET_ACT_ACK & "".PadLeft(12, "0"))
                                '送封包
                                m_Tcp.Client.Send(snd)
                            ElseIf ans.Substring(NET_MSG_PREFIX_LEN, NET_MSG_ACT_LEN) = NET_ACT_EOT Then '送EOT則跳出迴圈
                                rcvbuffer = received
                                Exit Do
                            End If
                        Loop
                    End If
                End If

                '送 HOST EOT
                snd = Encoding.UTF8.GetBytes(m_Prefix & NET_ACT_EOT & "".PadLeft(12, "0"))
                '送封包
                m_Tcp.Client.Send(snd)

                '關閉連線
                m_Tcp.Close()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Splits data into 1024-byte frames: prefix, "00", total length in six hex digits at bytes
    ''' 18-23, this frame's end offset in six hex digits at bytes 24-29, then up to 994 payload
    ''' bytes from byte 30, zero-padded. For 2000 bytes the ends are 0003E2, 0007C4 and 0007D0, the
    ''' last frame carrying 12 bytes. Empty data yields no frames.
    ''' </summary>
    Private Function GenDataUnits(data() As Byte) As Dictionary(Of Integer, Byte())
        Dim dataLen As Integer = NET_MSG_BUFF_SIZE - 30
        Dim pkg() As Byte

        Dim pkgs As New Dictionary(Of Integer, Byte())
        Dim offset As Long = 0
        Dim dl As Integer = data.Length
        Dim pre As String = m_Prefix & "00"

        pre &= Hex(dl).PadLeft(6, "0")

        '收集資料結構
        Do Until offset >= data.Length
            ReDim pkg(NET_MSG_BUFF_SIZE - 1)
            Encoding.UTF8.GetBytes(pre).CopyTo(pkg, 0)
            If offset + dataLen < data.Length Then
                Encoding.UTF8.GetBytes(Hex(offset + dataLen).PadLeft(6, "0")).CopyTo(pkg, 24)
                Buffer.BlockCopy(data, offset, pkg, 30, dataLen)
                offset += dataLen
            Else
                Encoding.UTF8.GetBytes(Hex(dl).PadLeft(6, "0")).CopyTo(pkg, 24)
                Buffer.BlockCopy(data, offset, pkg, 30, dl - offset)
                offset = dl
            End If
            pkgs.Add(pkgs.Count, pkg)
        Loop

        Return pkgs
    End Function

    ''' <summary>
    ''' Builds the prefix: header, days since the fixed base date in five hex digits, seconds since
    ''' midnight in five (at most 86399, 1517F), the two-digit checksum, then the two random values
    ''' as one hex digit each. With a two-character header this totals 16 characters, matching
    ''' NET_MSG_PREFIX_LEN.
    ''' </summary>
    Private Function GenPrefix(time As Date) As String

        Dim days As Long = DateDiff(DateInterval.Day, New Date(2000, 1, 1), time)
        Dim seconds As Long = time.Hour * 3600 + time.Minute * 60 + time.Second
        Dim rnds() As Integer = Nothing
        Dim checksum As String = GenChecksum(time, rnds)

        Return m_PrefixHeader & Hex(days).PadLeft(5, "0") & Hex(seconds).PadLeft(5, "0") & checksum & Hex(rnds(0)) & Hex(rnds(1))

    End Function
    ''' <summary>
    ''' 新增一個檢查碼
    ''' </summary>
    Private Function GenChecksum(time As Date, ByRef rnds() As Integer) As String
        '檢查碼機制
        Dim level(6 - 1) As Integer
        Dim checksum As Integer = 0
        ReDim rnds(2 - 1)
        Randomize()
        ' CInt rounds, so the divisor is 1 to 11 and never zero; the next value is also rounded on
        ' assignment, giving 0 to 15.
        rnds(0) = CInt(Rnd() * 10) + 1 ' 0~10 + 1
        rnds(1) = Rnd() * 15     '0~15

        ' Year, month and day are bucketed by 60, 4 and 7 rounding up, hour and minute by 2 and 5
        ' rounding down. Levels 34+2+3+6+8+30 give 83; with rnds 4 and 7, 83\4+7 = 27, returned as
        ' "1B".
        level(0) = time.Year \ 60
        If time.Year Mod 60 <> 0 Then level(0) += 1
        level(1) = time.Month \ 4
        If time.Month Mod 4 <> 0 Then level(1) += 1
        level(2) = time.Day \ 7
        If time.Day Mod 7 <> 0 Then level(2) += 1
        level(3) = time.Hour \ 2
        level(4) = time.Minute \ 5
        level(5) = time.Second

        For i As Integer = 0 To 6 - 1
            checksum += level(i)
        Next

        checksum = checksum \ rnds(0) + rnds(1)

        Return Hex(checksum).PadLeft(2, "0")

    End Function

End Class
