''' <summary>
''' Runs the program's SQL against MySQL through shared ADODB connections opened with an ODBC driver
''' string. Connect opens the main shared connection, and Query_Consult,
''' Query_Consult_Result_Message and Execute all run statements on it. When a failure looks like a
''' dropped link, those three call Try_Connect, which reopens the connection from the stored MySql_*
''' settings and reruns the same statement; if reconnecting fails, the application exits. Other
''' failures go to a message box, to Record_Errors (which writes a local row and a second row on a
''' separate server), or back as text. Settings, grid filling, event checks and server time all
''' build on Query_Consult, so the main connection must be open first.
''' </summary>
Public Class Clas_MySQL

    ''' <summary>
    ''' Computed once, when the class is first used. Connect refuses to open and shows a message
    ''' when this is blank or whitespace.
    ''' </summary>
    Private Shared Connect_Driver As String = Get_MySql_Driver()

    ''' <summary>
    ''' The main connection used by every query, execute, settings helper and the local error
    ''' insert.
    ''' </summary>
    Public Shared Adodb_Connection As New ADODB.Connection
    ''' <summary>
    ''' One command object reused by both query functions. Each call rebinds it to Adodb_Connection
    ''' and replaces its text, so it carries no state between calls except leftover parameters,
    ''' which Query_Consult clears.
    ''' </summary>
    Private Shared Adodb_Command As New ADODB.Command
    ''' <summary>
    ''' Counts failed reconnects in Try_Connect. It is reset to 0 only by a successful reconnect;
    ''' once it reaches 3, every later Try_Connect returns False without trying.
    ''' </summary>
    Private Shared Counter_Try_Connection As Integer = 0

    ''' <summary>
    ''' Opened, used for one insert and closed again inside Record_Errors.
    ''' </summary>
    Public Shared Adodb_Connection_Online As New ADODB.Connection
    ''' <summary>
    ''' Filled only by Connect_Update, separately from the main connection.
    ''' </summary>
    Public Shared Adodb_Connection_Update As New ADODB.Connection
    Public Shared Exists_Update_BD As Boolean = False

    ''' <summary>
    ''' Try_Connect reopens the main connection from these values. Connect does not store its
    ''' arguments here, so callers must fill them or a reconnect targets empty settings.
    ''' </summary>
    Public Shared MySql_Host_Name As String = String.Empty
    Public Shared MySql_Schema_Name As String = String.Empty
    Public Shared MySql_User_Name As String = String.Empty
    Public Shared MySql_PassWord As String = String.Empty
    Public Shared MySql_Port_Number As String = String.Empty

    ''' <summary>
    ''' Fixed target for the second copy of each error row written by Record_Errors.
    ''' </summary>
    Public Shared Mysql_Host_Name_Online As String = "db.example"
    Public Shared MySql_Schema_Name_Online As String = "error_log_db"
    Public Shared MySql_User_Name_Online As String = "<ONLINE_DB_USER>"
    Public Shared MySql_PassWord_Online As String = "<ONLINE_DB_PASSWORD>"

    Public Shared Mysql_User_Default As String = "nss_user"
    Public Shared Mysql_PassWord_Default As String = Crypt("ãïîäïòáó")

    ''' <summary>
    ''' Names for building information_schema queries. IsValid_Job_Runnnig combines the schema name
    ''' with the events table name.
    ''' </summary>
    Public Shared MySql_Information_Schema As String = "information_schema"
    Public Shared MySql_Schema_Columns As String = "columns"
    Public Shared MySql_Schema_Tables As String = "tables"
    Public Shared MySql_Schema_Schemata As String = "schemata"

    Public Shared Mysql_Schema_Key_Columns_Usage As String = "key_column_usage"

    Public Shared Mysql_Schema_Events As String = "events"

    ''' <summary>
    ''' Set to True only when Execute gives up after a failed reconnect.
    ''' </summary>
    Private Shared Lost_Conection As Boolean = False

    ''' <summary>
    ''' Opens the update connection with the same string layout as Connect, but does not check that
    ''' a driver was found. Any exception, including a bad driver string or an already open
    ''' connection, returns False with no message.
    ''' </summary>
    Public Shared Function Connect_Update(ByVal Host_Name As String, ByVal Port_Number As Integer, Schema_Name As String, ByVal User_Name As String, ByVal Password As String) As Boolean
        Try
            With Adodb_Connection_Update
                .Mode = ADODB.ConnectModeEnum.adModeReadWrite
                ' A server-side cursor is only the connection default; each recordset opened in
                ' this class sets its own client-side cursor.
                .CursorLocation = ADODB.CursorLocationEnum.adUseServer
                ' Port_Number is an Integer and is turned into text by the concatenation. The
                ' Option value is passed to the driver unchanged, the same as in Connect.
                .ConnectionString = Connect_Driver & ";" & _
                                "Server=" & Host_Name & ";" & _
                                "Port=" & Port_Number & ";" & _
                                "Database=" & Schema_Name & ";" & _
                                "User=" & User_Name & "; " & _
                                "Password=" & Password & ";" & _
                                "Option=" & 2091 & ";"
                .Open()
            End With
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the shared main connection and returns True, or False on any error. ADO raises an
    ''' error when Open is called on a connection that is already open, so callers close it first,
    ''' as Try_Connect does.
    ''' </summary>
    Public Shared Function Connect(ByVal Host_Name As String, ByVal Port_Number As Integer, Schema_Name As String, ByVal User_Name As String, ByVal Password As String) As Boolean
        Try
            ' Without a driver name the connection string could not select an ODBC driver, so the
            ' user is told and nothing is opened.
            If Connect_Driver.Trim.Length > 0 Then
                With Adodb_Connection
                    .Mode = ADODB.ConnectModeEnum.adModeReadWrite
                    .CursorLocation = ADODB.CursorLocationEnum.adUseServer
                    .ConnectionString = Connect_Driver & ";" & _
                                    "Server=" & Host_Name & ";" & _
                                    "Port=" & Port_Number & ";" & _
                                    "Database=" & Schema_Name & ";" & _
                                    "User=" & User_Name & "; " & _
                                    "Password=" & Password & ";" & _
                                    "Option=" & 2091 & ";"
                    .Open()
                End With
                Return True
            Else
                MessageBox.Show("Nenhum Driver ODBC compatível está disponível", Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function Disconnect() As Boolean
        Try
            ' Any error from Close, such as the connection already being closed, is turned into
            ' False.
            Adodb_Connection.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' On True, Adodb_Recordset is left open and the caller must close it. It must be a recordset
    ''' that is not already open, or Open fails. Show_Error and Record_Error only govern failures
    ''' that are not treated as a lost connection.
    ''' </summary>
    Public Shared Function Query_Consult(ByVal Query As String, ByRef Adodb_Recordset As ADODB.Recordset, Optional ByVal Show_Error As Boolean = True, Optional Record_Error As Boolean = True, Optional ByVal Parameters As Object() = Nothing) As Boolean
        Try
            With Adodb_Command
                .ActiveConnection = Adodb_Connection
                .CommandType = ADODB.CommandTypeEnum.adCmdText
                .CommandText = Query
                ' Parameters holds the values of the "?" marks of the query, in order.
                If Parameters IsNot Nothing Then
                    For Each Value As Object In Parameters
                        ' Each value is sent as a varchar input parameter whose size is its text
                        ' length. For example, the value "abc" gives a parameter of size 3.
                        .Parameters.Append(.CreateParameter(, ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(Value), Value))
                    Next
                End If
            End With
            With Adodb_Recordset
                .LockType = ADODB.LockTypeEnum.adLockOptimistic
                .CursorType = ADODB.CursorTypeEnum.adOpenKeyset
                ' A client-side keyset cursor makes RecordCount hold the real number of rows.
                ' Callers test RecordCount > 0 to decide whether a row exists.
                .CursorLocation = ADODB.CursorLocationEnum.adUseClient
                .Open(Adodb_Command)
            End With
            Return True
        Catch ex As Exception
            ' Errors(0) is read only when the failure left an ADO error. 2006 is MySQL's "server
            ' has gone away" client error.
            If ex.Message.ToLower.Contains("mysql server has gone away") OrElse (Adodb_Connection.Errors.Count > 0 AndAlso Adodb_Connection.Errors(0).NativeError = 2006) OrElse ex.Message.ToLower.Contains("lost connection") Then
                ' If the reconnect succeeds but the query fails again the same way, Query_Consult
                ' recurses again. Try_Connect's counter only limits reconnects that fail.
                If Try_Connect() Then
                    ' After a successful reconnect the same query is run again with the same
                    ' options, the same recordset and the parameters still on the command.
                    Return Query_Consult(Query, Adodb_Recordset, Show_Error, Record_Error)
                Else
                    MessageBox.Show("A conexão com o banco de dados foi perdida!" & vbNewLine & "Feche o aplicativo e abra novamente.", Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Application.Exit does not stop this call, so callers still receive False and
                    ' continue until the message loop ends.
                    Application.Exit()
                    Return False
                End If
            Else
                If Show_Error Then MessageBox.Show("Erro ao consultar a expressão SQL, mensagem do banco de dados: " & ex.Message, Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' The schema name is included in the logged text so rows from different databases
                ' can be told apart.
                If Record_Error Then Record_Errors("Erro na função Consultar(" & MySql_Schema_Name & "): " & ex.Message, Query)
                Return False
            End If
        Finally
            ' The shared command keeps no parameter for the next query.
            Do While Adodb_Command.Parameters.Count > 0
                ' Deleting index 0 until the count is zero empties the collection without index
                ' shifting. This also clears values appended for the first try after a reconnect
                ' rerun.
                Adodb_Command.Parameters.Delete(0)
            Loop
        End Try
    End Function

    ''' <summary>
    ''' Same run as Query_Consult, without parameters, and errors come back as text. An empty string
    ''' means the recordset is open. Nothing is shown or logged unless the reconnect fails.
    ''' </summary>
    Public Shared Function Query_Consult_Result_Message(ByVal Query As String, ByRef Adodb_Recordset As ADODB.Recordset) As String
        Dim Result_Message As String = String.Empty 'Texto de retorno
        Try
            With Adodb_Command
                .ActiveConnection = Adodb_Connection
                .CommandType = ADODB.CommandTypeEnum.adCmdText
                .CommandText = Query
            End With
            With Adodb_Recordset
                .LockType = ADODB.LockTypeEnum.adLockOptimistic
                .CursorType = ADODB.CursorTypeEnum.adOpenKeyset
                .CursorLocation = ADODB.CursorLocationEnum.adUseClient
                .Open(Adodb_Command)
            End With
            ' The empty result is the success signal; FillDataGridView_Result_Message tests for
            ' length 0.
            Return ""
        Catch ex As Exception
            If ex.Message.ToLower.Contains("mysql server has gone away") OrElse (Adodb_Connection.Errors.Count > 0 AndAlso Adodb_Connection.Errors(0).NativeError = 2006) OrElse ex.Message.ToLower.Contains("lost connection") Then
                If Try_Connect() Then
                    ' The retry's result, which may be empty or an error text, is returned
                    ' unchanged.
                    Return Query_Consult_Result_Message(Query, Adodb_Recordset)
                Else
                    Result_Message = "A conexão com o banco de dados foi perdida!" & vbNewLine & "Feche o aplicativo e abra novamente."
                    ' The message is returned even though the application is closing, so a caller
                    ' may still display it.
                    Application.Exit()
                    Return Result_Message
                End If
            Else
                If Adodb_Connection.Errors.Count > 0 Then
                    ' The first ADO error gives its native code, and its description is trimmed
                    ' and bracketed. For example, code 1064 with description "a;b" gives "[Erro
                    ' código: 1064]a][b][Comando: <query>]". Every "<database>." prefix is removed
                    ' from table names.
                    Result_Message = "[Erro código: " &
                                      Adodb_Connection.Errors(0).NativeError & "]" &
                                      Adodb_Connection.Errors(0).Description.Replace(Adodb_Connection.DefaultDatabase & ".", "").Replace("MariaDB]", "MariaDB][").Replace(";", "][") &
                                      "][Comando: " & Query & "]"
                Else
                    ' With no ADO error, the exception text is used instead. Here the prefix
                    ' removed is MySql_Schema_Name rather than the connection's default database.
                    Result_Message = "Erro na função Consultar: " & ex.Message.Replace(MySql_Schema_Name & ".", "").Replace("MariaDB]", "MariaDB][") & "][Comando: " & Query & "]"
                End If
                Return Result_Message
            End If
        End Try
    End Function

    ''' <summary>
    ''' Recursive retry of Connect with the stored settings. A counter going 0, then 1, then 2, then
    ''' 3 after three failures makes the fourth call return False. Any success resets the counter
    ''' and returns True.
    ''' </summary>
    Public Shared Function Try_Connect() As Boolean
        If Counter_Try_Connection < 3 Then
            ' Closing first is needed because Open on an already open connection raises an error,
            ' which would count as a failed attempt.
            If Adodb_Connection.State = ADODB.ObjectStateEnum.adStateOpen Then Disconnect()
            If Not Connect(MySql_Host_Name, MySql_Port_Number, MySql_Schema_Name, MySql_User_Name, MySql_PassWord) Then
                Counter_Try_Connection += 1
                Return Try_Connect()
            Else
                Counter_Try_Connection = 0
                Return True
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Runs a statement that returns no rows. Records_Affected is filled by ADO through the ByRef
    ''' argument. The text runs exactly as given, with no parameters.
    ''' </summary>
    Public Shared Function Execute(ByVal Query As String, Optional ByVal Show_Error As Boolean = True, Optional Record_Error As Boolean = True, Optional ByRef Records_Affected As Integer = 0) As Boolean
        Try
            Adodb_Connection.Execute(Query, Records_Affected)
            Return True
        Catch ex As Exception
            If ex.Message.ToLower.Contains("mysql server has gone away") OrElse (Adodb_Connection.Errors.Count > 0 AndAlso Adodb_Connection.Errors(0).NativeError = 2006) OrElse ex.Message.ToLower.Contains("lost connection") Then
                If Try_Connect() Then
                    ' Rerun with the same flags, and Records_Affected is passed along, so the
                    ' caller sees the retry's count.
                    Return Execute(Query, Show_Error, Record_Error, Records_Affected)
                Else
                    Lost_Conection = True
                    MessageBox.Show("A conexão com o banco de dados MySQL foi perdida!" & vbNewLine & "Feche o aplicativo e abra novamente.", Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Application.Exit()
                    Return False
                End If
            Else
                If Show_Error Then MessageBox.Show("Erro ao executar a expressão SQL, mensagem do banco de dados: " & ex.Message, Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Logging goes through Record_Errors, which inserts directly on the connection
                ' rather than through Execute, so a failing log insert cannot re-enter this
                ' function.
                If Record_Error Then Record_Errors("Erro na função Executar(" & MySql_Schema_Name & "): " & ex.Message, Query)
                Return False
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the server reports EVENT_SCHEDULER as ON. A failed query, no row, a
    ''' null value or any exception gives False.
    ''' </summary>
    Public Shared Function Get_Status_Event_Scheduler() As Boolean
        Dim Status As Boolean = False
        Dim Recordset_Status As New ADODB.Recordset
        Try
            If Query_Consult("SHOW VARIABLES LIKE 'EVENT_SCHEDULER'", Recordset_Status, True) Then
                With Recordset_Status
                    If .State = ADODB.ObjectStateEnum.adStateOpen Then
                        If .RecordCount > 0 Then
                            ' SHOW VARIABLES returns a name column and a value column, so
                            ' Fields(1) is the setting itself. A null value is treated as OFF.
                            If IIf(IsDBNull(.Fields(1).Value), "OFF", .Fields(1).Value) = "ON" Then
                                Status = True
                            Else
                                Status = False
                            End If
                        End If
                        .Close()
                    End If
                End With
            End If
            Return Status
        Catch ex As Exception
            Return False
        Finally
            Recordset_Status = Nothing
        End Try
    End Function

    Public Shared Sub Set_Status_Event_Scheduler(ByVal Value As String)
        Try
            With Adodb_Connection
                ' Value is passed through Set_String_MySql before being placed in quotes. Any
                ' failure is swallowed with no feedback, for example lacking the privilege to set
                ' a global variable.
                .Execute("SET GLOBAL EVENT_SCHEDULER = '" & Set_String_MySql(Value, True) & "'")
            End With
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Sub Initialize_Operrations()
    End Sub

    ''' <summary>
    ''' Removes the per-user objects named from Usuario.Identify: the view vw_&lt;id&gt; and the
    ''' table tmp_&lt;id&gt;. Backticks are stripped so the name stays one quoted identifier; for
    ''' example "ab`c" becomes `vw_abc`.
    ''' </summary>
    Public Shared Sub Finish_Operations()
        Try
            If Usuario.Identify.Trim.Length > 0 Then
                With Adodb_Connection
                    .Execute("DROP VIEW IF EXISTS `vw_" & Usuario.Identify.Replace("`", "") & "`;") 'sim, exclui a visualização MySQL
                    ' In MySQL, DROP TABLE also drops a temporary table of the same name. Dropping
                    ' the temporary one first means the next statement reaches a regular table, if
                    ' there is one. All three statements share one Try, so an error in one skips
                    ' the rest.
                    .Execute("DROP TEMPORARY TABLE IF EXISTS `tmp_" & Usuario.Identify.Replace("`", "") & "`;")  'Sim excluí tabela temporária do sistema.
                    .Execute("DROP TABLE IF EXISTS `tmp_" & Usuario.Identify.Replace("`", "") & "`;")  'Sim excluí tabela comum do sistema caso exista.
                End With
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the database server's clock. When the query fails it falls back to the local Now,
    ''' after Query_Consult has shown and logged the error by default.
    ''' </summary>
    Public Shared Function Get_Date_Hour_MySQL() As Date
        Dim Recordset_Date_Hour As New ADODB.Recordset
        If Query_Consult("SELECT CURRENT_TIMESTAMP() ", Recordset_Date_Hour) Then
            ' The value is converted to Date on assignment. The recordset is closed here because
            ' Query_Consult leaves it open.
            Get_Date_Hour_MySQL = Recordset_Date_Hour.Fields(0).Value
            Recordset_Date_Hour.Close()
        Else
            Return Now
        End If
    End Function

    ''' <summary>
    ''' Replaces the grid's contents with the query result, bound through a fresh DataSet. Query
    ''' errors are handled by Query_Consult; errors while copying rows are shown as "ERRO:".
    ''' </summary>
    Public Shared Sub FillDataGrid(ByVal Query_Value As String, ByRef DataGridView_Owner As DataGridView)
        Dim Adodb_Recordset As New ADODB.Recordset()
        Try
            Dim Data_Set As New DataSet("Pesquisa")
            If Clas_MySQL.Query_Consult(Query_Value, Adodb_Recordset) Then
                With Adodb_Recordset
                    If .State = ADODB.ObjectStateEnum.adStateOpen Then
                        DataGridView_Owner.Columns.Clear()
                        ' Copies the rows of the open ADO recordset into the DataSet table
                        ' "Tabela", which the grid then binds to.
                        Fill_Data_Set(Data_Set, Adodb_Recordset, "Tabela")
                        DataGridView_Owner.DataSource = Data_Set
                        DataGridView_Owner.DataMember = "Tabela"
                    End If
                End With
            End If
        Catch ex As Exception
            MessageBox.Show("ERRO: " & vbNewLine & ex.Message, Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
        Finally
            ' The recordset is not closed here; only the local reference is dropped.
            Adodb_Recordset = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Copies the rows of an open recordset, from its current row to EOF, into a new table of the
    ''' DataSet, with the fields' names and a column type for each field's ADO type.
    ''' </summary>
    Private Shared Sub Fill_Data_Set(ByRef Data_Set As DataSet, ByRef Adodb_Recordset As ADODB.Recordset, ByVal Table_Name As String)
        ' DataTableCollection.Add throws if the name already exists. Both callers pass a new
        ' DataSet, so "Tabela" is always added fresh.
        Dim Data_Table As DataTable = Data_Set.Tables.Add(Table_Name)
        With Adodb_Recordset
            For Index As Integer = 0 To .Fields.Count - 1
                ' Field types not listed, such as unsigned or decimal ADO types, become Object
                ' columns. They still hold their values, but without a specific column type.
                Select Case .Fields(Index).Type
                    Case ADODB.DataTypeEnum.adTinyInt, ADODB.DataTypeEnum.adSmallInt, ADODB.DataTypeEnum.adInteger
                        Data_Table.Columns.Add(.Fields(Index).Name, GetType(Integer))
                    Case ADODB.DataTypeEnum.adBigInt
                        Data_Table.Columns.Add(.Fields(Index).Name, GetType(Long))
                    Case ADODB.DataTypeEnum.adNumeric
                        Data_Table.Columns.Add(.Fields(Index).Name, GetType(Decimal))
                    Case ADODB.DataTypeEnum.adSingle, ADODB.DataTypeEnum.adDouble
                        Data_Table.Columns.Add(.Fields(Index).Name, GetType(Double))
                    Case ADODB.DataTypeEnum.adBoolean
                        Data_Table.Columns.Add(.Fields(Index).Name, GetType(Boolean))
                    Case ADODB.DataTypeEnum.adDBDate, ADODB.DataTypeEnum.adDBTimeStamp
                        Data_Table.Columns.Add(.Fields(Index).Name, GetType(Date))
                    Case ADODB.DataTypeEnum.adChar, ADODB.DataTypeEnum.adVarChar, ADODB.DataTypeEnum.adLongVarChar
                        Data_Table.Columns.Add(.Fields(Index).Name, GetType(String))
                    Case Else
                        Data_Table.Columns.Add(.Fields(Index).Name, GetType(Object))
                End Select
            Next
            Do While Not .EOF
                ' A new array for each row, sized to the field count. A DBNull field value is
                ' stored as DBNull in the row.
                Dim Values(.Fields.Count - 1) As Object
                For Index As Integer = 0 To .Fields.Count - 1
                    Values(Index) = .Fields(Index).Value
                Next
                Data_Table.Rows.Add(Values)
                .MoveNext()
            Loop
        End With
    End Sub

    ''' <summary>
    ''' Fills the grid like FillDataGrid but returns text instead of showing boxes: a summary on
    ''' success, or the error text from Query_Consult_Result_Message.
    ''' </summary>
    Public Shared Function FillDataGridView_Result_Message(ByVal Query_Value As String, ByRef DataGridView_Owner As DataGridView) As String
        Dim Adodb_Recordset As New ADODB.Recordset()
        Dim Result_Message As String = String.Empty
        Try
            Dim Data_Set As New DataSet("Pesquisa")
            Result_Message = Query_Consult_Result_Message(Query_Value, Adodb_Recordset)
            If Result_Message.Trim.Length = 0 Then
                With Adodb_Recordset
                    If .State = ADODB.ObjectStateEnum.adStateOpen Then
                        ' .Source is the query text. The plural suffix is added only when the
                        ' count is above 1, so 5 gives "5 Registros encontrados", while both 1 and
                        ' 0 give the singular form.
                        Result_Message = .Source & vbNewLine & "--> " & .RecordCount & " Registro" & IIf(.RecordCount > 1, "s", "") & " encontrado" & IIf(.RecordCount > 1, "s", "")
                        DataGridView_Owner.Columns.Clear()
                        Fill_Data_Set(Data_Set, Adodb_Recordset, "Tabela")
                        DataGridView_Owner.DataSource = Data_Set
                        DataGridView_Owner.DataMember = "Tabela"
                    End If
                End With
            End If
            Return Result_Message
        Catch ex As Exception
            With Adodb_Connection
                If .Errors.Count > 0 Then
                    ' Uses the last ADO error in the collection, whereas
                    ' Query_Consult_Result_Message uses the first.
                    Return "Erro: " & .Errors.Item(.Errors.Count - 1).Description
                Else
                    Return "Erro: " & ex.Message
                End If
            End With
        Finally
            Adodb_Recordset = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes one error row to the local `erro` table and another, with extra company, system and
    ''' ODBC details, to the second server. Each write is in its own Try, so one failing does not
    ''' stop the other. It returns at once under a debugger, so nothing is recorded while debugging.
    ''' </summary>
    Public Shared Sub Record_Errors(ByVal Description_Erro As String, Optional ByVal Query As String = "")
        If System.Diagnostics.Debugger.IsAttached Then Exit Sub
        Dim SQL As String = String.Empty
        SQL = "INSERT INTO `erro` SET " &
              "  `cod_usuario` = " & Usuario.Id & ", `login_usuario` = '" & Set_String_MySql(Usuario.Login, True) &
              "', `descricao` = '" & Set_String_MySql(Description_Erro, True) &
              "', `sql` = '" & Set_String_MySql(Query, True) &
              "', `data` = CURRENT_TIMESTAMP()" &
              ", `nome_computador`= '" & Set_String_MySql(My.Computer.Name, True) & "'" &
              ", `mac_address`= '" & Set_String_MySql(Get_Mac_Address(), True) & "'" &
              ", `versao`= '" & Set_String_MySql(Application.ProductVersion, True) & "'"
        Try
            ' For a wait form ("frm" plus "aguarde" in its name) the owner form is recorded, since
            ' the work came from there. With no active form the exception leaves `form` empty.
            If System.Windows.Forms.Form.ActiveForm.Name.ToLower.Contains("frm") And System.Windows.Forms.Form.ActiveForm.Name.ToLower.Contains("aguarde") Then
                If System.Windows.Forms.Form.ActiveForm.Owner IsNot Nothing Then
                    SQL &= ", `form` = '" & Set_String_MySql(System.Windows.Forms.Form.ActiveForm.Owner.Name, True) & "'"
                Else
                    SQL &= ", `form` = '" & Set_String_MySql(System.Windows.Forms.Form.ActiveForm.Name, True) & "'"
                End If
            Else
                SQL &= ", `form` = '" & Set_String_MySql(System.Windows.Forms.Form.ActiveForm.Name, True) & "'"
            End If
        Catch ex As Exception
            ' Also covers an active form name that throws for any other reason.
            SQL &= ", `form` = ''"
        End Try
        'Grava no local
        Try
            ' Inserted into `erro` of the main connection's current database. A failure is ignored
            ' because this runs from error paths.
            Adodb_Connection.Execute(SQL)
        Catch ex As Exception
        End Try

        'Online, gravar
        SQL = "  `cod_usuario` = " & Usuario.Id &
              ", `login_usuario` = '" & Set_String_MySql(Usuario.Login, True) &
              "', `descricao` = '" & Set_String_MySql(Description_Erro, True) &
              "', `codigo_empresa` = '" & Set_String_MySql(Empresa.Id_Empresa, True) &
              "', `nome_empresa` = '" & Set_String_MySql(Empresa.Razao_Social, True) &
              "', `sql` = '" & Set_String_MySql(Query, True) &
              "', `data` = CURRENT_TIMESTAMP()" &
              ", `nome_computador` = '" & Set_String_MySql(My.Computer.Name, True) &
              "', `mac_address` = '" & Set_String_MySql(Get_Mac_Address(), True) & "'" &
              ", `sistema` = '" & Set_String_MySql(System_Name, True) &
              "', `versao` = '" & Set_String_MySql(Application.ProductVersion, True) & "'"
        Try
            ' The second copy always records the active form's own name, even for a wait form,
            ' unlike the local copy.
            SQL &= ", `form` = '" & Set_String_MySql(System.Windows.Forms.Form.ActiveForm.Name, True) & "'"
        Catch ex As Exception
            SQL &= ", `form` = ''"
        End Try
        Try
            SQL &= ", `versao_odbc` = '" & Set_String_MySql((Diagnostics.FileVersionInfo.GetVersionInfo(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\ODBC\ODBCINST.INI\MySQL ODBC 3.51 Driver", "Driver", ""))).FileVersion.Replace(",", ".").Replace(" ", ""), True) & "'"
        Catch ex As Exception
            SQL &= ", `versao_odbc` = ''"
        End Try
        Try
            '------------------------------------------- Execução Mysql Online 
            With Adodb_Connection_Online
                .Mode = ADODB.ConnectModeEnum.adModeReadWrite
                .CursorLocation = ADODB.CursorLocationEnum.adUseServer
                ' This connection uses its own fixed driver name, port 3306 and Option value, not
                ' Connect_Driver.
                .ConnectionString = "Driver={MySQL ODBC 3.51 Driver};" & _
                                    "Server=" & Mysql_Host_Name_Online & ";" & _
                                    "Port=" & 3306 & ";" & _
                                    "Database=" & MySql_Schema_Name_Online & ";" & _
                                    "User=" & MySql_User_Name_Online & ";" & _
                                    "Password=" & MySql_PassWord_Online & ";" & _
                                    "Option=" & 3 & ";"
                .Open()
                ' The table is qualified with the schema name, so the insert does not depend on
                ' the connection's default database.
                .Execute("INSERT INTO " & MySql_Schema_Name_Online & ".`erro` SET " & SQL)
                .Close()
            End With
            '------------------------------------------ Execução Mysql Online
        Catch ex As Exception
        Finally
            ' Closes the connection when the insert failed after Open succeeded, so the next
            ' Record_Errors can open it again.
            If Adodb_Connection_Online.State = ADODB.ObjectStateEnum.adStateOpen Then Adodb_Connection_Online.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Reads one row of the settings table by `nome` and converts `valor` according to `tipo`. With
    ''' no row, a failed query or a conversion error, it returns Return_Default, or "" when that is
    ''' Nothing. A blank Schema_Name is replaced by MySql_Schema_Name, and because it is ByRef, the
    ''' caller's variable changes too.
    ''' </summary>
    Public Shared Function Get_Config(ByVal Parameter As String, Optional Return_Default As Object = Nothing, Optional ByRef Schema_Name As String = "", Optional ByRef Table_Name_Config As String = "configuracoes") As Object
        Dim Value As Object = IIf(Return_Default IsNot Nothing, Return_Default, String.Empty) 'usado para guardar o valor de retorno
        Dim Type As String = String.Empty 'usado para guardar o tipo de retorno
        Dim SQL As String = String.Empty
        Dim Config_Recordset As New ADODB.Recordset
        Try
            If Schema_Name.Trim.Length = 0 Then Schema_Name = MySql_Schema_Name
            SQL = "SELECT *  " & _
                  " FROM `" & Schema_Name.Replace("`", "") & "`.`" & Table_Name_Config.Replace("`", "") & "`" & _
                  " WHERE `nome` = '" & Set_String_MySql(Parameter, True) & "'"
            If Query_Consult(SQL, Config_Recordset) Then
                With Config_Recordset
                    If .State = ADODB.ObjectStateEnum.adStateOpen Then
                        If .RecordCount > 0 Then
                            Type = IIf(IsDBNull(.Fields("tipo").Value), "string", .Fields("tipo").Value)
                            ' Lower-casing makes the match ignore case, so "Número Inteiro"
                            ' matches. Any other or null `tipo` returns the value as a string; for
                            ' example tipo "número inteiro" with valor "12" returns 12.
                            Select Case Type.ToLower
                                Case "número inteiro"
                                    Value = Convert.ToInt32(IIf(IsDBNull(.Fields("valor").Value), 0, .Fields("valor").Value))
                                Case "número real"
                                    Value = Convert.ToDouble(IIf(IsDBNull(.Fields("valor").Value), 0, .Fields("valor").Value))
                                Case "boolean"
                                    ' Only the exact text "True" gives True, and a null valor also
                                    ' gives True. For example, "False" and "1" both give False.
                                    Value = IIf(IIf(IsDBNull(.Fields("valor").Value), "True", .Fields("valor").Value).ToString = "True", True, False)
                                Case Else
                                    Value = Convert.ToString(IIf(IsDBNull(.Fields("valor").Value), "", .Fields("valor").Value))
                            End Select
                        End If
                        .Close()
                    End If
                End With
            End If
            Return Value 'Retornar o Valor  
        Catch ex As Exception
            Return Value
        Finally
            Config_Recordset = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Inserts or updates one setting, depending on whether a row with this `nome` exists. Errors
    ''' show a message box. When the row exists, valor_padrao and acesso are left unchanged.
    ''' </summary>
    Public Shared Sub Set_Config(ByVal Parameter As String, ByVal Data_Type As String, ByVal Value As Object, Optional ByVal Value_Default As Object = "", Optional ByVal Description_Parameter As String = "", Optional Access As Integer = 0, Optional ByVal Schema_Name As String = "", Optional Table_Name_Config As String = "")
        Dim Count As Double = 0
        Dim SQL As String = String.Empty
        Dim Config_Recordset As New ADODB.Recordset
        ' Checking for Nothing first keeps the Trim on the next line from throwing.
        If Schema_Name Is Nothing Then Schema_Name = MySql_Schema_Name
        If Schema_Name.Trim.Length = 0 Then Schema_Name = MySql_Schema_Name
        If Table_Name_Config.Trim.Length = 0 Then Table_Name_Config = "configuracoes"
        Try
            SQL = "SELECT COUNT(*) `qtde`" & _
                  " FROM `" & Schema_Name.Replace("`", "") & "`.`" & Table_Name_Config.Replace("`", "") & "`" & _
                  " WHERE `nome` = '" & Set_String_MySql(Parameter, True) & "' "
            If Query_Consult(SQL, Config_Recordset) Then
                With Config_Recordset
                    If .State = ADODB.ObjectStateEnum.adStateOpen Then
                        If .RecordCount > 0 Then
                            Count = CDbl(IIf(IsDBNull(.Fields("qtde").Value), 0, .Fields("qtde").Value))
                            ' Count is 0 only when no row has this name, so the first save writes
                            ' all columns, including the default value and access level.
                            If Count = 0 Then
                                SQL = "INSERT INTO `" & Schema_Name.Replace("`", "") & "`.`" & Table_Name_Config.Replace("`", "") & "`" & _
                                    " SET" & _
                                    "   `nome` = '" & Set_String_MySql(Parameter, True) & "'" & _
                                    ", `tipo` = '" & Set_String_MySql(Data_Type, False) & "'" & _
                                    ", `valor` = '" & Set_String_MySql(Value, False) & "'" & _
                                    ", `valor_padrao` = '" & Set_String_MySql(Value_Default, False) & "'" & _
                                    ", `descricao` = '" & Set_String_MySql(Description_Parameter, False) & "'" & _
                                    ", `acesso` = " & Access & " "
                            Else
                                SQL = "UPDATE `" & Schema_Name.Replace("`", "") & "`.`" & Table_Name_Config.Replace("`", "") & "`" & _
                                      " SET " & _
                                      " `tipo` = '" & Set_String_MySql(Data_Type, False) & "'" & _
                                      ", `valor` = '" & Set_String_MySql(Value, False) & "'" & _
                                      ", `descricao` = '" & Set_String_MySql(Description_Parameter, False) & "'" & _
                                      " WHERE `nome` = '" & Set_String_MySql(Parameter, True) & "' "
                            End If
                            ' Runs directly on the connection, so a failure goes to this method's
                            ' message box rather than to Record_Errors.
                            Adodb_Connection.Execute(SQL)
                        End If
                        .Close()
                    End If
                End With
            End If
        Catch ex As Exception
            MessageBox.Show("Erro ao gravar o parâmetro!" & vbNewLine & ex.Message, Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Config_Recordset = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' True when information_schema lists an event with this name in the schema. Only its presence
    ''' is checked, not its status. A failed query or an exception gives False.
    ''' </summary>
    Public Shared Function IsValid_Job_Runnnig(ByVal Event_Name As String, Optional ByVal Schema_Name As String = "") As Boolean
        Dim Is_Valid As Boolean = False 'retorno
        Dim SQL As String = String.Empty 'instrução SQL
        Dim Recordset_Consult As New ADODB.Recordset 'instância da consulta sql
        Try
            If Schema_Name.Trim.Length = 0 Then Schema_Name = MySql_Schema_Name 'atribuir o schema padrão caso o parametro não tenha sido preenchido
            SQL = "SELECT * " & _
                  "FROM " & MySql_Information_Schema & "." & Mysql_Schema_Events & " " & _
                  "WHERE EVENT_SCHEMA = '" & Set_String_MySql(Schema_Name, True) & "' AND EVENT_NAME = '" & Set_String_MySql(Event_Name, True) & "'"
            If Query_Consult(SQL, Recordset_Consult) Then
                With Recordset_Consult
                    If .State = ADODB.ObjectStateEnum.adStateOpen Then
                        Is_Valid = .RecordCount > 0
                        .Close()
                    End If
                End With
            End If
            Return Is_Valid
        Catch ex As Exception
            Return False
        Finally
            Recordset_Consult = Nothing
        End Try
    End Function

End Class
