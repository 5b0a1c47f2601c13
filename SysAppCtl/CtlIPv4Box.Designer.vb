<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlIPv4Box
    Inherits CtlBaseWithCaption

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
        Me.TxtIP0 = New System.Windows.Forms.TextBox
        Me.PlIPv4Box = New System.Windows.Forms.Panel
        Me.TxtIP3 = New System.Windows.Forms.TextBox
        Me.LblDot2 = New System.Windows.Forms.Label
        Me.TxtIP2 = New System.Windows.Forms.TextBox
        Me.LblDot1 = New System.Windows.Forms.Label
        Me.TxtIP1 = New System.Windows.Forms.TextBox
        Me.LblDot0 = New System.Windows.Forms.Label
        Me.PlIPv4Box.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtIP0
        '
        Me.TxtIP0.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtIP0.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtIP0.Location = New System.Drawing.Point(2, 3)
        Me.TxtIP0.Name = "TxtIP0"
        Me.TxtIP0.Size = New System.Drawing.Size(26, 14)
        Me.TxtIP0.TabIndex = 0
        Me.TxtIP0.Text = "192"
        Me.TxtIP0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PlIPv4Box
        '
        Me.PlIPv4Box.BackColor = System.Drawing.SystemColors.Window
        Me.PlIPv4Box.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PlIPv4Box.Controls.Add(Me.TxtIP3)
        Me.PlIPv4Box.Controls.Add(Me.LblDot2)
        Me.PlIPv4Box.Controls.Add(Me.TxtIP2)
        Me.PlIPv4Box.Controls.Add(Me.LblDot1)
        Me.PlIPv4Box.Controls.Add(Me.TxtIP1)
        Me.PlIPv4Box.Controls.Add(Me.LblDot0)
        Me.PlIPv4Box.Controls.Add(Me.TxtIP0)
        Me.PlIPv4Box.Location = New System.Drawing.Point(66, 3)
        Me.PlIPv4Box.Name = "PlIPv4Box"
        Me.PlIPv4Box.Size = New System.Drawing.Size(145, 21)
        Me.PlIPv4Box.TabIndex = 4
        '
        'TxtIP3
        '
        Me.TxtIP3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtIP3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtIP3.Location = New System.Drawing.Point(116, 3)
        Me.TxtIP3.Name = "TxtIP3"
        Me.TxtIP3.Size = New System.Drawing.Size(26, 14)
        Me.TxtIP3.TabIndex = 3
        Me.TxtIP3.Text = "1"
        Me.TxtIP3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblDot2
        '
        Me.LblDot2.AutoSize = True
        Me.LblDot2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDot2.Location = New System.Drawing.Point(104, 4)
        Me.LblDot2.Name = "LblDot2"
        Me.LblDot2.Size = New System.Drawing.Size(12, 12)
        Me.LblDot2.TabIndex = 8
        Me.LblDot2.Text = "."
        Me.LblDot2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtIP2
        '
        Me.TxtIP2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtIP2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtIP2.Location = New System.Drawing.Point(78, 3)
        Me.TxtIP2.Name = "TxtIP2"
        Me.TxtIP2.Size = New System.Drawing.Size(26, 14)
        Me.TxtIP2.TabIndex = 2
        Me.TxtIP2.Text = "1"
        Me.TxtIP2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblDot1
        '
        Me.LblDot1.AutoSize = True
        Me.LblDot1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDot1.Location = New System.Drawing.Point(66, 4)
        Me.LblDot1.Name = "LblDot1"
        Me.LblDot1.Size = New System.Drawing.Size(12, 12)
        Me.LblDot1.TabIndex = 6
        Me.LblDot1.Text = "."
        Me.LblDot1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtIP1
        '
        Me.TxtIP1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtIP1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtIP1.Location = New System.Drawing.Point(40, 3)
        Me.TxtIP1.Name = "TxtIP1"
        Me.TxtIP1.Size = New System.Drawing.Size(26, 14)
        Me.TxtIP1.TabIndex = 1
        Me.TxtIP1.Text = "168"
        Me.TxtIP1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblDot0
        '
        Me.LblDot0.AutoSize = True
        Me.LblDot0.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDot0.Location = New System.Drawing.Point(28, 4)
        Me.LblDot0.Name = "LblDot0"
        Me.LblDot0.Size = New System.Drawing.Size(12, 12)
        Me.LblDot0.TabIndex = 4
        Me.LblDot0.Text = "."
        Me.LblDot0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CtlIPv4Box
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.PlIPv4Box)
        Me.Name = "CtlIPv4Box"
        Me.Size = New System.Drawing.Size(315, 58)
        Me.Controls.SetChildIndex(Me.PlIPv4Box, 0)
        Me.PlIPv4Box.ResumeLayout(False)
        Me.PlIPv4Box.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TxtIP0 As System.Windows.Forms.TextBox
    Friend WithEvents PlIPv4Box As System.Windows.Forms.Panel
    Friend WithEvents TxtIP3 As System.Windows.Forms.TextBox
    Friend WithEvents LblDot2 As System.Windows.Forms.Label
    Friend WithEvents TxtIP2 As System.Windows.Forms.TextBox
    Friend WithEvents LblDot1 As System.Windows.Forms.Label
    Friend WithEvents TxtIP1 As System.Windows.Forms.TextBox
    Friend WithEvents LblDot0 As System.Windows.Forms.Label
End Class
