Option Explicit On
Option Strict On

Public Class FrmMsgBox

  Private m_MsgBoxStyle As SysMsgBoxStyle

  ''' <summary>
  ''' Remains 0 until a button is clicked; closing from the title bar leaves it there.
  ''' </summary>
  Private m_MsgBoxResult As SysMsgBoxResult
  Public ReadOnly Property MsgBoxResult As SysMsgBoxResult
    Get
      Return m_MsgBoxResult
    End Get
  End Property

  Public Sub Init(msg As String, style As SysMsgBoxStyle, title As String)
    LblMsg.Text = msg
    Me.m_MsgBoxStyle = style
    Me.Text = title

    ' Both button groups start hidden so that at most one of them shows.
    BtnOK.Visible = False
    PlYesNo.Visible = False
    ' The style is matched as a whole value, not by bits: only OkOnly (0), YesNo (4) and
    ' Information (64) show buttons.
    Select Case style
      Case SysMsgBoxStyle.OkOnly, SysMsgBoxStyle.Information
        BtnOK.Visible = True
      Case SysMsgBoxStyle.YesNo
        PlYesNo.Visible = True
    End Select
  End Sub

  Private Sub SetMsgBxoStyle()
  End Sub

  Public Sub SetLang()
    ' Without a language worker the designer captions 是(&Y) and 否(&N) stay.
    If G_LangWK IsNot Nothing Then
      '  YesNo按钮
      Me.BtnYes.Text = G_LangWK.GetUnit("commons").GetUnit("yes").GetText
      Me.BtnNo.Text = G_LangWK.GetUnit("commons").GetUnit("no").GetText
    End If
  End Sub

  Private Sub BtnYes_Click(sender As Object, e As EventArgs) Handles BtnYes.Click
    m_MsgBoxResult = SysMsgBoxResult.Yes
    Me.Close()
  End Sub

  Private Sub BtnNo_Click(sender As Object, e As EventArgs) Handles BtnNo.Click
    m_MsgBoxResult = SysMsgBoxResult.No
    Me.Close()
  End Sub

  Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
    m_MsgBoxResult = SysMsgBoxResult.Ok
    Me.Close()
  End Sub
End Class
