''' <summary>
''' Builds, for each table the user checks, a companion table named prj_&lt;table&gt; in the
''' Integracao.BD_Falcon MySQL schema, and logs each step to a warning box and failures to an error
''' box. Load_Tables fills the checklist from information_schema. The Create button runs
''' Process_Selection_Create, which first drops every old prj copy and then rebuilds each one
''' through Process_Create. Process_Create copies the table, drops its secondary indexes, swaps the
''' primary key for (id, id_prj) plus project columns, renames the sigla/descricao/instalacao
''' columns, adds foreign keys and adds a per-project id trigger, in that order. Every step catches
''' its own errors, so one failure does not stop the later steps or the other tables.
''' </summary>
Public Class Frm_Create_Alter_Prj

    ''' <summary>
    ''' Prepends the message so the newest entry is at the top. Only "[OK]." gets no newline, so it
    ''' joins the front of the previous line: "Create Table Prj.\n..." becomes "[OK].Create Table
    ''' Prj.\n...". The Refresh call repaints the box during the long synchronous run.
    ''' </summary>
    Private Sub Set_Msg_Warning(Value As String)
        With Txt_Warning
            .Text = Value & IIf(Value <> "[OK].", vbNewLine, "") & .Text
            .Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Same prepend rule as Set_Msg_Warning, but writes to the error box, which keeps only
    ''' failures.
    ''' </summary>
    Private Sub Set_Msg_Warning_Erros(Value As String)
        With Txt_Erros
            .Text = Value & IIf(Value <> "[OK].", vbNewLine, "") & .Text
            .Refresh()
        End With
    End Sub

    ''' <summary>
    ''' When the form is shown with an owner, it takes the owner's icon. Without an owner it keeps
    ''' its own icon.
    ''' </summary>
    Private Sub Frm_Create_Alter_Prj_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not Me.Owner Is Nothing Then
            Me.Icon = Me.Owner.Icon
        End If
    End Sub

    Private Sub Tsp_Tools_Bars_Tsb_Tables_Click(sender As Object, e As EventArgs) Handles Tsp_Tools_Bars_Tsb_Tables.Click
        Load_Tables()
    End Sub

    ''' <summary>
    ''' Clears the checklist first, so a failed or empty query leaves the list empty. Names are
    ''' added in the query's ascending order, and Process_Selection_Create depends on that order.
    ''' </summary>
    Private Sub Load_Tables()
        Dim Cont As Integer = 0
        Dim Table_Name As String = String.Empty
        Dim Sql As String = String.Empty
        Dim Rst As New ADODB.Recordset
        Try
            With Clb_Tables_Name
                .Items.Clear()
                .SuspendLayout()
                ' Lists only base tables (views are excluded) of the working schema, sorted by
                ' name. Sorting puts a table such as "pedido" before "pedido_del" and
                ' "pedido_dlo".
                Sql = "SELECT `t1`.TABLE_NAME FROM " & MySql_Information_Schema & "." & MySql_Schema_Tables & " `t1` " & vbNewLine & _
                      "WHERE `t1`.TABLE_SCHEMA = '" & Integracao.BD_Falcon & "' " & vbNewLine & _
                      "AND `t1`.TABLE_TYPE = 'BASE TABLE' " & vbNewLine & _
                      "ORDER BY `t1`.TABLE_NAME ASC"
                If Query_Consult(Sql, Rst, True, True) Then
                    With Rst
                        If .State = ADODB.ObjectStateEnum.adStateOpen Then
                            ' When no rows come back, the count label keeps its earlier text.
                            If .RecordCount > 0 Then
                                Do Until .EOF
                                    ' A NULL name becomes an empty item instead of raising an
                                    ' error on conversion.
                                    Table_Name = IIf(IsDBNull(.Fields("TABLE_NAME").Value), "", .Fields("TABLE_NAME").Value)
                                    Clb_Tables_Name.Items.Add(Table_Name)
                                    Cont = Cont + 1
                                    .MoveNext()
                                Loop
                                Lbl_Count_Tables.Text = "Count: " & Cont
                            End If
                            .Close()
                        End If
                    End With
                End If
                .ResumeLayout()
            End With
        Catch ex As Exception
            ' The most recent ADO connection error is preferred over the .NET message, because it
            ' carries the MySQL server's description.
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    MessageBox.Show("Erro: " & .Errors(.Errors.Count - 1).Description, Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("Erro: " & ex.Message, Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End With
        Finally
            ' Releases the recordset reference. The recordset is closed above only when it was
            ' opened.
            Rst = Nothing
        End Try

    End Sub

    Private Sub Tsp_Tools_Bars_Tsb_Create_Click(sender As Object, e As EventArgs) Handles Tsp_Tools_Bars_Tsb_Create.Click
        ' Disabling the list and the button stops the checked items from changing, and stops a
        ' second run starting, while the synchronous process runs.
        Clb_Tables_Name.Enabled = False
        Tsp_Tools_Bars_Tsb_Create.Enabled = False

        ' Each run starts with an empty warning log. The error log keeps entries from earlier runs
        ' until Clear Warnings is used.
        Txt_Warning.Clear()
        Set_Msg_Warning("Initialize process create tables prj.")

        Process_Selection_Create()

        ' Each step catches its own exceptions, so this line is reached even when some tables
        ' failed. Those failures are listed in Txt_Erros.
        Set_Msg_Warning("Tables prj create success.")

        Set_Msg_Warning("Finish prj.")

        Clb_Tables_Name.Enabled = True
        Tsp_Tools_Bars_Tsb_Create.Enabled = True
    End Sub

    ''' <summary>
    ''' Works in two passes over the checked items. The first pass drops every existing prj copy.
    ''' The second rebuilds each copy in list order, which is alphabetical, so prj_pedido exists
    ''' before prj_pedido_dlo adds its foreign key to it.
    ''' </summary>
    Private Sub Process_Selection_Create()
        With Clb_Tables_Name

            ' Before each pass, Progress_Bars is called with 0 and the checked count. Inside each
            ' pass it is called with 1 and 0 once per item.
            Set_Msg_Warning("Clear Table Prj.")
            Progress_Bars(Sts_Status_Bars_Tssp_Progress_Bars, Sts_Status_Bars_Tssl_Percentage, Sts_Status_Bars_Tssl_Information, 0, .CheckedItems.Count)
            For Cont As Integer = 0 To .CheckedItems.Count - 1
                Progress_Bars(Sts_Status_Bars_Tssp_Progress_Bars, Sts_Status_Bars_Tssl_Percentage, Sts_Status_Bars_Tssl_Information, 1, 0)
                Set_Msg_Warning("Table Name: " & .CheckedItems(Cont).ToString)
                Drop_Table(.CheckedItems(Cont).ToString)
            Next

            Set_Msg_Warning("===========================================")

            Progress_Bars(Sts_Status_Bars_Tssp_Progress_Bars, Sts_Status_Bars_Tssl_Percentage, Sts_Status_Bars_Tssl_Information, 0, .CheckedItems.Count)
            For Cont As Integer = 0 To .CheckedItems.Count - 1
                Progress_Bars(Sts_Status_Bars_Tssp_Progress_Bars, Sts_Status_Bars_Tssl_Percentage, Sts_Status_Bars_Tssl_Information, 1, 0)
                Process_Create(.CheckedItems(Cont).ToString)
                Set_Msg_Warning("===========================================")
            Next

        End With
    End Sub

    Private Sub Drop_Table(Table_Name As String)
        Dim Sql As String = String.Empty

        Try

            If Not Table_Name.Contains("_dlo") OrElse Not Table_Name.Contains("_del") Then
                ' Drops the _del and _dlo copies before prj_<name>, because their foreign keys
                ' point at prj_<name> and would block dropping it. For "pedido" the order is
                ' prj_pedido_del, prj_pedido_dlo, prj_pedido. IF EXISTS makes missing tables a
                ' no-op.
                Sql = "DROP TABLE IF EXISTS `" & Integracao.BD_Falcon & "`.`prj_" & Table_Name & "_del`;"
                Adodb_Connection.Execute(Sql)

                Sql = "DROP TABLE IF EXISTS `" & Integracao.BD_Falcon & "`.`prj_" & Table_Name & "_dlo`;"
                Adodb_Connection.Execute(Sql)

                Sql = "DROP TABLE IF EXISTS `" & Integracao.BD_Falcon & "`.`prj_" & Table_Name & "`;"
                Adodb_Connection.Execute(Sql)
            End If

            ' Logged only when all three drops succeed. A failed drop jumps to the handler, and
            ' the drops after it are skipped.
            Set_Msg_Warning("[OK].")
        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Set_Msg_Warning_Erros("Error Drop Table Table: " & "prj_" & Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Set_Msg_Warning("Error: " & ex.Message)
                    Set_Msg_Warning_Erros("Error Drop Table Table: " & "prj_" & Table_Name & " - " & ex.Message)
                End If
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Runs the build steps for one table, in an order the later steps rely on. Each step reports
    ''' to the log by itself, so an error in one step is logged there and the next step still runs.
    ''' </summary>
    Private Sub Process_Create(Table_Name As String)
        Dim Column_Name As String = String.Empty
        Dim Column_Default As String = String.Empty
        Dim Is_Null As Boolean = False
        Dim Column_Type As String = String.Empty
        Dim Column_Key As String = String.Empty
        Dim Constraint As String = String.Empty
        Dim Column_Comment As String = String.Empty
        Dim Pk As Boolean = False
        ' Reads column metadata from the source table, not the prj copy, so the names seen here
        ' are the original ones.
        Dim Sql As String = "SELECT * FROM " & MySql_Information_Schema & "." & MySql_Schema_Columns & " WHERE TABLE_SCHEMA = '" & Integracao.BD_Falcon & "'   AND TABLE_NAME = '" & Table_Name & "'"
        Dim Rst As New ADODB.Recordset
        Try

            ' The first status line for the table. Each step below adds its own "[OK]." or error
            ' line on top of it.
            Set_Msg_Warning("Table Name: " & Table_Name)

            Set_Msg_Warning("Create Table Prj.")
            'Criando o prj.
            Create_Table_Prj(Table_Name)

            Set_Msg_Warning("Drop Index.")
            'Deletar as chaves estrangeiras
            Drop_Index(Table_Name)

            Set_Msg_Warning("Alter Keys.")
            'Copiar a tabela e transformar as primary keys em chave estrageira e criar as chaves id, id_prj, sg_prj, ds_prj, id_tipo_prj_movto_item, 
            'sg_tipo_prj_movto_item e ds_tipo_prj_movto_item
            If Query_Consult(Sql, Rst, True, True) Then
                ' Only an opened recordset is read and closed. When Query_Consult returns False,
                ' nothing in this block runs and the method moves on to the column renames.
                With Rst
                    If .State = ADODB.ObjectStateEnum.adStateOpen Then
                        If .RecordCount > 0 Then
                            Do While Not .EOF
                                Column_Name = IIf(IsDBNull(.Fields("COLUMN_NAME").Value), "", .Fields("COLUMN_NAME").Value)
                                ' A NULL default is stored as the text "NULL".
                                ' Alter_Create_Primary_Key treats that text as "emit no DEFAULT
                                ' clause".
                                Column_Default = IIf(IsDBNull(.Fields("COLUMN_DEFAULT").Value), "NULL", .Fields("COLUMN_DEFAULT").Value)
                                ' A NULL IS_NULLABLE is treated as "YES", so the column is treated
                                ' as nullable.
                                Is_Null = IIf(IsDBNull(.Fields("IS_NULLABLE").Value), "YES", .Fields("IS_NULLABLE").Value) = "YES"
                                Column_Type = IIf(IsDBNull(.Fields("COLUMN_TYPE").Value), "", .Fields("COLUMN_TYPE").Value)
                                Column_Key = IIf(IsDBNull(.Fields("COLUMN_KEY").Value), "", .Fields("COLUMN_KEY").Value)
                                Column_Comment = IIf(IsDBNull(.Fields("COLUMN_COMMENT").Value), "", .Fields("COLUMN_COMMENT").Value)
                                Constraint = Get_Value_Field_Table("CONSTRAINT_NAME", "KEY_COLUMN_USAGE", "TABLE_SCHEMA = '" & Integracao.BD_Falcon & "' AND TABLE_NAME = '" & Table_Name & "' AND COLUMN_NAME = '" & Column_Name & "'", "", MySql_Information_Schema, True, False)

                                ' Only one primary-key column is converted. After the first PRI
                                ' column, MoveLast followed by MoveNext reaches EOF and ends the
                                ' loop. For a composite key, the other key columns keep their
                                ' names.
                                If Column_Key = "PRI" And Not Pk Then
                                    Alter_Create_Primary_Key(Table_Name, Column_Name, Column_Type, Column_Comment, Is_Null, Column_Default)
                                    Pk = True
                                    .MoveLast()
                                End If
                                .MoveNext()
                            Loop
                        End If
                        .Close()
                    End If
                End With
            End If
            ' Runs after the key change, so it sees the seven added columns when it reads ordinal
            ' positions.
            Set_Msg_Warning("Alter Columns")
            Alter_Column_Table_References(Table_Name)
            'Criar as constraints
            Set_Msg_Warning("Add Constraint")
            Create_Constraint(Table_Name)

            'Criar as triggers
            Set_Msg_Warning("Add Trigger")
            Create_Trigger(Table_Name)
        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Set_Msg_Warning_Erros("Error Process Create: " & Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Set_Msg_Warning("Erro: " & ex.Message)
                    Set_Msg_Warning_Erros("Error Process Create: " & Table_Name & " - " & ex.Message)
                End If
            End With
        Finally
            Rst = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' CREATE TABLE ... LIKE copies the column definitions and indexes of the source table, but not
    ''' its foreign keys. It fails if prj_&lt;table&gt; already exists, which is why Drop_Table runs
    ''' in an earlier pass.
    ''' </summary>
    Private Sub Create_Table_Prj(Table_Name As String)
        Dim Sql As String = "CREATE TABLE `" & Integracao.BD_Falcon & "`.`prj_" & Table_Name & "` " & _
              "LIKE `" & Integracao.BD_Falcon & "`.`" & Table_Name & "`;"
        Try
            ' Runs first in Process_Create, because every later step alters prj_<table>.
            Adodb_Connection.Execute(Sql)

            Set_Msg_Warning("[OK].")
        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Set_Msg_Warning_Erros("Error Create Table Prj: " & Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Set_Msg_Warning("Error: " & ex.Message)
                    Set_Msg_Warning_Erros("Error Create Table Prj: " & Table_Name & " - " & ex.Message)
                End If
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Drops every secondary index that LIKE copied onto the prj table, so Alter_Create_Primary_Key
    ''' starts from the primary key and any idx_id... indexes alone.
    ''' </summary>
    Private Sub Drop_Index(Table_Name As String)
        Dim Name_Key As String = String.Empty
        ' InnoDB names a table "schema/table" in INNODB_SYS_TABLES. The internal TABLE_ID found
        ' here selects the indexes below. When no row is found, the default 0 is passed on.
        Dim Id_Table As Double = Get_Value_Field_Table("`TABLE_ID`", "INNODB_SYS_TABLES", "`NAME` = '" & Integracao.BD_Falcon & "/" & "prj" & "_" & Table_Name & "'", 0, MySql_Information_Schema, False, False)
        ' Keeps PRIMARY, which Alter_Create_Primary_Key removes itself, and any index whose name
        ' matches LIKE 'idx_id%'. In LIKE the underscore matches any single character.
        Dim Sql As String = "SELECT `NAME` " & vbNewLine & _
              "FROM " & MySql_Information_Schema & ".INNODB_SYS_INDEXES" & vbNewLine & _
              "WHERE `TABLE_ID` = " & Id_Table & " " & vbNewLine & _
              "AND `NAME` <> 'PRIMARY' " & vbNewLine & _
              "AND `NAME` NOT LIKE 'idx_id%'"
        Dim Rst As New ADODB.Recordset
        Try
            If Query_Consult(Sql, Rst, True, True) Then
                With Rst
                    If .State = ADODB.ObjectStateEnum.adStateOpen Then
                        If .RecordCount > 0 Then
                            Do While Not .EOF
                                Name_Key = IIf(IsDBNull(.Fields("NAME").Value), "", .Fields("NAME").Value)
                                If Name_Key.Trim.Length > 0 Then
                                    ' Each index gets its own statement. An error leaves the
                                    ' remaining indexes in place and goes straight to the handler.
                                    Sql = "ALTER TABLE " & Integracao.BD_Falcon & ".`" & "prj" & "_" & Table_Name & "` " & "DROP INDEX `" & Name_Key & "`;"
                                    Adodb_Connection.Execute(Sql)
                                End If
                                .MoveNext()
                            Loop
                        End If
                        .Close()
                    End If
                End With
            End If
        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Set_Msg_Warning_Erros("Error Drop Key Index: " & "prj_" & Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Set_Msg_Warning("Error: " & ex.Message)
                    Set_Msg_Warning_Erros("Error Drop Key Index: " & "prj_" & Table_Name & " - " & ex.Message)
                End If
            End With
        Finally
            Rst = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Makes three ALTERs, in order: rename the key column and drop the primary key; add the
    ''' project columns and the new (id, id_prj) key; index the renamed column. The second ALTER
    ''' needs the name "id" free, so it must follow the first.
    ''' </summary>
    Private Sub Alter_Create_Primary_Key(Table_Name As String, Column_Name As String, Data_Type As String, Column_Comment As String, Value_Null As Boolean, Value_Default As String)
        Dim Sql As String = String.Empty
        Try
            Set_Msg_Warning("Alter Primary Keys.")
            ' New name = column + "_" + table, with _dlo and _del removed. Column "id" of
            ' "pedido_dlo" becomes "id_pedido", the column Create_Constraint links to prj_pedido.
            ' NOT NULL and DEFAULT mirror the source column. An empty default becomes '', and the
            ' "NULL" text adds no DEFAULT clause.
            Sql = "ALTER TABLE `" & Integracao.BD_Falcon & "`.`" & "prj" & "_" & Table_Name & "`" & vbNewLine & _
                  " CHANGE COLUMN `" & Column_Name & "` `" & Column_Name & "_" & Table_Name.Replace("_dlo", "").Replace("_del", "") & "` " & Data_Type & _
                  IIf(Value_Null = False, " NOT NULL", "") & _
                  IIf(Value_Null = False And Value_Default <> "NULL", " DEFAULT " & IIf(Value_Default.Trim.Length = 0, "''", Value_Default), "") & " " & _
                  IIf(Column_Comment.Trim.Length > 0, "COMMENT '" & Set_String_MySql(Column_Comment) & "'", "") & ","

            ' The primary key is dropped in the same statement as the rename, so the old key never
            ' stays on the renamed column.
            Sql = Sql & vbNewLine & _
                  " DROP PRIMARY KEY;"
            Adodb_Connection.Execute(Sql)

            ' id is AUTO_INCREMENT and is the first column of the new key (id, id_prj). MySQL
            ' needs an AUTO_INCREMENT column to lead an index. The composite key lets the same id
            ' repeat in different projects.
            Sql = "ALTER TABLE `" & Integracao.BD_Falcon & "`.`" & "prj" & "_" & Table_Name & "`" & vbNewLine & _
                  " ADD COLUMN `id` bigint(1) NOT NULL AUTO_INCREMENT COMMENT 'Código de relacionamento' FIRST," & vbNewLine & _
                  " ADD COLUMN `id_prj` bigint(1) NOT NULL DEFAULT 0 COMMENT 'Código do projeto' AFTER `id`," & vbNewLine & _
                  " ADD COLUMN `sg_prj` varchar(50) NOT NULL DEFAULT '' COMMENT 'Número de controle do projeto' AFTER `id_prj`," & vbNewLine & _
                  " ADD COLUMN `ds_prj` varchar(255) NOT NULL DEFAULT '' COMMENT 'Descritivo livre do projeto' AFTER `sg_prj`," & vbNewLine & _
                  " ADD COLUMN `id_tipo_prj_movto_item` bigint(1) DEFAULT NULL COMMENT 'Código do tipo de movimento do item no projeto' AFTER `ds_prj`," & vbNewLine & _
                  " ADD COLUMN `sg_tipo_prj_movto_item` char(3) DEFAULT NULL COMMENT 'Sigla do tipo de movimento do item no projeto' AFTER `id_tipo_prj_movto_item`," & vbNewLine & _
                  " ADD COLUMN `ds_tipo_prj_movto_item` varchar(255) DEFAULT NULL COMMENT 'Descrição do tipo de movimento do item no projeto' AFTER `sg_tipo_prj_movto_item`," & vbNewLine & _
                  " ADD PRIMARY KEY (`id`,`id_prj`)," & vbNewLine & _
                  " ADD INDEX `idx_id_prj` (`id_prj`)," & vbNewLine & _
                  " ADD INDEX `idx_id_tipo_prj_movto_item` (`id_tipo_prj_movto_item`);"
            Adodb_Connection.Execute(Sql)

            ' The renamed old key column gets its own index, idx_<new name>, because dropping the
            ' primary key removed its index.
            Sql = "ALTER TABLE `" & Integracao.BD_Falcon & "`.`" & "prj" & "_" & Table_Name & "`" & vbNewLine & _
                  " ADD INDEX `idx_" & Column_Name & "_" & Table_Name.Replace("_dlo", "").Replace("_del", "") & "` (`" & Column_Name & "_" & Table_Name.Replace("_dlo", "").Replace("_del", "") & "`);"

            Adodb_Connection.Execute(Sql)

            Set_Msg_Warning("[OK].")
        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Set_Msg_Warning_Erros("Error Alter Primary Keys: " & Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Set_Msg_Warning("Error: " & ex.Message)
                    Set_Msg_Warning_Erros("Error Alter Primary Keys: " & Table_Name & " - " & ex.Message)
                End If
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Renames the columns of the prj copy named sigla, descricao or instalacao, using the full
    ''' table name. For "pedido_dlo", "sigla" becomes "sg_pedido_dlo" and "descricao" becomes
    ''' "ds_pedido_dlo". All renames go into one ALTER.
    ''' </summary>
    Private Sub Alter_Column_Table_References(Table_Name As String)
        Dim SQL As String = String.Empty
        Dim Sql_Condition As String = String.Empty
        Dim Rst As New ADODB.Recordset
        Dim Columns_Names As String = String.Empty
        Dim Column_After As String = String.Empty
        Dim Column_Name As String = String.Empty
        Dim Ordinal_Position As Integer = 0
        Dim Column_Default As String = String.Empty
        Dim Is_Null As Boolean = False
        Dim Column_Type As String = String.Empty
        Dim Column_Comment As String = String.Empty

        Try
            'Procura as colunas que tem que alterar
            Columns_Names = Columns_Names & IIf(Columns_Names.Trim.Length > 0, ",", "") & "'" & "sigla" & "'"
            ' Builds the quoted IN list 'sigla','descricao','instalacao'. The length check below
            ' is met whenever this list is non-empty.
            Columns_Names = Columns_Names & IIf(Columns_Names.Trim.Length > 0, ",", "") & "'" & "descricao" & "'"
            Columns_Names = Columns_Names & IIf(Columns_Names.Trim.Length > 0, ",", "") & "'" & "instalacao" & "'"
            If Columns_Names.Trim.Length > 0 Then
                ' Queries prj_<table> and not the source table, so ordinal positions already
                ' include the seven columns added earlier.
                Sql_Condition = "SELECT * " & vbNewLine & _
                                    "FROM " & MySql_Information_Schema & "." & MySql_Schema_Columns & " " & vbNewLine & _
                                    "WHERE TABLE_SCHEMA = '" & Integracao.BD_Falcon & "' " & vbNewLine & _
                                    "AND TABLE_NAME = 'prj_" & Table_Name & "' " & vbNewLine & _
                                    "AND COLUMN_NAME IN(" & Columns_Names & ")"

                If Query_Consult(Sql_Condition, Rst, True, True) Then
                    With Rst
                        If .State = ADODB.ObjectStateEnum.adStateOpen Then
                            If .RecordCount > 0 Then
                                Do While Not .EOF
                                    Column_Name = IIf(IsDBNull(.Fields("COLUMN_NAME").Value), "", .Fields("COLUMN_NAME").Value)
                                    Ordinal_Position = IIf(IsDBNull(.Fields("ORDINAL_POSITION").Value), 0, .Fields("ORDINAL_POSITION").Value)
                                    Column_Default = IIf(IsDBNull(.Fields("COLUMN_DEFAULT").Value), "NULL", .Fields("COLUMN_DEFAULT").Value)
                                    Is_Null = IIf(IsDBNull(.Fields("IS_NULLABLE").Value), "YES", .Fields("IS_NULLABLE").Value) = "YES"
                                    Column_Type = IIf(IsDBNull(.Fields("COLUMN_TYPE").Value), "", .Fields("COLUMN_TYPE").Value)
                                    Column_Comment = IIf(IsDBNull(.Fields("COLUMN_COMMENT").Value), "", .Fields("COLUMN_COMMENT").Value)
                                    Column_After = ""
                                    ' Finds the column just before this one by ordinal position in
                                    ' the prj copy. Position 5 looks up position 4.
                                    If Ordinal_Position > 0 Then
                                        Column_After = Get_Value_Field_Table("COLUMN_NAME", MySql_Schema_Columns, "TABLE_SCHEMA = '" & Integracao.BD_Falcon & "' AND TABLE_NAME = 'prj_" & Table_Name & "' AND ORDINAL_POSITION = " & Ordinal_Position - 1, "", MySql_Information_Schema, False, False)

                                        ' When the preceding column is itself being renamed, its
                                        ' new name is used instead, for example "sigla" becomes
                                        ' "sg_pedido".
                                        If Column_After.Contains("sigla") OrElse Column_After.Contains("descricao") OrElse Column_After.Contains("instalacao") Then
                                            Column_After = Column_After.Replace("sigla", "sg_").Replace("descricao", "ds_").Replace("instalacao", "in_") & Table_Name
                                        End If

                                    End If
                                    ' Each column adds one CHANGE clause. NULL/DEFAULT/COMMENT
                                    ' follow the same rules as in Alter_Create_Primary_Key. The
                                    ' AFTER clause is added only from the second clause on, so the
                                    ' first renamed column keeps its position.
                                    SQL = SQL & IIf(SQL.Trim.Length > 0, "," & vbNewLine, "") & "  CHANGE COLUMN `" & Column_Name & "` `" & Column_Name.Replace("sigla", "sg_").Replace("descricao", "ds_").Replace("instalacao", "in_") & Table_Name & "` " & Column_Type & _
                                    IIf(Is_Null = False, " NOT NULL", "") & _
                                    IIf(Is_Null = False And Column_Default <> "NULL", " DEFAULT " & IIf(Column_Default.Trim.Length = 0, "''", Column_Default), "") & " " & _
                                    IIf(Column_Comment.Trim.Length > 0, "COMMENT '" & Set_String_MySql(Column_Comment) & "'", "") & _
                                    IIf(SQL.Trim.Length > 0 AndAlso Column_After.Trim.Length > 0, " AFTER `" & Column_After & "`", "")


                                    .MoveNext()
                                Loop
                            End If
                            .Close()
                        End If
                    End With
                End If
            End If
            ' If none of the three columns exists, no statement is sent and no "[OK]." is logged.
            If SQL.Trim.Length > 0 Then
                SQL = "ALTER TABLE `" & Integracao.BD_Falcon & "`.`" & "prj" & "_" & Table_Name & "`" & vbNewLine & _
                           SQL & ";"
                Adodb_Connection.Execute(SQL)
                Set_Msg_Warning("[OK].")
            End If
        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Set_Msg_Warning_Erros("Error Alter Primary Keys: " & Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Set_Msg_Warning("Error: " & ex.Message)
                    Set_Msg_Warning_Erros("Error Alter Primary Keys: " & Table_Name & " - " & ex.Message)
                End If
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Table names containing _dlo or _del are treated as detail tables linked to the prj copy of
    ''' their base table. Other tables link back to their source table. All of them link to prj and
    ''' tipo_prj_movto_item.
    ''' </summary>
    Private Sub Create_Constraint(Table_Name As String)
        Dim Sql As String = String.Empty

        Try
            If Table_Name.Contains("_dlo") Or Table_Name.Contains("_del") Then
                ' For "pedido_dlo" this adds id_pedido → prj_pedido(id_pedido) with CASCADE, so
                ' deleting or re-keying a prj_pedido row carries over to its detail rows.
                ' prj_pedido must already exist, which the sorted processing order ensures.
                ' tipo_prj_movto_item is not schema-qualified and resolves in the connection's
                ' current database.
                Sql = "ALTER TABLE `" & Integracao.BD_Falcon & "`.`" & "prj" & "_" & Table_Name & "`" & vbNewLine & _
                      "  ADD CONSTRAINT `fk_prj_" & Table_Name & "_prj` FOREIGN KEY (`id_prj`) REFERENCES `" & Integracao.BD_Falcon & "`.`prj` (`id`) ON DELETE RESTRICT ON UPDATE RESTRICT," & vbNewLine & _
                      "  ADD CONSTRAINT `fk_prj_" & Table_Name & "_prj_" & Table_Name.Replace("_dlo", "").Replace("_del", "") & "` FOREIGN KEY (`id_" & Table_Name.Replace("_dlo", "").Replace("_del", "") & "`) REFERENCES `" & Integracao.BD_Falcon & "`.`prj_" & Table_Name.Replace("_dlo", "").Replace("_del", "") & "` (`id_" & Table_Name.Replace("_dlo", "").Replace("_del", "") & "`) ON DELETE CASCADE ON UPDATE CASCADE, " & _
                      " ADD CONSTRAINT `fk_prj_" & Table_Name & "_tipo_prj_movto_item` FOREIGN KEY (`id_tipo_prj_movto_item`) REFERENCES `tipo_prj_movto_item` (`id`) ON DELETE RESTRICT ON UPDATE RESTRICT;"
                Adodb_Connection.Execute(Sql)
            Else
                ' For "pedido" the renamed key id_pedido references pedido(id). This matches only
                ' when the source key column is named "id", because Alter_Create_Primary_Key
                ' produced the name id_<table> from it.
                Sql = "ALTER TABLE `" & Integracao.BD_Falcon & "`.`" & "prj" & "_" & Table_Name & "`" & vbNewLine & _
                      "  ADD CONSTRAINT `fk_prj_" & Table_Name & "_prj` FOREIGN KEY (`id_prj`) REFERENCES `" & Integracao.BD_Falcon & "`.`prj` (`id`) ON DELETE RESTRICT ON UPDATE RESTRICT," & vbNewLine & _
                      "  ADD CONSTRAINT `fk_prj_" & Table_Name & "_" & Table_Name & "` FOREIGN KEY (`id_" & Table_Name & "`) REFERENCES `" & Integracao.BD_Falcon & "`.`" & Table_Name & "` (`id`) ON DELETE RESTRICT ON UPDATE RESTRICT," & vbNewLine & _
                      "  ADD CONSTRAINT `fk_prj_" & Table_Name & "_tipo_prj_movto_item` FOREIGN KEY (`id_tipo_prj_movto_item`) REFERENCES `tipo_prj_movto_item` (`id`) ON DELETE RESTRICT ON UPDATE RESTRICT;"
                Adodb_Connection.Execute(Sql)
            End If

            Set_Msg_Warning("[OK].")
        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Set_Msg_Warning_Erros("Error Alter Primary Keys: " & Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Set_Msg_Warning("Error: " & ex.Message)
                    Set_Msg_Warning_Erros("Error Alter Primary Keys: " & Table_Name & " - " & ex.Message)
                End If
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Adds a BEFORE INSERT trigger that numbers ids per project. The table names are not
    ''' qualified, so it relies on the connection's current database, as DATABASE() in its body
    ''' does.
    ''' </summary>
    Private Sub Create_Trigger(Table_Name As String)
        Dim Sql As String = String.Empty

        Try

            ' binId1 is the table's next AUTO_INCREMENT value, and binId2 is the project's highest
            ' id + 1 (1 for a project with no rows). With AUTO_INCREMENT at 50 and project 7 at id
            ' 3, the new row gets id 4. When binId2 is not smaller, the auto-increment value
            ' stands.
            Sql = "CREATE DEFINER=`app_user`@`%` TRIGGER `tbi_prj_" & Table_Name & "` BEFORE INSERT ON `prj_" & Table_Name & "`" & vbNewLine & _
                  "  FOR EACH ROW BEGIN" & vbNewLine & _
                  "           DECLARE binId1 BIGINT;" & vbNewLine & _
                  "           DECLARE binId2 BIGINT;" & vbNewLine & _
                  "           SELECT AUTO_INCREMENT INTO binId1 FROM `information_schema`.`TABLES` WHERE `table_schema` = DATABASE() AND `table_name` = 'prj_" & Table_Name & "';" & vbNewLine & _
                  "           SELECT IFNULL(MAX(`id`),0) + 1 INTO binId2 FROM `prj_" & Table_Name & "` WHERE `id_prj` = NEW.id_prj;" & vbNewLine & _
                  "           IF (binId1 > binId2) THEN" & vbNewLine & _
                  "              SET NEW.id = binId2;" & vbNewLine & _
                  "           END IF;" & vbNewLine & _
                  "       END;"

            ' The whole trigger body is sent as one statement through ADO, so no DELIMITER change
            ' is needed. Creating a trigger that already exists fails, but dropping prj_<table>
            ' removes its triggers.
            Adodb_Connection.Execute(Sql)

            Set_Msg_Warning("[OK].")
        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Set_Msg_Warning_Erros("Error Alter Primary Keys: " & Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Set_Msg_Warning("Error: " & ex.Message)
                    Set_Msg_Warning_Erros("Error Alter Primary Keys: " & Table_Name & " - " & ex.Message)
                End If
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Clears both logs. The table list and checks are kept.
    ''' </summary>
    Private Sub Tsp_Tools_Bars_Tsb_Clear_Warnings_Click(sender As Object, e As EventArgs) Handles Tsp_Tools_Bars_Tsb_Clear_Warnings.Click
        Txt_Warning.Clear()
        Txt_Erros.Clear()
    End Sub

    Private Sub Tsp_Tools_Bars_Tsb_Closed_Click(sender As Object, e As EventArgs) Handles Tsp_Tools_Bars_Tsb_Closed.Click
        Me.Close()
    End Sub
End Class
