' Binds a UdpClient to the given local address and port and receives datagrams one at a time on a
' BackgroundWorker, raising UDPReceivedEvent for each. The completion handler restarts the worker
' after every datagram, so receiving continues until UDPClose clears m_Udp or an error stops it.
' Failures are reported through UDPExceptionEvent with code 0 from Init, 99 from receiving and 999
' from closing.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.ComponentModel
Public Class ClsUdp
    Private m_Udp As UdpClient
    Private m_BWReceive As BackgroundWorker

    Public Event UDPReceivedEvent(receivedBytes() As Byte)
    Public Event UDPExceptionEvent(ByVal errorCode As Integer, ByVal errorMsg As String)
    Public Property IP As String
    Public Property Port As Integer

    Public Sub New()

    End Sub
    Public Sub New(ip As String, port As Integer)
        Me.New
        Init(ip, port)
    End Sub

    Public Sub Init(ip As String, port As Integer)
        Try
            Me.IP = ip
            Me.Port = port
            ' IPAddress.Parse throws on a malformed address, which surfaces as code 0 and leaves
            ' no worker running.
            m_Udp = New UdpClient(New IPEndPoint(IPAddress.Parse(ip), port))
            ' Needed for BroadcastSend, which targets the broadcast address.
            m_Udp.EnableBroadcast = True

            m_BWReceive = New BackgroundWorker
            m_BWReceive.WorkerSupportsCancellation = True
            AddHandler m_BWReceive.DoWork, AddressOf m_BWReceive_DoWork
            AddHandler m_BWReceive.RunWorkerCompleted, AddressOf m_BWReceive_RunWorkerCompleted
            m_BWReceive.RunWorkerAsync()

        Catch ex As Exception
            RaiseEvent UDPExceptionEvent(0, ex.Message)
        End Try
    End Sub

    Private Sub m_BWReceive_DoWork(sender As Object, e As DoWorkEventArgs)
        ' Cancellation is checked only before the blocking Receive; once blocked, only closing the
        ' socket ends the wait.
        If m_BWReceive.CancellationPending = True Then
            e.Cancel = True
        Else
            If m_Udp IsNot Nothing Then
                Try
                    ' VB passes the new endpoint as a temporary, so the sender's address filled in
                    ' by Receive is discarded.
                    Dim rcv() As Byte = m_Udp.Receive(New IPEndPoint(IPAddress.Any, Me.Port))
                    e.Result = rcv
                Catch ex As Exception
                    ' The exception thrown because UDPClose closed the socket becomes a
                    ' cancellation, so no error event follows.
                    If m_BWReceive.CancellationPending = True Then
                        e.Cancel = True
                    Else
                        Throw
                    End If
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on the thread that started the worker when it has a synchronization context, such as
    ''' the UI thread. A receive error without cancellation is reported as code 99, and the worker
    ''' is not started again.
    ''' </summary>
    Private Sub m_BWReceive_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        Try
            If e.Cancelled = False Then
                If e.Error IsNot Nothing Then Throw e.Error
                Dim res() As Byte = e.Result
                RaiseEvent UDPReceivedEvent(res)

                ' UDPClose sets m_Udp to Nothing, which stops the restart chain here.
                If m_Udp IsNot Nothing Then
                    m_BWReceive.RunWorkerAsync()
                End If
            End If
        Catch ex As Exception
            RaiseEvent UDPExceptionEvent(99, ex.Message)
        End Try

    End Sub

    Public Sub BroadcastSend(port As Integer, dgram() As Byte)
        m_Udp.Send(dgram, dgram.Length, New IPEndPoint(IPAddress.Broadcast, port))
    End Sub
    Public Sub UDPClose()
        ' Cancelling before closing lets the worker treat the resulting Receive exception as
        ' cancellation rather than an error.
        If m_BWReceive IsNot Nothing Then m_BWReceive.CancelAsync()

        If m_Udp IsNot Nothing Then
            Try
                m_Udp.Close()
                m_Udp.Dispose()
                m_Udp = Nothing
            Catch ex As Exception
                RaiseEvent UDPExceptionEvent(999, ex.Message)
            End Try
        End If
    End Sub

    Private Sub UDPListener()
        Try
            While True
                '不加特定IP, PORT將收所有封包
                Dim rcv() As Byte = m_Udp.Receive(New IPEndPoint(IPAddress.Any, Me.Port))

                RaiseEvent UDPReceivedEvent(rcv)
            End While
        Catch ex As Exception
            RaiseEvent UDPExceptionEvent(99, ex.Message)
        End Try
    End Sub

    Private Sub StartBroadcastUdpThread()
        Dim brdcast As New Threading.Thread(Sub() BroadcastUdp())
        brdcast.IsBackground = True
        brdcast.Start()
    End Sub
    Private Sub BroadcastUdp()

    End Sub

End Class
