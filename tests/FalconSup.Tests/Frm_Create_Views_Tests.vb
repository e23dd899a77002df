''' <summary>
''' Integration tests for the screen that builds views over falcon_cia tables, joining a table with
''' an extension table whose primary key is also a foreign key to it. The constructor calls Dispose
''' first, then creates fxv_tipo and fxv_tipo_ext with two matching rows; Dispose drops the views,
''' then the extension table before the table it references. View_Columns reads a view's column
''' order from information_schema.
''' </summary>
Public Class Frm_Create_Views_Tests
    Implements IDisposable

    Public Sub New()
        Connect_Test()
        Dispose()
        Run_Sql("CREATE TABLE `falcon_cia`.`fxv_tipo` (`id_fxv_tipo` int NOT NULL PRIMARY KEY, `descricao` varchar(20) NOT NULL, `ativo` tinyint(1) NOT NULL DEFAULT 1)",
                "CREATE TABLE `falcon_cia`.`fxv_tipo_ext` (`id_fxv_tipo` int NOT NULL PRIMARY KEY, `observacao` varchar(20), `id_usuario` int," &
                " CONSTRAINT `fk_fxv_tipo_ext` FOREIGN KEY (`id_fxv_tipo`) REFERENCES `fxv_tipo` (`id_fxv_tipo`))",
                "INSERT INTO `falcon_cia`.`fxv_tipo` VALUES (1, 'Simples', 1), (2, 'Duplo', 1)",
                "INSERT INTO `falcon_cia`.`fxv_tipo_ext` VALUES (1, 'Obs 1', 7), (2, 'Obs 2', 7)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Run_Sql("DROP VIEW IF EXISTS `falcon_cia`.`vw_fxv_tipo`", "DROP VIEW IF EXISTS `falcon_cia`.`vw_fxv_tipo_ext`",
                "DROP TABLE IF EXISTS `falcon_cia`.`fxv_tipo_ext`", "DROP TABLE IF EXISTS `falcon_cia`.`fxv_tipo`")
    End Sub

    ''' <summary>
    ''' View_Name is pasted into the query; the result lists the columns in ordinal order, joined by
    ''' commas.
    ''' </summary>
    Private Function View_Columns(View_Name As String) As String
        Return Scalar("SELECT GROUP_CONCAT(COLUMN_NAME ORDER BY ORDINAL_POSITION) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = 'falcon_cia' AND TABLE_NAME = '" & View_Name & "'")
    End Function

    <Fact>
    Public Sub Create_Joins_Extension_Table_Into_View()
        Dim Screen As New Frm_Create_Views
        Screen.Show()
        Assert.Equal("falcon_cia", Screen.Cbx_Schema_Name.SelectedItem)
        Screen.Tsp_Tools_Bars_Tsb_Tables.PerformClick()
        ' Only fxv_tipo is listed: Tables does not offer the extension table on its own.
        Assert.Equal({"fxv_tipo"}, Screen.Clb_Tables.Items.Cast(Of String).ToArray)
        Screen.Clb_Tables.SetItemChecked(0, True)
        Screen.Tsp_Tools_Bars_Tsb_Create.PerformClick()
        Assert.Equal("", Screen.Txt_Error.Text)
        Screen.Close()

        ' The view holds the base table's columns, then the extension's observacao; the
        ' extension's key and id_usuario are left out, and the definer is views_owner@% rather
        ' than the connected user.
        Assert.Equal("id_fxv_tipo,descricao,ativo,observacao", View_Columns("vw_fxv_tipo"))
        Assert.Equal("Obs 2", Scalar("SELECT `observacao` FROM `falcon_cia`.`vw_fxv_tipo` WHERE `descricao` = 'Duplo'"))
        Assert.Equal("views_owner@%", Scalar("SELECT DEFINER FROM information_schema.VIEWS WHERE TABLE_SCHEMA = 'falcon_cia' AND TABLE_NAME = 'vw_fxv_tipo'"))
    End Sub

    <Fact>
    Public Sub First_Schema_Of_The_List_Loads_Its_Tables()
        Dim Screen As New Frm_Create_Views
        Screen.Show()
        Screen.Cbx_Schema_Name.SelectedIndex = 0
        ' All_Tables checks Chk_Simple and lists as many entries as information_schema.TABLES has
        ' for the schema; Tables unchecks it again.
        Screen.Tsp_Tools_Bars_Tsb_All_Tables.PerformClick()
        Assert.True(Screen.Chk_Simple.Checked)
        Assert.Equal(Scalar("SELECT COUNT(*) FROM information_schema.TABLES WHERE TABLE_SCHEMA = '" & Screen.Cbx_Schema_Name.Text & "'"), CLng(Screen.Clb_Tables.Items.Count))
        Screen.Tsp_Tools_Bars_Tsb_Tables.PerformClick()
        Assert.False(Screen.Chk_Simple.Checked)
        Screen.Close()
    End Sub

    <Fact>
    Public Sub Special_Drops_Repeated_Columns_And_Simple_Keeps_One_Table()
        Dim Screen As New Frm_Create_Views
        Screen.Show()
        ' The extension table repeats `ativo`, after its first column.
        Run_Sql("ALTER TABLE `falcon_cia`.`fxv_tipo_ext` ADD COLUMN `ativo` tinyint(1) NOT NULL DEFAULT 1 AFTER `observacao`")
        ' The screen was opened before the ALTER, so the list is reloaded after it.
        Screen.Tsp_Tools_Bars_Tsb_Tables.PerformClick()
        Screen.Clb_Tables.SetItemChecked(0, True)
        Screen.Chk_Special.Checked = True
        ' In special mode the repeated ativo is dropped, so the view keeps the same columns as
        ' before.
        Screen.Tsp_Tools_Bars_Tsb_Create.PerformClick()
        Assert.Equal("", Screen.Txt_Error.Text)
        Assert.Equal("id_fxv_tipo,descricao,ativo,observacao", View_Columns("vw_fxv_tipo"))

        Screen.Chk_Special.Checked = False
        ' Simple mode builds a view from one table alone: vw_fxv_tipo_ext lists just the
        ' extension's columns in table order.
        Screen.Tsp_Tools_Bars_Tsb_All_Tables.PerformClick()
        Assert.True(Screen.Chk_Simple.Checked)
        Screen.Clb_Tables.SetItemChecked(Screen.Clb_Tables.Items.IndexOf("fxv_tipo_ext"), True)
        Screen.Tsp_Tools_Bars_Tsb_Create.PerformClick()
        Assert.Equal("", Screen.Txt_Error.Text)
        Screen.Close()
        Assert.Equal("id_fxv_tipo,observacao,ativo,id_usuario", View_Columns("vw_fxv_tipo_ext"))
    End Sub

End Class
