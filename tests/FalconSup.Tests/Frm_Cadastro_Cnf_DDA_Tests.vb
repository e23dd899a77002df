''' <summary>
''' Integration tests for the screen that links a table of the main schema to a table of the dda_nss
''' schema through rows of falcon_cia.cnf_dda, driven by keyboard shortcuts, toolbar clicks and
''' status bar events over a live MySQL connection. The constructor connects and rebuilds the
''' fxd_leitura fixture with its 'Leituras' comment, removing any link rows for it; Dispose removes
''' the trigger one test adds, then the link rows, then the fixture. Each test opens the screen over
''' the shown Owner form and checks the database through Link.
''' </summary>
Public Class Frm_Cadastro_Cnf_DDA_Tests
    Implements IDisposable

    Private ReadOnly Owner As New Form

    Public Sub New()
        Connect_Test()
        Run_Sql("DROP TABLE IF EXISTS `dda_nss`.`fxd_leitura`",
                "CREATE TABLE `dda_nss`.`fxd_leitura` (`id` int PRIMARY KEY) COMMENT 'Leituras'",
                "DELETE FROM `falcon_cia`.`cnf_dda` WHERE `table_name_dda` = 'fxd_leitura'")
        Owner.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Run_Sql("DROP TRIGGER IF EXISTS `falcon_cia`.`fxd_recusa_exclusao`", "DELETE FROM `falcon_cia`.`cnf_dda` WHERE `table_name_dda` = 'fxd_leitura'", "DROP TABLE IF EXISTS `dda_nss`.`fxd_leitura`")
        Owner.Close()
    End Sub

    ''' <summary>
    ''' Reads one expression from the fxd_leitura link row; Column is pasted into the SELECT, so
    ''' callers pass quoted names or expressions, and the result is Nothing once the row is gone.
    ''' </summary>
    Private Function Link(Column As String) As Object
        Return Scalar("SELECT " & Column & " FROM `falcon_cia`.`cnf_dda` WHERE `table_name_dda` = 'fxd_leitura'")
    End Function

    <Fact>
    Public Sub Links_Tables_Then_Deactivates_Activates_And_Deletes()
        Dim Screen As New Frm_Cadastro_Cnf_DDA()
        Screen.Show(Owner)
        ' Unlike the search dialog, this screen leaves its owner enabled.
        Assert.True(Owner.Enabled)
        Select_Row(Screen.Dwg_Table_Name, "Tabela", "configuracoes")
        Select_Row(Screen.Dwg_Table_Name_DDA, "Tabela", "fxd_leitura")
        Screen.Dtp_Vigencia.Value = New Date(2026, 3, 1)
        ' Ctrl+A stores the link from the two grid selections: both table comments, the vigencia
        ' date, ativo 1 and the connected user land in the row, along with a timestamp.
        Raise(Screen, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.A))
        Assert.Equal("configuracoes|Configurações|Leituras|2026-03-01|1|root", Link("CONCAT_WS('|', `table_name`, `table_comment`, `table_comment_dda`, `vigencia`, `ativo`, `ds_usuario`)"))
        Assert.NotNull(Link("`data_hora_usuario`"))

        Dim Id = Link("`id`")
        ' Ctrl+D, Ctrl+V and Ctrl+E act on the selected row of Dwg_Cnf_DDA, so it is selected
        ' again before each: deactivate sets ativo to 0, activate sets it back to 1, delete
        ' removes the row, and Escape closes the screen.
        Select_Row(Screen.Dwg_Cnf_DDA, "Código", Id)
        Raise(Screen, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.D))
        Assert.Equal(0, CInt(Link("`ativo`")))
        Select_Row(Screen.Dwg_Cnf_DDA, "Código", Id)
        Raise(Screen, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.V))
        Assert.Equal(1, CInt(Link("`ativo`")))
        Select_Row(Screen.Dwg_Cnf_DDA, "Código", Id)
        Raise(Screen, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.E))
        Assert.Null(Link("`id`"))
        Raise(Screen, "OnKeyDown", New KeyEventArgs(Keys.Escape))
        Assert.True(Screen.IsDisposed)
    End Sub

    <Fact>
    Public Sub Status_Bar_Double_Click_Shows_Audit_Of_Links()
        ' The audit table is built by hand with one 'Excluído' row, and the Finally drops it even
        ' when an assertion fails.
        Run_Sql("DROP TABLE IF EXISTS `falcon_audit`.`cnf_dda`",
                "CREATE TABLE `falcon_audit`.`cnf_dda` (`id_auditoria` int AUTO_INCREMENT PRIMARY KEY, `dt_auditoria` datetime DEFAULT CURRENT_TIMESTAMP, `ds_auditoria` varchar(10), `id` int, `table_name_dda` varchar(64))",
                "INSERT INTO `falcon_audit`.`cnf_dda` (`ds_auditoria`, `id`, `table_name_dda`) VALUES ('Excluído', 5, 'fxd_leitura')")
        Try
            Dim Screen As New Frm_Cadastro_Cnf_DDA()
            Screen.Show(Owner)
            ' Close_Dialogs runs the double-click and maps each dialog it meets to a value;
            ' exactly one audit viewer, showing that row's ds_auditoria, is expected.
            Dim Shown = Close_Dialogs(Sub() Raise(Screen.Sts_Barra_Situacao, "OnDoubleClick", EventArgs.Empty),
                                      Function(Dialog) CStr(DirectCast(Dialog, Frm_Visualiza_Auditoria).Dgw_Auditoria.Rows(0).Cells("ds_auditoria").Value))
            Assert.Equal({"Excluído"}, Shown.ToArray)
            Screen.Close()
        Finally
            Run_Sql("DROP TABLE IF EXISTS `falcon_audit`.`cnf_dda`")
        End Try
    End Sub

    <Fact>
    Public Sub Missing_Choice_Is_Told_And_Nothing_Is_Written()
        ' An existing link for fxd_leitura lets the row count prove that a failed save adds
        ' nothing.
        Run_Sql("INSERT INTO `falcon_cia`.`cnf_dda` (`table_name`, `table_name_dda`, `ativo`) VALUES ('prj', 'fxd_leitura', 1)")
        Dim Screen As New Frm_Cadastro_Cnf_DDA()
        Screen.Show(Owner)
        Select_Row(Screen.Dwg_Table_Name, "Tabela", "empresa")
        Screen.Dwg_Table_Name_DDA.ClearSelection()
        ' Saving with no DDA table selected raises two messages and writes no row.
        Dim Messages = Close_Dialogs(Sub() Screen.Tsp_Barra_Opcoes_Tsb_Salvar.PerformClick())
        Assert.Equal(2, Messages.Count)
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM `falcon_cia`.`cnf_dda` WHERE `table_name_dda` = 'fxd_leitura'"))
        Screen.Dwg_Cnf_DDA.ClearSelection()
        ' Deactivating with no row selected gives one message and leaves ativo at 1.
        Assert.Single(Close_Dialogs(Sub() Screen.Tsp_Barra_Opcoes_Tsb_Desativar.PerformClick()))
        Assert.Equal(1, CInt(Link("`ativo`")))

        ' A delete the server refuses is told, and the link stays.
        Run_Sql("CREATE TRIGGER `falcon_cia`.`fxd_recusa_exclusao` BEFORE DELETE ON `falcon_cia`.`cnf_dda` FOR EACH ROW SIGNAL SQLSTATE '45000' SET MESSAGE_TEXT = 'Exclusão recusada'")
        Select_Row(Screen.Dwg_Cnf_DDA, "Código", Link("`id`"))
        ' The refused delete shows "Erro: " followed by the server's message text, and the row is
        ' still there.
        Assert.Equal({"Erro: Exclusão recusada"}, Close_Dialogs(Sub() Screen.Tsp_Barra_Opcoes_Tsb_Excluir.PerformClick()).ToArray)
        Assert.NotNull(Link("`id`"))
        Screen.Close()
    End Sub

End Class
