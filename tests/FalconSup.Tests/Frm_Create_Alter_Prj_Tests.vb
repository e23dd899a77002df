''' <summary>
''' Integration test of the screen that builds per-project copies, prefixed prj_, of chosen
''' falcon_cia tables. The constructor calls Dispose first to clear leftovers of an interrupted run,
''' then creates fxp_poste with its _del companion and two prj rows, 901 and 902. The test drives
''' the toolbar, checks the copies' columns, numbering and foreign keys with raw SQL, and finally
''' shows that a rebuild fails while another table references a copy.
''' </summary>
Public Class Frm_Create_Alter_Prj_Tests
    Implements IDisposable

    Public Sub New()
        Connect_Test()
        Dispose()
        Run_Sql("CREATE TABLE `falcon_cia`.`fxp_poste` (`id` int NOT NULL AUTO_INCREMENT PRIMARY KEY, `sigla` varchar(10) NOT NULL DEFAULT '', `descricao` varchar(50) NOT NULL, UNIQUE KEY `uk_sigla` (`sigla`))",
                "CREATE TABLE `falcon_cia`.`fxp_poste_del` (`id` int NOT NULL AUTO_INCREMENT PRIMARY KEY, `motivo` varchar(50))",
                "INSERT INTO `falcon_cia`.`fxp_poste` VALUES (1, 'P1', 'Poste 1'), (2, 'P2', 'Poste 2')",
                "INSERT INTO `falcon_cia`.`prj` (`id`, `sigla`, `descricao`) VALUES (901, 'PRJ1', 'Projeto 1'), (902, 'PRJ2', 'Projeto 2')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Drops go child first: fxp_uso references prj_fxp_poste and the _del copy points at the
        ' base copy, so each must go before the table it refers to.
        Run_Sql("DROP TABLE IF EXISTS `falcon_cia`.`fxp_uso`", "DROP TABLE IF EXISTS `falcon_cia`.`prj_fxp_poste_del`", "DROP TABLE IF EXISTS `falcon_cia`.`prj_fxp_poste`",
                "DROP TABLE IF EXISTS `falcon_cia`.`fxp_poste_del`", "DROP TABLE IF EXISTS `falcon_cia`.`fxp_poste`",
                "DELETE FROM `falcon_cia`.`prj` WHERE `id` IN (901, 902)")
    End Sub

    <Fact>
    Public Sub Create_Builds_Project_Copies_Numbered_Per_Project()
        Dim Screen As New Frm_Create_Alter_Prj
        Screen.Show()
        ' The table list is loaded before items can be checked by name.
        Screen.Tsp_Tools_Bars_Tsb_Tables.PerformClick()
        For Each Table_Name In {"fxp_poste", "fxp_poste_del"}
            Screen.Clb_Tables_Name.SetItemChecked(Screen.Clb_Tables_Name.Items.IndexOf(Table_Name), True)
        Next
        Screen.Tsp_Tools_Bars_Tsb_Create.PerformClick()
        Assert.Equal("", Screen.Txt_Erros.Text)
        Screen.Tsp_Tools_Bars_Tsb_Clear_Warnings.PerformClick()
        Assert.Equal("", Screen.Txt_Warning.Text)
        Screen.Tsp_Tools_Bars_Tsb_Closed.PerformClick()
        Assert.True(Screen.IsDisposed)

        ' The copy starts with its own id, then the id_, sg_ and ds_ triple for prj and for
        ' tipo_prj_movto_item, then the same triple for the source table fxp_poste.
        Assert.Equal("id,id_prj,sg_prj,ds_prj,id_tipo_prj_movto_item,sg_tipo_prj_movto_item,ds_tipo_prj_movto_item,id_fxp_poste,sg_fxp_poste,ds_fxp_poste",
                     Scalar("SELECT GROUP_CONCAT(COLUMN_NAME ORDER BY ORDINAL_POSITION) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = 'falcon_cia' AND TABLE_NAME = 'prj_fxp_poste'"))
        Run_Sql("INSERT INTO `falcon_cia`.`prj_fxp_poste` (`id_prj`, `id_fxp_poste`, `sg_fxp_poste`, `ds_fxp_poste`) VALUES (901, 1, 'P1', 'Poste 1')",
                "INSERT INTO `falcon_cia`.`prj_fxp_poste` (`id_prj`, `id_fxp_poste`, `sg_fxp_poste`, `ds_fxp_poste`) VALUES (901, 2, 'P2', 'Poste 2')",
                "INSERT INTO `falcon_cia`.`prj_fxp_poste` (`id_prj`, `id_fxp_poste`, `sg_fxp_poste`, `ds_fxp_poste`) VALUES (902, 1, 'P1', 'Poste 1')",
                "INSERT INTO `falcon_cia`.`prj_fxp_poste` (`id_prj`, `id_fxp_poste`, `sg_fxp_poste`, `ds_fxp_poste`) VALUES (901, 1, 'P1', 'Poste 1')")
        ' Ids count per project: project 901 gets 1, 2 and 3, the repeated pair 901/1 being
        ' accepted as a new row, while 902 starts again at 1.
        Assert.Equal("901:1,901:2,901:3,902:1", Scalar("SELECT GROUP_CONCAT(`id_prj`, ':', `id` ORDER BY `id_prj`, `id`) FROM `falcon_cia`.`prj_fxp_poste`"))

        ' The _del copy points at its base copy; the base copy points at the source rows and at prj.
        Run_Sql("INSERT INTO `falcon_cia`.`prj_fxp_poste_del` (`id_prj`, `id_fxp_poste`, `motivo`) VALUES (902, 1, 'Retirado')")
        ' 1452 is MySQL's error for a child row whose referenced row is missing: pole 99 has no
        ' base copy row for project 902, and project 903 is not in prj; Execute returns False and
        ' leaves the error on the connection.
        Assert.False(Execute("INSERT INTO `falcon_cia`.`prj_fxp_poste_del` (`id_prj`, `id_fxp_poste`) VALUES (902, 99)", False, False))
        Assert.Equal(1452, Adodb_Connection.Errors(0).NativeError)
        Assert.False(Execute("INSERT INTO `falcon_cia`.`prj_fxp_poste` (`id_prj`, `id_fxp_poste`, `sg_fxp_poste`, `ds_fxp_poste`) VALUES (903, 1, 'P1', 'Poste 1')", False, False))
        Assert.Equal(1452, Adodb_Connection.Errors(0).NativeError)

        ' A copy that another table points at cannot be dropped: the log tells the server's reason.
        Run_Sql("CREATE TABLE `falcon_cia`.`fxp_uso` (`id_prj` bigint, CONSTRAINT `fk_fxp_uso` FOREIGN KEY (`id_prj`) REFERENCES `prj_fxp_poste` (`id_prj`))")
        Screen = New Frm_Create_Alter_Prj
        Screen.Show()
        Screen.Tsp_Tools_Bars_Tsb_Tables.PerformClick()
        Screen.Clb_Tables_Name.SetItemChecked(Screen.Clb_Tables_Name.Items.IndexOf("fxp_poste"), True)
        Screen.Tsp_Tools_Bars_Tsb_Create.PerformClick()
        ' The logged line names the step and the table before the server's text.
        Assert.Contains("Error Drop Table Table: prj_fxp_poste - Cannot delete or update a parent row", Screen.Txt_Erros.Text)
        Screen.Close()
    End Sub

End Class
