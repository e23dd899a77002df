' Shows the audit rows kept for one table of an audit database in a grid, filtered by a date
' period, an optional record id, an optional user and the kinds of change that are ticked. The
' constructor stores the database, table and id. Load sets the period to the current month by the
' MySQL server's date, fills the user list and runs the first query. The search button rebuilds
' the user filter in istr_Filtro and reloads. Load_DataGridView turns all these settings into one
' SELECT, takes its column list from Mount_Columns_Comment and passes it to
' Clas_MySQL.FillDataGrid.
Imports ADODB

Public Class Frm_Visualiza_Auditoria

#Region "Constructors"

    ''' <summary>
    ''' The three values are read only by Load_DataGridView, so they must be set here before Load
    ''' runs. An id of 0, the default, or any negative id adds no `id` condition, so every record of
    ''' the table in the period is listed.
    ''' </summary>
    Public Sub New(ByVal pstr_Base_Dados_Auditoria As String, ByVal pstr_Tabela As String, Optional ByVal pdbl_id As Double = 0)

        ' This call is required by the designer.
        Me.InitializeComponent()

        Me.istr_Base_Dados = pstr_Base_Dados_Auditoria
        Me.istr_Tabela = pstr_Tabela
        Me.idbl_Id = pdbl_id

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Armazena a base de dados que solicitou a visualização da auditoria.
    ''' </summary>
    Private istr_Base_Dados As String = ""

    ''' <summary>
    ''' Armazena a tabela que foi solicitada a visualização da auditoria.
    ''' </summary>
    Private istr_Tabela As String = ""

    ''' <summary>
    ''' Armazena o id do que foi solicita a visualização da auditoria.
    ''' </summary>
    Private idbl_Id As Double = 0

    ''' <summary>
    ''' Armazena o filtro que deve ser aplicado na tabela de auditoria.
    ''' </summary>
    Private istr_Filtro As String = ""

#End Region

#Region "Control Events"

    Private Sub Frm_Visualiza_Auditoria_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The server's date is used rather than the local clock, so the default period follows the
        ' database server.
        Dim _ldtm_DateTime_Serv As Date = Clas_MySQL.Get_Date_Hour_MySQL


        If Not Me.Owner Is Nothing Then

            Me.Icon = Me.Owner.Icon
            Center_Form_By_Owner(Me, Me.Owner)
            ' After centering over the owner, the form is moved 30 pixels down.
            Me.Top += 30

        End If

        ' For a server date in February of a leap year, the start is the 1st and the finish is the
        ' 1st of March minus one day, the 29th.
        Dtp_Start.Value = DateSerial(_ldtm_DateTime_Serv.Year, _ldtm_DateTime_Serv.Month, 1)
        Dtp_Finish.Value = Dtp_Start.Value.AddMonths(1).AddDays(-1)

        ' The search reads the selected item of Cmb_Usuario, so the list must be filled before the
        ' user can search.
        Call Load_Table_ComboBox_DDS(Cmb_Usuario, "`usuarios`", "`id`", "`nome`", "", "`nome`", "ASC", "`nss`", True, "", "")

        ' On this first load istr_Filtro is still empty, so rows of every user are shown.
        Call Load_DataGridView()

    End Sub

    Private Sub Frm_Visualiza_Auditoria_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        If Not Me.Owner Is Nothing Then
            Me.Owner.BringToFront()
        End If

        ' Disposing here means a closed instance cannot be shown again; a new one must be built.
        MyBase.Dispose()

    End Sub

    ''' <summary>
    ''' Ctrl+P runs the search, and Ctrl+F or Escape closes the form. Enter moves focus to the next
    ''' control. SuppressKeyPress keeps the key from also reaching the focused control.
    ''' </summary>
    Private Sub Frm_Visualiza_Auditoria_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If e.Control Then

            Select Case e.KeyCode
                Case Keys.P
                    e.SuppressKeyPress = True
                    Tsp_Barra_Opcoes_Tsb_Search.PerformClick()
                Case Keys.F
                    e.SuppressKeyPress = True
                    Tsp_Barra_Opcoes_Tsb_Fechar.PerformClick()
            End Select

        Else

            Select Case e.KeyCode

                Case Keys.Escape
                    e.SuppressKeyPress = True
                    Tsp_Barra_Opcoes_Tsb_Fechar.PerformClick()

                Case Keys.Enter
                    e.SuppressKeyPress = True
                    Me.SelectNextControl(Me.ActiveControl, True, True, True, False)
            End Select

        End If

    End Sub

    Private Sub Tsp_Barra_Opcoes_Tsb_Fechar_Click(sender As Object, e As EventArgs) Handles Tsp_Barra_Opcoes_Tsb_Fechar.Click

        Me.Close()

    End Sub

    Private Sub Tsp_Barra_Opcoes_Tsb_Search_Click(sender As Object, e As EventArgs) Handles Tsp_Barra_Opcoes_Tsb_Search.Click

        If Me.Chk_Usuario.Checked Then
            ' The value of column 0 of the selected user goes straight into the WHERE text that
            ' Load_DataGridView builds.
            Me.istr_Filtro = "`id_usuario` = " & Get_Value_Clas_ComboBox_DDS(Cmb_Usuario, 0)
        Else
            Me.istr_Filtro = ""
        End If

        Me.Load_DataGridView()

    End Sub

    Private Sub Chk_Usuario_CheckedChanged(sender As Object, e As EventArgs) Handles Chk_Usuario.CheckedChanged

        ' The user list can be used only while its checkbox is ticked.
        Me.Cmb_Usuario.Enabled = sender.Checked

    End Sub

#End Region

#Region "Procedures"

    ''' <summary>
    ''' Builds and runs the audit query. Each condition is appended with " WHERE " if nothing has
    ''' been written yet and " AND " otherwise, so the conditions can be added in any mix.
    ''' </summary>
    Private Sub Load_DataGridView()

        Dim _lstr_Parte_Where As String = ""
        Dim _lstr_Condicoes_DS As String = ""
        Dim _larr_Table_Union() As String = Me.Get_Tables_Union(Me.istr_Tabela)
        Dim _lstr_Parte_Select As String = ""

        ' Only an id above zero adds a condition, and it is always the first one.
        _lstr_Parte_Where = _lstr_Parte_Where & IIf(Me.idbl_Id > 0, " WHERE `id` = " & Me.idbl_Id, "")

        _lstr_Parte_Where = _lstr_Parte_Where & IIf(Me.istr_Filtro.Trim.Length > 0, IIf(_lstr_Parte_Where.Trim.Length > 0, " AND ", " WHERE ") & Me.istr_Filtro, "")

        ' The period ("De"/"Até") takes whole days, from the start day to the end of the finish day.
        _lstr_Parte_Where = _lstr_Parte_Where & IIf(_lstr_Parte_Where.Trim.Length > 0, " AND ", " WHERE ") & "`dt_auditoria` BETWEEN '" & Set_Date_MySql(Me.Dtp_Start.Value) & "' AND '" & Set_Date_MySql(Me.Dtp_Finish.Value) & " 23:59:59'"

        ' The action filter is skipped only when all five boxes are ticked. If none is ticked, the
        ' OR list stays empty and no condition is added, so every kind is shown then too.
        If Not (Me.Chk_Include.Checked AndAlso Me.Chk_Alter.Checked AndAlso Me.Chk_Deactivate.Checked AndAlso _
                Me.Chk_Activated.Checked) OrElse Not Me.Chk_Exclude.Checked Then

            ' With only Include and Exclude ticked, this produces `ds_auditoria` = 'Incluído' OR
            ' `ds_auditoria` = 'Excluído'.
            If Me.Chk_Include.Checked Then
                _lstr_Condicoes_DS = _lstr_Condicoes_DS & IIf(_lstr_Condicoes_DS.Trim.Length > 0, " OR ", "") & "`ds_auditoria` = 'Incluído'"
            End If

            If Me.Chk_Alter.Checked Then
                _lstr_Condicoes_DS = _lstr_Condicoes_DS & IIf(_lstr_Condicoes_DS.Trim.Length > 0, " OR ", "") & "`ds_auditoria` = 'Alterado'"
            End If

            If Me.Chk_Deactivate.Checked Then
                _lstr_Condicoes_DS = _lstr_Condicoes_DS & IIf(_lstr_Condicoes_DS.Trim.Length > 0, " OR ", "") & "`ds_auditoria` = 'Desativado'"
            End If

            If Me.Chk_Activated.Checked Then
                _lstr_Condicoes_DS = _lstr_Condicoes_DS & IIf(_lstr_Condicoes_DS.Trim.Length > 0, " OR ", "") & "`ds_auditoria` = 'Ativado'"
            End If

            If Me.Chk_Exclude.Checked Then
                _lstr_Condicoes_DS = _lstr_Condicoes_DS & IIf(_lstr_Condicoes_DS.Trim.Length > 0, " OR ", "") & "`ds_auditoria` = 'Excluído'"
            End If

            If _lstr_Condicoes_DS.Trim.Length > 0 Then
                ' The parentheses keep the OR list from mixing with the earlier AND conditions.
                _lstr_Parte_Where = _lstr_Parte_Where & IIf(_lstr_Parte_Where.Trim.Length > 0, " AND ", " WHERE ") & "(" & _lstr_Condicoes_DS & ")"
            End If

        End If

        ' Backticks are removed from the database and table names before they are wrapped in
        ' backticks.
        _lstr_Parte_Select = "SELECT " & Me.Mount_Columns_Comment(Me.istr_Tabela, Me.istr_Base_Dados) & " FROM `" & _
                             Me.istr_Base_Dados.Replace("`", "") & "`.`" & Me.istr_Tabela.Replace("`", "") & "`" & _
                             _lstr_Parte_Where

        Call Clas_MySQL.FillDataGrid(_lstr_Parte_Select, Me.Dgw_Auditoria)

    End Sub

    ''' <summary>
    ''' Lists the columns of Table_Name in Schema_Name as "`column` 'label'" pairs joined by commas,
    ''' in the order information_schema returns them. The label is the column comment, or the column
    ''' name when the comment is blank. For example, `dt_auditoria` with the comment Data becomes
    ''' `dt_auditoria` 'Data', and `id` with no comment becomes `id` 'id'. On an exception it
    ''' returns an empty string.
    ''' </summary>
    Private Function Mount_Columns_Comment(ByVal Table_Name As String, ByVal Schema_Name As String) As String

        Dim _lstr_Coluna_Atual As String = ""
        Dim _lstr_Coluna_Atual_Comment As String = ""
        Dim _lstr_Query As String = ""
        Dim _lstr_Columns_list_Comment As String = ""
        Dim _lrst_Recordset As New ADODB.Recordset

        Try

            ' Before each name goes inside a quoted literal, backticks are removed and backslashes
            ' and single quotes are doubled.
            _lstr_Query = "SELECT COLUMN_NAME, COLUMN_COMMENT " & _
                           " FROM " & Clas_MySQL.MySql_Information_Schema & "." & Clas_MySQL.MySql_Schema_Columns & _
                           " WHERE TABLE_SCHEMA = '" & Schema_Name.Replace("`", "").Replace("\", "\\").Replace("'", "''") & "'" & _
                           "   AND TABLE_NAME = '" & Table_Name.Replace("`", "").Replace("\", "\\").Replace("'", "''") & "'"

            If Clas_MySQL.Query_Consult(_lstr_Query, _lrst_Recordset, True, True) Then

                With _lrst_Recordset

                    ' Rows are read only from an open recordset, and the recordset is closed after
                    ' the last row.
                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            Do While Not .EOF

                                _lstr_Coluna_Atual = IIf(IsDBNull(.Fields("COLUMN_NAME").Value), "", .Fields("COLUMN_NAME").Value)

                                _lstr_Coluna_Atual_Comment = IIf(IsDBNull(.Fields("COLUMN_COMMENT").Value), "", .Fields("COLUMN_COMMENT").Value)

                                _lstr_Columns_list_Comment = _lstr_Columns_list_Comment & IIf(_lstr_Columns_list_Comment.Trim.Length > 0, ",", "") & _
                                                             "`" & _lstr_Coluna_Atual & "` '" & _
                                                             Set_String_MySql(IIf(_lstr_Coluna_Atual_Comment.Trim.Length > 0, _lstr_Coluna_Atual_Comment, _lstr_Coluna_Atual)) & "'"

                                .MoveNext()

                            Loop

                        End If

                        .Close()

                    End If

                End With

            End If

            Return _lstr_Columns_list_Comment

        Catch ex As Exception

            ' When the connection has errors, the last one is shown; otherwise the exception
            ' message is shown.
            With Clas_MySQL.Adodb_Connection

                If .Errors.Count > 0 Then
                    MessageBox.Show("Erro: " & .Errors(.Errors.Count - 1).Description,
                                    Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("Erro: " & ex.Message,
                                    Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

            End With

            Return ""

        Finally
            _lrst_Recordset = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the names of the tables in Clas_MySQL.MySql_Schema_Name whose `id` column is a
    ''' foreign key to the `id` of Table_Name. When no table matches, Split on the empty list gives
    ''' an array with one empty string rather than an empty array. On an exception it returns
    ''' Nothing.
    ''' </summary>
    Private Function Get_Tables_Union(ByVal Table_Name As String) As String()

        Dim _lstr_Lista_Tabelas As String = ""
        Dim _lstr_Query As String = ""
        Dim _lrst_Recordset As New ADODB.Recordset

        Try

            ' Both the table and the referenced table are looked up in the schema from
            ' Clas_MySQL.MySql_Schema_Name. The audit database passed to the constructor is not
            ' used here.
            _lstr_Query = "SELECT TABLE_NAME " & _
                           " FROM " & Clas_MySQL.MySql_Information_Schema & "." & Clas_MySQL.Mysql_Schema_Key_Columns_Usage & _
                           " WHERE TABLE_SCHEMA = '" & Clas_MySQL.MySql_Schema_Name.Replace("`", "") & "'" & _
                           "   AND REFERENCED_TABLE_SCHEMA = '" & Clas_MySQL.MySql_Schema_Name.Replace("`", "") & "'" & _
                           "   AND REFERENCED_TABLE_NAME = '" & Table_Name.Replace("`", "").Replace("\", "\\").Replace("'", "''") & "'" & _
                           "   AND REFERENCED_COLUMN_NAME = 'id' " & _
                           "   AND COLUMN_NAME = 'id'"

            If Clas_MySQL.Query_Consult(_lstr_Query, _lrst_Recordset, True, True) Then

                With _lrst_Recordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            Do While Not .EOF

                                _lstr_Lista_Tabelas = _lstr_Lista_Tabelas & IIf(_lstr_Lista_Tabelas.Trim.Length > 0, ",", "") & _
                                                        IIf(IsDBNull(.Fields("TABLE_NAME").Value), "", .Fields("TABLE_NAME").Value)
                                .MoveNext()

                            Loop

                        End If

                        .Close()

                    End If

                End With

            End If

            Return Split(_lstr_Lista_Tabelas, ",")

        Catch ex As Exception

            Return Nothing

        End Try

    End Function

#End Region


End Class
