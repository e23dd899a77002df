' Stand-in for ADO (ADODB): a recordset with a client-side cursor. All rows are read on Open;
' Update writes the changed values of the current row back to its table.
Public Class Recordset
    Friend Columns As New List(Of Column_Info)
    Friend Rows As New List(Of Object())
    Friend Position As Integer = 0
    Private Changed As New HashSet(Of Integer)
    Private Owner As Connection

    ''' <summary>
    ''' LockType, CursorType, CursorLocation and CacheSize are stored but never read here. All rows
    ''' are read at once, and Update writes even when LockType is adLockReadOnly, which ADO refuses.
    ''' </summary>
    Public Property LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly
    Public Property CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly
    Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer
    Public Property CacheSize As Integer = 1
    Public ReadOnly Property State As ObjectStateEnum = ObjectStateEnum.adStateClosed
    Public ReadOnly Property Source As String = String.Empty
    Public ReadOnly Property Fields As New Fields(Me)

    Friend Class Column_Info
        Public Name, Base_Schema, Base_Table, Base_Column As String
        Public Is_Key As Boolean
        Public Type As DataTypeEnum
    End Class

    Public ReadOnly Property RecordCount As Integer
        Get
            Check_Open()
            Return Rows.Count
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            Check_Open()
            Return Position >= Rows.Count
        End Get
    End Property

    Public ReadOnly Property AbsolutePosition As Integer
        Get
            Check_Open()
            Return If(Position >= Rows.Count, -3, Position + 1)
        End Get
    End Property

    ''' <summary>
    ''' Only a Command is taken as Source here; ADO's Open also accepts SQL text together with a
    ''' connection, which this stub would fail to cast.
    ''' </summary>
    Public Sub Open(Source As Object)
        If _State = ObjectStateEnum.adStateOpen Then Throw New Runtime.InteropServices.COMException("Operation is not allowed when the object is open.")
        Dim Source_Command As Command = DirectCast(Source, Command)
        Load(Source_Command.ActiveConnection, Source_Command.CommandText, Source_Command.Parameters.Values)
    End Sub

    ''' <summary>Runs the text on the connection and keeps the first result's rows; no rows leaves it closed.</summary>
    Friend Function Load(Connection As Connection, CommandText As String, Optional Parameters As IList(Of Object) = Nothing) As Integer
        Owner = Connection
        _Source = CommandText
        Return Connection.Run(CommandText,
            Sub(Reader)
                If Reader.FieldCount = 0 Then Exit Sub
                Dim Schema = If(TypeOf Reader Is IDbColumnSchemaGenerator, DirectCast(Reader, IDbColumnSchemaGenerator).GetColumnSchema(), Nothing)
                For Index = 0 To Reader.FieldCount - 1
                    Dim Info As New Column_Info With {.Name = Reader.GetName(Index), .Type = Type_Of(Reader.GetDataTypeName(Index))}
                    If Schema IsNot Nothing Then
                        Info.Base_Schema = Schema(Index).BaseSchemaName
                        Info.Base_Table = Schema(Index).BaseTableName
                        Info.Base_Column = Schema(Index).BaseColumnName
                        Info.Is_Key = Schema(Index).IsKey.GetValueOrDefault
                    End If
                    Columns.Add(Info)
                Next
                Do While Reader.Read()
                    Dim Values(Reader.FieldCount - 1) As Object
                    Reader.GetValues(Values)
                    Rows.Add(Values)
                Loop
                _State = ObjectStateEnum.adStateOpen
            End Sub, Parameters)
    End Function

    ''' <summary>ADO's type for the driver's type name, as the MySQL ODBC driver reports them.</summary>
    Private Shared Function Type_Of(Type_Name As String) As DataTypeEnum
        Select Case Type_Name.ToUpper.Replace(" UNSIGNED", "")
            Case "CHAR", "ENUM", "SET" : Return DataTypeEnum.adChar
            Case "TINYTEXT", "TEXT", "MEDIUMTEXT", "LONGTEXT", "JSON" : Return DataTypeEnum.adLongVarChar
            Case "DATETIME", "TIMESTAMP" : Return DataTypeEnum.adDBTimeStamp
            Case "DATE" : Return DataTypeEnum.adDBDate
            Case "TIME" : Return DataTypeEnum.adDBTime
            Case "TINYINT" : Return DataTypeEnum.adTinyInt
            Case "SMALLINT", "YEAR" : Return DataTypeEnum.adSmallInt
            Case "INT", "INTEGER", "MEDIUMINT" : Return DataTypeEnum.adInteger
            Case "BIGINT" : Return DataTypeEnum.adBigInt
            Case "DECIMAL", "NEWDECIMAL", "NUMERIC" : Return DataTypeEnum.adNumeric
            Case "FLOAT" : Return DataTypeEnum.adSingle
            Case "DOUBLE", "REAL" : Return DataTypeEnum.adDouble
            Case "BIT", "BOOL" : Return DataTypeEnum.adBoolean
            Case "BINARY", "VARBINARY" : Return DataTypeEnum.adVarBinary
            Case "TINYBLOB", "BLOB", "MEDIUMBLOB", "LONGBLOB" : Return DataTypeEnum.adLongVarBinary
            Case Else : Return DataTypeEnum.adVarChar
        End Select
    End Function

    ''' <summary>
    ''' ADO saves pending edits when the cursor leaves a changed row. Here those edits are not
    ''' written; their marks are dropped while the edited values stay in Rows.
    ''' </summary>
    Public Sub MoveNext()
        If EOF Then Throw New Runtime.InteropServices.COMException("Either BOF or EOF is True, or the current record has been deleted.")
        Position += 1
        Changed.Clear()
    End Sub

    Public Sub MoveLast()
        Check_Open()
        Position = Math.Max(Rows.Count - 1, 0)
        Changed.Clear()
    End Sub

    Friend Function Current_Row() As Object()
        If EOF Then Throw New Runtime.InteropServices.COMException("Either BOF or EOF is True, or the current record has been deleted.")
        Return Rows(Position)
    End Function

    Friend Sub Set_Value(Index As Integer, Value As Object)
        Current_Row()(Index) = If(Value, DBNull.Value)
        Changed.Add(Index)
    End Sub

    ''' <summary>Writes the changed fields of the current row to its table, found by its key columns.</summary>
    Public Sub Update()
        If Changed.Count = 0 Then Exit Sub
        Dim First = Columns(Changed.First)
        If String.IsNullOrEmpty(First.Base_Table) Then Throw New Runtime.InteropServices.COMException("Insufficient base table information for updating or refreshing.")
        Dim Values As New List(Of Object)
        Dim Sql = "UPDATE " & If(String.IsNullOrEmpty(First.Base_Schema), "", "`" & First.Base_Schema & "`.") & "`" & First.Base_Table & "` SET "
        For Each Index In Changed
            Sql &= If(Values.Count > 0, ", ", "") & "`" & Columns(Index).Base_Column & "` = " & Owner.Parameter_Mark(Values.Count)
            Values.Add(Rows(Position)(Index))
        Next
        Dim Keys = Columns.Where(Function(C) C.Is_Key AndAlso C.Base_Table = First.Base_Table).ToList
        Dim Condition As String = String.Empty
        For Each Key In Keys
            Condition &= If(Condition.Length > 0, " AND ", " WHERE ") & "`" & Key.Base_Column & "` = " & Owner.Parameter_Mark(Values.Count)
            Values.Add(Rows(Position)(Columns.IndexOf(Key)))
        Next
        If Keys.Count = 0 Then Throw New Runtime.InteropServices.COMException("Insufficient key column information for updating or refreshing.")
        Owner.Run(Sql & Condition, Sub(Reader)
                                   End Sub, Values)
        Changed.Clear()
    End Sub

    Public Sub Close()
        Check_Open()
        _State = ObjectStateEnum.adStateClosed
        Columns.Clear()
        Rows.Clear()
        Position = 0
    End Sub

    Private Sub Check_Open()
        If _State <> ObjectStateEnum.adStateOpen Then Throw New Runtime.InteropServices.COMException("Operation is not allowed when the object is closed.")
    End Sub
End Class
