Imports SysDBLib
Imports SysDBLib.ModDBLib

''' <summary>SysDBLib: a SQLite file, a table, two rows and the table as JSON.</summary>
Module DBExample
    Sub Run()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "example.db")
        ' File.Delete does not throw when the file is absent, so the first run and later runs both
        ' start from a new, empty database.
        IO.File.Delete(file)
        Dim db As New ClsDBWorker
        db.CreateDB(file)
        db.ConnectionDB(file)
        db.CreateTable("CITY", New DBColumnProperty With {.ColumnName = "ID", .ColumnType = DBColumnTypeEnum.INT}, New DBColumnProperty With {.ColumnName = "NAME", .ColumnType = DBColumnTypeEnum.VARCHAR, .ColumnSize = 40})
        ' Selecting from the new, empty table gives its columns (ID, NAME), so Rows.Add takes the
        ' values in that order.
        Dim dt = db.GetDataSet("select * from CITY").Tables(0)
        dt.TableName = "CITY"
        dt.Rows.Add(1, "Keelung")
        dt.Rows.Add(2, "Kaohsiung")
        db.UpdateTable(dt)
        ' Ordering by ID keeps the JSON rows in a fixed order.
        Dim stored = db.GetDataSet("select * from CITY order by ID").Tables(0)
        stored.TableName = "CITY"
        Console.WriteLine(DataTableToJson(stored))
        db.CloseDB()
    End Sub
End Module
