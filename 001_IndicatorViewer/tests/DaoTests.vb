''' <summary>
''' Tests SQLiteDAO against the database made by AppCommon, and the file encryption and Base64
''' helpers of General. The first test runs a batch whose second statement fails and checks that the
''' first statement's insert was undone. The second test opens the same file without the password
''' and expects its first query to fail. The third test round-trips a Shift_JIS file through
''' EncryptFile and DecryptFile, and a Japanese string through Base64.
''' </summary>
Public Class DaoTests

    <Fact>
    Public Sub StatementsRunInOneTransactionAndRollBackOnError()
        Viewer.Run(
            Sub()
                Dim dao As SQLiteDAO = New AppCommon().DAO
                Dim sqls As New ArrayList From {
                    New Object() {"INSERT INTO memo VALUES (?, ?, ?, ?, ?, ?)", "", "2026-01-05", "06", "01", "yoso", "kekka"},
                    "INSERT INTO no_such_table VALUES (1)"}
                ' The insert into the missing table throws, so ExecuteNonQuerys rolls back the
                ' whole transaction and throws again.
                Assert.ThrowsAny(Of Exception)(Sub() dao.ExecuteNonQuerys(sqls))
                ' The memo row of the first statement must be gone after the rollback.
                Assert.Equal(0, dao.ExecuteQuery("SELECT * FROM memo WHERE date = ?", "2026-01-05").Tables(0).Rows.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub TheDatabaseOpensOnlyWithItsPassword()
        Viewer.Run(
            Sub()
                Using conn As New SQLite.SQLiteConnection("Data Source=" & New AppCommon().DBFileName)
                    conn.Open()
                    Dim cmd As New SQLite.SQLiteCommand("SELECT * FROM config", conn)
                    ' The connection string has no password, so Open still succeeds but the first
                    ' read of the encrypted file throws.
                    Assert.Throws(Of SQLite.SQLiteException)(Function() cmd.ExecuteScalar())
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub EncryptedFilesAndBase64TextComeBackAsTheyWere()
        Dim plain As String = IO.Path.GetTempFileName()
        Dim bytes() As Byte = Text.Encoding.GetEncoding("Shift_JIS").GetBytes("中山 11R サンプル記念")
        IO.File.WriteAllBytes(plain, bytes)
        Try
            General.EncryptFile(plain, plain & ".des", "sample08")
            General.DecryptFile(plain & ".des", plain & ".txt", "sample08")
            ' Compares bytes rather than text, so the round trip must be exact to the byte.
            Assert.Equal(bytes, IO.File.ReadAllBytes(plain & ".txt"))
        Finally
            For Each file As String In {plain, plain & ".des", plain & ".txt"}
                IO.File.Delete(file)
            Next
        End Try
        Assert.Equal("サンプル記念", General.Base64Decode(General.Base64Encode("サンプル記念")))
    End Sub

End Class
