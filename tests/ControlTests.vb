Imports SysAppCtl
Imports SysAppCtl.ModAppCtl
Imports SysLang
Imports Xunit

''' <summary>SysAppCtl's controls and dialogs through their own members, on a form under Xvfb.</summary>
Public Class ControlTests
    ''' <summary>
    ''' Adds a button first and the control 40 pixels below it, then shows the form. The button is
    ''' Controls(0), which tests focus to take focus off the control so that it formats or commits.
    ''' The caller closes the form through FindForm.
    ''' </summary>
    Friend Shared Function OnForm(Of T As Control)(ctl As T) As T
        Dim form As New Form
        Dim other As New Button
        form.Controls.Add(other)
        ctl.Top = 40
        form.Controls.Add(ctl)
        form.Show()
        ' The focus stays off the control, as after a user's edit.
        other.Focus()
        Return ctl
    End Function

    <Fact>
    Public Sub TextBoxFormatsNumbersFromCode()
        Dim box = OnForm(New CtlTextBox)
        ' Setting Text from code formats it even with the focus elsewhere: 1234.5 gets its
        ' thousands separator and three decimals, and text that is no number becomes zero with
        ' three decimals.
        box.TextFormat = TextFormatEnum.Number
        box.Decimals = 3
        box.Separator = True
        box.Text = "1234.5"
        Assert.Equal("1,234.500", box.Text)
        box.Text = "abc"
        Assert.Equal("0.000", box.Text)
        box.TextFormat = TextFormatEnum.Int
        box.Separator = False
        ' Switched to Int without a separator, the fraction is dropped, so "2.5" is expected back
        ' as "2".
        box.Text = "2.5"
        Assert.Equal("2", box.Text)
        box.FindForm().Close()
    End Sub

    <Fact>
    Public Sub TextBoxTakesFromTheKeyboardOnlyWhatItsFormatAllows()
        Dim box = OnForm(New CtlTextBox With {.TextFormat = TextFormatEnum.Currency, .Separator = True})
        ' Clears and focuses the box, moves the real pointer over its inner text area and types
        ' through xdotool with 30 ms between keys. It then waits and focuses the form's button, so
        ' leaving the box formats what it took.
        Dim type = Sub(keys As String)
                       box.Text = ""
                       box.Focus()
                       Dim at = box.PointToScreen(New Point(box.TextBoxLeft + 10, 5))
                       Process.Start("xdotool", "mousemove " & at.X & " " & at.Y & " type --delay 30 -- " & keys).WaitForExit()
                       WaitFor(Function() False, 300)
                       box.FindForm().Controls(0).Focus()
                   End Sub
        ' A minus only first, one decimal point, no letters; leaving the box formats it.
        type("-1234a.5.6-")
        ' Trace: the leading minus, 1234, the first point, 5 and 6 are taken; the letter, the
        ' second point and the trailing minus are not, so "-1234.56" is formatted to "-1,234.56".
        Assert.Equal("-1,234.56", box.Text)
        box.IsReadOnly = True
        ' Read-only, the box takes no key; type has cleared it, so leaving it shows zero with the
        ' currency's two decimals.
        type("7")
        Assert.Equal("0.00", box.Text)
        box.FindForm().Close()
    End Sub

    <Fact>
    Public Sub TextBoxUnderTheRestingPointerLetsTheFormRun()
        ' Its tooltip follows the pointer; shown at the pointer, under Mono it kept raising
        ' MouseMove, and the form did nothing else.
        Dim box = OnForm(New CtlTextBox)
        Dim moves = 0
        ' Counts MouseMove on the inner TextBox named "Txt". One pointer move and a second of
        ' waiting must give at least one move and at most ten, where a repeating stream would
        ' exceed the bound.
        AddHandler Member(Of TextBox)(box, "Txt").MouseMove, Sub() moves += 1
        Dim target = box.PointToScreen(New Point(box.TextBoxLeft + 10, 5))
        Process.Start("xdotool", "mousemove " & target.X & " " & target.Y).WaitForExit()
        WaitFor(Function() False, 1000)
        Assert.InRange(moves, 1, 10)
        box.FindForm().Close()
    End Sub

    <Fact>
    Public Sub ComboBoxItemsValuesAndSelection()
        Dim combo = OnForm(New CtlComboBox)
        Dim changes = 0
        AddHandler combo.SelectedIndexChanged, Sub(s, e) changes += 1
        ' Items are added as text and value, and SelectedValue "1" finds the second item by its
        ' value; after the two selections the change count is expected to be 2.
        combo.AddItem("English", "0", -1)
        combo.AddItem("中文", "1", -1)
        combo.SelectedValue = "1"
        Assert.Equal(1, combo.SelectedIndex)
        Assert.Equal("中文", combo.Text)
        combo.SelectedIndex = 0
        Assert.Equal("0", combo.SelectedValue)
        Assert.Equal(2, changes)
        combo.FindForm().Close()
    End Sub

    <Fact>
    Public Sub AddressBoxesTakeAndGiveTheirText()
        Dim ip = OnForm(New CtlIPv4Box)
        ip.Text = "192.168.10.20"
        Assert.Equal("192.168.10.20", ip.Text)
        ' An address with three parts is refused and the previous one stays, while a first part of
        ' 300 is expected to come out as 223.
        ip.Text = "1.2.3"
        Assert.Equal("192.168.10.20", ip.Text)
        ip.Text = "300.1.1.1"
        Assert.Equal("223.1.1.1", ip.Text)
        ip.FindForm().Close()
    End Sub

    <Fact>
    Public Sub GridRowsAreAddedInsertedNumberedAndMoved()
        Dim grid = OnForm(New CtlDataGridViewEx)
        Dim serial = grid.AddColumn("colNo", "No")
        ' A serial-number column numbers the rows 1, 2, 3 in order; InsertNewRow(0) puts "a"
        ' first, where it becomes number 1.
        serial.IsSerialNumber = True
        grid.AddColumn("colName", "Name")
        grid.AddNewRow().Cells("colName").Value = "b"
        grid.AddNewRow().Cells("colName").Value = "c"
        grid.InsertNewRow(0).Cells("colName").Value = "a"
        ' The filter skips the grid's empty new row at the end.
        Assert.Equal({"a", "b", "c"}, grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("colName").Value)).ToArray())
        Assert.Equal(1, grid.Rows(0).Cells("colNo").Value)
        ' A typed serial number moves its row there: "c" to the first place.
        grid.Rows(2).Cells("colNo").Value = 1
        ' With "c" moved to the top, "a" and "b" shift down one place and all three are renumbered
        ' 1 to 3.
        Assert.Equal({"c", "a", "b"}, grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("colName").Value)).ToArray())
        Assert.Equal({1, 2, 3}, grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CInt(r.Cells("colNo").Value)).ToArray())
        ' Text that is no number leaves the row where it is; a larger number moves it down, and
        ' only the rows it passes move up.
        grid.Rows(0).Cells("colNo").Value = "x"
        ' With "c" at index 0, the 2 moves it to index 1; "a" moves up into index 0, and "b",
        ' which it does not pass, stays third.
        grid.Rows(0).Cells("colNo").Value = 2
        Assert.Equal({"a", "c", "b"}, grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("colName").Value)).ToArray())
        Assert.Equal({1, 2, 3}, grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CInt(r.Cells("colNo").Value)).ToArray())
        grid.FindForm().Close()
    End Sub

    <Fact>
    Public Sub GridPaintsTheSelectedRowWithItsTextOnTheSelectionColour()
        Dim grid = OnForm(New CtlDataGridViewEx)
        grid.AddColumn("colName", "Name")
        grid.AddNewRow().Cells("colName").Value = "a"
        grid.AddNewRow().Cells("colName").Value = "selected"
        grid.ClearSelection()
        grid.Rows(1).Selected = True
        Dim cell = grid.GetCellDisplayRectangle(0, 1, False)
        Dim shot As New Bitmap(grid.Width, grid.Height)
        grid.DrawToBitmap(shot, New Rectangle(Point.Empty, grid.Size))
        ' Takes every pixel inside the selected cell, one pixel in from each edge to leave out the
        ' grid lines.
        Dim colours = From x In Enumerable.Range(cell.Left + 1, cell.Width - 2), y In Enumerable.Range(cell.Top + 1, cell.Height - 2)
                      Select shot.GetPixel(x, y).ToArgb()
        Dim highlight = colours.Count(Function(c) c = SystemColors.Highlight.ToArgb())
        ' More than half the pixels must be the highlight colour, as the background, but not all
        ' of them, so some pixels show the text in another colour on top.
        Assert.True(highlight > colours.Count() / 2 AndAlso highlight < colours.Count(), highlight & " of " & colours.Count())
        grid.FindForm().Close()
    End Sub

    <Fact>
    Public Sub GridEditorWritesTheCellOnInputOkAndRemoveRowRenumbers()
        Dim grid = OnForm(New CtlDataGridViewEx)
        grid.AllowDisplayInput = True
        Dim serial = grid.AddColumn("colNo", "No")
        serial.IsSerialNumber = True
        Dim name = grid.AddColumn("colName", "Name")
        name.AllowDisplayInput = True
        name.AllowEdit = True
        name.InputMode = DataGridViewColumnEx.InputModeEnum.TextBox
        For Each value In {"a", "b", "c"}
            grid.AddNewRow().Cells("colName").Value = value
        Next
        Dim completed As String = Nothing
        AddHandler grid.CellInputCompleted, Sub(cell, cancelled, changed) completed = cell.Value & "/" & changed
        ' Opens the text editor on row 1 of the name column. The text goes into the editor, not
        ' the cell, until InputOK writes it and reports the change from "b".
        grid.DisplayInput(1, name.Index)
        Assert.True(grid.IsDisplayingInput())
        Member(Of CtlTextBox)(grid, "m_TxtInput").Text = "bee"
        grid.InputOK()
        Assert.Equal("bee/True", completed)
        Assert.Equal("bee", grid.Rows(1).Cells("colName").Value)
        grid.ClearSelection()
        grid.Rows(0).Selected = True
        ' RemoveRow takes the selected row, "a", and the serial column renumbers the two rows left
        ' to 1 and 2.
        grid.RemoveRow()
        Assert.Equal({"bee", "c"}, grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("colName").Value)).ToArray())
        Assert.Equal({1, 2}, grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CInt(r.Cells("colNo").Value)).ToArray())
        ' A row above the scrolled view is scrolled to, and the editor opens on its cell.
        For i = 1 To 40
            grid.AddNewRow()
        Next
        grid.FirstDisplayedScrollingRowIndex = 20
        ' Row 10 lies above the view that starts at row 20. Opening the editor scrolls until row
        ' 10 is the first shown and places the editor on the cell's displayed rectangle.
        grid.DisplayInput(10, name.Index)
        Assert.Equal(10, grid.FirstDisplayedScrollingRowIndex)
        Assert.Equal(grid.GetCellDisplayRectangle(name.Index, 10, False).Location, Member(Of CtlTextBox)(grid, "m_TxtInput").Location)
        grid.FindForm().Close()
    End Sub

    <Fact>
    Public Sub GridComboCheckAndDateEditorsWriteTheirCells()
        Dim grid = OnForm(New CtlDataGridViewEx)
        grid.AllowDisplayInput = True
        Dim kinds As New DataTable
        kinds.Columns.Add("TEXT")
        kinds.Columns.Add("VALUE")
        ' TEXT is what the cell shows and VALUE what goes into its Tag, so a pick of B is reported
        ' as Banana with Tag B.
        kinds.Rows.Add("Apple", "A")
        kinds.Rows.Add("Banana", "B")
        Dim kind = grid.AddColumn("colKind", "Kind")
        kind.SetColumnProperty(DataGridViewColumnEx.InputModeEnum.ComboBox, TextFormatEnum.Text, HorizontalAlignment.Left, True, True)
        kind.DataTable = kinds
        grid.AddColumn("colOn", "On").SetColumnProperty(DataGridViewColumnEx.InputModeEnum.CheckBox, TextFormatEnum.Text, HorizontalAlignment.Center, True, True)
        Assert.Equal(DataGridViewContentAlignment.MiddleCenter, grid.Columns("colOn").DefaultCellStyle.Alignment)
        grid.AddColumn("colDay", "Day").SetColumnProperty(DataGridViewColumnEx.InputModeEnum.DateBox, TextFormatEnum.Text, HorizontalAlignment.Left, True, True)
        Dim row = grid.AddNewRow()
        Dim completed As String = Nothing
        AddHandler grid.CellInputCompleted, Sub(cell, cancelled, changed) completed = cell.Value & "/" & cell.Tag & "/" & cancelled & "/" & changed

        ' 1 shows as checked; the check box writes the glyph and "1" or "0".
        row.Cells(1).Value = 1
        ' The integer 1 is shown as the checked glyph, and opening the editor on that cell starts
        ' the check box checked.
        Assert.Equal("☑", row.Cells(1).Value)
        grid.DisplayInput(0, 1)
        Dim check = Member(Of CheckBox)(grid, "m_ChkInput")
        Assert.True(check.Checked)
        ' Unchecking writes the unchecked glyph and "0" to the cell at once, before any InputOK.
        check.Checked = False
        Assert.Equal("☐/0", row.Cells(1).Value & "/" & row.Cells(1).Tag)

        ' The date editor opens on an empty cell without writing it, and the check box closes.
        grid.DisplayInput(0, 2)
        ' Opening the date editor on the empty cell leaves it Nothing and hides the check box
        ' editor that was open.
        Assert.Null(row.Cells(2).Value)
        Assert.False(check.Visible)
        grid.InputOK()

        ' The list opens on its first item, which the cell takes; a pick commits and closes it.
        grid.DisplayInput(0, 0)
        ' Opening the list writes its first item into the cell. Choosing value "B" then commits
        ' without InputOK, reported as not cancelled and changed.
        Assert.Equal("Apple", row.Cells(0).Value)
        Member(Of CtlComboBox)(grid, "m_CboInput").SelectedValue = "B"
        Assert.Equal("Banana/B/False/True", completed)
        ' A value written from code is looked up in the table.
        row.Cells(0).Value = "A"
        Assert.Equal("Apple", row.Cells(0).Value)

        ' The date is written as it changes; OK reports the change, Cancel puts the old one back.
        row.Cells(2).Value = "2026/12/01"
        grid.DisplayInput(0, 2)
        Dim day = Member(Of CtlDateTimeBox)(grid, "m_DtDateInput")
        ' The text "2026/12/01" is read as 1 December 2026; the VB date literal is month/day/year.
        Assert.Equal(#12/1/2026#, day.Value)
        day.Value = #12/24/2026#
        grid.InputOK()
        ' After OK the cell text is in year/month/day form, and its Tag reads as CStr of the date
        ' under the current culture.
        Assert.Equal("2026/12/24/" & CStr(#12/24/2026#) & "/False/True", completed)
        grid.DisplayInput(0, 2)
        day.Value = #1/2/2027#
        ' Cancel undoes the change made in the open editor, so the cell keeps the 24 December
        ' value written by the earlier OK.
        Member(Of Button)(grid, "m_BtnCancel").PerformClick()
        Assert.Equal("2026/12/24", row.Cells(2).Value)
        grid.FindForm().Close()
    End Sub

    <Fact>
    Public Sub GridTextEditorReportsAChangeTypedAndEnteredThenOpensOnTheNextClick()
        Dim grid = OnForm(New CtlDataGridViewEx)
        grid.AllowDisplayInput = True
        grid.AddColumn("colName", "Name").SetColumnProperty(DataGridViewColumnEx.InputModeEnum.TextBox, TextFormatEnum.Text, HorizontalAlignment.Left, True, True)
        grid.AddNewRow()
        grid.AddNewRow()
        Dim completed As String = Nothing
        AddHandler grid.CellInputCompleted, Sub(cell, cancelled, changed) completed = cell.Value & "/" & changed
        ' Clicks near the left of the cell at mid height to open the editor, types the keys and
        ' presses Return, pausing after each xdotool call.
        Dim enterIn = Sub(row As Integer, keys As String)
                          Dim rect = grid.GetCellDisplayRectangle(0, row, False)
                          Dim at = grid.PointToScreen(New Point(rect.X + 10, rect.Y + rect.Height \ 2))
                          For Each xdotoolArgs As String In {"mousemove " & at.X & " " & at.Y & " click 1", "type --delay 30 -- " & keys, "key Return"}
                              Process.Start("xdotool", xdotoolArgs).WaitForExit()
                              WaitFor(Function() False, 300)
                          Next
                      End Sub
        ' Enter writes the cell before InputOK compares, so the change is told against the
        ' value the editor opened with; the next click then opens an editor that takes typing.
        enterIn(0, """beta two""")
        ' The quotes keep "beta two" as one argument to xdotool's type, so the space is typed too.
        Assert.Equal("beta two/True", completed)
        enterIn(1, "gamma")
        Assert.Equal("gamma/True", completed)
        Assert.Equal({"beta two", "gamma"}, {grid.Rows(0).Cells(0).Value, grid.Rows(1).Cells(0).Value})
        grid.FindForm().Close()
    End Sub

    ''' <summary>The dialogs take their captions from ModAppCtl.G_LangWK.</summary>
    Private Shared Sub UseDialogLanguage(langID As Integer)
        ' Both dialogs read their captions from this shared worker over lang.db; language 1 gives
        ' the OK caption asserted in the input box test.
        G_LangWK = New ClsLangWorker(IO.Path.Combine(OutDir, "lang.db"))
        G_LangWK.CurrentLangID = langID
    End Sub

    ''' <summary>Answers the dialog that opens next, from inside its modal loop.</summary>
    Private Shared Sub AnswerNextDialog(answer As Action(Of Form))
        ' A WinForms Timer ticks on the UI thread and keeps ticking inside the dialog's modal
        ' loop, so it finds the open dialog before SysMsgBox or SysInputBox returns. It must be
        ' set up before the call, which blocks.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) TypeOf f Is FrmMsgBox OrElse TypeOf f Is FrmInputBox)
                                   If dialog Is Nothing Then Exit Sub
                                   ' Stopped before answering, so it answers one dialog only; a
                                   ' later dialog needs a new call.
                                   timer.Stop()
                                   answer(dialog)
                               End Sub
        timer.Start()
    End Sub

    <Fact>
    Public Sub MessageBoxShowsItsButtonsAndReturnsTheOneClicked()
        UseDialogLanguage(0)
        Dim seen As String = Nothing
        AnswerNextDialog(Sub(dialog)
                             Dim yes = Member(Of Button)(dialog, "BtnYes")
                             ' Captions and visibility are read before the click: a YesNo box
                             ' shows Yes and No and hides OK.
                             seen = yes.Text & "/" & Member(Of Button)(dialog, "BtnNo").Text & "/" & yes.Visible & "/" & Member(Of Button)(dialog, "BtnOK").Visible
                             Member(Of Button)(dialog, "BtnNo").PerformClick()
                             dialog.Close()
                         End Sub)
        ' An icon beside the buttons changes nothing.
        Assert.Equal(SysMsgBoxResult.No, SysMsgBox("Go on?", SysMsgBoxStyle.YesNo Or SysMsgBoxStyle.Question, "Question"))
        Assert.Equal("Yes/No/True/False", seen)
        AnswerNextDialog(Sub(dialog) Member(Of Button)(dialog, "BtnOK").PerformClick())
        Assert.Equal(SysMsgBoxResult.OK, SysMsgBox("Done", SysMsgBoxStyle.Information Or SysMsgBoxStyle.OkOnly, "Info"))
    End Sub

    <Fact>
    Public Sub InputBoxGivesTheTypedTextOnOkAndNothingOnCancel()
        UseDialogLanguage(1)
        Dim caption As String = Nothing
        AnswerNextDialog(Sub(dialog)
                             caption = Member(Of Button)(dialog, "BtnOK").Text
                             Member(Of CtlTextBox)(dialog, "CTxtInputText").Text = "typed"
                             Member(Of Button)(dialog, "BtnOK").PerformClick()
                         End Sub)
        Assert.Equal("typed", SysInputBox("Name?", "Input"))
        Assert.Equal("确定", caption)
        AnswerNextDialog(Sub(dialog)
                             Member(Of CtlTextBox)(dialog, "CTxtInputText").Text = "typed"
                             Member(Of Button)(dialog, "BtnCancel").PerformClick()
                         End Sub)
        ' Cancel gives an empty string even though text had been typed.
        Assert.Equal("", SysInputBox("Name?", "Input"))
    End Sub
End Class

''' <summary>The controls of SysAppCtl that no screen of the program uses.</summary>
Public Class ValueControlTests
    <Fact>
    Public Sub PictureButtonEnlargesOnEachHoverAfterAClick()
        Dim button = ControlTests.OnForm(New CtlPicButton With {.IsShowClickedImage = True})
        ' The pointer that earlier tests left on the screen is moved off the form: a real hover
        ' would enlarge the button again.
        Dim form = button.FindForm()
        Process.Start("xdotool", "mousemove " & (form.Right + 20) & " " & (form.Bottom + 20)).WaitForExit()
        Dim small = Member(Of PictureBox)(button, "PictureBox2")
        ' Calls Control's protected OnMouseEnter, OnClick and OnMouseLeave on the small picture
        ' itself, raising its events without a real pointer.
        Dim raise = Sub(name As String) GetType(Control).GetMethod(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(small, {EventArgs.Empty})
        raise("OnMouseEnter")
        raise("OnClick")
        raise("OnMouseLeave")
        ' After the click and the leave, the small picture is back and the timer
        ' TmrIsShowBigPicture has stopped; the next enter must show the large picture again.
        Assert.True(WaitFor(Function() small.Visible AndAlso Not Member(Of Timer)(button, "TmrIsShowBigPicture").Enabled))
        raise("OnMouseEnter")
        Assert.True(Member(Of PictureBox)(button, "PictureBox1").Visible)
        form.Close()
    End Sub

    <Fact>
    Public Sub ScrollTextBoxTakesANumberBeyondLongAsItsLimit()
        Dim box = ControlTests.OnForm(New CtlScrollTextBox With {.Maximum = 100})
        Dim text = Member(Of CtlTextBox)(box, "CTxtValue")
        Dim typed = Member(Of TextBox)(text, "Txt")
        ' Typed and entered; then typed again and left, with the value at the limit already.
        text.Focus()
        ' Twenty nines exceed Long's largest value, 9223372036854775807, which has nineteen
        ' digits, yet Enter on the inner text box sets Value to the maximum of 100.
        typed.Text = "99999999999999999999"
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(typed, {New KeyEventArgs(Keys.Enter)})
        Assert.Equal(100L, box.Value)
        ' Typed again with Value already at 100, leaving the box by focusing the form's button
        ' still shows "100".
        typed.Text = "99999999999999999999"
        box.FindForm().Controls(0).Focus()
        Assert.Equal("100", text.Text)
        box.FindForm().Close()
    End Sub

    <Fact>
    Public Sub CheckBoxStaysReadOnlyOrEditableAsSet()
        ' Read-only set before the form shows, with a layout pass while it is hidden.
        Dim form As New Form
        Dim locked As New CtlCheckBox With {.IsReadOnly = True}
        form.Controls.Add(locked)
        ' The layout pass runs while the form is hidden; afterwards the box must still be
        ' read-only, with its label shown and its text box hidden.
        locked.PerformLayout()
        ' An editable one that shows its combo box.
        Dim combo As New CtlCheckBox With {.Top = 40}
        form.Controls.Add(combo)
        form.Show()
        ' Set after the form shows, the editable box then hides its label and shows its combo box.
        combo.DisplayStyle = CtlCheckBox.DisplayStyleEnum.ComboBox
        Assert.Equal({True, False, True}, {locked.IsReadOnly, Member(Of TextBox)(locked, "Txt").Visible, Member(Of Label)(locked, "Lbl").Visible})
        Assert.Equal({False, False, True}, {combo.IsReadOnly, Member(Of Label)(combo, "Lbl").Visible, Member(Of CtlComboBox)(combo, "CCbo").Visible})
        form.Close()
    End Sub

    <Fact>
    Public Sub DateTimeBoxKeepsTheDateTheTimeOrBoth()
        Dim box = ControlTests.OnForm(New CtlDateTimeBox)
        box.DateTimeStyle = CtlDateTimeBox.DateTimeStyleEnum.DateOnly
        box.Value = New Date(2026, 12, 15, 7, 8, 9)
        ' DateOnly drops the time from Value, yet switching to DateTime shows 07:08:09 again, so
        ' the time set earlier is kept.
        Assert.Equal(New Date(2026, 12, 15), box.Value)
        Assert.Equal("20261215", box.yyyyMMdd)
        box.DateTimeStyle = CtlDateTimeBox.DateTimeStyleEnum.DateTime
        Assert.Equal("20261215070809", box.yyyyMMddHHmmss)
        box.DateTimeStyle = CtlDateTimeBox.DateTimeStyleEnum.TimeOnly
        Assert.Equal("070809", box.HHmmss)
        box.Value = Nothing
        Assert.Equal(New Date(1900, 1, 1), box.Value)
        box.FindForm().Close()
    End Sub
End Class
