''' <summary>
''' One language of lang.db, as GetLangs lists it.
''' </summary>
Public Class ClsLang
    Public Property LangID As Integer
    Public Property LangDesc As String
End Class
