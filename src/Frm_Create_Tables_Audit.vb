' Builds and maintains MySQL audit copies of the tables of a chosen schema from a Windows Forms
' window, sending all SQL through the shared ADODB connection in Adodb_Connection. For each
' checked table, the create path drops the table's triggers and audit table. It then copies the
' table structure into the audit schema, removes non-primary indexes and version control columns,
' and swaps the copied primary key for an auto-increment id_auditoria plus a date column and a
' kind column. Last, it adds insert, update and delete triggers that append rows to that copy.
' Other buttons only rebuild triggers, add or change audit columns that differ from the source,
' make audit columns nullable, or drop everything. All paths share istr_Schema_Name_Audit and the
' schema combo's selection, so a schema must be selected before any action, and progress and
' errors are written newest-first into two text boxes.
Imports ADODB
Public Class Frm_Create_Tables_Audit

    ''' <summary>
    ''' The audit schema name is the selected schema name up to and including its first underscore,
    ''' followed by "audit". For example, "abc_prod" gives "abc_audit", and a name with no
    ''' underscore gives just "audit". It is computed while empty, and emptied when another schema
    ''' is selected.
    ''' </summary>
    Private istr_Schema_Name_Audit As String = String.Empty

#Region " ROTINAS DO FORM "

    ''' <summary>
    ''' Takes the owner's icon when the window is shown as an owned form, then fills the schema
    ''' list; the table list stays empty until the tables button is pressed.
    ''' </summary>
    Private Sub Frm_Create_Tables_Audit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Me.Owner IsNot Nothing Then
            Me.Icon = Me.Owner.Icon
        End If

        ' Load Schema Names
        Load_Schema_Names()
    End Sub

    ''' <summary>
    ''' Fills the checked table list for the selected schema; every action that walks CheckedItems
    ''' works on whatever this last loaded.
    ''' </summary>
    Private Sub Tsp_Tools_Bars_Tsb_Tables_Click(sender As Object, e As EventArgs) Handles Tsp_Tools_Bars_Tsb_Tables.Click
        ' Load Tables
        Load_Tables()
    End Sub

    Private Sub Cbx_Schema_Names_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cbx_Schema_Names.SelectedIndexChanged
        ' The next action computes the audit schema of the schema now selected
        Me.istr_Schema_Name_Audit = String.Empty
    End Sub

    ''' <summary>
    ''' Runs the full rebuild for the checked tables. The schema combo and table list are disabled
    ''' while it runs, so the selection that every step reads through SelectedIndex and CheckedItems
    ''' cannot change midway. The work starts only when Verify_Create_Schema_Audit returns True,
    ''' which it does unless an exception occurs while checking or creating the audit database.
    ''' </summary>
    Private Sub Tsp_Tools_Bars_Tsb_Create_Click(sender As Object, e As EventArgs) Handles Tsp_Tools_Bars_Tsb_Create.Click
        ' Disable Database Selection and Controls
        Me.Cbx_Schema_Names.Enabled = False
        Me.Clb_Tables_Name.Enabled = False
        Me.Chk_Selection_All_Tables.Enabled = False
        Me.Tsp_Tools_Bars_Tsb_Create.Enabled = False

        ' Limpando Erros
        Me.Txt_Warning.Clear()
        ' Txt_Warning was just cleared, so this becomes the bottom line; every later message is
        ' placed above it.
        Me.Set_Msg_Warning("Initialize process create audit.")

        ' Verifica se tudo nas conformidades
        If Me.Verify_Create_Schema_Audit() Then
            ' processando a criação
            Call Me.Process_Selection_Create()

            ' Written whenever verification passed, because per-table failures are only logged by
            ' the called methods and never returned here.
            Me.Set_Msg_Warning("Tables audit create success.")

            Me.Set_Msg_Warning("Finish audit.")
        End If

        ' Enable Database Selection and Controls
        Me.Cbx_Schema_Names.Enabled = True
        Me.Clb_Tables_Name.Enabled = True
        Me.Chk_Selection_All_Tables.Enabled = True
        Me.Tsp_Tools_Bars_Tsb_Create.Enabled = True
    End Sub

    Private Sub Tsp_Tools_Bars_Tsb_Closed_Click(sender As Object, e As EventArgs) Handles Tsp_Tools_Bars_Tsb_Closed.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Drops the three triggers and the audit table of every listed table, checked or not, because
    ''' it loops over Items rather than CheckedItems. The audit schema name is derived first when
    ''' empty, since Drop_Table_Audit builds its statement from it.
    ''' </summary>
    Private Sub Tsp_Tools_Bars_Tsb_Clear_Audit_Click(sender As Object, e As EventArgs) Handles Tsp_Tools_Bars_Tsb_Clear_Audit.Click
        If Me.istr_Schema_Name_Audit.Trim = "" Then
            Me.istr_Schema_Name_Audit = Strings.Left(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString(), InStr(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString(), "_", CompareMethod.Text)) & "audit"
        End If

        Me.Set_Msg_Warning("Clear Triggers and  Tables Audit.")

        ' Iniciando barra progresso
        Progress_Bars(Me.Sts_Status_Bars_Tssp_Progress_Bars, Me.Sts_Status_Bars_Tssl_Percentage, Me.Sts_Status_Bars_Tssl_Information, 0, Me.Clb_Tables_Name.Items.Count)

        ' Each table is handled on its own; Drop_Triggers and Drop_Table_Audit catch and log their
        ' own errors, so one failing table does not stop the loop.
        For I As Integer = 0 To Me.Clb_Tables_Name.Items.Count - 1

            Progress_Bars(Me.Sts_Status_Bars_Tssp_Progress_Bars, Me.Sts_Status_Bars_Tssl_Percentage, Me.Sts_Status_Bars_Tssl_Information, 1, 0)

            Me.Set_Msg_Warning("Table Name: " & Me.Clb_Tables_Name.Items(I).ToString())

            ' Triggers go first so that no trigger is left writing into an audit table that has
            ' already been dropped.
            Call Me.Drop_Triggers(Me.Clb_Tables_Name.Items(I).ToString())
            Call Me.Drop_Table_Audit(Me.Clb_Tables_Name.Items(I).ToString())
        Next

        Me.Set_Msg_Warning("===========================================")
    End Sub

    Private Sub Tsp_Tools_Bars_Tsb_Clear_Warnings_Click(sender As Object, e As EventArgs) Handles Tsp_Tools_Bars_Tsb_Clear_Warnings.Click
        ' Limpando Avisos
        Me.Txt_Warning.Clear()

        ' Limpando Erros
        Me.Txt_Erros.Clear()
    End Sub

    ''' <summary>
    ''' Brings the audit tables of the checked tables in line with their source columns through
    ''' Alter_Table_Auditoria. That method reads the source columns from the schema in
    ''' MySql_Schema_Name, not from the combo selection, while the audit side comes from
    ''' istr_Schema_Name_Audit derived below.
    ''' </summary>
    Private Sub Tsp_Tools_Bars_Tsb_Alter_Table_Audit_Click(sender As Object, e As EventArgs) Handles Tsp_Tools_Bars_Tsb_Alter_Table_Audit.Click
        If Me.istr_Schema_Name_Audit.Trim = "" Then
            Me.istr_Schema_Name_Audit = Strings.Left(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString(), InStr(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString(), "_", CompareMethod.Text)) & "audit"
        End If

        Me.Set_Msg_Warning("Initialize Equals Table Audit")

        ' Iniciando barra progresso
        Progress_Bars(Me.Sts_Status_Bars_Tssp_Progress_Bars, Me.Sts_Status_Bars_Tssl_Percentage, Me.Sts_Status_Bars_Tssl_Information, 0, Me.Clb_Tables_Name.CheckedItems.Count)

        For I As Integer = 0 To Me.Clb_Tables_Name.CheckedItems.Count - 1

            Progress_Bars(Me.Sts_Status_Bars_Tssp_Progress_Bars, Me.Sts_Status_Bars_Tssl_Percentage, Me.Sts_Status_Bars_Tssl_Information, 1, 0)

            Me.Set_Msg_Warning("Table Name: " & Me.Clb_Tables_Name.CheckedItems(I).ToString())

            ' Alter Table Audit
            Call Me.Alter_Table_Auditoria(Me.Clb_Tables_Name.CheckedItems(I).ToString())

            ' The separator line closes the block of messages for one table; the messages of each
            ' table sit above their own separator.
            Me.Set_Msg_Warning("===========================================")
        Next

        ' Written regardless of how each table went; failures show only in Txt_Warning and
        ' Txt_Erros.
        Me.Set_Msg_Warning("Tables audit adjust success.")

        Me.Set_Msg_Warning("Finish audit.")
    End Sub

    ''' <summary>
    ''' Rebuilds only the triggers of the checked tables. The audit tables must already exist,
    ''' because Create_Triggers takes its column lists from the audit table.
    ''' </summary>
    Private Sub Tsp_Tools_Bars_Tsb_Recreate_Trigger_Click(sender As Object, e As EventArgs) Handles Tsp_Tools_Bars_Tsb_Recreate_Trigger.Click
        If Me.istr_Schema_Name_Audit.Trim = "" Then
            Me.istr_Schema_Name_Audit = Strings.Left(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString(), InStr(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString(), "_", CompareMethod.Text)) & "audit"
        End If

        ' The audit schema name is set just above, because Create_Triggers reads it through
        ' Get_Column_Table_Audit.
        Call Me.Process_Selection_Create_Only_Triggers()
    End Sub


    ''' <summary>
    ''' Works on every table of the audit schema and ignores the checked list; the called method
    ''' derives the audit schema name itself when it is still empty.
    ''' </summary>
    Private Sub Tsp_Tools_Bars_Tsb_Nullale_Click(sender As Object, e As EventArgs) Handles Tsp_Tools_Bars_Tsb_Nullale.Click
        Call Me.Alter_Table_Audit_Change_Column_Nullable()
    End Sub

    ''' <summary>
    ''' Checks or unchecks every item. While this box is checked, Drop_Triggers, Drop_Table_Audit
    ''' and Alter_Table_Auditoria also leave out their per-step "[OK]." markers.
    ''' </summary>
    Private Sub Chk_Selection_All_Tables_Click(sender As Object, e As EventArgs) Handles Chk_Selection_All_Tables.Click
        ' Select Table
        If Me.Chk_Selection_All_Tables.Checked Then
            Call Check_All_ListBoxItens(Me.Clb_Tables_Name)
        Else
            Call Un_Check_All_ListBoxItens(Me.Clb_Tables_Name)
        End If
    End Sub
#End Region

#Region " ROTINAS DE APOIO AO FORM "

    ''' <summary>
    ''' Lists schemas whose name contains the company acronym or 'selteza', minus those rejected by
    ''' Ignored_Schema_Names.
    ''' </summary>
    Private Sub Load_Schema_Names()
        Dim Lcl_Schema_Name As String = String.Empty
        Dim Lcl_String_SQL As String = String.Empty
        Dim Lcl_Recordset As New Recordset

        With Me

            Try

                ' Cleared first so that reloading never duplicates entries.
                .Cbx_Schema_Names.Items.Clear()

                ' Retorna os nomes dos schemas
                Lcl_String_SQL = "SELECT SCHEMA_NAME " & _
                                   "  FROM " & MySql_Information_Schema & ".SCHEMATA" & _
                                  " WHERE (SCHEMA_NAME LIKE '%" & Empresa.Sigla & "%'" & _
                                     " OR SCHEMA_NAME LIKE '%nss%')" & _
                               " ORDER BY SCHEMA_NAME ASC "

                ' Open Recordset
                If Query_Consult(Lcl_String_SQL, Lcl_Recordset, True, True) Then
                    With Lcl_Recordset
                        If .State = ObjectStateEnum.adStateOpen Then
                            ' Rows are read in the ORDER BY SCHEMA_NAME order of the query; a NULL
                            ' name becomes an empty string and still passes through
                            ' Ignored_Schema_Names.
                            If .RecordCount > 0 Then
                                ' Preenche o ComboBox com as opções possíveis
                                Do While Not .EOF
                                    ' Busca o nome do schema
                                    Lcl_Schema_Name = IIf(IsDBNull(.Fields("SCHEMA_NAME").Value), "", .Fields("SCHEMA_NAME").Value)

                                    ' Verifica se trata-se de um schema ignorado
                                    If Not Ignored_Schema_Names(Lcl_Schema_Name, Empresa.Sigla) Then
                                        ' Only names that Ignored_Schema_Names lets through are
                                        ' offered. The SQL filter and that function use different
                                        ' tests, so a name matched by the LIKE can still be hidden
                                        ' here.
                                        Me.Cbx_Schema_Names.Items.Add(Lcl_Schema_Name)
                                    End If

                                    ' próximo
                                    .MoveNext()
                                Loop
                            End If

                            ' Close Recordset
                            .Close()
                        End If
                    End With
                End If
            Catch ex As Exception
                ' The last entry of Adodb_Connection.Errors is shown when the collection has any;
                ' otherwise the .NET exception text is shown. The same choice recurs in every
                ' error handler below.
                With Adodb_Connection
                    If .Errors.Count > 0 Then
                        MessageBox.Show("Erro: " & .Errors(.Errors.Count - 1).Description, Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        MessageBox.Show("Erro: " & ex.Message, Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End With
            Finally
                ' Only the reference is dropped here; the recordset is closed in the success path
                ' above.
                Lcl_Recordset = Nothing
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Lists the base tables of the selected schema, minus Ignored_Tables, as checked items. It can
    ''' keep only tables that already have a table of the same name in the audit schema, or only
    ''' those that do not. The audit schema name is derived first because both EXISTS filters embed
    ''' it.
    ''' </summary>
    Private Sub Load_Tables()
        Dim Lcl_Count_Tables As Integer = 0
        Dim Lcl_Table_Name As String = String.Empty
        Dim Lcl_String_SQL As String = String.Empty
        Dim Lcl_Recordset As New Recordset

        With Me
            Try
                If .istr_Schema_Name_Audit.Trim = "" Then
                    .istr_Schema_Name_Audit = Strings.Left(.Cbx_Schema_Names.Items(.Cbx_Schema_Names.SelectedIndex).ToString(), InStr(.Cbx_Schema_Names.Items(.Cbx_Schema_Names.SelectedIndex).ToString(), "_", CompareMethod.Text)) & "audit"
                End If

                ' The list is cleared and every table added below is checked at once, so a fresh
                ' load selects everything it shows.
                Me.Clb_Tables_Name.Items.Clear()

                ' Stop Layout ListBox
                .Clb_Tables_Name.SuspendLayout()

                ' Retorna os nomes das tabelas
                Lcl_String_SQL = "SELECT `t1`.TABLE_NAME " & vbNewLine &
                                 "  FROM " & MySql_Information_Schema & "." & MySql_Schema_Tables & " `t1`" & vbNewLine &
                                 " WHERE `t1`.TABLE_SCHEMA = '" & .Cbx_Schema_Names.Items(.Cbx_Schema_Names.SelectedIndex).ToString() & "'" & vbNewLine &
                                 "   AND `t1`.TABLE_TYPE = 'BASE TABLE'" & vbNewLine

                ' Relaciona Tabelas que já existem no Audit
                If Me.Chk_Selection_Exists_Tables.Checked Then
                    ' Correlated subquery: a row of t1 survives only when t2 holds a table of the
                    ' same name in the audit schema. The two filter boxes are kept mutually
                    ' exclusive by their handlers, and with neither checked no filter is added.
                    Lcl_String_SQL &= "  AND EXISTS(SELECT * FROM " & MySql_Information_Schema & "." & MySql_Schema_Tables & " `t2`" & vbNewLine &
                                      " WHERE `t2`.TABLE_SCHEMA = '" & Me.istr_Schema_Name_Audit & "'" & vbNewLine &
                                      "   AND `t2`.TABLE_NAME = `t1`.TABLE_NAME)" & vbNewLine
                ElseIf Me.Chk_Selection_Not_Exists_Tables.Checked Then
                    ' Keeps only tables that have no audit copy yet.
                    Lcl_String_SQL &= "  AND NOT EXISTS(SELECT * FROM " & MySql_Information_Schema & "." & MySql_Schema_Tables & " `t2`" & vbNewLine &
                                      " WHERE `t2`.TABLE_SCHEMA = '" & Me.istr_Schema_Name_Audit & "'" & vbNewLine &
                                      "   AND `t2`.TABLE_NAME = `t1`.TABLE_NAME)" & vbNewLine
                End If

                ' Appended last because the optional filters above have to stay inside the WHERE
                ' clause.
                Lcl_String_SQL &= " ORDER BY `t1`.TABLE_NAME ASC"

                ' Open Recordset
                If Query_Consult(Lcl_String_SQL, Lcl_Recordset, True, True) Then
                    With Lcl_Recordset
                        If .State = ObjectStateEnum.adStateOpen Then
                            ' When the query returns no rows the list stays empty, and
                            ' Lbl_Count_Tables keeps its previous text, since it is only set
                            ' inside this branch.
                            If .RecordCount > 0 Then
                                ' Preenche o CheckedList com as opções possíveis
                                Do While Not .EOF
                                    ' Busca o nome da tabela
                                    Lcl_Table_Name = IIf(IsDBNull(.Fields("TABLE_NAME").Value), "", .Fields("TABLE_NAME").Value)

                                    ' Analisa se trata-se de tabela de banco de dados
                                    If Not Ignored_Tables(Lcl_Table_Name) Then
                                        ' Add nome da tabela na lista de checagem
                                        Me.Clb_Tables_Name.Items.Add(Lcl_Table_Name)

                                        ' Deixa selecionada a tabela
                                        Me.Clb_Tables_Name.SetItemChecked(Me.Clb_Tables_Name.Items.Count - 1, True)

                                        ' Incrementa contador de item checkados
                                        Lcl_Count_Tables += 1
                                    End If

                                    ' próximo
                                    .MoveNext()
                                Loop

                                ' Exibe informação da quantidade de tabelas
                                Me.Lbl_Count_Tables.Text = "Count: " & Lcl_Count_Tables

                            End If

                            ' Close Recordset
                            .Close()
                        End If
                    End With
                End If

                ' Reseta layout ListBox
                .Clb_Tables_Name.ResumeLayout()
            Catch ex As Exception
                With Adodb_Connection
                    If .Errors.Count > 0 Then
                        MessageBox.Show("Erro: " & .Errors(.Errors.Count - 1).Description, Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        MessageBox.Show("Erro: " & ex.Message, Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End With
            Finally
                Lcl_Recordset = Nothing
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Builds the comma list of columns that the trigger statements copy, read in ORDINAL_POSITION
    ''' order from the audit schema rather than the source. The audit table must therefore exist,
    ''' and its columns decide what the triggers copy. Audit and version control columns are
    ''' filtered out in SQL. With columns id and nome and Prefix "NEW" the result is
    ''' "NEW.`id`,NEW.`nome`", and with Prefix "" it is "`id`,`nome`". Any exception returns an
    ''' empty string.
    ''' </summary>
    Private Function Get_Column_Table_Audit(Table_Name As String, Optional Prefix As String = Nothing) As String
        Dim Lcl_Name As String = String.Empty
        Dim Lcl_Col_Name As String = String.Empty
        Dim Lcl_String_SQL As String = String.Empty
        Dim Lcl_Recordset As New Recordset

        Lcl_String_SQL = "SELECT COLUMN_NAME " &
                         "  FROM " & MySql_Information_Schema & "." & MySql_Schema_Columns &
                         " WHERE TABLE_SCHEMA = '" & Me.istr_Schema_Name_Audit & "'" &
                         "   AND TABLE_NAME = '" & Table_Name & "'" &
                         "   AND COLUMN_NAME NOT IN('id_auditoria','dt_auditoria','ds_auditoria','ctrl_upd','ctrl_upd_del','ctrl_upd_dlo','ctrl_upd','ctrl_upd_dlo') " &
                         "ORDER BY ORDINAL_POSITION ASC"

        Try
            ' Open Recordset
            If Query_Consult(Lcl_String_SQL, Lcl_Recordset, True, True) Then
                With Lcl_Recordset
                    If .State = ObjectStateEnum.adStateOpen Then
                        If .RecordCount > 0 Then
                            Do While Not .EOF
                                Lcl_Col_Name = IIf(IsDBNull(.Fields("COLUMN_NAME").Value), "", .Fields("COLUMN_NAME").Value)
                                ' A comma goes before each entry once the list is non-empty, and
                                ' every name is wrapped in backquotes so names that clash with SQL
                                ' keywords stay valid.
                                Lcl_Name &= IIf(Lcl_Name.Trim <> "", ",", "") & IIf(Lcl_Col_Name <> "id_auditoria", IIf(Prefix.Trim <> "", Prefix & ".", "") & "`" & Lcl_Col_Name & "`", "")
                                .MoveNext()
                            Loop
                        End If

                        ' Close Recordset
                        .Close()
                    End If
                End With
            End If
            Return Lcl_Name
        Catch ex As Exception
            Return String.Empty
        Finally
            Lcl_Recordset = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Drops the three triggers of one table in the selected source schema, using the same taia_,
    ''' taua_ and tbda_ prefixes that Create_Triggers uses. IF EXISTS lets it run on tables that
    ''' never had triggers. An error logs and skips the remaining drops for that table only.
    ''' </summary>
    Private Sub Drop_Triggers(Table_Name As String)
        Dim Lcl_String_SQL As String = String.Empty

        Try
            ' Drop Trigger After Insert
            Lcl_String_SQL = "DROP TRIGGER IF EXISTS `" & Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString() & "`.`" & "taia_" & Table_Name & "`;"
            Adodb_Connection.Execute(Lcl_String_SQL)

            ' Drop Trigger After Update
            Lcl_String_SQL = "DROP TRIGGER IF EXISTS `" & Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString() & "`.`" & "taua_" & Table_Name & "`;"
            Adodb_Connection.Execute(Lcl_String_SQL)

            ' Drop Trigger Before Delete
            Lcl_String_SQL = "DROP TRIGGER IF EXISTS `" & Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString() & "`.`" & "tbda_" & Table_Name & "`;"
            Adodb_Connection.Execute(Lcl_String_SQL)

            ' When Chk_Selection_All_Tables is checked no "[OK]." marker is written; errors are
            ' still logged either way.
            If Not Me.Chk_Selection_All_Tables.Checked Then
                Me.Set_Msg_Warning("[OK].")
            End If

        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Me.Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Me.Set_Msg_Warning_Erros("Error Drop Trigger: " & Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Me.Set_Msg_Warning("Error: " & ex.Message)
                    Me.Set_Msg_Warning_Erros("Error Drop Trigger: " & Table_Name & " - " & ex.Message)
                End If
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Drops only the audit copy in istr_Schema_Name_Audit; the source table is never touched, and
    ''' IF EXISTS makes a missing copy a no-op.
    ''' </summary>
    Private Sub Drop_Table_Audit(Table_Name As String)
        Dim Lcl_String_SQL As String = "DROP TABLE IF EXISTS `" & Me.istr_Schema_Name_Audit & "`.`" & Table_Name & "`;"

        Try
            ' Drop
            Adodb_Connection.Execute(Lcl_String_SQL)

            If Not Me.Chk_Selection_All_Tables.Checked Then
                Me.Set_Msg_Warning("[OK].")
            End If
        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Me.Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Me.Set_Msg_Warning_Erros("Error Drop Table Audit: " & Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Me.Set_Msg_Warning("Error: " & ex.Message)
                    Me.Set_Msg_Warning_Erros("Error Drop Table Audit: " & Table_Name & " - " & ex.Message)
                End If
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Removes every non-primary index from the audit copy, so that copied unique keys cannot
    ''' reject the many audit rows kept for one source row. InnoDB lists tables in INNODB_SYS_TABLES
    ''' under "schema/table", which gives the TABLE_ID used to find the indexes in
    ''' INNODB_SYS_INDEXES. PRIMARY stays and is replaced later by Alter_Create_Primary_Key.
    ''' </summary>
    Private Sub Drop_Index(Table_Name As String)
        Dim Lcl_Index_Name As String = String.Empty
        Dim Lcl_Table_Id As Double = Get_Value_Field_Table("TABLE_ID", _
                                                           "INNODB_SYS_TABLES", _
                                                           "`NAME` = '" & Me.istr_Schema_Name_Audit & "/" & Table_Name & "'", _
                                                           0, _
                                                           MySql_Information_Schema, _
                                                           False, _
                                                           False)

        ' Prepara sql para recuperar nome do índice
        Dim Lcl_String_SQL As String = "SELECT NAME " & _
                                       "  FROM " & MySql_Information_Schema & ".INNODB_SYS_INDEXES" & _
                                       " WHERE TABLE_ID = " & Lcl_Table_Id & _
                                       "   AND `NAME` <> 'PRIMARY'"
        Dim Lcl_Recordset As New Recordset

        Try
            ' Open Recordset
            If Query_Consult(Lcl_String_SQL, Lcl_Recordset, True, True) Then
                With Lcl_Recordset
                    If .State = ObjectStateEnum.adStateOpen Then
                        If .RecordCount > 0 Then
                            Do While Not .EOF
                                ' Coleta nome do índice
                                Lcl_Index_Name = IIf(IsDBNull(.Fields("NAME").Value), "", .Fields("NAME").Value)

                                ' Empty names are skipped. A failing DROP INDEX raises into the
                                ' Catch, which logs it and abandons the remaining indexes of this
                                ' table.
                                If Lcl_Index_Name.Trim.Length > 0 Then
                                    ' prepara a instrução DROP INDEX
                                    Lcl_String_SQL = "ALTER TABLE " & Me.istr_Schema_Name_Audit & "." & Table_Name & " DROP INDEX " & Lcl_Index_Name & ";"

                                    ' Executa instrução DROP INDEX
                                    Adodb_Connection.Execute(Lcl_String_SQL)
                                End If

                                ' próximo
                                .MoveNext()
                            Loop
                        End If

                        ' Close Recordset
                        .Close()
                    End If
                End With
            End If
        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Me.Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Me.Set_Msg_Warning_Erros("Error Drop Key Index: " & Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Me.Set_Msg_Warning("Error: " & ex.Message)
                    Me.Set_Msg_Warning_Erros("Error Drop Key Index: " & Table_Name & " - " & ex.Message)
                End If
            End With
        Finally
            Lcl_Recordset = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' CREATE TABLE ... LIKE copies the column definitions and indexes of the source table,
    ''' including its primary key, into the audit schema. The audit table must not exist yet,
    ''' otherwise the CREATE fails, the Catch logs it and the column drops are skipped.
    ''' Process_Selection_Create therefore drops it beforehand. The version control columns are
    ''' removed from the copy when the source has them, in line with their exclusion from the
    ''' trigger column lists.
    ''' </summary>
    Private Sub Create_Table_Audit(Table_Name As String)
        Dim Lcl_Coluna_Flag_Use_Version_Control As Boolean = False
        Dim Lcl_Coluna_Flag_Use_Version_Control_Del As Boolean = False
        Dim Lcl_Coluna_Flag_Use_Version_Control_Dlo As Boolean = False
        Dim Lcl_String_SQL As String = "CREATE TABLE `" & Me.istr_Schema_Name_Audit & "`.`" & Table_Name & "` LIKE `" & Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString() & "`.`" & Table_Name & "`;"

        Try
            ' Create
            Adodb_Connection.Execute(Lcl_String_SQL)

            ' Verifica se há as colunas flags de controle
            Lcl_Coluna_Flag_Use_Version_Control = Valid_Exist_Column_Name(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString(), Table_Name, "ctrl_upd")
            Lcl_Coluna_Flag_Use_Version_Control_Del = Valid_Exist_Column_Name(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString(), Table_Name, "ctrl_upd_del")
            Lcl_Coluna_Flag_Use_Version_Control_Dlo = Valid_Exist_Column_Name(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString(), Table_Name, "ctrl_upd_dlo")

            ' Drop column
            If Lcl_Coluna_Flag_Use_Version_Control Then
                Lcl_String_SQL = "ALTER TABLE `" & Me.istr_Schema_Name_Audit & "`.`" & Table_Name & "` DROP COLUMN `ctrl_upd`;"
                Adodb_Connection.Execute(Lcl_String_SQL)
            End If

            ' Drop column
            If Lcl_Coluna_Flag_Use_Version_Control_Del Then
                Lcl_String_SQL = "ALTER TABLE `" & Me.istr_Schema_Name_Audit & "`.`" & Table_Name & "` DROP COLUMN `ctrl_upd_del`;"
                Adodb_Connection.Execute(Lcl_String_SQL)
            End If

            ' Drop column
            If Lcl_Coluna_Flag_Use_Version_Control_Dlo Then
                Lcl_String_SQL = "ALTER TABLE `" & Me.istr_Schema_Name_Audit & "`.`" & Table_Name & "` DROP COLUMN `ctrl_upd_dlo`;"
                Adodb_Connection.Execute(Lcl_String_SQL)
            End If

            ' Written regardless of Chk_Selection_All_Tables, unlike the "[OK]." markers of the
            ' drop helpers.
            Me.Set_Msg_Warning("[OK].")
        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Me.Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Me.Set_Msg_Warning_Erros("Error Create Table Audit: " & Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Me.Set_Msg_Warning("Error: " & ex.Message)
                    Me.Set_Msg_Warning_Erros("Error Create Table Audit: " & Table_Name & " - " & ex.Message)
                End If
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Creates triggers on the source table that append one audit row for every insert, update and
    ''' delete. All column lists come from Get_Column_Table_Audit, so a source column absent from
    ''' the audit table is not copied. The three CREATE statements share one Try, so a failure on
    ''' one leaves the later triggers uncreated. Any trigger with the same name must be dropped
    ''' first, since CREATE TRIGGER fails on an existing one.
    ''' </summary>
    Private Sub Create_Triggers(Table_Name As String)
        Dim Lcl_Columns_New As String = Me.Get_Column_Table_Audit(Table_Name, "NEW")
        ' Removing "NEW." gives the bare list for the INSERT column clause, and swapping it for
        ' "OLD." gives the values for the delete trigger. For example, "NEW.`id`,NEW.`nome`"
        ' becomes "`id`,`nome`" and "OLD.`id`,OLD.`nome`".
        Dim Lcl_Columns_NEW_No_Prefix As String = Lcl_Columns_New.Replace("NEW.", "")
        Dim Lcl_Columns_OLD As String = Lcl_Columns_New.Replace("NEW.", "OLD.")
        Dim Lcl_String_SQL As String = String.Empty
        Dim Lcl_Tabela_Flag_Active As Boolean = True
        Dim Lcl_Coluna_Flag_Use_Version_Control As Boolean = False
        Dim Lcl_Coluna_Flag_Use_Version_Control_Del As Boolean = False
        Dim Lcl_Coluna_Flag_Use_Version_Control_Dlo As Boolean = False
        ' Holds the SET continuation for the update trigger; see Mount_Column_Trigger_Update for
        ' its shape.
        Dim Lcl_Columns_Set As String = Me.Mount_Column_Trigger_Update(Table_Name, Lcl_Columns_New, Lcl_Columns_OLD)

        Try
            ' Verifica se há as colunas flags de controle
            Lcl_Coluna_Flag_Use_Version_Control = Valid_Exist_Column_Name(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString(), Table_Name, "ctrl_upd")
            Lcl_Coluna_Flag_Use_Version_Control_Del = Valid_Exist_Column_Name(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString(), Table_Name, "ctrl_upd_del")
            Lcl_Coluna_Flag_Use_Version_Control_Dlo = Valid_Exist_Column_Name(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString(), Table_Name, "ctrl_upd_dlo")

            ' START AFTER INSERT
            Me.Set_Msg_Warning("Create Trigger After Insert")

            ' Create
            Lcl_String_SQL = "CREATE DEFINER=`selteza_user`@`%` TRIGGER `" & Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString() & "`.`" & "taia_" & Table_Name & "` AFTER INSERT ON " & "`" & Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString() & "`.`" & Table_Name & "` FOR EACH ROW " & vbNewLine
            Lcl_String_SQL &= "BEGIN" & vbNewLine

            'NEW.ctrl_upd
            If Lcl_Coluna_Flag_Use_Version_Control Then
                ' Opens an IF that the END IF appended below closes. Both are added under the same
                ' three-flag condition, so the block always stays balanced.
                Lcl_String_SQL &= "  IF NEW.ctrl_upd = 0 THEN" & vbNewLine
            ElseIf Lcl_Coluna_Flag_Use_Version_Control_Del Then
                Lcl_String_SQL &= "  IF NEW.ctrl_upd_del = 0 THEN" & vbNewLine
            ElseIf Lcl_Coluna_Flag_Use_Version_Control_Dlo Then
                Lcl_String_SQL &= "  IF NEW.ctrl_upd_dlo = 0 THEN" & vbNewLine
            End If

            ' Insert
            Lcl_String_SQL &= IIf(Lcl_Coluna_Flag_Use_Version_Control Or Lcl_Coluna_Flag_Use_Version_Control_Del Or Lcl_Coluna_Flag_Use_Version_Control_Dlo, "  ", "") & "  INSERT INTO `" & Me.istr_Schema_Name_Audit & "`.`" & Table_Name & "`" & vbNewLine
            ' id_auditoria is left out so its AUTO_INCREMENT fills it; dt_auditoria and
            ' ds_auditoria receive the time and the kind of change.
            Lcl_String_SQL &= IIf(Lcl_Coluna_Flag_Use_Version_Control Or Lcl_Coluna_Flag_Use_Version_Control_Del Or Lcl_Coluna_Flag_Use_Version_Control_Dlo, "  ", "") & "  (`dt_auditoria`, `ds_auditoria`," & Lcl_Columns_NEW_No_Prefix & ") VALUES " & vbNewLine
            ' For columns id and nome this yields "(CURRENT_TIMESTAMP(),
            ' 'Incluído',NEW.`id`,NEW.`nome`);". Column and value lists line up because both come
            ' from the same Get_Column_Table_Audit string.
            Lcl_String_SQL &= IIf(Lcl_Coluna_Flag_Use_Version_Control Or Lcl_Coluna_Flag_Use_Version_Control_Del Or Lcl_Coluna_Flag_Use_Version_Control_Dlo, "  ", "") & "  (CURRENT_TIMESTAMP(), 'Incluído'," & Lcl_Columns_New & ");" & vbNewLine


            If Lcl_Coluna_Flag_Use_Version_Control Or Lcl_Coluna_Flag_Use_Version_Control_Del Or Lcl_Coluna_Flag_Use_Version_Control_Dlo Then
                Lcl_String_SQL &= "  END IF;" & vbNewLine
            End If

            ' END
            Lcl_String_SQL &= "END;"

            Adodb_Connection.Execute(Lcl_String_SQL)
            ' END
            Me.Set_Msg_Warning("[OK].")
            ' END AFTER INSERT

            ' START AFTER UPDATE
            Me.Set_Msg_Warning("Create Trigger After Update")

            ' Verifica se há a coluna ativa/inativa
            Lcl_Tabela_Flag_Active = Valid_Exist_Column_Name(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString(), Table_Name, "ativo")

            ' Create
            Lcl_String_SQL = "CREATE DEFINER=`selteza_user`@`%` TRIGGER `" & Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString() & "`.`" & "taua_" & Table_Name & "` AFTER UPDATE ON " & "`" & Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString() & "`.`" & Table_Name & "` FOR EACH ROW " & vbNewLine
            Lcl_String_SQL &= "BEGIN" & vbNewLine
            ' @SITUACAO is a user variable of the session doing the update. It is set again on
            ' every fired row, so a value left from an earlier row cannot reach ds_auditoria.
            Lcl_String_SQL &= "  SET @SITUACAO = 'Alterado';" & vbNewLine

            ' Verifica o status da tabela
            If Lcl_Tabela_Flag_Active Then
                ' With an ativo column, a switch from 1 to 0 is recorded as 'Desativado' and from
                ' 0 to 1 as 'Ativado'; any other update keeps 'Alterado'.
                Lcl_String_SQL &= "  IF NEW.`ativo` = 0 AND OLD.`ativo` = 1 THEN" & vbNewLine
                Lcl_String_SQL &= "    SET @SITUACAO = 'Desativado';" & vbNewLine
                Lcl_String_SQL &= "  ELSE" & vbNewLine
                Lcl_String_SQL &= "    IF NEW.`ativo` = 1 AND OLD.`ativo` = 0 THEN" & vbNewLine
                Lcl_String_SQL &= "      SET @SITUACAO = 'Ativado';" & vbNewLine
                Lcl_String_SQL &= "    END IF;" & vbNewLine
                Lcl_String_SQL &= "  END IF;" & vbNewLine
            End If

            ' NEW.ctrl_upd
            If Lcl_Coluna_Flag_Use_Version_Control Then
                ' Both NEW and OLD flags must be 0, so an update that sets or clears the flag is
                ' itself not audited.
                Lcl_String_SQL &= "  IF NEW.ctrl_upd = 0 AND OLD.ctrl_upd = 0 THEN" & vbNewLine
            ElseIf Lcl_Coluna_Flag_Use_Version_Control_Del Then
                Lcl_String_SQL &= "  IF NEW.ctrl_upd_del = 0 AND OLD.ctrl_upd_del = 0 THEN" & vbNewLine
            ElseIf Lcl_Coluna_Flag_Use_Version_Control_Dlo Then
                Lcl_String_SQL &= "  IF NEW.ctrl_upd_dlo = 0 AND OLD.ctrl_upd_dlo = 0 THEN" & vbNewLine
            End If

            ' Insert
            Lcl_String_SQL &= IIf(Lcl_Coluna_Flag_Use_Version_Control Or Lcl_Coluna_Flag_Use_Version_Control_Del Or Lcl_Coluna_Flag_Use_Version_Control_Dlo, "  ", "") & "  INSERT INTO `" & Me.istr_Schema_Name_Audit & "`.`" & Table_Name & "` SET" & vbNewLine
            Lcl_String_SQL &= IIf(Lcl_Coluna_Flag_Use_Version_Control Or Lcl_Coluna_Flag_Use_Version_Control_Del Or Lcl_Coluna_Flag_Use_Version_Control_Dlo, "  ", "") & "    `dt_auditoria` = CURRENT_TIMESTAMP()" & vbNewLine
            Lcl_String_SQL &= IIf(Lcl_Coluna_Flag_Use_Version_Control Or Lcl_Coluna_Flag_Use_Version_Control_Del Or Lcl_Coluna_Flag_Use_Version_Control_Dlo, "  ", "") & "  , `ds_auditoria` = @SITUACAO" & vbNewLine
            ' For columns id (the source primary key) and nome, this adds "    , `id` = NEW.`id`"
            ' and "    , `nome` = IF(OLD.`nome` <> NEW.`nome`, OLD.`nome`, NULL);". An unchanged
            ' column is stored as NULL and a changed one keeps its value from before the update.
            Lcl_String_SQL &= Lcl_Columns_Set & vbNewLine

            If Lcl_Coluna_Flag_Use_Version_Control Or Lcl_Coluna_Flag_Use_Version_Control_Del Or Lcl_Coluna_Flag_Use_Version_Control_Dlo Then
                Lcl_String_SQL &= "  END IF;" & vbNewLine
            End If

            ' END
            Lcl_String_SQL &= "END;"
            Adodb_Connection.Execute(Lcl_String_SQL)
            ' END
            Me.Set_Msg_Warning("[OK].")
            ' END AFTER UPDATE

            ' START BEFORE DELETE
            Me.Set_Msg_Warning("Create Trigger Before Delete")

            ' Create
            Lcl_String_SQL = "CREATE DEFINER=`selteza_user`@`%` TRIGGER `" & Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString() & "`.`" & "tbda_" & Table_Name & "` BEFORE DELETE ON " & "`" & Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString() & "`.`" & Table_Name & "` FOR EACH ROW " & vbNewLine
            Lcl_String_SQL &= "BEGIN" & vbNewLine

            ' OLD.ctrl_upd
            If Lcl_Coluna_Flag_Use_Version_Control Then
                ' A delete trigger only has OLD, so the guard tests the flag of the row being
                ' removed.
                Lcl_String_SQL &= "  IF OLD.ctrl_upd = 0 THEN" & vbNewLine
            ElseIf Lcl_Coluna_Flag_Use_Version_Control_Del Then
                Lcl_String_SQL &= "  IF OLD.ctrl_upd_del = 0 THEN" & vbNewLine
            ElseIf Lcl_Coluna_Flag_Use_Version_Control_Dlo Then
                Lcl_String_SQL &= "  IF OLD.ctrl_upd_dlo = 0 THEN" & vbNewLine
            End If

            ' BEFORE DELETE still sees the row through OLD, so the audit row keeps its last values
            ' under 'Excluído'.
            Lcl_String_SQL &= IIf(Lcl_Coluna_Flag_Use_Version_Control Or Lcl_Coluna_Flag_Use_Version_Control_Del Or Lcl_Coluna_Flag_Use_Version_Control_Dlo, "  ", "") & "  INSERT INTO `" & Me.istr_Schema_Name_Audit & "`.`" & Table_Name & "`" & vbNewLine
            ' The column clause reuses the bare list built from the NEW list, which names the same
            ' columns, in the same order, as the OLD value list.
            Lcl_String_SQL &= IIf(Lcl_Coluna_Flag_Use_Version_Control Or Lcl_Coluna_Flag_Use_Version_Control_Del Or Lcl_Coluna_Flag_Use_Version_Control_Dlo, "  ", "") & "  (`dt_auditoria`, `ds_auditoria`," & Lcl_Columns_NEW_No_Prefix & ") VALUES " & vbNewLine
            Lcl_String_SQL &= IIf(Lcl_Coluna_Flag_Use_Version_Control Or Lcl_Coluna_Flag_Use_Version_Control_Del Or Lcl_Coluna_Flag_Use_Version_Control_Dlo, "  ", "") & "  (CURRENT_TIMESTAMP(), 'Excluído'," & Lcl_Columns_OLD & ");" & vbNewLine

            ' Finaliza Trigger
            If Lcl_Coluna_Flag_Use_Version_Control Or Lcl_Coluna_Flag_Use_Version_Control_Del Or Lcl_Coluna_Flag_Use_Version_Control_Dlo Then
                Lcl_String_SQL &= "  END IF;" & vbNewLine
            End If

            ' END
            Lcl_String_SQL &= "END;"
            Adodb_Connection.Execute(Lcl_String_SQL)
            ' END
            Me.Set_Msg_Warning("[OK].")
            ' END BEFORE DELETE
        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Me.Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Me.Set_Msg_Warning_Erros("Error Create Triggers: " & Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Me.Set_Msg_Warning("Error: " & ex.Message)
                    Me.Set_Msg_Warning_Erros("Error Create Triggers: " & Table_Name & " - " & ex.Message)
                End If
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Turns the copied primary key into an ordinary indexed column and adds the three audit
    ''' columns. Value_Null is True when the column is nullable, and a Value_Default of "NULL" means
    ''' no default. Each step is its own statement, so a failure stops the remaining steps while the
    ''' earlier ones stay applied. Returns True only when every step ran.
    ''' </summary>
    Private Function Alter_Create_Primary_Key(Table_Name As String,
                                         Column_Name As String,
                                         Data_Type As String,
                                         Column_Comment As String,
                                         Value_Null As Boolean,
                                         Value_Default As String) As Boolean
        Dim Lcl_String_SQL As String = String.Empty

        Try
            Me.Set_Msg_Warning("Alter Primary Keys.")
            ' Start
            ' Alter Change
            Lcl_String_SQL = "ALTER TABLE `" & Me.istr_Schema_Name_Audit & "`.`" & Table_Name & "` " &
                             "CHANGE COLUMN `" & Column_Name & "` `" & Column_Name & "` " & Data_Type &
                                           IIf(Value_Null = False, " NOT NULL", "") &
                                           IIf(Value_Null = False And Value_Default <> "NULL", " DEFAULT " & IIf(Value_Default.Trim.Length = 0, "''", Value_Default), "") & " " &
                                                         IIf(Column_Comment.Trim.Length > 0, "COMMENT '" & Set_String_MySql(Column_Comment) & "'", "") & "," &
                                                         " DROP PRIMARY KEY;"

            ' CHANGE COLUMN rebuilds the column from type, nullability, default and comment only,
            ' which drops any AUTO_INCREMENT attribute. DROP PRIMARY KEY is in the same statement
            ' because MySQL only allows an AUTO_INCREMENT column that is part of a key. A
            ' non-nullable int(11) key id with no default gives "CHANGE COLUMN `id` `id` int(11)
            ' NOT NULL , DROP PRIMARY KEY;".
            Adodb_Connection.Execute(Lcl_String_SQL)

            ' Alter Add - identificação da auditoria
            Lcl_String_SQL = "ALTER TABLE `" & Me.istr_Schema_Name_Audit & "`.`" & Table_Name & "` " &
                             "ADD COLUMN `id_auditoria` bigint(20) NOT NULL AUTO_INCREMENT COMMENT 'Auditoria' FIRST, " &
                             "ADD PRIMARY KEY (`id_auditoria`);"

            ' id_auditoria becomes the sole primary key and the first column, so each audit row
            ' gets its own number while many rows may share the former key value.
            Adodb_Connection.Execute(Lcl_String_SQL)

            ' Alter Add - indentificação da data que ocorreu a alteração
            Lcl_String_SQL = "ALTER TABLE `" & Me.istr_Schema_Name_Audit & "`.`" & Table_Name & "` " &
                             "ADD COLUMN `dt_auditoria` datetime DEFAULT NULL COMMENT 'Data da auditoria' AFTER `id_auditoria`, " &
                             "ADD INDEX `idx_dt_auditoria` (`dt_auditoria`);"

            Adodb_Connection.Execute(Lcl_String_SQL)

            ' Alter Add - Campo que armazena o cabeçalho da alteração
            Lcl_String_SQL = "ALTER TABLE `" & Me.istr_Schema_Name_Audit & "`.`" & Table_Name & "` " &
                             "ADD COLUMN `ds_auditoria` varchar(10) NOT NULL DEFAULT '' COMMENT 'Tipo Auditoria' AFTER `dt_auditoria`, " &
                             "ADD INDEX `idx_ds_auditoria` (`ds_auditoria`(10));"

            ' varchar(10) fits every label the triggers write: 'Incluído', 'Alterado', 'Ativado',
            ' 'Desativado' and 'Excluído' are 8, 8, 7, 10 and 8 characters long.
            Adodb_Connection.Execute(Lcl_String_SQL)

            Lcl_String_SQL = "ALTER TABLE `" & Me.istr_Schema_Name_Audit & "`.`" & Table_Name & "` " &
                             "ADD INDEX `idx_" & Column_Name & "` (`" & Column_Name & "`);"
            ' The former key column lost its index with DROP PRIMARY KEY and gets a plain,
            ' non-unique one named idx_ plus the column name, so repeated key values are accepted.
            Adodb_Connection.Execute(Lcl_String_SQL)
            Me.Set_Msg_Warning("[OK].")
            ' End
            Return True
        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Me.Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Me.Set_Msg_Warning_Erros("Error Alter Primary Keys: " & Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Me.Set_Msg_Warning("Error: " & ex.Message)
                    Me.Set_Msg_Warning_Erros("Error Alter Primary Keys: " & Table_Name & " - " & ex.Message)
                End If
            End With
            ' A False here stops Process_Create from creating triggers for this table.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replaces a named unique key with a plain index on one column in a single ALTER, so the
    ''' column is not left without an index between two statements. The new index is named idx_
    ''' followed by the column name.
    ''' </summary>
    Private Sub Exclude_Alter_Unique_Key(Table_Name As String,
                                         Column_Name As String,
                                         Key_Name As String)
        Dim Lcl_String_SQL As String = String.Empty

        Try
            ' Start
            Me.Set_Msg_Warning("Alter Unique Keys.")
            Lcl_String_SQL = "ALTER TABLE `" & Me.istr_Schema_Name_Audit & "`.`" & Table_Name & "` " &
                             "ADD INDEX `idx_" & Column_Name & "` (`" & Column_Name & "`), " &
                             "DROP INDEX `" & Key_Name & "`;"
            Adodb_Connection.Execute(Lcl_String_SQL)
            Me.Set_Msg_Warning("[OK].")
            ' End
        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Me.Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Me.Set_Msg_Warning_Erros("Error Alter Unique Keys: " & Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Me.Set_Msg_Warning("Error: " & ex.Message)
                    Me.Set_Msg_Warning_Erros("Error Alter Unique Keys: " & Table_Name & " - " & ex.Message)
                End If
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Returns True for schemas to hide. These are the system schemas, compared after removing
    ''' backquotes and lowercasing, and any name containing the lowercased acronym or a fixed
    ''' literal with at least one character after it. With acronym "ABC", "abc_prod" has "abc" at
    ''' position 1 and Mid from position 4 is "_prod", so it is hidden, while "prod_abc" is kept.
    ''' Switch returns Nothing when no pair matches, which reads as False, and any exception also
    ''' gives False.
    ''' </summary>
    Private Function Ignored_Schema_Names(Schema_Name As String, Acronym As String) As Boolean
        Dim Lcl_Result As Boolean = False

        Try
            ' Recupera valor
            Lcl_Result = Switch(Schema_Name.Replace("`", "").ToLower() = MySql_Information_Schema, True,
                                Schema_Name.Replace("`", "").ToLower() = "mysql", True,
                                Schema_Name.Replace("`", "").ToLower() = "performance_schema", True,
                                Schema_Name.Replace("`", "").ToLower() = "test", True)

            If Not Lcl_Result Then
                ' Contains is case-sensitive, so only the lowercase form of the acronym is looked
                ' for in Schema_Name as it stands.
                If Schema_Name.Contains(Acronym.ToLower()) Then
                    If Len(Mid(Schema_Name, InStr(Schema_Name, Acronym.ToLower()) + Len(Acronym))) > 0 Then
                        Lcl_Result = True
                    End If
                End If
            End If

            If Not Lcl_Result Then
                If Schema_Name.Contains("selteza") Then
                    If Len(Mid(Schema_Name, InStr(Schema_Name, "selteza") + Len("selteza"))) > 0 Then
                        Lcl_Result = True
                    End If
                End If
            End If

            Return Lcl_Result
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Exact, case-sensitive match against a fixed list of tables that are never offered for
    ''' auditing; for any other name Switch yields Nothing, which reads as False.
    ''' </summary>
    Private Function Ignored_Tables(Table_Name As String) As Boolean
        Return Switch(Table_Name = "clientes_medidores_pendentes", True,
                      Table_Name = "clientes_pendentes", True,
                      Table_Name = "clientes_pendentes_desativacao", True,
                      Table_Name = "cnf_sem_imagem", True,
                      Table_Name = "configuracoes", True,
                      Table_Name = "conjunto_eletrico_pol", True,
                      Table_Name = "cv_tabelas_gis", True,
                      Table_Name = "de_para_ramal", True,
                      Table_Name = "de_para_ramal_bkp", True,
                      Table_Name = "de_para_ramal_uc", True,
                      Table_Name = "de_para_ramal_uc_bkp", True,
                      Table_Name = "empresa", True,
                      Table_Name = "erro", True,
                      Table_Name = "imagem_teste", True,
                      Table_Name = "mp_tab_dda", True,
                      Table_Name = "mp_tab_mcpse", True,
                      Table_Name = "poligonal_coo_bkp", True,
                      Table_Name = "ramal_ligacao_antigo", True,
                      Table_Name = "rastreamento", True,
                      Table_Name = "rule_geometry_formation", True,
                      Table_Name = "rule_gru_clas_tar", True,
                      Table_Name = "rule_region_type_install", True,
                      Table_Name = "search_setting", True,
                      Table_Name = "tatukgislicence", True,
                      Table_Name = "uc_useall_fase", True)
    End Function

    ''' <summary>
    ''' Makes sure the audit schema exists before any table is copied into it, deriving its name
    ''' first when needed. When SCHEMATA has no row for it, the database is created with Latin1 as
    ''' its default character set. Only an exception returns False; when Query_Consult itself
    ''' returns False, the check is passed over and True is still returned.
    ''' </summary>
    Private Function Verify_Create_Schema_Audit() As Boolean
        Dim Lcl_String_SQL As String = String.Empty
        Dim Lcl_Recordset As New Recordset

        Try
            If Me.istr_Schema_Name_Audit.Trim = "" Then
                Me.istr_Schema_Name_Audit = Strings.Left(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString(), InStr(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString(), "_", CompareMethod.Text)) & "audit"
            End If

            ' Busca o schema de auditoria
            Lcl_String_SQL = "SELECT DISTINCT SCHEMA_NAME " & _
                               "  FROM " & MySql_Information_Schema & ".SCHEMATA" & _
                              " WHERE SCHEMA_NAME = '" & Me.istr_Schema_Name_Audit & "' "

            ' Check Database
            Me.Set_Msg_Warning("Verificando Database.")

            If Query_Consult(Lcl_String_SQL, Lcl_Recordset, True, True) Then
                With Lcl_Recordset
                    If .State = ObjectStateEnum.adStateOpen Then
                        'Verifica se existe o registro.
                        If .RecordCount = 0 Then
                            ' Trata-se de auditoria nova, não há base de dados de auditoria, cria base de dados de auditoria.
                            Adodb_Connection.Execute("CREATE DATABASE IF NOT EXISTS " & Me.istr_Schema_Name_Audit & " DEFAULT CHARACTER SET Latin1;")
                        End If
                    End If

                    ' Fecha Recordset
                    .Close()
                End With
            End If

            Me.Set_Msg_Warning("[OK].")
            Me.Set_Msg_Warning("===========================================")

            Return True
        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Me.Set_Msg_Warning("Error Verify Create Schema Audit: " & .Errors(.Errors.Count - 1).Description)
                Else
                    Me.Set_Msg_Warning("Error Verify Create Schema Audit: " & ex.Message)
                End If
            End With

            Return False
        Finally
            Lcl_Recordset = Nothing
        End Try
    End Function

    ''' <summary>
    ''' True when KEY_COLUMN_USAGE has a row for this column under the constraint named PRIMARY, the
    ''' name MySQL gives every primary key. Mount_Column_Trigger_Update calls it once per column.
    ''' </summary>
    Private Function IsValid_PrimaryKey(Schema_Name As String, Table_Name As String, Column_Name As String) As Boolean
        Return Valid_Registry_Table("COLUMN_NAME",
                                    Mysql_Schema_Key_Columns_Usage,
                                    "TABLE_SCHEMA = '" & Schema_Name & "' AND TABLE_NAME = '" & Table_Name & "' AND COLUMN_NAME = '" & Column_Name & "' AND CONSTRAINT_NAME = 'PRIMARY'",
                                    MySql_Information_Schema)
    End Function

    ''' <summary>
    ''' Works in two passes over CheckedItems. First every checked table loses its triggers and
    ''' audit table, then Process_Create rebuilds each one, so the rebuild starts with no old
    ''' trigger or audit table left for any selected table. The progress bar restarts with the same
    ''' total for the second pass.
    ''' </summary>
    Private Sub Process_Selection_Create()
        Me.Set_Msg_Warning("Clear Trigegrs and Table Audit.")

        ' Iniciando barra progresso
        Progress_Bars(Me.Sts_Status_Bars_Tssp_Progress_Bars, Me.Sts_Status_Bars_Tssl_Percentage, Me.Sts_Status_Bars_Tssl_Information, 0, Me.Clb_Tables_Name.CheckedItems.Count)

        Dim Lcl_Counter As Integer

        For Lcl_Counter = 0 To Me.Clb_Tables_Name.CheckedItems.Count - 1

            Progress_Bars(Me.Sts_Status_Bars_Tssp_Progress_Bars, Me.Sts_Status_Bars_Tssl_Percentage, Me.Sts_Status_Bars_Tssl_Information, 1, 0)

            Me.Set_Msg_Warning("Table Name: " & Me.Clb_Tables_Name.CheckedItems(Lcl_Counter).ToString())

            ' Same per-table order as the clear button: triggers before the audit table.
            Call Me.Drop_Triggers(Me.Clb_Tables_Name.CheckedItems(Lcl_Counter).ToString())
            Call Me.Drop_Table_Audit(Me.Clb_Tables_Name.CheckedItems(Lcl_Counter).ToString())
        Next

        Me.Set_Msg_Warning("===========================================")

        Progress_Bars(Me.Sts_Status_Bars_Tssp_Progress_Bars, Me.Sts_Status_Bars_Tssl_Percentage, Me.Sts_Status_Bars_Tssl_Information, 0, Me.Clb_Tables_Name.CheckedItems.Count)

        ' Each table is rebuilt on its own; Process_Create and the helpers it calls log their
        ' failures, so one bad table does not stop the rest.
        For I As Integer = 0 To Me.Clb_Tables_Name.CheckedItems.Count - 1 Step 1

            Progress_Bars(Me.Sts_Status_Bars_Tssp_Progress_Bars, Me.Sts_Status_Bars_Tssl_Percentage, Me.Sts_Status_Bars_Tssl_Information, 1, 0)

            ' Processa os comando para a criação da auditoria de cada tabela.
            Call Me.Process_Create(Me.Clb_Tables_Name.CheckedItems(I).ToString())

            Me.Set_Msg_Warning("===========================================")
        Next
    End Sub

    ''' <summary>
    ''' Builds the audit table of one source table and then its triggers, in this order: copy the
    ''' structure, drop non-primary indexes, replace the primary key with the audit columns, create
    ''' triggers. Each step logs its own errors and the next still runs, except that triggers are
    ''' only created when Alter_Create_Primary_Key succeeded.
    ''' </summary>
    Private Sub Process_Create(Table_Name As String)
        Dim Lcl_Column_Name As String = String.Empty
        Dim Lcl_Column_Default As String = String.Empty
        Dim Lcl_Column_is_Null As Boolean = False
        Dim Lcl_Column_Type As String = String.Empty
        Dim Lcl_Column_Key As String = String.Empty
        Dim Lcl_Column_Key_Name As String = String.Empty
        Dim Lcl_Column_Comment As String = String.Empty
        Dim Lcl_Column_Primary As Boolean = False
        Dim Lcl_Columns_Audit As Boolean = False
        ' Busca definições das colunas da tabela
        Dim Lcl_String_SQL As String = "SELECT * " &
                                         "FROM " & MySql_Information_Schema & "." & MySql_Schema_Columns & " " &
                                        "WHERE TABLE_SCHEMA = '" & Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString() & "'" &
                                          "   AND TABLE_NAME = '" & Table_Name & "'"

        Dim Lcl_Recordset As New Recordset

        Try
            Me.Set_Msg_Warning("Table Name: " & Table_Name)

            ' Create Table Audit
            Me.Set_Msg_Warning("Create Table Audit.")
            Me.Create_Table_Audit(Table_Name)

            ' Drop Keys Index
            Me.Set_Msg_Warning("Drop Index.")
            Me.Drop_Index(Table_Name)

            ' Update Primary Key
            Me.Set_Msg_Warning("Alter Keys.")

            ' The column query has no ORDER BY, so with a composite key the PRI row that comes
            ' first is handled. DROP PRIMARY KEY removes the whole key anyway, and
            ' Lcl_Column_Primary keeps the key step to a single run.
            If Query_Consult(Lcl_String_SQL, Lcl_Recordset, True, True) Then
                With Lcl_Recordset
                    If .State = ObjectStateEnum.adStateOpen Then

                        'Verifica se existe o registro.
                        If .RecordCount > 0 Then
                            Do While Not .EOF
                                Lcl_Column_Name = IIf(IsDBNull(.Fields("COLUMN_NAME").Value), "", .Fields("COLUMN_NAME").Value)
                                ' A DBNull default becomes the text "NULL", which
                                ' Alter_Create_Primary_Key reads as no default; a DBNull
                                ' IS_NULLABLE counts as nullable.
                                Lcl_Column_Default = IIf(IsDBNull(.Fields("COLUMN_DEFAULT").Value), "NULL", .Fields("COLUMN_DEFAULT").Value)
                                Lcl_Column_is_Null = IIf(IsDBNull(.Fields("IS_NULLABLE").Value), "YES", .Fields("IS_NULLABLE").Value) = "YES"
                                Lcl_Column_Type = IIf(IsDBNull(.Fields("COLUMN_TYPE").Value), "", .Fields("COLUMN_TYPE").Value)
                                Lcl_Column_Key = IIf(IsDBNull(.Fields("COLUMN_KEY").Value), "", .Fields("COLUMN_KEY").Value)
                                Lcl_Column_Comment = IIf(IsDBNull(.Fields("COLUMN_COMMENT").Value), "", .Fields("COLUMN_COMMENT").Value)

                                ' Recupera o nome da constraint da coluna
                                Lcl_Column_Key_Name = Get_Value_Field_Table("CONSTRAINT_NAME",
                                                                            "KEY_COLUMN_USAGE",
                                                                            "TABLE_SCHEMA = '" & Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString() & "' AND TABLE_NAME = '" & Table_Name & "' AND COLUMN_NAME = '" & Lcl_Column_Name & "'",
                                                                            "",
                                                                            MySql_Information_Schema,
                                                                            True,
                                                                            False)

                                ' A table without any PRI column leaves Lcl_Columns_Audit False,
                                ' so its audit copy gets no audit columns and no triggers.
                                If Lcl_Column_Key = "PRI" And Not Lcl_Column_Primary Then
                                    ' Update Primary Key
                                    Lcl_Columns_Audit = Me.Alter_Create_Primary_Key(Table_Name, Lcl_Column_Name, Lcl_Column_Type, Lcl_Column_Comment, Lcl_Column_is_Null, Lcl_Column_Default)

                                    Lcl_Column_Primary = True
                                End If

                                ' próximo
                                .MoveNext()
                            Loop
                        End If

                        ' Fecha Recordset
                        .Close()
                    End If
                End With
            End If

            ' Create Triggers
            ' Without the audit columns (no primary key, or the key step failed) the triggers would
            ' make every write on the source table fail, so they are not created.
            If Lcl_Columns_Audit Then
                Me.Set_Msg_Warning("Create Triggers.")
                Call Me.Create_Triggers(Table_Name)
            Else
                Me.Set_Msg_Warning_Erros("Error Create Triggers: " & Table_Name & " - audit columns not added")
            End If

        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Me.Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Me.Set_Msg_Warning_Erros("Error Process Create: " & Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Me.Set_Msg_Warning("Erro: " & ex.Message)
                    Me.Set_Msg_Warning_Erros("Error Process Create: " & Table_Name & " - " & ex.Message)
                End If
            End With
        Finally
            Lcl_Recordset = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Recreates the triggers of each checked table from the current audit table columns, without
    ''' changing the audit tables themselves.
    ''' </summary>
    Private Sub Process_Selection_Create_Only_Triggers()
        Me.Set_Msg_Warning("Recreate Trigegrs")

        ' Iniciando barra progresso
        Progress_Bars(Me.Sts_Status_Bars_Tssp_Progress_Bars, Me.Sts_Status_Bars_Tssl_Percentage, Me.Sts_Status_Bars_Tssl_Information, 0, Me.Clb_Tables_Name.CheckedItems.Count)

        For I As Integer = 0 To Me.Clb_Tables_Name.CheckedItems.Count - 1

            Progress_Bars(Me.Sts_Status_Bars_Tssp_Progress_Bars, Me.Sts_Status_Bars_Tssl_Percentage, Me.Sts_Status_Bars_Tssl_Information, 1, 0)

            Me.Set_Msg_Warning("Table Name: " & Me.Clb_Tables_Name.CheckedItems(I).ToString())

            Me.Set_Msg_Warning("Drop Trigger.")
            ' Dropped first because CREATE TRIGGER fails when a trigger with the same name exists.
            Call Me.Drop_Triggers(Me.Clb_Tables_Name.CheckedItems(I).ToString())

            Me.Set_Msg_Warning("Create Triggers.")
            Call Me.Create_Triggers(Me.Clb_Tables_Name.CheckedItems(I).ToString())
        Next
    End Sub

    ''' <summary>
    ''' Builds an OR chain of per-column differences, pairing the two comma lists by position and
    ''' leaving out the columns named in the test. Names are compared in lowercase, without
    ''' backquotes or the "OLD." prefix. Col_New "NEW.`a`,NEW.`t_nox`,NEW.`b`" with the matching OLD
    ''' list gives "OLD.`a` &lt;&gt; NEW.`a` OR OLD.`b` &lt;&gt; NEW.`b`".
    ''' </summary>
    Private Function Mount_Condition_NEW_OLD(Col_New As String, Col_Old As String) As String
        Dim Lcl_Condiction_String As String = String.Empty

        Dim Lcl_Col_New() As String = Split(Col_New, ",")
        Dim Lcl_Col_Old() As String = Split(Col_Old, ",")

        ' The loop runs over the bounds of the NEW array and indexes the OLD array with the same
        ' I, so both lists must have the same number of entries.
        For I As Integer = Lcl_Col_New.GetLowerBound(0) To Lcl_Col_New.GetUpperBound(0)
            If _
                Lcl_Col_Old(I).Replace("`", "").Replace("OLD.", "").ToLower() <> "ctrl_upd" _
                AndAlso Lcl_Col_Old(I).Replace("`", "").Replace("OLD.", "").ToLower() <> "ctrl_upd_del" _
                AndAlso Lcl_Col_Old(I).Replace("`", "").Replace("OLD.", "").ToLower() <> "ctrl_upd_dlo" _
                AndAlso Lcl_Col_Old(I).Replace("`", "").Replace("OLD.", "").ToLower() <> "id_antigo" _
                AndAlso Lcl_Col_Old(I).Replace("`", "").Replace("OLD.", "").ToLower() <> "t_nox" _
                AndAlso Lcl_Col_Old(I).Replace("`", "").Replace("OLD.", "").ToLower() <> "t_noy" _
                AndAlso Lcl_Col_Old(I).Replace("`", "").Replace("OLD.", "").ToLower() <> "t_angulo" _
                AndAlso Lcl_Col_Old(I).Replace("`", "").Replace("OLD.", "").ToLower() <> "t_fixar" _
                AndAlso Lcl_Col_Old(I).Replace("`", "").Replace("OLD.", "").ToLower() <> "u_angulo" _
                AndAlso Lcl_Col_Old(I).Replace("`", "").Replace("OLD.", "").ToLower() <> "f_lon" _
                AndAlso Lcl_Col_Old(I).Replace("`", "").Replace("OLD.", "").ToLower() <> "f_lat" _
                AndAlso Lcl_Col_Old(I).Replace("`", "").Replace("OLD.", "").ToLower() <> "texto" _
                AndAlso Lcl_Col_Old(I).Replace("`", "").Replace("OLD.", "").ToLower() <> "arquivo_simbologia" Then
                Lcl_Condiction_String &= IIf(Lcl_Condiction_String.Trim <> "", " OR ", "")
                Lcl_Condiction_String &= Lcl_Col_Old(I) & " <> " & Lcl_Col_New(I)
            End If
        Next

        Return Lcl_Condiction_String

    End Function

    ''' <summary>
    ''' Produces the SET continuation lines for the update trigger: one line per column, each
    ''' starting with "    , ", separated by newlines and ending with one semicolon. Source primary
    ''' key columns always store NEW. Other columns store the OLD value only when it differs from
    ''' NEW, and NULL otherwise. Because &lt;&gt; with a NULL operand yields NULL, IF also gives
    ''' NULL when either value is NULL.
    ''' </summary>
    Private Function Mount_Column_Trigger_Update(Table_Name As String,
                                                 Col_New As String,
                                                 Col_Old As String) As String
        Dim Lcl_String_SQL As String = String.Empty
        Dim Lcl_Col_New() As String = Split(Col_New, ",")
        Dim Lcl_Col_Old() As String = Split(Col_Old, ",")

        For I As Integer = Lcl_Col_New.GetLowerBound(0) To Lcl_Col_New.GetUpperBound(0)
            Lcl_String_SQL &= IIf(Lcl_String_SQL.Trim.Length() > 0, vbNewLine, "") & "    , "
            ' Verifica se a coluna é chave primária, então não marco que mudou, quando não é chave primária AND CURRENT (pode ser que o campo é unique então marco se alterou no audit para não pegar de novo).
            If IsValid_PrimaryKey(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString().Replace("`", "").ToLower(),
                                  Table_Name.Replace("`", "").ToLower(),
                                  Lcl_Col_New(I).Replace("NEW.", "").Replace("`", "").ToLower()) Then
                Lcl_String_SQL &= Lcl_Col_Old(I).Replace("OLD.", "") & " = " & Lcl_Col_New(I)
            Else
                Lcl_String_SQL &= Lcl_Col_Old(I).Replace("OLD.", "") & " = IF(" & Lcl_Col_Old(I) & " <> " & Lcl_Col_New(I) & ", " & Lcl_Col_Old(I) & ", NULL)"
            End If
        Next

        Return Lcl_String_SQL & ";"

    End Function

    ''' <summary>
    ''' Compares source columns with the audit table of the same name and adds or changes audit
    ''' columns. The source schema is MySql_Schema_Name, and only tables that already exist in the
    ''' audit schema are read. An empty Table_Name reads all such tables in one pass. Audit and
    ''' version control columns are excluded, so they are never added or changed. Each added column
    ''' is followed by a drop and rebuild of the table's triggers, because their column lists come
    ''' from the audit table.
    ''' </summary>
    Private Sub Alter_Table_Auditoria(Table_Name As String)
        Dim Lcl_Table_Name As String = String.Empty
        Dim Lcl_Column_Name As String = String.Empty
        Dim Lcl_Column_Default As String = String.Empty
        Dim Lcl_Column_is_Null As Boolean = False
        Dim Lcl_Column_Type As String = String.Empty
        Dim Lcl_Column_Key As String = String.Empty
        Dim Lcl_Column_Comment As String = String.Empty
        Dim Lcl_Colunmns_Tables_Vector As String() = Nothing
        Dim Lcl_Column_Position As Integer = 0
        Dim Lcl_String_SQL_Add_Column_Table_Auditoria As String = String.Empty
        Dim Lcl_String_SQL_Change_Column_Table_Auditoria As String = String.Empty
        Dim Lcl_String_SQL As String = "SELECT TP.TABLE_NAME, TP.COLUMN_NAME, TP.COLUMN_DEFAULT, TP.IS_NULLABLE, TP.COLUMN_TYPE, TP.COLUMN_KEY, TP.COLUMN_COMMENT, TP.ORDINAL_POSITION" & vbNewLine &
                                       "  FROM " & MySql_Information_Schema.Replace("`", "") & "." & MySql_Schema_Columns.Replace("`", "").ToUpper() & " TP" & vbNewLine &
                                       " WHERE TP.TABLE_SCHEMA = '" & MySql_Schema_Name.Replace("`", "") & "'" & vbNewLine &
                                            IIf(Table_Name.Trim.Length > 0, " AND TP.TABLE_NAME = '" & Table_Name & "'", "") & vbNewLine &
                                       "   AND TP.COLUMN_NAME NOT IN('id_auditoria','dt_auditoria','ds_auditoria','ctrl_upd','ctrl_upd_del','ctrl_upd_dlo','ctrl_upd','ctrl_upd_dlo')" & vbNewLine &
                                       "   AND EXISTS(" & vbNewLine &
                                       "SELECT *" & vbNewLine &
                                       "  FROM " & MySql_Information_Schema.Replace("`", "") & "." & MySql_Schema_Columns.Replace("`", "").ToUpper() & " TS" & vbNewLine &
                                       " WHERE TS.TABLE_SCHEMA = '" & Me.istr_Schema_Name_Audit.Replace("`", "") & "'" & vbNewLine &
                                       "   AND TS.TABLE_NAME = TP.TABLE_NAME)" & vbNewLine &
                                       " ORDER BY TP.TABLE_NAME ASC, TP.ORDINAL_POSITION ASC"

        Dim Lcl_Recordset As New Recordset

        Try
            ' Open Recordset
            If Query_Consult(Lcl_String_SQL, Lcl_Recordset, True, True) Then
                With Lcl_Recordset
                    If .State = ObjectStateEnum.adStateOpen Then
                        If .RecordCount > 0 Then
                            ' ReDim with RecordCount + 1 gives RecordCount + 2 slots. Slot 0 holds
                            ' "FIRST" and slot n the n-th column read, so slot n-1 names the
                            ' column after which column n is placed.
                            ReDim Lcl_Colunmns_Tables_Vector(.RecordCount() + 1)

                            Lcl_Colunmns_Tables_Vector(Lcl_Column_Position) = "FIRST"

                            Do While Not .EOF
                                Lcl_Column_Position += 1

                                ' Busca nome da tabela
                                Lcl_Table_Name = IIf(IsDBNull(.Fields("TABLE_NAME").Value), "", .Fields("TABLE_NAME").Value)
                                ' Busca nome da coluna
                                Lcl_Column_Name = IIf(IsDBNull(.Fields("COLUMN_NAME").Value), "", .Fields("COLUMN_NAME").Value)
                                ' Busca definição padrão da coluna
                                Lcl_Column_Default = IIf(IsDBNull(.Fields("COLUMN_DEFAULT").Value), "NULL", .Fields("COLUMN_DEFAULT").Value)
                                ' Busca flag que indica se a coluna aceita nulo (YES/NO)
                                Lcl_Column_is_Null = IIf(IsDBNull(.Fields("IS_NULLABLE").Value), "YES", .Fields("IS_NULLABLE").Value) = "YES"
                                ' Busca tipo da coluna
                                Lcl_Column_Type = IIf(IsDBNull(.Fields("COLUMN_TYPE").Value), "", .Fields("COLUMN_TYPE").Value)
                                ' Busca se é coluna índice de busca
                                Lcl_Column_Key = IIf(IsDBNull(.Fields("COLUMN_KEY").Value), "", .Fields("COLUMN_KEY").Value)
                                ' Busca comentário da coluna
                                Lcl_Column_Comment = IIf(IsDBNull(.Fields("COLUMN_COMMENT").Value), "", .Fields("COLUMN_COMMENT").Value)

                                ' Monta vector com as colunas para controle
                                Lcl_Colunmns_Tables_Vector(Lcl_Column_Position) = Lcl_Column_Name

                                ' Verifica se a coluna da tabela original já existe na tabela de auditoria
                                If Not Valid_Table_Audit_Column_Name(Lcl_Table_Name, Lcl_Column_Name) Then
                                    ' Example: with source columns id, nome and descricao, where
                                    ' descricao is absent from the audit table and is a nullable
                                    ' varchar(45) without default, the statement is "ALTER TABLE
                                    ' `x_audit`.`t`", a newline, then " ADD COLUMN `descricao`
                                    ' varchar(45) NULL DEFAULT NULL AFTER `nome`;".
                                    Me.Set_Msg_Warning("Add Column " & Lcl_Column_Name)

                                    ' Coluna não existe na tabela de auditoria
                                    ' COMANDO: ALTER TABLE
                                    ' ADD COLUMN
                                    Lcl_String_SQL_Add_Column_Table_Auditoria = Alter_Table_Auditoria_Add_Column_Name(Lcl_Table_Name,
                                                                                                                      Lcl_Column_Name,
                                                                                                                      Lcl_Column_Default,
                                                                                                                      Lcl_Column_is_Null,
                                                                                                                      Lcl_Column_Type,
                                                                                                                      Lcl_Column_Key,
                                                                                                                      Lcl_Column_Comment,
                                                                                                                      Lcl_Colunmns_Tables_Vector(Lcl_Column_Position - 1))

                                    ' An empty statement is never sent, and the variable is
                                    ' emptied after use so the next column starts clean.
                                    If Lcl_String_SQL_Add_Column_Table_Auditoria.Trim.Length > 0 Then
                                        ' Create Column Audit
                                        Adodb_Connection.Execute(Lcl_String_SQL_Add_Column_Table_Auditoria)

                                        Lcl_String_SQL_Add_Column_Table_Auditoria = String.Empty

                                        If Not Me.Chk_Selection_All_Tables.Checked Then
                                            Me.Set_Msg_Warning("[OK].")
                                        End If

                                        ' Drop Triggers do Schema original
                                        Me.Set_Msg_Warning("Drop Trigger.")
                                        ' Triggers are rebuilt right after the column is added, so
                                        ' the new column enters the insert, update and delete
                                        ' copies; with several absent columns this happens once
                                        ' per column.
                                        Call Me.Drop_Triggers(Lcl_Table_Name)

                                        If Not Me.Chk_Selection_All_Tables.Checked Then
                                            Me.Set_Msg_Warning("[OK].")
                                        End If

                                        ' Create Trigers do Schema original
                                        Me.Set_Msg_Warning("Create Trigger.")
                                        Call Me.Create_Triggers(Lcl_Table_Name)

                                        If Not Me.Chk_Selection_All_Tables.Checked Then
                                            Me.Set_Msg_Warning("[OK].")
                                        End If
                                    End If
                                End If

                                ' Verifica se a coluna da tabela de auditoria difere em tipo ou comentário
                                If Valid_Table_Audit_Column_Other(Lcl_Table_Name, Lcl_Column_Name, Lcl_Column_Type, Lcl_Column_Comment) Then
                                    ' Only a different COLUMN_TYPE or COLUMN_COMMENT leads here;
                                    ' the CHANGE then also rewrites nullability and default from
                                    ' the source.
                                    Me.Set_Msg_Warning("Change Column Table AUdit")

                                    ' Coluna diferente na tabela de auditoria
                                    ' COMANDO: ALTER TABLE
                                    ' CHANGE COLUMN
                                    Lcl_String_SQL_Change_Column_Table_Auditoria = Alter_Table_Auditoria_Change_Column_Name(Lcl_Table_Name,
                                                                                                                            Lcl_Column_Name,
                                                                                                                            Lcl_Column_Default,
                                                                                                                            Lcl_Column_is_Null,
                                                                                                                            Lcl_Column_Type,
                                                                                                                            Lcl_Column_Key,
                                                                                                                            Lcl_Column_Comment,
                                                                                                                            Lcl_Colunmns_Tables_Vector(Lcl_Column_Position - 1))

                                    If Lcl_String_SQL_Change_Column_Table_Auditoria.Trim.Length > 0 Then
                                        ' Change Column Audit
                                        Adodb_Connection.Execute(Lcl_String_SQL_Change_Column_Table_Auditoria)

                                        Lcl_String_SQL_Change_Column_Table_Auditoria = String.Empty

                                        If Not Me.Chk_Selection_All_Tables.Checked Then
                                            Me.Set_Msg_Warning("[OK].")
                                        End If
                                    End If
                                End If

                                ' próximo
                                .MoveNext()
                            Loop
                        End If

                        ' Close Recordset
                        .Close()
                    End If
                End With
            End If

        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Me.Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Me.Set_Msg_Warning_Erros("Error Alter Table Audit: " & Lcl_Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Me.Set_Msg_Warning("Error: " & ex.Message)
                    Me.Set_Msg_Warning_Erros("Error Alter Table Audit: " & Lcl_Table_Name & " - " & ex.Message)
                End If
            End With
        Finally
            Lcl_Recordset = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the nullability and default clause. The type is cut before "(", so "decimal(10,2)"
    ''' becomes "decimal" and "int(11) unsigned" becomes "int". Names without parentheses such as
    ''' "datetime" stay whole and go to Case Else. Example: a non-nullable varchar(45) with an empty
    ''' default gives " NOT NULL DEFAULT ''", a non-nullable one with no default ("NULL") gives
    ''' " NOT NULL", and a nullable int(11) with default "NULL" gives " NULL DEFAULT NULL".
    ''' Defaults are inserted as given, without quotes. Spatial, blob and text types get no
    ''' DEFAULT clause.
    ''' </summary>
    Private Function Get_Line_Command_Default_Value(Column_Type As String,
                                                    Is_Nullable As Boolean,
                                                    Column_Default As String) As String
        Dim Lcl_Command_Data_Type As String = String.Empty
        Dim Lcl_Data_Type As String = String.Empty

        ' Coleta apenas o tipo de dados sem a formatação
        If InStr(Column_Type, ")", CompareMethod.Text) > 0 Then
            ' InStr is 1-based, so cutting at the position of "(" minus 1 keeps only the type
            ' name; "enum('a','b')" gives "enum".
            Lcl_Data_Type = Strings.Left(Column_Type, InStr(Column_Type, "(") - 1)
        Else
            Lcl_Data_Type = Column_Type
        End If

        ' Verifica tipos de alterações
        Select Case Lcl_Data_Type
            Case "varchar",
                 "bit",
                 "tinyint",
                 "smallint",
                 "mediumint",
                 "int",
                 "bigint",
                 "float",
                 "double",
                 "numeric",
                 "decimal",
                 "date",
                 "time",
                 "year",
                 "char",
                 "binary",
                 "varbinary",
                 "enum",
                 "set"
                ' A nullable column always gets " NULL DEFAULT" followed by its default, and a
                ' nullable one with an empty-string default gets " NULL DEFAULT ''".
                Lcl_Command_Data_Type = IIf(Is_Nullable = False, " NOT NULL", " NULL") & IIf(Is_Nullable = False And Column_Default = "NULL", "", " DEFAULT " & IIf(Column_Default.Trim.Length = 0, "''", Column_Default))

            Case "geometry",
                 "point",
                 "linestring",
                 "polygon",
                 "multipoint",
                 "multilinestring",
                 "multipolygon",
                 "geometrycollection"
                ' Column_Default is ignored for spatial types: a nullable one gets " NULL DEFAULT
                ' NULL", a non-nullable one only " NOT NULL".
                Lcl_Command_Data_Type = IIf(Is_Nullable = False, " NOT NULL", " NULL DEFAULT NULL")

            Case "tinyblob",
                 "blob",
                 "mediumblob",
                 "longblob",
                 "tinytext",
                 "mediumtext",
                 "longtext",
                 "text"
                ' Blob and text columns receive no DEFAULT clause, whatever Column_Default holds.
                Lcl_Command_Data_Type = IIf(Is_Nullable = False, " NOT NULL", " NULL")

            Case Else
                ' Any other name, such as datetime or the "timestamp" left after cutting
                ' "timestamp(3)", is handled like the first group.
                Lcl_Command_Data_Type = IIf(Is_Nullable = False, " NOT NULL", " NULL") & IIf(Is_Nullable = False And Column_Default = "NULL", "", " DEFAULT " & IIf(Column_Default.Trim.Length = 0, "''", Column_Default))
        End Select

        Return Lcl_Command_Data_Type
    End Function

    ''' <summary>
    ''' Returns the clause that makes a column nullable. The type is cut before ")" rather than "(",
    ''' so "varchar(45)" becomes "varchar(45", which matches no listed name and takes Case Else. Any
    ''' type with a length therefore gets " NULL DEFAULT NULL". Names without parentheses are
    ''' matched whole: "text" or "blob" get " NULL", and "geometry" or "datetime" get " NULL DEFAULT
    ''' NULL".
    ''' </summary>
    Private Function Get_Line_Command_Value_Nullable(Column_Type As String) As String
        Dim Lcl_Command_Data_Type As String = String.Empty
        Dim Lcl_Data_Type As String = String.Empty

        ' Coleta apenas o tipo de dados sem a formatação
        If InStr(Column_Type, ")", CompareMethod.Text) > 0 Then
            Lcl_Data_Type = Strings.Left(Column_Type, InStr(Column_Type, ")") - 1)
        Else
            Lcl_Data_Type = Column_Type
        End If

        ' Verifica tipos de alterações
        Select Case Lcl_Data_Type
            Case "varchar",
                 "bit",
                 "tinyint",
                 "smallint",
                 "mediumint",
                 "int",
                 "bigint",
                 "float",
                 "double",
                 "numeric",
                 "date",
                 "time",
                 "year",
                 "char",
                 "binary",
                 "varbinary",
                 "enum",
                 "set"
                Lcl_Command_Data_Type = " NULL DEFAULT NULL"

            Case "geometry",
                 "point",
                 "linestring",
                 "polygon",
                 "multipoint",
                 "multilinestring",
                 "multipolygon",
                 "geometrycollection"
                Lcl_Command_Data_Type = " NULL DEFAULT NULL"

            Case "tinyblob",
                 "blob",
                 "mediumblob",
                 "longblob",
                 "tinytext",
                 "mediumtext",
                 "longtext",
                 "text"
                Lcl_Command_Data_Type = " NULL"

            Case Else
                Lcl_Command_Data_Type = " NULL DEFAULT NULL"
        End Select

        Return Lcl_Command_Data_Type
    End Function

    ''' <summary>
    ''' Builds a CHANGE COLUMN that keeps the name and rewrites type, nullability, default and
    ''' comment from the source, placing the column after Column_After or at the start when that is
    ''' "FIRST". Example: "ALTER TABLE `x_audit`.`t`", a newline, then " CHANGE COLUMN `nome` `nome`
    ''' varchar(60) NOT NULL DEFAULT '' AFTER `id`;" for a non-nullable varchar(60) with an empty
    ''' default.
    ''' </summary>
    Private Function Alter_Table_Auditoria_Change_Column_Name(Table_Name As String,
                                                               Column_Name As String,
                                                               Column_Default As String,
                                                               Is_Nullable As Boolean,
                                                               Column_Type As String,
                                                               Column_Key As String,
                                                               Column_Comment As String,
                                                               Column_After As String) As String
        Return "ALTER TABLE `" & Me.istr_Schema_Name_Audit & "`.`" & Table_Name & "`" & vbNewLine & _
               " CHANGE COLUMN `" & Column_Name & "` `" & Column_Name & "` " & Column_Type & Get_Line_Command_Default_Value(Column_Type, Is_Nullable, Column_Default) &
                               IIf(Column_Comment.Trim.Length > 0, " COMMENT '" & Set_String_MySql(Column_Comment) & "'", "") &
                               IIf(Column_After.Trim() <> "FIRST", " AFTER `" & Column_After.Replace("`", "") & "`", " " & Column_After) & _
               ";"
    End Function

    ''' <summary>
    ''' Same shape as Alter_Table_Auditoria_Change_Column_Name but with ADD COLUMN. Backquotes in
    ''' Column_After are removed before it is quoted again, and "FIRST" is appended bare.
    ''' </summary>
    Private Function Alter_Table_Auditoria_Add_Column_Name(Table_Name As String,
                                                           Column_Name As String,
                                                           Column_Default As String,
                                                           Is_Nullable As Boolean,
                                                           Column_Type As String,
                                                           Column_Key As String,
                                                           Column_Comment As String,
                                                           Column_After As String) As String
        Return "ALTER TABLE `" & Me.istr_Schema_Name_Audit & "`.`" & Table_Name & "`" & vbNewLine & _
               " ADD COLUMN `" & Column_Name & "` " & Column_Type & Get_Line_Command_Default_Value(Column_Type, Is_Nullable, Column_Default) &
                               IIf(Column_Comment.Trim.Length > 0, " COMMENT '" & Set_String_MySql(Column_Comment) & "'", "") &
                               IIf(Column_After.Trim() <> "FIRST", " AFTER `" & Column_After.Replace("`", "") & "`", " " & Column_After) & _
               ";"
    End Function

    ''' <summary>
    ''' True when the audit table already has a column of that name, with backquotes removed from
    ''' the names first. Any failure gives False, which Alter_Table_Auditoria answers with an ADD
    ''' COLUMN.
    ''' </summary>
    Private Function Valid_Table_Audit_Column_Name(Table_Name As String,
                                                   Column_Name As String) As Boolean
        Dim Lcl_Result As Boolean = False
        Dim Lcl_String_SQL As String = "SELECT *" & vbNewLine & _
                                       "  FROM " & MySql_Information_Schema.Replace("`", "") & "." & MySql_Schema_Columns.Replace("`", "").ToUpper() & vbNewLine & _
                                       " WHERE TABLE_SCHEMA = '" & Me.istr_Schema_Name_Audit.Replace("`", "") & "'" & vbNewLine & _
                                       "   AND TABLE_NAME = '" & Table_Name.Replace("`", "") & "'" & vbNewLine & _
                                       "   AND COLUMN_NAME = '" & Column_Name.Replace("`", "") & "'"
        Dim Lcl_Recordset As New Recordset

        Try
            ' Open Recordset
            If Query_Consult(Lcl_String_SQL, Lcl_Recordset, True, True) Then
                With Lcl_Recordset
                    If .State = ObjectStateEnum.adStateOpen Then
                        Lcl_Result = (.RecordCount > 0)

                        ' Close Recordset
                        .Close()
                    End If
                End With
            End If

            Return Lcl_Result
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when the audit column exists but its COLUMN_TYPE or COLUMN_COMMENT differs from the
    ''' source values passed in. The comment is escaped with Set_String_MySql, as in the statements
    ''' that write it, so equal comments compare equal. An absent column or any failure gives False.
    ''' </summary>
    Private Function Valid_Table_Audit_Column_Other(Table_Name As String,
                                                    Column_Name As String,
                                                    Column_Type As String,
                                                    Column_Comment As String) As Boolean
        Dim Lcl_Result As Boolean = False
        Dim Lcl_String_SQL As String = "SELECT *" & vbNewLine & _
                                       "  FROM " & MySql_Information_Schema.Replace("`", "") & "." & MySql_Schema_Columns.Replace("`", "").ToUpper() & vbNewLine & _
                                       " WHERE TABLE_SCHEMA = '" & Me.istr_Schema_Name_Audit.Replace("`", "") & "'" & vbNewLine & _
                                       "   AND TABLE_NAME = '" & Table_Name.Replace("`", "") & "'" & vbNewLine & _
                                       "   AND COLUMN_NAME = '" & Column_Name.Replace("`", "") & "'" & vbNewLine & _
                                       "   AND (COLUMN_TYPE <> '" & Column_Type & "' OR COLUMN_COMMENT <> '" & Set_String_MySql(Column_Comment) & "')"

        Dim Lcl_Recordset As New Recordset

        Try
            ' Open Recordset
            If Query_Consult(Lcl_String_SQL, Lcl_Recordset, True, True) Then
                With Lcl_Recordset
                    If .State = ObjectStateEnum.adStateOpen Then
                        Lcl_Result = (.RecordCount > 0)

                        ' Close Recordset
                        .Close()
                    End If
                End With
            End If

            Return Lcl_Result
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Makes every NOT NULL column of every table in the audit schema nullable, with one ALTER
    ''' TABLE per table, leaving out id and the three audit columns. The update trigger stores NULL
    ''' for unchanged non-key columns, so those columns have to accept NULL. A failing ALTER raises
    ''' into the Catch and ends the whole run, so later tables are not processed.
    ''' </summary>
    Private Sub Alter_Table_Audit_Change_Column_Nullable()
        Dim Lcl_Table_Name As String = String.Empty
        Dim Lcl_Column_Name As String = String.Empty
        Dim Lcl_Column_Type As String = String.Empty
        Dim Lcl_Column_Comment As String = String.Empty
        Dim Lcl_String_SQL As String = String.Empty
        Dim Lcl_Recordset As New Recordset
        Dim Lcl_Recordset_Do As New Recordset
        Dim Lcl_String_SQL_Alter As String = String.Empty

        Try
            ' Derived here too, because this button can be pressed before any other action has set
            ' the name.
            If Me.istr_Schema_Name_Audit.Trim.Length = 0 Then
                ' Coleta nome do database de auditoria
                Me.istr_Schema_Name_Audit = Strings.Left(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString(), InStr(Me.Cbx_Schema_Names.Items(Me.Cbx_Schema_Names.SelectedIndex).ToString(), "_", CompareMethod.Text)) & "audit"
            End If

            ' Prepara sql para buscar as tabelas que serão alteradas
            Lcl_String_SQL = "SELECT * " & _
                               "FROM " & MySql_Information_Schema & "." & MySql_Schema_Tables & " " & _
                              "WHERE TABLE_SCHEMA = '" & Me.istr_Schema_Name_Audit & "' " & _
                           "ORDER BY TABLE_NAME ASC"

            ' The log is cleared first, so only this run's messages remain.
            Me.Txt_Warning.Clear()
            Me.Set_Msg_Warning("===========================================")
            Me.Set_Msg_Warning("Initialize process alter audit.")
            Me.Set_Msg_Warning("===========================================")

            ' Open Recordset
            If Query_Consult(Lcl_String_SQL, Lcl_Recordset, True, True) Then
                With Lcl_Recordset
                    If .State = ObjectStateEnum.adStateOpen Then
                        If .RecordCount > 0 Then
                            Do While Not .EOF
                                ' Busca nome da tabela
                                Lcl_Table_Name = IIf(IsDBNull(.Fields("TABLE_NAME").Value), "", .Fields("TABLE_NAME").Value)

                                Me.Set_Msg_Warning("Table Name: " & Lcl_Table_Name)

                                ' Zera script para alterar tabela
                                Lcl_String_SQL_Alter = ""

                                ' Prepara sql para montar as alterações necessárias
                                Lcl_String_SQL = "SELECT * " & _
                                                   "FROM " & MySql_Information_Schema & "." & MySql_Schema_Columns & " " & _
                                                  "WHERE TABLE_SCHEMA = '" & Me.istr_Schema_Name_Audit & "'" & _
                                                    "   AND TABLE_NAME = '" & Lcl_Table_Name & "'" & _
                                                    "   AND IS_NULLABLE = 'NO'" & _
                                                    "   AND COLUMN_NAME NOT IN('id','id_auditoria','dt_auditoria','ds_auditoria') " & _
                                               "ORDER BY ORDINAL_POSITION ASC"

                                ' Open Recordset
                                If Query_Consult(Lcl_String_SQL, Lcl_Recordset_Do, True, True) Then
                                    ' The inner recordset is reused for every table and closed
                                    ' after each one, so the next Query_Consult can open it again.
                                    With Lcl_Recordset_Do
                                        If .State = ObjectStateEnum.adStateOpen Then
                                            If .RecordCount > 0 Then
                                                Do While Not .EOF
                                                    ' Busca nome da coluna
                                                    Lcl_Column_Name = IIf(IsDBNull(.Fields("COLUMN_NAME").Value), "", .Fields("COLUMN_NAME").Value)

                                                    ' Busca tipo da coluna
                                                    Lcl_Column_Type = IIf(IsDBNull(.Fields("COLUMN_TYPE").Value), "", .Fields("COLUMN_TYPE").Value)

                                                    ' Busca comentário da coluna
                                                    Lcl_Column_Comment = IIf(IsDBNull(.Fields("COLUMN_COMMENT").Value), "", .Fields("COLUMN_COMMENT").Value)

                                                    ' Monta sql com as alterações nas colunas
                                                    Lcl_String_SQL_Alter &= " CHANGE COLUMN `" & Lcl_Column_Name & "` `" & Lcl_Column_Name & "` " & Lcl_Column_Type & Get_Line_Command_Value_Nullable(Lcl_Column_Type) &
                                                                            IIf(Lcl_Column_Comment.Trim.Length > 0, " COMMENT '" & Set_String_MySql(Lcl_Column_Comment) & "'", "")

                                                    ' próxima alteração
                                                    .MoveNext()

                                                    ' Tratamento da vírgula
                                                    If Not .EOF Then
                                                        ' Trata-se de registro intermediário, deve acrescentar vírgula após a alteração
                                                        Lcl_String_SQL_Alter &= "," & vbNewLine
                                                    Else
                                                        ' Trata-se de fim de registro, finaliza alteração com ponto vírgula
                                                        Lcl_String_SQL_Alter &= ";"
                                                    End If
                                                Loop
                                            End If

                                            ' Close Recordset
                                            .Close()
                                        End If
                                    End With
                                End If

                                ' Verifica se ha alterações na tabela
                                If Lcl_String_SQL_Alter.Trim.Length > 0 Then
                                    ' Example with NOT NULL columns a int(11) and b text: "ALTER
                                    ' TABLE `x_audit`.`t`", a newline, " CHANGE COLUMN `a` `a`
                                    ' int(11) NULL DEFAULT NULL,", a newline, then " CHANGE COLUMN
                                    ' `b` `b` text NULL;". Tables without such columns build no
                                    ' statement and are skipped.
                                    Lcl_String_SQL_Alter = "ALTER TABLE `" & Me.istr_Schema_Name_Audit & "`.`" & Lcl_Table_Name & "`" & vbNewLine & Lcl_String_SQL_Alter
                                    ' Alter Table
                                    Adodb_Connection.Execute(Lcl_String_SQL_Alter)

                                    Me.Set_Msg_Warning("[OK].")
                                End If

                                ' próximo
                                .MoveNext()
                            Loop
                        End If

                        ' Close Recordset
                        .Close()
                    End If
                End With
            End If

            Me.Set_Msg_Warning("===========================================")
            Me.Set_Msg_Warning("Finish process alter audit.")
            Me.Set_Msg_Warning("===========================================")

        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    Me.Set_Msg_Warning("Error: " & .Errors(.Errors.Count - 1).Description)
                    Me.Set_Msg_Warning_Erros("Error Alter Table Audit: " & Lcl_Table_Name & " - " & .Errors(.Errors.Count - 1).Description)
                Else
                    Me.Set_Msg_Warning("Error: " & ex.Message)
                    Me.Set_Msg_Warning_Erros("Error Alter Table Audit: " & Lcl_Table_Name & " - " & ex.Message)
                End If
            End With
        Finally
            Lcl_Recordset = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Prepends the message, so the newest line is on top. "[OK]." gets no line break and joins the
    ''' start of the previous message's line: after "Drop Index." the top line reads "[OK].Drop
    ''' Index.". Refresh repaints at once, since the long runs keep the UI thread busy and the box
    ''' would otherwise stay unpainted until they end.
    ''' </summary>
    Private Sub Set_Msg_Warning(ByVal Value As String)
        With Me
            .Txt_Warning.Text = Value & IIf(Value <> "[OK].", vbNewLine, "") & .Txt_Warning.Text
            .Txt_Warning.Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Same prepend rule for Txt_Erros, which only receives failure lines, so a run's errors can be
    ''' read apart from its progress.
    ''' </summary>
    Private Sub Set_Msg_Warning_Erros(ByVal Value As String)
        With Me
            .Txt_Erros.Text = Value & IIf(Value <> "[OK].", vbNewLine, "") & .Txt_Erros.Text
            .Txt_Erros.Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Together with the next handler, keeps the two table filters mutually exclusive. Unchecking
    ''' the other box raises its CheckedChanged too, but with Checked False that handler does
    ''' nothing, so the calls do not loop. sender is read late-bound from Object.
    ''' </summary>
    Private Sub Chk_Selection_Exists_Tables_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_Selection_Exists_Tables.CheckedChanged
        If sender.Checked Then Me.Chk_Selection_Not_Exists_Tables.Checked = False
    End Sub

    Private Sub Chk_Selection_Not_Exists_Tables_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_Selection_Not_Exists_Tables.CheckedChanged
        If sender.Checked Then Me.Chk_Selection_Exists_Tables.Checked = False
    End Sub

#End Region

End Class
