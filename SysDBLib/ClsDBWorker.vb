' Wraps one SQLite connection for reading and editing tables. ConnectionDB opens m_CN, which every
' other method except CreateDB reuses, and m_Factory supplies the data adapter that GetDataSet
' needs. InsertRow, UpdateRow and DeleteRow build SQL with quoted identifiers and @pN parameters,
' pass the command to ExecuteCommand, and report failure as False instead of throwing. InsertTable
' and UpdateTable run those row methods inside one transaction, so a connection must be open
' before any of them is called; CloseDB ends it. Connect and query errors appear in a message box
' titled with the method name, while the other methods only return -1, False or Nothing.
Imports System.Data.SQLite
Imports System.Data.Common
Imports SysDBLib.ModDBLib
Imports System.Data.OleDb

Public Class ClsDBWorker


    ''' <summary>
    ''' Set by ConnectionDB; if GetDataSet runs before a connect, this is Nothing, so GetDataSet
    ''' shows an error and returns Nothing.
    ''' </summary>
    Private m_Factory As DbProviderFactory
    Private m_CN As DbConnection

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Connects during construction, but a failed connect only shows a message box, so the new
    ''' object gives no sign that m_CN is not open.
    ''' </summary>
    Public Sub New(ByVal dbFileName As String)
        Me.New()
        ConnectionDB(dbFileName)
    End Sub

    ''' 연결
    Public Function ConnectionDB(ByVal dbFileName As String) As Boolean
        Try
            m_Factory = SQLiteFactory.Instance
            m_CN = m_Factory.CreateConnection()
            ' The connection string holds only the file path, e.g. "app.db" gives "Data
            ' Source=app.db".
            m_CN.ConnectionString = "Data Source=" & dbFileName
            m_CN.Open()
            Return True
        Catch SQLEx As SQLiteException
            MsgBox(SQLEx.Message, , System.Reflection.MethodBase.GetCurrentMethod().Name)
            Return False
        Catch ex As Exception
            MsgBox(ex.Message, , System.Reflection.MethodBase.GetCurrentMethod().Name)
            Return False
        End Try
    End Function

    ''' 연결 닫기
    Public Function CloseDB() As Boolean
        Try
            ' Returns False if m_CN was never created or Close throws.
            m_CN.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' 파일 생성
    Public Function CreateDB(ByVal dbFileName As String) As Boolean
        ' Returns False for an existing file so its data is never overwritten.
        If IO.File.Exists(dbFileName) = True Then Return False

        ' Creates an empty database file without opening it; ConnectionDB is still needed before
        ' any table work.
        SQLiteConnection.CreateFile(dbFileName)

        Return True
    End Function

    ''' sql execute
    Public Function ExecuteNonQuery(ByVal cmdText As String) As Integer
        ' Returns the affected row count; every failure, including a missing connection, becomes
        ' -1, the only failure signal CreateTable and TruncateTable check.
        Try
            Using cmd As DbCommand = m_CN.CreateCommand()
                cmd.CommandText = cmdText
                Return cmd.ExecuteNonQuery()
            End Using
        Catch dbEx As DbException
            Return -1
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' table 생성
    Public Function CreateTable(ByVal tableName As String, ByVal ParamArray columns() As DBColumnProperty) As Boolean
        Try
            ' With no columns no SQL runs and the method still returns True.
            If columns.Length > 0 Then
                Dim sqltxt As String = "create table " & tableName & " ("

                For Each itm As DBColumnProperty In columns
                    sqltxt &= itm.ColumnName
                    Select Case itm.ColumnType
                        Case DBColumnTypeEnum.DBCHAR, DBColumnTypeEnum.VARCHAR
                            ' The type name comes from the enum member's name, so a VARCHAR column
                            ' with ColumnSize 20 named name adds "name VARCHAR(20),".
                            sqltxt &= " " & itm.ColumnType.ToString & "(" & itm.ColumnSize & "),"

                        Case Else
                            ' Types other than DBCHAR and VARCHAR get no size, e.g. "id INT,".
                            sqltxt &= " " & itm.ColumnType.ToString & ","

                    End Select
                Next

                ' Drops the trailing comma and closes the list, giving e.g. "create table t (id
                ' INT,name VARCHAR(20))".
                sqltxt = sqltxt.Substring(0, sqltxt.Length - 1) & ")"
                If ExecuteNonQuery(sqltxt) = -1 Then Return False

            End If        

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' table insert
    Public Function InsertTable(ByVal dt As DataTable) As Boolean
        Dim dbTran As DbTransaction
        ' All rows are inserted in one transaction, so a row that fails rolls back every row
        ' written so far.
        dbTran = m_CN.BeginTransaction()

        Try
            ' Every row is inserted whatever its RowState, and AcceptChanges is not called, so the
            ' rows keep their states afterwards.
            For Each row As DataRow In dt.Rows
                ' Throwing sends a False from InsertRow into the Catch, where the transaction is
                ' rolled back.
                If Not InsertRow(row) Then Throw New DataException("insert failed")
            Next
            dbTran.Commit()
            Return True

        Catch ex As Exception
            dbTran.Rollback()
            Return False
        End Try
    End Function

    ''' table update
    Public Function UpdateTable(ByVal dt As DataTable) As Boolean
        Dim dbTran As DbTransaction
        dbTran = m_CN.BeginTransaction()

        Try
            For Each row As DataRow In dt.Rows
                ' Only Added, Modified and Deleted rows produce SQL; Unchanged and Detached rows
                ' are skipped.
                Select Case row.RowState
                    Case DataRowState.Added
                        If Not InsertRow(row) Then Throw New DataException("insert failed")

                    Case DataRowState.Modified
                        If Not UpdateRow(row) Then Throw New DataException("update failed")
                    Case DataRowState.Deleted
                        If Not DeleteRow(row) Then Throw New DataException("delete failed")
                End Select
            Next
            dbTran.Commit()
            ' AcceptChanges runs only after a commit, so after a failure the rows keep their
            ' pending states and the call can be repeated.
            dt.AcceptChanges()
            Return True

        Catch ex As Exception
            dbTran.Rollback()
            Return False
        End Try
    End Function

    Public Function TruncateTable(ByVal tableName As String) As Boolean
        Try
            ' Removes every row with a plain DELETE; tableName is placed into the SQL as written,
            ' so it must already be a valid identifier.
            Dim sql As String = "delete from " & tableName
            If ExecuteNonQuery(sql) = -1 Then Return False
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' row insert
    Public Function InsertRow(ByVal row As DataRow) As Boolean
        Dim sql As String
        Dim sqlval As String
        Try
            ' ExecuteCommand disposes this command once it has run.
            Dim cmd As DbCommand = m_CN.CreateCommand()
            sql = "insert into " & QuoteName(row.Table.TableName) & " ("
            sqlval = ""

            ' Every column is written, with one @pN parameter per column in column order.
            For Each col As DataColumn In row.Table.Columns
                sql &= QuoteName(col.ColumnName) & ","
                Select Case col.DataType
                    Case GetType(System.String)
                        ' String columns pass ToString of the value, so DBNull is sent as an empty
                        ' string; other types pass the value itself.
                        sqlval &= AddParameter(cmd, row.Item(col.ColumnName).ToString()) & ","
                    Case Else
                        sqlval &= AddParameter(cmd, row.Item(col.ColumnName)) & ","

                End Select
            Next

            ' For table T with columns id and name this yields: insert into "T" ("id","name")
            ' values (@p0,@p1).
            sql = sql.Substring(0, sql.Length - 1) & ") values ("
            sql &= sqlval.Substring(0, sqlval.Length - 1) & ")"

            cmd.CommandText = sql
            If ExecuteCommand(cmd) = -1 Then Return False

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' row update
    Public Function UpdateRow(ByVal row As DataRow) As Boolean
        Dim sql As String
        Dim sqlwhere As String
        Dim rejected As DataRow = Nothing
        Try
            Dim cmd As DbCommand = m_CN.CreateCommand()
            sql = "update " & QuoteName(row.Table.TableName) & " set "
            sqlwhere = "1=1"

            ' saveRow is a detached copy that holds the edited (current) values.
            Dim saveRow As DataRow = row.Table.NewRow()
            Dim changed As Boolean = False

            saveRow.ItemArray = row.ItemArray
            ' RejectChanges puts the row back to its original values, which the WHERE clause and
            ' the comparisons below read.
            row.RejectChanges()
            ' Set only after RejectChanges, so the Catch restores values only when they were
            ' actually rolled back.
            rejected = saveRow

            For Each col As DataColumn In row.Table.Columns
                ' For a key column the WHERE clause matches the original key, and an edited key
                ' goes into SET; key id changed from 5 to 7 gives set "id"=@p1 where 1=1 and
                ' "id"=@p0, with @p0=5 and @p1=7.
                If row.Table.PrimaryKey.Contains(col) Then
                    Select Case col.DataType
                        Case GetType(System.String)
                            sqlwhere &= " and " & QuoteName(col.ColumnName) & "=" & AddParameter(cmd, row.Item(col.ColumnName).ToString())
                            If Not saveRow.Item(col.ColumnName) = row.Item(col.ColumnName) Then
                                changed = True
                                sql &= QuoteName(col.ColumnName) & "=" & AddParameter(cmd, saveRow.Item(col.ColumnName).ToString()) & ","
                                ' Copying each changed value back rebuilds the edited row, which
                                ' leaves it Modified again for UpdateTable's AcceptChanges.
                                row.Item(col.ColumnName) = saveRow.Item(col.ColumnName)
                            End If
                        Case Else
                            sqlwhere &= " and " & QuoteName(col.ColumnName) & "=" & AddParameter(cmd, row.Item(col.ColumnName))
                            If Not saveRow.Item(col.ColumnName) = row.Item(col.ColumnName) Then
                                changed = True
                                sql &= QuoteName(col.ColumnName) & "=" & AddParameter(cmd, saveRow.Item(col.ColumnName)) & ","
                                row.Item(col.ColumnName) = saveRow.Item(col.ColumnName)
                            End If
                    End Select
                Else
                    Dim newval As String
                    Dim orgval As String

                    ' Non-key values are compared as text, with NULL read as "", so a change
                    ' between NULL and an empty string counts as no change.
                    If IsDBNull(row.Item(col.ColumnName)) Then
                        orgval = ""
                    Else
                        orgval = row.Item(col.ColumnName)
                    End If
                    If IsDBNull(saveRow.Item(col.ColumnName)) Then
                        newval = ""
                    Else
                        newval = saveRow.Item(col.ColumnName)
                    End If


                    Select Case col.DataType
                        Case GetType(System.String)
                            If Not newval = orgval Then
                                changed = True
                                ' Parameters are numbered in the order they are added, so WHERE
                                ' and SET parameters share one sequence in column order.
                                sql &= QuoteName(col.ColumnName) & "=" & AddParameter(cmd, saveRow.Item(col.ColumnName).ToString()) & ","
                                row.Item(col.ColumnName) = saveRow.Item(col.ColumnName)
                            End If
                        Case Else
                            If Not newval = orgval Then
                                changed = True
                                sql &= QuoteName(col.ColumnName) & "=" & AddParameter(cmd, saveRow.Item(col.ColumnName)) & ","
                                row.Item(col.ColumnName) = saveRow.Item(col.ColumnName)
                            End If
                    End Select
                End If
            Next

            ' If no column differs, no SQL runs and True is returned, with the row left holding
            ' its original values and Unchanged.
            If changed Then
                ' "1=1" lets every key condition start with " and ", e.g. update "T" set
                ' "name"=@p1 where 1=1 and "id"=@p0.
                sql = sql.Substring(0, sql.Length - 1) & " where "
                sql &= sqlwhere

                cmd.CommandText = sql
                If ExecuteCommand(cmd) = -1 Then Return False

            End If

            Return True
        Catch ex As Exception
            ' An error after RejectChanges puts the user's values back into the row.
            If rejected IsNot Nothing Then row.ItemArray = rejected.ItemArray
            Return False
        End Try
    End Function

    ''' row delete
    Public Function DeleteRow(ByVal row As DataRow) As Boolean
        Dim sql As String
        Dim sqlwhere As String
        Try
            Dim cmd As DbCommand = m_CN.CreateCommand()
            sql = "delete from " & QuoteName(row.Table.TableName) & " where "
            sqlwhere = "1=1"
            Dim ver As DataRowVersion = DataRowVersion.Default
            ' The Default version of a Deleted row cannot be read, so the key comes from the
            ' Original version; for other states Default gives the current values.
            If row.RowState = DataRowState.Deleted Then ver = DataRowVersion.Original
            ' Only primary-key columns go into the WHERE clause, e.g. key id 5 gives delete from
            ' "T" where 1=1 and "id"=@p0.
            For Each col As DataColumn In row.Table.PrimaryKey
                Select Case col.DataType
                    Case GetType(System.String)
                        sqlwhere &= " and " & QuoteName(col.ColumnName) & "=" & AddParameter(cmd, row.Item(col.ColumnName, ver).ToString())
                    Case Else
                        sqlwhere &= " and " & QuoteName(col.ColumnName) & "=" & AddParameter(cmd, row.Item(col.ColumnName, ver))
                End Select
            Next

            sql &= sqlwhere

            cmd.CommandText = sql
            If ExecuteCommand(cmd) = -1 Then Return False

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' sql query return DataSet
    Public Function GetDataSet(ByVal cmdText As String) As DataSet
        Try
            Dim dsTable As New DataSet
            ' Fill adds one table to the DataSet for each result set of cmdText; on failure
            ' callers get Nothing and must check for it.
            Dim daTable As DbDataAdapter = m_Factory.CreateDataAdapter()
            Dim cmd As DbCommand = m_CN.CreateCommand()
            cmd.CommandText = cmdText
            daTable.SelectCommand = cmd
            daTable.Fill(dsTable)
            daTable.Dispose()
            cmd.Dispose()

            Return dsTable
        Catch dbEx As DbException
            MsgBox(dbEx.Message, , System.Reflection.MethodBase.GetCurrentMethod().Name)
            Return Nothing
        Catch ex As Exception
            MsgBox(ex.Message, , System.Reflection.MethodBase.GetCurrentMethod().Name)
            Return Nothing
        End Try
    End Function

    ''' 문자열 값의 작은따옴표 처리
    Private Function SqlText(ByVal value As Object) As String
        ' Doubles single quotes so the text can sit inside a SQL string literal, e.g. O'Brien
        ' becomes O''Brien.
        Return value.ToString().Replace("'", "''")
    End Function

    ''' 식별자 따옴표 처리
    Private Function QuoteName(ByVal name As String) As String
        ' Wraps the name in double quotes and doubles any quote inside it, e.g. my"t becomes
        ' "my""t".
        Return """" & name.Replace("""", """""") & """"
    End Function

    ''' 매개변수 추가
    Private Function AddParameter(ByVal cmd As DbCommand, ByVal value As Object) As String
        Dim p As DbParameter = cmd.CreateParameter()
        ' The name comes from the current parameter count, so the first is @p0 and the next @p1;
        ' it stays unique only while every parameter on the command is added here.
        p.ParameterName = "@p" & cmd.Parameters.Count
        p.Value = value
        cmd.Parameters.Add(p)
        ' The caller places the returned name into the SQL text where the value belongs.
        Return p.ParameterName
    End Function

    ''' command execute
    Private Function ExecuteCommand(ByVal cmd As DbCommand) As Integer
        Try
            ' Failures return -1 instead of throwing; the row methods above then return False.
            Return cmd.ExecuteNonQuery()
        Catch dbEx As DbException
            Return -1
        Catch ex As Exception
            Return -1
        Finally
            ' The command is disposed in every case, so a command passed in cannot be run again.
            cmd.Dispose()
        End Try
    End Function

End Class
