Imports SqlDb = DrariRen.data.SQL
Imports System.Data.SqlClient
Imports Xunit

' D2: DrariRen.data.SQL against the SQL Server stand-in on 127.0.0.1:1433 (stubs/SqlServer), which
' runs each batch on MariaDB with the login's user, password and database (drariren).
Public Class SqlTests
    ''' <summary>
    ''' The same string serves every test, and the wrong-password case is derived from it.
    ''' </summary>
    Private Const Cs As String = "Data Source=127.0.0.1,1433;User ID=drariren;Password=drariren;Initial Catalog=drariren"

    <Fact>
    Public Sub OpensQueriesAndWritesAgainstSqlServer()
        ' A random 12-hex-digit suffix gives each run its own table.
        Dim table = "sqlt_" & Guid.NewGuid().ToString("N").Substring(0, 12)
        Using db As New SqlDb(Cs)
            Assert.True(db.Open())
            Assert.Equal(ConnectionState.Open, db.ConnectionState)
            db.InsertUpdate("CREATE TABLE " & table & " (id INT PRIMARY KEY, name VARCHAR(20))")
            Try
                Assert.Equal(1, db.InsertUpdate("INSERT INTO " & table & " VALUES (1, 'uno')"))
                Assert.Equal(1, db.InsertUpdate("INSERT INTO " & table & " VALUES (2, 'due')"))
                Assert.Equal(1, db.InsertUpdate("UPDATE " & table & " SET name = 'UNO' WHERE id = 1"))
                ' A duplicate key returns -1 and keeps a SqlException.
                Assert.Equal(-1, db.InsertUpdate("INSERT INTO " & table & " VALUES (1, 'doppio')"))
                ' Its Number is expected as 1062, the duplicate-key code of the MariaDB engine
                ' behind this server.
                Assert.Equal(1062, CType(db.LastError, SqlException).Number)

                Dim dt = db.DoQuery("SELECT * FROM " & table & " ORDER BY id", "righe")
                Assert.Equal("righe", dt.TableName)
                ' The id column comes back as an Int32 equal to 1.
                Assert.Equal(1, dt.Rows(0)("id"))
                Assert.Equal("UNO", dt.Rows(0)("name"))

                Dim xml = db.DoqueryXML("SELECT * FROM " & table & " ORDER BY id", "riga")
                Assert.Equal({"UNO", "due"}, xml.Elements("riga").Select(Function(r) r.Element("name").Value))

                ' The one-argument DoQuery returns an open data reader, unlike the two-argument
                ' form that returns a DataTable.
                Dim dr = db.DoQuery("SELECT name FROM " & table & " WHERE id = 2")
                Assert.True(dr.Read())
                Assert.Equal("due", dr.GetString(0))
                dr.Close()

                Assert.Equal(2, db.DoFastQuery("SELECT * FROM " & table).Rows.Count)
                ' Two DoFastQuery calls in a row must both see the two rows.
                Assert.Equal(2, db.DoFastQuery("SELECT * FROM " & table).Rows.Count)
            Finally
                ' Reopening first means the DROP runs on an open connection, whatever state the
                ' assertions left.
                db.Open()
                db.InsertUpdate("DROP TABLE " & table)
            End Try
            Assert.True(db.Close())
        End Using
    End Sub

    <Fact>
    Public Sub FailuresAreReturnedWithTheirErrorAndCloseThenOpenReconnects()
        Using db As New SqlDb(Cs)
            Assert.Null(db.DoQuery("SELECT * FROM no_such_table", Nothing))
            Assert.IsType(Of SqlException)(db.LastError)
            Assert.Null(db.DoqueryXML("SELECT nonsense FROM"))
            ' A Nothing command gives 0 rows.
            Assert.Equal(0, db.InsertUpdate(Nothing))
            Assert.True(db.Close())
            ' Close leaves the state Closed, and a second Close returns False.
            Assert.Equal(ConnectionState.Closed, db.ConnectionState)
            Assert.False(db.Close())
            db.connectionstring = Cs
            Assert.True(db.Open())
            Assert.Equal(ConnectionState.Open, db.ConnectionState)
            db.Close()
        End Using

        Using db As New SqlDb(Cs.Replace("Password=drariren", "Password=wrong"))
            Assert.False(db.Open())
            Assert.IsType(Of SqlException)(db.LastError)
            ' After a failed Open, InsertUpdate returns 0 here, where the MySql class returns -1.
            Assert.Equal(0, db.InsertUpdate("SELECT 1"))
        End Using
    End Sub
End Class
