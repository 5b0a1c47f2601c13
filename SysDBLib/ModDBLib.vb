' Shared types and converters for the database layer. DBColumnProperty and DBColumnTypeEnum
' describe columns for table creation, and the functions move DataTable and DataSet data to and
' from XML, JSON and CSV. The JSON writers emit an object keyed by table name whose value is an
' array of row objects, the shape both JSON readers parse. The XML and CSV converters return an
' empty string or Nothing on failure, while the JSON converters let exceptions reach the caller.
Imports System.Xml
Imports System.Text.Json
Imports System.IO
Imports System.Text
Imports System.Data.OleDb


Public Module ModDBLib


	Public Class DBColumnProperty
		Public ColumnName As String

		Public ColumnType As DBColumnTypeEnum

		Public ColumnSize As Long

		Public DefaultValue As String

		Public IsPrimaryKey As Boolean
	End Class

	Public Enum ConnectModeEnum As Integer
		Access2007 = 0
		MSSQL = 1
		SQLite = 2
	End Enum

	''' <summary>
	''' Values count up from 0; CreateTable writes the member name itself into SQL and gives only
	''' DBCHAR and VARCHAR a size.
	''' </summary>
	Public Enum DBColumnTypeEnum As Integer
		INT = 0
		NUMBER
		DBCHAR
		VARCHAR
		TIME
		DATETIME
	End Enum

	Public Function GetConnectionString(ByVal server As String, ByVal uid As String, ByVal pwd As String, ByVal database As String) As String
		' Joins the parts as key=value pairs, e.g. server s and database d give
		' "SERVER=s;uid=...;pwd=...;database=d".
		Return "SERVER=" & server & ";uid=" & uid & ";pwd=" & pwd & ";database=" & database
	End Function

	''' <summary>
	''' DataTable에 관한 데이터를 XML문서로 변환
	''' </summary>
	Public Function DataTableToXML(ByVal dt As DataTable) As String
		Try
			Dim sb As New StringBuilder
			sb.AppendLine("<?xml version=""1.0"" encoding=""UTF-8"" ?>")
			sb.AppendLine("<DataTable>")

			' Each row becomes an element named after the table, with one child per column;
			' appending "" turns DBNull into an empty string before escaping.
			For row As Integer = 0 To dt.Rows.Count - 1
				sb.AppendLine("<" & dt.TableName & ">")
				For col As Integer = 0 To dt.Columns.Count - 1
					sb.AppendLine("<" & dt.Columns(col).ColumnName & ">" & Security.SecurityElement.Escape(dt.Rows(row)(col) & "") & "</" & dt.Columns(col).ColumnName & ">")
				Next
				sb.AppendLine("</" & dt.TableName & ">")
			Next

			sb.AppendLine("</DataTable>")

			Return sb.ToString
		Catch ex As Exception
			' Any error returns an empty string instead of partial XML.
			Return String.Empty
		End Try

	End Function

	''' <summary>
	''' xml문서를(데이터가 1개손에만 사용) DataTable로 변환
	''' </summary>
	Public Function XMLToDataTable(ByVal xmlData As String) As DataTable
		Dim stringReader As StringReader = Nothing
		Dim xmlReader As XmlTextReader = Nothing

		' Null or empty input returns Nothing without parsing.
		If Not String.IsNullOrEmpty(xmlData) Then
			Try
				Dim ds As New DataSet

				stringReader = New StringReader(xmlData)
				xmlReader = New XmlTextReader(stringReader)
				' With no resolver the reader does not fetch external resources named in the
				' document.
				xmlReader.XmlResolver = Nothing

				ds.ReadXml(xmlReader)

				' Only the first table inferred by ReadXml is returned, which for DataTableToXML
				' output is the repeated element named after the source table.
				Return ds.Tables(0)
			Catch ex As Exception
				Return Nothing
			Finally
				If Not xmlReader Is Nothing Then
					xmlReader.Close()

					stringReader.Close()

					stringReader.Dispose()
				End If
			End Try
		Else
			Return Nothing
		End If

	End Function

	Public Function JsonToDataTable(ByVal strJson As String) As DataTable
		' Expects {"name":[{...},...]}; values deserialized as Object arrive as JsonElement
		' instances.
		Dim jsonObject As Dictionary(Of String, List(Of Dictionary(Of String, Object))) = JsonSerializer.Deserialize(Of Dictionary(Of String, List(Of Dictionary(Of String, Object))))(strJson)
		Dim dt As New DataTable
		If jsonObject IsNot Nothing AndAlso jsonObject.Count > 0 Then
			' Only the first key is read, and it becomes the table name.
			Dim Key As String = jsonObject.Keys.First()

			dt.TableName = Key

			' Columns come from the first row's keys and are typed Object, so an empty array
			' throws here, and a later row with a key not in the first row throws when assigned.
			For Each prop As String In jsonObject(Key)(0).Keys
				dt.Columns.Add(prop, GetType(Object))
			Next

			For Each item As Dictionary(Of String, Object) In jsonObject(Key)
				Dim row As DataRow = dt.NewRow()
				For Each kvp As KeyValuePair(Of String, Object) In item
					row(kvp.Key) = kvp.Value
				Next
				dt.Rows.Add(row)
			Next
		End If

		Return dt
	End Function	

	Public Function JsonToDataSet(ByVal json As String) As DataSet
		Dim ds As New DataSet()
		Dim jsonDoc As System.Text.Json.JsonDocument = System.Text.Json.JsonDocument.Parse(json)
		For Each tableElement As JsonProperty In jsonDoc.RootElement.EnumerateObject()
			Dim table As New DataTable(tableElement.Name)
			For Each rowElement As JsonElement In tableElement.Value.EnumerateArray()
				Dim row As DataRow = table.NewRow()
				For Each columnElement As JsonProperty In rowElement.EnumerateObject()
					' Columns are added as names appear and are typed String, so rows may carry
					' different keys and absent values stay DBNull.
					If Not table.Columns.Contains(columnElement.Name) Then
						table.Columns.Add(columnElement.Name)
					End If
					' Stores each value's JSON text, e.g. a number 5 becomes "5" and a string is
					' stored without its quotes.
					row(columnElement.Name) = columnElement.Value.ToString()
				Next
				table.Rows.Add(row)
			Next
			ds.Tables.Add(table)
		Next
		Return ds
	End Function

	''' <summary>
	''' DataTable => Json으로 변환
	''' </summary>
	Public Function DataTableToJson(ByVal dt As DataTable) As String
		Dim rows = dt.AsEnumerable().Select(Of Dictionary(Of String, Object))(
			Function(row)
				' Each row becomes a dictionary of column name to value.
				Return dt.Columns.Cast(Of DataColumn)().ToDictionary(Function(col) col.ColumnName, Function(col) row(col))
			End Function).ToList()

		Dim data As New Dictionary(Of String, Object) From {
			{dt.TableName, rows}
		}

		' Writes compact output, unlike DataSetToJson, which indents.
		Dim options As New JsonSerializerOptions With {
			.WriteIndented = False
		}

		Return JsonSerializer.Serialize(data, options)
	End Function

	''' <summary>
	''' DataSet => Json으로 변환
	''' </summary>
	Public Function DataSetToJson(ByVal ds As DataSet) As String

		Dim options As New JsonSerializerOptions With {
			.WriteIndented = True
		}

		' System.Text.Json can't serialize a DataSet itself (its properties form cycles), so each
		' table is written as {"TableName":[{...}],...}, the shape JsonToDataSet reads back.
		Dim data As New Dictionary(Of String, Object)
		For Each dt As DataTable In ds.Tables
			data(dt.TableName) = dt.AsEnumerable().Select(Function(row) dt.Columns.Cast(Of DataColumn)().ToDictionary(Function(col) col.ColumnName, Function(col) row(col))).ToList()
		Next
		Return JsonSerializer.Serialize(data, options)
	End Function

	''' <summary>
	''' csv파일을 읽어 datatable로 변환
	''' </summary>
	Public Function CSVToDataTable(ByVal FilePath As String) As DataTable

		Dim dt As DataTable
		Try

			If File.Exists(FilePath) Then
				Dim myFile As New FileInfo(FilePath)

				' The Jet text driver treats the folder as the database and the file name as the
				' table; HDR=YES takes column names from the first line.
				Dim connStr As String = "Provider=Microsoft.Jet.OLEDB.4.0;Extended Properties='Text;" & "HDR=YES';Data Source=" & myFile.DirectoryName

				' DISTINCT drops duplicate lines from the result.
				Dim myQuery As String = ("SELECT Distinct * FROM " & myFile.Name)

				Dim myConnection As New OleDbConnection(connStr)
				myConnection.Open()
				Dim myCommand As New OleDbCommand(myQuery, myConnection)

				Dim myAdapter As New OleDbDataAdapter()
				Dim myTable As New DataTable

				myAdapter.SelectCommand = myCommand
				myAdapter.Fill(myTable)

				myConnection.Close()

				dt = myTable
			Else
				' A missing file returns Nothing, the same result as a read error.
				dt = Nothing
			End If

		Catch ex As Exception
			dt = Nothing
		End Try

		Return dt
	End Function

End Module
