''' <summary>
''' Checks the start-up path of Mod_Main. Connecting loads the integration schema names and the
''' current user, and the executable version gate compares the stored version with the running one.
''' Each test restores the rows it touches in a Finally block.
''' </summary>
Public Class Mod_Main_Tests

    <Fact>
    Public Sub Start_Loads_Integration_Schemas_And_User()
        Connect_Test()
        ' Two extra users are inserted so the login must be matched by name: root maps to 907, not
        ' 906.
        Run_Sql("INSERT INTO `nss`.`usuarios` (`id`, `nome`) VALUES (906, 'outro'), (907, 'root')")
        Try
            ' Disconnecting first makes Connect_Database perform the whole connection and load.
            Disconnect()
            Assert.True(Mod_Main.Connect_Database())
            Assert.Equal("falcon_cia", Integracao.BD_Falcon)
            Assert.Equal("dda_nss", Integracao.BD_Dda_Nss)
            Assert.Equal("falcon_audit", Integracao.BD_Audit_Nss)
            Assert.Equal("root", Usuario.Login)
            Assert.Equal(907, Usuario.Id)
            Assert.StartsWith("907_", Usuario.Identify)
        Finally
            Run_Sql("DELETE FROM `nss`.`usuarios` WHERE `id` IN (906, 907)")
        End Try
    End Sub

    <Fact>
    Public Sub Version_Gate_Refuses_Newer_Database_And_Records_Older_Or_Missing_Version()
        Connect_Test()
        Dim Count_Sql = "SELECT COUNT(*) FROM `configuracoes` WHERE `nome` = 'sistema.versaoExecutavel'"
        Try
            Run_Sql("UPDATE `configuracoes` SET `valor` = '9.0.0.0' WHERE `nome` = 'sistema.versaoExecutavel'")
            Dim Result As Boolean = True
            ' A stored version newer than the executable shows one message and is refused.
            Assert.Single(Close_Dialogs(Sub() Result = Validate_Version_Executable()))
            Assert.False(Result)

            Run_Sql("UPDATE `configuracoes` SET `valor` = '0.9.0.0' WHERE `nome` = 'sistema.versaoExecutavel'")
            Assert.True(Validate_Version_Executable())
            ' An older stored version is accepted and overwritten with the running ProductVersion.
            Assert.Equal(Application.ProductVersion, Scalar("SELECT `valor` FROM `configuracoes` WHERE `nome` = 'sistema.versaoExecutavel'"))

            Run_Sql("DELETE FROM `configuracoes` WHERE `nome` = 'sistema.versaoExecutavel'")
            ' With the row missing, the gate inserts it and accepts; the second call finds that
            ' single row and still accepts.
            Assert.True(Validate_Version_Executable())
            Assert.Equal(1L, Scalar(Count_Sql))
            Assert.True(Validate_Version_Executable())
        Finally
            Run_Sql("DELETE FROM `configuracoes` WHERE `nome` = 'sistema.versaoExecutavel'",
                    "INSERT INTO `configuracoes` (`nome`, `tipo`, `valor`, `valor_padrao`, `descricao`) VALUES ('sistema.versaoExecutavel', 'String', '1.0.0.0', '0', 'Versão do Executável')")
        End Try
    End Sub

End Class
