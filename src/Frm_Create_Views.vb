' Builds MySQL views named vw_<table> from the selected schema's information_schema metadata,
' driven from a WinForms toolbar. At startup the schema combo is filled and the configured schema
' is selected. One of two buttons then lists either referenced tables or all tables and sets
' Chk_Simple to match. The create button runs Create_View or Create_View_Table_Simple for every
' checked table. Create_View asks Get_Tables_Dependecy for the tables and link columns to join and
' Get_Columns_Name for each column list, then drops and recreates the view; every query reads the
' selected combo item, so a schema must be selected before any table or view step.
#Region " Imports "

Imports ADODB

#End Region

''' <summary>
''' State shared between the methods lives in the controls. The selected schema item feeds every
''' metadata query, the checked tables drive the create loop, Chk_Simple and Chk_Special choose
''' which SQL is built, and Txt_Warnings and Txt_Error collect messages with the newest line first.
''' </summary>
Public Class Frm_Create_Views

#Region " Eventos "

    ''' <summary>
    ''' The owner's icon is copied only when the form was shown with an owner. The schema combo is
    ''' then filled, and that step also selects the configured schema, so the table buttons can work
    ''' without a manual choice.
    ''' </summary>
    Private Sub Frm_Create_Views_Load(sender As Object, e As EventArgs) _
                                                                       Handles MyBase.Load
        '----- Icone do formulário
        If Me.Owner IsNot Nothing Then Me.Icon = Me.Owner.Icon

        '----- Carrega os nomes dos schemas
        Call Load_Schema_Name()
    End Sub

    ''' <summary>
    ''' Focus returns to the owner window when there is one; a form shown without an owner simply
    ''' closes.
    ''' </summary>
    Private Sub Frm_Create_Views_FormClosed(sender As Object, e As FormClosedEventArgs) _
                                                                 Handles MyBase.FormClosed
        If Me.Owner IsNot Nothing Then Me.Owner.BringToFront()
    End Sub

    ''' <summary>
    ''' Carrega as Tabelas
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Tsp_Tools_Bars_Tsb_Tables_Click(sender As Object, e As EventArgs) _
                              Handles Tsp_Tools_Bars_Tsb_Tables.Click
        ' Both guards are needed because the later queries index Cbx_Schema_Name.Items with
        ' SelectedIndex, and an empty list or a missing selection would make that index out of
        ' range.
        If Me.Cbx_Schema_Name.Items.Count > 0 Then
            ' Runs only when an item is selected; -1 (no match from FindString at load) is
            ' skipped.
            If Me.Cbx_Schema_Name.SelectedIndex >= 0 Then
                '----- Carrega as Tabelas
                Call Load_Tables_Name()
                ' A referenced-table list is meant for joined views, so simple mode is switched
                ' off. Tsb_Create reads this box to choose between Create_View and
                ' Create_View_Table_Simple, and the user may still change it before creating.
                Me.Chk_Simple.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Carrega as Tabelas
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Tsp_Tools_Bars_Tsb_All_Tables_Click(sender As Object, e As EventArgs) _
                            Handles Tsp_Tools_Bars_Tsb_All_Tables.Click
        ' These are the same guards as on the referenced-table button, for the same reason: every
        ' later query reads the selected schema by its index.
        If Me.Cbx_Schema_Name.Items.Count > 0 Then
            If Me.Cbx_Schema_Name.SelectedIndex >= 0 Then
                '----- Carrega as Tabelas
                Call Load_All_Tables_Name()
                ' A list of all tables goes with simple mode, where each view selects only the
                ' table's own columns and makes no joins.
                Me.Chk_Simple.Checked = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cria as views
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Tsp_Tools_Bars_Tsb_Create_Click(sender As Object, e As EventArgs) _
                              Handles Tsp_Tools_Bars_Tsb_Create.Click

        '----- Limpa os erros
        Me.Txt_Error.Clear()
        ' Both logs are emptied at the start of each create run, so afterwards the error box holds
        ' only the failures from this batch, newest first.
        Me.Txt_Warnings.Clear()

        '----- Inicia o processo de criação das views
        With Me.Clb_Tables
            '----- Verifica se existe informações para carregar
            If .CheckedIndices.Count > 0 Then
                '----- Limpa os avisos
                Me.Txt_Warnings.Clear()
                ' Refresh repaints the box at once. The create loop runs on the UI thread, and
                ' without it the cleared box would stay unpainted until the loop ends.
                Me.Txt_Warnings.Refresh()

                '----- Barra de progresso
                Call Progress_Bars(Sts_Status_Bars_Tsp_Progress, Sts_Status_Bars_Tssl_Percent,
                                   Sts_Status_Bars_Tssl_Information, 0, .CheckedIndices.Count - 1)

                ' CheckedItems(i) is read with the count of CheckedIndices; both collections hold
                ' the checked entries in the same order, so each checked table is processed once.
                ' Each create method catches and logs its own failures, so one failing table does
                ' not stop the batch. Progress_Bars is called once with (0, count - 1) before the
                ' loop and with (1, 0) after each table.
                For i As Int32 = 0 To Me.Clb_Tables.CheckedIndices.Count - 1
                    '----- Cria a View para cada item marcado
                    If Chk_Simple.Checked = False Then
                        '----- View completa
                        Call Me.Create_View(.CheckedItems(i).ToString, Chk_Special.Checked)
                    Else
                        '----- View simples com as colunas da tabela ficando transparente
                        Call Me.Create_View_Table_Simple(.CheckedItems(i).ToString)
                    End If

                    '----- Barra de progresso
                    Call Progress_Bars(Sts_Status_Bars_Tsp_Progress, Sts_Status_Bars_Tssl_Percent,
                                       Sts_Status_Bars_Tssl_Information, 1, 0)
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fecha o formulário
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Tsp_Tools_Bars_Tsb_Closed_Click(sender As Object, e As EventArgs) _
                            Handles Tsp_Tools_Bars_Tsb_Closed.Click
        '----- Fecha o formulário
        Me.Close()
    End Sub

#End Region

#Region " Metodos "

    ''' <summary>
    ''' Carrega os nome dos Schemas
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Load_Schema_Name()
        Dim Schema_Name As String = String.Empty
        Dim Msg_Sql As String = String.Empty
        ' Rst_Local is a fresh recordset handed to Query_Consult to fill. The Finally only drops
        ' the reference; Close is called only inside the open-state check below.
        Dim Rst_Local As New ADODB.Recordset

        Try
            '----- Limpa os avisos
            Me.Txt_Warnings.Clear()
            Me.Txt_Warnings.Refresh()

            '----- Mensagem de atualização
            Call Me.Set_Warnings("Iniciando carregamento dos databases")

            '----- Coloca o desenho em pausa
            Me.Cbx_Schema_Name.SuspendLayout()
            '----- Limpa a combo
            Me.Cbx_Schema_Name.Items.Clear()

            ' '_' is a one-character wildcard in LIKE, so '%_schema%' drops any name that has
            ' "schema" after at least one character, such as information_schema and
            ' performance_schema. '%mysql%' drops any name containing mysql anywhere. There is no
            ' ORDER BY, so the combo keeps the order in which the server returns the rows.
            Msg_Sql = "SELECT SCHEMA_NAME" &
                       " FROM " & Clas_MySQL.MySql_Information_Schema & "." & Clas_MySQL.MySql_Schema_Schemata &
                       " WHERE SCHEMA_NAME NOT LIKE '%_schema%'" &
                       " AND SCHEMA_NAME NOT LIKE '%mysql%'"

            ' Query_Consult reports success as a Boolean and fills Rst_Local. On False nothing is
            ' added, the combo stays empty, and the selection step below is skipped by its own
            ' count check.
            If (Clas_MySQL.Query_Consult(Msg_Sql, Rst_Local, True, True)) Then
                With Rst_Local
                    '----- Verifica se existe reistro
                    If .State = ObjectStateEnum.adStateOpen Then
                        ' Rows are read only when RecordCount is positive. An ADO cursor that
                        ' cannot count reports -1, and in that case the combo would stay empty
                        ' even though rows are present.
                        If .RecordCount > 0 Then
                            '----- Barra de Status
                            Call Progress_Bars(Sts_Status_Bars_Tsp_Progress, Sts_Status_Bars_Tssl_Percent,
                                               Sts_Status_Bars_Tssl_Information, 0, .RecordCount)
                            While Not .EOF
                                ' A NULL schema name becomes an empty entry instead of raising an
                                ' error. IIf evaluates both branches, which only reads the field
                                ' twice.
                                Schema_Name = IIf(IsDBNull(.Fields("SCHEMA_NAME").Value), "", .Fields("SCHEMA_NAME").Value)
                                Me.Cbx_Schema_Name.Items.Add(Schema_Name)
                                .MoveNext()

                                '----- Barra de Status
                                Call Progress_Bars(Sts_Status_Bars_Tsp_Progress, Sts_Status_Bars_Tssl_Percent,
                                                   Sts_Status_Bars_Tssl_Information, 1, 0)
                            End While
                        End If
                        ' The recordset is closed only when it was opened. A recordset that
                        ' Query_Consult left closed needs no Close.
                        .Close()
                    End If
                End With
            End If

            '----- Coloca o desenho em movimento
            Me.Cbx_Schema_Name.ResumeLayout()

            '----- Seleciona o schema configurado
            If Me.Cbx_Schema_Name.Items.Count > 0 Then
                ' FindString returns the first item that begins with the configured name, ignoring
                ' case. With items "base_teste" and "base" in that order, a configured "base"
                ' selects "base_teste". With no match it returns -1, which clears the selection
                ' and makes the table buttons do nothing.
                Me.Cbx_Schema_Name.SelectedIndex = Me.Cbx_Schema_Name.FindString(Clas_MySQL.MySql_Schema_Name)
            End If

            '----- Mensagem de atualização
            Call Me.Set_Warnings(".")
            '----- Mensagem de atualização
            Call Me.Set_Warnings("Concluído carregamento dos databases")

        Catch ex As Exception
            '----- Limpa os erros
            Me.Txt_Error.Clear()
            ' The error box is emptied so that it shows only this failure of the schema load.
            Me.Txt_Error.Refresh()

            ' The last entry of the connection's Errors collection is preferred because ADO stores
            ' the provider's own message there. The .NET exception text is used only when that
            ' collection is empty. The other catch blocks in this form follow the same rule.
            With Clas_MySQL.Adodb_Connection
                If .Errors.Count > 0 Then
                    Call Me.Set_Error(.Errors.Item(.Errors.Count - 1).Description)
                Else
                    Call Me.Set_Error(ex.Message)
                End If
            End With
        Finally
            '----- Fecha o recordset
            Rst_Local = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Carrega os nome das tabelas 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Load_Tables_Name()
        Dim Table_Name As String = String.Empty
        Dim Msg_Sql As String = String.Empty
        Dim Rst_Local As New ADODB.Recordset

        Try
            '----- Limpa os avisos
            Me.Txt_Warnings.Clear()
            Me.Txt_Warnings.Refresh()

            '----- Mensagem de atualização
            Call Me.Set_Warnings("Iniciando carregando das tabelas")

            '---- Limpa a componente
            With Me.Clb_Tables
                ' The old list is cleared before the query runs, so a failed or empty load leaves
                ' no stale tables to check.
                .Items.Clear()
                .SuspendLayout()
            End With

            ' Lists tables that are the target of a key whose column has the same name as the
            ' referenced column, for example pedido.id_cliente pointing at cliente.id_cliente.
            ' Rows for plain primary or unique keys have a NULL REFERENCED_COLUMN_NAME, and a
            ' comparison with NULL is never true, so those rows drop out. DISTINCT keeps each
            ' target table once even when several tables reference it. The schema name is escaped
            ' because it is placed inside a quoted literal.
            Msg_Sql = "SELECT DISTINCT REFERENCED_TABLE_NAME " &
                        " FROM " & Clas_MySQL.MySql_Information_Schema & ".KEY_COLUMN_USAGE" &
                        " WHERE TABLE_SCHEMA = '" & Escape_Sql_Text(Me.Cbx_Schema_Name.Items.Item(Me.Cbx_Schema_Name.SelectedIndex).ToString) & "'" &
                        "   AND COLUMN_NAME = REFERENCED_COLUMN_NAME" &
                        " ORDER BY REFERENCED_TABLE_NAME ASC"

            ' As with the schema load, a False result or a closed recordset leaves the cleared
            ' list empty, and the closing messages are still written.
            If (Clas_MySQL.Query_Consult(Msg_Sql, Rst_Local, True, True)) Then
                With Rst_Local
                    '----- Verifica se existe reistro
                    If .State = ObjectStateEnum.adStateOpen Then
                        If .RecordCount > 0 Then
                            '----- Barra de Status
                            Call Progress_Bars(Sts_Status_Bars_Tsp_Progress, Sts_Status_Bars_Tssl_Percent,
                                               Sts_Status_Bars_Tssl_Information, 0, .RecordCount)
                            While Not .EOF
                                Table_Name = IIf(IsDBNull(.Fields("REFERENCED_TABLE_NAME").Value), "",
                                                 .Fields("REFERENCED_TABLE_NAME").Value)
                                ' Names arrive sorted by the ORDER BY. The create loop later reads
                                ' these strings back as table names.
                                Me.Clb_Tables.Items.Add(Table_Name)
                                .MoveNext()

                                '----- Barra de Status
                                Call Progress_Bars(Sts_Status_Bars_Tsp_Progress, Sts_Status_Bars_Tssl_Percent,
                                                   Sts_Status_Bars_Tssl_Information, 1, 0)
                            End While
                        End If
                        .Close()
                    End If
                End With
            End If

            '---- Coloca a componente em uso
            Me.Clb_Tables.ResumeLayout()

            '----- Mensagem de atualização
            Call Me.Set_Warnings(".")
            '----- Mensagem de atualização
            Call Me.Set_Warnings("Concluído carregando das tabelas")

        Catch ex As Exception
            '----- Limpa os erros
            Me.Txt_Error.Clear()
            Me.Txt_Error.Refresh()

            ' The error source is chosen here as in the schema load.
            With Clas_MySQL.Adodb_Connection
                If .Errors.Count > 0 Then
                    Call Me.Set_Error(.Errors.Item(.Errors.Count - 1).Description)
                Else
                    Call Me.Set_Error(ex.Message)
                End If
            End With
        Finally
            '----- Fecha o recordset
            Rst_Local = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Carrega os nome das tabelas sem o filtro de dependecia
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Load_All_Tables_Name()
        Dim Table_Name As String = String.Empty
        Dim Msg_Sql As String = String.Empty
        Dim Rst_Local As New ADODB.Recordset

        Try
            '----- Limpa os avisos
            Me.Txt_Warnings.Clear()
            Me.Txt_Warnings.Refresh()

            '----- Mensagem de atualização
            Call Me.Set_Warnings("Iniciando carregando das tabelas")

            '---- Limpa a componente
            With Me.Clb_Tables
                ' The list is cleared before querying here too, so switching between the two
                ' buttons never mixes both kinds of list.
                .Items.Clear()
                .SuspendLayout()
            End With

            ' Every table name found for the selected schema is listed in alphabetical order,
            ' whatever keys it has. DISTINCT guards against repeated rows.
            Msg_Sql = "SELECT DISTINCT TABLE_NAME " &
                        " FROM " & Clas_MySQL.MySql_Information_Schema & "." & Clas_MySQL.MySql_Schema_Tables &
                        " WHERE TABLE_SCHEMA = '" & Escape_Sql_Text(Me.Cbx_Schema_Name.Items.Item(Me.Cbx_Schema_Name.SelectedIndex).ToString) & "'" &
                        " ORDER BY TABLE_NAME ASC"

            ' A failed query leaves the list empty, and the concluding messages are written
            ' anyway.
            If (Clas_MySQL.Query_Consult(Msg_Sql, Rst_Local, True, True)) Then
                With Rst_Local
                    '----- Verifica se existe reistro
                    If .State = ObjectStateEnum.adStateOpen Then
                        If .RecordCount > 0 Then
                            '----- Barra de Status
                            Call Progress_Bars(Sts_Status_Bars_Tsp_Progress, Sts_Status_Bars_Tssl_Percent,
                                               Sts_Status_Bars_Tssl_Information, 0, .RecordCount)
                            While Not .EOF
                                Table_Name = IIf(IsDBNull(.Fields("TABLE_NAME").Value), "",
                                                 .Fields("TABLE_NAME").Value)
                                ' Each name is added as plain text. Create_View_Table_Simple
                                ' strips backticks from it and wraps it again when it builds the
                                ' SQL.
                                Me.Clb_Tables.Items.Add(Table_Name)
                                .MoveNext()

                                '----- Barra de Status
                                Call Progress_Bars(Sts_Status_Bars_Tsp_Progress, Sts_Status_Bars_Tssl_Percent,
                                                   Sts_Status_Bars_Tssl_Information, 1, 0)
                            End While
                        End If
                        .Close()
                    End If
                End With
            End If

            '---- Coloca a componente em uso
            Me.Clb_Tables.ResumeLayout()

            '----- Mensagem de atualização
            Call Me.Set_Warnings(".")
            '----- Mensagem de atualização
            Call Me.Set_Warnings("Concluído carregando das tabelas")

        Catch ex As Exception
            '----- Limpa os erros
            Me.Txt_Error.Clear()
            Me.Txt_Error.Refresh()

            ' The error source is chosen here as in the schema load.
            With Clas_MySQL.Adodb_Connection
                If .Errors.Count > 0 Then
                    Call Me.Set_Error(.Errors.Item(.Errors.Count - 1).Description)
                Else
                    Call Me.Set_Error(ex.Message)
                End If
            End With
        Finally
            '----- Fecha o recordset
            Rst_Local = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Cria a view
    ''' </summary>
    ''' <param name="Table_Name">Nome da tabela</param>
    ''' <remarks></remarks>
    Private Sub Create_View(Table_Name As String, Optional Special As Boolean = False)
        ' The dependency lookup runs before the Try. It returns an array with one row per table to
        ' join, where column 0 holds the table and column 1 the link column, or Nothing when the
        ' lookup failed.
        Dim Table_Dependecy(,) As String = Me.Get_Tables_Dependecy(Table_Name)
        ' One "(" is written before the main table for each dependency row, and each join added
        ' below opens two and closes three. With two rows this gives "((`t` `pri` join `a` `x`
        ' on((..))) join `b` `y` on((..)))", which balances. Backticks are removed from every name
        ' before it is wrapped in backticks.
        Dim View_From As String = " from " & StrDup(If(Table_Dependecy Is Nothing, 0, Table_Dependecy.GetUpperBound(0) + 1), "(") & "`" &
            Table_Name.Replace("`", "") & "` `pri`"
        Dim View_Join As String = String.Empty
        Dim View_Name_Prefix As String = String.Empty
        ' Get_Columns_Name returns backticked names such as "`id`,`descricao`", and Split turns
        ' them into one entry per column. The main table is read without the ignored-column
        ' filter, so its user columns stay in the view.
        Dim Columns_Name() As String = Split(Me.Get_Columns_Name(Table_Name), ",")
        Dim Columns_Name_Tables() As String = Nothing
        Dim Columns_Name_All As String = String.Empty
        Dim Columns_Name_View As String = String.Empty
        Dim Msg_Sql As String = String.Empty
        Dim Without_Columns_Option As Boolean = False
        Dim Option_Join_Object As Boolean = False

        Try
            ' A failed dependency lookup gives Nothing and has already written its error; the view
            ' is left as it is.
            If Table_Dependecy Is Nothing Then Exit Sub

            '----- Cria a view do formulário
            For C As Int32 = Columns_Name.GetLowerBound(0) To Columns_Name.GetUpperBound(0)
                '----- Cria o campo 
                Columns_Name_View = Columns_Name_View &
                                    IIf(Columns_Name_View.Trim.Length > 0, ",", "") &
                                    "`pri`.`" & Columns_Name(C).Replace("`", "") & "` AS `" &
                                    Columns_Name(C).Replace("`", "") & "`"
            Next

            ' For each dependency row the branches choose an alias and a column list. The four
            ' names ending in _scn, _cra, _pns and _tpi are rows added by Get_Tables_Dependecy:
            ' each is renamed to its real table, gets a fixed alias and takes its columns from a
            ' Join_ function. Any other table takes as alias the text after its last underscore,
            ' so "pedido_item" gets `item` and "poste" gets `poste`, because InStrRev returns 0
            ' when there is no underscore. Its columns come from the schema, minus the user
            ' columns.
            For C As Int32 = Table_Dependecy.GetLowerBound(0) To Table_Dependecy.GetUpperBound(0)
                '----- Atualiza o controle 
                Without_Columns_Option = False

                '----- Trata apenas os Joins do objeto material
                If Table_Dependecy(C, 0) = "segmento_condutor_scn" Then
                    ' Option_Join_Object is not cleared inside the loop. This changes no ordinary
                    ' row, because Get_Tables_Dependecy appends the renamed rows after all
                    ' key-column rows, and each renamed row sets the flag itself. In standard mode
                    ' the flag turns the join into a left join that matches the joined table's
                    ' `id` to the link column of `pri`.
                    Option_Join_Object = True
                    View_Name_Prefix = "`scn`"
                    '----- Atribui o nome para a coonsulta
                    Table_Dependecy(C, 0) = "segmento_condutor"
                    '----- Carrega os campos 
                    Columns_Name_Tables = Split(Me.Join_Segmento_Condutor, ",")
                ElseIf Table_Dependecy(C, 0) = "caracteristica_cra" Then
                    ' For renamed rows, column 1 keeps the real link column, such as
                    ' id_caracteristica. The loop below skips any listed column equal to the link
                    ' column, because `pri` already supplies it. None of the four fixed lists
                    ' contains its own link column, so every name in those lists is added.
                    Option_Join_Object = True
                    Without_Columns_Option = True
                    View_Name_Prefix = "`cra`"
                    '----- Atribui o nome para a coonsulta
                    Table_Dependecy(C, 0) = "caracteristica"
                    '----- Carrega os campos 
                    Columns_Name_Tables = Split(Me.Join_Caracteristica, ",")
                ElseIf Table_Dependecy(C, 0) = "pn_estruturas_pns" Then
                    Option_Join_Object = True
                    Without_Columns_Option = True
                    View_Name_Prefix = "`pns`"
                    '----- Atribui o nome para a coonsulta
                    Table_Dependecy(C, 0) = "pn_estruturas"
                    '----- Carrega os campos 
                    Columns_Name_Tables = Split(Me.Join_Pn_Estruturas, ",")
                ElseIf Table_Dependecy(C, 0) = "tipo_potencia_iluminacao_tpi" Then
                    Option_Join_Object = True
                    Without_Columns_Option = True
                    View_Name_Prefix = "`tpi`"
                    '----- Atribui o nome para a coonsulta
                    Table_Dependecy(C, 0) = "tipo_potencia_iluminacao"
                    '----- Carrega os campos 
                    Columns_Name_Tables = Split(Me.Join_Tipo_Potencia_Iluminacao, ",")
                Else
                    '----- Cria o objeto (prefixo) 
                    View_Name_Prefix = "`" & Mid(Table_Dependecy(C, 0).Replace("`", ""),
                                                 InStrRev(Table_Dependecy(C, 0).Replace("`", ""), "_", -1, CompareMethod.Text) + 1) & "`"
                    '----- Carrega os campos 
                    Columns_Name_All = Me.Get_Columns_Name(Table_Dependecy(C, 0).Replace("`", ""), "User", True)
                    '----- Valida se é especial
                    If Chk_Special.Checked Then
                        '----- Carrega os campos 
                        Columns_Name_Tables = Split(Columns_Name_All, ",")
                        '----- Remove os campos já adicionados
                        For Each V As String In Columns_Name_Tables
                            ' This runs only in special mode, where Get_Tables_Dependecy adds no
                            ' renamed rows. Every name from this table that already appears in the
                            ' view text is cut out, so a column already taken from `pri` or from
                            ' an earlier join is not selected twice under the same alias, which
                            ' MySQL rejects in a view. For example, "`id`,`descricao`,`id_item`"
                            ' with `id` present becomes "`descricao`,`id_item`".
                            If Columns_Name_View.Contains(V) Then Columns_Name_All = Columns_Name_All.Replace(V, "")
                            ' Removing a name leaves a doubled, leading or trailing comma, which
                            ' is dropped here so that Split does not yield an empty column name.
                            Columns_Name_All = Columns_Name_All.Replace(",,", ",").Trim(","c)
                        Next
                    End If
                    '----- Carrega os campos 
                    Columns_Name_Tables = Split(Columns_Name_All, ",")
                End If

                '----- Cria o campo 
                For T As Int32 = Columns_Name_Tables.GetLowerBound(0) To Columns_Name_Tables.GetUpperBound(0)
                    '----- Valida se é o campo de ligação, se for não atualiza "` = `"
                    If Table_Dependecy(C, 1).Replace("`", "") <> Columns_Name_Tables(T).Replace("`", "") Then
                        '----- Cria o campo para a visão 
                        Columns_Name_View = Columns_Name_View &
                                            IIf(Columns_Name_View.Trim.Length > 0, ",", "") &
                                            View_Name_Prefix & ".`" & Columns_Name_Tables(T).Replace("`", "") & "` AS `" &
                                            Columns_Name_Tables(T).Replace("`", "") & "`"
                    End If
                Next

                '----- Atualiza o join
                If Chk_Special.Checked Then
                    '----- ->>> View Especial <<<-
                    View_Join = View_Join & " join `" & Table_Dependecy(C, 0).Replace("`", "") & "` " &
                        View_Name_Prefix & " on((" & View_Name_Prefix & ".`" & Table_Dependecy(C, 1).Replace("`", "") &
                        "` = `pri`.`" & Table_Dependecy(C, 1).Replace("`", "") & "`)))"
                Else
                    '----- ->>> View Padrão <<<-
                    '----- Cria o Join
                    View_Join = View_Join & IIf(Option_Join_Object, " left", "") & " join `" &
                                Table_Dependecy(C, 0).Replace("`", "") & "` " & View_Name_Prefix & " on((" &
                                View_Name_Prefix & ".`" & IIf(Option_Join_Object = False, Table_Dependecy(C, 1).Replace("`", ""), "id") & "` = `pri`.`" &
                                Table_Dependecy(C, 1).Replace("`", "") & "`)))"
                End If
            Next

            '----- Cria a view
            '----- Mensagem de atualização
            Call Me.Set_Warnings("Criando Visão vw_" & Table_Name.Replace("`", ""))

            '----- Deleta a view
            Msg_Sql = "DROP VIEW IF EXISTS `vw_" & Table_Name.Replace("`", "") & "`"
            ' The old view is dropped first because CREATE VIEW fails when the name exists. If the
            ' CREATE below then fails, no view of that name remains.
            Clas_MySQL.Adodb_Connection.Execute(Msg_Sql)

            '----- Cria a view
            Msg_Sql = "CREATE ALGORITHM=MERGE DEFINER=`views_owner`@`%` SQL SECURITY DEFINER VIEW `vw_" &
                       Table_Name.Replace("`", "") & "` AS select " & Columns_Name_View & View_From &
                       View_Join & ";"
            ' The statement is sent straight through the connection instead of Query_Consult.
            ' ALGORITHM=MERGE asks MySQL to fold the view into the outer query. SQL SECURITY
            ' DEFINER makes the view run with the privileges of the account named in DEFINER, not
            ' those of the caller.
            Clas_MySQL.Adodb_Connection.Execute(Msg_Sql)

            '----- Mensagem de atualização
            Call Me.Set_Warnings(".")
            ' This message is reached only after both statements have run. Any failure jumps to
            ' the catch block and is logged there instead.
            Call Me.Set_Warnings("Criada Visão vw_" & Table_Name.Replace("`", ""))

        Catch ex As Exception
            '----- Registra o erro
            With Clas_MySQL.Adodb_Connection
                If .Errors.Count > 0 Then
                    Call Me.Set_Error(.Errors.Item(.Errors.Count - 1).Description)
                Else
                    Call Me.Set_Error(ex.Message)
                End If
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Cria a view simples = só todas as colunas da tabela em questão com o tabela entre `` e = pri
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Create_View_Table_Simple(Table_Name As String)
        ' The `pri` alias is used here as in Create_View, so a simple view's column references
        ' have the same form as those of a joined view.
        Dim View_From As String = " from `" & Table_Name.Replace("`", "") & "` `pri`"
        ' The column list comes from the schema with no filter, so every column of the table, user
        ' columns included, appears in the view under its own name.
        Dim Columns_Name() As String = Split(Me.Get_Columns_Name(Table_Name), ",")
        Dim Columns_Name_View As String = String.Empty
        Dim Msg_Sql As String = String.Empty

        ' For columns id and descricao of table pedido, the loop below builds "select `pri`.`id`
        ' AS `id`,`pri`.`descricao` AS `descricao` from `pedido` `pri`".
        Try
            '----- Cria a view do formulário
            For C As Int32 = Columns_Name.GetLowerBound(0) To Columns_Name.GetUpperBound(0)
                '----- Cria o campo 
                Columns_Name_View = Columns_Name_View &
                                    IIf(Columns_Name_View.Trim.Length > 0, ",", "") &
                                    "`pri`.`" & Columns_Name(C).Replace("`", "") & "` AS `" &
                                    Columns_Name(C).Replace("`", "") & "`"
            Next

            '----- Cria a view
            '----- Mensagem de atualização
            Call Me.Set_Warnings("Criando Visão vw_" & Table_Name.Replace("`", ""))

            '----- Deleta a view
            Msg_Sql = "DROP VIEW IF EXISTS `vw_" & Table_Name.Replace("`", "") & "`"
            ' The view is dropped before it is created, as in Create_View, so a failed create
            ' leaves no view of that name.
            Clas_MySQL.Adodb_Connection.Execute(Msg_Sql)

            '----- Cria a view
            Msg_Sql = "CREATE ALGORITHM=MERGE DEFINER=`views_owner`@`%` SQL SECURITY DEFINER VIEW `vw_" &
                       Table_Name.Replace("`", "") & "` AS select " & Columns_Name_View & View_From & ";"
            ' The view is created with the same ALGORITHM, DEFINER and SQL SECURITY clauses as
            ' joined views, with no join text after the from clause.
            Clas_MySQL.Adodb_Connection.Execute(Msg_Sql)

            '----- Mensagem de atualização
            Call Me.Set_Warnings(".")
            ' This message is reached only when both statements succeeded.
            Call Me.Set_Warnings("Criada Visão vw_" & Table_Name.Replace("`", ""))

        Catch ex As Exception
            '----- Registra o erro
            With Clas_MySQL.Adodb_Connection
                ' The error source is chosen here as in the other catch blocks.
                If .Errors.Count > 0 Then
                    Call Me.Set_Error(.Errors.Item(.Errors.Count - 1).Description)
                Else
                    Call Me.Set_Error(ex.Message)
                End If
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Cria a view especiais
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Create_Special_Views()
        ' Msg_Sql is reused for six fixed CREATE VIEW statements, run in order. The first two join
        ' pn_estruturas to its material and cost rows with ativo = 1 inside the ON clause, so
        ' structures without active rows drop out. Two read from vw_un_consumidor, which must
        ' already exist. One left joins pn_estruturas_det, keeping structures that have no detail
        ' rows. The last joins un_consumidor to four lookup tables.
        Dim Msg_Sql As String = String.Empty

        ' No DROP precedes these statements, so an existing view of any of these names makes its
        ' CREATE fail. Because all six share one Try, the first failure skips the rest. In the zlc
        ' columns MySQL's concat returns NULL when any part is NULL; otherwise zona 01, livro 2
        ' and conta 345 give "01.2.345".
        Try
            '----- Inicia a criação da visão
            Msg_Sql = "CREATE ALGORITHM=MERGE DEFINER=`views_owner`@`%` SQL SECURITY DEFINER VIEW `vw_pn_estruturas_materiais` " &
                       "AS select `pest`.`id` AS `id`,`pest`.`sigla` AS `sigla`,`pest`.`descricao` AS `descricao`," &
                       "`pest`.`id_pn_grupo_estruturas` AS `id_pn_grupo_estruturas`," &
                       "`pest`.`sg_pn_grupo_estruturas` AS `sg_pn_grupo_estruturas`," &
                       "`pest`.`ds_pn_grupo_estruturas` AS `ds_pn_grupo_estruturas`," &
                       "`pest`.`id_pn_subgrupo_estruturas` AS `id_pn_subgrupo_estruturas`," &
                       "`pest`.`sg_pn_subgrupo_estruturas` AS `sg_pn_subgrupo_estruturas`," &
                       "`pest`.`ds_pn_subgrupo_estruturas` AS `ds_pn_subgrupo_estruturas`," &
                       "`pest`.`padrao` AS `padrao`," &
                       "`pest`.`ativo` AS `ativo`," &
                       "`pest`.`dt_cadastro` AS `dt_cadastro`," &
                       "`pest`.`id_usuario` AS `id_usuario`," &
                       "`pest`.`ds_usuario` AS `ds_usuario`," &
                       "`pest`.`data_hora_usuario` AS `data_hora_usuario`," &
                       "`pnem`.`id` AS `id_item_material`," &
                       "`pnem`.`id_pn_estrutura_material` AS `id_pn_estrutura_material`," &
                       "`pnem`.`sg_pn_estrutura_material` AS `sg_pn_estrutura_material`," &
                       "`pnem`.`ds_pn_estrutura_material` AS `ds_pn_estrutura_material`," &
                       "`pnem`.`id_pn_unidade_material` AS `id_pn_unidade_material`," &
                       "`pnem`.`sg_pn_unidade_material` AS `sg_pn_unidade_material`," &
                       "`pnem`.`ds_pn_unidade_material` AS `ds_pn_unidade_material`," &
                       "`pnem`.`id_pn_grupo_material` AS `id_pn_grupo_material`," &
                       "`pnem`.`sg_pn_grupo_material` AS `sg_pn_grupo_material`," &
                       "`pnem`.`ds_pn_grupo_material` AS `ds_pn_grupo_material`," &
                       "`pnem`.`qt_material` AS `qt_material`" &
                       " from (`pn_estruturas` `pest` join `pn_estruturas_mat` `pnem` " &
                       "on(((`pnem`.`id_pn_estruturas` = `pest`.`id`) and (`pnem`.`ativo` = 1))));"
            '----- Executa a criação
            Call Clas_MySQL.Adodb_Connection.Execute(Msg_Sql)

            '----- Inicia a criação da visão
            Msg_Sql = "CREATE ALGORITHM=MERGE DEFINER=`views_owner`@`%` SQL SECURITY DEFINER VIEW `vw_pn_estruturas_custos` " &
                       "AS select `pest`.`id` AS `id`,`pest`.`sigla` AS `sigla`,`pest`.`descricao` AS `descricao`," &
                       "`pest`.`id_pn_grupo_estruturas` AS `id_pn_grupo_estruturas`," &
                       "`pest`.`sg_pn_grupo_estruturas` AS `sg_pn_grupo_estruturas`," &
                       "`pest`.`ds_pn_grupo_estruturas` AS `ds_pn_grupo_estruturas`," &
                       "`pest`.`id_pn_subgrupo_estruturas` AS `id_pn_subgrupo_estruturas`," &
                       "`pest`.`sg_pn_subgrupo_estruturas` AS `sg_pn_subgrupo_estruturas`," &
                       "`pest`.`ds_pn_subgrupo_estruturas` AS `ds_pn_subgrupo_estruturas`," &
                       "`pest`.`padrao` AS `padrao`," &
                       "`pest`.`ativo` AS `ativo`," &
                       "`pest`.`dt_cadastro` AS `dt_cadastro`," &
                       "`pest`.`id_usuario` AS `id_usuario`," &
                       "`pest`.`ds_usuario` AS `ds_usuario`," &
                       "`pest`.`data_hora_usuario` AS `data_hora_usuario`," &
                       "`pnec`.`id` AS `id_item_custo`," &
                       "`pnec`.`id_tipo_custos` AS `id_tipo_custos`," &
                       "`pnec`.`vl_tipo_custos` AS `vl_tipo_custos`," &
                       "`pnec`.`ds_tipo_custos` AS `ds_tipo_custos`," &
                       "`pnec`.`qt_horas` AS `qt_horas`," &
                       "`pnec`.`vl_horas` AS `vl_horas`," &
                       "`pnec`.`vl_total` AS `vl_total`" &
                       " from (`pn_estruturas` `pest` join `pn_estruturas_cus` `pnec` " &
                       "on(((`pnec`.`id_pn_estruturas` = `pest`.`id`) and (`pnec`.`ativo` = 1))));"
            '----- Executa a criação
            Call Clas_MySQL.Adodb_Connection.Execute(Msg_Sql)

            '----- Inicia a criação da visão
            Msg_Sql = "CREATE ALGORITHM=MERGE DEFINER=`views_owner`@`%` SQL SECURITY DEFINER VIEW `vw_unc_rl` " &
                       "AS select `pri`.`id` AS `id`,`pri`.`descricao` AS `descricao`," &
                       "concat(`pri`.`zona`,'.',`pri`.`livro`,'.',`pri`.`conta`) AS `zlc`," &
                       "`pri`.`dt_conexao` AS `dt_conexao`," &
                       "`pri`.`id_tipo_fase_conexao` AS `id_tipo_fase_conexao`," &
                       "`pri`.`sg_tipo_fase_conexao` AS `sg_tipo_fase_conexao`," &
                       "`pri`.`ds_tipo_fase_conexao` AS `ds_tipo_fase_conexao`," &
                       "`pri`.`id_tipo_grupo_tensao` AS `id_tipo_grupo_tensao`," &
                       "`pri`.`sg_tipo_grupo_tensao` AS `sg_tipo_grupo_tensao`," &
                       "`pri`.`ds_tipo_grupo_tensao` AS `ds_tipo_grupo_tensao`," &
                       "`pri`.`id_tipo_classe` AS `id_tipo_classe`," &
                       "`pri`.`sg_tipo_classe` AS `sg_tipo_classe`," &
                       "`pri`.`ds_tipo_classe` AS `ds_tipo_classe`," &
                       "`pri`.`id_tipo_classe_sub` AS `id_tipo_classe_sub`," &
                       "`pri`.`sg_tipo_classe_sub` AS `sg_tipo_classe_sub`," &
                       "`pri`.`ds_tipo_classe_sub` AS `ds_tipo_classe_sub`," &
                       "`pri`.`id_situacao_un_consumidor` AS `id_situacao_un_consumidor`," &
                       "`pri`.`sg_situacao_un_consumidor` AS `sg_situacao_un_consumidor`," &
                       "`pri`.`ds_situacao_un_consumidor` AS `ds_situacao_un_consumidor`," &
                       "`pri`.`id_posicao_un_consumidor` AS `id_posicao_un_consumidor`," &
                       "`pri`.`sg_posicao_un_consumidor` AS `sg_posicao_un_consumidor`," &
                       "`pri`.`ds_posicao_un_consumidor` AS `ds_posicao_un_consumidor`," &
                       "`pri`.`id_tipo_unidade_consumidor` AS `id_tipo_unidade_consumidor`," &
                       "`pri`.`sg_tipo_unidade_consumidor` AS `sg_tipo_unidade_consumidor`," &
                       "`pri`.`ds_tipo_unidade_consumidor` AS `ds_tipo_unidade_consumidor`," &
                       "`pri`.`id_distribuidora` AS `id_distribuidora`," &
                       "`pri`.`sg_distribuidora` AS `sg_distribuidora`," &
                       "`pri`.`ds_distribuidora` AS `ds_distribuidora`," &
                       "`pri`.`id_conjunto_eletrico` AS `id_conjunto_eletrico`," &
                       "`pri`.`sg_conjunto_eletrico` AS `sg_conjunto_eletrico`," &
                       "`pri`.`ds_conjunto_eletrico` AS `ds_conjunto_eletrico`," &
                       "`pri`.`id_subestacao` AS `id_subestacao`," &
                       "`pri`.`sg_subestacao` AS `sg_subestacao`," &
                       "`pri`.`ds_subestacao` AS `ds_subestacao`," &
                       "`pri`.`id_alimentador` AS `id_alimentador`," &
                       "`pri`.`sg_alimentador` AS `sg_alimentador`," &
                       "`pri`.`ds_alimentador` AS `ds_alimentador`," &
                       "`pri`.`id_un_transformador` AS `id_un_transformador`," &
                       "`pri`.`in_un_transformador` AS `in_un_transformador`," &
                       "`pri`.`ds_un_transformador` AS `ds_un_transformador`," &
                       "`pri`.`id_ponto_notavel` AS `id_ponto_notavel`," &
                       "`pri`.`sg_ponto_notavel` AS `sg_ponto_notavel`," &
                       "`pri`.`ds_ponto_notavel` AS `ds_ponto_notavel`," &
                       "`pri`.`posicao` AS `posicao`," &
                       "`pri`.`id_regiao` AS `id_regiao`," &
                       "`pri`.`sg_regiao` AS `sg_regiao`," &
                       "`pri`.`ds_regiao` AS `ds_regiao`," &
                       "`pri`.`id_ramal_ligacao` AS `id_ramal_ligacao`," &
                       "`pri`.`sg_ramal_ligacao` AS `sg_ramal_ligacao`," &
                       "`pri`.`ds_ramal_ligacao` AS `ds_ramal_ligacao`" &
                   " from `vw_un_consumidor` `pri`;"
            '----- Executa a criação
            Call Clas_MySQL.Adodb_Connection.Execute(Msg_Sql)

            '----- Inicia a criação da visão
            Msg_Sql = "CREATE ALGORITHM=MERGE DEFINER=`views_owner`@`%` SQL SECURITY DEFINER VIEW `vw_unc_eqm` " &
                       "AS select `pri`.`id` AS `id`,`pri`.`descricao` AS `descricao`," &
                       "concat(`pri`.`zona`,'.',`pri`.`livro`,'.',`pri`.`conta`) AS `zlc`," &
                       "`pri`.`dt_conexao` AS `dt_conexao`," &
                       "`pri`.`id_tipo_fase_conexao` AS `id_tipo_fase_conexao`," &
                       "`pri`.`sg_tipo_fase_conexao` AS `sg_tipo_fase_conexao`," &
                       "`pri`.`ds_tipo_fase_conexao` AS `ds_tipo_fase_conexao`," &
                       "`pri`.`id_tipo_grupo_tensao` AS `id_tipo_grupo_tensao`," &
                       "`pri`.`sg_tipo_grupo_tensao` AS `sg_tipo_grupo_tensao`," &
                       "`pri`.`ds_tipo_grupo_tensao` AS `ds_tipo_grupo_tensao`," &
                       "`pri`.`id_tipo_classe` AS `id_tipo_classe`," &
                       "`pri`.`sg_tipo_classe` AS `sg_tipo_classe`," &
                       "`pri`.`ds_tipo_classe` AS `ds_tipo_classe`," &
                       "`pri`.`id_tipo_classe_sub` AS `id_tipo_classe_sub`," &
                       "`pri`.`sg_tipo_classe_sub` AS `sg_tipo_classe_sub`," &
                       "`pri`.`ds_tipo_classe_sub` AS `ds_tipo_classe_sub`," &
                       "`pri`.`id_situacao_un_consumidor` AS `id_situacao_un_consumidor`," &
                       "`pri`.`sg_situacao_un_consumidor` AS `sg_situacao_un_consumidor`," &
                       "`pri`.`ds_situacao_un_consumidor` AS `ds_situacao_un_consumidor`," &
                       "`pri`.`id_posicao_un_consumidor` AS `id_posicao_un_consumidor`," &
                       "`pri`.`sg_posicao_un_consumidor` AS `sg_posicao_un_consumidor`," &
                       "`pri`.`ds_posicao_un_consumidor` AS `ds_posicao_un_consumidor`," &
                       "`pri`.`id_tipo_unidade_consumidor` AS `id_tipo_unidade_consumidor`," &
                       "`pri`.`sg_tipo_unidade_consumidor` AS `sg_tipo_unidade_consumidor`," &
                       "`pri`.`ds_tipo_unidade_consumidor` AS `ds_tipo_unidade_consumidor`," &
                       "`pri`.`id_distribuidora` AS `id_distribuidora`," &
                       "`pri`.`sg_distribuidora` AS `sg_distribuidora`," &
                       "`pri`.`ds_distribuidora` AS `ds_distribuidora`," &
                       "`pri`.`id_conjunto_eletrico` AS `id_conjunto_eletrico`," &
                       "`pri`.`sg_conjunto_eletrico` AS `sg_conjunto_eletrico`," &
                       "`pri`.`ds_conjunto_eletrico` AS `ds_conjunto_eletrico`," &
                       "`pri`.`id_subestacao` AS `id_subestacao`," &
                       "`pri`.`sg_subestacao` AS `sg_subestacao`," &
                       "`pri`.`ds_subestacao` AS `ds_subestacao`," &
                       "`pri`.`id_alimentador` AS `id_alimentador`," &
                       "`pri`.`sg_alimentador` AS `sg_alimentador`," &
                       "`pri`.`ds_alimentador` AS `ds_alimentador`," &
                       "`pri`.`id_un_transformador` AS `id_un_transformador`," &
                       "`pri`.`in_un_transformador` AS `in_un_transformador`," &
                       "`pri`.`ds_un_transformador` AS `ds_un_transformador`," &
                       "`pri`.`id_ponto_notavel` AS `id_ponto_notavel`," &
                       "`pri`.`sg_ponto_notavel` AS `sg_ponto_notavel`," &
                       "`pri`.`ds_ponto_notavel` AS `ds_ponto_notavel`," &
                       "`pri`.`posicao` AS `posicao`," &
                       "`pri`.`id_regiao` AS `id_regiao`," &
                       "`pri`.`sg_regiao` AS `sg_regiao`," &
                       "`pri`.`ds_regiao` AS `ds_regiao`," &
                       "`pri`.`id_eq_medidor` AS `id_eq_medidor`," &
                       "`pri`.`sg_eq_medidor` AS `sg_eq_medidor`," &
                       "`pri`.`ds_eq_medidor` AS `ds_eq_medidor`" &
                   " from `vw_un_consumidor` `pri`;"
            '----- Executa a criação
            Call Clas_MySQL.Adodb_Connection.Execute(Msg_Sql)

            '----- Inicia a criação da visão
            Msg_Sql = "CREATE ALGORITHM=MERGE DEFINER=`views_owner`@`%` SQL SECURITY DEFINER VIEW `vw_pn_estruturas_completa` " &
                       "AS select `pn_estruturas`.`id` AS `estrutura_id`," &
                       "`pn_estruturas`.`sigla` AS `estrutura_sigla`," &
                       "`pn_estruturas`.`descricao` AS `estrutura_descricao`," &
                       "`pn_estruturas`.`id_pn_grupo_estruturas` AS `estrutura_id_grupo`," &
                       "`pn_estruturas`.`sg_pn_grupo_estruturas` AS `estrutura_sg_grupo`," &
                       "`pn_estruturas`.`ds_pn_grupo_estruturas` AS `estrutura_ds_grupo`," &
                       "`pn_estruturas`.`id_pn_subgrupo_estruturas` AS `estrutura_id_subgrupo`," &
                       "`pn_estruturas`.`sg_pn_subgrupo_estruturas` AS `estrutura_sg_subgrupo`," &
                       "`pn_estruturas`.`ds_pn_subgrupo_estruturas` AS `estrutura_ds_subgrupo`," &
                       "`pn_estruturas`.`ativo` AS `estrutura_ativo`," &
                       "`pn_estruturas`.`id_usuario` AS `estrutura_id_usuario`," &
                       "`pn_estruturas`.`ds_usuario` AS `estrutura_ds_usuario`," &
                       "`pn_estruturas`.`data_hora_usuario` AS `estrutura_data_hora_usuario`," &
                       "`pn_estruturas_det`.`id` AS `material_id`," &
                       "`pn_estruturas_det`.`id_pn_estrutura_material` AS `material_id_material`," &
                       "`pn_estruturas_det`.`ds_pn_estrutura_material` AS `material_ds_material`," &
                       "`pn_estruturas_det`.`id_pn_unidade_material` AS `material_id_un_material`," &
                       "`pn_estruturas_det`.`sg_pn_unidade_material` AS `material_sg_un_material`," &
                       "`pn_estruturas_det`.`ds_pn_unidade_material` AS `material_ds_un_material`," &
                       "`pn_estruturas_det`.`qt_material` AS `material_quantidade`," &
                       "`pn_estruturas_det`.`ativo` AS `material_ativo`," &
                       "`pn_estruturas_det`.`id_usuario` AS `material_id_usuario`," &
                       "`pn_estruturas_det`.`ds_usuario` AS `material_ds_usuario`," &
                       "`pn_estruturas_det`.`data_hora_usuario` AS `material_data_hora_usuario`" &
                     " from (`pn_estruturas` left join `pn_estruturas_det` on(`pn_estruturas_det`.`id_pn_estruturas` = `pn_estruturas`.`id`));"
            '----- Executa a criação
            Call Clas_MySQL.Adodb_Connection.Execute(Msg_Sql)


            '----- Inicia a criação da visão
            Msg_Sql = "CREATE ALGORITHM=MERGE DEFINER=`views_owner`@`%` SQL SECURITY DEFINER VIEW `vw_un_consumidor_sit_pos_vip` " &
                       "AS select `st_unc`.`imagem_situacao` AS `imagem_situacao`," &
                       "`ps_unc`.`imagem_posicao` AS `imagem_posicao`," &
                       "`tv_unc`.`imagem_vip` AS `imagem_vip`," &
                       "`uc_pri`.`id` AS `id`," &
                       "`uc_pri`.`descricao` AS `descricao`," &
                       "`uc_dlo`.`id_alimentador` AS `id_alimentador`," &
                       "`uc_dlo`.`sg_alimentador` AS `sg_alimentador`," &
                       "`uc_dlo`.`ds_alimentador` AS `ds_alimentador`," &
                       "`uc_dlo`.`id_un_transformador` AS `id_un_transformador`," &
                       "`uc_dlo`.`in_un_transformador` AS `in_un_transformador`," &
                       "`uc_dlo`.`ds_un_transformador` AS `ds_un_transformador`," &
                       "`uc_pri`.`id_tipo_grupo_tensao` AS `id_tipo_grupo_tensao`," &
                       "`uc_pri`.`sg_tipo_grupo_tensao` AS `sg_tipo_grupo_tensao`," &
                       "`uc_pri`.`ds_tipo_grupo_tensao` AS `ds_tipo_grupo_tensao`," &
                       "`uc_pri`.`id_tipo_unidade_consumidor` AS `id_tipo_unidade_consumidor`," &
                       "`uc_pri`.`sg_tipo_unidade_consumidor` AS `sg_tipo_unidade_consumidor`," &
                       "`uc_pri`.`ds_tipo_unidade_consumidor` AS `ds_tipo_unidade_consumidor`," &
                       "`uc_pri`.`id_tipo_classe` AS `id_tipo_classe`," &
                       "`uc_pri`.`sg_tipo_classe` AS `sg_tipo_classe`," &
                       "`uc_pri`.`ds_tipo_classe` AS `ds_tipo_classe`," &
                       "`uc_pri`.`id_tipo_classe_sub` AS `id_tipo_classe_sub`," &
                       "`uc_pri`.`sg_tipo_classe_sub` AS `sg_tipo_classe_sub`," &
                       "`uc_pri`.`ds_tipo_classe_sub` AS `ds_tipo_classe_sub`," &
                       "`uc_pri`.`id_tipo_grupo_tarifario` AS `id_tipo_grupo_tarifario`," &
                       "`uc_pri`.`sg_tipo_grupo_tarifario` AS `sg_tipo_grupo_tarifario`," &
                       "`uc_pri`.`ds_tipo_grupo_tarifario` AS `ds_tipo_grupo_tarifario`," &
                       "`uc_pri`.`id_tipo_fase_conexao` AS `id_tipo_fase_conexao`," &
                       "`uc_pri`.`sg_tipo_fase_conexao` AS `sg_tipo_fase_conexao`," &
                       "`uc_pri`.`ds_tipo_fase_conexao` AS `ds_tipo_fase_conexao`," &
                       "`uc_pri`.`id_tipo_tensao` AS `id_tipo_tensao`," &
                       "`uc_pri`.`vl_tipo_tensao` AS `vl_tipo_tensao`," &
                       "`uc_pri`.`ds_tipo_tensao` AS `ds_tipo_tensao`," &
                       "`uc_pri`.`id_situacao_un_consumidor` AS `id_situacao_un_consumidor`," &
                       "`uc_pri`.`sg_situacao_un_consumidor` AS `sg_situacao_un_consumidor`," &
                       "`uc_pri`.`ds_situacao_un_consumidor` AS `ds_situacao_un_consumidor`," &
                       "`uc_pri`.`id_posicao_un_consumidor` AS `id_posicao_un_consumidor`," &
                       "`uc_pri`.`sg_posicao_un_consumidor` AS `sg_posicao_un_consumidor`," &
                       "`uc_pri`.`ds_posicao_un_consumidor` AS `ds_posicao_un_consumidor`," &
                       "`uc_pri`.`id_tipo_posto_horario` AS `id_tipo_posto_horario`," &
                       "`uc_pri`.`sg_tipo_posto_horario` AS `sg_tipo_posto_horario`," &
                       "`uc_pri`.`ds_tipo_posto_horario` AS `ds_tipo_posto_horario`," &
                       "`uc_pri`.`id_tipo_vip` AS `id_tipo_vip`," &
                       "`uc_pri`.`sg_tipo_vip` AS `sg_tipo_vip`," &
                       "`uc_pri`.`ds_tipo_vip` AS `ds_tipo_vip`," &
                       "`uc_pri`.`vip_tecnico` AS `vip_tecnico`," &
                       "`uc_pri`.`vip_comercial` AS `vip_comercial`," &
                       "`uc_pri`.`dt_conexao` AS `dt_conexao`," &
                       "`uc_dlo`.`id_uf` AS `id_uf`," &
                       "`uc_dlo`.`sg_uf` AS `sg_uf`," &
                       "`uc_dlo`.`ds_uf` AS `ds_uf`," &
                       "`uc_dlo`.`id_cidade` AS `id_cidade`," &
                       "`uc_dlo`.`ds_cidade` AS `ds_cidade`," &
                       "`uc_dlo`.`id_distrito` AS `id_distrito`," &
                       "`uc_dlo`.`ds_distrito` AS `ds_distrito`," &
                       "`uc_dlo`.`id_bairro` AS `id_bairro`," &
                       "`uc_dlo`.`ds_bairro` AS `ds_bairro`," &
                       "`uc_dlo`.`id_logradouro` AS `id_logradouro`," &
                       "`uc_dlo`.`ds_logradouro` AS `ds_logradouro`," &
                       "`uc_dlo`.`nr_endereco` AS `numero_endereco`," &
                       "`uc_dlo`.`complemento_endereco` AS `complemento_endereco`," &
                       "`uc_dlo`.`id_distribuidora` AS `id_distribuidora`," &
                       "`uc_dlo`.`sg_distribuidora` AS `sg_distribuidora`," &
                       "`uc_dlo`.`ds_distribuidora` AS `ds_distribuidora`," &
                       "`uc_dlo`.`id_conjunto_eletrico` AS `id_conjunto_eletrico`," &
                       "`uc_dlo`.`sg_conjunto_eletrico` AS `sg_conjunto_eletrico`," &
                       "`uc_dlo`.`ds_conjunto_eletrico` AS `ds_conjunto_eletrico`," &
                       "`uc_dlo`.`id_subestacao` AS `id_subestacao`," &
                       "`uc_dlo`.`sg_subestacao` AS `sg_subestacao`," &
                       "`uc_dlo`.`ds_subestacao` AS `ds_subestacao`," &
                       "`uc_dlo`.`id_regiao` AS `id_regiao`," &
                       "`uc_dlo`.`sg_regiao` AS `sg_regiao`," &
                       "`uc_dlo`.`ds_regiao` AS `ds_regiao`," &
                       "`uc_dlo`.`id_ponto_notavel` AS `id_ponto_notavel`," &
                       "`uc_dlo`.`sg_ponto_notavel` AS `sg_ponto_notavel`," &
                       "`uc_dlo`.`ds_ponto_notavel` AS `ds_ponto_notavel`," &
                       "`uc_pri`.`zona` AS `zona`," &
                       "`uc_pri`.`livro` AS `livro`," &
                       "`uc_pri`.`conta` AS `conta`," &
                       "concat(`uc_pri`.`zona`,`uc_pri`.`livro`,`uc_pri`.`conta`) AS `zlc_sem_mask`," &
                       "concat(`uc_pri`.`zona`,'.',`uc_pri`.`livro`,'.',`uc_pri`.`conta`) AS `zlc_com_mask`," &
                       "`uc_pri`.`f_nox` AS `f_nox`," &
                       "`uc_pri`.`f_noy` AS `f_noy`," &
                       "`uc_pri`.`d_nox` AS `d_nox`," &
                       "`uc_pri`.`d_noy` AS `d_noy`," &
                       "`uc_pri`.`f_lon` AS `f_lon`," &
                       "`uc_pri`.`f_lat` AS `f_lat`," &
                       "`uc_pri`.`ativo` AS `ativo`," &
                       "`uc_pri`.`dt_cadastro` AS `dt_cadastro`," &
                       "`uc_pri`.`id_antigo` AS `id_antigo`," &
                       "`uc_pri`.`id_usuario` AS `id_usuario`," &
                       "`uc_pri`.`ds_usuario` AS `ds_usuario`," &
                       "`uc_pri`.`data_hora_usuario` AS `data_hora_usuario`" &
                     " from ((((`un_consumidor` `uc_pri` join `un_consumidor_dlo` `uc_dlo` " &
                     "on(`uc_dlo`.`id` = `uc_pri`.`id`)) join `situacao_un_consumidor` `st_unc` " &
                     "on(`st_unc`.`id` = `uc_pri`.`id_situacao_un_consumidor`))" &
                     " join `posicao_un_consumidor` `ps_unc` on(`ps_unc`.`id` = `uc_pri`.`id_posicao_un_consumidor`))" &
                     " join `tipo_vip` `tv_unc` on(`tv_unc`.`id` = `uc_pri`.`id_tipo_vip`));"
            '----- Executa a criação
            Call Clas_MySQL.Adodb_Connection.Execute(Msg_Sql)

        Catch ex As Exception
            '----- Registra o erro
            With Clas_MySQL.Adodb_Connection
                ' The error source is chosen here as in the other catch blocks.
                If .Errors.Count > 0 Then
                    Call Me.Set_Error(.Errors.Item(.Errors.Count - 1).Description)
                Else
                    Call Me.Set_Error(ex.Message)
                End If
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Join do objeto pn_estruturas
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Join_Pn_Estruturas() As String
        ' Returns six backticked names with no trailing comma, so Split yields exactly six entries
        ' and no empty one. Create_View selects them from the `pns` alias, and in standard mode it
        ' joins that alias on `pns`.`id` = `pri`.`id_pn_estruturas`.
        Dim Retorno As String = String.Empty
        '----- Auxiliares
        Retorno = "`id_pn_grupo_estruturas`,"
        Retorno &= "`sg_pn_grupo_estruturas`,"
        Retorno &= "`ds_pn_grupo_estruturas`,"
        Retorno &= "`id_pn_subgrupo_estruturas`,"
        Retorno &= "`sg_pn_subgrupo_estruturas`,"
        Retorno &= "`ds_pn_subgrupo_estruturas`"
        Return Retorno
    End Function

    ''' <summary>
    ''' Join do objeto caracteristica
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Join_Caracteristica() As String
        ' Returns fourteen backticked names, comma-separated with no trailing comma. Create_View
        ' selects them from the `cra` alias, which it joins on `cra`.`id` =
        ' `pri`.`id_caracteristica` in standard mode.
        Dim Retorno As String = String.Empty
        '----- Auxiliares
        Retorno = "`id_estrutura_tipo`,"
        Retorno &= "`sg_estrutura_tipo`,"
        Retorno &= "`ds_estrutura_tipo`,"
        Retorno &= "`id_estrutura_material`,"
        Retorno &= "`sg_estrutura_material`,"
        Retorno &= "`ds_estrutura_material`,"
        Retorno &= "`id_estrutura_altura`,"
        Retorno &= "`vl_estrutura_altura`,"
        Retorno &= "`ds_estrutura_altura`,"
        Retorno &= "`id_estrutura_esforco`,"
        Retorno &= "`vl_estrutura_esforco`,"
        Retorno &= "`ds_estrutura_esforco`,"
        Retorno &= "`id_material_almox`,"
        Retorno &= "`ds_material_almox`"
        Return Retorno
    End Function

    ''' <summary>
    ''' Join do objeto segmento_condutor
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Join_Segmento_Condutor() As String
        ' Returns fifty-eight backticked names in a fixed order. Create_View selects them from the
        ' `scn` alias, which it joins on `scn`.`id` = `pri`.`id_segmento_condutor`, so the order
        ' here is the order of these columns in the view.
        Dim Retorno As String = String.Empty
        '----- Auxiliares
        Retorno = "`id_tipo_condutor`,"
        Retorno &= "`sg_tipo_condutor`,"
        Retorno &= "`ds_tipo_condutor`,"
        Retorno &= "`id_tipo_classe_tensao`,"
        Retorno &= "`vl_tipo_classe_tensao`,"
        Retorno &= "`ds_tipo_classe_tensao`,"
        Retorno &= "`id_condutor_material_fase_1`,"
        Retorno &= "`sg_condutor_material_fase_1`,"
        Retorno &= "`ds_condutor_material_fase_1`,"
        Retorno &= "`id_condutor_material_fase_2`,"
        Retorno &= "`sg_condutor_material_fase_2`,"
        Retorno &= "`ds_condutor_material_fase_2`,"
        Retorno &= "`id_condutor_material_fase_3`,"
        Retorno &= "`sg_condutor_material_fase_3`,"
        Retorno &= "`ds_condutor_material_fase_3`,"
        Retorno &= "`id_condutor_material_neutro`,"
        Retorno &= "`sg_condutor_material_neutro`,"
        Retorno &= "`ds_condutor_material_neutro`,"
        Retorno &= "`id_condutor_isolacao_fase_1`,"
        Retorno &= "`sg_condutor_isolacao_fase_1`,"
        Retorno &= "`ds_condutor_isolacao_fase_1`,"
        Retorno &= "`id_condutor_isolacao_fase_2`,"
        Retorno &= "`sg_condutor_isolacao_fase_2`,"
        Retorno &= "`ds_condutor_isolacao_fase_2`,"
        Retorno &= "`id_condutor_isolacao_fase_3`,"
        Retorno &= "`sg_condutor_isolacao_fase_3`,"
        Retorno &= "`ds_condutor_isolacao_fase_3`,"
        Retorno &= "`id_condutor_isolacao_neutro`,"
        Retorno &= "`sg_condutor_isolacao_neutro`,"
        Retorno &= "`ds_condutor_isolacao_neutro`,"
        Retorno &= "`id_condutor_bitola_fase_1`,"
        Retorno &= "`sg_condutor_bitola_fase_1`,"
        Retorno &= "`ds_condutor_bitola_fase_1`,"
        Retorno &= "`id_condutor_bitola_fase_2`,"
        Retorno &= "`sg_condutor_bitola_fase_2`,"
        Retorno &= "`ds_condutor_bitola_fase_2`,"
        Retorno &= "`id_condutor_bitola_fase_3`,"
        Retorno &= "`sg_condutor_bitola_fase_3`,"
        Retorno &= "`ds_condutor_bitola_fase_3`,"
        Retorno &= "`id_condutor_bitola_neutro`,"
        Retorno &= "`sg_condutor_bitola_neutro`,"
        Retorno &= "`ds_condutor_bitola_neutro`,"
        Retorno &= "`vl_r0`,"
        Retorno &= "`vl_x0`,"
        Retorno &= "`vl_r1`,"
        Retorno &= "`vl_x1`,"
        Retorno &= "`vl_rn`,"
        Retorno &= "`vl_xn`,"
        Retorno &= "`vl_fator_conversao_fase`,"
        Retorno &= "`vl_fator_conversao_neutro`,"
        Retorno &= "`vl_corrente_nominal`,"
        Retorno &= "`vl_corrente_maxima`,"
        Retorno &= "`vl_tracao_projeto_fase`,"
        Retorno &= "`vl_tracao_projeto_neutro`,"
        Retorno &= "`id_material_almox_fase`,"
        Retorno &= "`ds_material_almox_fase`,"
        Retorno &= "`id_material_almox_neutro`,"
        Retorno &= "`ds_material_almox_neutro`"
        Return Retorno
    End Function

    ''' <summary>
    ''' Join do objeto tipo_potencia_iluminacao
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Join_Tipo_Potencia_Iluminacao() As String
        ' Returns seven backticked names for the `tpi` alias, which Create_View joins on
        ' `tpi`.`id` = `pri`.`id_tipo_potencia_iluminacao` in standard mode.
        Dim Retorno As String = String.Empty
        '----- Auxiliares
        Retorno = "`periodicidade`,"
        Retorno &= "`potencia_lampada`,"
        Retorno &= "`fator_potencia`,"
        Retorno &= "`potencia_reator`,"
        Retorno &= "`pd_reator`,"
        Retorno &= "`pw_reator`,"
        Retorno &= "`pw_rele`"
        Return Retorno
    End Function

    ''' <summary>
    ''' Carrega as tabelas que dependem dessa entre coluns e tabelas. Os nomes as colunas em que as tabelas ``. 0 = tabela 1 = coluna
    ''' </summary>
    ''' <param name="Table_Name">Nome da tabela</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Get_Tables_Dependecy(Table_Name As String) As String(,)
        ' Retorno stays Nothing until the ReDim near the end. The catch block returns Nothing, and
        ' Create_View stops when it receives that value.
        Dim Retorno(,) As String = Nothing
        Dim Names_Tables As String = ""
        Dim Names_Columns As String = ""
        Dim Names_Tables_Split() As String = Nothing
        Dim Names_Columns_Split() As String = Nothing
        Dim Msg_Sql As String = ""
        Dim Rst_Local As New ADODB.Recordset
        Dim Valid_Segmento_Condutor As Boolean = False
        Dim Valid_Caracteristica As Boolean = False
        Dim Valid_Pn_Estruturas As Boolean = False
        Dim Valid_Tpi As Boolean = False

        Try
            ' The four link-column checks run only outside special mode, so special views never
            ' receive the renamed rows and the renamed-row branches of Create_View are never
            ' reached for them.
            If Not Chk_Special.Checked Then
                '----- Valida se existe o campo ligação do objeto
                Valid_Segmento_Condutor = Valid_Exist_Column_Name(Clas_Main.Integracao.BD_Falcon, Table_Name, "id_segmento_condutor")
                Valid_Caracteristica = Valid_Exist_Column_Name(Clas_Main.Integracao.BD_Falcon, Table_Name, "id_caracteristica")
                '----- Valida se existe o campo ligação do objeto
                Valid_Pn_Estruturas = Valid_Exist_Column_Name(Clas_Main.Integracao.BD_Falcon, Table_Name, "id_pn_estruturas")
                '----- Valida se existe o campo ligação do objeto
                Valid_Tpi = Valid_Exist_Column_Name(Clas_Main.Integracao.BD_Falcon, Table_Name, "id_tipo_potencia_iluminacao")
            End If

            '----- Mensagem de atualização
            Call Me.Set_Warnings("Pegando as tabelas e colunas dependentes da tabela " & Table_Name)

            ' Selects tables in the schema that have a key column pointing at Table_Name under the
            ' same column name. Each row gives one table to join and its link column. A table with
            ' two such columns yields two rows, and DISTINCT removes only exact duplicates.
            Msg_Sql = "SELECT DISTINCT TABLE_NAME, COLUMN_NAME " &
                       " FROM " & Clas_MySQL.MySql_Information_Schema & ".KEY_COLUMN_USAGE" &
                       " WHERE TABLE_SCHEMA = '" & Escape_Sql_Text(Me.Cbx_Schema_Name.Items.Item(Me.Cbx_Schema_Name.SelectedIndex).ToString) & "'" &
                       "   AND REFERENCED_TABLE_NAME = '" & Escape_Sql_Text(Table_Name) & "'" &
                       "   AND COLUMN_NAME = REFERENCED_COLUMN_NAME" &
                       " ORDER BY TABLE_NAME ASC"

            ' When the query fails or returns no rows, the two lists stay empty, and the renamed
            ' rows below may still be appended.
            If (Clas_MySQL.Query_Consult(Msg_Sql, Rst_Local, True, True)) Then
                With Rst_Local
                    '----- Verifica se existe reistro
                    If .State = ObjectStateEnum.adStateOpen Then
                        If .RecordCount > 0 Then
                            ' Each row appends to both comma lists, so after the loop they hold
                            ' the same number of entries and entry R of one matches entry R of the
                            ' other. This holds only while no table or column name contains a
                            ' comma.
                            While Not .EOF
                                '----- Cria coluna e tabela
                                Names_Tables &= IIf(Names_Tables.Trim.Length > 0, ",", "") &
                                                IIf(IsDBNull(.Fields("TABLE_NAME").Value), "", .Fields("TABLE_NAME").Value)
                                '----- Cria coluna e tabela
                                Names_Columns &= IIf(Names_Columns.Trim.Length > 0, ",", "") &
                                                 IIf(IsDBNull(.Fields("COLUMN_NAME").Value), "", .Fields("COLUMN_NAME").Value)
                                '----- Move o ponteiro
                                .MoveNext()
                            End While
                        End If
                        .Close()
                    End If
                End With
            End If

            '----- Cria as colunas e tabelas especiais (quando faz o join com a propria tabela mas com o outro nome)
            If Valid_Segmento_Condutor Then
                '----- Cria coluna e tabela
                Names_Tables &= IIf(Names_Tables.Trim.Length > 0, ",", "") & "segmento_condutor_scn"
                Names_Columns &= IIf(Names_Columns.Trim.Length > 0, ",", "") & "id_segmento_condutor"
            End If
            ' The renamed rows are appended after all query rows, in the fixed order scn, cra,
            ' pns, tpi. Create_View depends on this position for its Option_Join_Object flag.
            If Valid_Caracteristica Then
                '----- Cria coluna e tabela
                Names_Tables &= IIf(Names_Tables.Trim.Length > 0, ",", "") & "caracteristica_cra"
                Names_Columns &= IIf(Names_Columns.Trim.Length > 0, ",", "") & "id_caracteristica"
            End If
            If Valid_Pn_Estruturas Then
                '----- Cria coluna e tabela
                Names_Tables &= IIf(Names_Tables.Trim.Length > 0, ",", "") & "pn_estruturas_pns"
                Names_Columns &= IIf(Names_Columns.Trim.Length > 0, ",", "") & "id_pn_estruturas"
            End If
            If Valid_Tpi Then
                '----- Cria coluna e tabela
                Names_Tables &= IIf(Names_Tables.Trim.Length > 0, ",", "") & "tipo_potencia_iluminacao_tpi"
                Names_Columns &= IIf(Names_Columns.Trim.Length > 0, ",", "") & "id_tipo_potencia_iluminacao"
            End If

            '----- Carrega o Split da Consulta
            Names_Tables_Split = Split(Names_Tables, ",")
            ' Both lists are split the same way, so Names_Columns_Split has at least as many
            ' entries as the loop below reads.
            Names_Columns_Split = Split(Names_Columns, ",")

            '----- Redimenciona o retorno
            ReDim Retorno(Names_Tables_Split.GetUpperBound(0), 1)

            '----- Atribui ao array os valores 
            For R As Int32 = Names_Tables_Split.GetLowerBound(0) To Names_Tables_Split.GetUpperBound(0)
                '----- Atribui a tabela 
                Retorno(R, 0) = Names_Tables_Split(R)
                '----- Atribui a coluna 
                Retorno(R, 1) = Names_Columns_Split(R)
            Next

            '----- Mensagem de atualização
            Call Me.Set_Warnings(".")
            '----- Mensagem de atualização
            Call Me.Set_Warnings("Concluído as tabelas e colunas dependentes da tabela " & Table_Name)

            ' For one query row (pedido_item, id_pedido) plus an id_caracteristica column, the
            ' result is a 2x2 array:
            ' {{"pedido_item","id_pedido"},{"caracteristica_cra","id_caracteristica"}}.
            Return Retorno

        Catch ex As Exception
            '----- Registra o erro
            With Clas_MySQL.Adodb_Connection
                If .Errors.Count > 0 Then
                    Call Me.Set_Error(.Errors.Item(.Errors.Count - 1).Description)
                Else
                    Call Me.Set_Error(ex.Message)
                End If
            End With

            ' Nothing tells Create_View to leave the view unchanged. The error has already been
            ' written to the log.
            Return Nothing
        Finally
            '----- Fecha o recordset
            Rst_Local = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Carrega o nome das colunas e traz as colunas 
    ''' </summary>
    ''' <param name="Table_Name">Nome da tabela</param>
    ''' <param name="Type_Columns">Tipo de retorno</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Get_Columns_Name(Table_Name As String, Optional Type_Columns As String = "",
                                      Optional Ignored_Column As Boolean = False) As String
        Dim Names_Columns As String = ""
        Dim Msg_Sql As String = ""
        Dim Rst_Local As New ADODB.Recordset

        ' When Ignored_Column is True, the filter from Get_Ignored_Columns is placed inside the
        ' WHERE, before the ORDER BY. Type_Columns matters only in that case. ORDINAL_POSITION
        ' keeps the table's own column order.
        Try
            '----- Mensagem de atualização
            Call Me.Set_Warnings("Pegando as colunas da tabela " & Table_Name)

            '----- Carrega as colunas da tabela, valida para ignorar as colunas 
            Msg_Sql = "SELECT DISTINCT COLUMN_NAME" &
                       " FROM " & Clas_MySQL.MySql_Information_Schema & "." & Clas_MySQL.MySql_Schema_Columns &
                       " WHERE TABLE_SCHEMA = '" & Escape_Sql_Text(Me.Cbx_Schema_Name.Items.Item(Me.Cbx_Schema_Name.SelectedIndex).ToString) & "'" &
                       "   AND TABLE_NAME = '" & Escape_Sql_Text(Table_Name) & "'" &
                       IIf(Ignored_Column, Me.Get_Ignored_Columns(Type_Columns), "") &
                       " ORDER BY ORDINAL_POSITION ASC"

            ' A failed query or an empty result leaves Names_Columns as "", the same value
            ' returned when the table has no matching columns.
            If (Clas_MySQL.Query_Consult(Msg_Sql, Rst_Local, True, True)) Then
                With Rst_Local
                    '----- Verifica se existe reistro
                    If .State = ObjectStateEnum.adStateOpen Then
                        If .RecordCount > 0 Then
                            While Not .EOF
                                ' Each name is wrapped in backticks and joined with commas, so
                                ' columns id and descricao give "`id`,`descricao`". Callers split
                                ' on the commas and strip the backticks again.
                                Names_Columns &= IIf(Names_Columns.Trim.Length > 0, ",", "") &
                                                 "`" & IIf(IsDBNull(.Fields("COLUMN_NAME").Value), "", .Fields("COLUMN_NAME").Value) & "`"
                                '----- Move o ponteiro
                                .MoveNext()
                            End While
                        End If
                        .Close()
                    End If
                End With
            End If

            '----- Mensagem de atualização
            Call Me.Set_Warnings(".")
            '----- Mensagem de atualização
            Call Me.Set_Warnings("Concluído as colunas da tabela " & Table_Name)

            Return Names_Columns

        Catch ex As Exception
            '----- Registra o erro
            With Clas_MySQL.Adodb_Connection
                If .Errors.Count > 0 Then
                    Call Me.Set_Error(.Errors.Item(.Errors.Count - 1).Description)
                Else
                    Call Me.Set_Error(ex.Message)
                End If
            End With

            ' An empty string is returned after the error has been logged. Callers treat it like
            ' any other column list.
            Return ""
        Finally
            '----- Fecha o recordset
            Rst_Local = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Carrega os campos e ignora les 
    ''' </summary>
    ''' <param name="Type_Value">Tipo </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Get_Ignored_Columns(Type_Value As String) As String
        Dim Retorno As String = String.Empty

        ' Select Case compares the exact text. Only "User" adds a filter; any other value,
        ' including the default "", adds none.
        Select Case Type_Value
            Case "User"
                ' The leading spaces and AND let the text follow the TABLE_NAME condition
                ' directly. The filter removes id_usuario, ds_usuario and data_hora_usuario from
                ' the column list.
                Retorno = "  AND COLUMN_NAME NOT IN('id_usuario', 'ds_usuario', 'data_hora_usuario')"
            Case Else
                '----- Não adiciona filtro
                Retorno = ""
        End Select
        Return Retorno
    End Function

    ''' <summary>
    ''' Prepara um texto para ser usado entre aspas simples na consulta
    ''' </summary>
    ''' <param name="Value">Texto</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Escape_Sql_Text(Value As String) As String
        ' Nothing becomes "" so that callers can concatenate the result without a check.
        If Value Is Nothing Then Return ""
        ' Backslashes are doubled because MySQL treats them as escapes inside quoted strings by
        ' default, and single quotes are doubled to stay inside the literal. d'agua\x becomes
        ' d''agua\\x.
        Return Value.Replace("\", "\\").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Adiciona uma mensagem ao txt de atualizações
    ''' </summary>
    ''' <param name="Message">Mensagem de erro adicionada </param>
    ''' <remarks></remarks>
    Private Sub Set_Warnings(Message As String)
        '----- Adiciona a mensagem ao log 
        Me.Txt_Warnings.Text = Message & IIf(Me.Txt_Warnings.Text.Trim.Length > 0, vbNewLine, "") & Me.Txt_Warnings.Text
        ' Set_Warnings puts the new message before the old text, with a line break only when the
        ' box already had text. With "A" in the box, Set_Warnings("B") leaves "B" above "A".
        ' Refresh repaints at once, because callers keep the UI thread busy.
        Me.Txt_Warnings.Refresh()
    End Sub

    ''' <summary>
    ''' Adiciona uma mensagem ao txt de erros
    ''' </summary>
    ''' <param name="Message"></param>
    ''' <remarks></remarks>
    Private Sub Set_Error(Message As String)
        '----- Caso ocorra erro carrega ao log 
        Me.Txt_Error.Text = Message & IIf(Me.Txt_Error.Text.Trim.Length > 0, vbNewLine, "") & Me.Txt_Error.Text
        ' Errors are prepended in the same way, newest on top. The box keeps every message until a
        ' caller clears it.
        Me.Txt_Error.Refresh()
    End Sub

#End Region

End Class
