' Presents a captioned drop-down list built from an inner combo box, Cbo, placed between two
' caption labels, with a text box, Txt, laid over it to show the text when the control is
' read-only. Each item is a ListItem pairing a display text with a value, so callers can add,
' find, rename, remove and select entries by value. SetSize recomputes the layout whenever the
' control's font, layout, size or load state changes. The inner controls' events are re-raised as
' this control's own events with the control itself as sender. Option Compare Text makes every
' value and text match below case-insensitive.
Option Compare Text

Public Class CtlComboBox
    Inherits CtlBaseWithCaption

#Region "Events"
    ''' <summary>
    ''' Each event below is raised by a handler further down that forwards the matching event of Cbo
    ''' or Txt, always passing this control as sender.
    ''' </summary>
    Public Event ReadOnlyChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event DropDown(ByVal sender As Object, ByVal e As EventArgs)
    Public Event DropDownClosed(ByVal sender As Object, ByVal e As EventArgs)
    Public Event DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
    Public Event MeasureItem(ByVal sender As Object, ByVal e As MeasureItemEventArgs)
    ''' <summary>
    ''' Shadows the base events so that clicks, keys and focus changes on the inner controls reach
    ''' subscribers of the whole control, and Browsable keeps them listed in the designer.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Shadows Event Click(ByVal sender As Object, ByVal e As EventArgs)
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Shadows Event MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Shadows Event GotFocus(ByVal sender As Object, ByVal e As EventArgs)
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Shadows Event LostFocus(ByVal sender As Object, ByVal e As EventArgs)
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Shadows Event KeyDown(ByVal sender As Object, ByVal e As EventArgs)
#End Region

    Private Sub SetSize()
        ' Where the parent's docking sets the height, the control leaves it: under Mono the two
        ' would set it back and forth for many seconds.
        If Dock <> DockStyle.Fill AndAlso Dock <> DockStyle.Left AndAlso Dock <> DockStyle.Right Then Height = Cbo.Height

        ' Lays the parts out left to right: for Width 250 and caption widths 80 and 20, Cbo spans
        ' 80 to 230 and the right caption starts at 230.
        LblCaptionL.Left = 0
        LblCaptionL.Top = 0
        LblCaptionR.Top = LblCaptionL.Top
        Cbo.Top = 0
        Cbo.Left = LblCaptionL.Width
        Cbo.Width = Width - LblCaptionL.Width - LblCaptionR.Width
        LblCaptionR.Left = Cbo.Left + Cbo.Width

        ' Both captions take the combo's height so that their text lines up with it.
        LblCaptionL.Height = Cbo.Height
        LblCaptionR.Height = LblCaptionL.Height
        ' Skipped when the captions use up the full width, so the drop-down keeps its last
        ' positive width.
        If Cbo.Width > 0 Then
            DropDownWidth = Cbo.Width
        End If
    End Sub


    Private Sub CtlComboBox_FontChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.FontChanged
        SetSize()
    End Sub

    <System.ComponentModel.Description("Text.")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property Text() As String
        Get
            Return Cbo.Text
        End Get
        Set(ByVal Value As String)
            Cbo.Text = Value
        End Set
    End Property

    Public ReadOnly Property Items() As ComboBox.ObjectCollection
        Get
            Return Cbo.Items
        End Get
    End Property
    Public Property SelectedItem() As Object
        Get
            Return Cbo.SelectedItem
        End Get
        Set(ByVal Value As Object)
            Cbo.SelectedItem = Value
        End Set
    End Property

    ''' <summary>
    ''' An index of -1 appends the item, while any other index inserts it there and moves later
    ''' items down one place.
    ''' </summary>
    Public Sub AddItem(ByVal text As String, ByVal value As String, Optional ByVal index As Integer = -1)
        Dim item As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()
        item.Text = text
        item.Value = value

        If index = -1 Then
            Cbo.Items.Add(item)
        Else
            Cbo.Items.Insert(index, item)
        End If
    End Sub

    ''' <summary>
    ''' Removes only the first item whose value matches, compared without regard to case; a value
    ''' that is not found leaves the list unchanged.
    ''' </summary>
    Public Sub RemoveItem(ByVal value As String)
        Dim i As Integer, item As System.Web.UI.WebControls.ListItem
        For i = 0 To Cbo.Items.Count - 1
            item = TryCast(Cbo.Items(i), System.Web.UI.WebControls.ListItem)
            If item.Value = value Then
                Cbo.Items.RemoveAt(i)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' An index out of range makes the call throw, and the catch turns that into Nothing.
    ''' </summary>
    Public Function GetItemValue(ByVal index As Integer) As String
        Try
            Return TryCast(Cbo.Items(index), System.Web.UI.WebControls.ListItem).Value
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The handler is unhooked for the loop so that putting an item back into the list raises no
    ''' SelectedIndexChanged for this control.
    ''' </summary>
    Public Sub SetItemText(ByVal value As String, ByVal text As String)
        Dim i As Integer, item As System.Web.UI.WebControls.ListItem
        RemoveHandler Cbo.SelectedIndexChanged, AddressOf Cbo_SelectedIndexChanged
        For i = 0 To Cbo.Items.Count - 1
            item = TryCast(Cbo.Items(i), System.Web.UI.WebControls.ListItem)
            If item.Value = value Then
                item.Text = text
                ' The same item is assigned back to its slot so that the list re-reads the text it
                ' shows for it.
                Cbo.Items(i) = item
                Exit For
            End If
        Next
        AddHandler Cbo.SelectedIndexChanged, AddressOf Cbo_SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Does the same work as SetItemText: renames the first item with the given value, with
    ''' SelectedIndexChanged suppressed while it does so.
    ''' </summary>
    Public Sub UpdateItemText(ByVal value As String, ByVal text As String)
        RemoveHandler Cbo.SelectedIndexChanged, AddressOf Cbo_SelectedIndexChanged
        Dim i As Integer, item As System.Web.UI.WebControls.ListItem
        For i = 0 To Cbo.Items.Count - 1
            item = TryCast(Cbo.Items(i), System.Web.UI.WebControls.ListItem)
            If item.Value = value Then
                item.Text = text
                Cbo.Items(i) = item
                Exit For
            End If
        Next
        AddHandler Cbo.SelectedIndexChanged, AddressOf Cbo_SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Replaces all items with one per table row, taking the text and the value from the named
    ''' columns, then selects the first row, which raises SelectedIndexChanged; an empty table
    ''' leaves the list empty with nothing selected.
    ''' </summary>
    Public Sub FillData(ByVal dt As DataTable, ByVal textColName As String, ByVal valueColName As String)
        Items.Clear()
        For Each Dr As DataRow In dt.Rows
            AddItem(SysUtility.ClsUtility.DBStr2Disp(Dr(textColName)), SysUtility.ClsUtility.DBStr2Disp(Dr(valueColName)))
        Next
        If Items.Count > 0 Then
            SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Returns "" when nothing is selected or when the selected item cannot be treated as a
    ''' ListItem.
    ''' </summary>
    Public Property SelectedValue() As String
        Get
            Try

                Dim item As New System.Web.UI.WebControls.ListItem
                item = Cbo.SelectedItem
                If item Is Nothing Then
                    Return ""
                End If
                Return item.Value
            Catch ex As Exception
                Return ""
            End Try

        End Get
        Set(ByVal Value As String)
            ' Selects the first item whose value matches; when nothing matches, the current
            ' selection stays as it is.
            Dim item As System.Web.UI.WebControls.ListItem
            For Each item In Cbo.Items
                If item.Value = Value Then
                    SelectedItem = item
                    Exit For
                End If
            Next
        End Set
    End Property

    Public Property SelectedText() As String
        Get
            Try
                Dim item As New System.Web.UI.WebControls.ListItem
                ' A selected item that is not a ListItem gives Nothing here, not "".
                item = TryCast(Cbo.SelectedItem, System.Web.UI.WebControls.ListItem)
                If item Is Nothing Then
                    Return Nothing
                End If
                Return item.Text
            Catch ex As Exception
                If Cbo.SelectedItem Is Nothing Then
                    Return ""
                Else
                    Return Cbo.SelectedItem.ToString
                End If
            End Try
        End Get
        Set(ByVal Value As String)
            ' Selection by display text: the first case-insensitive match wins, and no match
            ' leaves the selection unchanged.
            Dim item As System.Web.UI.WebControls.ListItem
            For Each item In Cbo.Items
                If item.Text = Value Then

                    SelectedItem = item
                    Exit For
                End If
            Next
        End Set
    End Property
    Public Property SelectedIndex() As Integer
        Get
            Return Cbo.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            Cbo.SelectedIndex = Value
        End Set
    End Property

    Public Property DrawMode() As System.Windows.Forms.DrawMode
        Get
            Return Cbo.DrawMode
        End Get
        Set(ByVal Value As System.Windows.Forms.DrawMode)
            Cbo.DrawMode = Value
        End Set
    End Property

    Public Property DroppedDown() As Boolean
        Get
            Return Cbo.DroppedDown
        End Get
        Set(ByVal Value As Boolean)
            ' While the control is read-only, requests to open the list are ignored.
            If Not IsReadOnly Then Cbo.DroppedDown = Value
        End Set
    End Property
    Public Property DropDownWidth() As Integer
        Get
            Return Cbo.DropDownWidth
        End Get
        Set(ByVal Value As Integer)
            Cbo.DropDownWidth = Value
        End Set
    End Property
    Public Property DropDownHeight() As Integer
        Get
            Return Cbo.DropDownHeight
        End Get
        Set(ByVal Value As Integer)
            Cbo.DropDownHeight = Value
        End Set
    End Property
    Public Property ItemHeight() As Integer
        Get
            Return Cbo.ItemHeight
        End Get
        Set(ByVal Value As Integer)
            Cbo.ItemHeight = Value
        End Set
    End Property
    Public Property DropDownStyle() As System.Windows.Forms.ComboBoxStyle
        Get
            Return Cbo.DropDownStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.ComboBoxStyle)
            Cbo.DropDownStyle = Value
        End Set
    End Property

    Public Property MaxDropDownItems() As Integer
        Get
            Return Cbo.MaxDropDownItems
        End Get
        Set(ByVal Value As Integer)
            Cbo.MaxDropDownItems = Value
        End Set
    End Property

    ''' <summary>
    ''' Txt's ReadOnly flag is the single stored state for the control's read-only mode.
    ''' </summary>
    Public Property IsReadOnly() As Boolean
        Get
            Return Txt.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            ' In read-only mode the overlay text box is shown and the combo is disabled, so the
            ' value can be seen but not changed; the overlay takes the caption's background colour
            ' to mark this.
            Txt.ReadOnly = Value
            Txt.Visible = Value
            Cbo.Enabled = Not Value
            If Value Then
                Txt.BackColor = LblCaptionL.BackColor
            Else
                Txt.BackColor = Color.White
            End If
        End Set
    End Property

    ''' <summary>
    ''' Calls to BeginUpdate and EndUpdate should come in pairs around bulk changes to the items, so
    ''' the list is not redrawn after each one.
    ''' </summary>
    Public Sub BeginUpdate()
        Cbo.BeginUpdate()
    End Sub
    Public Sub EndUpdate()
        Cbo.EndUpdate()
    End Sub

    Public Sub New()
        InitializeComponent()

        ' Init sets the default width before SetSize runs, so the first layout uses 250.
        Init()
        SetSize()
    End Sub

    Private Sub Init()
        ' Clicks on the control's own surface, outside the inner controls, also raise this
        ' control's Click.
        AddHandler MyBase.Click, AddressOf RaiseEventClick

        MyBase.Width = 250
    End Sub


    Private Sub CtlComboBox_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles MyBase.Layout
        SetSize()
    End Sub

    Private Sub CtlComboBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetSize()
    End Sub

    Private Sub CtlComboBox_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        SetSize()
    End Sub

    Private Sub Cbo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cbo.DropDown
        RaiseEvent DropDown(Me, e)
    End Sub

    Private Sub Cbo_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cbo.DropDownClosed
        RaiseEvent DropDownClosed(Me, e)
    End Sub

    ''' <summary>
    ''' Focus on either Cbo or the overlay turns highlighting on as HighlightFocused allows, and
    ''' LostFocus turns it off.
    ''' </summary>
    Private Sub Cbo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cbo.GotFocus, Txt.GotFocus
        SetHighlightFocused(HighlightFocused)
        RaiseEvent GotFocus(Me, e)
    End Sub
    Private Sub Cbo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Cbo.KeyDown
        ' Ctrl+A selects all the text in the combo's edit field; the key is then still forwarded
        ' as KeyDown.
        If e.Control = True Then
            If e.KeyCode = Keys.A Then
                Cbo.SelectAll()
            End If
        End If
        RaiseEvent KeyDown(Me, e)
    End Sub
    Private Sub Cbo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cbo.LostFocus, Txt.LostFocus
        SetHighlightFocused(False)
        RaiseEvent LostFocus(Me, e)
    End Sub

    Private Sub Cbo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Cbo.SelectedIndexChanged
        RaiseEvent SelectedIndexChanged(Me, e)
    End Sub
    ''' <summary>
    ''' Keeps the overlay text box inside the combo, leaving a scroll-bar width clear on the right
    ''' so the drop arrow stays visible.
    ''' </summary>
    Private Sub Cbo_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cbo.SizeChanged
        If Txt Is Nothing Then Exit Sub
        Txt.Left = Cbo.Left + 1
        ' The top is computed before the height is set: for a combo 21 high and a box 20 high,
        ' CInt(0.5) rounds to even and gives 0.
        Txt.Top = CInt((Cbo.Height - Txt.Height) / 2)
        Txt.Width = Cbo.Width - SystemInformation.VerticalScrollBarWidth
        Txt.Height = Cbo.Height
    End Sub

    ''' <summary>
    ''' Copies the combo's text into the overlay on every change, so the read-only view shows the
    ''' current selection.
    ''' </summary>
    Private Sub Txt_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Cbo.TextChanged
        Txt.Text = Cbo.Text
    End Sub
    Private Sub Txt_ReadOnlyChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Txt.ReadOnlyChanged
        RaiseEvent ReadOnlyChanged(Me, e)
    End Sub

    ''' <summary>
    ''' With an owner-draw DrawMode, subscribers paint the items through this event and MeasureItem.
    ''' </summary>
    Private Sub Txt_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles Cbo.DrawItem
        RaiseEvent DrawItem(Me, e)
    End Sub
    Private Sub Cbo_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles Cbo.MeasureItem
        RaiseEvent MeasureItem(Me, e)
    End Sub

    Private Sub Cbo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cbo.Click
        RaiseEventClick(Me, e)
    End Sub
    Private Sub Cbo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cbo.MouseDown
        RaiseEvent MouseDown(Me, e)
    End Sub

    ''' <summary>
    ''' The overlay's clicks are raised as Click with this control as sender, the same as clicks on
    ''' Cbo.
    ''' </summary>
    Private Sub Txt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Txt.Click
        RaiseEventClick(sender, e)
    End Sub
    Private Sub RaiseEventClick(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Click(Me, e)
    End Sub

End Class
