' A composite control with caption labels on both sides, a check box, and a text box or combo box
' sharing one spot, plus a label that replaces the editor while read-only. Txt and Lbl mirror each
' other's text, and choosing a combo item writes its text into Txt and so into Lbl. SetSize
' positions everything from CheckAlign and DisplayStyle and is rerun on layout, size and font
' changes and when DisplayStyle is set. Clicks on any child or on the base control surface as this
' class's own Click, and check changes surface as CheckedChanged, each with the control as sender.
Imports System.ComponentModel
Imports System.Math

Public Class CtlCheckBox
    Inherits CtlBaseWithCaption

#Region " Constructor "
    Public Sub New()
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        Me.Init()
    End Sub
    ''' <summary>
    ''' Routing the base control's Click to RaiseEventClick makes clicks on the control's own
    ''' surface raise the Click event declared below, like clicks on the children.
    ''' </summary>
    Private Sub Init()
        ' 在 InitializeComponent() 调用之后添加任何初始化。
        AddHandler MyBase.Click, AddressOf RaiseEventClick

        ' When this changes the label's text, Lbl_TextChanged copies it into Txt.
        Me.Lbl.Text = ""
        Me.SetSize()
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' The label shows the text in place of the text field and the combo box while read-only. The
    ''' state is kept apart from the label, whose Visible reads False while the form is hidden.
    ''' </summary>
    Private m_IsReadOnly As Boolean
    ''' <summary>
    ''' The setter shows both editors when read-only is turned off; the next SetSize hides whichever
    ''' one DisplayStyle does not use.
    ''' </summary>
    Public Property IsReadOnly() As Boolean
        Get
            Return m_IsReadOnly
        End Get
        Set(ByVal Value As Boolean)
            m_IsReadOnly = Value
            Me.Lbl.Visible = Value

            ' The second = is a comparison, so Txt and CCbo are shown exactly when Value is False.
            Me.Txt.Visible = Value = False
            Me.CCbo.Visible = Value = False
        End Set
    End Property

    Public Property Checked() As Boolean
        Get
            Return Me.Chk.Checked
        End Get
        Set(ByVal Value As Boolean)
            Me.Chk.Checked = Value
        End Set
    End Property

    Public Enum DisplayStyleEnum
        TextBox
        ComboBox
    End Enum

    Private m_DisplayStyle As DisplayStyleEnum
    Public Property DisplayStyle() As DisplayStyleEnum
        Get
            Return Me.m_DisplayStyle
        End Get
        Set(ByVal Value As DisplayStyleEnum)
            Me.m_DisplayStyle = Value
            Me.SetSize()
        End Set
    End Property

    Public Enum CheckAlignEnum
        [Left]
        Right
    End Enum

    ''' <summary>
    ''' Its setter does not call SetSize, so a new alignment only takes effect at the next layout,
    ''' resize or DisplayStyle change; the default is Left.
    ''' </summary>
    Public Property CheckAlign() As CheckAlignEnum
    <System.ComponentModel.Description("Text.")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property Text() As String
        Get
            Return Me.Txt.Text
        End Get
        Set(ByVal Value As String)
            Me.Txt.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the combo box's selected value, not the text shown in Txt.
    ''' </summary>
    Public Property Value() As String
        Get
            Return Me.CCbo.SelectedValue
        End Get
        Set(ByVal Value As String)
            Me.CCbo.SelectedValue = Value
        End Set
    End Property

    Public Sub ComboBoxFillData(ByVal dt As DataTable, ByVal textColName As String, ByVal valueColName As String)
        Me.CCbo.FillData(dt, textColName, valueColName)
    End Sub
#End Region

#Region "Methods"
    Private Sub SetSize()
        With Me

            .LblCaptionL.Left = 0
            .LblCaptionL.Top = 0

            .LblCaptionR.Top = 0

            .Chk.Top = 0
            If .CheckAlign = CheckAlignEnum.[Left] Then
                .Chk.Left = .LblCaptionL.Width
                .Txt.Left = .Chk.Left + .Chk.Width
            ElseIf .CheckAlign = CheckAlignEnum.Right Then
                .Txt.Left = .LblCaptionL.Width
                ' Right alignment places the check box after the text box using Txt.Width as it
                ' stands at this point, before the width is recomputed below.
                .Chk.Left = .Txt.Left + .Txt.Width
            End If

            .Txt.Top = 0
            ' For example, a 300-wide control with captions 60 and 40 wide and a check box 20 wide
            ' leaves the text box 180 wide.
            .Txt.Width = Me.Width - Me.LblCaptionL.Width - Me.LblCaptionR.Width - .Chk.Width

            If .CheckAlign = CheckAlignEnum.[Left] Then
                .LblCaptionR.Left = .Txt.Left + .Txt.Width
            ElseIf .CheckAlign = CheckAlignEnum.Right Then
                .LblCaptionR.Left = .Chk.Left + .Chk.Width
            End If

            ' The combo box gets the text box's place and width, so switching DisplayStyle changes
            ' nothing else in the layout.
            .CCbo.Location = .Txt.Location
            .CCbo.Width = .Txt.Width

            ' The control's height follows the editor in use, so a height set from outside is
            ' overwritten here; the editor is shown only when not read-only.
            If Me.m_DisplayStyle = DisplayStyleEnum.ComboBox Then
                .Height = .CCbo.Height
                If Me.IsReadOnly = False Then .CCbo.Visible = True
                .Txt.Visible = False
            Else
                .Height = .Txt.Height
                If Me.IsReadOnly = False Then .Txt.Visible = True
                .CCbo.Visible = False
            End If

            ' This centres the check box vertically: a height of 21 and a check box 13 high give a
            ' top of 4.
            .Chk.Top = CInt((.Height - .Chk.Height) / 2)

            .LblCaptionL.Height = .Height
            .LblCaptionR.Height = .LblCaptionL.Height
        End With
    End Sub

    Private Sub CtlTextBox_Layout(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        Me.SetSize()
    End Sub

    Private Sub CtlTextBox_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.SetSize()
    End Sub

    Private Sub CtlTextBox_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Me.SetSize()
    End Sub

    Private Sub CtlTextBox_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        Me.SetSize()
    End Sub

    ''' <summary>
    ''' Each time Txt is shown or hidden, the label's visibility is set back from IsReadOnly.
    ''' </summary>
    Private Sub TxtCheckBox_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt.VisibleChanged
        Me.Lbl.Visible = Me.IsReadOnly
    End Sub

    ''' <summary>
    ''' The opposite handler is detached during the copy, so the update cannot bounce back and set
    ''' this text again.
    ''' </summary>
    Private Sub Txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt.TextChanged
        RemoveHandler Lbl.TextChanged, AddressOf Lbl_TextChanged
        Me.Lbl.Text = Me.Txt.Text
        AddHandler Lbl.TextChanged, AddressOf Lbl_TextChanged
    End Sub

    Private Sub Lbl_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lbl.TextChanged
        RemoveHandler Txt.TextChanged, AddressOf Txt_TextChanged
        Me.Txt.Text = Me.Lbl.Text
        AddHandler Txt.TextChanged, AddressOf Txt_TextChanged
    End Sub

    ''' <summary>
    ''' The item's text goes into Txt and from there into Lbl, so the read-only label shows the
    ''' chosen item.
    ''' </summary>
    Private Sub CCbo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CCbo.SelectedIndexChanged
        Me.Txt.Text = Me.CCbo.SelectedItem.Text
    End Sub

    Public Event CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Private Sub Chk_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chk.CheckedChanged
        RaiseEvent CheckedChanged(Me, e)
    End Sub

    ''' <summary>
    ''' This event is raised through RaiseEventClick from the base Click and from clicks on CCbo,
    ''' Chk, Lbl and Txt, always with the control as sender.
    ''' </summary>
    <Browsable(True)> _
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Event Click(ByVal sender As Object, ByVal e As System.EventArgs)
    Private Sub CCbo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CCbo.Click
        RaiseEventClick(Me, e)
    End Sub
    Private Sub Chk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chk.Click
        RaiseEventClick(Me, e)
    End Sub
    Private Sub Lbl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lbl.Click
        RaiseEventClick(Me, e)
    End Sub
    Private Sub Txt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt.Click
        RaiseEventClick(Me, e)
    End Sub
    Private Sub RaiseEventClick(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Click(Me, e)
    End Sub


#End Region

End Class
