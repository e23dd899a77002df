''' <summary>
''' Integration tests for the screen that creates audit copies of tables in a matching _audit
''' schema, with triggers that write a row labelled Incluído, Alterado or Desativado, or Excluído
''' for each insert, update or delete. The constructor calls Dispose first, then builds a fresh
''' fxa_cia schema with poste and medidor; Dispose drops both fxa_cia and the fxa_audit schema the
''' screen creates. Open_Screen and Choose_Tables pick a schema and check tables, the toolbar
''' buttons do the work, and Audit_Rows reads the audit rows back as strings.
''' </summary>
Public Class Frm_Create_Tables_Audit_Tests
    Implements IDisposable

    Public Sub New()
        Connect_Test()
        Dispose()
        Run_Sql("CREATE DATABASE `fxa_cia`",
                "CREATE TABLE `fxa_cia`.`poste` (`id` int NOT NULL AUTO_INCREMENT PRIMARY KEY, `codigo` varchar(10) NOT NULL, `descricao` varchar(50) NOT NULL COMMENT 'Descrição', `ativo` tinyint(1) NOT NULL DEFAULT 1, UNIQUE KEY `uk_codigo` (`codigo`))",
                "CREATE TABLE `fxa_cia`.`medidor` (`id` int NOT NULL AUTO_INCREMENT PRIMARY KEY, `numero` varchar(10) NOT NULL, `ctrl_upd` tinyint(1) NOT NULL DEFAULT 0)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Run_Sql("DROP DATABASE IF EXISTS `fxa_cia`", "DROP DATABASE IF EXISTS `fxa_audit`")
    End Sub

    ''' <summary>Shows the screen, selects the schema and lists its tables (all checked), then checks only the given ones.</summary>
    Private Function Open_Screen(Schema_Name As String, ParamArray Tables As String()) As Frm_Create_Tables_Audit
        Dim Screen As New Frm_Create_Tables_Audit
        Screen.Show()
        Return Choose_Tables(Screen, Schema_Name, Tables)
    End Function

    ''' <summary>
    ''' Sets the schema, reloads the list, then checks each item only if it is named in Tables; with
    ''' no names every item ends unchecked.
    ''' </summary>
    Private Function Choose_Tables(Screen As Frm_Create_Tables_Audit, Schema_Name As String, ParamArray Tables As String()) As Frm_Create_Tables_Audit
        Screen.Cbx_Schema_Names.SelectedItem = Schema_Name
        Screen.Tsp_Tools_Bars_Tsb_Tables.PerformClick()
        For I = 0 To Screen.Clb_Tables_Name.Items.Count - 1
            Screen.Clb_Tables_Name.SetItemChecked(I, Tables.Contains(Screen.Clb_Tables_Name.Items(I)))
        Next
        Return Screen
    End Function

    ''' <summary>
    ''' Runs the query through Query_Consult and renders each row as its fields joined by '|', with
    ''' NULL shown as empty text, so NULL and '' look alike.
    ''' </summary>
    Private Function Audit_Rows(Sql As String) As String()
        Dim Rst As New ADODB.Recordset
        Dim Rows As New List(Of String)
        Assert.True(Query_Consult(Sql, Rst))
        Do While Not Rst.EOF
            Rows.Add(String.Join("|", Enumerable.Range(0, Rst.Fields.Count).Select(Function(I) CStr(If(IsDBNull(Rst.Fields(I).Value), "", Rst.Fields(I).Value)))))
            Rst.MoveNext()
        Loop
        Return Rows.ToArray
    End Function

    <Fact>
    Public Sub Create_And_Nullable_Audit_Insert_Deactivate_And_Delete()
        Dim Screen = Open_Screen("fxa_cia", "poste")
        ' Both tables are listed, sorted by name, though only poste is checked.
        Assert.Equal({"medidor", "poste"}, Screen.Clb_Tables_Name.Items.Cast(Of String).ToArray)
        ' Create builds the audit copy and triggers, Nullale runs next, and neither may log an
        ' error.
        Screen.Tsp_Tools_Bars_Tsb_Create.PerformClick()
        Screen.Tsp_Tools_Bars_Tsb_Nullale.PerformClick()
        Assert.Equal("", Screen.Txt_Erros.Text)
        Screen.Close()

        ' One pole is inserted, deactivated and deleted; the Excluído row keeps the row as it was
        ' at delete time, with ativo already 0.
        Run_Sql("INSERT INTO `fxa_cia`.`poste` (`codigo`, `descricao`) VALUES ('P1', 'Poste 1')",
                "UPDATE `fxa_cia`.`poste` SET `ativo` = 0 WHERE `codigo` = 'P1'",
                "DELETE FROM `fxa_cia`.`poste` WHERE `codigo` = 'P1'")
        ' The update row keeps the old value of each changed column and NULL for the others.
        Assert.Equal({"Incluído|P1|1", "Desativado||1", "Excluído|P1|0"}, Audit_Rows("SELECT `ds_auditoria`, `codigo`, `ativo` FROM `fxa_audit`.`poste` ORDER BY `id_auditoria`"))

        ' A table without a primary key gets no audit columns, so it gets no triggers either.
        Run_Sql("CREATE TABLE `fxa_cia`.`nota` (`texto` varchar(10))")
        ' Create still runs for nota, but Txt_Erros reports the trigger step, and the later insert
        ' into nota goes through.
        Screen = Open_Screen("fxa_cia", "nota")
        Screen.Tsp_Tools_Bars_Tsb_Create.PerformClick()
        Assert.Contains("Error Create Triggers: nota", Screen.Txt_Erros.Text)
        Screen.Close()
        Run_Sql("INSERT INTO `fxa_cia`.`nota` VALUES ('N1')")
    End Sub

    <Fact>
    Public Sub Ctrl_Upd_Guard_Skips_Flagged_Updates_And_Filters_Follow_Audit_Copies()
        Dim Screen = Open_Screen("fxa_cia", "medidor")
        Screen.Tsp_Tools_Bars_Tsb_Create.PerformClick()
        Screen.Tsp_Tools_Bars_Tsb_Nullale.PerformClick()
        ' medidor's ctrl_upd column is left out of its audit copy.
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = 'fxa_audit' AND COLUMN_NAME = 'ctrl_upd'"))

        Run_Sql("INSERT INTO `fxa_cia`.`medidor` (`numero`, `ctrl_upd`) VALUES ('M1', 1)",
                "UPDATE `fxa_cia`.`medidor` SET `numero` = 'M2' WHERE `numero` = 'M1'",
                "UPDATE `fxa_cia`.`medidor` SET `ctrl_upd` = 0",
                "UPDATE `fxa_cia`.`medidor` SET `numero` = 'M3'")
        ' Only the last statement, run with ctrl_upd at 0 before and after, leaves a row, holding
        ' the old number M2; the insert and the two updates made while ctrl_upd was 1 leave none.
        Assert.Equal({"Alterado|M2"}, Audit_Rows("SELECT `ds_auditoria`, `numero` FROM `fxa_audit`.`medidor`"))

        Run_Sql("DROP TRIGGER `fxa_cia`.`taua_medidor`")
        ' Recreate_Trigger puts back the dropped update trigger, so all three triggers are listed
        ' by name.
        Screen.Tsp_Tools_Bars_Tsb_Recreate_Trigger.PerformClick()
        Assert.Equal("taia_medidor,taua_medidor,tbda_medidor", Scalar("SELECT GROUP_CONCAT(TRIGGER_NAME ORDER BY TRIGGER_NAME) FROM information_schema.TRIGGERS WHERE TRIGGER_SCHEMA = 'fxa_cia'"))
        Screen.Tsp_Tools_Bars_Tsb_Clear_Warnings.PerformClick()
        Assert.Equal("", Screen.Txt_Warning.Text)

        ' The two boxes filter the list by whether a table already has an audit copy: medidor has
        ' one, poste does not.
        Screen.Chk_Selection_Exists_Tables.Checked = True
        Screen.Tsp_Tools_Bars_Tsb_Tables.PerformClick()
        Assert.Equal({"medidor"}, Screen.Clb_Tables_Name.Items.Cast(Of String).ToArray)
        Screen.Chk_Selection_Not_Exists_Tables.Checked = True
        Screen.Tsp_Tools_Bars_Tsb_Tables.PerformClick()
        Assert.Equal({"poste"}, Screen.Clb_Tables_Name.Items.Cast(Of String).ToArray)

        Screen.Chk_Selection_Exists_Tables.Checked = True
        Screen.Tsp_Tools_Bars_Tsb_Tables.PerformClick()
        ' Clear_Audit on the listed medidor removes its triggers and its audit table, the only
        ' ones in these schemas.
        Screen.Tsp_Tools_Bars_Tsb_Clear_Audit.PerformClick()
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM information_schema.TRIGGERS WHERE TRIGGER_SCHEMA = 'fxa_cia'"))
        Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM information_schema.TABLES WHERE TABLE_SCHEMA = 'fxa_audit'"))
        Screen.Close()
    End Sub

    <Fact>
    Public Sub Adjust_Carries_Type_Change_And_New_Not_Null_Column_Past_Audit_Nulls()
        ' Adjust reads the source columns from the connected schema.
        Run_Sql("DROP TABLE IF EXISTS `falcon_cia`.`fxa_rede`", "DROP TABLE IF EXISTS `falcon_audit`.`fxa_rede`",
                "CREATE TABLE `falcon_cia`.`fxa_rede` (`id` int NOT NULL AUTO_INCREMENT PRIMARY KEY, `nome` varchar(20) NOT NULL, `sigla` varchar(5) NOT NULL DEFAULT '')",
                "INSERT INTO `falcon_cia`.`fxa_rede` (`nome`, `sigla`) VALUES ('R0', 'S0')")
        Try
            ' The screen worked on another schema first; the audit schema follows the one chosen now.
            Dim Screen = Choose_Tables(Open_Screen("fxa_cia"), "falcon_cia", "fxa_rede")
            Screen.Tsp_Tools_Bars_Tsb_Create.PerformClick()
            Screen.Tsp_Tools_Bars_Tsb_Nullale.PerformClick()
            ' The update row holds NULL in the unchanged `sigla`.
            Run_Sql("UPDATE `falcon_cia`.`fxa_rede` SET `nome` = 'R9'",
                    "ALTER TABLE `falcon_cia`.`fxa_rede` MODIFY `sigla` varchar(10) NOT NULL DEFAULT '', ADD COLUMN `fase` varchar(3) NOT NULL COMMENT 'Fase' AFTER `sigla`")
            ' Alter_Table_Audit carries the type change and the new NOT NULL column into an audit
            ' copy that already holds the update row, and Txt_Erros must stay empty.
            Screen.Tsp_Tools_Bars_Tsb_Alter_Table_Audit.PerformClick()
            Assert.Equal("", Screen.Txt_Erros.Text)
            Screen.Close()

            Assert.Equal("varchar(10)", Scalar("SELECT COLUMN_TYPE FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = 'falcon_audit' AND TABLE_NAME = 'fxa_rede' AND COLUMN_NAME = 'sigla'"))
            Run_Sql("INSERT INTO `falcon_cia`.`fxa_rede` (`nome`, `sigla`, `fase`) VALUES ('R1', 'S1', 'ABC')")
            ' The old row keeps its old nome R0 with fase empty, and the new insert is audited
            ' with fase, so the trigger follows the new column.
            Assert.Equal({"Alterado|R0|", "Incluído|R1|ABC"}, Audit_Rows("SELECT `ds_auditoria`, `nome`, `fase` FROM `falcon_audit`.`fxa_rede` ORDER BY `id_auditoria`"))
        Finally
            Run_Sql("DROP TABLE IF EXISTS `falcon_cia`.`fxa_rede`", "DROP TABLE IF EXISTS `falcon_audit`.`fxa_rede`")
        End Try
    End Sub

End Class
