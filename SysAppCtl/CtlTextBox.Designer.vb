<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CtlTextBox
    Inherits CtlBaseWithCaption

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Txt = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Txt
        '
        Me.Txt.Location = New System.Drawing.Point(86, 3)
        Me.Txt.Name = "Txt"
        Me.Txt.Size = New System.Drawing.Size(58, 21)
        Me.Txt.TabIndex = 1
        '
        'CtlTextBox
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.Txt)
        Me.Name = "CtlTextBox"
        Me.Size = New System.Drawing.Size(334, 80)
        Me.Controls.SetChildIndex(Me.Txt, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Txt As System.Windows.Forms.TextBox

End Class
