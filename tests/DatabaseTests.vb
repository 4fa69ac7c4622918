Imports Database_Interface

''' <summary>cssDI on a copy of the seed database, called as the forms call it.</summary>
Public Class DatabaseTests

    ''' <summary>
    ''' The field initialisers run in declaration order, so FreshDatabase sets DataDirectory before
    ''' the cssDI below is built with a connection string that uses it. The test framework builds a
    ''' new instance for each test, so each test works on its own copy of the database.
    ''' </summary>
    Private ReadOnly Database As String = FreshDatabase()
    Private ReadOnly DI As New cssDI("Data Source=|DataDirectory|Software.db")

    <Fact>
    Public Sub OpensAJoinUnderTheNamesTheFormsUse()
        Dim ds As New DataSet
        ' The joined query is filled under the table name T008_ALARMES, the name the forms look it
        ' up by, and the seed gives 192 joined rows.
        DI.OpenTable("T008_ALARMES", "SELECT T008_ALARMES.*, T009_CRITICIDADE.* FROM T009_CRITICIDADE INNER JOIN (T007_ANUNCIADORES INNER JOIN T008_ALARMES ON (T007_ANUNCIADORES.T007_I_CODIGO = T008_ALARMES.T007_I_CODIGO) AND (T007_ANUNCIADORES.T006_I_CODIGO = T008_ALARMES.T006_I_CODIGO)) ON T009_CRITICIDADE.T009_I_CODIGO = T008_ALARMES.T009_I_CODIGO", ds)
        Dim Table As DataTable = ds.Tables("T008_ALARMES")
        Assert.Equal(192, Table.Rows.Count)
        ' The joined table has no key of its own, so a two-column key is set here for Rows.Find to
        ' work on.
        Table.PrimaryKey = {Table.Columns("T007_I_CODIGO"), Table.Columns("T008_I_CODIGO")}
        ' The key values are passed as Byte, matching the column types that the assert expects
        ' these columns to have.
        Assert.Equal("AL07", Table.Rows.Find(New Object() {CByte(2), CByte(7)})("T008_S_DESCRICAO_CURTA"))
    End Sub

    <Fact>
    Public Sub UpdateWritesInsertsEditsAndDeletesAndSkipsJoins()
        Dim ds As New DataSet
        ' A join under a plain name goes into the same DataSet, so the single Update below has to
        ' pass over it while it writes the other two tables.
        DI.OpenTable("LITERAIS", "SELECT T002_S_NOME AS NOME FROM T001_FORMULARIOS INNER JOIN T002_LITERAIS ON T001_FORMULARIOS.T001_I_CODIGO = T002_LITERAIS.T001_I_CODIGO", ds)
        DI.OpenTable("T011_CONFIGURACOES", "SELECT * FROM T011_CONFIGURACOES", ds)
        DI.SetColumnAttributes("T011_CONFIGURACOES", "T011_I_CODIGO", ds, cssDI.eColumnType.AutoNumber)
        DI.OpenTable("T007_ANUNCIADORES", "SELECT * FROM T007_ANUNCIADORES ORDER BY T007_I_CODIGO", ds)

        ' Nothing for the AutoNumber column lets the column supply the key, which is negative
        ' until the row is saved.
        Dim Added As DataRow = ds.Tables("T011_CONFIGURACOES").Rows.Add(Nothing, "Nova", False, False, "Admin", "0")
        Assert.True(CInt(Added("T011_I_CODIGO")) < 0)
        ds.Tables("T007_ANUNCIADORES").Rows(0)("T007_S_NOME") = "Casa de bombas"
        ds.Tables("T007_ANUNCIADORES").Rows(1).Delete()
        ' One call writes the insert, the edit and the delete across every table of the DataSet.
        DI.Update(ds)

        ' After the write, the negative placeholder holds the database's key as a Long, and the
        ' row's changes are accepted.
        Assert.Equal(2L, Added("T011_I_CODIGO"))
        Assert.Equal(DataRowState.Unchanged, Added.RowState)
        Assert.Equal("Nova", Query(Database, "SELECT T011_S_COMPANY FROM T011_CONFIGURACOES WHERE T011_I_CODIGO = 2").Rows(0)(0))
        Dim Announcers As DataTable = Query(Database, "SELECT T007_S_NOME FROM T007_ANUNCIADORES")
        ' The seed holds two announcers, as the rollback check in QueriesCommitOrRollBack counts,
        ' so the delete leaves one row, and that row carries the edit.
        Assert.Equal(1, Announcers.Rows.Count)
        Assert.Equal("Casa de bombas", Announcers.Rows(0)(0))
    End Sub

    <Fact>
    Public Sub AFailingUpdateThrowsAndWritesNothing()
        Dim ds As New DataSet
        DI.OpenTable("T007_ANUNCIADORES", "SELECT * FROM T007_ANUNCIADORES", ds)
        ds.Tables("T007_ANUNCIADORES").Rows(0)("T007_S_NOME") = "Alterado"
        ' A second announcer 1 on interface 1 breaks the table's key.
        ds.Tables("T007_ANUNCIADORES").Rows.Add(1, 1, "Repetido", "", "", True)
        ' The message names the class and method that failed. The edited row 0 is checked next to
        ' show that nothing was written, not even the valid edit.
        Assert.Contains("Class cssDI: Sub Update", Assert.ThrowsAny(Of Exception)(Sub() DI.Update(ds)).Message)
        Assert.Equal("Anunciador 01", Query(Database, "SELECT T007_S_NOME FROM T007_ANUNCIADORES WHERE T007_I_CODIGO = 1").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub QueriesCommitOrRollBack()
        Dim Connection As Common.DbConnection = Nothing
        Dim Command As Common.DbCommand = Nothing
        Dim Transaction As Common.DbTransaction = Nothing
        ' Connection, Command and Transaction are filled in through the ByRef arguments, and the
        ' later calls take them from there.
        DI.QueryConnect(Connection, Command, Transaction)
        DI.QueryRun(Command, "DELETE FROM T007_ANUNCIADORES WHERE T007_I_CODIGO = 2")
        DI.QueryRollback(Transaction)
        DI.QueryDisconnect(Connection, Command)
        ' After the rollback, both seed announcers are still there.
        Assert.Equal(2, Query(Database, "SELECT * FROM T007_ANUNCIADORES").Rows.Count)

        DI.QueryConnect(Connection, Command, Transaction)
        ' An update that matches no row is treated as a failure. The 0 passed on the next line
        ' accepts a statement that may touch no rows.
        Assert.ThrowsAny(Of Exception)(Sub() DI.QueryRun(Command, "UPDATE T005_USUARIOS SET T005_S_SENHA = 'x' WHERE T005_S_LOGIN = 'nobody'"))
        DI.QueryRun(Command, "DELETE FROM T010_HISTORICO", 0)
        DI.QueryRun(Command, "DELETE FROM T007_ANUNCIADORES WHERE T007_I_CODIGO = 2")
        ' The commit still writes the later delete, even though an earlier statement in the same
        ' transaction threw.
        DI.QueryCommit(Transaction)
        DI.QueryDisconnect(Connection, Command)
        Assert.Equal(1, Query(Database, "SELECT * FROM T007_ANUNCIADORES").Rows.Count)

        ' Calls with Nothing must return without throwing.
        DI.QueryRollback(Nothing)
        DI.QueryDisconnect(Nothing, Nothing)
    End Sub

End Class
