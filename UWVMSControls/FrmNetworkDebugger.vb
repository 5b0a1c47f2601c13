Imports SysNetwork
Imports SysNetwork.ModNetwork

''' <summary>
''' The program's screen for SysNetwork: a TCP client (Normal or Custom mode), UDP bind, broadcast
''' and receive, and a ping. Everything received, and every error, goes to CTxtReceived.
''' </summary>
Public Class FrmNetworkDebugger

    ''' <summary>
    ''' Both fields are declared WithEvents, so assigning a new object moves every Handles handler
    ''' below onto it, and assigning Nothing detaches them.
    ''' </summary>
    Private WithEvents m_Tcp As ClsTcpClient
    Private WithEvents m_Udp As ClsUdp
    ''' <summary>
    ''' Lets AddLine queue itself onto the form's thread when an event arrives from another thread.
    ''' </summary>
    Private Delegate Sub AddLineDelegate(ByVal line As String)

    ''' <summary>
    ''' Init must run before the form is used: CustomMode compares the combo's selected value
    ''' against these enum names, and SetLang fills every caption.
    ''' </summary>
    Public Sub Init()
        CCboMode.Items.Clear()
        CCboMode.AddItem("Normal", ClsTcpClient.TcpClientModeEnum.Normal.ToString, -1)
        CCboMode.AddItem("Custom", ClsTcpClient.TcpClientModeEnum.Custom.ToString, -1)
        CCboMode.SelectedIndex = 0
        SetLang()
    End Sub

    Public Sub SetLang()
        Text = LangText("Title")
        ' Each button's text is looked up under its own control Name, so renaming a control needs
        ' a language unit of the new name.
        For Each ctl As Control In {BtnConnect, BtnClose, BtnTcpSend, BtnPing, BtnBind, BtnUdpClose, BtnBroadcast}
            ctl.Text = LangText(ctl.Name)
        Next
        For Each box As SysAppCtl.CtlBaseWithCaption In {CTxtRemoteIP, CTxtRemotePort, CCboMode, CTxtLocalIP, CTxtLocalPort, CTxtBroadcastPort, CTxtSend, CTxtReceived}
            box.CaptionL = LangText(box.Name)
        Next
    End Sub

    Private Function LangText(ByVal unitName As String) As String
        ' Every lookup goes through the units uwvmscontrols, then FrmNetworkDebugger, then the
        ' unit named by the caller.
        Return G_LangWK.GetUnit("uwvmscontrols").GetUnit("FrmNetworkDebugger").GetUnit(unitName).GetText()
    End Function

    Private Sub AddLine(ByVal line As String)
        ' Socket events may be raised off the UI thread. Invoke calls AddLine again on the form's
        ' thread, where InvokeRequired is False, and waits for it to finish.
        If InvokeRequired Then
            Invoke(New AddLineDelegate(AddressOf AddLine), line)
        Else
            CTxtReceived.Text &= line & vbCrLf
        End If
    End Sub

    Private ReadOnly Property CustomMode As Boolean
        Get
            ' True only when the selected value is the string "Custom" that Init stored.
            Return CCboMode.SelectedValue = ClsTcpClient.TcpClientModeEnum.Custom.ToString
        End Get
    End Property

    Private Sub BtnConnect_Click(sender As Object, e As EventArgs) Handles BtnConnect.Click
        Try
            ' Val reads the leading number of the port text: "8080x" gives 8080 and an empty box
            ' gives 0. CInt then rounds, so "80.6" gives 81.
            m_Tcp = New ClsTcpClient(CTxtRemoteIP.Text, CInt(Val(CTxtRemotePort.Text)), If(CustomMode, ClsTcpClient.TcpClientModeEnum.Custom, ClsTcpClient.TcpClientModeEnum.Normal))
            ' Normal mode reads in the background; Custom mode reads its reply inside each exchange.
            If Not CustomMode Then m_Tcp.Init()
            AddLine("TCP " & LangText("connected") & " " & CTxtRemoteIP.Text & ":" & CTxtRemotePort.Text)
        Catch ex As Exception
            ' Clearing the field means a later Normal-mode send does nothing instead of using a
            ' half-built client.
            m_Tcp = Nothing
            AddLine("TCP " & LangText("error") & ": " & ex.Message)
        End Try
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        ' Clearing m_Tcp also detaches its events, so nothing more is logged from the closed
        ' client.
        If m_Tcp IsNot Nothing Then m_Tcp.Close()
        m_Tcp = Nothing
        AddLine("TCP " & LangText("closed"))
    End Sub

    ''' <summary>
    ''' A Custom exchange ends its connection, so each one connects anew.
    ''' </summary>
    Private Sub BtnTcpSend_Click(sender As Object, e As EventArgs) Handles BtnTcpSend.Click
        Try
            If CustomMode Then
                ' Replacing m_Tcp here also rebinds the WithEvents handlers to the new client.
                m_Tcp = New ClsTcpClient(CTxtRemoteIP.Text, CInt(Val(CTxtRemotePort.Text)), ClsTcpClient.TcpClientModeEnum.Custom)
                Dim reply() As Byte = Nothing
                ' The reply array is passed by reference for Send to fill; it stays Nothing if
                ' Send sets nothing, which the next line handles.
                m_Tcp.Send(StringToBytes(CTxtSend.Text), ClsTcpClient.TcpClientCommandEnum.CMD_BYTE, reply)
                AddLine("TCP < " & If(reply Is Nothing, "", BytesToString(reply)))
            ElseIf m_Tcp IsNot Nothing Then
                m_Tcp.Send(StringToBytes(CTxtSend.Text))
            End If
        Catch ex As Exception
            AddLine("TCP " & LangText("error") & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Raised by Normal mode's background reading; AddLine moves the text onto the UI thread.
    ''' </summary>
    Private Sub m_Tcp_TcpReceivedEvent(receivedBytes() As Byte) Handles m_Tcp.TcpReceivedEvent
        AddLine("TCP < " & BytesToString(receivedBytes))
    End Sub

    Private Sub BtnPing_Click(sender As Object, e As EventArgs) Handles BtnPing.Click
        ' The result goes to LblPing rather than CTxtReceived, as the unit "online" or "offline".
        LblPing.Text = CTxtRemoteIP.Text & ": " & LangText(If(CheckDeviceOnline(CTxtRemoteIP.Text), "online", "offline"))
    End Sub

    Private Sub BtnBind_Click(sender As Object, e As EventArgs) Handles BtnBind.Click
        ' An earlier binding is closed before the new object replaces it, and that replacement
        ' moves the event handlers to the new object.
        If m_Udp IsNot Nothing Then m_Udp.UDPClose()
        m_Udp = New ClsUdp
        m_Udp.Init(CTxtLocalIP.Text, CInt(Val(CTxtLocalPort.Text)))
        AddLine("UDP " & LangText("bound") & " " & CTxtLocalIP.Text & ":" & CTxtLocalPort.Text)
    End Sub

    Private Sub BtnUdpClose_Click(sender As Object, e As EventArgs) Handles BtnUdpClose.Click
        If m_Udp IsNot Nothing Then m_Udp.UDPClose()
        m_Udp = Nothing
        AddLine("UDP " & LangText("closed"))
    End Sub

    Private Sub BtnBroadcast_Click(sender As Object, e As EventArgs) Handles BtnBroadcast.Click
        Try
            ' With no binding m_Udp is Nothing, so the call throws and the Catch reports it as a
            ' UDP error.
            m_Udp.BroadcastSend(CInt(Val(CTxtBroadcastPort.Text)), StringToBytes(CTxtSend.Text))
        Catch ex As Exception
            AddLine("UDP " & LangText("error") & ": " & ex.Message)
        End Try
    End Sub

    Private Sub m_Udp_UDPReceivedEvent(receivedBytes() As Byte) Handles m_Udp.UDPReceivedEvent
        ' A Nothing payload is ignored rather than logged as an empty line.
        If receivedBytes IsNot Nothing Then AddLine("UDP < " & BytesToString(receivedBytes))
    End Sub

    Private Sub m_Udp_UDPExceptionEvent(errorCode As Integer, errorMsg As String) Handles m_Udp.UDPExceptionEvent
        AddLine("UDP " & LangText("error") & " " & errorCode & ": " & errorMsg)
    End Sub

    ''' <summary>
    ''' Both sockets are closed on the way out. The fields are left as they are because the form is
    ''' going away.
    ''' </summary>
    Private Sub FrmNetworkDebugger_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If m_Tcp IsNot Nothing Then m_Tcp.Close()
        If m_Udp IsNot Nothing Then m_Udp.UDPClose()
    End Sub
End Class
