<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlAid
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CTxtMAC = New SysAppCtl.CtlTextBox()
        Me.CTxtIP = New SysAppCtl.CtlTextBox()
        Me.CTxtVersion = New SysAppCtl.CtlTextBox()
        Me.CTxtName = New SysAppCtl.CtlTextBox()
        Me.CTxtBrightness = New SysAppCtl.CtlTextBox()
        Me.CTxtFlashPeriod = New SysAppCtl.CtlTextBox()
        Me.BtnInfo = New System.Windows.Forms.Button()
        Me.BtnSetUp = New System.Windows.Forms.Button()
        Me.CTxtFirmware = New SysAppCtl.CtlTextBox()
        Me.BtnBrowse = New System.Windows.Forms.Button()
        Me.BtnUpgrade = New System.Windows.Forms.Button()
        Me.CPbUpgrade = New SysAppCtl.CtlProgressBar()
        Me.LblUpgrade = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'text boxes
        '
        Me.CTxtMAC.CaptionL = "MAC"
        Me.CTxtMAC.IsReadOnly = True
        Me.CTxtMAC.Location = New System.Drawing.Point(8, 8)
        Me.CTxtMAC.Name = "CTxtMAC"
        Me.CTxtMAC.Size = New System.Drawing.Size(420, 24)
        Me.CTxtIP.CaptionL = "IP"
        Me.CTxtIP.IsReadOnly = True
        Me.CTxtIP.Location = New System.Drawing.Point(8, 38)
        Me.CTxtIP.Name = "CTxtIP"
        Me.CTxtIP.Size = New System.Drawing.Size(420, 24)
        Me.CTxtVersion.CaptionL = "版本"
        Me.CTxtVersion.IsReadOnly = True
        Me.CTxtVersion.Location = New System.Drawing.Point(8, 68)
        Me.CTxtVersion.Name = "CTxtVersion"
        Me.CTxtVersion.Size = New System.Drawing.Size(420, 24)
        Me.CTxtName.CaptionL = "名称"
        Me.CTxtName.MaxLength = 16
        Me.CTxtName.Location = New System.Drawing.Point(8, 98)
        Me.CTxtName.Name = "CTxtName"
        Me.CTxtName.Size = New System.Drawing.Size(420, 24)
        Me.CTxtBrightness.CaptionL = "亮度"
        Me.CTxtBrightness.TextFormat = SysAppCtl.ModAppCtl.TextFormatEnum.Int
        Me.CTxtBrightness.Location = New System.Drawing.Point(8, 128)
        Me.CTxtBrightness.Name = "CTxtBrightness"
        Me.CTxtBrightness.Size = New System.Drawing.Size(420, 24)
        Me.CTxtFlashPeriod.CaptionL = "闪光周期"
        Me.CTxtFlashPeriod.TextFormat = SysAppCtl.ModAppCtl.TextFormatEnum.Int
        Me.CTxtFlashPeriod.Location = New System.Drawing.Point(8, 158)
        Me.CTxtFlashPeriod.Name = "CTxtFlashPeriod"
        Me.CTxtFlashPeriod.Size = New System.Drawing.Size(420, 24)
        '
        'BtnInfo, BtnSetUp
        '
        Me.BtnInfo.Location = New System.Drawing.Point(8, 190)
        Me.BtnInfo.Name = "BtnInfo"
        Me.BtnInfo.Size = New System.Drawing.Size(140, 26)
        Me.BtnInfo.Text = "读取"
        Me.BtnSetUp.Location = New System.Drawing.Point(156, 190)
        Me.BtnSetUp.Name = "BtnSetUp"
        Me.BtnSetUp.Size = New System.Drawing.Size(140, 26)
        Me.BtnSetUp.Text = "设置"
        '
        'upgrade
        '
        Me.CTxtFirmware.CaptionL = "固件"
        Me.CTxtFirmware.Location = New System.Drawing.Point(8, 240)
        Me.CTxtFirmware.Name = "CTxtFirmware"
        Me.CTxtFirmware.Size = New System.Drawing.Size(340, 24)
        Me.BtnBrowse.Location = New System.Drawing.Point(354, 239)
        Me.BtnBrowse.Name = "BtnBrowse"
        Me.BtnBrowse.Size = New System.Drawing.Size(74, 26)
        Me.BtnBrowse.Text = "..."
        Me.BtnUpgrade.Location = New System.Drawing.Point(8, 272)
        Me.BtnUpgrade.Name = "BtnUpgrade"
        Me.BtnUpgrade.Size = New System.Drawing.Size(140, 26)
        Me.BtnUpgrade.Text = "升级"
        Me.CPbUpgrade.Location = New System.Drawing.Point(156, 272)
        Me.CPbUpgrade.Name = "CPbUpgrade"
        Me.CPbUpgrade.Size = New System.Drawing.Size(272, 26)
        Me.LblUpgrade.Location = New System.Drawing.Point(8, 304)
        Me.LblUpgrade.Name = "LblUpgrade"
        Me.LblUpgrade.Size = New System.Drawing.Size(420, 40)
        '
        'CtlAid
        '
        Me.Controls.Add(Me.CTxtMAC)
        Me.Controls.Add(Me.CTxtIP)
        Me.Controls.Add(Me.CTxtVersion)
        Me.Controls.Add(Me.CTxtName)
        Me.Controls.Add(Me.CTxtBrightness)
        Me.Controls.Add(Me.CTxtFlashPeriod)
        Me.Controls.Add(Me.BtnInfo)
        Me.Controls.Add(Me.BtnSetUp)
        Me.Controls.Add(Me.CTxtFirmware)
        Me.Controls.Add(Me.BtnBrowse)
        Me.Controls.Add(Me.BtnUpgrade)
        Me.Controls.Add(Me.CPbUpgrade)
        Me.Controls.Add(Me.LblUpgrade)
        Me.Name = "CtlAid"
        Me.Size = New System.Drawing.Size(443, 517)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents CTxtMAC As SysAppCtl.CtlTextBox
    Friend WithEvents CTxtIP As SysAppCtl.CtlTextBox
    Friend WithEvents CTxtVersion As SysAppCtl.CtlTextBox
    Friend WithEvents CTxtName As SysAppCtl.CtlTextBox
    Friend WithEvents CTxtBrightness As SysAppCtl.CtlTextBox
    Friend WithEvents CTxtFlashPeriod As SysAppCtl.CtlTextBox
    Friend WithEvents BtnInfo As System.Windows.Forms.Button
    Friend WithEvents BtnSetUp As System.Windows.Forms.Button
    Friend WithEvents CTxtFirmware As SysAppCtl.CtlTextBox
    Friend WithEvents BtnBrowse As System.Windows.Forms.Button
    Friend WithEvents BtnUpgrade As System.Windows.Forms.Button
    Friend WithEvents CPbUpgrade As SysAppCtl.CtlProgressBar
    Friend WithEvents LblUpgrade As System.Windows.Forms.Label
End Class
