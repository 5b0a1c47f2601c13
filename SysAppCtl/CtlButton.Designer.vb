<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlButton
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
        Me.Btn = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Btn
        '
        Me.Btn.Location = New System.Drawing.Point(43, 33)
        Me.Btn.Name = "Btn"
        Me.Btn.Size = New System.Drawing.Size(75, 23)
        Me.Btn.TabIndex = 3
        Me.Btn.Text = "Button1"
        Me.Btn.UseVisualStyleBackColor = True
        '
        'CtlButton
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Btn)
        Me.Name = "CtlButton"
        Me.Controls.SetChildIndex(Me.Btn, 0)
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents Btn As System.Windows.Forms.Button

End Class
