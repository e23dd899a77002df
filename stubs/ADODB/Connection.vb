' Stand-in for ADO (ADODB): a connection. An ODBC-style string whose driver name contains "MySQL"
' is served by MySqlConnector; any other Driver={...} string goes unchanged to System.Data.Odbc.
Public Class Connection
    Private Db_Connection As DbConnection
    Private Is_Open As Boolean = False

    Public Property ConnectionString As String = String.Empty
    Public Property Mode As ConnectModeEnum = ConnectModeEnum.adModeUnknown
    Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer
    Public ReadOnly Property Errors As New Errors

    Public ReadOnly Property State As ObjectStateEnum
        Get
            Return If(Is_Open, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
        End Get
    End Property

    Public ReadOnly Property DefaultDatabase As String
        Get
            Return If(Is_Open, Db_Connection.Database, String.Empty)
        End Get
    End Property

    ''' <summary>
    ''' Mode and CursorLocation are kept but never read by Open or Run in this stub, while ADO
    ''' applies them when the connection opens.
    ''' </summary>
    Public Sub Open()
        If Is_Open Then Fail(3705, "Operation is not allowed when the object is open.")
        Dim Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each Part In ConnectionString.Split(";"c)
            Dim Equal_Sign = Part.IndexOf("="c)
            If Equal_Sign > 0 Then Values(Part.Substring(0, Equal_Sign).Trim) = Part.Substring(Equal_Sign + 1).Trim
        Next
        Dim Driver As String = If(Values.ContainsKey("Driver"), Values("Driver"), String.Empty)
        If Driver.Length = 0 Then Fail(3706, "Provider cannot be found. It may not be properly installed.")
        ' ADO would hand any Driver={...} string to the ODBC driver. This stub instead opens a
        ' MySqlConnector connection when the driver name contains MySQL, and builds it only from
        ' Server, Port, Database, User and Password, dropping any other keys.
        If Driver.ToLower.Contains("mysql") Then
            Dim Builder As New MySqlConnectionStringBuilder With {
                .Server = Value_Of(Values, "Server"), .Database = Value_Of(Values, "Database"),
                .UserID = Value_Of(Values, "User"), .Password = Value_Of(Values, "Password"),
                .TreatTinyAsBoolean = False, .ConvertZeroDateTime = True, .AllowUserVariables = True, .Pooling = False}
            If IsNumeric(Value_Of(Values, "Port")) Then Builder.Port = CUInt(Values("Port"))
            Db_Connection = New MySqlConnection(Builder.ConnectionString)
        Else
            Db_Connection = New OdbcConnection(ConnectionString)
        End If
        Try
            Db_Connection.Open()
        Catch ex As Exception
            Throw Failure(ex)
        End Try
        Is_Open = True
    End Sub

    Private Shared Function Value_Of(Values As Dictionary(Of String, String), Key As String) As String
        Return If(Values.ContainsKey(Key), Values(Key), String.Empty)
    End Function

    Public Sub Close()
        If Not Is_Open Then Fail(3704, "Operation is not allowed when the object is closed.")
        Is_Open = False
        Db_Connection.Dispose()
    End Sub

    Public Function Execute(CommandText As String, Optional ByRef RecordsAffected As Integer = 0) As Recordset
        Dim Result As New Recordset
        RecordsAffected = Result.Load(Me, CommandText)
        Return Result
    End Function

    ''' <summary>Runs the text; the reader's rows go to Rows_Reader, and the affected-row count is returned.</summary>
    Friend Function Run(CommandText As String, Rows_Reader As Action(Of DbDataReader), Optional Parameters As IList(Of Object) = Nothing) As Integer
        If Not Is_Open Then Fail(3704, "Operation is not allowed when the object is closed.")
        Try
            Using Db_Command = Db_Connection.CreateCommand()
                Db_Command.CommandText = CommandText
                If Parameters IsNot Nothing Then
                    For Index = 0 To Parameters.Count - 1
                        Dim Parameter = Db_Command.CreateParameter()
                        Parameter.ParameterName = "@p" & Index
                        Parameter.Value = Parameters(Index)
                        Db_Command.Parameters.Add(Parameter)
                    Next
                End If
                Using Reader = Db_Command.ExecuteReader()
                    Rows_Reader(Reader)
                    Do While Reader.NextResult()
                    Loop
                    Return Reader.RecordsAffected
                End Using
            End Using
        Catch ex As Exception
            Throw Failure(ex)
        End Try
    End Function

    ''' <summary>The placeholder for parameter Index in this connection's SQL.</summary>
    Friend Function Parameter_Mark(Index As Integer) As String
        Return If(TypeOf Db_Connection Is OdbcConnection, "?", "@p" & Index)
    End Function

    Private Sub Fail(Native_Error As Integer, Description As String)
        Errors.Clear()
        Errors.Add(Native_Error, Description)
        Throw New Runtime.InteropServices.COMException(Description)
    End Sub

    ''' <summary>Fills Errors from the driver's exception; a dropped link reports MySQL's 2006.</summary>
    Private Function Failure(ex As Exception) As Exception
        Errors.Clear()
        Dim Description As String = ex.Message
        Dim Native_Error As Integer = 0
        If TypeOf ex Is MySqlException Then
            Native_Error = DirectCast(ex, MySqlException).Number
            If Is_Open AndAlso Db_Connection.State <> ConnectionState.Open Then
                Native_Error = 2006
                Description = "MySQL server has gone away"
            End If
        ElseIf TypeOf ex Is OdbcException AndAlso DirectCast(ex, OdbcException).Errors.Count > 0 Then
            Native_Error = DirectCast(ex, OdbcException).Errors(0).NativeError
        End If
        Errors.Add(Native_Error, Description)
        Return New Runtime.InteropServices.COMException(Description, ex)
    End Function
End Class
