' Holds the state shared by the language classes: the loaded tables, their pending-delete
' counterparts, the current language and a unit cache. Its enums supply the column names used in
' filters.
Imports SysDBLib

Public Module ModLang
    Public G_DBWorker As ClsDBWorker
    Public G_DTLangs As DataTable
    Public G_DTUnits As DataTable
    Public G_DTDicts As DataTable
    ''' <summary>
    ''' These tables collect copies of removed rows.
    ''' </summary>
    Public G_DTLangsDelete As DataTable
    Public G_DTUnitsDelete As DataTable
    Public G_DTDictsDelete As DataTable
    Public G_CurrentLangID As Integer
    Public G_DicUnits As Dictionary(Of String, ClsLangUnit)
    Public Enum LangColumnsEnum
        lang_id
        lang_name
        lang_short_name
        lang_desc
    End Enum
    Public Enum UnitColumnsEnum
        unit_id
        unit_name
        parent_unit_id
    End Enum
    Public Enum DictColumnsEnum
        lang_id
        unit_id
        dict_text
    End Enum
End Module
