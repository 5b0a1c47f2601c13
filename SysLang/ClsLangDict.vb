''' <summary>
''' The text of one unit in one language, read from and written to the shared G_DTDicts row.
''' </summary>
Public Class ClsLangDict
    Public Property UnitID As Integer
    Public Property LangID As Integer

    Private Function FindRows() As DataRow()
        Return G_DTDicts.Select(ModLang.DictColumnsEnum.unit_id.ToString & "=" & UnitID & " and " & ModLang.DictColumnsEnum.lang_id.ToString & "=" & LangID)
    End Function

    ''' <summary>
    ''' A unit with no text in this language gives "".
    ''' </summary>
    Public Function GetText() As String
        Dim drs() = FindRows()
        If drs.Count > 0 Then
            Return drs(0)(ModLang.DictColumnsEnum.dict_text.ToString).ToString
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Sets the text, or adds a row for it when the unit has none in this language.
    ''' </summary>
    Public Function SetText(ByVal dictText As String) As Boolean
        Dim drs() = FindRows()
        If drs.Count > 0 Then
            drs(0)(ModLang.DictColumnsEnum.dict_text.ToString) = dictText
        Else
            Dim drnew As DataRow = G_DTDicts.NewRow
            drnew(ModLang.DictColumnsEnum.lang_id.ToString) = LangID
            drnew(ModLang.DictColumnsEnum.unit_id.ToString) = UnitID
            drnew(ModLang.DictColumnsEnum.dict_text.ToString) = dictText
            G_DTDicts.Rows.Add(drnew)
        End If
        Return True
    End Function
End Class
