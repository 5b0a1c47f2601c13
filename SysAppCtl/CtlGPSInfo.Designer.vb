<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlGPSInfo
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CTxtNS = New CtlTextBox()
        Me.CDTNS = New CtlDateTimeBox()
        Me.CDTSystem = New CtlDateTimeBox()
        Me.CTxtAltitude = New CtlTextBox()
        Me.CTxtLongitude = New CtlTextBox()
        Me.CTxtLatitude = New CtlTextBox()
        Me.CTxtSats = New CtlTextBox()
        Me.CCboCoordinate = New CtlComboBox()
        Me.SuspendLayout()
        '
        'CTxtNS
        '
        Me.CTxtNS.AcceptsReturn = False
        Me.CTxtNS.AcceptsTab = False
        Me.CTxtNS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CTxtNS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CTxtNS.CaptionL = "系统"
        Me.CTxtNS.CaptionLAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CTxtNS.CaptionLBackColor = System.Drawing.SystemColors.Control
        Me.CTxtNS.CaptionLBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CTxtNS.CaptionLForeColor = System.Drawing.SystemColors.ControlText
        Me.CTxtNS.CaptionLWidth = 60
        Me.CTxtNS.CaptionR = "CaptionR"
        Me.CTxtNS.CaptionRAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CTxtNS.CaptionRBackColor = System.Drawing.SystemColors.Control
        Me.CTxtNS.CaptionRBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CTxtNS.CaptionRForeColor = System.Drawing.SystemColors.ControlText
        Me.CTxtNS.CaptionRWidth = 0
        Me.CTxtNS.Decimals = 2
        Me.CTxtNS.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.CTxtNS.HighlightFocused = False
        Me.CTxtNS.IsReadOnly = True
        Me.CTxtNS.Location = New System.Drawing.Point(3, 3)
        Me.CTxtNS.MaxLength = 32767
        Me.CTxtNS.Multiline = False
        Me.CTxtNS.Name = "CTxtNS"
        Me.CTxtNS.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.CTxtNS.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.CTxtNS.SelectedText = ""
        Me.CTxtNS.SelectionLength = 0
        Me.CTxtNS.SelectionStart = 0
        Me.CTxtNS.Separator = False
        Me.CTxtNS.Size = New System.Drawing.Size(226, 21)
        Me.CTxtNS.TabIndex = 16
        Me.CTxtNS.Tag1 = Nothing
        Me.CTxtNS.Tag2 = Nothing
        Me.CTxtNS.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.CTxtNS.TextBackColor = System.Drawing.SystemColors.Control
        Me.CTxtNS.TextFont = New System.Drawing.Font("宋体", 9.0!)
        Me.CTxtNS.TextForeColor = System.Drawing.SystemColors.WindowText
        Me.CTxtNS.TextFormat = ModAppCtl.TextFormatEnum.Text
        Me.CTxtNS.Tooltip = ""
        Me.CTxtNS.UseSystemPasswordChar = False
        '
        'CDTNS
        '
        Me.CDTNS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CDTNS.CaptionL = "GPS时间"
        Me.CDTNS.CaptionLAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CDTNS.CaptionLBackColor = System.Drawing.SystemColors.Control
        Me.CDTNS.CaptionLBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CDTNS.CaptionLForeColor = System.Drawing.SystemColors.ControlText
        Me.CDTNS.CaptionLWidth = 60
        Me.CDTNS.CaptionR = "CaptionR"
        Me.CDTNS.CaptionRAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CDTNS.CaptionRBackColor = System.Drawing.SystemColors.Control
        Me.CDTNS.CaptionRBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CDTNS.CaptionRForeColor = System.Drawing.SystemColors.ControlText
        Me.CDTNS.CaptionRWidth = 0
        Me.CDTNS.DateTimeStyle = CtlDateTimeBox.DateTimeStyleEnum.DateTime
        Me.CDTNS.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.CDTNS.HighlightFocused = False
        Me.CDTNS.IsReadOnly = True
        Me.CDTNS.Location = New System.Drawing.Point(3, 84)
        Me.CDTNS.Name = "CDTNS"
        Me.CDTNS.Size = New System.Drawing.Size(226, 21)
        Me.CDTNS.TabIndex = 15
        Me.CDTNS.Tag1 = Nothing
        Me.CDTNS.Tag2 = Nothing
        Me.CDTNS.TimeFormat = System.Windows.Forms.DateTimePickerFormat.Time
        Me.CDTNS.TimeShowUpDown = True
        Me.CDTNS.Value = New Date(2024, 3, 7, 0, 0, 0, 0)
        '
        'CDTSystem
        '
        Me.CDTSystem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CDTSystem.CaptionL = "系统时间"
        Me.CDTSystem.CaptionLAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CDTSystem.CaptionLBackColor = System.Drawing.SystemColors.Control
        Me.CDTSystem.CaptionLBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CDTSystem.CaptionLForeColor = System.Drawing.SystemColors.ControlText
        Me.CDTSystem.CaptionLWidth = 60
        Me.CDTSystem.CaptionR = "CaptionR"
        Me.CDTSystem.CaptionRAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CDTSystem.CaptionRBackColor = System.Drawing.SystemColors.Control
        Me.CDTSystem.CaptionRBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CDTSystem.CaptionRForeColor = System.Drawing.SystemColors.ControlText
        Me.CDTSystem.CaptionRWidth = 0
        Me.CDTSystem.DateTimeStyle = CtlDateTimeBox.DateTimeStyleEnum.DateTime
        Me.CDTSystem.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.CDTSystem.HighlightFocused = False
        Me.CDTSystem.IsReadOnly = True
        Me.CDTSystem.Location = New System.Drawing.Point(3, 57)
        Me.CDTSystem.Name = "CDTSystem"
        Me.CDTSystem.Size = New System.Drawing.Size(226, 21)
        Me.CDTSystem.TabIndex = 14
        Me.CDTSystem.Tag1 = Nothing
        Me.CDTSystem.Tag2 = Nothing
        Me.CDTSystem.TimeFormat = System.Windows.Forms.DateTimePickerFormat.Time
        Me.CDTSystem.TimeShowUpDown = True
        Me.CDTSystem.Value = New Date(2024, 3, 6, 0, 0, 0, 0)
        '
        'CTxtAltitude
        '
        Me.CTxtAltitude.AcceptsReturn = False
        Me.CTxtAltitude.AcceptsTab = False
        Me.CTxtAltitude.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CTxtAltitude.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CTxtAltitude.CaptionL = "海拔"
        Me.CTxtAltitude.CaptionLAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CTxtAltitude.CaptionLBackColor = System.Drawing.SystemColors.Control
        Me.CTxtAltitude.CaptionLBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CTxtAltitude.CaptionLForeColor = System.Drawing.SystemColors.ControlText
        Me.CTxtAltitude.CaptionLWidth = 60
        Me.CTxtAltitude.CaptionR = "CaptionR"
        Me.CTxtAltitude.CaptionRAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CTxtAltitude.CaptionRBackColor = System.Drawing.SystemColors.Control
        Me.CTxtAltitude.CaptionRBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CTxtAltitude.CaptionRForeColor = System.Drawing.SystemColors.ControlText
        Me.CTxtAltitude.CaptionRWidth = 0
        Me.CTxtAltitude.Decimals = 2
        Me.CTxtAltitude.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.CTxtAltitude.HighlightFocused = False
        Me.CTxtAltitude.IsReadOnly = True
        Me.CTxtAltitude.Location = New System.Drawing.Point(3, 191)
        Me.CTxtAltitude.MaxLength = 32767
        Me.CTxtAltitude.Multiline = False
        Me.CTxtAltitude.Name = "CTxtAltitude"
        Me.CTxtAltitude.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.CTxtAltitude.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.CTxtAltitude.SelectedText = ""
        Me.CTxtAltitude.SelectionLength = 0
        Me.CTxtAltitude.SelectionStart = 0
        Me.CTxtAltitude.Separator = False
        Me.CTxtAltitude.Size = New System.Drawing.Size(226, 21)
        Me.CTxtAltitude.TabIndex = 13
        Me.CTxtAltitude.Tag1 = Nothing
        Me.CTxtAltitude.Tag2 = Nothing
        Me.CTxtAltitude.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.CTxtAltitude.TextBackColor = System.Drawing.SystemColors.Control
        Me.CTxtAltitude.TextFont = New System.Drawing.Font("宋体", 9.0!)
        Me.CTxtAltitude.TextForeColor = System.Drawing.SystemColors.WindowText
        Me.CTxtAltitude.TextFormat = ModAppCtl.TextFormatEnum.Text
        Me.CTxtAltitude.Tooltip = ""
        Me.CTxtAltitude.UseSystemPasswordChar = False
        '
        'CTxtLongitude
        '
        Me.CTxtLongitude.AcceptsReturn = False
        Me.CTxtLongitude.AcceptsTab = False
        Me.CTxtLongitude.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CTxtLongitude.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CTxtLongitude.CaptionL = "经度"
        Me.CTxtLongitude.CaptionLAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CTxtLongitude.CaptionLBackColor = System.Drawing.SystemColors.Control
        Me.CTxtLongitude.CaptionLBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CTxtLongitude.CaptionLForeColor = System.Drawing.SystemColors.ControlText
        Me.CTxtLongitude.CaptionLWidth = 60
        Me.CTxtLongitude.CaptionR = "CaptionR"
        Me.CTxtLongitude.CaptionRAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CTxtLongitude.CaptionRBackColor = System.Drawing.SystemColors.Control
        Me.CTxtLongitude.CaptionRBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CTxtLongitude.CaptionRForeColor = System.Drawing.SystemColors.ControlText
        Me.CTxtLongitude.CaptionRWidth = 0
        Me.CTxtLongitude.Decimals = 2
        Me.CTxtLongitude.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.CTxtLongitude.HighlightFocused = False
        Me.CTxtLongitude.IsReadOnly = True
        Me.CTxtLongitude.Location = New System.Drawing.Point(3, 164)
        Me.CTxtLongitude.MaxLength = 32767
        Me.CTxtLongitude.Multiline = False
        Me.CTxtLongitude.Name = "CTxtLongitude"
        Me.CTxtLongitude.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.CTxtLongitude.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.CTxtLongitude.SelectedText = ""
        Me.CTxtLongitude.SelectionLength = 0
        Me.CTxtLongitude.SelectionStart = 0
        Me.CTxtLongitude.Separator = False
        Me.CTxtLongitude.Size = New System.Drawing.Size(226, 21)
        Me.CTxtLongitude.TabIndex = 12
        Me.CTxtLongitude.Tag1 = Nothing
        Me.CTxtLongitude.Tag2 = Nothing
        Me.CTxtLongitude.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.CTxtLongitude.TextBackColor = System.Drawing.SystemColors.Control
        Me.CTxtLongitude.TextFont = New System.Drawing.Font("宋体", 9.0!)
        Me.CTxtLongitude.TextForeColor = System.Drawing.SystemColors.WindowText
        Me.CTxtLongitude.TextFormat = ModAppCtl.TextFormatEnum.Text
        Me.CTxtLongitude.Tooltip = ""
        Me.CTxtLongitude.UseSystemPasswordChar = False
        '
        'CTxtLatitude
        '
        Me.CTxtLatitude.AcceptsReturn = False
        Me.CTxtLatitude.AcceptsTab = False
        Me.CTxtLatitude.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CTxtLatitude.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CTxtLatitude.CaptionL = "纬度"
        Me.CTxtLatitude.CaptionLAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CTxtLatitude.CaptionLBackColor = System.Drawing.SystemColors.Control
        Me.CTxtLatitude.CaptionLBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CTxtLatitude.CaptionLForeColor = System.Drawing.SystemColors.ControlText
        Me.CTxtLatitude.CaptionLWidth = 60
        Me.CTxtLatitude.CaptionR = "CaptionR"
        Me.CTxtLatitude.CaptionRAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CTxtLatitude.CaptionRBackColor = System.Drawing.SystemColors.Control
        Me.CTxtLatitude.CaptionRBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CTxtLatitude.CaptionRForeColor = System.Drawing.SystemColors.ControlText
        Me.CTxtLatitude.CaptionRWidth = 0
        Me.CTxtLatitude.Decimals = 2
        Me.CTxtLatitude.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.CTxtLatitude.HighlightFocused = False
        Me.CTxtLatitude.IsReadOnly = True
        Me.CTxtLatitude.Location = New System.Drawing.Point(3, 137)
        Me.CTxtLatitude.MaxLength = 32767
        Me.CTxtLatitude.Multiline = False
        Me.CTxtLatitude.Name = "CTxtLatitude"
        Me.CTxtLatitude.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.CTxtLatitude.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.CTxtLatitude.SelectedText = ""
        Me.CTxtLatitude.SelectionLength = 0
        Me.CTxtLatitude.SelectionStart = 0
        Me.CTxtLatitude.Separator = False
        Me.CTxtLatitude.Size = New System.Drawing.Size(226, 21)
        Me.CTxtLatitude.TabIndex = 11
        Me.CTxtLatitude.Tag1 = Nothing
        Me.CTxtLatitude.Tag2 = Nothing
        Me.CTxtLatitude.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.CTxtLatitude.TextBackColor = System.Drawing.SystemColors.Control
        Me.CTxtLatitude.TextFont = New System.Drawing.Font("宋体", 9.0!)
        Me.CTxtLatitude.TextForeColor = System.Drawing.SystemColors.WindowText
        Me.CTxtLatitude.TextFormat = ModAppCtl.TextFormatEnum.Text
        Me.CTxtLatitude.Tooltip = ""
        Me.CTxtLatitude.UseSystemPasswordChar = False
        '
        'CTxtSats
        '
        Me.CTxtSats.AcceptsReturn = False
        Me.CTxtSats.AcceptsTab = False
        Me.CTxtSats.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CTxtSats.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CTxtSats.CaptionL = "可见卫星"
        Me.CTxtSats.CaptionLAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CTxtSats.CaptionLBackColor = System.Drawing.SystemColors.Control
        Me.CTxtSats.CaptionLBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CTxtSats.CaptionLForeColor = System.Drawing.SystemColors.ControlText
        Me.CTxtSats.CaptionLWidth = 60
        Me.CTxtSats.CaptionR = "CaptionR"
        Me.CTxtSats.CaptionRAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CTxtSats.CaptionRBackColor = System.Drawing.SystemColors.Control
        Me.CTxtSats.CaptionRBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CTxtSats.CaptionRForeColor = System.Drawing.SystemColors.ControlText
        Me.CTxtSats.CaptionRWidth = 0
        Me.CTxtSats.Decimals = 2
        Me.CTxtSats.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.CTxtSats.HighlightFocused = False
        Me.CTxtSats.IsReadOnly = True
        Me.CTxtSats.Location = New System.Drawing.Point(3, 30)
        Me.CTxtSats.MaxLength = 32767
        Me.CTxtSats.Multiline = False
        Me.CTxtSats.Name = "CTxtSats"
        Me.CTxtSats.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.CTxtSats.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.CTxtSats.SelectedText = ""
        Me.CTxtSats.SelectionLength = 0
        Me.CTxtSats.SelectionStart = 0
        Me.CTxtSats.Separator = False
        Me.CTxtSats.Size = New System.Drawing.Size(226, 21)
        Me.CTxtSats.TabIndex = 17
        Me.CTxtSats.Tag1 = Nothing
        Me.CTxtSats.Tag2 = Nothing
        Me.CTxtSats.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.CTxtSats.TextBackColor = System.Drawing.SystemColors.Control
        Me.CTxtSats.TextFont = New System.Drawing.Font("宋体", 9.0!)
        Me.CTxtSats.TextForeColor = System.Drawing.SystemColors.WindowText
        Me.CTxtSats.TextFormat = ModAppCtl.TextFormatEnum.Text
        Me.CTxtSats.Tooltip = ""
        Me.CTxtSats.UseSystemPasswordChar = False
        '
        'CCboCoordinate
        '
        Me.CCboCoordinate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CCboCoordinate.CaptionL = "坐标标准"
        Me.CCboCoordinate.CaptionLAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CCboCoordinate.CaptionLBackColor = System.Drawing.SystemColors.Control
        Me.CCboCoordinate.CaptionLBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CCboCoordinate.CaptionLForeColor = System.Drawing.SystemColors.ControlText
        Me.CCboCoordinate.CaptionLWidth = 60
        Me.CCboCoordinate.CaptionR = "CaptionR"
        Me.CCboCoordinate.CaptionRAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CCboCoordinate.CaptionRBackColor = System.Drawing.SystemColors.Control
        Me.CCboCoordinate.CaptionRBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CCboCoordinate.CaptionRForeColor = System.Drawing.SystemColors.ControlText
        Me.CCboCoordinate.CaptionRWidth = 0
        Me.CCboCoordinate.DrawMode = System.Windows.Forms.DrawMode.Normal
        Me.CCboCoordinate.DropDownHeight = 106
        Me.CCboCoordinate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CCboCoordinate.DropDownWidth = 166
        Me.CCboCoordinate.DroppedDown = False
        Me.CCboCoordinate.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.CCboCoordinate.HighlightFocused = False
        Me.CCboCoordinate.IsReadOnly = False
        Me.CCboCoordinate.ItemHeight = 12
        Me.CCboCoordinate.Location = New System.Drawing.Point(3, 111)
        Me.CCboCoordinate.MaxDropDownItems = 8
        Me.CCboCoordinate.Name = "CCboCoordinate"
        Me.CCboCoordinate.SelectedIndex = -1
        Me.CCboCoordinate.SelectedItem = Nothing
        Me.CCboCoordinate.SelectedText = ""
        Me.CCboCoordinate.SelectedValue = ""
        Me.CCboCoordinate.Size = New System.Drawing.Size(226, 20)
        Me.CCboCoordinate.TabIndex = 18
        Me.CCboCoordinate.Tag1 = Nothing
        Me.CCboCoordinate.Tag2 = Nothing
        '
        'CtlGPSInfo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.CCboCoordinate)
        Me.Controls.Add(Me.CTxtSats)
        Me.Controls.Add(Me.CTxtNS)
        Me.Controls.Add(Me.CDTNS)
        Me.Controls.Add(Me.CDTSystem)
        Me.Controls.Add(Me.CTxtAltitude)
        Me.Controls.Add(Me.CTxtLongitude)
        Me.Controls.Add(Me.CTxtLatitude)
        Me.Name = "CtlGPSInfo"
        Me.Size = New System.Drawing.Size(232, 237)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CTxtNS As CtlTextBox
    Friend WithEvents CDTNS As CtlDateTimeBox
    Friend WithEvents CDTSystem As CtlDateTimeBox
    Friend WithEvents CTxtAltitude As CtlTextBox
    Friend WithEvents CTxtLongitude As CtlTextBox
    Friend WithEvents CTxtLatitude As CtlTextBox
    Friend WithEvents CTxtSats As CtlTextBox
    Friend WithEvents CCboCoordinate As CtlComboBox

End Class
