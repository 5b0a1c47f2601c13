Imports SysLang

''' <summary>
''' The device list. Search starts a timer that searches again every few seconds; a device that has
''' not answered for two ticks is shown offline. Each row's Tag holds the time it last answered.
''' </summary>
Public Class CtlAids

    ''' <summary>
    ''' The three signatures match SetEnable, UpdateStatus and AddAidToGrid in that order; the last
    ''' has no dns parameter, although AidSoughtEvent carries one.
    ''' </summary>
    Public Delegate Sub SetEnableDelegate(ByVal enable As Boolean)
    Public Delegate Sub UpdateStatusDelegate(ByVal aidInfo As ClsAid.ClsAidInfo)
    Public Delegate Sub AddAidToGridDelegate(ByVal mac As String, ByVal ip As String, ByVal mask As String, ByVal gateway As String, ByVal port As Integer)

    Public Event AidSearchEvent()
    Public Event AidSelectedEvent(ByVal mac As String, ByVal ip As String, ByVal aidInfo As ClsAid.ClsAidInfo)
    Public Event AidNetworkModifyEvent(ByVal mac As String, ByVal ip As String, ByVal newip As String, ByVal newmask As String, ByVal newgateway As String)
    Public Event AidRestartEvent(ByVal mac As String, ByVal ip As String)
    Public Event AidVerifyEvent(ByVal mac As String, ByVal ip As String)
    Public Event AidRecoverDefaultEvent(ByVal mac As String, ByVal ip As String)
    Public Event AidSaveParameterEvent(ByVal mac As String, ByVal ip As String)
    ''' <summary>
    ''' Raised only on a change of state: from MarkOnline when a MAC leaves m_Offline, and from the
    ''' tick when one is first added to it.
    ''' </summary>
    Public Event AidStatusChangedEvent(ByVal mac As String, ByVal ip As String, ByVal online As Boolean)

    Private m_LangWK As ClsLangWorker
    ''' <summary>
    ''' Latest info per MAC. Rows refreshed by a search leave it alone, and only AidsClear empties
    ''' it, so a reselected device shows its last known values.
    ''' </summary>
    Private m_Infos As New Dictionary(Of String, ClsAid.ClsAidInfo)
    ''' <summary>
    ''' MACs currently shown offline. A new row is never in it, so its first appearance raises no
    ''' status event.
    ''' </summary>
    Private m_Offline As New HashSet(Of String)

    Public Property SelectedIP As String
    Public Property SelectedMac As String

    Public Sub Init(ByVal langWK As ClsLangWorker)
        m_LangWK = langWK
        SetLang()
    End Sub

    Public Sub SetLang()
        Dim unit As ClsLangUnit = m_LangWK.GetUnit("sysaid").GetUnit("CtlAids")
        For Each btn As Button In {BtnSearch, BtnVerify, BtnRecoverDefault, BtnSaveParameter, BtnRestart, BtnNetworkModify}
            btn.Text = unit.GetUnit(btn.Name).GetText()
        Next
        CIPNewIP.CaptionL = unit.GetUnit("CIPNewIP").GetText()
        CIPNewMask.CaptionL = unit.GetUnit("CIPNewMask").GetText()
        CIPNewGateway.CaptionL = unit.GetUnit("CIPNewGateway").GetText()
        For Each col As DataGridViewColumn In CDgvAids.Columns
            col.HeaderText = unit.GetUnit("CDgvAids").GetUnit(col.Name).GetText()
        Next
        For Each row As DataGridViewRow In CDgvAids.Rows
            ' Status cells are rebuilt from m_Offline so a language switch keeps each row's online
            ' or offline state.
            row.Cells(colStatus.Name).Value = StatusText(Not m_Offline.Contains(CStr(row.Cells(colMAC.Name).Value)))
        Next
    End Sub

    Private Function StatusText(ByVal online As Boolean) As String
        Return m_LangWK.GetUnit("sysaid").GetUnit("CtlAids").GetUnit(If(online, "online", "offline")).GetText()
    End Function

    Public Sub SetEnable(ByVal enable As Boolean)
        CDgvAids.Enabled = enable
        PlButtons.Enabled = enable
    End Sub

    Private Function FindRow(ByVal mac As String) As DataGridViewRow
        For Each row As DataGridViewRow In CDgvAids.Rows
            ' Exact string comparison, so the MAC must be in the same upper-case colon form that
            ' GetMacFormat produces.
            If CStr(row.Cells(colMAC.Name).Value) = mac Then Return row
        Next
        Return Nothing
    End Function

    ''' <summary>Adds a device that a search found, or refreshes its row; it is online.</summary>
    Public Sub AddAidToGrid(ByVal mac As String, ByVal ip As String, ByVal mask As String, ByVal gateway As String, ByVal port As Integer)
        Dim row As DataGridViewRow = FindRow(mac)
        ' AddNewRow also scrolls the grid to the new row.
        If row Is Nothing Then row = CDgvAids.AddNewRow()
        row.Cells(colMAC.Name).Value = mac
        row.Cells(colIP.Name).Value = ip
        row.Cells(colMask.Name).Value = mask
        row.Cells(colGateway.Name).Value = gateway
        row.Cells(colPort.Name).Value = port
        MarkOnline(row)
        ' When the selected device now reports another IP, for example after a network change, the
        ' selection handler runs again so SelectedIP and AidSelectedEvent carry the new address.
        If row.Selected AndAlso SelectedIP <> ip Then CDgvAids_SelectionChanged(CDgvAids, EventArgs.Empty)
    End Sub

    Private Sub MarkOnline(ByVal row As DataGridViewRow)
        row.Tag = Now
        row.Cells(colStatus.Name).Value = StatusText(True)
        ' HashSet.Remove returns True only when the MAC was marked offline, so the event marks a
        ' return, not every answer.
        If m_Offline.Remove(CStr(row.Cells(colMAC.Name).Value)) Then RaiseEvent AidStatusChangedEvent(CStr(row.Cells(colMAC.Name).Value), CStr(row.Cells(colIP.Name).Value), True)
    End Sub

    ''' <summary>Keeps the device's last info; an answer also shows it online.</summary>
    Public Sub UpdateStatus(ByVal aidInfo As ClsAid.ClsAidInfo)
        ' Info is stored even for a MAC with no row yet; it is picked up when that row is
        ' selected.
        m_Infos(aidInfo.MAC) = aidInfo
        Dim row As DataGridViewRow = FindRow(aidInfo.MAC)
        If row IsNot Nothing Then MarkOnline(row)
    End Sub

    Public Sub StopTimer()
        TmrStatus.Stop()
    End Sub

    Public Sub AidsClear()
        ' The timer is stopped first so no tick searches or marks rows while the list is emptied;
        ' the next Search click starts it again.
        TmrStatus.Stop()
        CDgvAids.Rows.Clear()
        m_Infos.Clear()
        m_Offline.Clear()
        SelectedIP = Nothing
        SelectedMac = Nothing
    End Sub

    Private Sub TmrStatus_Tick(sender As Object, e As EventArgs) Handles TmrStatus.Tick
        For Each row As DataGridViewRow In CDgvAids.Rows
            ' For example, with an Interval of 3000 a row goes offline once more than 6000 ms pass
            ' since its last answer. HashSet.Add is False for a MAC already offline, so the text
            ' and event happen once per outage.
            If (Now - CDate(row.Tag)).TotalMilliseconds > 2 * TmrStatus.Interval AndAlso m_Offline.Add(CStr(row.Cells(colMAC.Name).Value)) Then
                row.Cells(colStatus.Name).Value = StatusText(False)
                RaiseEvent AidStatusChangedEvent(CStr(row.Cells(colMAC.Name).Value), CStr(row.Cells(colIP.Name).Value), False)
            End If
        Next
        ' Every tick also searches again; a reply that reaches AddAidToGrid or UpdateStatus
        ' refreshes the row's time.
        RaiseEvent AidSearchEvent()
    End Sub

    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        ' One search runs at once; the timer then repeats it.
        RaiseEvent AidSearchEvent()
        TmrStatus.Start()
    End Sub

    Private Sub CDgvAids_SelectionChanged(sender As Object, e As EventArgs) Handles CDgvAids.SelectionChanged
        ' The grid clears its selection when the form is disposed.
        If Disposing Then Exit Sub
        If CDgvAids.SelectedRows.Count = 0 Then
            ' Empty strings, not Nothing, mark no selection; HasSelection treats both the same.
            SelectedIP = ""
            SelectedMac = ""
            RaiseEvent AidSelectedEvent("", "", Nothing)
            Exit Sub
        End If
        Dim row As DataGridViewRow = CDgvAids.SelectedRows(0)
        SelectedIP = CStr(row.Cells(colIP.Name).Value)
        SelectedMac = CStr(row.Cells(colMAC.Name).Value)
        Dim info As ClsAid.ClsAidInfo = Nothing
        ' info stays Nothing until UpdateStatus has stored an answer for this MAC.
        If Not String.IsNullOrEmpty(SelectedMac) Then m_Infos.TryGetValue(SelectedMac, info)
        RaiseEvent AidSelectedEvent(SelectedMac, SelectedIP, info)
    End Sub

    Private Function HasSelection() As Boolean
        ' Every action button checks this, so they do nothing while no row is selected.
        Return Not String.IsNullOrEmpty(SelectedMac)
    End Function

    Private Sub BtnVerify_Click(sender As Object, e As EventArgs) Handles BtnVerify.Click
        If HasSelection() Then RaiseEvent AidVerifyEvent(SelectedMac, SelectedIP)
    End Sub

    Private Sub BtnRecoverDefault_Click(sender As Object, e As EventArgs) Handles BtnRecoverDefault.Click
        If HasSelection() Then RaiseEvent AidRecoverDefaultEvent(SelectedMac, SelectedIP)
    End Sub

    Private Sub BtnSaveParameter_Click(sender As Object, e As EventArgs) Handles BtnSaveParameter.Click
        If HasSelection() Then RaiseEvent AidSaveParameterEvent(SelectedMac, SelectedIP)
    End Sub

    Private Sub BtnRestart_Click(sender As Object, e As EventArgs) Handles BtnRestart.Click
        If HasSelection() Then RaiseEvent AidRestartEvent(SelectedMac, SelectedIP)
    End Sub

    ''' <summary>The IPv4 boxes refuse a malformed or empty address themselves.</summary>
    Private Sub BtnNetworkModify_Click(sender As Object, e As EventArgs) Handles BtnNetworkModify.Click
        ' The addresses are passed as text; ClsAid turns them into bytes with IPAddress.Parse,
        ' mask and gateway included.
        If HasSelection() Then RaiseEvent AidNetworkModifyEvent(SelectedMac, SelectedIP, CIPNewIP.Text, CIPNewMask.Text, CIPNewGateway.Text)
    End Sub
End Class
