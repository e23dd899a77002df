Imports ADODB
Public Module Mod_DataGridView
    Private Property Istr_Schema_Name As String = "" 'Variável de instância temporário que recebe o valor do parâmetro "Schema_Name" caso esse seja informado
    Private Property Istr_Table_Name As String = "" 'Variável de instância temporário que recebe o valor do parâmetro "Table_Name" caso esse seja informado
    Private Property Istr_Criterion As String = "" 'Variável de instância temporário que recebe o valor do parâmetro "Criterion" caso esse seja informado
    Private Property Istr_Order_By As String = "" 'Variável de instância temporário que recebe o valor do parâmetro "Order_By" caso esse seja informado
    Private Property Istr_Columns_Friend_Alignment As String(,) = Nothing 'Variável de instância temporário que recebe o valor do parâmetro "Columns_Friend_Alignment" caso esse seja informado
    Private Property Istr_Columns_Name As String() = Nothing 'Variável de instância temporário que recebe o valor do parâmetro "Columns_Name" caso esse seja informado
    Private Property Istr_Columns_Filter As String() = Nothing 'Variável de instância temporário que recebe o valor do parâmetro "Columns_Filter" caso esse seja informado
    Private Property Itspb_ProgressBar As ToolStripProgressBar = Nothing 'Variável de instância temporário que receberá a informação do "Objeto ToolStripProgressBar" caso esse loopback seja fornecido
    Private Property Itssl_Percentage As ToolStripStatusLabel = Nothing 'Variável de instância temporário que receberá a informação do "Objeto Tssl_Percentage" dentro do "ToolStripProgressBar" informado
    Private Property Itssl_Information As ToolStripStatusLabel = Nothing 'Variável de instância temporário que receberá a informação do "Objeto Tssl_Information" dentro do "ToolStripProgressBar" informado

    ''' <summary>
    ''' Procedimento que rastreia se no StatusStrip possui ProgressBar, caso tenha, salva nas variáveis de instância
    ''' </summary>
    ''' <param name="StatusStrip_Owner"></param>
    ''' <remarks></remarks>
    Private Sub Initialize_ProgressBar_Owner(ByRef StatusStrip_Owner As StatusStrip)
        For El_Item = 0 To StatusStrip_Owner.Items.Count - 1
            If TypeOf StatusStrip_Owner.Items.Item(El_Item) Is ToolStripProgressBar Then
                Itspb_ProgressBar = CType(StatusStrip_Owner.Items.Item(El_Item), ToolStripProgressBar)
            ElseIf TypeOf StatusStrip_Owner.Items.Item(El_Item) Is ToolStripStatusLabel Then
                If StatusStrip_Owner.Items.Item(El_Item).Name.ToLower.Contains("tssl_percentual") Or StatusStrip_Owner.Items.Item(El_Item).Name.ToLower.Contains("tssl_percent") Then
                    Itssl_Percentage = CType(StatusStrip_Owner.Items.Item(El_Item), ToolStripStatusLabel)
                ElseIf StatusStrip_Owner.Items.Item(El_Item).Name.ToLower.Contains("tssl_informacao") Or StatusStrip_Owner.Items.Item(El_Item).Name.ToLower.Contains("tssl_information") Then
                    Itssl_Information = CType(StatusStrip_Owner.Items.Item(El_Item), ToolStripStatusLabel)
                End If
            End If
        Next El_Item
    End Sub

    ''' <summary>
    ''' Procedimento que pesquisa informações de uma tabela e carrega no DataGridView
    ''' </summary>
    ''' <param name="Table_Name">Nome da tabela que será carregada</param>
    ''' <param name="Criterion_Owner">Critério para pesquisar o conjunto de dados que serão carregados</param>
    ''' <param name="Columns_Friend_Alignment">Matriz Bidimencional de apelidos de coluna e alinhamento de coluna</param>
    ''' <param name="Columns_Name">Matriz de nomes das colunas reais</param>
    ''' <param name="Columns_Filter">Matriz de nomes das colunas para filtro do critério</param>
    ''' <param name="Schema_Name">Nome do Schema (Database) ao qual o procedimento de carga será executado</param>
    ''' <param name="StatusStrip_Owner">StatusStrip ao qual o procedimento monitorará e demonstrará o status atual da carga dos dados</param>
    ''' <param name="Order_By">Coluna de ordenação dos dados</param>
    ''' <remarks></remarks>
    Public Sub Load_Tables_DataGridView(ByRef DataGridView_Owner As DataGridView,
                                        ByVal Table_Name As String, ByVal Criterion_Owner As String,
                                        ByVal Columns_Friend_Alignment(,) As String, ByVal Columns_Name() As String, ByVal Columns_Filter() As String,
                                        Optional ByVal Schema_Name As String = "", Optional ByRef StatusStrip_Owner As StatusStrip = Nothing, Optional ByVal Order_By As String = "")
        'Ajusta as Variáveis de Instâncias Internas
        Istr_Schema_Name = IIf(Schema_Name.Trim.Length = 0, Clas_MySQL.MySql_Schema_Name, Schema_Name)
        Istr_Table_Name = Table_Name
        Istr_Criterion = Criterion_Owner
        Istr_Order_By = Order_By
        Istr_Columns_Friend_Alignment = Columns_Friend_Alignment
        Istr_Columns_Name = Columns_Name
        Istr_Columns_Filter = Columns_Filter

        'Ajusta o "ProgressBar" Passado como parâmetro para as Variáveis de Objetos Internas
        If Not StatusStrip_Owner Is Nothing Then Call Initialize_ProgressBar_Owner(StatusStrip_Owner)

        'Inicializa Procedimento de Carga
        Call Initialize_DataGridView(DataGridView_Owner)
    End Sub

    ''' <summary>
    ''' Procedimento que pesquisa informações de uma tabela e carrega no DataGridView
    ''' </summary>
    ''' <param name="DataGridView_Owner">DataGridView de carga da tabela</param>
    ''' <remarks></remarks>
    Private Sub Initialize_DataGridView(ByRef DataGridView_Owner As DataGridView)
        Dim Lstr_Columns As String = ""
        Dim Lstr_Data_Type As String = ""
        Dim Lstr_Criterion As String = ""
        Dim Ldst_DataSet As New DataSet
        Dim Ldtb_DataTable As New DataTable
        Dim Lrow_DataRow As DataRow = Nothing
        Dim Lstr_Sql As String = ""
        Dim Lrcs_Select_ADODB As New Recordset
        Dim Lobj_Parameters As Object() = Nothing

        'Ajusta o Dgv_Mostrar
        With DataGridView_Owner
            .DataSource = Nothing
            .Columns.Clear()
            .Rows.Clear() 'Faz a limpeza do DataGridView
            .Refresh()
            .SuspendLayout()
        End With

        'Referencia o DataSet para a Cláusula With...End 
        'e limpa eventuais tabelas antigas armazenadas
        'adicionando a estrutura da DataTable montada
        'acima
        With Ldst_DataSet
            .Tables.Clear() 'Limpa as Tabelas Adicionadas
            .Tables.Add(Ldtb_DataTable) 'Adiciona a Tabela
            'Referencia a DataTable para a clausula With...End
            With .Tables.Item(0)
                'Limpa as colunas existentes para evitar duplicidade de colunas
                If .Columns.Count > 0 Then .Columns.Clear()

                'Obtém as colunas
                With .Columns
                    For Each El_Coluna In Istr_Columns_Name
                        Lstr_Columns &= IIf(Lstr_Columns.Trim.Length > 0, ",", "") & "`" & El_Coluna.Replace("`", "").Trim & "`"

                        'Obtém o Tipo de Dado da Coluna
                        Lstr_Data_Type = Get_Data_Type(Istr_Table_Name, El_Coluna, Istr_Schema_Name)

                        'Seleciona o DataType Correto da Coluna
                        Select Case Lstr_Data_Type.ToLower
                            Case "varchar", "char", "longtext", "text", "enum", "mediumtext", "set", "varbinary"
                                .Add(El_Coluna, GetType(String))
                            Case "bigint", "decimal", "double"
                                .Add(El_Coluna, GetType(Double))
                            Case "int", "tinyint", "smallint", "year"
                                .Add(El_Coluna, GetType(Integer))
                            Case "bit"
                                .Add(El_Coluna, GetType(Boolean))
                            Case "date", "datetime", "time", "timestamp"
                                .Add(El_Coluna, GetType(Date))
                            Case Else 'Trata As Colunas não Tratadas Acima
                                .Add(El_Coluna, GetType(String))
                        End Select
                    Next El_Coluna
                End With
            End With
        End With

        'Obtém o Critério
        If Not Istr_Criterion.Trim.Contains("=") Then
            Lstr_Criterion = Istr_Criterion
            Istr_Criterion = ""
            If Lstr_Criterion.Trim.Length > 0 Then
                'Obtém as Colunas Para Realizar o Filtro
                For Each El_Coluna In Istr_Columns_Filter
                    Istr_Criterion &= IIf(Istr_Criterion.Trim.Length > 0, " OR ", "") & "`" & El_Coluna.Replace("`", "") & "` LIKE('%" & Clas_Main.Set_String_MySql(Lstr_Criterion, False) & "%') "
                Next
            End If
        Else
            'Critério "coluna = valor": a coluna entre crases e o valor como parâmetro
            Lobj_Parameters = {Istr_Criterion.Substring(Istr_Criterion.IndexOf("=") + 1).Trim.Trim("'"c)}
            Istr_Criterion = "`" & Istr_Criterion.Substring(0, Istr_Criterion.IndexOf("=")).Replace("`", "").Trim & "` = ?"
        End If

        'Monta o Comando de Pesquisa
        Lstr_Sql = "SELECT " & Lstr_Columns & " FROM " & IIf(Istr_Schema_Name.Trim.Length > 0, "`" & Istr_Schema_Name & "`.", "") & "`" & Istr_Table_Name.Replace("`", "") & "`" & _
            IIf(Istr_Criterion.Trim.Length > 0, " WHERE " & Istr_Criterion.Trim, "") & IIf(Istr_Order_By.Trim.Length > 0, " ORDER BY " & Istr_Order_By.Trim, "")

        'Executa a Consulta
        If Clas_MySQL.Query_Consult(Lstr_Sql, Lrcs_Select_ADODB, True, True, Lobj_Parameters) Then
            With Lrcs_Select_ADODB
                If .State = ObjectStateEnum.adStateOpen Then
                    If .RecordCount > 0 Then
                        'Mostra o "ProgressBar"
                        If Not Itspb_ProgressBar Is Nothing Then Call Progress_Bars(Itspb_ProgressBar, Itssl_Percentage, Itssl_Information, 0, .RecordCount)

                        'Passa à Origem de Dados o DataSet
                        Ldst_DataSet.Tables.Item(0).BeginLoadData()
                        Lrow_DataRow = Ldst_DataSet.Tables.Item(0).NewRow()
                        Lrow_DataRow.Table.Rows.Clear() 'Limpa o DataTable

                        'Faz a Carga da Origem de Dados
                        Do While Not .EOF
                            Lrow_DataRow = Ldst_DataSet.Tables.Item(0).NewRow()
                            For El_Campo As Integer = 0 To .Fields.Count - 1
                                Select Case Ldst_DataSet.Tables.Item(0).Columns.Item(.Fields.Item(El_Campo).Name).DataType
                                    Case GetType(Double)
                                        Lrow_DataRow.Item(.Fields.Item(El_Campo).Name) = CDbl(IIf(IsDBNull(.Fields.Item(El_Campo).Value), 0, .Fields.Item(El_Campo).Value))
                                    Case GetType(Integer)
                                        Lrow_DataRow.Item(.Fields.Item(El_Campo).Name) = CInt(IIf(IsDBNull(.Fields.Item(El_Campo).Value), 0, .Fields.Item(El_Campo).Value))
                                    Case GetType(Boolean)
                                        Lrow_DataRow.Item(.Fields.Item(El_Campo).Name) = CBool(IIf(IsDBNull(.Fields.Item(El_Campo).Value), 0, .Fields.Item(El_Campo).Value))
                                    Case GetType(DateTime)
                                        Lrow_DataRow.Item(.Fields.Item(El_Campo).Name) = CDate(Format(IIf(IsDBNull(.Fields.Item(El_Campo).Value), Now, .Fields.Item(El_Campo).Value), "dd/MM/yyyy HH:mm:ss"))
                                    Case Else 'String
                                        Lrow_DataRow.Item(.Fields.Item(El_Campo).Name) = CStr(IIf(IsDBNull(.Fields.Item(El_Campo).Value), "", .Fields.Item(El_Campo).Value))
                                End Select
                            Next El_Campo
                            Ldst_DataSet.Tables.Item(0).Rows.Add(Lrow_DataRow)
                            Ldst_DataSet.AcceptChanges() 'Efetiva as mudanças realizadas na tabela DataTable
                            .MoveNext()

                            'Movimenta o "ProgressBar"
                            If Not Itspb_ProgressBar Is Nothing Then Call Progress_Bars(Itspb_ProgressBar, Itssl_Percentage, Itssl_Information, 1, 0)
                        Loop

                        'Termina de Carregar os Dados do DataSet
                        Ldst_DataSet.Tables.Item(0).EndLoadData()

                        'Libera os Objetos Internos
                        Lrow_DataRow.Table.Dispose()

                        'Libera os objetos Internos da Memória
                        Ldst_DataSet.Dispose()
                        Ldtb_DataTable.Dispose()
                    End If

                    'Fecha a Consulta
                    .Close()
                End If
            End With
        End If

        'Formata as Colunas do DataGridView
        With DataGridView_Owner
            .DataSource = Ldst_DataSet.Tables.Item(0) 'Da Origem De Dados Ao DataGridView
            For El_Colunas As Integer = Istr_Columns_Name.GetLowerBound(0) To Istr_Columns_Name.GetUpperBound(0)
                With .Columns.Item(Istr_Columns_Name(El_Colunas))
                    .ReadOnly = True 'Torna a informação apresentada Somente Leitura
                    .HeaderText = Istr_Columns_Friend_Alignment(El_Colunas, 0)

                    'Faz o alinhamento da informação
                    Select Case Istr_Columns_Friend_Alignment(El_Colunas, 1)
                        Case "E" 'Esquerda
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Case "C" 'Centro
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Case "D" 'Direta
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        Case Else
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End Select
                End With
            Next
        End With

        'Habilita o Dgv_Mostrar
        DataGridView_Owner.ResumeLayout()

        'Libera os Objetos Internos
        Lrcs_Select_ADODB = Nothing
    End Sub
End Module
