Imports SysDBLib

''' <summary>
''' Opens lang.db and loads its tables langs, units and dicts into ModLang's shared tables. Top-level
''' units have parent_unit_id 0.
''' </summary>
Public Class ClsLangWorker

    Public Sub New(ByVal dbFileName As String)
        G_DBWorker = New ClsDBWorker(dbFileName)
        G_DTLangs = G_DBWorker.GetDataSet("SELECT * FROM langs ORDER BY lang_id").Tables(0)
        G_DTUnits = G_DBWorker.GetDataSet("SELECT * FROM units").Tables(0)
        G_DTDicts = G_DBWorker.GetDataSet("SELECT * FROM dicts").Tables(0)
        G_DTLangsDelete = G_DTLangs.Clone
        G_DTUnitsDelete = G_DTUnits.Clone
        G_DTDictsDelete = G_DTDicts.Clone
        G_DicUnits = New Dictionary(Of String, ClsLangUnit)
    End Sub

    Public Property CurrentLangID As Integer
        Get
            Return G_CurrentLangID
        End Get
        Set(value As Integer)
            G_CurrentLangID = value
        End Set
    End Property

    ''' <summary>
    ''' The top-level unit of that name, or Nothing.
    ''' </summary>
    Public Function GetUnit(ByVal unitName As String) As ClsLangUnit
        Dim root As New ClsLangUnit
        root.UnitID = 0
        Return root.GetUnit(unitName)
    End Function

    Public Function GetLangs() As List(Of ClsLang)
        Dim langs As New List(Of ClsLang)
        For Each dr As DataRow In G_DTLangs.Rows
            Dim lang As New ClsLang
            lang.LangID = dr(ModLang.LangColumnsEnum.lang_id.ToString)
            lang.LangDesc = dr(ModLang.LangColumnsEnum.lang_desc.ToString).ToString
            langs.Add(lang)
        Next
        Return langs
    End Function
End Class
