''' <summary>
''' Covers the configuration, versioned-script, scheduler, proxy, error-log and tracking helpers.
''' The constructor and Dispose both call Drop_Fixture, which switches the event scheduler off and
''' removes the scratch database, the job event and the stored database version, so every test
''' starts from the same state. Write_Script places a script beside the tested assembly, split into
''' blocks marked BEG #n and END that each write into `{medicao}`. The tests set
''' Integracao.BD_Medicao first, and the rows then appear in the scratch database.
''' </summary>
Public Class Settings_And_Log_Tests
    Implements IDisposable

    Public Sub New()
        Connect_Test()
        Drop_Fixture()
        Run_Sql("CREATE DATABASE `fxu_medicao`")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Drop_Fixture()
    End Sub

    Private Sub Drop_Fixture()
        ' The scheduler is switched off here too, so a test that turned it on does not leave it
        ' running.
        Set_Status_Event_Scheduler("OFF")
        Run_Sql("DROP DATABASE IF EXISTS `fxu_medicao`", "DROP EVENT IF EXISTS `falcon_cia`.`job_fxu_db_v3`",
                "DELETE FROM `configuracoes` WHERE `nome` = 'sistema.versaoBancoDados'")
    End Sub

    Private Sub Write_Script(Name As String)
        ' A blank line follows block 1 but not block 2, and the statement in block 2 spans two
        ' lines.
        IO.File.WriteAllText(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Clas_Main).Assembly.Location), Name),
            "--- BEG #1" & vbCrLf & "CREATE TABLE `{medicao}`.`v1` (`id` int);" & vbCrLf & "--- END" & vbCrLf & vbCrLf &
            "--- BEG #2" & vbCrLf & "INSERT INTO `{medicao}`.`v1`" & vbCrLf & "VALUES (2);" & vbCrLf & "--- END" & vbCrLf &
            "--- BEG #3" & vbCrLf & "INSERT INTO `{medicao}`.`v1` VALUES (3);" & vbCrLf & "--- END" & vbCrLf)
    End Sub

    <Fact>
    Public Sub Script_Update_Runs_Newer_Blocks_Once_And_Records_Version()
        Integracao.BD_Medicao = "fxu_medicao"
        Write_Script("fxu_update.sql")
        ' With the version at 1, only blocks 2 and 3 are newer, so block 1, which creates the
        ' table, is skipped.
        Set_Config("sistema.versaoBancoDados", "Número Inteiro", 1)
        ' Block 2 fails while its table is missing: the version stays, and block 3 waits for it.
        Assert.False(Update_Version_Database("fxu_update.sql", "fxu"))
        Assert.Equal(1, Get_Config("sistema.versaoBancoDados"))
        Run_Sql("CREATE TABLE `fxu_medicao`.`v1` (`id` int)")
        ' Once the table exists, both pending blocks run in order and the version becomes 3.
        Assert.True(Update_Version_Database("fxu_update.sql", "fxu"))
        Assert.Equal(3, Get_Config("sistema.versaoBancoDados"))
        Assert.Equal("2,3", Scalar("SELECT GROUP_CONCAT(`id` ORDER BY `id`) FROM `fxu_medicao`.`v1`"))
        ' A third run finds nothing newer, returns False and inserts no rows.
        Assert.False(Update_Version_Database("fxu_update.sql", "fxu"))
        Assert.Equal(2L, Scalar("SELECT COUNT(*) FROM `fxu_medicao`.`v1`"))
    End Sub

    <Fact>
    Public Sub Script_Update_Keeps_Accented_Text()
        Integracao.BD_Medicao = "fxu_medicao"
        IO.File.WriteAllText(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Clas_Main).Assembly.Location), "fxu_acento.sql"),
            "--- BEG #1" & vbCrLf & "CREATE TABLE `{medicao}`.`v2` AS SELECT 'medição' `nome`;" & vbCrLf & "--- END" & vbCrLf)
        ' The accented word has to survive reading the file and sending it to the server.
        Assert.True(Update_Version_Database("fxu_acento.sql", "fxu"))
        Assert.Equal("medição", Scalar("SELECT `nome` FROM `fxu_medicao`.`v2`"))
    End Sub

    <Fact>
    Public Sub Script_Blocks_Become_Events_While_Scheduler_Runs()
        Integracao.BD_Medicao = "fxu_medicao"
        Write_Script("fxu_update.sql")
        ' At version 2, only block 3 is pending.
        Set_Config("sistema.versaoBancoDados", "Número Inteiro", 2)
        Set_Status_Event_Scheduler("OFF")
        Assert.False(Get_Status_Event_Scheduler())
        Set_Status_Event_Scheduler("ON")
        Assert.True(Get_Status_Event_Scheduler())
        Assert.False(IsValid_Job_Runnnig("job_fxu_db_v3"))
        ' With the scheduler on, the pending block becomes an event: prefix FXU and block 3 give
        ' the lower-case name job_fxu_db_v3, and the version is recorded at once.
        Assert.True(Update_Version_Database("fxu_update.sql", "FXU"))
        Assert.True(IsValid_Job_Runnnig("job_fxu_db_v3"))
        Assert.Equal(3, Get_Config("sistema.versaoBancoDados"))
    End Sub

    <Fact>
    Public Sub Version_Check_Is_Skipped_For_Admin_And_While_Initializing()
        Dim Login = Usuario.Login
        Try
            Run_Sql("UPDATE `configuracoes` SET `valor` = '9.0.0.0' WHERE `nome` = 'sistema.versaoExecutavel'")
            Usuario.Login = "Admin"
            Assert.True(IsValid_Version_Executable())
            Usuario.Login = "operador"
            Process_Intialize = True
            ' Setting Process_Intialize to True also skips the check for another login.
            Assert.True(IsValid_Version_Executable())
            Process_Intialize = False
            ' With neither condition, one message is shown and the check fails.
            Assert.Single(Close_Dialogs(Sub() Assert.False(IsValid_Version_Executable())))
        Finally
            ' The login and the flag are shared state, so they are restored even when an assertion
            ' fails.
            Usuario.Login = Login
            Process_Intialize = False
            Run_Sql("UPDATE `configuracoes` SET `valor` = '1.0.0.0' WHERE `nome` = 'sistema.versaoExecutavel'")
        End Try
    End Sub

    <Fact>
    Public Sub Proxy_Settings_Round_Trip_Through_Registry()
        Set_Proxy_Host_Name("proxy.local")
        Set_Proxy_Port_Number("3128")
        Set_Proxy_User_Name("usuario")
        Set_Proxy_Password("senha")
        Set_Proxy_Status(True)
        Assert.Equal("proxy.local", Get_Proxy_Host_Name())
        Assert.Equal("3128", Get_Proxy_Port_Number())
        Assert.Equal("usuario", Get_Proxy_User_Name())
        Assert.Equal("senha", Get_Proxy_Password())
        ' The ProxyPassword value under HKEY_CURRENT_USER is not stored as the text that was
        ' given.
        Assert.NotEqual("senha", My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\New Service System\" & System_Name & "\Proxy", "ProxyPassword", ""))
        Assert.True(Get_Proxy_Status())
        Set_Proxy_Status(False)
        Assert.False(Get_Proxy_Status())
    End Sub

    <Fact>
    Public Sub Errors_Are_Logged_Locally_And_Online()
        ' The online server (the shipped stand-in) refuses the first error's row; the next one still reaches it.
        Run_Sql("ALTER TABLE `error_log_db`.`erro` ADD CONSTRAINT `fx_recusa` CHECK (`descricao` <> 'Falha recusada')")
        Try
            ' The first call meets the added constraint on the online table; the assertions below
            ' depend only on the second error.
            Record_Errors("Falha recusada", "SELECT 'x'")
            Record_Errors("Falha de teste", "SELECT 'x'")
            ' The local row records the login and the SQL, while the online row records the
            ' system, the company and the version.
            Assert.Equal("root|SELECT 'x'", Scalar("SELECT CONCAT_WS('|', `login_usuario`, `sql`) FROM `erro` WHERE `descricao` = 'Falha de teste'"))
            Assert.Equal("FalconSup|Companhia|1.0.0.0", Scalar("SELECT CONCAT_WS('|', `sistema`, `nome_empresa`, `versao`) FROM `error_log_db`.`erro` WHERE `descricao` = 'Falha de teste'"))
        Finally
            ' The constraint is dropped before the test rows are deleted from both logs.
            Run_Sql("ALTER TABLE `error_log_db`.`erro` DROP CONSTRAINT `fx_recusa`", "DELETE FROM `erro` WHERE `descricao` LIKE 'Falha %'", "DELETE FROM `error_log_db`.`erro` WHERE `descricao` LIKE 'Falha %'")
        End Try
    End Sub

    <Fact>
    Public Sub Tracking_Row_Is_Written_And_Finish_Drops_User_Temporary_Objects()
        Dim Before = CLng(Scalar("SELECT COUNT(*) FROM `rastreamento` WHERE `login_usuario` = 'root'"))
        GravaRastreamento("Abriu a tela")
        Assert.Equal(Before + 1, CLng(Scalar("SELECT COUNT(*) FROM `rastreamento` WHERE `login_usuario` = 'root'")))
        ' The stored description is not the plain text that was passed.
        Assert.NotEqual("Abriu a tela", Scalar("SELECT CAST(`descricao` AS CHAR) FROM `rastreamento` ORDER BY `id` DESC LIMIT 1"))

        ' Finish_Operations is expected to remove these tmp_ and vw_ objects named with
        ' Usuario.Identify.
        Run_Sql("CREATE TABLE `tmp_" & Usuario.Identify & "` (`id` int)", "CREATE VIEW `vw_" & Usuario.Identify & "` AS SELECT 1 `id`")
        Finish_Operations()
        ' No such table or view remains in falcon_cia.
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM information_schema.TABLES WHERE TABLE_SCHEMA = 'falcon_cia' AND TABLE_NAME IN ('tmp_" & Usuario.Identify & "', 'vw_" & Usuario.Identify & "')"))
    End Sub

End Class
