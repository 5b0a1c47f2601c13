<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlCheckBox
    Inherits SysAppCtl.CtlBaseWithCaption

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

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Chk = New System.Windows.Forms.CheckBox
        Me.Txt = New System.Windows.Forms.TextBox
        Me.Lbl = New System.Windows.Forms.Label
        Me.CCbo = New SysAppCtl.CtlComboBox
        Me.SuspendLayout()
        '
        'Chk
        '
        Me.Chk.AutoSize = True
        Me.Chk.Location = New System.Drawing.Point(66, 0)
        Me.Chk.Name = "Chk"
        Me.Chk.Size = New System.Drawing.Size(15, 14)
        Me.Chk.TabIndex = 0
        Me.Chk.UseVisualStyleBackColor = True
        '
        'Txt
        '
        Me.Txt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.Txt.Location = New System.Drawing.Point(81, 0)
        Me.Txt.Name = "Txt"
        Me.Txt.Size = New System.Drawing.Size(43, 14)
        Me.Txt.TabIndex = 3
        '
        'Lbl
        '
        Me.Lbl.Location = New System.Drawing.Point(79, 17)
        Me.Lbl.Name = "Lbl"
        Me.Lbl.Size = New System.Drawing.Size(43, 14)
        Me.Lbl.TabIndex = 4
        Me.Lbl.Text = "Label3"
        Me.Lbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CCbo
        '
        Me.CCbo.CaptionL = "CaptionL"
        Me.CCbo.CaptionLAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CCbo.CaptionLBackColor = System.Drawing.SystemColors.Control
        Me.CCbo.CaptionLBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CCbo.CaptionLForeColor = System.Drawing.SystemColors.ControlText
        Me.CCbo.CaptionLWidth = 0
        Me.CCbo.CaptionR = "CaptionR"
        Me.CCbo.CaptionRAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CCbo.CaptionRBackColor = System.Drawing.SystemColors.Control
        Me.CCbo.CaptionRBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CCbo.CaptionRForeColor = System.Drawing.SystemColors.ControlText
        Me.CCbo.CaptionRWidth = 0
        Me.CCbo.DrawMode = System.Windows.Forms.DrawMode.Normal
        Me.CCbo.DropDownHeight = 106
        Me.CCbo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CCbo.DropDownWidth = 40
        Me.CCbo.DroppedDown = False
        Me.CCbo.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.CCbo.HighlightFocused = False
        Me.CCbo.IsReadOnly = False
        Me.CCbo.ItemHeight = 12
        Me.CCbo.Location = New System.Drawing.Point(32, 55)
        Me.CCbo.MaxDropDownItems = 8
        Me.CCbo.Name = "CCbo"
        Me.CCbo.SelectedIndex = -1
        Me.CCbo.SelectedItem = Nothing
        Me.CCbo.SelectedText = ""
        Me.CCbo.SelectedValue = ""
        Me.CCbo.Size = New System.Drawing.Size(40, 20)
        Me.CCbo.TabIndex = 6
        Me.CCbo.Tag1 = Nothing
        '
        'CtlCheckBox
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.CCbo)
        Me.Controls.Add(Me.Lbl)
        Me.Controls.Add(Me.Txt)
        Me.Controls.Add(Me.Chk)
        Me.Name = "CtlCheckBox"
        Me.Controls.SetChildIndex(Me.Chk, 0)
        Me.Controls.SetChildIndex(Me.Txt, 0)
        Me.Controls.SetChildIndex(Me.Lbl, 0)
        Me.Controls.SetChildIndex(Me.CCbo, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Chk As System.Windows.Forms.CheckBox
    Friend WithEvents Txt As System.Windows.Forms.TextBox
    Friend WithEvents Lbl As System.Windows.Forms.Label
    Friend WithEvents CCbo As SysAppCtl.CtlComboBox

End Class
