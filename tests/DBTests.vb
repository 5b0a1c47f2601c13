Imports SysDBLib
Imports SysDBLib.ModDBLib
Imports Xunit

Public Class DBTests
    ''' <summary>
    ''' Each instance gets a new file name, and xUnit builds one instance per test, so no test sees
    ''' another's rows.
    ''' </summary>
    Private ReadOnly m_File As String = IO.Path.Combine(IO.Path.GetTempPath(), "uwvms-" & Guid.NewGuid().ToString("N") & ".db")
    Private ReadOnly m_DB As New ClsDBWorker

    Public Sub New()
        Assert.True(m_DB.CreateDB(m_File))
        ' CreateDB is expected to refuse a file that already exists.
        Assert.False(m_DB.CreateDB(m_File))
        Assert.True(m_DB.ConnectionDB(m_File))
        Dim id As New DBColumnProperty With {.ColumnName = "ID", .ColumnType = DBColumnTypeEnum.INT}
        Dim name As New DBColumnProperty With {.ColumnName = "NAME", .ColumnType = DBColumnTypeEnum.VARCHAR, .ColumnSize = 20}
        Assert.True(m_DB.CreateTable("ITEMS", id, name))
    End Sub

    ''' <summary>
    ''' Names the table ITEMS and keys it on ID, so the rows handed to InsertRow, UpdateRow and
    ''' DeleteRow carry both.
    ''' </summary>
    Private Function Items() As DataTable
        Dim dt = m_DB.GetDataSet("select ID, NAME from ITEMS order by ID").Tables(0)
        dt.TableName = "ITEMS"
        dt.PrimaryKey = {dt.Columns("ID")}
        Return dt
    End Function

    Private Function Names() As String
        ' Gives "ID:NAME" pairs joined by commas in ID order, or "" when the table is empty.
        Return String.Join(",", Items().Rows.Cast(Of DataRow).Select(Function(r) r("ID") & ":" & r("NAME")))
    End Function

    <Fact>
    Public Sub RowsAreInsertedUpdatedDeletedAndTruncated()
        Assert.Equal(1, m_DB.ExecuteNonQuery("insert into ITEMS values (1, 'one')"))
        ' ExecuteNonQuery gives the count of rows changed, and -1 when the statement fails, here
        ' on a missing table.
        Assert.Equal(-1, m_DB.ExecuteNonQuery("insert into NOTABLE values (1)"))
        Dim dt = Items()
        Dim added = dt.NewRow()
        added("ID") = 2
        ' The apostrophe must come through the insert unchanged.
        added("NAME") = "O'Brien"
        dt.Rows.Add(added)
        Assert.True(m_DB.InsertRow(added))
        Assert.Equal("1:one,2:O'Brien", Names())
        dt = Items()
        dt.Rows(0)("NAME") = "uno"
        Assert.True(m_DB.UpdateRow(dt.Rows(0)))
        Assert.True(m_DB.DeleteRow(dt.Rows(1)))
        Assert.Equal("1:uno", Names())
        Assert.True(m_DB.TruncateTable("ITEMS"))
        Assert.Equal("", Names())
        Assert.True(m_DB.CloseDB())
    End Sub

    <Fact>
    Public Sub UpdateTableAppliesAddedModifiedAndDeletedRowsTogether()
        m_DB.ExecuteNonQuery("insert into ITEMS values (1, 'one')")
        m_DB.ExecuteNonQuery("insert into ITEMS values (2, 'two')")
        Dim dt = Items()
        dt.Rows(0)("NAME") = "ONE"
        dt.Rows(1).Delete()
        dt.Rows.Add(3, "three")
        ' One call applies the change to row 1, the delete of row 2 and the add of row 3.
        Assert.True(m_DB.UpdateTable(dt))
        Assert.Equal("1:ONE,3:three", Names())
        Assert.True(dt.Rows.Cast(Of DataRow).All(Function(r) r.RowState = DataRowState.Unchanged))
        Dim more As New DataTable("ITEMS")
        more.Columns.Add("ID", GetType(Long))
        more.Columns.Add("NAME")
        more.Rows.Add(7, "seven")
        more.Rows.Add(8, Nothing)
        more.AcceptChanges()
        ' InsertTable inserts every row whatever its state; a null string goes in as "".
        Assert.True(m_DB.InsertTable(more))
        Assert.Equal("1:ONE,3:three,7:seven,8:", Names())
    End Sub

    <Fact>
    Public Sub AFailedStatementIsReportedAndItsTransactionKeepsNothing()
        m_DB.ExecuteNonQuery("create table KEYED (ID INT PRIMARY KEY, NAME VARCHAR(20) CHECK (NAME <> 'bad'))")
        m_DB.ExecuteNonQuery("insert into KEYED values (1, 'one')")
        Dim keyed = Function(sql As String)
                        Dim table = m_DB.GetDataSet(sql).Tables(0)
                        ' Takes the fourth word of the query as the table name: "select * from
                        ' KEYED order by ID" gives KEYED.
                        table.TableName = sql.Split(" "c)(3)
                        table.PrimaryKey = {table.Columns("ID")}
                        Return table
                    End Function
        Dim stored = Function() String.Join(",", keyed("select * from KEYED order by ID").Rows.Cast(Of DataRow).Select(Function(r) r("ID") & ":" & r("NAME")))
        Dim dt = keyed("select * from KEYED order by ID")
        Assert.False(m_DB.InsertRow(dt.Rows.Add(3, "bad")))
        ' Delete then AcceptChanges takes the failed row out of dt, whatever state the failed
        ' insert left it in, leaving only row 1.
        dt.Rows(1).Delete()
        dt.AcceptChanges()
        dt.Rows.Add(2, "two")
        dt.Rows.Add(3, "bad")
        ' One row of the batch breaks the CHECK and none of the batch is kept, so KEYED still
        ' holds only "1:one".
        Assert.False(m_DB.InsertTable(dt))
        Assert.Equal("1:one", stored())
        dt = keyed("select * from KEYED order by ID")
        dt.Rows(0)("NAME") = "uno"
        dt.Rows.Add(3, "bad")
        Assert.False(m_DB.UpdateTable(dt))
        Assert.Equal("1:one", stored())
        ' The failed UpdateTable leaves the edited row Modified, so its change is not lost from
        ' dt.
        Assert.Equal(DataRowState.Modified, dt.Rows(0).RowState)
        Assert.False(m_DB.TruncateTable("NOTABLE"))
        ' A row whose update fails keeps the values the user gave it.
        m_DB.ExecuteNonQuery("create table FILES (ID INT, DATA BLOB, NAME VARCHAR(20))")
        m_DB.ExecuteNonQuery("insert into FILES values (1, x'00', 'a')")
        Dim files = keyed("select * from FILES")
        files.Rows(0)("NAME") = "b"
        Assert.False(m_DB.UpdateRow(files.Rows(0)))
        Assert.Equal("b", files.Rows(0)("NAME"))
    End Sub

    <Fact>
    Public Sub TablesGoToXmlAndJsonAndBack()
        m_DB.ExecuteNonQuery("insert into ITEMS values (1, 'one')")
        m_DB.ExecuteNonQuery("insert into ITEMS values (2, 'a<b')")
        Dim dt = Items()
        Dim xml = DataTableToXML(dt)
        Assert.Contains("<ITEMS>", xml)
        Assert.Equal("a<b", XMLToDataTable(xml).Rows(1)("NAME"))
        Dim json = DataTableToJson(dt)
        Assert.Equal("{""ITEMS"":[{""ID"":1,""NAME"":""one""},{""ID"":2,""NAME"":""a\u003Cb""}]}", json)
        Dim back = JsonToDataTable(json)
        Assert.Equal("ITEMS", back.TableName)
        Assert.Equal("a<b", back.Rows(1)("NAME").ToString())
        Dim ds As New DataSet
        ' The table from Items already belongs to the DataSet that GetDataSet returned, and a
        ' DataTable can sit in only one DataSet, so a copy is added.
        ds.Tables.Add(dt.Copy())
        Dim other As New DataTable("OTHER")
        other.Columns.Add("X")
        other.Rows.Add("x1")
        ds.Tables.Add(other)
        Dim dsBack = JsonToDataSet(DataSetToJson(ds))
        ' The tables come back by name, in the order they were added.
        Assert.Equal({"ITEMS", "OTHER"}, dsBack.Tables.Cast(Of DataTable).Select(Function(t) t.TableName).ToArray())
        Assert.Equal("one", dsBack.Tables("ITEMS").Rows(0)("NAME"))
        Assert.Equal("x1", dsBack.Tables("OTHER").Rows(0)("X"))
        Dim fromXml = XMLToDataTable("<DataTable><ITEMS><ID>1</ID><NAME>one</NAME></ITEMS></DataTable>")
        Assert.Equal("one", fromXml.Rows(0)("NAME"))
        ' An empty string gives Nothing rather than an empty table.
        Assert.Null(XMLToDataTable(""))
        Assert.Equal("SERVER=srv;uid=u;pwd=p;database=d", GetConnectionString("srv", "u", "p", "d"))
    End Sub
End Class
