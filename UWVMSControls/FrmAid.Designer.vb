<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAid
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAid))
        Me.TabDebug = New System.Windows.Forms.TabControl()
        Me.TpResponse = New System.Windows.Forms.TabPage()
        Me.CDgvResponse = New SysAppCtl.CtlDataGridViewEx()
        Me.colResponseTime = New SysAppCtl.DataGridViewColumnEx()
        Me.colResponseIP = New SysAppCtl.DataGridViewColumnEx()
        Me.colResponseMAC = New SysAppCtl.DataGridViewColumnEx()
        Me.colResponseMsg = New SysAppCtl.DataGridViewColumnEx()
        Me.TpDebug = New System.Windows.Forms.TabPage()
        Me.CTxtDebuggerMsg = New SysAppCtl.CtlTextBox()
        Me.PlAids = New System.Windows.Forms.Panel()
        Me.CtlAids1 = New SysAid.CtlAids()
        Me.PlIPSelect = New System.Windows.Forms.Panel()
        Me.CCboIPSelect = New SysAppCtl.CtlComboBox()
        Me.BtnIPSelect = New System.Windows.Forms.Button()
        Me.PlLang = New System.Windows.Forms.Panel()
        Me.CCboLang = New SysAppCtl.CtlComboBox()
        Me.CtlAid1 = New SysAid.CtlAid()
        Me.TmrAid = New System.Windows.Forms.Timer(Me.components)
        Me.TabDebug.SuspendLayout()
        Me.TpResponse.SuspendLayout()
        CType(Me.CDgvResponse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TpDebug.SuspendLayout()
        Me.PlAids.SuspendLayout()
        Me.PlIPSelect.SuspendLayout()
        Me.PlLang.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabDebug
        '
        Me.TabDebug.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabDebug.Controls.Add(Me.TpResponse)
        Me.TabDebug.Controls.Add(Me.TpDebug)
        Me.TabDebug.Location = New System.Drawing.Point(0, 537)
        Me.TabDebug.Name = "TabDebug"
        Me.TabDebug.SelectedIndex = 0
        Me.TabDebug.Size = New System.Drawing.Size(784, 144)
        Me.TabDebug.TabIndex = 13
        '
        'TpResponse
        '
        Me.TpResponse.Controls.Add(Me.CDgvResponse)
        Me.TpResponse.Location = New System.Drawing.Point(4, 22)
        Me.TpResponse.Name = "TpResponse"
        Me.TpResponse.Padding = New System.Windows.Forms.Padding(3)
        Me.TpResponse.Size = New System.Drawing.Size(776, 118)
        Me.TpResponse.TabIndex = 0
        Me.TpResponse.Text = "响应信息"
        Me.TpResponse.UseVisualStyleBackColor = True
        '
        'CDgvResponse
        '
        Me.CDgvResponse.AllowContinueInput = False
        Me.CDgvResponse.AllowDisplayInput = False
        Me.CDgvResponse.AllowEdit = False
        Me.CDgvResponse.AllowUserToAddRows = False
        Me.CDgvResponse.AllowUserToDeleteRows = False
        Me.CDgvResponse.AllowUserToEditRows = False
        Me.CDgvResponse.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.CDgvResponse.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.CDgvResponse.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.CDgvResponse.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colResponseTime, Me.colResponseIP, Me.colResponseMAC, Me.colResponseMsg})
        Me.CDgvResponse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CDgvResponse.Location = New System.Drawing.Point(3, 3)
        Me.CDgvResponse.Name = "CDgvResponse"
        Me.CDgvResponse.ReadOnly = True
        Me.CDgvResponse.RowHeadersVisible = False
        Me.CDgvResponse.RowHeadersWidth = 62
        Me.CDgvResponse.RowTemplate.Height = 23
        Me.CDgvResponse.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.CDgvResponse.Size = New System.Drawing.Size(770, 112)
        Me.CDgvResponse.TabIndex = 0
        '
        'colResponseTime
        '
        Me.colResponseTime.AllowDisplayInput = False
        Me.colResponseTime.AllowEdit = False
        Me.colResponseTime.DataTable = Nothing
        Me.colResponseTime.Decimals = 0
        Me.colResponseTime.HeaderText = "时间"
        Me.colResponseTime.InputMode = SysAppCtl.DataGridViewColumnEx.InputModeEnum.None
        Me.colResponseTime.IsSerialNumber = False
        Me.colResponseTime.MinimumWidth = 120
        Me.colResponseTime.Name = "colResponseTime"
        Me.colResponseTime.ReadOnly = True
        Me.colResponseTime.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colResponseTime.TextAlignment = System.Windows.Forms.DataGridViewContentAlignment.NotSet
        Me.colResponseTime.TextField = "TEXT"
        Me.colResponseTime.TextFormat = SysAppCtl.ModAppCtl.TextFormatEnum.Text
        Me.colResponseTime.ValueField = "VALUE"
        Me.colResponseTime.Width = 120
        '
        'colResponseIP
        '
        Me.colResponseIP.AllowDisplayInput = False
        Me.colResponseIP.AllowEdit = False
        Me.colResponseIP.DataTable = Nothing
        Me.colResponseIP.Decimals = 0
        Me.colResponseIP.HeaderText = "IP"
        Me.colResponseIP.InputMode = SysAppCtl.DataGridViewColumnEx.InputModeEnum.None
        Me.colResponseIP.IsSerialNumber = False
        Me.colResponseIP.MinimumWidth = 90
        Me.colResponseIP.Name = "colResponseIP"
        Me.colResponseIP.ReadOnly = True
        Me.colResponseIP.TextAlignment = System.Windows.Forms.DataGridViewContentAlignment.NotSet
        Me.colResponseIP.TextField = "TEXT"
        Me.colResponseIP.TextFormat = SysAppCtl.ModAppCtl.TextFormatEnum.Text
        Me.colResponseIP.ValueField = "VALUE"
        Me.colResponseIP.Width = 150
        '
        'colResponseMAC
        '
        Me.colResponseMAC.AllowDisplayInput = False
        Me.colResponseMAC.AllowEdit = False
        Me.colResponseMAC.DataTable = Nothing
        Me.colResponseMAC.Decimals = 0
        Me.colResponseMAC.HeaderText = "MAC"
        Me.colResponseMAC.InputMode = SysAppCtl.DataGridViewColumnEx.InputModeEnum.None
        Me.colResponseMAC.IsSerialNumber = False
        Me.colResponseMAC.MinimumWidth = 110
        Me.colResponseMAC.Name = "colResponseMAC"
        Me.colResponseMAC.ReadOnly = True
        Me.colResponseMAC.TextAlignment = System.Windows.Forms.DataGridViewContentAlignment.NotSet
        Me.colResponseMAC.TextField = "TEXT"
        Me.colResponseMAC.TextFormat = SysAppCtl.ModAppCtl.TextFormatEnum.Text
        Me.colResponseMAC.ValueField = "VALUE"
        Me.colResponseMAC.Width = 110
        '
        'colResponseMsg
        '
        Me.colResponseMsg.AllowDisplayInput = False
        Me.colResponseMsg.AllowEdit = False
        Me.colResponseMsg.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colResponseMsg.DataTable = Nothing
        Me.colResponseMsg.Decimals = 0
        Me.colResponseMsg.HeaderText = "消息"
        Me.colResponseMsg.InputMode = SysAppCtl.DataGridViewColumnEx.InputModeEnum.None
        Me.colResponseMsg.IsSerialNumber = False
        Me.colResponseMsg.MinimumWidth = 8
        Me.colResponseMsg.Name = "colResponseMsg"
        Me.colResponseMsg.ReadOnly = True
        Me.colResponseMsg.TextAlignment = System.Windows.Forms.DataGridViewContentAlignment.NotSet
        Me.colResponseMsg.TextField = "TEXT"
        Me.colResponseMsg.TextFormat = SysAppCtl.ModAppCtl.TextFormatEnum.Text
        Me.colResponseMsg.ValueField = "VALUE"
        '
        'TpDebug
        '
        Me.TpDebug.Controls.Add(Me.CTxtDebuggerMsg)
        Me.TpDebug.Location = New System.Drawing.Point(4, 22)
        Me.TpDebug.Name = "TpDebug"
        Me.TpDebug.Padding = New System.Windows.Forms.Padding(3)
        Me.TpDebug.Size = New System.Drawing.Size(776, 118)
        Me.TpDebug.TabIndex = 1
        Me.TpDebug.Text = "调试"
        Me.TpDebug.UseVisualStyleBackColor = True
        '
        'CTxtDebuggerMsg
        '
        Me.CTxtDebuggerMsg.AcceptsReturn = False
        Me.CTxtDebuggerMsg.AcceptsTab = False
        Me.CTxtDebuggerMsg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CTxtDebuggerMsg.CaptionL = "发出的数据帧"
        Me.CTxtDebuggerMsg.CaptionLAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CTxtDebuggerMsg.CaptionLBackColor = System.Drawing.SystemColors.Control
        Me.CTxtDebuggerMsg.CaptionLBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CTxtDebuggerMsg.CaptionLForeColor = System.Drawing.SystemColors.ControlText
        Me.CTxtDebuggerMsg.CaptionLWidth = 0
        Me.CTxtDebuggerMsg.CaptionR = "Label2"
        Me.CTxtDebuggerMsg.CaptionRAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CTxtDebuggerMsg.CaptionRBackColor = System.Drawing.SystemColors.Control
        Me.CTxtDebuggerMsg.CaptionRBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CTxtDebuggerMsg.CaptionRForeColor = System.Drawing.SystemColors.ControlText
        Me.CTxtDebuggerMsg.CaptionRWidth = 0
        Me.CTxtDebuggerMsg.Decimals = 2
        Me.CTxtDebuggerMsg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CTxtDebuggerMsg.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.CTxtDebuggerMsg.HighlightFocused = False
        Me.CTxtDebuggerMsg.IsReadOnly = False
        Me.CTxtDebuggerMsg.Location = New System.Drawing.Point(3, 3)
        Me.CTxtDebuggerMsg.Margin = New System.Windows.Forms.Padding(4)
        Me.CTxtDebuggerMsg.MaxLength = 32767
        Me.CTxtDebuggerMsg.Multiline = True
        Me.CTxtDebuggerMsg.Name = "CTxtDebuggerMsg"
        Me.CTxtDebuggerMsg.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.CTxtDebuggerMsg.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.CTxtDebuggerMsg.SelectedText = ""
        Me.CTxtDebuggerMsg.SelectionLength = 0
        Me.CTxtDebuggerMsg.SelectionStart = 0
        Me.CTxtDebuggerMsg.Separator = False
        Me.CTxtDebuggerMsg.Size = New System.Drawing.Size(770, 112)
        Me.CTxtDebuggerMsg.TabIndex = 13
        Me.CTxtDebuggerMsg.Tag1 = Nothing
        Me.CTxtDebuggerMsg.Tag2 = Nothing
        Me.CTxtDebuggerMsg.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.CTxtDebuggerMsg.TextBackColor = System.Drawing.SystemColors.Window
        Me.CTxtDebuggerMsg.TextFont = New System.Drawing.Font("宋体", 9.0!)
        Me.CTxtDebuggerMsg.TextForeColor = System.Drawing.SystemColors.WindowText
        Me.CTxtDebuggerMsg.TextFormat = SysAppCtl.ModAppCtl.TextFormatEnum.Text
        Me.CTxtDebuggerMsg.Tooltip = ""
        Me.CTxtDebuggerMsg.UseSystemPasswordChar = False
        '
        'PlAids
        '
        Me.PlAids.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PlAids.Controls.Add(Me.CtlAids1)
        Me.PlAids.Controls.Add(Me.PlIPSelect)
        Me.PlAids.Location = New System.Drawing.Point(0, 0)
        Me.PlAids.Name = "PlAids"
        Me.PlAids.Size = New System.Drawing.Size(341, 537)
        Me.PlAids.TabIndex = 15
        '
        'CtlAids1
        '
        Me.CtlAids1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlAids1.Location = New System.Drawing.Point(0, 20)
        Me.CtlAids1.Name = "CtlAids1"
        Me.CtlAids1.SelectedIP = Nothing
        Me.CtlAids1.SelectedMac = Nothing
        Me.CtlAids1.Size = New System.Drawing.Size(341, 517)
        Me.CtlAids1.TabIndex = 1
        '
        'PlIPSelect
        '
        Me.PlIPSelect.Controls.Add(Me.CCboIPSelect)
        Me.PlIPSelect.Controls.Add(Me.BtnIPSelect)
        Me.PlIPSelect.Dock = System.Windows.Forms.DockStyle.Top
        Me.PlIPSelect.Location = New System.Drawing.Point(0, 0)
        Me.PlIPSelect.Name = "PlIPSelect"
        Me.PlIPSelect.Size = New System.Drawing.Size(341, 20)
        Me.PlIPSelect.TabIndex = 16
        '
        'CCboIPSelect
        '
        Me.CCboIPSelect.CaptionL = "当前选择"
        Me.CCboIPSelect.CaptionLAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CCboIPSelect.CaptionLBackColor = System.Drawing.SystemColors.Control
        Me.CCboIPSelect.CaptionLBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CCboIPSelect.CaptionLForeColor = System.Drawing.SystemColors.ControlText
        Me.CCboIPSelect.CaptionLWidth = 90
        Me.CCboIPSelect.CaptionR = "Label2"
        Me.CCboIPSelect.CaptionRAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CCboIPSelect.CaptionRBackColor = System.Drawing.SystemColors.Control
        Me.CCboIPSelect.CaptionRBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CCboIPSelect.CaptionRForeColor = System.Drawing.SystemColors.ControlText
        Me.CCboIPSelect.CaptionRWidth = 0
        Me.CCboIPSelect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CCboIPSelect.DrawMode = System.Windows.Forms.DrawMode.Normal
        Me.CCboIPSelect.DropDownHeight = 106
        Me.CCboIPSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CCboIPSelect.DropDownWidth = 176
        Me.CCboIPSelect.DroppedDown = False
        Me.CCboIPSelect.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.CCboIPSelect.HighlightFocused = False
        Me.CCboIPSelect.IsReadOnly = False
        Me.CCboIPSelect.ItemHeight = 12
        Me.CCboIPSelect.Location = New System.Drawing.Point(0, 0)
        Me.CCboIPSelect.Margin = New System.Windows.Forms.Padding(4)
        Me.CCboIPSelect.MaxDropDownItems = 8
        Me.CCboIPSelect.Name = "CCboIPSelect"
        Me.CCboIPSelect.SelectedIndex = -1
        Me.CCboIPSelect.SelectedItem = Nothing
        Me.CCboIPSelect.SelectedText = Nothing
        Me.CCboIPSelect.SelectedValue = ""
        Me.CCboIPSelect.Size = New System.Drawing.Size(266, 20)
        Me.CCboIPSelect.TabIndex = 14
        Me.CCboIPSelect.Tag1 = Nothing
        Me.CCboIPSelect.Tag2 = Nothing
        '
        'BtnIPSelect
        '
        Me.BtnIPSelect.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnIPSelect.Location = New System.Drawing.Point(266, 0)
        Me.BtnIPSelect.Name = "BtnIPSelect"
        Me.BtnIPSelect.Size = New System.Drawing.Size(75, 20)
        Me.BtnIPSelect.TabIndex = 15
        Me.BtnIPSelect.Text = "选择"
        Me.BtnIPSelect.UseVisualStyleBackColor = True
        '
        'PlLang
        '
        Me.PlLang.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PlLang.Controls.Add(Me.CCboLang)
        Me.PlLang.Location = New System.Drawing.Point(341, 0)
        Me.PlLang.Name = "PlLang"
        Me.PlLang.Size = New System.Drawing.Size(443, 20)
        Me.PlLang.TabIndex = 16
        '
        'CCboLang
        '
        Me.CCboLang.CaptionL = "Language"
        Me.CCboLang.CaptionLAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CCboLang.CaptionLBackColor = System.Drawing.SystemColors.Control
        Me.CCboLang.CaptionLBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CCboLang.CaptionLForeColor = System.Drawing.SystemColors.ControlText
        Me.CCboLang.CaptionLWidth = 60
        Me.CCboLang.CaptionR = "Label2"
        Me.CCboLang.CaptionRAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CCboLang.CaptionRBackColor = System.Drawing.SystemColors.Control
        Me.CCboLang.CaptionRBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CCboLang.CaptionRForeColor = System.Drawing.SystemColors.ControlText
        Me.CCboLang.CaptionRWidth = 0
        Me.CCboLang.Dock = System.Windows.Forms.DockStyle.Right
        Me.CCboLang.DrawMode = System.Windows.Forms.DrawMode.Normal
        Me.CCboLang.DropDownHeight = 106
        Me.CCboLang.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CCboLang.DropDownWidth = 120
        Me.CCboLang.DroppedDown = False
        Me.CCboLang.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.CCboLang.HighlightFocused = False
        Me.CCboLang.IsReadOnly = False
        Me.CCboLang.ItemHeight = 12
        Me.CCboLang.Location = New System.Drawing.Point(263, 0)
        Me.CCboLang.Margin = New System.Windows.Forms.Padding(4)
        Me.CCboLang.MaxDropDownItems = 8
        Me.CCboLang.Name = "CCboLang"
        Me.CCboLang.SelectedIndex = -1
        Me.CCboLang.SelectedItem = Nothing
        Me.CCboLang.SelectedText = Nothing
        Me.CCboLang.SelectedValue = ""
        Me.CCboLang.Size = New System.Drawing.Size(180, 20)
        Me.CCboLang.TabIndex = 14
        Me.CCboLang.Tag1 = Nothing
        Me.CCboLang.Tag2 = Nothing
        '
        'CtlAid1
        '
        Me.CtlAid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlAid1.IP = Nothing
        Me.CtlAid1.Location = New System.Drawing.Point(341, 20)
        Me.CtlAid1.MAC = Nothing
        Me.CtlAid1.Name = "CtlAid1"
        Me.CtlAid1.Size = New System.Drawing.Size(443, 517)
        Me.CtlAid1.TabIndex = 0
        '
        'TmrAid
        '
        Me.TmrAid.Interval = 1000
        '
        'FrmAid
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(784, 681)
        Me.Controls.Add(Me.PlLang)
        Me.Controls.Add(Me.CtlAid1)
        Me.Controls.Add(Me.PlAids)
        Me.Controls.Add(Me.TabDebug)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(800, 720)
        Me.Name = "FrmAid"
        Me.Text = "ELSARIA VMS Controls"
        Me.TabDebug.ResumeLayout(False)
        Me.TpResponse.ResumeLayout(False)
        CType(Me.CDgvResponse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TpDebug.ResumeLayout(False)
        Me.PlAids.ResumeLayout(False)
        Me.PlIPSelect.ResumeLayout(False)
        Me.PlLang.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtlAid1 As SysAid.CtlAid
    Friend WithEvents CtlAids1 As SysAid.CtlAids
    Friend WithEvents TabDebug As System.Windows.Forms.TabControl
    Friend WithEvents TpResponse As System.Windows.Forms.TabPage
    Friend WithEvents CDgvResponse As SysAppCtl.CtlDataGridViewEx
    Friend WithEvents colResponseTime As SysAppCtl.DataGridViewColumnEx
    Friend WithEvents colResponseIP As SysAppCtl.DataGridViewColumnEx
    Friend WithEvents colResponseMAC As SysAppCtl.DataGridViewColumnEx
    Friend WithEvents colResponseMsg As SysAppCtl.DataGridViewColumnEx
    Friend WithEvents TpDebug As System.Windows.Forms.TabPage
    Friend WithEvents CCboIPSelect As SysAppCtl.CtlComboBox
    Friend WithEvents PlAids As System.Windows.Forms.Panel
    Friend WithEvents PlIPSelect As System.Windows.Forms.Panel
    Friend WithEvents BtnIPSelect As System.Windows.Forms.Button
    Friend WithEvents CTxtDebuggerMsg As SysAppCtl.CtlTextBox
    Friend WithEvents PlLang As System.Windows.Forms.Panel
    Friend WithEvents CCboLang As SysAppCtl.CtlComboBox
    Friend WithEvents TmrAid As System.Windows.Forms.Timer
End Class
