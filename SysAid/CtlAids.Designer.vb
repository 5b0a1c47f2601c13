<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlAids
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
        Me.components = New System.ComponentModel.Container()
        Me.CDgvAids = New SysAppCtl.CtlDataGridViewEx()
        Me.colMAC = New SysAppCtl.DataGridViewColumnEx()
        Me.colIP = New SysAppCtl.DataGridViewColumnEx()
        Me.colMask = New SysAppCtl.DataGridViewColumnEx()
        Me.colGateway = New SysAppCtl.DataGridViewColumnEx()
        Me.colPort = New SysAppCtl.DataGridViewColumnEx()
        Me.colStatus = New SysAppCtl.DataGridViewColumnEx()
        Me.PlButtons = New System.Windows.Forms.Panel()
        Me.BtnSearch = New System.Windows.Forms.Button()
        Me.BtnVerify = New System.Windows.Forms.Button()
        Me.BtnRecoverDefault = New System.Windows.Forms.Button()
        Me.BtnSaveParameter = New System.Windows.Forms.Button()
        Me.BtnRestart = New System.Windows.Forms.Button()
        Me.CIPNewIP = New SysAppCtl.CtlIPv4Box()
        Me.CIPNewMask = New SysAppCtl.CtlIPv4Box()
        Me.CIPNewGateway = New SysAppCtl.CtlIPv4Box()
        Me.BtnNetworkModify = New System.Windows.Forms.Button()
        Me.TmrStatus = New System.Windows.Forms.Timer(Me.components)
        CType(Me.CDgvAids, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'CDgvAids
        '
        Me.CDgvAids.AllowUserToAddRows = False
        Me.CDgvAids.AllowUserToDeleteRows = False
        Me.CDgvAids.ReadOnly = True
        Me.CDgvAids.RowHeadersVisible = False
        Me.CDgvAids.MultiSelect = False
        Me.CDgvAids.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.CDgvAids.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colMAC, Me.colIP, Me.colMask, Me.colGateway, Me.colPort, Me.colStatus})
        Me.CDgvAids.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CDgvAids.Name = "CDgvAids"
        Me.CDgvAids.TabIndex = 0
        '
        'columns
        '
        Me.colMAC.Name = "colMAC"
        Me.colMAC.HeaderText = "MAC"
        Me.colMAC.Width = 110
        Me.colIP.Name = "colIP"
        Me.colIP.HeaderText = "IP"
        Me.colIP.Width = 95
        Me.colMask.Name = "colMask"
        Me.colMask.HeaderText = "子网掩码"
        Me.colMask.Width = 95
        Me.colGateway.Name = "colGateway"
        Me.colGateway.HeaderText = "网关"
        Me.colGateway.Width = 95
        Me.colPort.Name = "colPort"
        Me.colPort.HeaderText = "端口"
        Me.colPort.Width = 50
        Me.colStatus.Name = "colStatus"
        Me.colStatus.HeaderText = "状态"
        Me.colStatus.Width = 50
        '
        'PlButtons
        '
        Me.PlButtons.Controls.Add(Me.BtnSearch)
        Me.PlButtons.Controls.Add(Me.BtnVerify)
        Me.PlButtons.Controls.Add(Me.BtnRecoverDefault)
        Me.PlButtons.Controls.Add(Me.BtnSaveParameter)
        Me.PlButtons.Controls.Add(Me.BtnRestart)
        Me.PlButtons.Controls.Add(Me.CIPNewIP)
        Me.PlButtons.Controls.Add(Me.CIPNewMask)
        Me.PlButtons.Controls.Add(Me.CIPNewGateway)
        Me.PlButtons.Controls.Add(Me.BtnNetworkModify)
        Me.PlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PlButtons.Name = "PlButtons"
        Me.PlButtons.Size = New System.Drawing.Size(341, 150)
        '
        'buttons
        '
        Me.BtnSearch.Location = New System.Drawing.Point(4, 4)
        Me.BtnSearch.Name = "BtnSearch"
        Me.BtnSearch.Size = New System.Drawing.Size(105, 26)
        Me.BtnSearch.Text = "搜索"
        Me.BtnVerify.Location = New System.Drawing.Point(115, 4)
        Me.BtnVerify.Name = "BtnVerify"
        Me.BtnVerify.Size = New System.Drawing.Size(105, 26)
        Me.BtnVerify.Text = "验证"
        Me.BtnRestart.Location = New System.Drawing.Point(226, 4)
        Me.BtnRestart.Name = "BtnRestart"
        Me.BtnRestart.Size = New System.Drawing.Size(105, 26)
        Me.BtnRestart.Text = "重启"
        Me.BtnRecoverDefault.Location = New System.Drawing.Point(4, 34)
        Me.BtnRecoverDefault.Name = "BtnRecoverDefault"
        Me.BtnRecoverDefault.Size = New System.Drawing.Size(160, 26)
        Me.BtnRecoverDefault.Text = "恢复默认"
        Me.BtnSaveParameter.Location = New System.Drawing.Point(171, 34)
        Me.BtnSaveParameter.Name = "BtnSaveParameter"
        Me.BtnSaveParameter.Size = New System.Drawing.Size(160, 26)
        Me.BtnSaveParameter.Text = "保存参数"
        '
        'network modify
        '
        Me.CIPNewIP.CaptionL = "新IP"
        Me.CIPNewIP.Location = New System.Drawing.Point(4, 64)
        Me.CIPNewIP.Name = "CIPNewIP"
        Me.CIPNewIP.Size = New System.Drawing.Size(230, 24)
        Me.CIPNewMask.CaptionL = "子网掩码"
        Me.CIPNewMask.Ipv4Type = SysAppCtl.CtlIPv4Box.Ipv4TypeEnum.SubMask
        Me.CIPNewMask.Location = New System.Drawing.Point(4, 92)
        Me.CIPNewMask.Name = "CIPNewMask"
        Me.CIPNewMask.Size = New System.Drawing.Size(230, 24)
        Me.CIPNewGateway.CaptionL = "网关"
        Me.CIPNewGateway.Location = New System.Drawing.Point(4, 120)
        Me.CIPNewGateway.Name = "CIPNewGateway"
        Me.CIPNewGateway.Size = New System.Drawing.Size(230, 24)
        Me.BtnNetworkModify.Location = New System.Drawing.Point(240, 118)
        Me.BtnNetworkModify.Name = "BtnNetworkModify"
        Me.BtnNetworkModify.Size = New System.Drawing.Size(91, 26)
        Me.BtnNetworkModify.Text = "修改网络"
        '
        'TmrStatus
        '
        Me.TmrStatus.Interval = 3000
        '
        'CtlAids
        '
        Me.Controls.Add(Me.CDgvAids)
        Me.Controls.Add(Me.PlButtons)
        Me.Name = "CtlAids"
        Me.Size = New System.Drawing.Size(341, 517)
        CType(Me.CDgvAids, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents CDgvAids As SysAppCtl.CtlDataGridViewEx
    Friend WithEvents colMAC As SysAppCtl.DataGridViewColumnEx
    Friend WithEvents colIP As SysAppCtl.DataGridViewColumnEx
    Friend WithEvents colMask As SysAppCtl.DataGridViewColumnEx
    Friend WithEvents colGateway As SysAppCtl.DataGridViewColumnEx
    Friend WithEvents colPort As SysAppCtl.DataGridViewColumnEx
    Friend WithEvents colStatus As SysAppCtl.DataGridViewColumnEx
    Friend WithEvents PlButtons As System.Windows.Forms.Panel
    Friend WithEvents BtnSearch As System.Windows.Forms.Button
    Friend WithEvents BtnVerify As System.Windows.Forms.Button
    Friend WithEvents BtnRecoverDefault As System.Windows.Forms.Button
    Friend WithEvents BtnSaveParameter As System.Windows.Forms.Button
    Friend WithEvents BtnRestart As System.Windows.Forms.Button
    Friend WithEvents CIPNewIP As SysAppCtl.CtlIPv4Box
    Friend WithEvents CIPNewMask As SysAppCtl.CtlIPv4Box
    Friend WithEvents CIPNewGateway As SysAppCtl.CtlIPv4Box
    Friend WithEvents BtnNetworkModify As System.Windows.Forms.Button
    Friend WithEvents TmrStatus As System.Windows.Forms.Timer
End Class
