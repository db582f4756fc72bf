''' <summary>
''' Access to the viewer's SQLite database, encrypted with the password given to New. ConnectDB
''' keeps one connection open for ExecuteReader until CloseDB; ExecuteQuery and ExecuteNonQuerys
''' use that connection when it is open, and otherwise open and close one of their own.
''' Values are bound in order to the ? placeholders of a statement.
''' </summary>
Public Class SQLiteDAO

    Private _connectionString As String
    Private _conn As SQLite.SQLiteConnection
    Private _reader As SQLite.SQLiteDataReader

    Public Sub New(ByVal fileName As String, ByVal password As String)
        Dim builder As New SQLite.SQLiteConnectionStringBuilder
        builder.DataSource = fileName
        builder.Password = password
        _connectionString = builder.ToString
    End Sub

    Public Sub ConnectDB()
        If _conn Is Nothing Then
            _conn = New SQLite.SQLiteConnection(_connectionString)
            _conn.Open()
        End If
    End Sub

    ''' <summary>
    ''' Closes the reader of ExecuteReader too: a reader left open keeps the database locked.
    ''' </summary>
    Public Sub CloseDB()
        If _reader IsNot Nothing Then
            _reader.Close()
            _reader = Nothing
        End If
        If _conn IsNot Nothing Then
            _conn.Close()
            _conn = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Runs on the connection opened by ConnectDB and returns the reader already on its first row.
    ''' </summary>
    Public Function ExecuteReader(ByVal sql As String) As SQLite.SQLiteDataReader
        _reader = NewCommand(sql, New Object() {}).ExecuteReader()
        _reader.Read()
        Return _reader
    End Function

    Public Function ExecuteQuery(ByVal sql As String, ByVal ParamArray values() As Object) As DataSet
        Dim isOwnConnection As Boolean = _conn Is Nothing
        ConnectDB()
        Try
            Dim ds As New DataSet
            Using adapter As New SQLite.SQLiteDataAdapter(NewCommand(sql, values))
                adapter.Fill(ds)
            End Using
            Return ds
        Finally
            If isOwnConnection Then CloseDB()
        End Try
    End Function

    ''' <summary>
    ''' Runs the statements in order in one transaction, rolled back and thrown on error. An item
    ''' is a SQL string, or an Object array holding the SQL and then its values.
    ''' </summary>
    Public Sub ExecuteNonQuerys(ByVal sqls As ArrayList)
        Dim isOwnConnection As Boolean = _conn Is Nothing
        ConnectDB()
        Try
            Using tran As SQLite.SQLiteTransaction = _conn.BeginTransaction()
                Try
                    For Each item As Object In sqls
                        Dim cmd As SQLite.SQLiteCommand
                        If TypeOf item Is Object() Then
                            Dim parts() As Object = CType(item, Object())
                            Dim values(parts.Length - 2) As Object
                            Array.Copy(parts, 1, values, 0, values.Length)
                            cmd = NewCommand(CStr(parts(0)), values)
                        Else
                            cmd = NewCommand(CStr(item), New Object() {})
                        End If
                        cmd.Transaction = tran
                        cmd.ExecuteNonQuery()
                    Next
                    tran.Commit()
                Catch
                    tran.Rollback()
                    Throw
                End Try
            End Using
        Finally
            If isOwnConnection Then CloseDB()
        End Try
    End Sub

    Private Function NewCommand(ByVal sql As String, ByVal values() As Object) As SQLite.SQLiteCommand
        Dim cmd As New SQLite.SQLiteCommand(sql, _conn)
        For Each value As Object In values
            cmd.Parameters.Add(New SQLite.SQLiteParameter With {.Value = value})
        Next
        Return cmd
    End Function

End Class
