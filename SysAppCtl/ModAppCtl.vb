Option Explicit On
Option Strict On

Imports SysLang

Public Module ModAppCtl
  ' =======< Enums >=====================================================================================
  '  控件种类
  Public Enum CtrlTypeEnum
    Button
    CheckBox
    ComboBox
    DateTimeBox
    MaskedTextBox
    PicButton
    ProgressBar
    ScrollTextBox
    Switch
    TextBox
    TrackBar
  End Enum

  '  文本格式
  Public Enum TextFormatEnum
    Text
    Number
    Currency
    [Int]
  End Enum

  '  Input图像类型:文本, 十进制文本(小数点后两位数字), 货币文本(小数点后两位,人民币符号开头), 整数文本(不含小数点)

  '  消息框样式 -- 数值从几种style值相加得到
  Public Enum SysMsgBoxStyle
    ' 按钮
    OkOnly = 0                 '  OK按钮（默认状态）
    ''' <summary>
    ''' Button codes stay within 0–5 and icon codes are multiples of 16, so a sum keeps both parts
    ''' apart, e.g. YesNo + Question = 4 + 32 = 36.
    ''' </summary>
    OkCancel = 1               '  OK和Cancel按钮
    AbortRetryIgnore = 2       '  中止(A)、重试(R)、忽略(I)按钮
    YesNoCancel = 3            '  Yes、No和Cancel按钮
    YesNo = 4                  '  Yes和No按钮
    RetryCancel = 5            '  Retry和Cancel按钮

    ' 图标类型
    Critical = 16              '  关键消息图标
    Question = 32              '  警告询问图标
    Exclamation = 48           '  警告消息图标
    Information = 64           '  信息消息图标

    ' 只有Msgbox函数需要
    DefaultButton1 = 0         '  第一个按钮是默认的（默认状态）
    DefaultButton2 = 256       '  第二个按钮是默认的
    DefaultButton3 = 512       '  第三个按钮是默认的

    ' 只有Msgbox函数需要
    ApplicationModal = 0       '  应用程序是强制返回的（默认状态）
    SystemModal = 4096         '  系统是强制返回的

    ' 只有Windows平台
    MsgBoxHelp = 16384         '  添加帮助按钮
    MsgBoxRight = 524288       '  文本右对齐
    MsgBoxRtlReading = 1048576 '  指定文本以右到左的方式显示
    MsgBoxSetForeground = 65536 '  指定消息框窗口为前景窗口
  End Enum

  '  消息框返回值
  Public Enum SysMsgBoxResult
    ''' <summary>
    ''' Numbered 1–7 like MsgBoxResult in Microsoft.VisualBasic; 0 is not a member.
    ''' </summary>
    Ok = 1     'OK button.
    Cancel = 2 'Cancel button.
    Abort = 3  'Abort button.
    Retry = 4  'Retry button.
    Ignore = 5 'Ignore button.
    Yes = 6    'Yes button.
    No = 7     ' No button.
  End Enum

  ''' <summary>
  ''' Shared language source for the button captions of both dialogs. The application assigns it
  ''' before showing either one, because the input box reads it without a Nothing check.
  ''' </summary>
  Public G_LangWK As ClsLangWorker

  Public Function SysInputBox(prompt As String, Optional title As String = "", Optional defaultResponse As String = "",
                           Optional xPos As Integer = -1, Optional yPos As Integer = -1, Optional inputFormat As TextFormatEnum = TextFormatEnum.Text) As String

    Using frmInputBx As New FrmInputBox

      frmInputBx.Init(prompt, title, defaultResponse, xPos, yPos)
      frmInputBx.InputFormat = inputFormat
      frmInputBx.SetLang()
      frmInputBx.ShowDialog()
      ' Cancel and the title-bar close both land here and return an empty string, the same result as
      ' OK with an empty box.
      If frmInputBx.DialogResult = DialogResult.OK Then
        Return frmInputBx.InputText
      End If
    End Using
    Return ""
  End Function

  '+++++++++<DOC>++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
  ' シグネチャー:Function SysMsgBbox(promopt as string, Optional style as MsgBoxStyle = vbOKonly) as MsgBoxResult
  '     概要　　:メッセージボックスとktとして表示
  '              戻り値　　:MsgBoxStyleトは逆のMsgBoxResult
  '     引数1　　:prompt メッセージ内容
  '     引数2　　:Style　 ボタン類・アイコン組み合わせ指定
  '              戻り値　　:MsgBoxResul 押されたボタン
  '     注記　　:[button]+[icon]+[model]=values
  '++++++++++++++++++< >++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

  Public Function SysMsgBox(prompt As String, Optional Buttons As SysMsgBoxStyle = SysMsgBoxStyle.OkOnly, Optional title As String = "") As SysMsgBoxResult
    Dim frmMsgBx As New FrmMsgBox
    frmMsgBx.Init(prompt, Buttons, title)
    frmMsgBx.SetLang()
    ' Keeps the box in front of other windows even when its caller is not the active window.
    frmMsgBx.TopMost = True
    frmMsgBx.ShowDialog()
    frmMsgBx.Dispose()
    ' Stays 0, which no SysMsgBoxResult member holds, if the box is closed without clicking a
    ' button.
    Return frmMsgBx.MsgBoxResult
  End Function

End Module
