''' <summary>
''' Lets the user link a table from the Falcon schema to a table from the DDA schema, storing each
''' link with a vigência date and an `ativo` flag in a configuration table named after this form.
''' Localizar fills three grids: the tables of each schema, read from the information schema, and
''' the stored links. Toolbar buttons and Ctrl shortcuts lead to Salvar, which inserts, activates or
''' deactivates depending on the clicked button's name, and to Excluir; each reloads the link grid
''' afterwards. While closing, the owner form is notified through a method whose name is given to
''' the constructor.
''' </summary>
Public Class Frm_Cadastro_Cnf_DDA


#Region "Declaração de variáveis"
    ''' <summary>
    ''' Set in the constructor from the form's Name through Mod_Head.Normalize_Table_Name and
    ''' wrapped in backquotes; every query here and the audit viewer use it.
    ''' </summary>
    Dim Istr_Table_Name As String = ""        ' Nome da tabela biblioteca
    Dim istr_Criterio_Owner As String = ""    ' Critério do campo que faz associação com o formulário superior   
    Dim idbl_Ctrl_Ids As Double = 0           ' Código referência
    ''' <summary>
    ''' Name of an owner method that FormClosing calls by late binding, passing this form; a blank
    ''' value skips that call.
    ''' </summary>
    Dim istrMetodo_Elimina_Form_Lista As String = ""
#End Region

#Region "Inicialização de variáveis e formulário"
    ''' <summary>
    ''' The table name is built after InitializeComponent, because the designer code it runs is
    ''' where the form's Name is assigned.
    ''' </summary>
    Public Sub New(Optional ByVal pMetodo_Elimina_Form_Lista As String = "", Optional ByVal pId As Double = 0, Optional pCriterio As String = "")

        ' Chamada necessária ao designer.
        InitializeComponent()
        istrMetodo_Elimina_Form_Lista = pMetodo_Elimina_Form_Lista
        istr_Criterio_Owner = pCriterio

        '' Adiciona qualquer inicialização após a chamada InitializeComponent().
        Istr_Table_Name = "`" & Mod_Head.Normalize_Table_Name(Name) & "`"
    End Sub

    ''' <summary>
    ''' With an owner, the form is placed 180 to the right of and 100 below the owner's corner, and
    ''' made 200 narrower and 130 shorter; an owner of 1000x700 at (50,40) gives 800x570 at
    ''' (230,140).
    ''' </summary>
    Private Sub Frm_Cadastro_Cnf_DDA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Icone do formulário, posição
        If Me.Owner IsNot Nothing Then
            Me.Icon = Owner.Icon
            Me.Top = Owner.Top + 100
            Me.Left = Owner.Left + 180
            Me.Width = Owner.Width - 200
            Me.Height = Owner.Height - 130
        End If

        Localizar()
        ' Set after the grids load, from Clas_MySQL.Get_Date_Hour_MySQL rather than the local
        ' clock; Salvar writes this value as `vigencia`.
        Dtp_Vigencia.Value = Clas_MySQL.Get_Date_Hour_MySQL()
    End Sub

    ''' <summary>
    ''' FormClosed follows FormClosing, so the owner has already been notified by the time it is
    ''' brought forward here.
    ''' </summary>
    Private Sub Frm_Cadastro_Cnf_DDA_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        If Me.Owner IsNot Nothing Then
            Me.Owner.BringToFront()
        End If
        Me.Dispose()
    End Sub

    Private Sub Frm_Cadastro_Cnf_DDA_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Owner IsNot Nothing Then
            If istrMetodo_Elimina_Form_Lista.Trim <> "" Then
                ' CallByName resolves the method at run time, so the owner needs a method of this
                ' name that accepts this form, or the call fails here.
                CallByName(Owner, istrMetodo_Elimina_Form_Lista, CallType.Method, Me)
            End If
        End If
    End Sub

    Private Sub Tsp_Barra_Opcoes_Tsb_Fechar_Click(sender As Object, e As EventArgs) Handles Tsp_Barra_Opcoes_Tsb_Fechar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' One handler serves three buttons; Salvar chooses its action from the Name of the clicked
    ''' item.
    ''' </summary>
    Private Sub Tsp_Barra_Opcoes_Tsb_Acao_Click(sender As Object, e As EventArgs) Handles Tsp_Barra_Opcoes_Tsb_Salvar.Click, Tsp_Barra_Opcoes_Tsb_Ativar.Click, Tsp_Barra_Opcoes_Tsb_Desativar.Click
        Salvar(sender.Name)
    End Sub

    Private Sub Tsp_Barra_Opcoes_Tsb_Excluir_Click(sender As Object, e As EventArgs) Handles Tsp_Barra_Opcoes_Tsb_Excluir.Click
        Excluir()
    End Sub

    Private Sub Sts_Barra_Situacao_DoubleClick(sender As Object, e As EventArgs) Handles Sts_Barra_Situacao.DoubleClick
        ' Shows the audit viewer modally over this form, for the audit database and this form's
        ' backquoted table name.
        Dim obj_Form As New Frm_Visualiza_Auditoria(Clas_Main.Integracao.BD_Audit_Nss, Istr_Table_Name, 0)
        obj_Form.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Shortcuts go through PerformClick so they run the same handlers as the buttons; Ctrl+B and
    ''' Ctrl+C are matched but do nothing and are not suppressed.
    ''' </summary>
    Private Sub Frm_Cadastro_Cnf_DDA_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Control = True Then

            Select Case e.KeyCode

                Case Keys.A
                    e.SuppressKeyPress = True
                    Tsp_Barra_Opcoes_Tsb_Salvar.PerformClick()

                Case Keys.B

                Case Keys.C

                Case Keys.E
                    e.SuppressKeyPress = True
                    Tsp_Barra_Opcoes_Tsb_Excluir.PerformClick()

                Case Keys.V
                    e.SuppressKeyPress = True
                    Tsp_Barra_Opcoes_Tsb_Ativar.PerformClick()

                Case Keys.D
                    e.SuppressKeyPress = True
                    Tsp_Barra_Opcoes_Tsb_Desativar.PerformClick()

                Case Keys.F
                    e.SuppressKeyPress = True
                    Tsp_Barra_Opcoes_Tsb_Fechar.PerformClick()

            End Select

        ElseIf e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            Tsp_Barra_Opcoes_Tsb_Fechar.PerformClick()

        ElseIf e.KeyCode = Keys.Enter Then
            ' Moves to the next tab stop, including nested controls, without wrapping back to the
            ' first one.
            Me.SelectNextControl(Me.ActiveControl, True, True, True, False)
        End If
    End Sub

    ''' <summary>
    ''' The tests run in order, and the "ativar" test excludes "desativar" because "desativar"
    ''' contains "ativar"; "Tsp_Barra_Opcoes_Tsb_Desativar" therefore reaches the last branch. A
    ''' name matching none of them runs no SQL and only reloads the grid.
    ''' </summary>
    Private Sub Salvar(ByVal astr_Tipo As String)
        Dim ldbl_Codigo As Double = 0
        Dim lstr_Table_Name_Falcon As String = ""
        Dim lstr_Table_Comment_Falcon As String = ""
        Dim lstr_Table_Name_dda As String = ""
        Dim lstr_Table_Comment_dda As String = ""
        Dim lstr_Command As String = ""

        Try

            If astr_Tipo.ToLower.Contains("salvar") Then

                ' An empty grid shows no message here, but the name stays blank, so the combined
                ' message below still appears.
                With Dwg_Table_Name
                    If .Rows.Count > 0 Then

                        If .SelectedRows.Count = 1 Then
                            lstr_Table_Name_Falcon = .SelectedRows(0).Cells("Tabela").Value.ToString
                            lstr_Table_Comment_Falcon = .SelectedRows(0).Cells("Descrição").Value.ToString
                        Else
                            MessageBox.Show("Você precisa selecionar uma tabela do Falcon para poder fazer o relacionamento!", Clas_Main.Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If

                    End If
                End With

                With Dwg_Table_Name_DDA
                    If .Rows.Count > 0 Then

                        If .SelectedRows.Count = 1 Then
                            lstr_Table_Name_dda = .SelectedRows(0).Cells("Tabela").Value.ToString
                            lstr_Table_Comment_dda = .SelectedRows(0).Cells("Descrição").Value.ToString
                        Else
                            MessageBox.Show("Você precisa selecionar uma tabela da DDA para poder fazer o relacionamento!", Clas_Main.Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If

                    End If
                End With

                ' With one grid unselected, the user sees its message above and then this one.
                If lstr_Table_Name_Falcon.Trim <> "" And lstr_Table_Name_dda.Trim <> "" Then

                    ' `ativo` is always 1 on insert; the user column from Get_User_Column_Name and
                    ' the value added by Set_User_Table_Name must pair up so column and value
                    ' counts match.
                    lstr_Command = "INSERT INTO " & Clas_Main.Integracao.BD_Falcon & "." & Istr_Table_Name & "(`table_name`, `table_comment`, `table_name_dda`, `table_comment_dda`, `vigencia`, `ativo`, `dt_cadastro`" & Mod_Head.Get_User_Column_Name() & ") " _
                                   & "VALUES ('" & Clas_Main.Set_String_MySql(lstr_Table_Name_Falcon, False) & "', '" & Clas_Main.Set_String_MySql(lstr_Table_Comment_Falcon, False) & "', '" & Clas_Main.Set_String_MySql(lstr_Table_Name_dda, False) & "', '" & Clas_Main.Set_String_MySql(lstr_Table_Comment_dda, False) _
                                   & "','" & Clas_Main.Set_Date_MySql(Dtp_Vigencia.Value, False) & "', 1, CURRENT_TIMESTAMP()"
                    lstr_Command &= Mod_Head.Set_User_Table_Name(Mod_Head.User_Table_Insert, "")
                    ' Closes the VALUES list after the user value has been appended.
                    lstr_Command = lstr_Command & ")"

                    Clas_MySQL.Adodb_Connection.Execute(lstr_Command)

                Else
                    MessageBox.Show("Você precisa selecionar uma tabela do Falcon e da DDA para poder salvar!", Clas_Main.Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            ElseIf astr_Tipo.ToLower.Contains("ativar") AndAlso Not astr_Tipo.ToLower.Contains("desativar") Then

                With Dwg_Cnf_DDA
                    If .Rows.Count > 0 Then

                        If .SelectedRows.Count = 1 Then
                            ' 'Código' is the alias for `id` in Carrega_Configuracoes_Tabelas; a
                            ' blank cell makes CDbl throw, which the Catch below reports.
                            ldbl_Codigo = CDbl(.SelectedRows(0).Cells("Código").Value.ToString)

                            ' The user fragment from Mod_Head is appended to the SET list ahead of
                            ' the WHERE clause.
                            lstr_Command = "UPDATE " & Clas_Main.Integracao.BD_Falcon & "." & Istr_Table_Name & " " _
                                & "SET `ativo` = 1" & Mod_Head.Set_User_Table_Name(Mod_Head.User_Table_Update, "") & " WHERE `id` = " & ldbl_Codigo

                            Clas_MySQL.Adodb_Connection.Execute(lstr_Command)
                        Else
                            MessageBox.Show("Você precisa selecionar um registro para poder ativar!", Clas_Main.Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If

                    End If
                End With

            ElseIf astr_Tipo.ToLower.Contains("desativar") Then

                With Dwg_Cnf_DDA
                    If .Rows.Count > 0 Then

                        If .SelectedRows.Count = 1 Then
                            ldbl_Codigo = CDbl(.SelectedRows(0).Cells("Código").Value.ToString)

                            lstr_Command = "UPDATE " & Clas_Main.Integracao.BD_Falcon & "." & Istr_Table_Name & " " _
                                & "SET `ativo` = 0" & Mod_Head.Set_User_Table_Name(Mod_Head.User_Table_Update, "") & " WHERE `id` = " & ldbl_Codigo

                            Clas_MySQL.Adodb_Connection.Execute(lstr_Command)
                        Else
                            MessageBox.Show("Você precisa selecionar um registro para poder desativar!", Clas_Main.Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If

                    End If
                End With

            End If

            ' Runs after every branch that finishes, including those that only showed a message;
            ' an exception skips it.
            Carrega_Configuracoes_Tabelas()

        Catch ex As Exception
            MessageBox.Show("Erro: " & ex.Message, Clas_Main.Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected link by `id`, then asks MySQL to reset AUTO_INCREMENT to 1, which MySQL
    ''' raises to the highest remaining id plus one; with ids 1 to 5, deleting 5 makes the next
    ''' insert get 5 again.
    ''' </summary>
    Private Sub Excluir()
        Dim ldbl_Codigo As Double = 0
        Dim lstr_Command As String = ""

        Try

            With Dwg_Cnf_DDA
                ' An empty grid does nothing: no message and no reload.
                If .Rows.Count > 0 Then

                    If .SelectedRows.Count = 1 Then
                        ldbl_Codigo = CDbl(.SelectedRows(0).Cells("Código").Value.ToString)
                        lstr_Command = "DELETE FROM " & Clas_Main.Integracao.BD_Falcon & "." & Istr_Table_Name & " WHERE `id` = " & ldbl_Codigo
                        Clas_MySQL.Adodb_Connection.Execute(lstr_Command)

                        Clas_MySQL.Adodb_Connection.Execute("ALTER TABLE " & Clas_Main.Integracao.BD_Falcon & "." & Istr_Table_Name & " AUTO_INCREMENT = 1")

                        Carrega_Configuracoes_Tabelas()
                    Else
                        MessageBox.Show("Você precisa selecionar um registro para poder excluir!", Clas_Main.Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                End If
            End With

        Catch ex As Exception
            MessageBox.Show("Erro: " & ex.Message, Clas_Main.Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The delete may have run before the error, so the link grid is reloaded.
            Carrega_Configuracoes_Tabelas()
        End Try

    End Sub

#End Region

#Region "Carrega dados do formulário - Localizar()"
    ''' <summary>
    ''' The wait form is shown without blocking while the three grids load; each loader catches its
    ''' own errors, so the Close call is reached.
    ''' </summary>
    Public Sub Localizar()

        Dim FormMSG As New Frm_Aguarde("Aguarde, carregando dados de configurações")
        FormMSG.Show(Me)

        Carrega_Tabelas_Falcon()
        Carrega_Tabelas_DDA()

        Carrega_Configuracoes_Tabelas()

        FormMSG.Close()

    End Sub
    Private Sub Carrega_Tabelas_Falcon()
        Dim lstr_SQL As String = ""

        Try

            ' Old columns are removed before Clas_MySQL.FillDataGrid fills the grid again.
            Dwg_Table_Name.Columns.Clear()

            ' Salvar reads the cells by the 'Tabela' and 'Descrição' aliases, so renaming them
            ' breaks the relationship save.
            lstr_SQL = "SELECT `TABLE_NAME` 'Tabela', `TABLE_COMMENT` 'Descrição'   " & _
                "FROM " & Clas_MySQL.MySql_Information_Schema & "." & Clas_MySQL.MySql_Schema_Tables & " WHERE `TABLE_SCHEMA` = '" & Clas_Main.Integracao.BD_Falcon & "' ORDER BY `TABLE_NAME` ASC"

            Clas_MySQL.FillDataGrid(lstr_SQL, Dwg_Table_Name)

        Catch ex As Exception
            MessageBox.Show("Erro: " & ex.Message, Clas_Main.Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Carrega_Tabelas_DDA()
        Dim lstr_SQL As String = ""

        Try

            Dwg_Table_Name_DDA.Columns.Clear()

            ' Uses the same aliases as the Falcon query because Salvar reads both grids by the
            ' same column names.
            lstr_SQL = "SELECT `TABLE_NAME` 'Tabela', `TABLE_COMMENT` 'Descrição'   " & _
                "FROM " & Clas_MySQL.MySql_Information_Schema & "." & Clas_MySQL.MySql_Schema_Tables & " WHERE `TABLE_SCHEMA` = '" & Clas_Main.Integracao.BD_Dda_Nss & "' ORDER BY `TABLE_NAME` ASC"

            Clas_MySQL.FillDataGrid(lstr_SQL, Dwg_Table_Name_DDA)

        Catch ex As Exception
            MessageBox.Show("Erro: " & ex.Message, Clas_Main.Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Carrega_Configuracoes_Tabelas()
        Dim lstr_SQL As String = ""

        Try
            Dwg_Cnf_DDA.Columns.Clear()

            ' There is no WHERE, so active and inactive links are both listed; the 'Código' alias
            ' is what Salvar and Excluir read the id from.
            lstr_SQL = "SELECT `id` 'Código', `table_name` 'Tabela', `table_comment` 'Comentário', `table_name_dda` 'DDA', `table_comment_dda` 'Descrição', `vigencia` 'Vigência', `ativo` 'Ativo'  " &
                "FROM " & Clas_Main.Integracao.BD_Falcon & "." & Istr_Table_Name

            Clas_MySQL.FillDataGrid(lstr_SQL, Dwg_Cnf_DDA)
        Catch ex As Exception
            MessageBox.Show("Erro: " & ex.Message, Clas_Main.Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


#End Region

End Class
