''' <summary>
''' Database access for the forms, on SQLite. OpenTable fills a DataSet table and remembers the
''' SELECT that loaded it, so that Update can write that table's changes back through it.
''' </summary>
Public Class cssDI
    Public Enum eColumnType
        AutoNumber
        Numeric_Integer_NotNull
    End Enum

    ''' <summary>
    ''' The connection string is kept rather than an open connection, so each method opens its own
    ''' connection for only as long as it needs it.
    ''' </summary>
    Private ConnectionString As String
    ''' <summary>
    ''' Maps a DataSet table name to the SELECT that filled it. Update skips any table with no
    ''' entry, and a later OpenTable on the same name replaces the SQL.
    ''' </summary>
    Private Selects As New Dictionary(Of String, String)

    Public Sub New(ByVal ConnectionString As String)
        Me.ConnectionString = ConnectionString
    End Sub

    Public Sub OpenTable(ByVal TableName As String, ByVal SQL As String, ByVal DataSet As DataSet)
        Try
            Using Connection As New SqliteConnection(ConnectionString)
                Using Adapter As New SqliteDataAdapter(SQL, Connection)
                    Adapter.Fill(DataSet, TableName)
                End Using
            End Using
            ' SQLite names a column of a nested join "NAME:1", where the callers look for NAME.
            For Each Column As DataColumn In DataSet.Tables(TableName).Columns
                ' For example, "NAME:1" gives Suffix 4 and is renamed "NAME" unless a NAME column
                ' already exists, in which case it keeps its suffix. A colon at position 0 is
                ' never stripped.
                Dim Suffix As Integer = Column.ColumnName.LastIndexOf(":")
                If Suffix > 0 AndAlso Not DataSet.Tables(TableName).Columns.Contains(Column.ColumnName.Substring(0, Suffix)) Then Column.ColumnName = Column.ColumnName.Substring(0, Suffix)
            Next
            ' The SQL is recorded only after a successful fill, so a failed OpenTable leaves any
            ' earlier entry in place.
            Selects(TableName) = SQL
        Catch ex As Exception
            Throw New Exception("Class cssDI: Sub OpenTable" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub SetColumnAttributes(ByVal TableName As String, ByVal ColumnName As String, ByVal DataSet As DataSet, ByVal ColumnType As eColumnType)
        Try
            Dim Column As DataColumn = DataSet.Tables(TableName).Columns(ColumnName)
            Select Case ColumnType
                Case eColumnType.AutoNumber
                    ' New rows get negative keys until Update stores them and reads the real key.
                    Column.AutoIncrement = True
                    ' Seed -1 and step -1 give new rows the keys -1, -2, -3 and so on, until
                    ' OnRowUpdated writes the stored key.
                    Column.AutoIncrementSeed = -1
                    Column.AutoIncrementStep = -1
                Case eColumnType.Numeric_Integer_NotNull
                    Column.AllowDBNull = False
                    ' The default of 0 lets new rows meet the not-null rule without the caller
                    ' setting this column.
                    Column.DefaultValue = 0
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssDI: Sub SetColumnAttributes" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub Update(ByVal DataSet As DataSet)
        Dim Transaction As SqliteTransaction = Nothing
        Try
            Using Connection As New SqliteConnection(ConnectionString)
                Connection.Open()
                ' One transaction covers every table, so a failure in any table rolls back the
                ' writes to all of them.
                Transaction = Connection.BeginTransaction()
                For Each Table As DataTable In DataSet.Tables
                    ' Tables with no pending changes, and tables that OpenTable did not load, are
                    ' skipped.
                    If Table.GetChanges() Is Nothing OrElse Not Selects.ContainsKey(Table.TableName) Then Continue For
                    Using Adapter As New SqliteDataAdapter(Selects(Table.TableName), Connection)
                        Adapter.SelectCommand.Transaction = Transaction
                        Using Builder As New SqliteCommandBuilder(Adapter)
                            ' With OverwriteChanges the generated WHERE clauses use only the
                            ' primary key, so the SELECT must return the table's key. A row
                            ' changed elsewhere since loading is overwritten, not reported as a
                            ' conflict.
                            Builder.ConflictOption = ConflictOption.OverwriteChanges
                            Adapter.InsertCommand = Builder.GetInsertCommand()
                            Adapter.UpdateCommand = Builder.GetUpdateCommand()
                            Adapter.DeleteCommand = Builder.GetDeleteCommand()
                            For Each Command As DbCommand In New DbCommand() {Adapter.InsertCommand, Adapter.UpdateCommand, Adapter.DeleteCommand}
                                Command.Transaction = Transaction
                            Next
                            AddHandler Adapter.RowUpdated, AddressOf OnRowUpdated
                            ' The row states stay pending until the commit. If the transaction
                            ' rolls back, no row has been marked as saved, and the same DataSet
                            ' can be passed to Update again.
                            Adapter.AcceptChangesDuringUpdate = False
                            Adapter.Update(Table)
                        End Using
                    End Using
                Next
                Transaction.Commit()
            End Using
            ' Runs only after Commit succeeds, and marks every table's changes as accepted.
            DataSet.AcceptChanges()
        Catch ex As Exception
            Try
                ' A failed rollback is ignored, so the original error is the one thrown.
                If Transaction IsNot Nothing Then Transaction.Rollback()
            Catch
            End Try
            Throw New Exception("Class cssDI: Sub Update" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Gives an inserted row the key that SQLite gave its AutoNumber column.
    ''' </summary>
    Private Sub OnRowUpdated(ByVal sender As Object, ByVal e As RowUpdatedEventArgs)
        ' Only inserts that succeeded get their key read back.
        If e.StatementType <> StatementType.Insert OrElse e.Status <> UpdateStatus.Continue Then Exit Sub
        For Each Column As DataColumn In e.Row.Table.Columns
            If Column.AutoIncrement Then
                ' last_insert_rowid on the same connection and transaction returns the rowid of
                ' the row just inserted, for example 17 in place of -1. Every AutoIncrement column
                ' of the row receives it.
                Using Command As New SqliteCommand("SELECT last_insert_rowid()", CType(e.Command.Connection, SqliteConnection), CType(e.Command.Transaction, SqliteTransaction))
                    Dim WasReadOnly As Boolean = Column.ReadOnly
                    ' ReadOnly is lifted only while the key is written and is then restored.
                    Column.ReadOnly = False
                    e.Row(Column) = Command.ExecuteScalar()
                    Column.ReadOnly = WasReadOnly
                End Using
            End If
        Next
    End Sub

    ''' <summary>
    ''' The calls run in this order: QueryConnect, then any number of QueryRun, then QueryCommit or
    ''' QueryRollback, then QueryDisconnect. Connection is assigned before Open, so it can be closed
    ''' even when Open fails.
    ''' </summary>
    Public Sub QueryConnect(ByRef Connection As DbConnection, ByRef Command As DbCommand, ByRef Transaction As DbTransaction)
        Try
            Connection = New SqliteConnection(ConnectionString)
            Connection.Open()
            Transaction = Connection.BeginTransaction()
            Command = Connection.CreateCommand()
            Command.Transaction = Transaction
        Catch ex As Exception
            Throw New Exception("Class cssDI: Sub QueryConnect" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs SQL and throws when it affects fewer rows than RowsExpected (0 accepts none).
    ''' </summary>
    Public Sub QueryRun(ByVal Command As DbCommand, ByVal SQL As String, Optional ByVal RowsExpected As Integer = 1)
        Try
            Command.CommandText = SQL
            ' Only too few rows throws. With RowsExpected 1, an UPDATE that matches 0 rows fails
            ' and one that matches 3 passes, while 0 accepts any count.
            If Command.ExecuteNonQuery() < RowsExpected Then Throw New Exception("No row was affected.")
        Catch ex As Exception
            Throw New Exception("Class cssDI: Sub QueryRun" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub QueryCommit(ByVal Transaction As DbTransaction)
        Try
            Transaction.Commit()
        Catch ex As Exception
            Throw New Exception("Class cssDI: Sub QueryCommit" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub QueryRollback(ByVal Transaction As DbTransaction)
        Try
            ' A Nothing transaction, or one whose Connection is Nothing, is skipped, so this can
            ' be called from any error path.
            If Transaction IsNot Nothing AndAlso Transaction.Connection IsNot Nothing Then Transaction.Rollback()
        Catch ex As Exception
            Throw New Exception("Class cssDI: Sub QueryRollback" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub QueryDisconnect(ByVal Connection As DbConnection, ByVal Command As DbCommand)
        Try
            ' Each object is checked for Nothing, so this also works after a QueryConnect that
            ' failed part way.
            If Command IsNot Nothing Then Command.Dispose()
            If Connection IsNot Nothing Then Connection.Close()
        Catch ex As Exception
            Throw New Exception("Class cssDI: Sub QueryDisconnect" & vbCrLf & ex.Message)
        End Try
    End Sub
End Class
