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
    ' Only the button part of the style (its low three bits) is matched, so an icon added to it
    ' changes nothing: OkOnly and OkCancel show OK, YesNo and YesNoCancel show Yes and No.
    Select Case style And CType(7, SysMsgBoxStyle)
      Case SysMsgBoxStyle.OkOnly, SysMsgBoxStyle.OkCancel
        BtnOK.Visible = True
      Case SysMsgBoxStyle.YesNo, SysMsgBoxStyle.YesNoCancel
        PlYesNo.Visible = True
    End Select
  End Sub

  Private Sub SetMsgBoxStyle()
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
