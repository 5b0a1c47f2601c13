''' <summary>左侧右侧带标题窗体基类。Control base class with caption.</summary>
Public Class CtlBaseWithCaption

#Region "Event"

    ''' <summary>单击时发生 Occurs when clicking.</summary>
    <ComponentModel.Browsable(True)>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Shadows Event Click(sender As Object, e As System.EventArgs)

    ''' <summary>单击 Left Caption 时发生 Occurs when clicking Left Caption.</summary>
    Public Event CaptionLClick(sender As Object, e As System.EventArgs)

    ''' <summary>鼠标在 Left Caption 中按下 Occurs when the mouse is pressed in Left Caption.</summary>
    Public Event CaptionLMouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)

    ''' <summary>鼠标在 Left Caption 中移动 Occurs when the mouse moves in Left Caption.</summary>
    Public Event CaptionLMouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)

    ''' <summary>鼠标在 Left Caption 中移起 Occurs when the mouse is up in Left Caption.</summary>
    Public Event CaptionLMouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)

    ''' <summary>鼠标进入 Left Caption Occurs when the mouse enters Left Caption.</summary>
    Public Event CaptionLMouseEnter(sender As Object, e As System.EventArgs)

    ''' <summary>鼠标离开 Left Caption 时发生 Occurs when the mouse leaves Left Caption.</summary>
    Public Event CaptionLMouseLeave(sender As Object, e As System.EventArgs)

    ''' <summary>单击 Right Caption 时发生 Occurs when clicking Right Caption.</summary>
    Public Event CaptionRClick(sender As Object, e As System.EventArgs)

    ''' <summary>鼠标在 Right Caption 中按下 Occurs when the mouse is pressed in Right Caption.</summary>
    Public Event CaptionRMouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)

    ''' <summary>鼠标在 Right Caption 中移动 Occurs when the mouse moves in Right Caption.</summary>
    Public Event CaptionRMouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)

    ''' <summary>鼠标在 Right Caption 中移起 Occurs when the mouse is up in Right Caption.</summary>
    Public Event CaptionRMouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs)

    ''' <summary>鼠标进入 Right Caption Occurs when the mouse enters Right Caption.</summary>
    Public Event CaptionRMouseEnter(sender As Object, e As System.EventArgs)

    ''' <summary>鼠标离开 Right Caption 时发生 Occurs when the mouse leaves Right Caption.</summary>
    Public Event CaptionRMouseLeave(sender As Object, e As System.EventArgs)

#End Region

#Region "属性 Property"

    ''' <summary>左侧标题 Left Caption</summary>
    <ComponentModel.Description("左侧标题 Left Caption")>
    Public Property CaptionL As String
        Get
            Return LblCaptionL.Text
        End Get
        Set(value As String)
            LblCaptionL.Text = value
        End Set
    End Property

    ''' <summary>左侧标题文本位置 Left Caption Align</summary>
    <ComponentModel.Description("左侧标题文本位置 Left Caption Align")>
    Public Property CaptionLAlign As ContentAlignment
        Get
            Return LblCaptionL.TextAlign
        End Get
        Set(value As ContentAlignment)
            LblCaptionL.TextAlign = value
        End Set
    End Property

    ''' <summary>左侧标题文本颜色 Left Caption Fore Color</summary>
    <ComponentModel.Description("左侧标题文本颜色 Left Caption Fore Color")>
    Public Property CaptionLForeColor As Color
        Get
            Return LblCaptionL.ForeColor
        End Get
        Set(value As Color)
            LblCaptionL.ForeColor = value
        End Set
    End Property

    ''' <summary>左侧标题背景颜色 Left Caption Back Color</summary>
    <ComponentModel.Description("左侧标题背景颜色 Left Caption Back Color")>
    Public Property CaptionLBackColor As Color
        Get
            Return LblCaptionL.BackColor
        End Get
        Set(value As Color)
            LblCaptionL.BackColor = value
        End Set
    End Property

    ''' <summary>左侧标题宽度 Left Caption Width</summary>
    <ComponentModel.Description("左侧标题宽度 Left Caption Width")>
    Public Property CaptionLWidth As Integer
        Get
            Return LblCaptionL.Width
        End Get
        Set(value As Integer)
            ' Changing the width does not move the right caption, which keeps its designer
            ' location. Widening one label can therefore make the two overlap.
            LblCaptionL.Width = value
        End Set
    End Property

    ''' <summary>左侧标题边框样式 Left Caption Border Style</summary>
    <ComponentModel.Description("左侧标题边框样式 Left Caption Border Style")>
    Public Property CaptionLBorderStyle As System.Windows.Forms.BorderStyle
        Get
            Return LblCaptionL.BorderStyle
        End Get
        Set(value As System.Windows.Forms.BorderStyle)
            LblCaptionL.BorderStyle = value
        End Set
    End Property

    ''' <summary>右侧标题 Right Caption</summary>
    <ComponentModel.Description("右侧标题 Right Caption")>
    Public Property CaptionR As String
        Get
            Return LblCaptionR.Text
        End Get
        Set(value As String)
            LblCaptionR.Text = value
        End Set
    End Property

    ''' <summary>右侧标题文本位置 Right Caption Align</summary>
    <ComponentModel.Description("右侧标题文本位置 Right Caption Align")>
    Public Property CaptionRAlign As ContentAlignment
        Get
            Return LblCaptionR.TextAlign
        End Get
        Set(value As ContentAlignment)
            LblCaptionR.TextAlign = value
        End Set
    End Property

    ''' <summary>右侧标题 Right Caption Fore Color</summary>
    <ComponentModel.Description("右侧标题 Right Caption Fore Color")>
    Public Property CaptionRForeColor As Color
        Get
            Return LblCaptionR.ForeColor
        End Get
        Set(value As Color)
            LblCaptionR.ForeColor = value
        End Set
    End Property

    ''' <summary>右侧标题背景颜色 Right Caption Back Color</summary>
    <ComponentModel.Description("右侧标题背景颜色 Right Caption Back Color")>
    Public Property CaptionRBackColor As Color
        Get
            Return LblCaptionR.BackColor
        End Get
        Set(value As Color)
            LblCaptionR.BackColor = value
        End Set
    End Property

    ''' <summary>右侧标题宽度 Right Caption Width</summary>
    <ComponentModel.Description("右侧标题宽度 Right Caption Width")>
    Public Property CaptionRWidth As Integer
        Get
            Return LblCaptionR.Width
        End Get
        Set(value As Integer)
            LblCaptionR.Width = value
        End Set
    End Property

    ''' <summary>左侧标题边框样式 Right Caption Border Style</summary>
    <ComponentModel.Description("左侧标题边框样式 Right Caption Border Style")>
    Public Property CaptionRBorderStyle As System.Windows.Forms.BorderStyle
        Get
            Return LblCaptionR.BorderStyle
        End Get
        Set(value As System.Windows.Forms.BorderStyle)
            LblCaptionR.BorderStyle = value
        End Set
    End Property

    ''' <summary>
    ''' The value defaults to False, and nothing in this class applies it when focus changes.
    ''' </summary>
    <ComponentModel.Description("聚焦时是否高亮 Is it highlighted when focusing")>
    Public Property HighlightFocused As Boolean
#End Region

#Region "方法 Method"

    Private Sub CtlBaseWithCaption_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout

    End Sub

    ''' <summary>
    ''' This method does not read HighlightFocused, so the caller decides whether highlighting
    ''' applies. It changes only the left caption.
    ''' </summary>
    Protected Friend Sub SetHighlightFocused(value As Boolean)

        ' The current font is read first so that its name and size carry over into the replacement
        ' font.
        Dim currentFont As Font = LblCaptionL.Font

        If value Then
            ' The new style is Bold alone, so any italic, underline or strikeout on the caption
            ' font is dropped.
            LblCaptionL.Font = New Font(currentFont.Name, currentFont.Size, FontStyle.Bold)
        Else
            ' This sets Regular rather than restoring the earlier style, so a caption that was
            ' italic before being highlighted does not come back italic.
            LblCaptionL.Font = New Font(currentFont.Name, currentFont.Size, FontStyle.Regular)
        End If
    End Sub

    Public Sub New()

        InitializeComponent()
        ' Init uses the labels, so it must run after InitializeComponent has created them.
        Init()
    End Sub
    Public Sub Init()

        ' Click is declared Shadows, so handlers attached to this class's Click do not see the
        ' base Click. This line forwards clicks on the control's own surface to them. Init is
        ' Public, and each extra call adds this handler again, so one click then raises Click more
        ' than once.
        AddHandler MyBase.Click, AddressOf RaiseEventClick
        ' The right caption starts with a width of 0, which hides it in place of the designer's
        ' 60. Set CaptionRWidth to show it.
        LblCaptionR.Width = 0
        ' Init overrides the designer alignments, so the left caption is MiddleRight and the right
        ' caption MiddleLeft unless changed later.
        LblCaptionL.TextAlign = ContentAlignment.MiddleRight
        LblCaptionR.TextAlign = ContentAlignment.MiddleLeft
    End Sub

    Private Sub LblCaptionL_Click(sender As Object, e As EventArgs) Handles LblCaptionL.Click
        ' The general Click fires before CaptionLClick. The sender is this control, not the label.
        RaiseEvent Click(Me, e)
        RaiseEvent CaptionLClick(Me, e)
    End Sub

    Private Sub LblCaptionL_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LblCaptionL.MouseDown
        ' The sender is this control, but the coordinates in e are relative to the label. Callers
        ' that need positions in this control must offset them by the label's Location.
        RaiseEvent CaptionLMouseDown(Me, e)
    End Sub

    Private Sub LblCaptionL_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LblCaptionL.MouseMove
        RaiseEvent CaptionLMouseMove(Me, e)
    End Sub

    Private Sub LblCaptionL_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LblCaptionL.MouseUp
        RaiseEvent CaptionLMouseUp(Me, e)
    End Sub

    Private Sub LblCaptionL_MouseEnter(sender As Object, e As System.EventArgs) Handles LblCaptionL.MouseEnter
        RaiseEvent CaptionLMouseEnter(Me, e)
    End Sub

    Private Sub LblCaptionL_MouseLeave(sender As Object, e As System.EventArgs) Handles LblCaptionL.MouseLeave
        RaiseEvent CaptionLMouseLeave(Me, e)
    End Sub

    ''' <summary>
    ''' Clicks on either caption raise the same Click, so a handler that needs to know the side must
    ''' use CaptionLClick or CaptionRClick.
    ''' </summary>
    Private Sub LblCaptionR_Click(sender As Object, e As EventArgs) Handles LblCaptionR.Click
        RaiseEvent Click(Me, e)
        RaiseEvent CaptionRClick(Me, e)
    End Sub

    Private Sub LblCaptionR_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LblCaptionR.MouseDown
        RaiseEvent CaptionRMouseDown(Me, e)
    End Sub

    Private Sub LblCaptionR_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LblCaptionR.MouseMove
        RaiseEvent CaptionRMouseMove(Me, e)
    End Sub

    Private Sub LblCaptionR_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LblCaptionR.MouseUp
        RaiseEvent CaptionRMouseUp(Me, e)
    End Sub

    Private Sub LblCaptionR_MouseEnter(sender As Object, e As System.EventArgs) Handles LblCaptionR.MouseEnter
        RaiseEvent CaptionRMouseEnter(Me, e)
    End Sub

    Private Sub LblCaptionR_MouseLeave(sender As Object, e As System.EventArgs) Handles LblCaptionR.MouseLeave
        RaiseEvent CaptionRMouseLeave(Me, e)
    End Sub

    Private Sub CtlBaseWithCaption_FontChanged(sender As Object, e As EventArgs) Handles Me.FontChanged
        ' This replaces both caption fonts, including the bold set by SetHighlightFocused. If the
        ' font changes while the control is highlighted, the bold is lost until
        ' SetHighlightFocused(True) runs again.
        LblCaptionL.Font = Me.Font
        LblCaptionR.Font = Me.Font
    End Sub

    ''' <summary>
    ''' The sender is replaced with Me, so the sender of Click is always this control.
    ''' </summary>
    Private Sub RaiseEventClick(sender As Object, e As EventArgs)
        RaiseEvent Click(Me, e)
    End Sub

#End Region
End Class
