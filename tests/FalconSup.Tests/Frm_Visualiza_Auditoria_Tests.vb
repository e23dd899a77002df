''' <summary>
''' Opens the audit viewer form against a throwaway schema whose audit table has column comments,
''' then checks what its grid lists and how its filters narrow the list. The constructor rebuilds
''' that schema and two user rows, and shows an owner form that each screen is shown over. Dispose
''' drops the schema and users again. Listed reduces the grid to "action:name" pairs in display
''' order, so each assertion compares a single string.
''' </summary>
Public Class Frm_Visualiza_Auditoria_Tests
    Implements IDisposable

    Private ReadOnly Owner As New Form

    Public Sub New()
        Connect_Test()
        ' Dropping first clears anything left by a run that ended before Dispose, so the CREATE
        ' statements below do not fail on objects that already exist.
        Drop_Fixture()
        Run_Sql("CREATE DATABASE `fxw_audit`",
                "CREATE TABLE `fxw_audit`.`rede` (`id_auditoria` int AUTO_INCREMENT PRIMARY KEY COMMENT 'Auditoria', `dt_auditoria` datetime DEFAULT CURRENT_TIMESTAMP COMMENT 'Data', `ds_auditoria` varchar(10) COMMENT 'Tipo Auditoria', `id` int, `nome` varchar(20) COMMENT 'Nome', `id_usuario` int)",
                "INSERT INTO `fxw_audit`.`rede` (`ds_auditoria`, `id`, `nome`, `id_usuario`) VALUES ('Incluído', 1, 'R1', 901), ('Alterado', 1, 'R1', 902), ('Incluído', 2, 'R2', 902), ('Excluído', 2, 'R2', 901)",
                "INSERT INTO `nss`.`usuarios` (`id`, `nome`) VALUES (901, 'Ana'), (902, 'Bruno')")
        Owner.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Drop_Fixture()
        Owner.Close()
    End Sub

    Private Sub Drop_Fixture()
        Run_Sql("DROP DATABASE IF EXISTS `fxw_audit`", "DELETE FROM `nss`.`usuarios` WHERE `id` IN (901, 902)")
    End Sub

    Private Function Listed(Screen As Frm_Visualiza_Auditoria) As String
        ' The placeholder row for new entries is skipped, so four audit rows give exactly four
        ' pairs.
        Return String.Join(",", Screen.Dgw_Auditoria.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow).Select(Function(R) R.Cells("Tipo Auditoria").Value & ":" & R.Cells("Nome").Value))
    End Function

    <Fact>
    Public Sub Lists_Audit_Rows_Captioned_By_Comments()
        Dim Screen As New Frm_Visualiza_Auditoria("fxw_audit", "rede", 0)
        Screen.Show(Owner)
        ' Headers come from the column comments; id and id_usuario have no comment and keep their
        ' column names.
        Assert.Equal({"Auditoria", "Data", "Tipo Auditoria", "id", "Nome", "id_usuario"}, Screen.Dgw_Auditoria.Columns.Cast(Of DataGridViewColumn).Select(Function(C) C.HeaderText).ToArray)
        Assert.Equal("Incluído:R1,Alterado:R1,Incluído:R2,Excluído:R2", Listed(Screen))
        Screen.Tsp_Barra_Opcoes_Tsb_Fechar.PerformClick()

        ' A third argument of 2 keeps only the audit rows of record id 2, where 0 above listed all
        ' four rows.
        Screen = New Frm_Visualiza_Auditoria("fxw_audit", "rede", 2)
        Screen.Show(Owner)
        Assert.Equal("Incluído:R2,Excluído:R2", Listed(Screen))
        Screen.Close()
    End Sub

    <Fact>
    Public Sub Filters_By_Ticked_Actions_And_Chosen_User()
        Dim Screen As New Frm_Visualiza_Auditoria("fxw_audit", "rede", 0)
        Screen.Show(Owner)
        Screen.Chk_Alter.Checked = False
        Screen.Tsp_Barra_Opcoes_Tsb_Search.PerformClick()
        Assert.Equal("Incluído:R1,Incluído:R2,Excluído:R2", Listed(Screen))

        Screen.Chk_Exclude.Checked = False
        Screen.Chk_Usuario.Checked = True
        ' Ticking the user box is what enables the user list.
        Assert.True(Screen.Cmb_Usuario.Enabled)
        Screen.Cmb_Usuario.SelectedIndex = Screen.Cmb_Usuario.FindStringExact("Bruno")
        Screen.Tsp_Barra_Opcoes_Tsb_Search.PerformClick()
        ' With Alterado and Excluído unticked and user 902 chosen, only the inclusion of R2 is
        ' left.
        Assert.Equal("Incluído:R2", Listed(Screen))
        Screen.Close()
    End Sub

    <Fact>
    Public Sub Lists_Only_Rows_Of_The_Chosen_Period()
        Run_Sql("INSERT INTO `fxw_audit`.`rede` (`dt_auditoria`, `ds_auditoria`, `id`, `nome`) VALUES ('2001-05-10 18:00:00', 'Incluído', 3, 'R3'), ('2001-05-11 00:00:00', 'Alterado', 3, 'R3')")
        Dim Screen As New Frm_Visualiza_Auditoria("fxw_audit", "rede", 3)
        Screen.Show(Owner)
        ' Both new rows lie long before the period the screen opens with, so nothing is listed
        ' until the dates change.
        Assert.Equal("", Listed(Screen))
        Screen.Dtp_Start.Value = New Date(2001, 5, 1)
        Screen.Dtp_Finish.Value = New Date(2001, 5, 10)
        Screen.Tsp_Barra_Opcoes_Tsb_Search.PerformClick()
        ' The finish is the tenth: the 18:00 row on that day is kept and the midnight row that
        ' starts the next day is not, so the whole finish day counts.
        Assert.Equal("Incluído:R3", Listed(Screen))
        Screen.Close()
    End Sub

End Class
