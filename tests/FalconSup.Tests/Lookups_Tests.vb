''' <summary>
''' Checks the schema-metadata, lookup and combo-box helpers against small tables built for the run.
''' The constructor calls Dispose first to remove leftovers. It then creates a tipo/poste pair
''' joined by a foreign key, with a table comment and a column comment, search settings for
''' fxl_poste spread over several schemas, a system row with prefix fxl, and a second pair of keyed
''' tables in nss. Dispose drops every object the constructor made.
''' </summary>
Public Class Lookups_Tests
    Implements IDisposable

    Public Sub New()
        Connect_Test()
        Dispose()
        Run_Sql("CREATE TABLE `falcon_cia`.`tipo` (`id_tipo` int PRIMARY KEY, `descricao` varchar(20) COMMENT 'Descrição') COMMENT 'Tipos de poste'",
                "CREATE TABLE `falcon_cia`.`poste` (`id` int AUTO_INCREMENT PRIMARY KEY, `id_tipo` int, `altura` decimal(6,2), `dt_cadastro` datetime," &
                " CONSTRAINT `fk_poste_tipo` FOREIGN KEY (`id_tipo`) REFERENCES `tipo` (`id_tipo`))",
                "INSERT INTO `falcon_cia`.`tipo` VALUES (1, 'Concreto'), (2, 'Madeira'), (3, NULL)",
                "INSERT INTO `falcon_cia`.`poste` (`id_tipo`, `altura`) VALUES (1, 10.5), (1, 12), (2, 9)",
                "DELETE FROM `search_setting` WHERE `table_name` = 'fxl_poste'",
                "INSERT INTO `search_setting` (`schema_name`, `table_name`, `column_name`, `column_friend`, `order`) VALUES" &
                " ('fxl', 'fxl_poste', 'altura', 'Altura', 2), ('fxl_cia', 'fxl_poste', 'id', 'Código', 1), ('fxl_cia', 'fxl_poste', 'dt_cadastro', 'Cadastro', 3), ('outro', 'fxl_poste', 'x', 'X', 0)",
                "INSERT INTO `nss`.`sistemas` (`id`, `prefixo_tabelas`) VALUES (901, 'fxl')",
                "CREATE TABLE `nss`.`fxl_tipo` (`id_tipo` int PRIMARY KEY)",
                "CREATE TABLE `nss`.`fxl_poste` (`id` int PRIMARY KEY, `id_tipo` int, CONSTRAINT `fk_fxl_poste_tipo` FOREIGN KEY (`id_tipo`) REFERENCES `fxl_tipo` (`id_tipo`))",
                "INSERT INTO `nss`.`fxl_tipo` VALUES (1), (2)", "INSERT INTO `nss`.`fxl_poste` VALUES (1, 2)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Run_Sql("DROP TABLE IF EXISTS `falcon_cia`.`poste`", "DROP TABLE IF EXISTS `falcon_cia`.`tipo`", "DELETE FROM `search_setting` WHERE `table_name` = 'fxl_poste'", "DELETE FROM `nss`.`sistemas` WHERE `id` = 901",
                "DROP TABLE IF EXISTS `nss`.`fxl_poste`", "DROP TABLE IF EXISTS `nss`.`fxl_tipo`")
    End Sub

    <Fact>
    Public Sub Metadata_Dependency_And_Value_Lookups()
        Assert.Equal("decimal", Get_Data_Type("poste", "altura", "falcon_cia"))
        ' A column that does not exist yields "varchar" rather than an empty string.
        Assert.Equal("varchar", Get_Data_Type("poste", "nao_existe", "falcon_cia"))
        Assert.Equal("Tipos de poste", Mod_Hand.Get_Table_Comment("tipo", "falcon_cia"))
        Assert.Equal("Descrição", Get_Column_Comment("tipo", "descricao", "falcon_cia"))
        ' The foreign key fk_poste_tipo links poste.id_tipo to tipo, and the outgoing and incoming
        ' dependency lookups below both rely on it.
        Assert.Equal("tipo", Get_Table_Dependency("poste", "id_tipo", "falcon_cia"))
        Assert.Equal("tipo", Get_All_Table_Dependency("vw_poste", "falcon_cia", True))
        Assert.Equal("poste", Get_All_Table_In_Dependency("tipo", "falcon_cia"))
        ' In these tables only tipo is referenced by another table; the test expects True for tipo
        ' and False for poste.
        Assert.True(Valid_Table_Dependency("tipo", "falcon_cia"))
        Assert.False(Valid_Table_Dependency("poste", "falcon_cia"))
        Assert.True(Valid_Column_Table_Dependency("poste", "id_tipo", "falcon_cia"))
        Assert.True(Valid_Exist_Column_Name("falcon_cia", "poste", "altura"))

        Assert.Equal("Madeira", Get_Value_Field_Table("`descricao`", "`tipo`", "`id_tipo` = 2", "", "falcon_cia"))
        ' tipo 3 has a NULL description, so the fourth argument "-" comes back instead.
        Assert.Equal("-", Get_Value_Field_Table("`descricao`", "`tipo`", "`id_tipo` = 3", "-", "falcon_cia"))
        ' Sorted by id_tipo and joined with ";", the list leaves out the NULL description of tipo
        ' 3 and gives two names.
        Assert.Equal("Concreto;Madeira", Get_Values_Field_Table("`descricao`", "`tipo`", "", "", "falcon_cia", True, ";", "`id_tipo`"))
        ' Two poste rows have id_tipo 1, and the count comes back as a Double.
        Assert.Equal(2.0, Get_Count_Registry_Table("poste", "`id_tipo` = 1", "falcon_cia"))
        Assert.False(Count_Registry_Table("poste", "`id_tipo` = 3", "falcon_cia"))
        ' The table list and the criterion go into the query as written, so aliases and a join
        ' condition work.
        Assert.True(Valid_Registry_Table("`p`.`id`", "poste `p`,tipo `t`", "`p`.`id_tipo` = `t`.`id_tipo` AND `t`.`descricao` = 'Madeira'", "falcon_cia"))
        Run_Sql("INSERT INTO `falcon_cia`.`poste` (`id_tipo`) VALUES (2)")
        ' The constructor inserted three poste rows, so this fourth insert takes id 4.
        Assert.Equal(4.0, Get_Last_Insert_ID("poste", "falcon_cia"))
    End Sub

    <Fact>
    Public Sub Search_Settings_Read_Schema_And_Its_Prefix_In_Order()
        ' Rows for schema fxl_cia and for its prefix fxl both count, sorted by the order column:
        ' id (1), altura (2), dt_cadastro (3). The row for schema outro is left out.
        Assert.Equal("id,altura,dt_cadastro", Get_Search_Setting_Split_Values_Table_Name("fxl_poste", P_Search_Setting_Column_Name, False, "fxl_cia"))
        ' With the third argument True, the test expects Cadastro to be dropped from the friendly
        ' names.
        Assert.Equal("Código,Altura", Get_Search_Setting_Split_Values_Table_Name("fxl_poste", P_Search_Setting_Column_Friend, True, "fxl_cia"))
        ' semprefixo matches no settings row, so the result is empty.
        Assert.Equal("", Get_Search_Setting_Split_Values_Table_Name("fxl_poste", P_Search_Setting_Column_Name, False, "semprefixo"))
        Assert.Equal("fxl", Get_Schema_Name_Prefix("fxl_cia"))
    End Sub

    <Fact>
    Public Sub Main_Class_Lookups()
        Assert.True(VerificaRegistroTabela("`id`", "`falcon_cia`.`poste`", "`id_tipo` = 2"))
        ' tipo 1 is referenced by two poste rows and tipo 3 by none; passing {"poste"} as the
        ' fourth argument makes the check ignore that table, so it returns False.
        Assert.True(Verifica_Registro_Em_Uso("falcon_cia", "tipo", 1))
        Assert.False(Verifica_Registro_Em_Uso("falcon_cia", "tipo", 3))
        Assert.False(Verifica_Registro_Em_Uso("falcon_cia", "tipo", 1, {"poste"}))
        ' In nss, fxl_poste row 1 points at fxl_tipo 2. An empty result from Close_Dialogs shows
        ' that the check ran without showing any dialog.
        Assert.Empty(Close_Dialogs(Sub() Assert.True(Verifica_Registro_Em_Uso("nss", "fxl_tipo", 2))))
        Assert.Equal("Concreto", GetValorCampoTabela("`descricao`", "`falcon_cia`.`tipo`", "`id_tipo` = 1"))
        Assert.Equal("nada", GetValorCampoTabela("`descricao`", "`falcon_cia`.`tipo`", "`id_tipo` = 3", "nada"))
        Assert.Equal("Tipos de poste", Clas_Main.Get_Table_Comment("`tipo`", "falcon_cia"))
        Assert.Equal("int", GetDataTypeColumnName("poste", "id_tipo", "falcon_cia"))
        Assert.True(VerificaSeExisteTabela("poste", "falcon_cia"))
        ' poste exists only in falcon_cia, so the nss lookup fails, while the call without a
        ' schema is expected to find it.
        Assert.False(VerificaSeExisteTabela("poste", "nss"))
        Assert.True(VerificaSeExisteTabela("poste"))
        ' The id comes from the nss.sistemas row whose prefixo_tabelas is fxl.
        Assert.Equal(901, Get_Id_System("fxl"))
        Assert.Equal(New Date(2000, 1, 1) < Get_Date_Hour_MySQL(), True)

        Dim Header = Get_Report_Header("Relatório", "Sub", "Frm_Teste")
        Assert.Equal("Companhia|Relatório|Frm_Teste", Header.Fields("razao_social").Value & "|" & Header.Fields("titulo_relatorio").Value & "|" & Header.Fields("tela").Value)

        Dim Combo As New ComboBox
        ' Rows with a NULL description are excluded and the rest are sorted DESC, which puts
        ' Madeira before Concreto.
        Load_Table_ComboBox_DDS(Combo, "`tipo`", "`id_tipo`", "`descricao`", "`descricao` IS NOT NULL", "`descricao`", "DESC", "`falcon_cia`", True, "`descricao`", "Concreto")
        Assert.Equal({"Madeira", "Concreto"}, Combo.Items.Cast(Of Object).Select(Function(I) I.ToString).ToArray)
        ' Both expected values belong to Concreto (id_tipo 1), the row named by the last argument,
        ' not to Madeira, the first listed item.
        Assert.Equal(1, Get_Value_Clas_ComboBox_DDS(Combo, 0))
        Assert.Equal("Concreto", Get_Value_Clas_ComboBox_DDS(Combo, 1))
    End Sub

    <Fact>
    Public Sub ValidarCampo_Escapes_Text_And_Defaults_Nulls_By_Type()
        Dim Rst As New ADODB.Recordset
        Assert.True(Query_Consult("SELECT 'O''Brien' `texto`, CAST(NULL AS CHAR(5)) `nulo_texto`, CAST(NULL AS DATETIME) `nulo_data`, CAST(NULL AS SIGNED) `nulo_numero`, 7 `numero`", Rst))
        ' The apostrophe is escaped with a backslash.
        Assert.Equal("O\'Brien", ValidarCampo(Rst.Fields("texto")))
        Assert.Equal("", ValidarCampo(Rst.Fields("nulo_texto")))
        Assert.Equal("", ValidarCampo(Rst.Fields("nulo_data")))
        ' Nulls get a default by column type: text and datetime give an empty string, a number
        ' gives "0", and a second argument replaces that default.
        Assert.Equal("0", ValidarCampo(Rst.Fields("nulo_numero")))
        Assert.Equal("x", ValidarCampo(Rst.Fields("nulo_numero"), "x"))
        ' A non-null integer comes back as a Long, not as text.
        Assert.Equal(7L, ValidarCampo(Rst.Fields("numero")))
    End Sub

End Class
