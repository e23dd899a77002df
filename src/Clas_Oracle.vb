''' <summary>
''' Manages one shared ADO connection to Oracle and one shared command object for the whole program.
''' Initialize_Conection_Oracle loads the connection settings through Clas_MySQL.Get_Config into
''' public shared fields, which callers can pass to Connect_Oracle. Query_Consult_Oracle and
''' Execute_Oracle both use Adodb_Connection_Oracle without opening it, so Connect_Oracle must
''' succeed first. Failures are caught and turned into a False result, usually with an error message
''' box, and are never rethrown.
''' </summary>
Public Class Clas_Oracle

#Region "VARIÁVEIS ADO"

    ''' <summary>
    ''' Every Query_Consult_Oracle call reuses this command and replaces its connection and text, so
    ''' it only holds the latest query.
    ''' </summary>
    Private Shared ReadOnly Adodb_Command_Oracle As New ADODB.Command

    Public Shared Adodb_Connection_Oracle As New ADODB.Connection

#End Region

#Region "VARIÁVEIS INTEGRAÇÃO"

    Public Shared Oracle_Driver As String = String.Empty

    Public Shared Oracle_Path As String = String.Empty

    Public Shared Oracle_Tnsnames As String = String.Empty

    Public Shared Oracle_User_Name As String = String.Empty

    Public Shared Oracle_Password As String = String.Empty

#End Region

#Region "MÉTODOS"

    Public Shared Sub Initialize_Conection_Oracle()
        ' Each setting is read under an "oracle.*" key with "configuracoes" and the schema in
        ' Clas_MySQL.MySql_Schema_Name, and is converted with CStr.
        Oracle_Driver = CStr(Clas_MySQL.Get_Config("oracle.driver", String.Empty, Clas_MySQL.MySql_Schema_Name, "configuracoes"))
        Oracle_Path = CStr(Clas_MySQL.Get_Config("oracle.path", String.Empty, Clas_MySQL.MySql_Schema_Name, "configuracoes"))
        Oracle_Tnsnames = CStr(Clas_MySQL.Get_Config("oracle.tns", String.Empty, Clas_MySQL.MySql_Schema_Name, "configuracoes"))
        Oracle_User_Name = CStr(Clas_MySQL.Get_Config("oracle.user", String.Empty, Clas_MySQL.MySql_Schema_Name, "configuracoes"))
        Oracle_Password = CStr(Clas_MySQL.Get_Config("oracle.pass", String.Empty, Clas_MySQL.MySql_Schema_Name, "configuracoes"))
    End Sub

    Public Shared Function Connect_Oracle(ByVal Driver_Oracle As String, ByVal Service_Name As String, _
                                          ByVal User_Name As String, ByVal Password As String) As Boolean
        ' This ODBC form is used only by the first branch; for example, driver "X", service "SVC",
        ' user "u" and password "p" give "DRIVER={X};SERVER=SVC;UID=u;PWD=p;".
        Dim Connection_String As String = "DRIVER={" & Driver_Oracle & "};" & _
        "SERVER=" & Service_Name & ";" & _
        "UID=" & User_Name & ";" & _
        "PWD=" & Password & ";"
        Try
            With Adodb_Connection_Oracle
                ' ADO does not allow Mode or ConnectionString to be changed on an open connection,
                ' so it is closed first and then reconfigured.
                If .State = ADODB.ObjectStateEnum.adStateOpen Then
                    .Close()
                End If
                ' A blank driver, or exactly "OraOLEDB.Oracle" after trimming, goes to the Else
                ' branch, which ignores the driver name and uses MSDAORA.1. A Nothing driver makes
                ' Trim throw inside the Try, which shows the error box.
                If Driver_Oracle.Trim.Length > 0 And Driver_Oracle.Trim <> "OraOLEDB.Oracle" Then
                    ' Only the ODBC branch sets read-only mode and client-side cursors; the other
                    ' branch puts back ADO's defaults.
                    .Mode = ADODB.ConnectModeEnum.adModeRead
                    .CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    .ConnectionString = Connection_String
                    .Errors.Clear()
                Else
                    .Mode = ADODB.ConnectModeEnum.adModeUnknown
                    .CursorLocation = ADODB.CursorLocationEnum.adUseServer
                    Connection_String = "Provider=MSDAORA.1;" & _
                                        "Password=" & Password & ";" & _
                                        "User ID=" & User_Name & ";" & _
                                        "Data Source=" & Service_Name & ";" & _
                                        "PLSQLRSet=1;"
                    .ConnectionString = Connection_String
                End If
                .Open()
                ' This line is reached only when Open succeeds.
                Return True
            End With
        Catch ex As Exception
            MessageBox.Show("Erro ao executar a expressão ooo SQL, mensagem do banco de dados: " & ex.Message, _
                            Clas_Main.Default_MessageBox_System, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Public Shared Function Disconnect_Oracle() As Boolean
        Try
            With Adodb_Connection_Oracle
                If .State = ADODB.ObjectStateEnum.adStateOpen Then
                    .Close()
                End If
            End With
            Return True
        Catch ex As Exception
            ' Unlike the other methods, failures here are swallowed without a message.
            Return False
        End Try
    End Function

    Public Shared Function Query_Consult_Oracle(ByVal Query As String, ByRef Adodb_Recordset As ADODB.Recordset, _
                                                Optional ByVal Show_Error As Boolean = True, _
                                                Optional ByVal Record_Read_Only As Boolean = False) As Boolean
        Try
            ' A blank or whitespace-only query returns False without touching the recordset or
            ' showing anything.
            If Query.Trim.Length > 0 Then
                With Adodb_Command_Oracle
                    .ActiveConnection = Adodb_Connection_Oracle
                    .CommandType = ADODB.CommandTypeEnum.adCmdText
                    .CommandText = Query.Trim
                End With
                ' The caller must pass a created, closed recordset. Otherwise Open fails and the
                ' Catch path runs.
                With Adodb_Recordset
                    If Record_Read_Only Then
                        .LockType = ADODB.LockTypeEnum.adLockReadOnly
                        .CursorType = ADODB.CursorTypeEnum.adOpenForwardOnly
                    Else
                        .LockType = ADODB.LockTypeEnum.adLockOptimistic
                        .CursorType = ADODB.CursorTypeEnum.adOpenStatic
                    End If
                    ' A client-side cursor is always static in ADO, so the forward-only request
                    ' above behaves as static.
                    .CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    .CacheSize = 1000
                    .Open(Adodb_Command_Oracle)
                End With
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' When Show_Error is False, a failed query returns False silently, so callers can
            ' probe a query without showing a message box.
            If Show_Error Then
                MessageBox.Show("Erro ao executar a expressão SQL, mensagem do banco de dados: " & ex.Message, _
                                Clas_Main.Default_MessageBox_System, _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return False
        End Try
    End Function

    Public Shared Function Execute_Oracle(ByVal Query As String) As Boolean
        Try
            With Adodb_Connection_Oracle
                ' The statement runs as given, with no trimming or blank check, and no rows are
                ' returned.
                .Execute(Query)
            End With
            Return True
        Catch ex As Exception
            MessageBox.Show("Erro ao executar a expressão SQL, mensagem do banco de dados: " & ex.Message, _
                            Clas_Main.Default_MessageBox_System, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

#End Region

End Class
