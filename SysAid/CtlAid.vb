Imports SysLang

''' <summary>
''' The selected device: its info, its set-up values and the firmware upgrade. It reaches the
''' device only through AidSetUpEvent (command and data for ClsAid.UdpSend).
''' </summary>
Public Class CtlAid

    ''' <summary>
    ''' For CMD_UPGRADE_START the data is the whole firmware file; ClsAid.UdpSend keeps its first
    ''' four bytes as the declared length and sends the rest in 128-byte pages.
    ''' </summary>
    Public Event AidSetUpEvent(ByVal mac As String, ByVal ip As String, ByVal cmd As Byte, ByVal data() As Byte)

    Private m_LangWK As ClsLangWorker

    ''' <summary>
    ''' IP and MAC live in the text boxes themselves, so whatever is shown there is what every
    ''' command from this control is addressed to.
    ''' </summary>
    Public Property IP As String
        Get
            Return CTxtIP.Text
        End Get
        Set(value As String)
            CTxtIP.Text = value
        End Set
    End Property

    Public Property MAC As String
        Get
            Return CTxtMAC.Text
        End Get
        Set(value As String)
            CTxtMAC.Text = value
        End Set
    End Property

    ''' <summary>Also clears what the control showed.</summary>
    Public Sub Init(ByVal langWK As ClsLangWorker)
        ' Set before SetLang, which reads it.
        m_LangWK = langWK
        ' The firmware path box is not in this list, so the chosen file survives a reinit.
        For Each box As SysAppCtl.CtlTextBox In {CTxtMAC, CTxtIP, CTxtVersion, CTxtName, CTxtBrightness, CTxtFlashPeriod}
            box.Text = ""
        Next
        CPbUpgrade.Value = 0
        LblUpgrade.Text = ""
        SetLang()
    End Sub

    Public Sub SetLang()
        Dim unit As ClsLangUnit = m_LangWK.GetUnit("sysaid").GetUnit("CtlAid")
        For Each box As SysAppCtl.CtlTextBox In {CTxtMAC, CTxtIP, CTxtVersion, CTxtName, CTxtBrightness, CTxtFlashPeriod, CTxtFirmware}
            ' Each caption is looked up by the control's Name, so a renamed control needs its
            ' language unit renamed too.
            box.CaptionL = unit.GetUnit(box.Name).GetText()
        Next
        CPbUpgrade.CaptionL = unit.GetUnit(CPbUpgrade.Name).GetText()
        For Each btn As Button In {BtnInfo, BtnSetUp, BtnUpgrade}
            btn.Text = unit.GetUnit(btn.Name).GetText()
        Next
    End Sub

    Public Sub GetDeviceInfo()
        ' Nothing data becomes an empty payload in BuildFrame.
        If Not String.IsNullOrEmpty(MAC) Then RaiseEvent AidSetUpEvent(MAC, IP, ClsAid.CMD_INFO, Nothing)
    End Sub

    Public Sub LoadStatus(ByVal aidInfo As ClsAid.ClsAidInfo)
        CTxtVersion.Text = aidInfo.Version
        CTxtName.Text = aidInfo.Name
        ' Brightness and flash period are Integers, converted to text for display.
        CTxtBrightness.Text = aidInfo.Brightness
        CTxtFlashPeriod.Text = aidInfo.FlashPeriod
    End Sub

    Private Sub BtnInfo_Click(sender As Object, e As EventArgs) Handles BtnInfo.Click
        GetDeviceInfo()
    End Sub

    ''' <summary>Brightness (one byte), flash period (two, big-endian) and the name.</summary>
    Private Sub BtnSetUp_Click(sender As Object, e As EventArgs) Handles BtnSetUp.Click
        ' Val reads the leading number after commas are removed: "1,500" gives 1500, and text with
        ' no number gives 0.
        Dim brightness As Integer = CInt(Val(CTxtBrightness.Text.Replace(",", "")))
        Dim period As Integer = CInt(Val(CTxtFlashPeriod.Text.Replace(",", "")))
        ' The ranges match one byte and two bytes, so the CByte calls below cannot overflow;
        ' out-of-range input sends nothing.
        If String.IsNullOrEmpty(MAC) OrElse brightness < 0 OrElse brightness > 255 OrElse period < 0 OrElse period > 65535 Then Exit Sub
        ' For example, a period of 1500 becomes the bytes 5 and 220, since 5 * 256 + 220 = 1500.
        Dim data() As Byte = New Byte() {CByte(brightness), CByte(period >> 8), CByte(period And &HFF)}.Concat(System.Text.Encoding.ASCII.GetBytes(CTxtName.Text)).ToArray()
        RaiseEvent AidSetUpEvent(MAC, IP, ClsAid.CMD_SETUP, data)
    End Sub

    Private Sub BtnBrowse_Click(sender As Object, e As EventArgs) Handles BtnBrowse.Click
        Using dlg As New OpenFileDialog
            If dlg.ShowDialog(Me) = DialogResult.OK Then CTxtFirmware.Text = dlg.FileName
        End Using
    End Sub

    Private Sub BtnUpgrade_Click(sender As Object, e As EventArgs) Handles BtnUpgrade.Click
        If String.IsNullOrEmpty(MAC) OrElse Not IO.File.Exists(CTxtFirmware.Text) Then Exit Sub
        ' Within this control only UpgradeCompleted enables the button again.
        BtnUpgrade.Enabled = False
        CPbUpgrade.Value = 0
        RaiseEvent AidSetUpEvent(MAC, IP, ClsAid.CMD_UPGRADE_START, IO.File.ReadAllBytes(CTxtFirmware.Text))
    End Sub

    Public Sub SetUpgradeProgress(ByVal mac As String, ByVal ip As String, ByVal total As Integer, ByVal progress As Integer, ByVal msg As String)
        ' For example, 37 of 150 pages gives 3700 \ 150 = 24 percent.
        CPbUpgrade.Value = progress * 100 \ total
        LblUpgrade.Text = msg
    End Sub

    Public Sub SetUpgradeText(ByVal msg As String)
        LblUpgrade.Text = msg
    End Sub

    Public Sub UpgradeCompleted()
        BtnUpgrade.Enabled = True
    End Sub
End Class
