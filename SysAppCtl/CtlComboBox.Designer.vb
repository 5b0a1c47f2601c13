<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlComboBox
    Inherits SysAppCtl.CtlBaseWithCaption

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Cbo = New System.Windows.Forms.ComboBox
        Me.Txt = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Cbo
        '
        Me.Cbo.FormattingEnabled = True
        Me.Cbo.Location = New System.Drawing.Point(50, 4)
        Me.Cbo.Name = "Cbo"
        Me.Cbo.Size = New System.Drawing.Size(121, 20)
        Me.Cbo.TabIndex = 2
        '
        'Txt
        '
        Me.Txt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt.Location = New System.Drawing.Point(71, 30)
        Me.Txt.Name = "Txt"
        Me.Txt.Size = New System.Drawing.Size(121, 14)
        Me.Txt.TabIndex = 3
        '
        'CtlComboBox
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.Cbo)
        Me.Controls.Add(Me.Txt)
        Me.Name = "CtlComboBox"
        Me.Size = New System.Drawing.Size(403, 150)
        Me.Controls.SetChildIndex(Me.Txt, 0)
        Me.Controls.SetChildIndex(Me.Cbo, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cbo As System.Windows.Forms.ComboBox
    Friend WithEvents Txt As System.Windows.Forms.TextBox

End Class
