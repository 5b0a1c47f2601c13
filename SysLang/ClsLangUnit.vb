''' <summary>
''' Wraps one row of the shared units table, identified only by UnitID. Each property and lookup
''' re-queries G_DTUnits on every access rather than caching row data. Units form a tree through
''' parent_unit_id: GetUnits, GetUnit and AddUnit work on this unit's children, and DeleteUnit
''' recurses through the subtree. Removed unit and dictionary rows are copied into the
''' pending-delete tables before they leave the live tables. Text reads and writes are passed to
''' ClsLangDict for a given language.
''' </summary>
Public Class ClsLangUnit
    Public Property UnitID As Integer
    Public Property ParentUnitID As Integer
        Get
            ' The filter is built by concatenation, for example "unit_id=5". A missing row yields
            ' -1 rather than an error.
            Dim drs() = G_DTUnits.Select(ModLang.UnitColumnsEnum.unit_id.ToString & "=" & UnitID)
            If drs.Count > 0 Then
                Return drs(0)(ModLang.UnitColumnsEnum.parent_unit_id.ToString)
            End If
            Return -1
        End Get
        Set(value As Integer)
            ' When UnitID has no row, the assignment is silently dropped.
            Dim drs() = G_DTUnits.Select(ModLang.UnitColumnsEnum.unit_id.ToString & "=" & UnitID)
            If drs.Count > 0 Then
                drs(0)(ModLang.UnitColumnsEnum.parent_unit_id.ToString) = value
            End If
        End Set
    End Property
    Public ReadOnly Property ParentUnit As ClsLangUnit
        Get
            ' When ParentUnitID is -1 and no row carries that id, the result is Nothing. Each call
            ' returns a new instance whose FullUnitName is left unset.
            Dim drs() = G_DTUnits.Select(ModLang.UnitColumnsEnum.unit_id.ToString & "=" & ParentUnitID)
            If drs.Count > 0 Then
                Dim parent As New ClsLangUnit
                parent.UnitID = drs(0)(ModLang.UnitColumnsEnum.unit_id.ToString)
                Return parent
            End If
            Return Nothing
        End Get
    End Property
    Public Property UnitName As String
        Get
            Dim drs() = G_DTUnits.Select(ModLang.UnitColumnsEnum.unit_id.ToString & "=" & UnitID)
            If drs.Count > 0 Then
                Return drs(0)(ModLang.UnitColumnsEnum.unit_name.ToString)
            End If
            Return ""
        End Get
        Set(value As String)
            Dim drs() = G_DTUnits.Select(ModLang.UnitColumnsEnum.unit_id.ToString & "=" & UnitID)
            If drs.Count > 0 Then
                drs(0)(ModLang.UnitColumnsEnum.unit_name.ToString) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' A plain stored value that only GetUnit sets. GetUnit uses it as the prefix of the G_DicUnits
    ''' key.
    ''' </summary>
    Public Property FullUnitName As String
    Public Function ContainsUnitID(unitid As Integer) As Boolean
        Dim drs() = G_DTUnits.Select(ModLang.UnitColumnsEnum.unit_id.ToString & "=" & unitid)
        If drs.Count > 0 Then
            Return True
        End If
        Return False
    End Function
    Public Function ContainsUnitName(parentunitid As Integer, unitname As String) As Boolean
        ' Single quotes are doubled so the name survives the filter syntax, for example O'Neil
        ' becomes 'O''Neil'.
        Dim drs() = G_DTUnits.Select(ModLang.UnitColumnsEnum.unit_name.ToString & "='" & Replace(unitname, "'", "''") & "' and " & ModLang.UnitColumnsEnum.parent_unit_id.ToString & "=" & parentunitid)
        If drs.Count > 0 Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Checks only among this unit's direct children.
    ''' </summary>
    Public Function ContainsUnitName(unitname As String) As Boolean
        Return ContainsUnitName(UnitID, unitname)
    End Function
    Public Function GetUnits() As Collections.ObjectModel.Collection(Of ClsLangUnit)
        Dim retlst As New Collections.ObjectModel.Collection(Of ClsLangUnit)
        Dim drs() = G_DTUnits.Select(ModLang.UnitColumnsEnum.parent_unit_id.ToString & "=" & UnitID)
        For Each dr In drs
            Dim newUnit As New ClsLangUnit
            newUnit.UnitID = dr(ModLang.UnitColumnsEnum.unit_id.ToString)
            retlst.Add(newUnit)
        Next
        Return retlst
    End Function
    Public Function GetUnit(unitName As String) As ClsLangUnit
        ' For example, FullUnitName "ROOT" and unitName "Menu" give the key "ROOT\Menu". The cache
        ' key keeps the name's original case.
        Dim fullName As String = FullUnitName & "\" & unitName
        If G_DicUnits.ContainsKey(fullName) Then
            Return G_DicUnits(fullName)
        Else
            ' On a cache miss, the name is uppercased before matching. Whether case matters
            ' depends on the table's CaseSensitive setting. The found unit is not added to
            ' G_DicUnits.
            Dim drs() = G_DTUnits.Select(ModLang.UnitColumnsEnum.unit_name.ToString & "='" & Replace(UCase(unitName), "'", "''") & "' and " & ModLang.UnitColumnsEnum.parent_unit_id.ToString & "=" & UnitID)
            If drs.Count > 0 Then
                Dim newUnit As New ClsLangUnit
                newUnit.UnitID = drs(0)(ModLang.UnitColumnsEnum.unit_id.ToString)
                newUnit.FullUnitName = fullName
                Return newUnit
            End If
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Uses the global current language, whereas GetDictText takes the language explicitly.
    ''' </summary>
    Public Function GetText() As String
        Dim langdict As New ClsLangDict
        langdict.UnitID = UnitID
        langdict.LangID = G_CurrentLangID
        Return langdict.GetText
    End Function
    Public Function AddUnit(unitName As String) As ClsLangUnit
        ' Finds the smallest unused positive id, for example ids 1, 2 and 4 give 3. Each probe
        ' runs a separate Select.
        Dim newUnitID As Integer = 1
        While ContainsUnitID(newUnitID)
            newUnitID += 1
        End While
        ' A sibling with the same name makes this return Nothing without adding a row.
        If Not ContainsUnitName(UnitID, unitName) Then
            Dim newUnit As New ClsLangUnit
            Dim drnew As DataRow = G_DTUnits.NewRow
            drnew(ModLang.UnitColumnsEnum.unit_id.ToString) = newUnitID
            drnew(ModLang.UnitColumnsEnum.unit_name.ToString) = unitName
            drnew(ModLang.UnitColumnsEnum.parent_unit_id.ToString) = UnitID
            G_DTUnits.Rows.Add(drnew)
            newUnit.UnitID = newUnitID
            Return newUnit
        Else
            Return Nothing
        End If
    End Function
    Public Function AddUnit() As ClsLangUnit
        ' Tries UnitName, then UnitName1, UnitName2 and so on until no child has the name.
        Dim defaultName As String = "UnitName"
        Dim idx As Integer = 0
        While ContainsUnitName(UnitID, defaultName)
            idx += 1
            defaultName = "UnitName" & idx
        End While
        Return AddUnit(defaultName)
    End Function
    Public Function DeleteUnit() As Boolean
        Dim drs() = G_DTUnits.Select(ModLang.UnitColumnsEnum.unit_id.ToString & "=" & UnitID)
        If drs.Count > 0 Then
            ' Children are deleted first, depth-first, so the whole subtree is removed before this
            ' row.
            For Each childunit In GetUnits()
                childunit.DeleteUnit()
            Next
            Dim drdics() = G_DTDicts.Select(ModLang.DictColumnsEnum.unit_id.ToString & "=" & UnitID)
            For Each drdic In drdics
                ' Records at most one delete row per unit and language pair. ItemArray copies the
                ' values because a DataRow cannot belong to two tables.
                If Not G_DTDictsDelete.Select(ModLang.DictColumnsEnum.unit_id.ToString & "=" & UnitID & " and " & ModLang.DictColumnsEnum.lang_id.ToString & "=" & drdic(ModLang.DictColumnsEnum.lang_id.ToString)).Count > 0 Then
                    G_DTDictsDelete.Rows.Add(drdic.ItemArray)
                End If
                G_DTDicts.Rows.Remove(drdic)
            Next
            ' Copies the unit row into the delete table unless it is already recorded there.
            If Not G_DTUnitsDelete.Select(ModLang.UnitColumnsEnum.unit_id.ToString & "=" & UnitID).Count > 0 Then
                G_DTUnitsDelete.Rows.Add(drs(0).ItemArray)
            End If
            G_DTUnits.Rows.Remove(drs(0))
            Return True
        End If
        ' False means no row exists for UnitID, so nothing was changed.
        Return False
    End Function
    Public Function GetDictText(langid As Integer) As String
        Dim langdict As New ClsLangDict
        langdict.LangID = langid
        langdict.UnitID = UnitID
        Return langdict.GetText
    End Function
    ''' <summary>
    ''' The returned flag comes straight from ClsLangDict.SetText.
    ''' </summary>
    Public Function SetDictText(langid As Integer, dicttext As String) As Boolean
        Dim langdict As New ClsLangDict
        langdict.LangID = langid
        langdict.UnitID = UnitID
        Return langdict.SetText(dicttext)
    End Function
End Class
