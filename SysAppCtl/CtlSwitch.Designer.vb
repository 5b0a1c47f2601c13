<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class CtlSwitch
    Inherits CtlBaseWithCaption

    'UserControl 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 設計工具需要。
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.LblFlag = New System.Windows.Forms.Label()
        Me.LblButton = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LblFlag
        '
        Me.LblFlag.BackColor = System.Drawing.Color.Silver
        Me.LblFlag.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblFlag.Location = New System.Drawing.Point(69, 2)
        Me.LblFlag.Name = "LblFlag"
        Me.LblFlag.Size = New System.Drawing.Size(40, 19)
        Me.LblFlag.TabIndex = 3
        '
        'LblButton
        '
        Me.LblButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LblButton.Location = New System.Drawing.Point(69, 0)
        Me.LblButton.Name = "LblButton"
        Me.LblButton.Size = New System.Drawing.Size(18, 23)
        Me.LblButton.TabIndex = 4
        '
        'CtlSwitch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LblButton)
        Me.Controls.Add(Me.LblFlag)
        Me.Name = "CtlSwitch"
        Me.Controls.SetChildIndex(Me.LblFlag, 0)
        Me.Controls.SetChildIndex(Me.LblButton, 0)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LblFlag As System.Windows.Forms.Label
    Friend WithEvents LblButton As System.Windows.Forms.Label
End Class
