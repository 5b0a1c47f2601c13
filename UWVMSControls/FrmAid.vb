' Hosts the device tool window: it picks a local IPv4 address, opens a ClsAid UDP helper on it,
' and passes events between the device list (CtlAids1), the detail panel (CtlAid1), the helper and
' a response grid. Init must run before anything else, because it creates the shared G_LangWK that
' every label lookup, SetLang and ClsAid.Init use. BtnIPSelect.Tag is the connection flag: Nothing
' means disconnected, and any value means m_Aid is open. Helper and UDP callbacks may arrive off
' the UI thread, so grid and control updates are marshalled with Invoke when InvokeRequired.
Option Compare Text

Imports System.ComponentModel
Imports SysAppCtl.ModAppCtl
Imports SysLang
Imports SysUtility.ModUtility
Imports SysAid
Imports System.Net
Imports System.Runtime.InteropServices
Imports System.Text
Imports SysAppCtl

Public Class FrmAid

#Region "IP Select"

    Public Sub Init()

        '---Init IP Select---'
        Dim localIP As IPHostEntry = Dns.GetHostEntry(Dns.GetHostName)

        '---IP List---' 
        CCboIPSelect.Items.Clear()
        ' Only IPv4 addresses (family "InterNetwork") are listed; IPv6 and other families are
        ' skipped, so the list can be empty.
        For Each addr As IPAddress In localIP.AddressList
            If addr.AddressFamily.ToString() = "InterNetwork" Then CCboIPSelect.AddItem(addr.ToString(), addr.ToString(), -1)
        Next

        '---Select IP---'
        If CCboIPSelect.Items.Count > 0 Then CCboIPSelect.SelectedIndex = 0
        ' The first entry is selected before this as a fallback, and the saved IP then overrides
        ' it when the combo accepts that value.
        CCboIPSelect.SelectedValue = GetConfigValue("IP")
        G_Log.WriteLog("IP Select:" + CCboIPSelect.SelectedValue)
        ' Created only here, so SetLang, the language list and the child controls' Init calls all
        ' depend on this line having run first.
        G_LangWK = New ClsLangWorker(Application.StartupPath + "\lang.db")

        '---Init Aid List---'
        CtlAids1.Init(G_LangWK)
        CtlAids1.Enabled = False

        '---Init Aid Ctl---'
        CtlAid1.Init(G_LangWK)
        CtlAid1.Enabled = False

        '---Init Language List---'
        If ExistsFile(Application.StartupPath + "\UWVMSCONTROLS") Then

            ' The handler is detached while the list is refilled, so filling it cannot fire
            ' SetLang or rewrite the LANG config setting.
            RemoveHandler CCboLang.SelectedIndexChanged, AddressOf CCboLang_SelectedIndexChanged

            CCboLang.Items.Clear()
            For Each lang As ClsLang In G_LangWK.GetLangs()
                CCboLang.AddItem(lang.LangDesc, lang.LangID, -1)
            Next

            ' It is reattached before the saved language is selected, so that selection goes
            ' through CCboLang_SelectedIndexChanged: it sets CurrentLangID, relabels the form and
            ' saves LANG again.
            AddHandler CCboLang.SelectedIndexChanged, AddressOf CCboLang_SelectedIndexChanged

            '---Select lang---'
            Dim langID As String = GetConfigValue("LANG")
            ' A missing or non-numeric LANG setting falls back to the first language in the list,
            ' and nothing happens if the list is empty.
            If IsNumeric(langID) Then
                CCboLang.SelectedValue = langID
                G_Log.WriteLog("Lang Select:" + CCboLang.SelectedValue)
            Else
                If CCboLang.Items.Count > 0 Then
                    CCboLang.SelectedIndex = 0
                    G_Log.WriteLog("Lang Select:" + "Default")
                End If
            End If

        End If

        '---Tab Debug---'
        If TabDebug.TabPages.Contains(TpDebug) Then TabDebug.TabPages.Remove(TpDebug)

        '---Set Language---'
        SetLang()

        ' Starts the periodic window-icon and title check in TmrAid_Tick.
        TmrAid.Start()

    End Sub

    Private Sub CtlAids1_AidSearchEvent() Handles CtlAids1.AidSearchEvent

        m_Aid.UdpAidSearch()

    End Sub

    ''' <summary>
    ''' Handles a raw reply frame: bytes 0-1 must be AA 55, byte 12 is read as a length, byte 13 is
    ''' the command, and the last two bytes are a checksum.
    ''' </summary>
    Private Sub m_Udp_UDPReceivedEvent(ByVal receivedBytes() As Byte)

        Dim str As String = Encoding.UTF32.GetString(receivedBytes)

        Dim data_len As Long = 0
        Dim cmd As Byte = 0

        Dim modulus As UInt16 = 0

        Dim ip As String = ""
        Dim mac As String = ""
        Dim msg As String = ""
        ' Frames of 13 bytes or fewer are ignored, which guarantees that index 13 exists before it
        ' is read.
        If receivedBytes.Length > 13 Then

            data_len = CInt(receivedBytes(12))
            cmd = receivedBytes(13)

            If receivedBytes(0) <> &HAA Or receivedBytes(1) <> &H55 Then Exit Sub

            ' Sums bytes 2 through Length-3 into a UInt16, leaving out the two AA 55 header bytes
            ' and the two checksum bytes.
            For index As Integer = 2 To receivedBytes.Length - 2 - 1
                modulus += receivedBytes(index)
            Next
            ' The second-to-last byte must equal the sum's high byte; for example, a sum of 0x0312
            ' requires 0x03 here.
            If receivedBytes((receivedBytes.Length - 2)) <> CByte(modulus >> 8) Then Exit Sub
            ' The last byte is compared with the value rebuilt from the rightmost eight characters
            ' of Dec2Bin(modulus), and a mismatch drops the frame silently.
            If receivedBytes(receivedBytes.Length - 1) <> SysUtility.ClsUtility.Bin2Dec(Strings.Right(SysUtility.ClsUtility.Dec2Bin(modulus), 8)) Then Exit Sub

            Select Case cmd
                Case ClsAid.CMD_RESTART
                    If receivedBytes.Length > 14 AndAlso receivedBytes(14) = 0 Then

                    End If

                Case &H51


                Case ClsAid.CMD_UPGRADE_START
                    ' For an upgrade-start reply, the device IP is read starting at byte 14 and
                    ' the MAC starting at byte 6.
                    ip = GetIPFormat(receivedBytes, 14)
                    mac = GetMacFormat(receivedBytes, 6)

                    ' The device list is locked while an upgrade runs and unlocked again by the
                    ' CMD_UPGRADE_END branch or by m_Aid_AidUpgradeResultEvent.
                    If CtlAids1.InvokeRequired Then
                        CtlAids1.Invoke(New CtlAids.SetEnableDelegate(AddressOf CtlAids1.SetEnable), New Object() {False})
                    Else
                        CtlAids1.SetEnable(False)
                    End If

                    If ip = CtlAids1.SelectedIP AndAlso mac = CtlAids1.SelectedMac Then

                    End If

                Case ClsAid.CMD_UPGRADE_PAGE
                    Try
                        If receivedBytes.Length > 14 AndAlso receivedBytes(14) = 0 Then

                        End If

                    Catch ex As Exception

                        Throw ex

                    End Try


                Case ClsAid.CMD_UPGRADE_CHECK
                    Try

                        If receivedBytes.Length > 16 AndAlso receivedBytes(14) = 0 Then

                            ' Page count is big-endian across bytes 15-16; for example, 0x01 0x2C
                            ' gives 1*256+44 = 300.
                            Dim page_count As Integer = receivedBytes(15) * 256 + Int(receivedBytes(16))

                        End If

                    Catch ex As Exception

                        Throw ex

                    End Try
                Case ClsAid.CMD_UPGRADE_END

                    ' Byte 14 holds the result code, or -1 when the frame has no byte 14, and -1
                    ' shows no message box.
                    Dim result As Integer = If(receivedBytes.Length > 14, CInt(receivedBytes(14)), -1)

                    If result = 0 Then

                        ' Result 0 is success; codes 1-4 each show a failure message, and codes 1
                        ' and 2 share the same text.
                        MsgBox("sucess!")
                        CtlAid1.UpgradeCompleted()

                    ElseIf result = 1 Then

                        MsgBox("校验错误!")

                    ElseIf result = 2 Then

                        MsgBox("校验错误!")

                    ElseIf result = 3 Then

                        MsgBox("数据长度数误!")

                    ElseIf result = 4 Then

                        MsgBox("升级超时错误!")

                    End If

                    ' The list is re-enabled for every result code, including unknown ones.
                    If CtlAids1.InvokeRequired Then
                        CtlAids1.Invoke(New CtlAids.SetEnableDelegate(AddressOf CtlAids1.SetEnable), New Object() {True})
                    Else
                        CtlAids1.SetEnable(True)
                    End If

                Case Else

                    ' The response row inserted below uses whatever ip, mac and msg hold once this
                    ' parse call returns.
                    m_Aid.ParseAidResponseData(G_LangWK.GetUnit("sysaid").GetUnit("msgs"), receivedBytes, ip, mac, cmd, msg)

                    Select Case cmd

                        Case ClsAid.CMD_NETWORK_MODIFY, ClsAid.CMD_RESTART

                            ' A network modify or restart reply triggers a new search so the device list
                            ' refreshes.
                            m_Aid.UdpAidSearch()

                    End Select

                    If Me.InvokeRequired Then

                        ' Marshals the grid insert onto the form's UI thread, because this handler
                        ' can run on the receiving thread.
                        Me.Invoke(New InsertDeviceResponseMsgDelegate(AddressOf InsertDeviceResponseMsg), New Object() {mac, ip, msg})

                    Else

                        InsertDeviceResponseMsg(mac, ip, msg)

                    End If

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Puts each response at row 0, so the newest message is always on top, and scrolls to it.
    ''' </summary>
    Private Sub InsertDeviceResponseMsg(mac As String, ip As String, msg As String)

        Dim row As DataGridViewRow = CDgvResponse.InsertNewRow(0)

        row.Cells(colResponseTime.Name).Value = Microsoft.VisualBasic.Format(Date.Now, "yyyy-MM-dd HH:mm:ss")
        row.Cells(colResponseIP.Name).Value = ip
        row.Cells(colResponseMAC.Name).Value = mac
        row.Cells(colResponseMsg.Name).Value = msg

        CDgvResponse.FirstDisplayedScrollingRowIndex = 0

    End Sub

    ''' <summary>
    ''' An empty ip means no device is selected, so the detail panel is disabled and reset to its
    ''' initial state.
    ''' </summary>
    Private Sub CtlAids1_AidSelectedEvent(ByVal mac As String, ByVal ip As String, ByVal aidInfo As ClsAid.ClsAidInfo) Handles CtlAids1.AidSelectedEvent

        If String.IsNullOrEmpty(ip) Then

            CtlAid1.Enabled = False
            CtlAid1.Init(G_LangWK)

        Else

            CtlAid1.Enabled = True

        End If

        '---Aid Ctl---'
        If CtlAid1.IP <> ip OrElse CtlAid1.MAC <> mac Then

            CtlAid1.IP = ip
            CtlAid1.MAC = mac

            ' When cached status is available it is shown at once, and device info is still
            ' requested from the device.
            If aidInfo IsNot Nothing Then

                CtlAid1.GetDeviceInfo()
                CtlAid1.LoadStatus(aidInfo)

            End If

            CtlAid1.GetDeviceInfo()

        End If

    End Sub

    ''' <summary>
    ''' Does nothing until connected (m_Aid exists); the command goes to the mac and ip from the
    ''' event, and the list selection only fills a blank panel IP/MAC.
    ''' </summary>
    Private Sub CtlAid1_AidSetUpEvent(ByVal mac As String, ByVal ip As String, ByVal cmd As Byte, ByVal data() As Byte) Handles CtlAid1.AidSetUpEvent

        If m_Aid IsNot Nothing Then

            If String.IsNullOrEmpty(CtlAid1.IP) Then

                CtlAid1.IP = CtlAids1.SelectedIP
                CtlAid1.MAC = CtlAids1.SelectedMac

            End If

            m_Aid.UdpSend(mac, ip, cmd, data)

        End If

    End Sub

    Private Sub CtlAids1_AidNetworkModifyEvent(ByVal mac As String, ByVal ip As String, ByVal newip As String, ByVal newmask As String, ByVal newgateway As String) Handles CtlAids1.AidNetworkModifyEvent

        m_Aid.AidNetworkModify(mac, ip, newip, newmask, newgateway)

    End Sub

    Private Sub CtlAids1_AidRestartEvent(ByVal mac As String, ByVal ip As String) Handles CtlAids1.AidRestartEvent

        m_Aid.AidRestart(mac, ip)

    End Sub

    ''' <summary>
    ''' Relabels every captioned control from the "uwvmscontrols/FrmAid" language unit and then asks
    ''' both child controls to relabel themselves.
    ''' </summary>
    Public Sub SetLang()

        Dim frmLangUnit As ClsLangUnit = G_LangWK.GetUnit("uwvmscontrols").GetUnit("FrmAid")

        TpResponse.Text = frmLangUnit.GetUnit("TabDebug").GetUnit("TpResponse").GetText()
        TpDebug.Text = frmLangUnit.GetUnit("TabDebug").GetUnit("TpDebug").GetText()

        CCboIPSelect.CaptionL = frmLangUnit.GetUnit("CCboIPSelect").GetText()
        CCboLang.CaptionL = frmLangUnit.GetUnit("CCboLang").GetText()
        ' The button text follows the connection flag, so a language change keeps showing the
        ' correct connect or disconnect wording.
        If BtnIPSelect.Tag Is Nothing Then

            BtnIPSelect.Text = frmLangUnit.GetUnit("BtnIPSelect").GetUnit("connect").GetText()

        Else

            BtnIPSelect.Text = frmLangUnit.GetUnit("BtnIPSelect").GetUnit("disconnect").GetText()

        End If

        SetLangGrid()

        '---SysAid---'
        CtlAids1.SetLang()
        CtlAid1.SetLang()

    End Sub


    Private Sub SetLangGrid()

        Dim frmLangUnit As ClsLangUnit = G_LangWK.GetUnit("uwvmscontrols").GetUnit("FrmAid").GetUnit("CDgvResponse")

        ' Each column's header text is looked up by the column's Name, so column names must match
        ' the keys in the language data.
        For Each col As DataGridViewColumnEx In CDgvResponse.Columns

            col.HeaderText = frmLangUnit.GetUnit(col.Name).GetText()

        Next

    End Sub

#End Region

#Region "UIAid"

    ''' <summary>
    ''' Closes the UDP helper on form close when it exists, so the socket does not outlive the
    ''' window.
    ''' </summary>
    Private Sub FrmAid_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing

        If m_Aid IsNot Nothing Then

            m_Aid.Close()

        End If

    End Sub

    Private Sub CtlAids1_AidVerifyEvent(mac As String, ip As String) Handles CtlAids1.AidVerifyEvent

        ' These three handlers send a fixed command byte with no payload to the chosen device.
        m_Aid.UdpSend(mac, ip, &H21, Nothing)

    End Sub

    Private Sub CtlAids1_AidRecoverDefaultEvent(mac As String, ip As String) Handles CtlAids1.AidRecoverDefaultEvent

        m_Aid.UdpSend(mac, ip, &H30, Nothing)

    End Sub

    Private Sub CtlAids1_AidSaveParameterEvent(mac As String, ip As String) Handles CtlAids1.AidSaveParameterEvent

        m_Aid.UdpSend(mac, ip, &H31, Nothing)

    End Sub

    Private WithEvents m_Aid As ClsAid
    ''' <summary>
    ''' Updates the device's row in the list and, if that device is the one selected, also refreshes
    ''' the detail panel.
    ''' </summary>
    Private Sub m_Aid_AidInfoParsedEvent(ByVal aidInfo As ClsAid.ClsAidInfo) Handles m_Aid.AidInfoParsedEvent

        If CtlAids1.InvokeRequired Then
            CtlAids1.Invoke(New CtlAids.UpdateStatusDelegate(AddressOf CtlAids1.UpdateStatus), New Object() {aidInfo})
        Else
            CtlAids1.UpdateStatus(aidInfo)
        End If

        If CtlAids1.SelectedMac = aidInfo.MAC Then
            ' Control.Invoke runs synchronously on the UI thread whichever thread calls it, so no
            ' InvokeRequired check is needed here.
            CtlAid1.Invoke(New MethodInvoker(Sub() CtlAid1.LoadStatus(aidInfo)))
        End If


    End Sub

    Private Sub m_Aid_AidSoughtEvent(ByVal mac As String, ByVal ip As String, ByVal mask As String, ByVal gateway As String, ByVal dns As String, ByVal port As Integer) Handles m_Aid.AidSoughtEvent

        If CtlAids1.InvokeRequired Then
            CtlAids1.Invoke(New CtlAids.AddAidToGridDelegate(AddressOf CtlAids1.AddAidToGrid), New Object() {mac, ip, mask, gateway, port})
        Else
            CtlAids1.AddAidToGrid(mac, ip, mask, gateway, port)
        End If

    End Sub

    Private Sub m_Aid_AidResponseParsedEvent(ByRef mac As String, ByRef ip As String, ByRef msg As String) Handles m_Aid.AidResponseParsedEvent

        If Me.InvokeRequired Then
            Me.Invoke(New InsertDeviceResponseMsgDelegate(AddressOf InsertDeviceResponseMsg), New Object() {mac, ip, msg})
        Else
            InsertDeviceResponseMsg(mac, ip, msg)
        End If

    End Sub

    Private Sub BtnIPSelect_Click(sender As Object, e As EventArgs) Handles BtnIPSelect.Click

        ' A Nothing tag means the form is disconnected, so this press connects; no selected IP
        ' means nothing to bind, so the click is ignored.
        If BtnIPSelect.Tag Is Nothing Then
            If CCboIPSelect.SelectedIndex < 0 Then
                Exit Sub
            End If
            Try
                ' A new ClsAid is created on every connect. If setup throws, the error is logged and
                ' shown, the helper released, the button stays in the connect state and the IP is
                ' not saved.
                m_Aid = New ClsAid
                m_Aid.Init(G_LangWK)
                m_Aid.AddUdpIP(CCboIPSelect.SelectedValue)
                BtnIPSelect.Text = G_LangWK.GetUnit("uwvmscontrols").GetUnit("FrmAid").GetUnit("BtnIPSelect").GetUnit("disconnect").GetText()
                BtnIPSelect.Tag = BtnIPSelect.Text
            Catch ex As Exception
                G_Log.WriteLog(System.Reflection.MethodBase.GetCurrentMethod().Name & " Exception:" & ex.Message)
                If m_Aid IsNot Nothing Then m_Aid.Close()
                m_Aid = Nothing
                SysMsgBox(ex.Message, SysMsgBoxStyle.Information + SysMsgBoxStyle.OkOnly, Text)
                Exit Sub
            End Try

            ' Reached only on a successful connect: the IP combo is locked to the bound address
            ' and that address is saved as the next default.
            CtlAids1.Enabled = True
            CtlAids1.StopTimer()
            CCboIPSelect.Enabled = False

            SetConfigValue("IP", CCboIPSelect.SelectedValue)

        Else
            BtnIPSelect.Text = G_LangWK.GetUnit("uwvmscontrols").GetUnit("FrmAid").GetUnit("BtnIPSelect").GetUnit("connect").GetText()
            ' Clearing the tag returns the form to the disconnected state; m_Aid is closed, but
            ' the field keeps the closed instance until the next connect replaces it.
            BtnIPSelect.Tag = Nothing
            m_Aid.Close()
            CCboIPSelect.Enabled = True
            CtlAids1.Enabled = False
            CtlAid1.Enabled = False
            ' The device list and response log are wiped, so nothing from the previous session
            ' remains after a disconnect.
            CtlAids1.AidsClear()
            CDgvResponse.Rows.Clear()
        End If

    End Sub


#End Region

    Private Sub m_Aid_AidUpgradeProgressEvent(mac As String, ip As String, total As Integer, progress As Integer, msg As String) Handles m_Aid.AidUpgradeProgressEvent

        CtlAid1.SetUpgradeProgress(mac, ip, total, progress, msg)

    End Sub


    Private Sub m_Aid_AidUpgradeAffirmEvent(mac As String, ip As String, msg As String) Handles m_Aid.AidUpgradeAffirmEvent

        CtlAid1.SetUpgradeText(msg)

    End Sub

    Private Sub m_Aid_AidUpgradeCheckEvent(mac As String, ip As String, msg As String) Handles m_Aid.AidUpgradeCheckEvent

        CtlAid1.SetUpgradeText(msg)

    End Sub

    ''' <summary>
    ''' Shows the final upgrade message, unlocks the device list and tells the detail panel the
    ''' upgrade has finished.
    ''' </summary>
    Private Sub m_Aid_AidUpgradeResultEvent(mac As String, ip As String, result As Integer, msg As String) Handles m_Aid.AidUpgradeResultEvent

        CtlAid1.SetUpgradeText(msg)

        If CtlAids1.InvokeRequired Then
            CtlAids1.Invoke(New CtlAids.SetEnableDelegate(AddressOf CtlAids1.SetEnable), New Object() {True})
        Else
            CtlAids1.SetEnable(True)
        End If

        CtlAid1.UpgradeCompleted()

    End Sub

    '---Debug---'

    Private Delegate Sub InsertAidUdpSendDelegate(ByVal targetmac As String, ByVal targetip As String, ByVal cmd As Byte, ByVal data() As Byte)

    ''' <summary>
    ''' Echoes each outgoing command into the debug text box, marshalled onto the UI thread when
    ''' needed.
    ''' </summary>
    Private Sub m_Aid_AidUdpSendEvent(ByVal targetmac As String, ByVal targetip As String, ByVal cmd As Byte, ByVal data() As Byte) Handles m_Aid.AidUdpSendEvent

        If Me.InvokeRequired Then

            Me.Invoke(New InsertAidUdpSendDelegate(AddressOf InsertAidUdpSend), New Object() {targetmac, targetip, cmd, data})

        Else

            InsertAidUdpSend(targetmac, targetip, cmd, data)

        End If

    End Sub


    Private Delegate Sub InsertDeviceResponseMsgDelegate(ByVal mac As String, ByVal ip As String, ByVal msg As String)

    ''' <summary>
    ''' Formats the payload as space-separated two-digit hex; for example, bytes 0x0A and 0xFF with
    ''' cmd &amp;H21 give "mac,ip,21:0A FF".
    ''' </summary>
    Private Sub InsertAidUdpSend(targetmac As String, targetip As String, cmd As Byte, data() As Byte)

        Dim strdata As String = ""
        For index As Integer = 0 To data.Length - 1
            strdata += Hex(data(index)).PadLeft(2, "0"c) + " "
        Next

        ' Removes the trailing space added after the last byte.
        strdata = strdata.Substring(0, strdata.Length - 1)

        CTxtDebuggerMsg.Text &= targetmac + "," + targetip + "," + Hex(cmd) + ":" + strdata + vbCrLf

    End Sub

    Private Sub FrmAid_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Centering and Init run only when the UWVMSCONTROLS marker file exists next to the
        ' executable.
        If ExistsFile(Application.StartupPath & "\UWVMSCONTROLS") Then
            Me.Left = (Screen.PrimaryScreen.Bounds.Size.Width - Me.Width) \ 2
            Me.Top = (Screen.PrimaryScreen.Bounds.Size.Height - Me.Height) \ 2

            Init()
        End If
    End Sub

    ''' <summary>
    ''' Language labels that LblLang_Click highlights; each label's Tag holds its language ID.
    ''' </summary>
    Private m_LabelLangs As ArrayList
    Private Sub LblLang_Click(sender As Object, e As EventArgs)

        Dim lid As Integer = CType(CType(sender, Label).Tag, Integer)

        ' Acts only when a different language is picked: it saves the choice, highlights the
        ' clicked label light blue, resets the others to the parent's colour and relabels the
        ' form.
        If G_LangWK.CurrentLangID <> lid Then

            G_LangWK.CurrentLangID = lid
            SetConfigValue("LANG", G_LangWK.CurrentLangID)

            For Each obj In m_LabelLangs

                With CType(obj, Label)
                    If .Name = CType(sender, Label).Name Then
                        .BackColor = Color.LightBlue
                    Else
                        .BackColor = .Parent.BackColor
                    End If
                End With

            Next

            SetLang()

        End If


    End Sub

    ''' <summary>
    ''' Enables or disables the detail panel only when the status change concerns the device it is
    ''' showing, and only when the state actually changes.
    ''' </summary>
    Private Sub CtlAids1_AidStatusChangedEvent(mac As String, ip As String, online As Boolean) Handles CtlAids1.AidStatusChangedEvent

        If online Then
            If CtlAid1.MAC = mac AndAlso CtlAid1.Enabled = False Then
                CtlAid1.Enabled = True
            End If
        Else
            If CtlAid1.MAC = mac AndAlso CtlAid1.Enabled = True Then
                CtlAid1.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Order matters: CurrentLangID must be set before SetLang so that the lookups return the new
    ''' language, and the choice is then saved.
    ''' </summary>
    Private Sub CCboLang_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CCboLang.SelectedIndexChanged

        G_LangWK.CurrentLangID = CCboLang.SelectedValue
        SetLang()
        SetConfigValue("LANG", CCboLang.SelectedValue)

    End Sub

    ''' <summary>
    ''' Compares a hash of the window's current icon with the form's Icon and checks that the title
    ''' starts with the fixed caption.
    ''' </summary>
    Private Sub TmrAid_Tick(sender As Object, e As EventArgs) Handles TmrAid.Tick
        Dim caption = "ELSARIA VMS Controls"
        Dim curIcon As Icon = GetWindowIcon(Handle)
        Dim formIcon As String = GetIconHash(Icon)
        Dim curIconAttr As String = GetIconHash(curIcon)

        Dim msg As String = G_LangWK.GetUnit("msgs").GetUnit("00044").GetText()
        msg = Replace(msg, "#x#", caption)


        If formIcon <> curIconAttr Then
            ' The timer is stopped before the modal message so later ticks cannot stack more
            ' boxes; End then terminates the process.
            TmrAid.Stop()
            SysMsgBox(msg, SysMsgBoxStyle.Information + SysMsgBoxStyle.OkOnly, caption)
            End
        End If

        If Not Me.Text.StartsWith(caption) Then
            TmrAid.Stop()
            SysMsgBox(msg, SysMsgBoxStyle.Information + SysMsgBoxStyle.OkOnly, caption)
            End
        End If

    End Sub
End Class
