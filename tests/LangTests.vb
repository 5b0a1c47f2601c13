Imports SysLang
Imports Xunit

Public Class LangTests
    ''' <summary>
    ''' lang.db is read from the test output folder, the same file PrepareProgramForm loads.
    ''' </summary>
    Private Shared ReadOnly DbPath As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "lang.db")

    <Fact>
    Public Sub TextsFollowTheCurrentLanguage()
        Dim wk As New ClsLangWorker(DbPath)
        wk.CurrentLangID = 0
        Assert.Equal("Yes", wk.GetUnit("commons").GetUnit("yes").GetText())
        wk.CurrentLangID = 1
        Assert.Equal("是", wk.GetUnit("commons").GetUnit("yes").GetText())
        ' GetLangs lists exactly the IDs 0 and 1, in that order, and an unknown unit name gives
        ' Nothing rather than an error.
        Assert.Equal(New Integer() {0, 1}, wk.GetLangs().Select(Function(l) l.LangID).ToArray())
        Assert.Null(wk.GetUnit("commons").GetUnit("nosuchunit"))
    End Sub

    <Fact>
    Public Sub SetDictTextChangesOrAddsAText()
        Dim wk As New ClsLangWorker(DbPath)
        Dim unit = wk.GetUnit("commons").AddUnit("added")
        ' A fresh unit has no text yet, and once deleted it reads empty again.
        Assert.Equal("", unit.GetDictText(0))
        unit.SetDictText(0, "first")
        unit.SetDictText(0, "second")
        Assert.Equal("second", unit.GetDictText(0))
        Assert.True(unit.DeleteUnit())
        Assert.Equal("", unit.GetDictText(0))
    End Sub
End Class
