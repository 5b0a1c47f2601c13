' A DataGridView subclass that opens one floating editor at a time over a cell of a
' DataGridViewColumnEx column: a text box, combo box, date box, time box or check box.
' DisplayInput saves the cell's original Value and Tag, positions and fills the matching editor,
' and stores the cell in the editor's Tag; edits return as display text in cell.Value and as the
' underlying value in cell.Tag. InputOK commits and InputCancel rolls back, and both raise
' CellInputCompleted. InputOK runs from the OK button, from Enter or Tab, from the grid losing
' focus, or from a 10 ms timer that an editor's LostFocus starts. ProcessCmdKey sends navigation
' keys to one shared KeyDown handler, which moves the editor between cells. Option Compare Text
' makes every string "=" in the file case-insensitive, so "abc" and "ABC" compare equal.
Option Compare Text

Imports SysUtility.ClsUtility

''' <summary>
''' The grid itself stays read-only with full-row selection. All editing goes through child controls
''' laid over the grid, which are hidden and shown as the user moves between cells.
''' </summary>
Public Class CtlDataGridViewEx
    Inherits DataGridView

#Region "Declare"
    ''' <summary>
    ''' Raised with cancelled True only by InputCancel. Elsewhere changed is True when the committed
    ''' value differs from the saved original, or from the cell's Tag. For the combo, time and check
    ''' editors, cell can be Nothing when InputCancel raises it, because it reads the cell from
    ''' m_BtnOK.Tag.
    ''' </summary>
    Public Event CellInputCompleted(cell As DataGridViewCell, cancelled As Boolean, changed As Boolean)
    ''' <summary>
    ''' Raised from the text editor's TextChanged for every change, including the text assigned when
    ''' the editor opens and the "" that InputOK writes when it closes.
    ''' </summary>
    Public Event CellInputChanged(cell As DataGridViewCell, text As String)
    ''' <summary>
    ''' Each editor's Tag holds the DataGridViewCell it is editing, and the KeyDown and change
    ''' handlers read the target cell from there.
    ''' </summary>
    Private WithEvents m_TxtInput As CtlTextBox
    Private WithEvents m_CboInput As CtlComboBox
    Private WithEvents m_DtDateInput As CtlDateTimeBox
    Private WithEvents m_DtTimeInput As CtlDateTimeBox
    Private WithEvents m_ChkInput As CheckBox
    ''' <summary>
    ''' m_BtnOK.Tag holds the cell being edited, and m_BtnCancel.Tag holds the editor's starting
    ''' text or date. Only the text and date editors' VisibleChanged handlers fill them, so InputOK
    ''' and InputCancel act on a cell only for those two editors.
    ''' </summary>
    Private WithEvents m_BtnOK As Button
    Private WithEvents m_BtnCancel As Button
    ''' <summary>
    ''' Delays the commit after an editor loses focus. If focus went to OK or Cancel, their GotFocus
    ''' stops the timer before it ticks, so the button's Click decides the outcome.
    ''' </summary>
    Private WithEvents m_Timer As Timer
    ''' <summary>
    ''' Kept so RowsAdded can reopen the editor on the same cell after rows shift.
    ''' </summary>
    Private m_InputCell As DataGridViewCell
    ''' <summary>
    ''' Value and Tag as they were when the editor opened. InputCancel restores them and InputOK
    ''' compares against them to decide whether the cell changed. DisplayInput overwrites both every
    ''' time it opens an editor.
    ''' </summary>
    Private m_InputCellOrigValue As Object
    Private m_InputCellOrigTag As Object
    Public Property AllowUserToEditRows As Boolean
    ''' <summary>
    ''' Must be True for any editor to appear. The constructor sets it False, so a caller has to
    ''' switch it on.
    ''' </summary>
    Public Property AllowDisplayInput As Boolean
    ''' <summary>
    ''' When True, Enter or Tab moves the editor to the next editable column, or to the next row,
    ''' instead of committing and closing.
    ''' </summary>
    Public Property AllowContinueInput As Boolean
    Dim m_AllowEdit As Boolean
    ''' <summary>
    ''' The setter pushes read-only state into every editor, and sets the check box's Enabled.
    ''' RemoveRow tests m_TxtInput.IsReadOnly, so setting this False also turns RemoveRow into a
    ''' no-op.
    ''' </summary>
    Public Property AllowEdit As Boolean
        Get
            Return m_AllowEdit
        End Get
        Set(value As Boolean)
            m_AllowEdit = value
            m_TxtInput.IsReadOnly = Not value
            m_CboInput.IsReadOnly = Not value
            m_DtDateInput.IsReadOnly = Not value
            m_DtTimeInput.IsReadOnly = Not value
            m_ChkInput.Enabled = value
        End Set
    End Property
#End Region

#Region "Initialize"
    ''' <summary>
    ''' Creates every editor hidden and adds it to the grid's own Controls collection, so the
    ''' editors' Left and Top are grid-relative and line up with GetCellDisplayRectangle.
    ''' </summary>
    Public Sub New()
        Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.AllowUserToResizeRows = False
        Me.AllowUserToAddRows = False
        Me.AllowUserToDeleteRows = False
        Me.AllowUserToEditRows = False
        Me.AllowDisplayInput = False
        Me.AllowContinueInput = False
        Me.ReadOnly = True
        Me.RowHeadersVisible = False
        Me.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        Me.DefaultCellStyle.WrapMode = DataGridViewTriState.False

        '輸入欄位
        m_TxtInput = New CtlTextBox
        m_TxtInput.CaptionLWidth = 0
        m_TxtInput.Visible = False
        Me.Controls.Add(m_TxtInput)
        m_CboInput = New CtlComboBox
        ' DropDownList allows only list items, so SelectedValue always comes from the bound table.
        m_CboInput.DropDownStyle = ComboBoxStyle.DropDownList
        m_CboInput.CaptionLWidth = 0
        m_CboInput.Visible = False
        Me.Controls.Add(m_CboInput)
        m_DtDateInput = New CtlDateTimeBox
        m_DtDateInput.CaptionLWidth = 0
        m_DtDateInput.Visible = False
        Me.Controls.Add(m_DtDateInput)
        m_DtTimeInput = New CtlDateTimeBox
        ' Shows only the time part, with a spin control instead of a calendar drop-down.
        m_DtTimeInput.TimeFormat = DateTimePickerFormat.Time
        m_DtTimeInput.TimeShowUpDown = True
        m_DtTimeInput.Visible = False
        m_ChkInput = New CheckBox
        m_ChkInput.AutoSize = True
        m_ChkInput.Text = ""
        m_ChkInput.Visible = False
        Me.Controls.Add(m_ChkInput)
        Me.Controls.Add(m_DtTimeInput)

        'OK&Cancel
        m_BtnOK = New Button
        m_BtnOK.Text = "✓"
        ' Two 20-pixel buttons take 40 pixels from the width of the text or date editor beside
        ' them.
        m_BtnOK.Width = 20
        m_BtnOK.Visible = False
        Me.Controls.Add(m_BtnOK)
        m_BtnCancel = New Button
        m_BtnCancel.Text = "✗"
        m_BtnCancel.Width = 20
        m_BtnCancel.Visible = False
        Me.Controls.Add(m_BtnCancel)

        '計時
        m_Timer = New Timer
        ' 10 ms is enough for a button's GotFocus to run before Tick when focus passes from an
        ' editor to OK or Cancel.
        m_Timer.Interval = 10

        ' These VisibleChanged handlers lay out OK and Cancel next to the text and date editors.
        ' The time, combo and check editors get no buttons.
        AddHandler m_TxtInput.VisibleChanged, AddressOf m_TxtInput_VisibleChanged
        AddHandler m_DtDateInput.VisibleChanged, AddressOf m_DtDateInput_VisibleChanged
        AddHandler m_BtnOK.VisibleChanged, AddressOf m_BtnOK_VisibleChanged
    End Sub
#End Region 'Initialize

#Region "DisplayInput"
    Private Sub CtlDataGridViewEx_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles Me.CellPainting
        ' Handled = True replaces the default painting with background and content only. Cell
        ' borders and the focus rectangle are not drawn. The parts are named rather than painted
        ' through PaintBackground(bounds, True) and PaintContent: under Mono that pair leaves a
        ' selected row white, with its text in the white selection colour.
        e.Handled = True
        e.Paint(e.CellBounds, DataGridViewPaintParts.Background Or DataGridViewPaintParts.SelectionBackground Or DataGridViewPaintParts.ContentBackground Or DataGridViewPaintParts.ContentForeground)
    End Sub
    ''' <summary>
    ''' Header clicks arrive with a row index of -1, and DisplayInput ignores them.
    ''' </summary>
    Private Sub CtlDataGridViewEx_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles Me.CellMouseClick
        DisplayInput(e.RowIndex, e.ColumnIndex)
    End Sub

    '顯示輸入欄位
    Public Sub DisplayInput(ByVal r As Integer, ByVal c As Integer, Optional ByVal tryNextColumns As Boolean = False)
        ' A commit still pending from an earlier LostFocus is flushed first, so the previous cell
        ' is finished before the editor moves.
        If m_Timer.Enabled Then
            InputOK()
        End If
        ' Focusing the new editor makes the grid lose focus. With this handler attached, that
        ' would run InputOK and close the editor being opened. InputOK, InputCancel and the time
        ' editor's LostFocus attach it again.
        RemoveHandler LostFocus, AddressOf CtlDataGridViewEx_LostFocus
        ' Columns are matched by type name, compared without case. A column of another type skips
        ' straight to the tryNextColumns branch.
        If Me.AllowDisplayInput AndAlso 0 <= c AndAlso c <= Me.Columns.Count - 1 AndAlso UCase(Me.Columns(c).GetType.Name) = UCase("DataGridViewColumnEx") Then
            Dim column As DataGridViewColumnEx = Me.Columns(c)
            ' A header row, or a column whose own AllowDisplayInput is False, leaves the editors
            ' as they are and does not try the next column.
            If 0 <= r AndAlso column.AllowDisplayInput Then
                ' Scrolls when the row is above or below the visible area.
                If r < Me.FirstDisplayedScrollingRowIndex OrElse r >= Me.FirstDisplayedScrollingRowIndex + Me.DisplayedRowCount(False) Then
                    Me.FirstDisplayedScrollingRowIndex = r
                End If

                '儲存原值-以復原
                Dim cell As DataGridViewCell = Me.Rows(r).Cells(c)
                m_InputCell = cell
                m_InputCellOrigValue = cell.Value
                m_InputCellOrigTag = cell.Tag

                Me.ClearSelection()
                Me.Rows(r).Selected = True
                ' Each editor is hidden before it is filled. Hiding first makes the text and date
                ' editors' VisibleChanged run again when they are shown, and it keeps the combo's
                ' SelectedIndexChanged from committing while FillData runs.
                m_TxtInput.Visible = False
                m_CboInput.Visible = False
                m_DtDateInput.Visible = False
                m_DtTimeInput.Visible = False
                m_ChkInput.Visible = False
                ' OK and Cancel, and the cell they hold, belong to the editor that was open.
                m_BtnOK.Visible = False
                m_BtnOK.Tag = Nothing
                m_BtnCancel.Tag = Nothing
                ' The DataGridViewEx mode opens nothing, so every editor stays hidden after the
                ' reset above.
                Select Case column.InputMode
                    Case DataGridViewColumnEx.InputModeEnum.TextBox
                        ' Detached so that moving and focusing the text editor below does not
                        ' start the commit timer. m_TxtInput_VisibleChanged attaches it again, once:
                        ' attached twice, one handler outlived InputOK's RemoveHandler and an Enter
                        ' commit left the timer running.
                        RemoveHandler m_TxtInput.LostFocus, AddressOf m_TxtInput_LostFocus
                        m_TxtInput.Tag = cell
                        ' For example, MiddleRight maps to a right-aligned text box, and any Left
                        ' or unset alignment falls to Left.
                        Select Case column.TextAlignment
                            Case DataGridViewContentAlignment.TopRight, _
                            DataGridViewContentAlignment.MiddleRight, _
                            DataGridViewContentAlignment.BottomRight
                                m_TxtInput.TextAlign = HorizontalAlignment.Right
                            Case DataGridViewContentAlignment.TopCenter, _
                            DataGridViewContentAlignment.MiddleCenter, _
                            DataGridViewContentAlignment.BottomCenter
                                m_TxtInput.TextAlign = HorizontalAlignment.Center
                            Case Else
                                m_TxtInput.TextAlign = HorizontalAlignment.Left
                        End Select
                        m_TxtInput.TextFormat = column.TextFormat
                        m_TxtInput.Decimals = column.Decimals
                        ' The box starts at the cell's position and the column's full width.
                        ' Showing it then runs m_TxtInput_VisibleChanged, which shrinks it by 40
                        ' pixels for the buttons. A 120-pixel column gives an 80-pixel box, OK at
                        ' x+80 and Cancel at x+100.
                        m_TxtInput.Left = Me.GetCellDisplayRectangle(c, r, False).X
                        m_TxtInput.Top = Me.GetCellDisplayRectangle(c, r, False).Y
                        m_TxtInput.Width = Me.Columns(c).Width
                        ' Under Option Compare Text, an empty string also equals Nothing here, so
                        ' "" and Nothing both open an empty box.
                        If cell Is Nothing OrElse cell.Value = Nothing Then
                            m_TxtInput.Text = ""
                        Else
                            m_TxtInput.Text = cell.Value.ToString
                        End If
                        m_TxtInput.Visible = True
                        m_TxtInput.Focus()
                    Case DataGridViewColumnEx.InputModeEnum.ComboBox
                        ' The list is refilled from the column's DataTable on every open.
                        m_CboInput.FillData(column.DataTable, column.TextField, column.ValueField)
                        m_CboInput.Tag = cell
                        m_CboInput.Left = Me.GetCellDisplayRectangle(c, r, False).X
                        m_CboInput.Top = Me.GetCellDisplayRectangle(c, r, False).Y
                        m_CboInput.Width = Me.Columns(c).Width
                        m_CboInput.DropDownWidth = m_CboInput.Width
                        ' A cell with no Tag is given the combo's current selection as both Tag
                        ' and Value before the list opens. Otherwise the combo selects the item
                        ' whose value equals the stored Tag.
                        If String.IsNullOrEmpty(cell.Tag) Then
                            cell.Tag = m_CboInput.SelectedValue
                            cell.Value = m_CboInput.SelectedText
                        Else
                            m_CboInput.SelectedValue = cell.Tag
                        End If
                        m_CboInput.Visible = True
                        ' Opens the list at once, so picking an item commits through
                        ' SelectedIndexChanged.
                        m_CboInput.DroppedDown = True
                        m_CboInput.Focus()
                    Case DataGridViewColumnEx.InputModeEnum.DateBox, DataGridViewColumnEx.InputModeEnum.DateTimeBox
                        ' Detached so setting the starting Value does not write back to the cell.
                        ' It is attached again after the value is set.
                        RemoveHandler m_DtDateInput.ValueChanged, AddressOf m_DtDateInput_ValueChanged
                        m_DtDateInput.Tag = cell
                        m_DtDateInput.Left = Me.GetCellDisplayRectangle(c, r, False).X
                        m_DtDateInput.Top = Me.GetCellDisplayRectangle(c, r, False).Y
                        If column.InputMode = DataGridViewColumnEx.InputModeEnum.DateTimeBox Then
                            m_DtDateInput.DateTimeStyle = CtlDateTimeBox.DateTimeStyleEnum.DateTime
                            ' DateTime style gets twice the column width before the 40-pixel
                            ' button reduction. A 100-pixel column gives 200, then 160.
                            m_DtDateInput.Width = Me.Columns(c).Width * 2
                        Else
                            m_DtDateInput.DateTimeStyle = CtlDateTimeBox.DateTimeStyleEnum.DateOnly
                            m_DtDateInput.Width = Me.Columns(c).Width
                        End If
                        ' An empty or non-date cell opens at the current date and time.
                        If cell Is Nothing OrElse cell.Value = Nothing Then
                            m_DtDateInput.Value = Now
                        Else
                            If IsDate(cell.Value) Then
                                m_DtDateInput.Value = cell.Value
                            Else
                                m_DtDateInput.Value = Now
                            End If
                        End If
                        m_DtDateInput.Visible = True
                        m_DtDateInput.Focus()
                        AddHandler m_DtDateInput.ValueChanged, AddressOf m_DtDateInput_ValueChanged
                    Case DataGridViewColumnEx.InputModeEnum.TimeBox
                        RemoveHandler m_DtTimeInput.ValueChanged, AddressOf m_DtTimeInput_ValueChanged
                        m_DtTimeInput.Tag = cell
                        m_DtTimeInput.Left = Me.GetCellDisplayRectangle(c, r, False).X
                        m_DtTimeInput.Top = Me.GetCellDisplayRectangle(c, r, False).Y
                        m_DtTimeInput.Width = Me.Columns(c).Width
                        If cell Is Nothing OrElse cell.Value = Nothing Then
                            m_DtTimeInput.Value = Now
                        Else
                            If IsDate(cell.Value) Then
                                ' Only the time of the stored value is kept, placed on today's
                                ' date. A stored 08:30:15 opens as 08:30:15 today.
                                Dim TimeStr As String = Format(CDate(cell.Value), "HHmmss")
                                m_DtTimeInput.Value = yyyyMMddHHmmss2Date(Format(Now, "yyyyMMdd") & TimeStr)
                            Else
                                m_DtTimeInput.Value = Now
                            End If
                        End If
                        m_DtTimeInput.Visible = True
                        m_DtTimeInput.Focus()
                        ' The time editor has no OK or Cancel buttons. It writes through
                        ' ValueChanged and completes in its own LostFocus handler.
                        AddHandler m_DtTimeInput.ValueChanged, AddressOf m_DtTimeInput_ValueChanged
                    Case DataGridViewColumnEx.InputModeEnum.CheckBox
                        ' Detached so setting Checked from the cell does not rewrite the cell's
                        ' glyph and Tag.
                        RemoveHandler m_ChkInput.CheckedChanged, AddressOf m_ChkInput_CheckedChanged
                        m_ChkInput.Tag = cell
                        Select Case column.TextAlignment
                            Case DataGridViewContentAlignment.TopRight, _
                            DataGridViewContentAlignment.MiddleRight, _
                            DataGridViewContentAlignment.BottomRight
                                m_ChkInput.Left = Me.GetCellDisplayRectangle(c, r, False).X + Me.Columns(c).Width - m_ChkInput.Width
                            Case DataGridViewContentAlignment.TopCenter, _
                            DataGridViewContentAlignment.MiddleCenter, _
                            DataGridViewContentAlignment.BottomCenter
                                ' Centres with the box's width before it is widened to the column
                                ' width below. Width 100 and box 15 give 42.5, and CInt rounds
                                ' half to even, so the offset is 42.
                                m_ChkInput.Left = Me.GetCellDisplayRectangle(c, r, False).X + CInt((Me.Columns(c).Width - m_ChkInput.Width) / 2)
                            Case Else
                                m_ChkInput.Left = Me.GetCellDisplayRectangle(c, r, False).X
                        End Select
                        ' Centred vertically in the row: (rowHeight - boxHeight) / 2, rounded the
                        ' same way.
                        m_ChkInput.Top = Me.GetCellDisplayRectangle(c, r, False).Y + CInt((Me.Rows(r).Height - m_ChkInput.Height) / 2)
                        m_ChkInput.Width = Me.Columns(c).Width
                        ' Checked state comes from Tag, which the check editor stores as "1" or
                        ' "0", and CBool("1") is True. An empty Value opens unchecked whatever the
                        ' Tag holds.
                        If cell Is Nothing OrElse cell.Value = Nothing Then
                            m_ChkInput.Checked = False
                        Else
                            m_ChkInput.Checked = CBool(cell.Tag)
                        End If
                        m_ChkInput.Visible = True
                        m_ChkInput.Focus()
                        AddHandler m_ChkInput.CheckedChanged, AddressOf m_ChkInput_CheckedChanged
                    Case DataGridViewColumnEx.InputModeEnum.DataGridViewEx
                End Select
            End If
        Else
            ' Recurses one column to the right until a DataGridViewColumnEx column accepts the
            ' editor or the columns run out. The walk happens only when the column is not
            ' DataGridViewColumnEx or grid-level display is off.
            If tryNextColumns Then
                If Me.Columns.Count > c + 1 Then
                    DisplayInput(r, c + 1, tryNextColumns)
                End If
            End If
        End If

    End Sub

#Region "輸入事件"
    '輸入-按鈕事件
    Private Sub m_TxtInput_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles m_ChkInput.KeyDown, m_TxtInput.KeyDown, m_CboInput.KeyDown, m_DtDateInput.KeyDown, m_DtTimeInput.KeyDown
        ' Reached both from the editors' own KeyDown and from ProcessCmdKey, which passes a
        ' constructed KeyEventArgs and the editor as sender.
        If e.KeyCode = Keys.Tab OrElse e.KeyCode = Keys.Enter Then
            Dim row As DataGridViewRow
            ' sender is typed Object, so .Tag is read late-bound. Each editor's Tag holds the cell
            ' DisplayInput gave it.
            Dim cell As DataGridViewCell = sender.Tag
            Dim tmpColumnIndex As Integer = -1
            ' Only the text editor copies its value here. The other editors have already written
            ' the cell through their change handlers.
            If sender Is m_TxtInput Then
                cell.Value = m_TxtInput.Text
            End If

            If Me.AllowContinueInput Then
                ' Scans from the right for the last editable DataGridViewColumnEx column, which
                ' marks where Enter wraps to the next row.
                For c As Integer = Me.Columns.Count - 1 To 0 Step -1
                    Dim column As DataGridViewColumn = Me.Columns(c)
                    If UCase(column.GetType.Name) = UCase("DataGridViewColumnEx") AndAlso TryCast(column, DataGridViewColumnEx).AllowEdit Then
                        tmpColumnIndex = column.Index
                        Exit For
                    End If
                Next

                ' With editable columns 1 and 3, Enter in column 1 moves to column 3 of the same
                ' row, and Enter in column 3 of row 2 moves to column 1 of row 3. On the last row
                ' a new row is added only if AllowUserToAddRows is True; otherwise the wrap lands
                ' on the last row again.
                If cell.ColumnIndex = tmpColumnIndex Then
                    If cell.RowIndex = Me.RowCount - 1 Then
                        If Me.AllowUserToAddRows Then
                            row = AddNewRow()
                        Else
                            row = Me.Rows(Me.RowCount - 1)
                        End If
                    Else
                        row = Me.Rows(cell.RowIndex + 1)
                    End If

                    Dim tmpRowIndex As Integer = -1
                    For c As Integer = 0 To Me.Columns.Count - 1
                        Dim column As DataGridViewColumn = Me.Columns(c)
                        If UCase(column.GetType.Name) = UCase("DataGridViewColumnEx") AndAlso TryCast(column, DataGridViewColumnEx).AllowEdit Then
                            tmpRowIndex = column.Index
                            Exit For
                        End If
                    Next

                    ' tmpRowIndex holds a column index: the first editable column, scanning from
                    ' the left.
                    cell = row.Cells(tmpRowIndex)
                Else
                    Dim column As DataGridViewColumn = Me.Columns(cell.ColumnIndex)

                    ' If no editable column lies to the right, cell is unchanged and the editor
                    ' reopens on the same cell.
                    For c As Integer = cell.ColumnIndex + 1 To Me.Columns.Count - 1
                        column = Me.Columns(c)
                        If UCase(column.GetType.Name) = UCase("DataGridViewColumnEx") AndAlso TryCast(column, DataGridViewColumnEx).AllowEdit Then
                            cell = Me.Rows(cell.RowIndex).Cells(c)
                            Exit For
                        End If
                    Next
                End If

                DisplayInput(cell.RowIndex, cell.ColumnIndex)
            Else
                InputOK()
            End If
        ElseIf (e.KeyCode And Keys.KeyCode) = Keys.C AndAlso e.Modifiers = Keys.Control Then
            If m_TxtInput.Focused Then
                If Not String.IsNullOrEmpty(m_TxtInput.SelectedText) Then
                    Clipboard.SetText(m_TxtInput.SelectedText)
                End If
            End If
        ElseIf e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.Down Then
            ' Up and Down move the editor to the same column one row away, and the text editor
            ' writes its text first. On the first or last row nothing happens.
            If m_TxtInput.Focused OrElse m_DtDateInput.Focused OrElse m_DtTimeInput.Focused Then
                Dim cell As DataGridViewCell = sender.Tag
                If e.KeyCode = Keys.Up Then
                    If cell.RowIndex > 0 Then
                        If sender Is m_TxtInput Then
                            cell.Value = m_TxtInput.Text
                        End If

                        DisplayInput(cell.RowIndex - 1, cell.ColumnIndex)
                    End If
                ElseIf e.KeyCode = Keys.Down Then
                    If cell.RowIndex < Me.Rows.Count - 1 Then
                        If sender Is m_TxtInput Then
                            cell.Value = m_TxtInput.Text
                        End If

                        DisplayInput(cell.RowIndex + 1, cell.ColumnIndex)
                    End If
                End If
            ElseIf m_CboInput.Visible Then
                If e.KeyCode = Keys.Up Then
                    If m_CboInput.SelectedIndex > 0 Then
                        m_CboInput.SelectedIndex = m_CboInput.SelectedIndex - 1
                    End If
                ElseIf e.KeyCode = Keys.Down Then
                    If m_CboInput.SelectedIndex < m_CboInput.Items.Count - 1 Then
                        m_CboInput.SelectedIndex = m_CboInput.SelectedIndex + 1
                    End If
                End If
            End If
        ElseIf e.KeyCode = Keys.Home OrElse e.KeyCode = Keys.[End] Then
            If m_TxtInput.Focused Then
                Dim cell As DataGridViewCell = sender.Tag
                If e.KeyCode = Keys.Home Then
                    m_TxtInput.SelectionStart = 0
                ElseIf e.KeyCode = Keys.[End] Then
                    m_TxtInput.SelectionStart = m_TxtInput.Text.Length
                End If
            End If
        ElseIf e.KeyCode = Keys.Left OrElse e.KeyCode = Keys.Right Then
            If m_TxtInput.Focused Then
                Dim cell As DataGridViewCell = sender.Tag
                ' Collapses any selection to its end before stepping, so Left or Right after a
                ' selection moves from the selection's end.
                m_TxtInput.SelectionStart = m_TxtInput.SelectionStart + m_TxtInput.SelectionLength
                If e.KeyCode = Keys.Left Then
                    If m_TxtInput.SelectionStart > 0 Then
                        m_TxtInput.SelectionStart = m_TxtInput.SelectionStart - 1
                    Else
                        If sender Is m_TxtInput Then
                            cell.Value = m_TxtInput.Text
                        End If

                        ' At column 0 this asks for column -1, which DisplayInput's range check
                        ' rejects, so the editor stays open. With "abc" and the caret at 3, Right
                        ' opens the next column instead.
                        DisplayInput(cell.RowIndex, cell.ColumnIndex - 1)
                    End If
                ElseIf e.KeyCode = Keys.Right Then
                    If m_TxtInput.SelectionStart < m_TxtInput.Text.Length Then
                        m_TxtInput.SelectionStart = m_TxtInput.SelectionStart + 1
                    Else
                        If sender Is m_TxtInput Then
                            cell.Value = m_TxtInput.Text
                        End If

                        DisplayInput(cell.RowIndex, cell.ColumnIndex + 1)
                    End If
                End If
            ElseIf m_CboInput.Visible Then
                Dim cell As DataGridViewCell = sender.Tag
                If e.KeyCode = Keys.Left Then
                    If cell.ColumnIndex > 0 Then
                        DisplayInput(cell.RowIndex, cell.ColumnIndex - 1)
                    End If
                ElseIf e.KeyCode = Keys.Right Then
                    If cell.ColumnIndex < Me.Columns.Count - 1 Then
                        DisplayInput(cell.RowIndex, cell.ColumnIndex + 1)
                    End If
                End If
            End If
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape reaches here only from the editors' own KeyDown. ProcessCmdKey does not
            ' forward it.
            InputCancel()
        End If
    End Sub
#End Region 'DisplayInput輸入事件

#End Region 'DisplayInput

#Region "AddNewRow"    '新增一筆元素
    ''' <summary>
    ''' 新增一筆元素
    ''' </summary>
    ''' <remarks></remarks>
    Public Function AddColumn(columnName As String, headerText As String) As DataGridViewColumnEx
        Dim column As New DataGridViewColumnEx
        column.Name = columnName
        column.HeaderText = headerText

        ' Columns.Add returns the new index, and the column is read back from it to be returned as
        ' DataGridViewColumnEx.
        Dim index As Integer = Me.Columns.Add(column)
        Return Me.Columns(index)
    End Function

    Public Function AddNewRow() As DataGridViewRow
        ' Rows.Add raises RowsAdded, which reopens any open editor on its cell.
        Dim iRow As Integer = Me.Rows.Add()
        Dim dgvRow As DataGridViewRow = Me.Rows(iRow)
        ' Scrolls so the new row is the first one shown.
        Me.FirstDisplayedScrollingRowIndex = iRow

        Dim tmpRowIndex As Integer
        For c As Integer = 0 To Me.Columns.Count - 1
            Dim column As DataGridViewColumn = Me.Columns(c)
            If UCase(column.GetType.Name) = UCase("DataGridViewColumnEx") Then
                If TryCast(column, DataGridViewColumnEx).AllowEdit Then
                    tmpRowIndex = column.Index
                End If

                If TryCast(column, DataGridViewColumnEx).IsSerialNumber Then
                    ' Serial numbers are 1-based. With four rows, the new row gets index 4 and the
                    ' number 5.
                    Me.Rows(iRow).Cells(column.Name).Value = iRow + 1
                End If
            End If
        Next

        Return dgvRow
    End Function
    ''' <summary>
    ''' Only the inserted row gets a number, rowIndex + 1. Rows after it keep the numbers they had.
    ''' </summary>
    Public Function InsertNewRow(rowIndex As Integer) As DataGridViewRow
        Me.Rows.Insert(rowIndex, 1)
        Dim dgvRow As DataGridViewRow = Me.Rows(rowIndex)
        Dim tmpRowIndex As Integer
        For c As Integer = 0 To Me.Columns.Count - 1
            Dim column As DataGridViewColumn = Me.Columns(c)
            If UCase(column.GetType.Name) = UCase("DataGridViewColumnEx") Then
                If TryCast(column, DataGridViewColumnEx).AllowEdit Then
                    tmpRowIndex = column.Index
                End If

                If TryCast(column, DataGridViewColumnEx).IsSerialNumber Then
                    Me.Rows(rowIndex).Cells(column.Name).Value = rowIndex + 1
                End If
            End If
        Next
        Return dgvRow
    End Function
#End Region 'AddNewRow

#Region "RemoveRow"    '刪除一筆元素
    ''' <summary>
    ''' 刪除一筆元素
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RemoveRow()
        ' Acts only when the text editor is writable, which the AllowEdit setter controls.
        If m_TxtInput.IsReadOnly = False Then
            Dim serialnumberColName As String = ""
            '刪除選定項目
            For Each row As DataGridViewRow In Me.SelectedRows
                Me.Rows.Remove(row)
            Next

            '重新設定序號
            For c As Integer = 0 To Me.Columns.Count - 1
                Dim column As DataGridViewColumn = Me.Columns(c)
                If UCase(column.GetType.Name) = UCase("DataGridViewColumnEx") Then
                    If TryCast(column, DataGridViewColumnEx).IsSerialNumber Then
                        serialnumberColName = column.Name
                    End If
                End If
            Next
            If Not String.IsNullOrEmpty(serialnumberColName) Then
                ' Renumbers 1..n in display order. Removing the second of five rows leaves 1, 2,
                ' 3, 4. Each write raises CellValueChanged with a number equal to its row index +
                ' 1, so no row moves.
                For Each row As DataGridViewRow In Rows
                    row.Cells(serialnumberColName).Value = row.Index + 1
                Next
            End If
        End If
    End Sub
#End Region 'RemoveRow

#Region "DroppedDown"
    Public Sub SetDroppedDown(r As Integer, c As Integer, droppedDown As Boolean)
        Dim column As DataGridViewColumn = Me.Columns(c)
        If UCase(column.GetType.Name) = UCase("DataGridViewColumnEx") Then
            If TryCast(column, DataGridViewColumnEx).InputMode = DataGridViewColumnEx.InputModeEnum.ComboBox Then
                ' DisplayInput already opens the list, so passing False here opens the editor with
                ' its list closed.
                DisplayInput(r, c)
                m_CboInput.DroppedDown = droppedDown
            End If
        End If
    End Sub
#End Region 'DroppedDown

#Region "顯示輸入欄位"
    Private Sub m_TxtInput_GotFocus(sender As Object, e As EventArgs) Handles m_TxtInput.GotFocus
    End Sub

    '輸入_只讀文字盒-離開焦點
    Private Sub m_TxtInput_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Starts the deferred commit instead of committing at once. This handler is attached only
        ' by AddHandler, so DisplayInput, InputOK and the VisibleChanged handler control when it
        ' is live.
        m_Timer.Start()
    End Sub
    '輸入_只讀下拉盒-離開焦點
    Private Sub m_CboInput_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_CboInput.LostFocus
        ' The combo's LostFocus starts the timer too, but Tick commits only while OK is visible,
        ' which does not happen for the combo.
        m_Timer.Start()
    End Sub
    '輸入_只讀日期盒-離開焦點
    Private Sub m_DtDateInput_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_DtDateInput.LostFocus
        m_Timer.Start()
    End Sub
    '輸入_只讀時間盒-離開焦點
    Private Sub m_DtTimeInput_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_DtTimeInput.LostFocus
        ' The time editor completes right away instead of through the timer. ValueChanged has
        ' already written Tag, so a Tag equal to the saved original means the user left the time
        ' unchanged.
        Dim cell As DataGridViewCell = m_DtTimeInput.Tag
        m_DtTimeInput.Visible = False
        If CDate(cell.Tag) = m_InputCellOrigTag Then
            RaiseEvent CellInputCompleted(cell, False, False)
        Else
            cell.Value = Format(m_DtTimeInput.Value, "HH:mm:ss")
            cell.Tag = m_DtTimeInput.Value
            RaiseEvent CellInputCompleted(cell, False, True)
        End If
        ' Reattaches the grid's LostFocus, which DisplayInput detached when it opened this editor.
        AddHandler LostFocus, AddressOf CtlDataGridViewEx_LostFocus
    End Sub
    '輸入_只讀核取盒-離開焦點
    Private Sub m_ChkInput_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_ChkInput.LostFocus
    End Sub

    '輸入-處理快捷鍵
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' keyData must match exactly, so Shift+Tab or Control+Enter fall through to the grid.
        ' Returning True stops the grid from also moving its own current cell.
        If (keyData = Keys.Tab OrElse keyData = Keys.Enter OrElse keyData = Keys.Up OrElse _
                    keyData = Keys.Down OrElse keyData = Keys.Left OrElse _
                    keyData = Keys.Right OrElse keyData = Keys.Home OrElse keyData = Keys.End) AndAlso _
                    (m_TxtInput.Focused OrElse m_CboInput.Visible OrElse m_DtDateInput.Visible OrElse m_DtTimeInput.Visible OrElse m_ChkInput.Visible) Then
            Dim e As New KeyEventArgs(keyData)
            If m_TxtInput.Focused Then
                m_TxtInput_KeyDown(m_TxtInput, e)
            ElseIf m_CboInput.Visible Then
                m_TxtInput_KeyDown(m_CboInput, e)
            ElseIf m_DtDateInput.Visible Then
                m_TxtInput_KeyDown(m_DtDateInput, e)
            ElseIf m_DtTimeInput.Visible Then
                m_TxtInput_KeyDown(m_DtTimeInput, e)
            ElseIf m_ChkInput.Visible Then
                m_TxtInput_KeyDown(m_ChkInput, e)
            End If
            Return True
        ElseIf keyData = (Keys.Control Or Keys.C) Or msg.Msg = &H302 Then
            Dim e As New KeyEventArgs(keyData)
            If m_TxtInput.Focused Then
                m_TxtInput_KeyDown(m_TxtInput, e)
            End If
            Return True
        ElseIf keyData = (Keys.Shift Or Keys.Left) OrElse keyData = (Keys.Shift Or Keys.Right) Then
            Dim e As New KeyEventArgs(keyData)
            If m_TxtInput.Focused Then
                m_TxtInput_KeyDown(m_TxtInput, e)
            End If
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "_輸入後事件"
    '輸入下拉盒-選定變更
    Private Sub m_CboInput_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles m_CboInput.SelectedIndexChanged
        ' The Visible test ignores the index changes that FillData and the SelectedValue
        ' assignment cause while DisplayInput keeps the combo hidden. Any change made while the
        ' list is shown commits at once.
        If m_CboInput.Visible Then
            Dim cell As DataGridViewCell = m_CboInput.Tag
            m_CboInput.Visible = False
            If cell.Tag = m_CboInput.SelectedValue Then
                RaiseEvent CellInputCompleted(cell, False, False)
            Else
                cell.Tag = m_CboInput.SelectedValue
                cell.Value = m_CboInput.SelectedText
                RaiseEvent CellInputCompleted(cell, False, True)
            End If
        End If
    End Sub
    '輸入日期盒-值變動
    Private Sub m_DtDateInput_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_DtDateInput.ValueChanged
        ' Tag gets the DateTime, and Value gets display text in the form that matches the column's
        ' mode. The cell is updated on every change, before OK or Cancel.
        Dim cell As DataGridViewCell = m_DtDateInput.Tag
        Dim column As DataGridViewColumnEx = CType(Me.Columns(cell.ColumnIndex), DataGridViewColumnEx)
        cell.Tag = m_DtDateInput.Value
        If column.InputMode = DataGridViewColumnEx.InputModeEnum.DateBox Then
            cell.Value = Date2yyyyMMddDisplay(m_DtDateInput.Value)
        Else
            cell.Value = Date2yyyyMMddHHmmssDisplay(m_DtDateInput.Value)
        End If
    End Sub
    '輸入_時間盒-值變動
    Private Sub m_DtTimeInput_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_DtTimeInput.ValueChanged
        Dim cell As DataGridViewCell = m_DtTimeInput.Tag
        ' Value gets the 24-hour form, such as 14:05:09, and Tag the full DateTime, whose
        ' comparison decides "changed" on LostFocus.
        cell.Value = Format(m_DtTimeInput.Value, "HH:mm:ss")
        cell.Tag = m_DtTimeInput.Value
    End Sub
    '輸入_核取盒-值變動
    Private Sub m_ChkInput_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_ChkInput.CheckedChanged
        Dim cell As DataGridViewCell = m_ChkInput.Tag
        ' The glyph is the display text, and "1" or "0" in Tag is what reopening the editor and
        ' CellValueChanged read back.
        cell.Value = IIf(m_ChkInput.Checked, "☑", "☐")
        cell.Tag = IIf(m_ChkInput.Checked, "1", "0")
    End Sub
#End Region 'InputAfterChanged

#Region "Grid大小改變時-同時變動輸入備變更"
    Private Sub CtlDataGridViewEx_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        RowHeightColWidthSizeChanged()
    End Sub
    ''' <summary>
    ''' Flushes the open editor's current value into its cell, then reopens DisplayInput on that
    ''' cell so the editor follows the new row height, column width or grid size. DisplayInput saves
    ''' originals again, so a later Cancel returns to the flushed value.
    ''' </summary>
    Private Sub RowHeightColWidthSizeChanged()
        Dim cell As DataGridViewCell = Nothing
        If m_TxtInput.Visible Then
            cell = m_TxtInput.Tag
            cell.Value = m_TxtInput.Text
        ElseIf m_CboInput.Visible Then
            cell = m_CboInput.Tag
            cell.Tag = m_CboInput.SelectedValue
            cell.Value = m_CboInput.SelectedText
        ElseIf m_DtDateInput.Visible Then
            cell = m_DtDateInput.Tag
            Dim column As DataGridViewColumnEx = CType(Me.Columns(cell.ColumnIndex), DataGridViewColumnEx)
            If column.InputMode = DataGridViewColumnEx.InputModeEnum.DateBox Then
                ' The date mode stores text here, while the DateTime mode stores the DateTime
                ' object itself.
                cell.Value = Format(m_DtDateInput.Value, "yyyy/MM/dd")
            Else
                cell.Value = m_DtDateInput.Value
            End If
        ElseIf m_DtTimeInput.Visible Then
            cell = m_DtTimeInput.Tag
            ' ToLongTimeString follows the current culture, unlike the fixed HH:mm:ss used
            ' elsewhere.
            cell.Value = m_DtTimeInput.Value.ToLongTimeString
            cell.Tag = m_DtTimeInput.Value
        ElseIf m_ChkInput.Visible Then
            cell = m_ChkInput.Tag
            cell.Value = IIf(m_ChkInput.Checked, "☑", "☐")
            cell.Tag = IIf(m_ChkInput.Checked, "1", "0")
        End If
        If cell IsNot Nothing Then
            DisplayInput(cell.RowIndex, cell.ColumnIndex)
        End If
    End Sub
    Private Sub CtlDataGridViewEx_RowHeightChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles Me.RowHeightChanged
        RowHeightColWidthSizeChanged()
    End Sub
    Private Sub CtlDataGridViewEx_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles Me.ColumnWidthChanged
        RowHeightColWidthSizeChanged()
    End Sub
#End Region 'Grid高寬變更-顯示欄變更

#Region "Grid值改變事件"
    Private Sub CtlDataGridViewEx_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Me.CellValueChanged
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso UCase(Me.Columns(e.ColumnIndex).GetType.Name) = UCase("DataGridViewColumnEx") Then
            ' Detached while this handler writes Tag, Value and serial numbers, so those writes do
            ' not re-enter it. It is attached again at the end.
            RemoveHandler Me.CellValueChanged, AddressOf CtlDataGridViewEx_CellValueChanged
            Dim row As DataGridViewRow = Me.Rows(e.RowIndex)
            Dim cell As DataGridViewCell = row.Cells(e.ColumnIndex)
            Dim serialNumber As Object = cell.Value
            Dim serialNumberTag As Object = cell.Tag
            ' Only strings and numbers are normalised. Writes such as a DateTime pass through
            ' untouched.
            If serialNumber IsNot Nothing AndAlso (serialNumber.GetType Is GetType(String) OrElse IsNumeric(serialNumber)) Then
                If TryCast(Me.Columns(e.ColumnIndex), DataGridViewColumnEx).InputMode = DataGridViewColumnEx.InputModeEnum.ComboBox Then
                    Dim column As DataGridViewColumnEx = TryCast(Me.Columns(e.ColumnIndex), DataGridViewColumnEx)
                    ' The written value is taken as a key in the column's ValueField, and quotes
                    ' are doubled for DataTable.Select. a'b becomes the filter ValueField='a''b'.
                    ' A match moves the key into Tag and the display text into Value; no match
                    ' leaves the cell as written.
                    Dim dataRows() As DataRow = column.DataTable.Select(column.ValueField & "='" & Replace(CStr(serialNumber), "'", "''") & "'")
                    If dataRows.Length > 0 Then
                        cell.Tag = dataRows(0).Item(column.ValueField)
                        cell.Value = dataRows(0).Item(column.TextField)
                    End If
                ElseIf TryCast(Me.Columns(e.ColumnIndex), DataGridViewColumnEx).InputMode = DataGridViewColumnEx.InputModeEnum.CheckBox Then
                    ' Accepts 1 or 0 and sets the glyph from it, or accepts a glyph and sets Tag
                    ' from it. Any number other than 1 shows as unchecked.
                    If IsNumeric(serialNumber) Then
                        cell.Tag = serialNumber
                        cell.Value = IIf(serialNumber = 1, "☑", "☐")
                    ElseIf serialNumber = "☑" Then
                        cell.Tag = 1
                    ElseIf serialNumber = "☐" Then
                        cell.Tag = 0
                    End If
                End If
                If TryCast(Me.Columns(e.ColumnIndex), DataGridViewColumnEx).IsSerialNumber AndAlso IsNumeric(serialNumber) Then
                    ' Only a number moves the row; other text stays as typed. The number is
                    ' 1-based, as AddNewRow, InsertNewRow and RemoveRow write it, so the target row
                    ' index is one less.
                    Dim target As Integer = CInt(serialNumber) - 1
                    ' With five rows, typing 4 in row index 1 numbers rows 2 and 3 as 2 and 3,
                    ' then moves the row to index 3. Typing 2 in row index 3 numbers rows 1 and 2
                    ' as 3 and 4, then moves the row to index 1. Either way the column reads 1 to
                    ' 5 afterwards.
                    If target <> e.RowIndex Then
                        If target > Me.Rows.Count - 1 Then
                            ' A number past the last row is replaced by the last row's number,
                            ' and the row is not moved.
                            cell.Value = Me.Rows.Count
                        Else
                            '重新安插、重置序號
                            If target > e.RowIndex Then
                                For r As Integer = e.RowIndex + 1 To target
                                    Me.Rows(r).Cells(e.ColumnIndex).Value = r
                                Next
                            Else
                                For r As Integer = target To e.RowIndex - 1
                                    Me.Rows(r).Cells(e.ColumnIndex).Value = r + 2
                                Next
                            End If
                            Me.Rows.Remove(row)
                            Me.Rows.Insert(target, row)
                            ' Points the text editor at the moved cell, so its next write lands in
                            ' the row's new position.
                            m_TxtInput.Tag = Me.Rows(target).Cells(e.ColumnIndex)
                        End If
                    End If
                End If
            End If
            AddHandler Me.CellValueChanged, AddressOf CtlDataGridViewEx_CellValueChanged
        End If
    End Sub
#End Region

#Region "輸入設定大小"
    Private Sub m_TxtInput_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' VisibleChanged fires on hide as well, and only showing needs layout.
        If m_TxtInput.Visible Then
            ' Detached while the editor is refocused here and attached once at the end, so a
            ' single LostFocus handler is live while the editor is open.
            RemoveHandler m_TxtInput.LostFocus, AddressOf m_TxtInput_LostFocus
            m_BtnOK.Tag = m_TxtInput.Tag
            m_BtnCancel.Tag = m_TxtInput.Text
            ' The editor gives up the width of both buttons, and the buttons fill the space up to
            ' the cell's right edge.
            m_TxtInput.Width = m_TxtInput.Width - m_BtnOK.Width - m_BtnCancel.Width
            m_BtnOK.Left = m_TxtInput.Left + m_TxtInput.Width
            m_BtnCancel.Left = m_BtnOK.Left + m_BtnOK.Width
            m_BtnOK.Height = m_TxtInput.Height
            m_BtnCancel.Height = m_TxtInput.Height
            m_BtnOK.Top = m_TxtInput.Top
            m_BtnCancel.Top = m_TxtInput.Top
            m_BtnOK.Visible = m_TxtInput.Visible
            m_BtnCancel.Visible = m_TxtInput.Visible
            m_TxtInput.Focus()
            AddHandler m_TxtInput.LostFocus, AddressOf m_TxtInput_LostFocus
        End If
    End Sub
    Private Sub m_DtDateInput_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs)
        If m_DtDateInput.Visible Then
            RemoveHandler m_DtDateInput.LostFocus, AddressOf m_DtDateInput_LostFocus
            m_BtnOK.Tag = m_DtDateInput.Tag
            ' Cancel's Tag holds the starting date, and InputCancel treats a non-Nothing Cancel
            ' Tag as the signal to roll back.
            m_BtnCancel.Tag = m_DtDateInput.Value
            m_DtDateInput.Width = m_DtDateInput.Width - m_BtnOK.Width - m_BtnCancel.Width
            m_BtnOK.Left = m_DtDateInput.Left + m_DtDateInput.Width
            m_BtnCancel.Left = m_BtnOK.Left + m_BtnOK.Width
            m_BtnOK.Height = m_DtDateInput.Height
            m_BtnCancel.Height = m_DtDateInput.Height
            m_BtnOK.Top = m_DtDateInput.Top
            m_BtnCancel.Top = m_DtDateInput.Top
            m_BtnOK.Visible = m_DtDateInput.Visible
            m_BtnCancel.Visible = m_DtDateInput.Visible
            m_DtDateInput.Focus()
            AddHandler m_DtDateInput.LostFocus, AddressOf m_DtDateInput_LostFocus
        End If
    End Sub
#End Region 'KeyDown

#Region "按鈕"
    Private Sub m_BtnOK_Click(sender As Object, e As EventArgs) Handles m_BtnOK.Click
        InputOK()
    End Sub
    Private Sub m_BtnCancel_Click(sender As Object, e As EventArgs) Handles m_BtnCancel.Click
        InputCancel()
    End Sub
    Private Sub m_BtnOK_GotFocus(sender As Object, e As EventArgs) Handles m_BtnOK.GotFocus, m_BtnCancel.GotFocus
        ' Stops the commit queued by the editor's LostFocus, so the button's Click runs InputOK or
        ' InputCancel itself.
        m_Timer.Stop()
    End Sub

#Region "OK"
    Public Sub InputOK()
        ' Detached so that hiding the editors and focusing the grid below does not start another
        ' deferred commit.
        RemoveHandler m_TxtInput.LostFocus, AddressOf m_TxtInput_LostFocus
        RemoveHandler m_DtDateInput.LostFocus, AddressOf m_DtDateInput_LostFocus
        m_Timer.Stop()

        '1.確定不是空白
        Dim isCellValueChanged As Boolean
        ' The cell comes from m_BtnOK.Tag, so only text and date edits reach the comparison and
        ' event. For the combo, time and check editors the method only closes.
        Dim cell As DataGridViewCell = m_BtnOK.Tag
        If cell IsNot Nothing Then
            '2.確定不是與原值一樣
            If m_TxtInput.Visible AndAlso m_TxtInput.Text = m_InputCellOrigValue Then
                isCellValueChanged = False
            ElseIf m_CboInput.Visible AndAlso m_CboInput.SelectedValue = CType(cell.Tag, String) Then
                isCellValueChanged = False
            ElseIf m_DtDateInput.Visible AndAlso m_DtDateInput.Value = CDate(m_InputCellOrigTag) Then
                isCellValueChanged = False
            Else
                isCellValueChanged = True
                If m_TxtInput.Visible Then
                    cell.Value = m_TxtInput.Text
                ElseIf m_CboInput.Visible Then
                    cell.Value = m_CboInput.SelectedText
                    cell.Tag = m_CboInput.SelectedValue
                ElseIf m_DtDateInput.Visible Then

                End If
            End If

            ' Raises CellInputChanged with an empty string, because the text editor's Tag still
            ' holds the cell.
            m_TxtInput.Text = ""
            RaiseEvent CellInputCompleted(cell, False, isCellValueChanged)
        End If

        '3.關閉
        m_TxtInput.Visible = False
        ' Hiding OK also hides Cancel through m_BtnOK_VisibleChanged.
        m_CboInput.Visible = False
        m_DtDateInput.Visible = False
        m_DtTimeInput.Visible = False
        m_ChkInput.Visible = False
        m_BtnOK.Visible = False
        m_BtnOK.Tag = Nothing
        m_BtnCancel.Tag = Nothing
        ' Focuses the grid while the grid's LostFocus handler is still detached, then attaches it
        ' again.
        Me.Focus()
        AddHandler m_TxtInput.LostFocus, AddressOf m_TxtInput_LostFocus
        AddHandler m_DtDateInput.LostFocus, AddressOf m_DtDateInput_LostFocus
        AddHandler LostFocus, AddressOf CtlDataGridViewEx_LostFocus
    End Sub
#End Region 'OK

#Region "Cancel"
    Private Sub InputCancel()
        ' Only the text and date editors are rolled back here. The combo, time and check editors
        ' have already written their values into the cell through their change handlers.
        RemoveHandler m_TxtInput.LostFocus, AddressOf m_TxtInput_LostFocus
        m_Timer.Stop()
        Dim cell As DataGridViewCell = m_BtnOK.Tag
        If m_BtnCancel.Tag IsNot Nothing Then
            If m_TxtInput.Visible Then
                cell.Value = m_InputCellOrigValue
            ElseIf m_DtDateInput.Visible Then
                cell.Value = m_InputCellOrigValue
                cell.Tag = m_InputCellOrigTag
            End If
            m_BtnOK.Tag = Nothing
            m_BtnCancel.Tag = Nothing
        End If
        m_TxtInput.Visible = False
        m_CboInput.Visible = False
        m_DtDateInput.Visible = False
        m_DtTimeInput.Visible = False
        m_ChkInput.Visible = False
        m_BtnOK.Visible = False
        ' Raised even when no cell is held, with cell Nothing.
        RaiseEvent CellInputCompleted(cell, True, False)
        Me.Focus()
        AddHandler m_TxtInput.LostFocus, AddressOf m_TxtInput_LostFocus
        AddHandler LostFocus, AddressOf CtlDataGridViewEx_LostFocus
    End Sub
#End Region 'Cancel

#Region "Timer"
    Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
        ' Commits only while OK is shown, meaning the text or date editor is open. With another
        ' editor open, the timer keeps running until DisplayInput or InputOK stops it.
        If m_BtnOK.Visible Then
            InputOK()
        End If
    End Sub
    Private Sub m_BtnOK_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Cancel always mirrors OK, so code that shows or hides OK controls both buttons.
        m_BtnCancel.Visible = m_BtnOK.Visible
    End Sub
#End Region 'Timer
#End Region 'btn

#Region "Grid輸入欄位變動後，變更輸入欄：與其他事件"
    '變更輸入欄-新增列時重新顯示
    Private Sub CtlDataGridViewEx_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles Me.RowsAdded
        ' Reopens the editor on the same cell after rows are added. The cell's RowIndex has
        ' already moved with the insert, so the editor follows its row.
        If IsDisplayingInput() AndAlso m_InputCell IsNot Nothing Then
            DisplayInput(m_InputCell.RowIndex, m_InputCell.ColumnIndex)
        End If
    End Sub
    '是否有顯示輸入欄
    Public Function IsDisplayingInput() As Boolean
        ' OK and Cancel are not checked, because they are shown only together with an editor.
        If m_TxtInput.Visible OrElse m_CboInput.Visible OrElse m_DtDateInput.Visible OrElse m_DtTimeInput.Visible OrElse m_ChkInput.Visible Then
            Return True
        End If
        Return False
    End Function

    '變更離開焦點
    Private Sub CtlDataGridViewEx_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        ' Commits when the grid loses focus while an editor is open or a deferred commit is
        ' pending.
        If m_Timer.Enabled OrElse IsDisplayingInput() Then
            InputOK()
        End If
    End Sub

    '文字盒-文字內容已修改
    Private Sub m_TxtInput_TextChanged(sender As System.Object, e As System.EventArgs) Handles m_TxtInput.TextChanged
        ' DisplayInput sets Tag before assigning Text, so opening the text editor raises
        ' CellInputChanged with the cell's existing text.
        If m_TxtInput.Tag IsNot Nothing Then
            RaiseEvent CellInputChanged(TryCast(m_TxtInput.Tag, DataGridViewCell), m_TxtInput.Text)
        End If
    End Sub
#End Region 'Grid值改變、與變更輸入欄：項目欄位隱藏，移動欄位
End Class
