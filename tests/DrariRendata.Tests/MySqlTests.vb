Imports MySqlDb = DrariRen.data.MySql
Imports Xunit

' D1: DrariRen.data.MySql against MariaDB on 127.0.0.1:3306 (user, password and database drariren).
Public Class MySqlTests
    ''' <summary>
    ''' Local MariaDB without TLS; the same string is reused after Close.
    ''' </summary>
    Private Const Cs As String = "server=127.0.0.1;port=3306;user id=drariren;password=drariren;database=drariren;SslMode=None"

    <Fact>
    Public Sub OpensQueriesAndWritesAgainstMariaDB()
        ' A random 12-hex-digit suffix gives each run its own table.
        Dim table = "t_" & Guid.NewGuid().ToString("N").Substring(0, 12)
        Using db As New MySqlDb(Cs)
            Assert.True(db.Open())
            Assert.Equal(ConnectionState.Open, db.ConnectionState)
            db.InsertUpdate("CREATE TABLE " & table & " (id INT PRIMARY KEY, name VARCHAR(20))")
            Try
                Assert.Equal(1, db.InsertUpdate("INSERT INTO " & table & " VALUES (1, 'uno')"))
                Assert.Equal(1, db.InsertUpdate("INSERT INTO " & table & " VALUES (2, 'due')"))
                Assert.Equal(1, db.InsertUpdate("UPDATE " & table & " SET name = 'UNO' WHERE id = 1"))
                ' A duplicate primary key makes InsertUpdate return -1 instead of throwing, and it
                ' keeps the MySqlException whose Number 1062 is MySQL's duplicate-entry code.
                Assert.Equal(-1, db.InsertUpdate("INSERT INTO " & table & " VALUES (1, 'doppio')"))
                Assert.Equal(1062, CType(db.LastError, Global.MySql.Data.MySqlClient.MySqlException).Number)

                ' The second argument names the returned DataTable.
                Dim dt = db.DoQuery("SELECT * FROM " & table & " ORDER BY id", "righe")
                Assert.Equal("righe", dt.TableName)
                Assert.Equal("UNO", dt.Rows(0)("name"))

                ' Each row becomes an element named by the second argument, with a child element
                ' per column.
                Dim xml = db.DoqueryXML("SELECT * FROM " & table & " ORDER BY id", "riga")
                Assert.Equal({"UNO", "due"}, xml.Elements("riga").Select(Function(r) r.Element("name").Value))

                ' DoQueryDR returns an open reader; CheckDatareaderAndCloseIt closes it before the
                ' connection runs anything else.
                Dim dr = db.DoQueryDR("SELECT name FROM " & table & " WHERE id = 2")
                Assert.True(dr.Read())
                Assert.Equal("due", dr.GetString(0))
                MySqlDb.CheckDatareaderAndCloseIt(dr)

                ' DoFastQuery leaves the connection closed, and the second call shows it still
                ' works from that state.
                Assert.Equal(2, db.DoFastQuery("SELECT * FROM " & table).Rows.Count)
                Assert.Equal(ConnectionState.Closed, db.ConnectionState)
                Assert.Equal(2, db.DoFastQuery("SELECT * FROM " & table).Rows.Count)
            Finally
                ' The table is dropped even when an assertion above fails.
                db.InsertUpdate("DROP TABLE " & table)
            End Try
            Assert.True(db.Close())
        End Using
    End Sub

    <Fact>
    Public Sub FailuresAreReturnedWithTheirErrorAndCloseThenOpenReconnects()
        Using db As New MySqlDb(Cs)
            ' Failed queries return Nothing and keep the exception in LastError.
            Assert.Null(db.DoQuery("SELECT * FROM no_such_table", Nothing))
            Assert.IsType(Of Global.MySql.Data.MySqlClient.MySqlException)(db.LastError)
            Assert.Null(db.DoqueryXML("SELECT nonsense FROM"))
            ' A Nothing command gives 0 rows instead of -1.
            Assert.Equal(0, db.InsertUpdate(Nothing))
            Assert.True(db.Close())
            ' A second Close returns False once the connection is already closed.
            Assert.False(db.Close())
            db.connectionstring = Cs
            ' The connection string is assigned again before Open reconnects.
            Assert.True(db.Open())
            Assert.Equal(ConnectionState.Open, db.ConnectionState)
        End Using

        Using db As New MySqlDb(Cs.Replace("password=drariren", "password=wrong"))
            ' A wrong password makes Open return False with LastError set, and InsertUpdate then
            ' returns -1.
            Assert.False(db.Open())
            Assert.NotNull(db.LastError)
            Assert.Equal(-1, db.InsertUpdate("SELECT 1"))
        End Using
    End Sub
End Class
