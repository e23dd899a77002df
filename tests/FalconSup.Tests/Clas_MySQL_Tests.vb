''' <summary>
''' Runs the program's database helpers (Query_Consult, Execute, Set_Config and Get_Config,
''' FillDataGrid and the result-message functions) against a live MySQL server through the ADODB
''' layer. xUnit makes a new instance for each test and disposes it afterwards. So each test starts
''' with a freshly created `falcon_sup_test` database holding three `item` rows, and Dispose drops
''' that database. The configuration and error-log tests use the connected schema's own
''' `configuracoes` and `erro` tables. The configuration test deletes its `teste.%` rows before and
''' after it runs.
''' </summary>
Public Class Clas_MySQL_Tests
    Implements IDisposable

    Public Sub New()
        Connect_Test()
        ' Dropping first removes a test database left by an earlier run that stopped before its
        ' Dispose, so the CREATE DATABASE below does not fail.
        Dispose()
        Run_Sql("CREATE DATABASE `falcon_sup_test`",
                "CREATE TABLE `falcon_sup_test`.`item` (`id` int NOT NULL PRIMARY KEY, `descricao` varchar(50), `valor` decimal(10,2), `ativo` tinyint(1))",
                "INSERT INTO `falcon_sup_test`.`item` VALUES (1, 'Poste', 10.5, 1), (2, 'Cabo', NULL, 0), (3, 'Ação', 3, 1)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Run_Sql("DROP DATABASE IF EXISTS `falcon_sup_test`")
    End Sub

    <Fact>
    Public Sub Query_Consult_Reads_Rows_In_Order()
        Dim Rst As New ADODB.Recordset
        Assert.True(Query_Consult("SELECT `id`, `descricao`, `valor`, `ativo` FROM `falcon_sup_test`.`item` ORDER BY `id`", Rst))
        Assert.Equal(ADODB.ObjectStateEnum.adStateOpen, Rst.State)
        Assert.Equal(3, Rst.RecordCount)
        ' Field names are matched without regard to case, so "DESCRICAO" finds the `descricao`
        ' column.
        Assert.Equal("Poste", Rst.Fields("DESCRICAO").Value)
        Assert.Equal(1, CInt(Rst.Fields("ativo").Value))
        Rst.MoveNext()
        ' Row 2 was inserted with NULL in `valor`, which comes back as DBNull rather than Nothing.
        Assert.True(IsDBNull(Rst.Fields("valor").Value))
        Rst.MoveNext()
        Assert.Equal("Ação", Rst.Fields(1).Value)
        Rst.MoveNext()
        Assert.True(Rst.EOF)
    End Sub

    <Fact>
    Public Sub Execute_Returns_Affected_Rows_And_Statements_Without_Rows_Leave_Recordset_Closed()
        Dim Affected As Integer = 0
        Assert.True(Execute("UPDATE `falcon_sup_test`.`item` SET `ativo` = 0 WHERE `ativo` = 1", False, False, Affected))
        ' Rows 1 and 3 were inserted with `ativo` = 1 and row 2 with 0, so the UPDATE touches
        ' exactly 2 rows.
        Assert.Equal(2, Affected)
        Dim Rst As New ADODB.Recordset
        Assert.True(Query_Consult("DELETE FROM `falcon_sup_test`.`item` WHERE `id` = 3", Rst, False, False))
        ' A DELETE returns no columns, so Load never marks the recordset open even though the call
        ' succeeds.
        Assert.Equal(ADODB.ObjectStateEnum.adStateClosed, Rst.State)
        ' A failure that leaves no ADO error (the recordset is already open) still gives False or a message.
        Assert.True(Query_Consult("SELECT 1", Rst, False, False))
        Adodb_Connection.Errors.Clear()
        Assert.False(Query_Consult("SELECT 1", Rst, False, False))
        Assert.StartsWith("Erro na função Consultar", Query_Consult_Result_Message("SELECT 1", Rst))
    End Sub

    <Fact>
    Public Sub Failing_Execute_Is_Logged_In_Erro()
        Dim Before = CLng(Scalar("SELECT COUNT(*) FROM `erro`"))
        Assert.False(Execute("UPDATE `falcon_sup_test`.`nao_existe` SET `x` = 1", False, True))
        ' 1146 is MySQL's error number for a table that does not exist; it reaches Errors through
        ' the connection's failure handling.
        Assert.Equal(1146, Adodb_Connection.Errors(0).NativeError)
        Assert.Equal(Before + 1, CLng(Scalar("SELECT COUNT(*) FROM `erro`")))
    End Sub

    <Fact>
    Public Sub Config_Is_Inserted_Then_Updated_With_Its_Type()
        Run_Sql("DELETE FROM `configuracoes` WHERE `nome` LIKE 'teste.%'")
        ' Traced: the first call inserts value 7 with default 1. The second call changes the value
        ' to 9 but leaves `valor_padrao` at "1", as checked two lines below.
        Set_Config("teste.inteiro", "Número Inteiro", 7, 1, "Teste", 2)
        Assert.Equal(7, Get_Config("teste.inteiro"))
        Set_Config("teste.inteiro", "Número Inteiro", 9, 5, "Teste alterado")
        Assert.Equal(9, Get_Config("teste.inteiro"))
        Assert.Equal("1", Scalar("SELECT `valor_padrao` FROM `configuracoes` WHERE `nome` = 'teste.inteiro'"))
        Set_Config("teste.real", "Número Real", 2.5)
        Assert.Equal(2.5, Get_Config("teste.real"))
        Set_Config("teste.logico", "boolean", "true")
        Assert.Equal(False, Get_Config("teste.logico"))
        ' A name with no row gives back the default passed as the second argument.
        Assert.Equal("padrão", Get_Config("teste.ausente", "padrão"))
        Run_Sql("DELETE FROM `configuracoes` WHERE `nome` LIKE 'teste.%'")
    End Sub

    <Fact>
    Public Sub Result_Message_Names_Error_Code_And_Command()
        Dim Rst As New ADODB.Recordset
        Dim Message = Query_Consult_Result_Message("SELECT * FROM `nao_existe`", Rst)
        Assert.StartsWith("[Erro código: 1146]", Message)
        Assert.Contains("'nao_existe'", Message)
        Assert.EndsWith("][Comando: SELECT * FROM `nao_existe`]", Message)
        ' A query that succeeds yields an empty message.
        Assert.Equal("", Query_Consult_Result_Message("SELECT 1", New ADODB.Recordset))
    End Sub

    <Fact>
    Public Sub FillDataGrid_Shows_Headers_And_Typed_Rows()
        Dim Grid As New DataGridView
        Dim Host As New Form
        Host.Controls.Add(Grid)
        ' The column aliases become the grid's header texts, and the int `id` column is expected
        ' to give the Integer value type.
        FillDataGrid("SELECT `id` 'Código', `descricao` 'Descrição', `valor` 'Valor' FROM `falcon_sup_test`.`item` ORDER BY `id`", Grid)
        Host.Show()
        Assert.Equal({"Código", "Descrição", "Valor"}, Grid.Columns.Cast(Of DataGridViewColumn).Select(Function(C) C.HeaderText).ToArray)
        Assert.Equal(3, Grid.Rows.Cast(Of DataGridViewRow).Count(Function(R) Not R.IsNewRow))
        Assert.Equal(10.5D, CDec(Grid.Rows(0).Cells("Valor").Value))
        Assert.Equal(GetType(Integer), Grid.Columns("Código").ValueType)
        Dim Message = FillDataGridView_Result_Message("SELECT `descricao` FROM `falcon_sup_test`.`item` WHERE `id` = 1", Grid)
        ' Exactly one row matches `id` = 1, so the message ends with the singular "Registro".
        Assert.EndsWith("--> 1 Registro encontrado", Message)
        Host.Close()
    End Sub

    <Fact>
    Public Sub Query_Reconnects_After_Server_Kills_Connection()
        Dim Old_Id = CLng(Scalar("SELECT CONNECTION_ID()"))
        Assert.True(Connect_Update(MySql_Host_Name, MySql_Port_Number, MySql_Schema_Name, MySql_User_Name, MySql_PassWord))
        ' The first connection is killed from a second one, then closed. The Query_Consult below
        ' must reconnect, so CONNECTION_ID differs from Old_Id, which was read before the kill.
        Adodb_Connection_Update.Execute("KILL " & Old_Id)
        Adodb_Connection_Update.Close()
        Dim Rst As New ADODB.Recordset
        Assert.True(Query_Consult("SELECT CONNECTION_ID()", Rst, False, False))
        Assert.NotEqual(Old_Id, CLng(Rst.Fields(0).Value))
    End Sub

End Class
