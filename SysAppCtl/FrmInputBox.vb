' Shows a modal dialog that asks the user for one line of text. The properties read and write the
' form caption, the prompt label and the input control directly. SysInputBox calls Init, sets
' InputFormat and SetLang, then ShowDialog, and reads InputText only when the dialog result is OK.
Option Explicit On
Option Strict On

Public Class FrmInputBox

  Public Property Title As String
    Get
      Return Me.Text
    End Get
    Set(value As String)
      Me.Text = value
    End Set
  End Property

  Public Property Prompt As String
    Get
      Return LblPrompt.Text
    End Get
    Set(value As String)
      LblPrompt.Text = value
    End Set
  End Property

  Public Property InputText As String
    Get
      Return Me.CTxtInputText.Text
    End Get
    Set(value As String)
      Me.CTxtInputText.Text = value
    End Set
  End Property

  Public Property InputFormat As TextFormatEnum
    Get
      Return CTxtInputText.TextFormat
    End Get
    Set(value As TextFormatEnum)
      CTxtInputText.TextFormat = value
    End Set
  End Property

  ''' <summary>
  ''' xPos and yPos are copied straight into Left and Top.
  ''' </summary>
  Public Sub Init(prompt As String, Optional title As String = "", Optional defaultResponse As String = "",
                        Optional xPos As Integer = -1, Optional yPos As Integer = -1)
    Me.Text = title
    LblPrompt.Text = prompt
    CTxtInputText.Text = defaultResponse
    Me.Left = xPos
    Me.Top = yPos
  End Sub

  Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
    ' The result is set before closing so that, after ShowDialog returns, SysInputBox sees OK and
    ' returns InputText.
    Me.DialogResult = DialogResult.OK
    Me.Close()
  End Sub

  Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
    ' With Cancel, SysInputBox returns an empty string whatever was typed.
    Me.DialogResult = DialogResult.Cancel
    Me.Close()
  End Sub

  Public Sub SetLang()
    '  确定，取消按钮
    Me.BtnOK.Text = G_LangWK.GetUnit("commons").GetUnit("confirm").GetText
    Me.BtnCancel.Text = G_LangWK.GetUnit("commons").GetUnit("cancel").GetText
  End Sub
End Class
