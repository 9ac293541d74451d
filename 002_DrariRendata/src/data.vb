' Wraps one database connection per object: the first class uses MySQL through MySql.Data and the
' second uses SQL Server through SqlClient. Most query methods call Open on demand and check that
' the connection is open. They then run the SQL text and return a DataTable, an XElement, a data
' reader or an affected-row count. On failure they store the exception in LastError, log it and
' return Nothing or a numeric sentinel. Close drops the connection object, so the next Open
' rebuilds it from the stored connection string.
Imports MySql.Data.MySqlClient
Imports DrariRen.logs

''' <summary>
''' Every method shares the single connection in cn. It stays open between calls unless Close or
''' DoFastQuery ends it.
''' </summary>
Public Class MySql
    Inherits drariRenComponentBase
    Implements database

    ''' <summary>
    ''' Kept apart from cn so that Open can build a fresh connection after Close, or a failed first
    ''' attempt, has set cn to Nothing.
    ''' </summary>
    Dim cstring As String
    Private WithEvents cn As MySqlConnection
    ''' <summary>
    ''' Numbers the log lines of DoqueryXML only, starting at 1.
    ''' </summary>
    Private querynum As Integer

    Public Property connectionstring() As String
        Get
            Return cstring
        End Get
        Set(ByVal value As String)
            cstring = value
            ' After Close or a failed Open, cn is Nothing and the next Open builds it from cstring.
            If cn IsNot Nothing Then cn.ConnectionString = value
        End Set
    End Property

    Sub New(Optional ByVal conn_string As String = Nothing)
        ' cn is created first, so the connection string assigned below reaches it.
        cn = New MySqlConnection
        querynum = 1
        ' When no string is given, the connectionstring property must be set before the first
        ' Open, or the open attempt fails and lands in LastError.
        If conn_string IsNot Nothing Then
            connectionstring = conn_string
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the connection is open at the end. An already open connection counts as
    ''' success without a new Open call. A failed first attempt gets exactly one retry in the
    ''' Finally block. LastError keeps the first exception even when the retry succeeds, so only the
    ''' return value tells success.
    ''' </summary>
    Public Function Open(Optional ByVal logfilename As String = Nothing) As Boolean
        ' Cleared so that LastError describes only this call.
        LastError = Nothing
        Dim bOpened As Boolean = False
        Try
            If cn Is Nothing Then
                BuildLog(Level.Debug, "tentativo di connessione...", logfilename)
                BuildLog(Level.Debug, "cn Is Nothing... nuova istanza a MySqlConnection ", logfilename)
                cn = New MySqlConnection(cstring)
            End If
            ' Skipping Open on an open connection matters, because ADO.NET connections throw
            ' InvalidOperationException when opened twice.
            If cn.State = ConnectionState.Open Then
                bOpened = True
            End If
            If Not bOpened Then
                BuildLog(Level.Debug, "tentativo di connessione...", logfilename)
                cn.Open()
                bOpened = True
                BuildLog(Level.Debug, "connessione effettuata con successo", logfilename)
            End If
        Catch ex As MySqlException
            LastError = ex
            BuildLog(Level.Error, ex, "...CONNESSIONE FALLITA", logfilename)
            ' Discarding the failed object makes the retry start from a new MySqlConnection built
            ' from cstring.
            cn = Nothing
        Catch ex As Exception
            LastError = ex
            BuildLog(Level.Error, ex, "...CONNESSIONE FALLITA", logfilename)
            cn = Nothing
        Finally
            ' The Finally block runs after both paths, and bOpened limits the retry to failures.
            ' For example, the first Open throws and cn becomes Nothing, then after 500 ms a new
            ' connection is tried. If that also throws, the method returns False and leaves cn as
            ' a closed object.
            If Not bOpened Then
                ' Blocks the calling thread for half a second before the second attempt.
                Threading.Thread.Sleep(500)
                Try
                    BuildLog(Level.Debug, "Nuovo tentativo di connessione...", logfilename)
                    If cn Is Nothing Then
                        BuildLog(Level.Debug, "cn Is Nothing... nuova istanza a MySqlConnection ", logfilename)
                        cn = New MySqlConnection(cstring)
                    End If
                    cn.Open()
                    BuildLog(Level.Debug, "Nuovo tentativo di  connessione effettuata con successo", logfilename)
                    bOpened = True
                Catch ex As Exception
                    LastError = ex
                    BuildLog(Level.Error, ex, "...NUOVA CONNESSIONE FALLITA", logfilename)
                End Try
            End If
        End Try
        Return bOpened
    End Function
    ''' <summary>
    ''' Sets cn to Nothing after closing, so the next Open creates a new connection. Calling Close
    ''' twice in a row reaches cn.State with cn Nothing, so the second call returns False with
    ''' LastError set.
    ''' </summary>
    Public Function Close(Optional ByVal logfilename As String = Nothing) As Boolean
        LastError = Nothing
        Try
            BuildLog(Level.Debug, "tentativo di chiusira connessione...", logfilename)

            If cn.State <> ConnectionState.Closed Then
                cn.Close()
                BuildLog(Level.Debug, "connessione chiusa con successo", logfilename)
            Else
                BuildLog(Level.Debug, "...la connessione era già chiusa", logfilename)
            End If
            cn = Nothing
            Return True
        Catch ex As Exception
            LastError = ex
            BuildLog(Level.Warning, ex, , logfilename)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Leaves the connection open after the query. The two checks below turn a failed Open into a
    ''' Nothing result instead of an exception.
    ''' </summary>
    Public Function DoQuery(ByVal Query As String, ByVal datatablename As String, Optional ByVal logfilename As String = Nothing) As DataTable
        LastError = Nothing
        Open()
        BuildLog(Level.Trace, "Query:" & Query, logfilename)
        Try
            If cn Is Nothing Then
                BuildLog(Level.Error, "Query Fallita : cn è nothing ", logfilename)
                Return Nothing
            End If
            If cn.State <> ConnectionState.Open Then
                BuildLog(Level.Error, "Query Fallita :  lo stato della connessione è " & cn.State.ToString, logfilename)
                Return Nothing
            End If
            Dim dt As DataTable = New DataTable
            ' Without a name, the table keeps the DataTable default name.
            If datatablename IsNot Nothing Then dt.TableName = datatablename
            Dim da As MySqlDataAdapter
            da = New MySqlDataAdapter
            da.SelectCommand = New MySqlCommand(Query, cn)
            ' The adapter finds the connection already open, so it runs the command and leaves the
            ' connection open.
            da.Fill(dt)
            Return dt
        Catch ex As Exception
            LastError = ex
            BuildLog(Level.Error, ex, , logfilename)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' The query runs into a DataSet named DocumentElement with a table named tablename, and GetXml
    ''' is then parsed into an XElement. For example, two rows with columns id and name give a
    ''' DocumentElement root with two mytable children, each holding id and name elements.
    ''' </summary>
    Public Function DoqueryXML(ByVal query As String, Optional ByVal tablename As String = "mytable", Optional logfilename As String = Nothing, Optional timeout As Integer = -1, Optional overrideLogLevel As Level = Level.Off) As XElement
        Dim adapter As MySqlDataAdapter = Nothing
        Dim ds As DataSet = Nothing
        LastError = Nothing
        Open(logfilename)
        ' With the default Off the query is logged at Trace. Any other value logs at that level,
        ' for example Debug to make a single query visible.
        BuildLog(IIf(overrideLogLevel = Level.Off, Level.Trace, overrideLogLevel), "Query:" & querynum & " " & query)
        Try
            If cn Is Nothing Then
                BuildLog(Level.Error, "Query:" & querynum & " Query Fallita : cn è nothing ", logfilename)
                Return Nothing
            End If
            If cn.State <> ConnectionState.Open Then
                BuildLog(Level.Error, "Query:" & querynum & " Query Fallita :  lo stato della connessione è " & cn.State.ToString, logfilename)
                Return Nothing
            End If
            ' Advanced only once both connection checks pass, so refused queries reuse the same
            ' number.
            querynum += 1
            adapter = New MySqlDataAdapter(query, cn)
            ds = New DataSet("DocumentElement")
            adapter.Fill(ds, tablename)
            Return XElement.Parse(ds.GetXml)
        Catch ex As Exception
            LastError = ex
            BuildLog(Level.Error, ex, "Query:" & querynum & " ", logfilename)
            querynum += 1
            ' The disposal sits in its own Try with an empty Catch. If the exception came before
            ' the adapter or DataSet was created, the Dispose call on Nothing is absorbed there.
            Try
                adapter.Dispose()
                adapter = Nothing
                ds.Dispose()
                ds = Nothing
            Catch : End Try
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns a reader that still holds the shared connection. It must be closed, for example with
    ''' CheckDatareaderAndCloseIt, before another command runs on cn, because MySQL connections
    ''' allow only one open reader.
    ''' </summary>
    Public Function DoQueryDR(ByVal Query As String, Optional ByVal logfilename As String = Nothing) As MySqlDataReader
        LastError = Nothing
        Open()
        BuildLog(Level.Trace, "Query:" & Query, logfilename)
        Try
            If cn Is Nothing Then
                BuildLog(Level.Error, "Query Fallita : cn è nothing ", logfilename)
                Return Nothing
            End If
            If cn.State <> ConnectionState.Open Then
                BuildLog(Level.Error, "Query Fallita :  lo stato della connessione è " & cn.State.ToString, logfilename)
                Return Nothing
            End If
            Dim dc As MySqlCommand
            dc = New MySqlCommand(Query, cn)
            Return dc.ExecuteReader()
        Catch ex As Exception
            LastError = ex
            BuildLog(Level.Error, ex, , logfilename)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Opens, fills and closes, so cn is Nothing afterwards. If Fill throws, Close is skipped and
    ''' the connection remains open.
    ''' </summary>
    Public Function DoFastQuery(ByVal Query As String, Optional ByVal logfilename As String = Nothing) As DataTable
        LastError = Nothing
        Try
            BuildLog(Level.Trace, "Query:" & Query, logfilename)
            If Not Open(logfilename) Then
                BuildLog(Level.Error, "Query FALLITA:" & Query, logfilename)
                Return Nothing
            End If
            Dim dt As DataTable = New DataTable
            Dim da As MySqlDataAdapter
            da = New MySqlDataAdapter
            da.SelectCommand = New MySqlCommand(Query, cn)
            da.Fill(dt)
            Close(logfilename)
            Return dt
        Catch ex As Exception
            LastError = ex
            BuildLog(Level.Error, ex, , logfilename)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the ExecuteNonQuery row count on success and 0 for a Nothing query without touching
    ''' the connection. A failed Open or any exception returns -1. When pausems is nonzero, the
    ''' thread sleeps that many milliseconds only after a successful execution.
    ''' </summary>
    Public Function InsertUpdate(ByVal query As String, Optional ByVal logfilename As String = Nothing, Optional ByVal pausems As Integer = 0) As Integer
        LastError = Nothing
        If query Is Nothing Then
            Return 0
        End If
        BuildLog(Level.Trace, "Query:" & query, logfilename)
        If Not Open(logfilename) Then

            BuildLog(Level.Error, "Query FALLITA:" & query, logfilename)
            Return -1
        End If
        Try
            If cn Is Nothing Then
                BuildLog(Level.Error, "Query Fallita : cn è nothing ", logfilename)
                Return -1
            End If
            If cn.State <> ConnectionState.Open Then
                BuildLog(Level.Error, "Query Fallita :  lo stato della connessione è " & cn.State.ToString, logfilename)
                Return 1
            End If
            Dim n As Integer = 0
            Dim c As MySqlCommand
            c = cn.CreateCommand
            c.CommandText = query
            n = c.ExecuteNonQuery()

            If pausems <> 0 Then
                Threading.Thread.Sleep(pausems)
            End If
            Return n
        Catch ex As MySqlException
            ' MySqlErrorCode.DuplicateKeyEntry is MySQL error 1062. It is logged only as a Warning
            ' but still returns -1, so callers tell it apart through LastError.
            If ex.Number = MySqlErrorCode.DuplicateKeyEntry Then
                LastError = ex
                BuildLog(Level.Warning, ex, , logfilename)
                Return -1
            Else
                LastError = ex
                BuildLog(Level.Error, ex, , logfilename)
                Return -1
            End If
        Catch ex As Exception
            LastError = ex
            BuildLog(Level.Error, ex, , logfilename)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' A Nothing cn raises NullReferenceException on State, and the Catch reports that as Closed.
    ''' </summary>
    Public ReadOnly Property ConnectionState As ConnectionState Implements database.ConnectionState
        Get
            Try
                Return cn.State
            Catch ex As Exception
                Return ConnectionState.Closed
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Set after the first Dispose, so later calls skip the cleanup.
    ''' </summary>
    Private disposedValue As Boolean

    ''' <summary>
    ''' With disposing False nothing is released and the object is only marked disposed. With True,
    ''' cn is closed and disposed before the base Dispose runs.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Closing Connection
                If cn IsNot Nothing Then
                    If cn.State <> ConnectionState.Closed Then
                        cn.Close()
                    End If
                    cn.Dispose()
                End If
                cn = Nothing
                MyBase.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' Visual Basic codice aggiunto in questo modo affinché possa essere implementato correttamente da Dispose.
    Public Overloads Sub Dispose()
        Dispose(True)
        ' Dispose has already released everything, so finalization is suppressed.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Returns immediately for Nothing and closes only a reader that is still open.
    ''' </summary>
    Public Shared Sub CheckDatareaderAndCloseIt(datareader As MySqlDataReader)
        If datareader Is Nothing Then Exit Sub
        If Not datareader.IsClosed Then datareader.Close()
    End Sub

    ''' <summary>
    ''' Closes only a connection that is not already closed and then disposes the wrapper. The
    ''' ConnectionState property makes this work even when cn is Nothing.
    ''' </summary>
    Public Shared Sub CloseDbConnection(connection As MySql)
        If connection Is Nothing Then Exit Sub
        If connection.ConnectionState <> ConnectionState.Closed Then connection.Close()
        connection.Dispose()
        connection = Nothing
    End Sub

End Class
''' <summary>
''' Same shape over SqlClient.SqlConnection, without log file names, query numbers or an open retry.
''' Its InsertUpdate never opens the connection itself, so an earlier Open or query call must have
''' left it open.
''' </summary>
Public Class SQL
    Inherits drariRenComponentBase
    Implements database

    ''' <summary>
    ''' Holds the connection string so that Open can rebuild cn after Close has set it to Nothing.
    ''' </summary>
    Dim cstring As String
    Private WithEvents cn As SqlClient.SqlConnection

    Public Property connectionstring() As String
        Get
            Return cstring
        End Get
        Set(ByVal value As String)
            cstring = value
            If cn IsNot Nothing Then cn.ConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' cn is created before the property is set, so the string reaches the live connection as well
    ''' as cstring.
    ''' </summary>
    Sub New(Optional ByVal conn_string As String = Nothing)
        cn = New SqlClient.SqlConnection
        If conn_string IsNot Nothing Then
            connectionstring = conn_string
        End If
    End Sub
    ''' <summary>
    ''' Makes a single attempt and returns True at once for a connection that is already open. Any
    ''' exception gives False with LastError set.
    ''' </summary>
    Public Function Open() As Boolean
        LastError = Nothing
        Try
            BuildLog(Level.Debug, "tentativo di connessione...")
            If cn Is Nothing Then
                BuildLog(Level.Trace, "cn Is Nothing... nuova istanza a MySqlConnection ")
                cn = New SqlClient.SqlConnection(cstring)
            End If
            If cn.State = ConnectionState.Open Then
                BuildLog(Level.Debug, "...la connessione era già aperta ")
                Return True
            End If
            cn.Open()
            BuildLog(Level.Trace, "connessione effettuata con successo")
            Return True
        Catch ex As Exception
            LastError = ex
            BuildLog(Level.Error, ex, "...CONNESSIONE FALLITA")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sets cn to Nothing for the next Open to rebuild. A second Close in a row fails on cn.State
    ''' and returns False.
    ''' </summary>
    Public Function Close() As Boolean
        LastError = Nothing
        Try
            BuildLog(Level.Trace, "tentativo di chiusira connessione...")

            If cn.State <> ConnectionState.Closed Then
                cn.Close()
                BuildLog(Level.Trace, "connessione chiusa con successo")
            Else
                BuildLog(Level.Trace, "...la connessione era già chiusa")
            End If
            cn = Nothing
            Return True
        Catch ex As Exception
            LastError = ex
            BuildLog(Level.Warning, ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Leaves the connection open and returns Nothing when Open did not produce an open connection.
    ''' </summary>
    Public Function DoQuery(ByVal Query As String, ByVal datatablename As String) As DataTable
        LastError = Nothing
        Open()
        BuildLog(Level.Trace, "Query:" & Query)
        Try
            If cn Is Nothing Then
                BuildLog(Level.Error, "Query Fallita : cn è nothing ")
                Return Nothing
            End If
            If cn.State <> ConnectionState.Open Then
                BuildLog(Level.Error, "Query Fallita :  lo stato della connessione è " & cn.State.ToString)
                Return Nothing
            End If
            BuildLog(Level.Debug, "Creazione di un nuovo datatable")
            Dim dt As DataTable = New DataTable
            ' Without a name, the table keeps the DataTable default name.
            If datatablename IsNot Nothing Then dt.TableName = datatablename
            BuildLog(Level.Debug, "Creazione di una nuova istanza a MySqlDataAdapter")
            Dim da As SqlClient.SqlDataAdapter
            da = New SqlClient.SqlDataAdapter
            BuildLog(Level.Debug, "Tentativo di esecuzione della query")
            da.SelectCommand = New SqlClient.SqlCommand(Query, cn)
            BuildLog(Level.Debug, "Query eseguita senza errori")
            da.Fill(dt)
            BuildLog(Level.Debug, "Datatable valorizzato correttamente, con " & dt.Rows.Count.ToString & " records")
            Return dt
        Catch ex As Exception
            LastError = ex
            BuildLog(Level.Error, ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Fills a DataTable named tablename and writes it through an XmlWriter into an XDocument, then
    ''' returns the root element.
    ''' </summary>
    Public Function DoqueryXML(ByVal query As String, Optional ByVal tablename As String = "mytable") As XElement
        LastError = Nothing
        Open()
        BuildLog(Level.Trace, "Query:" & query)
        Try
            If cn Is Nothing Then
                BuildLog(Level.Error, "Query Fallita : cn è nothing ")
                Return Nothing
            End If
            If cn.State <> ConnectionState.Open Then
                BuildLog(Level.Error, "Query Fallita :  lo stato della connessione è " & cn.State.ToString)
                Return Nothing
            End If
            BuildLog(Level.Debug, "Creazione di un nuovo datatable")
            Dim dt As DataTable = New DataTable(tablename)
            BuildLog(Level.Debug, "Creazione di una nuova istanza a MySqlDataAdapter")
            Dim da As SqlClient.SqlDataAdapter
            da = New SqlClient.SqlDataAdapter
            BuildLog(Level.Debug, "Tentativo di esecuzione della query")
            da.SelectCommand = New SqlClient.SqlCommand(query, cn)
            BuildLog(Level.Debug, "Query eseguita senza errori")
            da.Fill(dt)
            BuildLog(Level.Debug, "Datatable valorizzato correttamente, con " & dt.Rows.Count.ToString & " records")
            Dim xml As XDocument = New XDocument
            Using writer As System.Xml.XmlWriter = xml.CreateWriter()
                ' Disposing the writer at the end of Using flushes it, so xml.Root holds the
                ' complete output when read below.
                dt.WriteXml(writer, True)
            End Using
            ' Reparsing the root's text yields a standalone XElement detached from the temporary
            ' XDocument.
            Return XElement.Parse(xml.Root.ToString)
        Catch ex As Exception
            LastError = ex
            BuildLog(Level.Error, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' This overload takes only the query and returns a live reader instead of a table. The reader
    ''' must be closed before the next command on cn.
    ''' </summary>
    Public Function DoQuery(ByVal Query As String) As SqlClient.SqlDataReader
        LastError = Nothing
        Open()
        BuildLog(Level.Trace, "Query:" & Query)
        Try
            If cn Is Nothing Then
                BuildLog(Level.Error, "Query Fallita : cn è nothing ")
                Return Nothing
            End If
            If cn.State <> ConnectionState.Open Then
                BuildLog(Level.Error, "Query Fallita :  lo stato della connessione è " & cn.State.ToString)
                Return Nothing
            End If
            BuildLog(Level.Debug, "Creazione di un nuovo MySqlCommand")
            Dim dc As SqlClient.SqlCommand
            dc = New SqlClient.SqlCommand(Query, cn)
            Dim dr As SqlClient.SqlDataReader
            BuildLog(Level.Debug, "Tentativo di esecuzione della query")
            dr = dc.ExecuteReader()
            BuildLog(Level.Debug, "Query eseguita senza errori")
            Return dr
        Catch ex As Exception
            LastError = ex
            BuildLog(Level.Error, ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Opens, fills and closes, so cn is Nothing afterwards. A Fill exception skips Close and
    ''' leaves the connection open.
    ''' </summary>
    Public Function DoFastQuery(ByVal Query As String) As DataTable
        LastError = Nothing
        Try
            BuildLog(Level.Trace, "Query:" & Query)
            If Not Open() Then
                BuildLog(Level.Error, "Query FALLITA:" & Query)
                Return Nothing
            End If
            BuildLog(Level.Debug, "Creazione di un nuovo datatable")
            Dim dt As DataTable = New DataTable
            BuildLog(Level.Debug, "Creazione di una nuova istanza a MySqlDataAdapter")
            Dim da As SqlClient.SqlDataAdapter
            da = New SqlClient.SqlDataAdapter
            BuildLog(Level.Debug, "Tentativo di esecuzione della query")
            da.SelectCommand = New SqlClient.SqlCommand(Query, cn)
            BuildLog(Level.Debug, "Query eseguita senza errori")
            da.Fill(dt)
            BuildLog(Level.Debug, "Datatable riempito correttamente, con " & dt.Rows.Count.ToString & " records")
            Close()
            Return dt
        Catch ex As Exception
            LastError = ex
            BuildLog(Level.Error, ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the affected-row count. A Nothing query or a connection that is not open gives 0,
    ''' and any exception gives -1.
    ''' </summary>
    Public Function InsertUpdate(ByVal query As String) As Integer
        LastError = Nothing
        If query Is Nothing Then
            Return 0
        End If
        BuildLog(Level.Trace, "Query:" & query)
        Try
            If cn Is Nothing Then
                BuildLog(Level.Error, "Query Fallita : cn è nothing ")
                Return 0
            End If
            If cn.State <> ConnectionState.Open Then
                BuildLog(Level.Error, "Query Fallita :  lo stato della connessione è " & cn.State.ToString)
                Return 0
            End If
            Dim n As Integer = 0
            Dim c As SqlClient.SqlCommand
            c = cn.CreateCommand
            c.CommandText = query
            BuildLog(Level.Debug, "Tentativo di esecuzione della query")
            n = c.ExecuteNonQuery()
            BuildLog(Level.Debug, "Query eseguita senza errori")
            Return n
        Catch ex As SqlClient.SqlException
            ' Both branches return -1 and differ only in log level.
            If ex.Number = 1062 Then
                LastError = ex
                BuildLog(Level.Warning, ex)
                Return -1
            Else
                LastError = ex
                BuildLog(Level.Error, ex)
                Return -1
            End If
        Catch ex As Exception
            LastError = ex
            BuildLog(Level.Error, ex)
            Return -1
        End Try
    End Function


    Public ReadOnly Property ConnectionState As ConnectionState Implements database.ConnectionState
        Get
            ' cn is Nothing after Close, and that is reported as Closed.
            If cn Is Nothing Then Return ConnectionState.Closed
            Return cn.State
        End Get
    End Property


    ''' <summary>
    ''' Set after the first Dispose, so later calls skip the cleanup.
    ''' </summary>
    Private disposedValue As Boolean

    ''' <summary>
    ''' With disposing True, cn is closed if needed, then disposed and set to Nothing before the
    ''' base Dispose. With False, the object is only marked as disposed.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Closing Connection
                If cn IsNot Nothing Then
                    If cn.State <> ConnectionState.Closed Then
                        cn.Close()
                    End If
                    cn.Dispose()
                End If
                cn = Nothing
                MyBase.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' Visual Basic codice aggiunto in questo modo affinché possa essere implementato correttamente da Dispose.
    Public Overloads Sub Dispose()
        Dispose(True)
        ' Finalization is suppressed because Dispose(True) has already released the connection.
        GC.SuppressFinalize(Me)
    End Sub
End Class
