Imports SysAid
Imports SysAppCtl
Imports Xunit

''' <summary>
''' FrmAid's jobs against the device stand-in, behind its protection check: TmrAid is stopped right
''' after Init (its tick ends the process under Mono), nothing else of FrmAid is touched.
''' </summary>
<Collection("udp")>
Public Class FrmAidTests
    Implements IDisposable

    Private Const MAC1 As String = "AA:BB:CC:00:00:01"
    Private Const MAC2 As String = "AA:BB:CC:00:00:02"
    Private ReadOnly m_Stub As Process
    Private ReadOnly m_Form As UWVMSControls.FrmAid
    Private ReadOnly m_Aids As CtlAids
    Private ReadOnly m_Aid As CtlAid

    Public Sub New()
        m_Stub = StartStub("AidDevice.exe", MAC1 & ",10.0.0.11 " & MAC2 & ",10.0.0.12")
        ' The empty marker file is written before the form exists and deleted again in Dispose, so
        ' each test starts and ends in the same state.
        IO.File.WriteAllText(IO.Path.Combine(OutDir, "UWVMSCONTROLS"), "")
        ' Every test starts in language 0, the English that the caption and reply assertions are
        ' written in.
        SysUtility.modUtility.SetConfigValue("LANG", "0")
        Dim log As New SysUtility.ClsLog
        log.Init(IO.Path.Combine(OutDir, "Logs"), "tests")
        ' ModMain is Friend, so its G_Log is filled through reflection before the form is created.
        SetMainField("G_Log", log)
        m_Form = New UWVMSControls.FrmAid
        m_Form.Show()
        Member(Of Timer)(m_Form, "TmrAid").Stop()
        m_Aids = Member(Of CtlAids)(m_Form, "CtlAids1")
        m_Aid = Member(Of CtlAid)(m_Form, "CtlAid1")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Form.Close()
        m_Stub.Kill()
        IO.File.Delete(IO.Path.Combine(OutDir, "UWVMSCONTROLS"))
    End Sub

    Private Function Click(owner As Object, name As String) As Button
        Dim btn = Member(Of Button)(owner, name)
        ' PerformClick runs the handler at once. DoEvents then lets the messages it queued on the
        ' window's thread run before the caller asserts.
        btn.PerformClick()
        Application.DoEvents()
        Return btn
    End Function

    Private Function Grid(owner As Object, name As String) As DataGridView
        Return Member(Of DataGridView)(owner, name)
    End Function

    Private Sub ConnectAndSearch()
        ' As under Application.Run, the receiving worker reports on the window's thread (and not
        ' to the test's own context, which would wait for it to end).
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Click(m_Form, "BtnIPSelect")
        Click(m_Aids, "BtnSearch")
        Assert.True(WaitFor(Function() Grid(m_Aids, "CDgvAids").Rows.Count = 2))
    End Sub

    Private Sub SelectDevice(mac As String)
        Dim aids = Grid(m_Aids, "CDgvAids")
        ' Clearing first leaves exactly one selected row, so CtlAid shows the wanted device. The
        ' wait ends once its name box has been filled.
        aids.ClearSelection()
        aids.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("colMAC").Value) = mac).Selected = True
        Assert.True(WaitFor(Function() Member(Of CtlTextBox)(m_Aid, "CTxtName").Text <> ""))
    End Sub

    Private Function Responses() As String()
        Return Grid(m_Form, "CDgvResponse").Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Format("{0} {1} {2}", r.Cells("colResponseIP").Value, r.Cells("colResponseMAC").Value, r.Cells("colResponseMsg").Value)).ToArray()
    End Function

    <Fact>
    Public Sub ConnectRemembersTheAddressAndDisconnectClearsTheLists()
        Assert.Equal("127.0.0.1", Member(Of CtlComboBox)(m_Form, "CCboIPSelect").SelectedValue)
        ConnectAndSearch()
        Assert.Equal("127.0.0.1", ReadConfig("IP"))
        Assert.Equal("Disconnect", Member(Of Button)(m_Form, "BtnIPSelect").Text)
        SelectDevice(MAC1)
        Click(m_Aids, "BtnVerify")
        ' The verify reply shows the link works before the second click on BtnIPSelect
        ' disconnects, which must empty both the device list and the replies.
        Assert.True(WaitFor(Function() Responses().Length = 1))
        Click(m_Form, "BtnIPSelect")
        Assert.Equal("Connect", Member(Of Button)(m_Form, "BtnIPSelect").Text)
        Assert.Equal(0, Grid(m_Aids, "CDgvAids").Rows.Count)
        Assert.Empty(Responses())
    End Sub

    <Fact>
    Public Sub ChoosingTheLanguageChangesEveryCaptionAndIsRemembered()
        ' Setting SelectedValue alone is enough: the choice is saved under LANG, and the captions
        ' of the form and both child controls change at once.
        Member(Of CtlComboBox)(m_Form, "CCboLang").SelectedValue = "1"
        Assert.Equal("1", ReadConfig("LANG"))
        Assert.Equal("响应信息", Member(Of TabPage)(m_Form, "TpResponse").Text)
        Assert.Equal("消息", Grid(m_Form, "CDgvResponse").Columns("colResponseMsg").HeaderText)
        Assert.Equal("搜索", Member(Of Button)(m_Aids, "BtnSearch").Text)
        Assert.Equal("升级", Member(Of Button)(m_Aid, "BtnUpgrade").Text)
        Member(Of CtlComboBox)(m_Form, "CCboLang").SelectedValue = "0"
        Assert.Equal("0", ReadConfig("LANG"))
        Assert.Equal("Responses", Member(Of TabPage)(m_Form, "TpResponse").Text)
        Assert.Equal("Search", Member(Of Button)(m_Aids, "BtnSearch").Text)
        Assert.Equal("Firmware", Member(Of CtlTextBox)(m_Aid, "CTxtFirmware").CaptionL)
    End Sub

    <Fact>
    Public Sub SearchListsBothDevicesWithTheirNetworkValues()
        ConnectAndSearch()
        ' Every cell of a row is joined with spaces and the rows are sorted, so the check does not
        ' depend on which device answered first.
        Dim rows = Grid(m_Aids, "CDgvAids").Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))).OrderBy(Function(s) s).ToArray()
        Assert.Equal({MAC1 & " 10.0.0.11 255.255.255.0 10.0.0.1 17166 Online", MAC2 & " 10.0.0.12 255.255.255.0 10.0.0.1 17166 Online"}, rows)
    End Sub

    <Fact>
    Public Sub ASelectedDeviceIsShownAndGoesOfflineWhenItStopsAnswering()
        ConnectAndSearch()
        SelectDevice(MAC2)
        Assert.Equal(MAC2, m_Aid.MAC)
        Assert.Equal("10.0.0.12", m_Aid.IP)
        Assert.Equal("AID", Member(Of CtlTextBox)(m_Aid, "CTxtName").Text)
        Assert.Equal("1.0", Member(Of CtlTextBox)(m_Aid, "CTxtVersion").Text)
        Assert.True(m_Aid.Enabled)
        ' A 300 ms status poll lets the missed answers add up within the 4000 ms wait below.
        Member(Of Timer)(m_Aids, "TmrStatus").Interval = 300
        m_Stub.StandardInput.WriteLine("silence " & MAC2)
        Assert.True(WaitFor(Function() Not m_Aid.Enabled, 4000))
        Dim row = Grid(m_Aids, "CDgvAids").Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("colMAC").Value) = MAC2)
        Assert.Equal("Offline", row.Cells("colStatus").Value)
    End Sub

    <Fact>
    Public Sub EachCommandsReplyIsListedAndEachSentFrameIsInTheDebugText()
        ConnectAndSearch()
        SelectDevice(MAC1)
        Member(Of CtlTextBox)(m_Aid, "CTxtName").Text = "Pier"
        Click(m_Aid, "BtnSetUp")
        ' Waiting for the set-up reply before the other clicks keeps it at the bottom of the list.
        Assert.True(WaitFor(Function() Responses().Length = 1))
        Click(m_Aids, "BtnVerify")
        Click(m_Aids, "BtnRecoverDefault")
        Click(m_Aids, "BtnSaveParameter")
        Click(m_Aids, "BtnRestart")
        Assert.True(WaitFor(Function() Responses().Length = 5))
        ' The newest reply is listed first, so the expected order is the reverse of the clicks,
        ' and row 0 below is the restart reply.
        Assert.Equal({"10.0.0.11 " & MAC1 & " Restart: done", "10.0.0.11 " & MAC1 & " Save parameters: done", "10.0.0.11 " & MAC1 & " Recover default: done", "10.0.0.11 " & MAC1 & " Verify: done", "10.0.0.11 " & MAC1 & " Set-up: done"}, Responses())
        Dim time = CStr(Grid(m_Form, "CDgvResponse").Rows(0).Cells("colResponseTime").Value)
        Assert.Matches("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d$", time)
        Dim debug = Member(Of CtlTextBox)(m_Form, "CTxtDebuggerMsg").Text
        ' Each sent frame is written to the debug text after the device's MAC and IP. The first
        ' check holds the start of a frame whose bytes include the MAC.
        Assert.Contains(MAC1 & ",10.0.0.11,21:AA 55 0A 00 00 0B AA BB CC 00 00 01 00 21 ", debug)
        Assert.Contains(MAC1 & ",10.0.0.11,35:", debug)
    End Sub

    <Fact>
    Public Sub NetworkModifyMovesTheDeviceAndABadAddressIsRefused()
        ConnectAndSearch()
        SelectDevice(MAC2)
        Member(Of CtlIPv4Box)(m_Aids, "CIPNewIP").Text = "10.0.2.20"
        Member(Of CtlIPv4Box)(m_Aids, "CIPNewMask").Text = "255.255.255.0"
        Dim gateway = Member(Of CtlIPv4Box)(m_Aids, "CIPNewGateway")
        gateway.Text = "10.0.2.1"
        gateway.Text = "10.0.2"
        Assert.Equal("10.0.2.1", gateway.Text)
        Member(Of TextBox)(gateway, "TxtIP3").Text = ""
        Assert.Equal("10.0.2.0", gateway.Text)
        gateway.Text = "10.0.2.1"
        Click(m_Aids, "BtnNetworkModify")
        Assert.True(WaitFor(Function() Responses().Length = 1))
        Assert.Equal("10.0.2.20 " & MAC2 & " Network modify: done", Responses()(0))
        Assert.True(WaitFor(Function() Grid(m_Aids, "CDgvAids").Rows.Cast(Of DataGridViewRow).Any(Function(r) CStr(r.Cells("colIP").Value) = "10.0.2.20")))
    End Sub

    <Fact>
    Public Sub AFirmwareUpgradeShowsItsProgressToTheResult()
        ConnectAndSearch()
        SelectDevice(MAC1)
        Dim file = IO.Path.Combine(OutDir, "firmware.bin")
        IO.File.WriteAllBytes(file, New Byte() {0, 0, 1, 144}.Concat(Enumerable.Repeat(CByte(7), 400)).ToArray())
        Member(Of CtlTextBox)(m_Aid, "CTxtFirmware").Text = file
        Click(m_Aid, "BtnUpgrade")
        ' On success the label reads "Upgrade succeeded", the upgrade button is usable again and
        ' the bar stands at 100.
        Assert.True(WaitFor(Function() Member(Of Label)(m_Aid, "LblUpgrade").Text = "Upgrade succeeded"))
        Assert.True(Member(Of Button)(m_Aid, "BtnUpgrade").Enabled)
        Dim bar = Member(Of CtlProgressBar)(m_Aid, "CPbUpgrade")
        Assert.Equal(100, bar.Value)
        Assert.Equal("Progress", bar.CaptionL)
    End Sub
End Class
