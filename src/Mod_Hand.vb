''' <summary>
''' Shared helpers for a Windows Forms program: per-user proxy settings in the registry, MySQL data
''' and schema metadata read through ADODB recordsets, images moved between PictureBoxes or
''' ImageLists and BLOB columns, fonts built from flags, and a user's saved search-filter index.
''' Most database helpers follow one pattern: use Clas_MySQL.MySql_Schema_Name when no schema is
''' given, build the SQL text, run it through Clas_MySQL.Query_Consult, read the first row or walk
''' every row of the open recordset, close it, and return a fixed default when no row comes back or
''' an exception is caught. Metadata lookups strip backticks and pass each literal through
''' Clas_Main.Set_String_MySql. Column lists and criteria are spliced into the SQL as given. The
''' search-filter save and read build the same criterion and look it up with Get_Value_Field_Table
''' in the Clas_Main.Integracao.BD_Falcon schema.
''' </summary>
Public Module Mod_Hand


#Region "Proxy"


    ''' <summary>
    ''' Proxy settings live under HKEY_CURRENT_USER\Software\New Service System\ followed by
    ''' Clas_Main.System_Name and \Proxy, so each Windows user and each system name has its own set.
    ''' GetValue returns the empty-string default when the value is missing but Nothing when the key
    ''' itself is missing, and in that case this function returns Nothing.
    ''' </summary>
    Public Function Get_Proxy_Host_Name() As String

        Return My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\New Service System\" & Clas_Main.System_Name & "\Proxy", "ProxyHostname", "")

    End Function

    ''' <summary>
    ''' SetValue creates the Proxy key when it does not exist yet, so a set can come before any get.
    ''' </summary>
    Public Sub Set_Proxy_Host_Name(value As String)

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\New Service System\" & Clas_Main.System_Name & "\Proxy", "ProxyHostname", value)

    End Sub

    ''' <summary>
    ''' The port is stored and returned as text, not as a number; an empty string comes back when
    ''' only the value is missing.
    ''' </summary>
    Public Function Get_Proxy_Port_Number() As String

        Return My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\New Service System\" & Clas_Main.System_Name & "\Proxy", "ProxyPort", "")

    End Function

    Public Sub Set_Proxy_Port_Number(value As String)

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\New Service System\" & Clas_Main.System_Name & "\Proxy", "ProxyPort", value)

    End Sub
    ''' <summary>
    ''' Same key and missing-value rules as the host name, under the value name ProxyUsername.
    ''' </summary>
    Public Function Get_Proxy_User_Name() As String

        Return My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\New Service System\" & Clas_Main.System_Name & "\Proxy", "ProxyUsername", "")

    End Function

    Public Sub Set_Proxy_User_Name(value As String)

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\New Service System\" & Clas_Main.System_Name & "\Proxy", "ProxyUsername", value)

    End Sub

    ''' <summary>
    ''' The stored text is passed through Clas_Main.Crypt before it is returned, just as
    ''' Set_Proxy_Password passes the value through Crypt before writing, so the two calls must stay
    ''' paired. A missing value hands an empty string to Crypt.
    ''' </summary>
    Public Function Get_Proxy_Password() As String

        Return Clas_Main.Crypt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\New Service System\" & Clas_Main.System_Name & "\Proxy", "ProxyPassword", ""))

    End Function

    ''' <summary>
    ''' The registry receives Clas_Main.Crypt(value), not the text given here.
    ''' </summary>
    Public Sub Set_Proxy_Password(value As String)

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\New Service System\" & Clas_Main.System_Name & "\Proxy", "ProxyPassword", Clas_Main.Crypt(value))

    End Sub

    ''' <summary>
    ''' The flag is kept as a DWord named ProxyAtivo, and CBool turns a stored 1 into True and 0
    ''' into False. When the value is absent the string default "0" gives False, and when the key is
    ''' absent GetValue's Nothing also converts to False.
    ''' </summary>
    Public Function Get_Proxy_Status() As Boolean

        Return CBool(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\New Service System\" & Clas_Main.System_Name & "\Proxy", "ProxyAtivo", "0"))

    End Function

    ''' <summary>
    ''' RegistryValueKind.DWord stores the Boolean as a number, which Get_Proxy_Status converts back
    ''' with CBool.
    ''' </summary>
    Public Sub Set_Proxy_Status(value As Boolean)

        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\New Service System\" & Clas_Main.System_Name & "\Proxy", "ProxyAtivo", value, Microsoft.Win32.RegistryValueKind.DWord)

    End Sub
#End Region


#Region "Empresa"


    ''' <summary>
    ''' Reads the logotipo BLOB from the empresa table of the schema named Tables_Prefix, an
    ''' underscore and Name_Company; for example prefix "abc" and company "x1" read
    ''' `abc_x1`.`empresa`. Only the first row is used. An empty table returns Nothing, and so does
    ''' any exception.
    ''' </summary>
    Public Function Get_Logo_Company_ListView(ByVal Name_Company As String) As Image

        Dim Image_File As Image = Nothing
        Dim Adodb_Recordset As New ADODB.Recordset

        Try

            If Clas_MySQL.Query_Consult("SELECT " & _
                                        "`logotipo`" & _
                                        " FROM `" & Clas_Main.Tables_Prefix & "_" & Name_Company & "`.`empresa` ", Adodb_Recordset, True, True) Then

                With Adodb_Recordset

                    ' Only an open recordset is read and closed.
                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            Dim Logotipo As Object = .Fields("logotipo").Value
                            ' The field's Object is converted to Byte() here; a DBNull or
                            ' non-binary value throws, and the Catch returns Nothing.
                            Dim Logotipo_Byte As Byte() = Logotipo
                            Dim Stream As New IO.MemoryStream(Logotipo_Byte)
                            ' GetThumbnailImage produces a separate bitmap of exactly 600 by 202
                            ' pixels, stretched to that size whatever the logo's own proportions
                            ' are.
                            Image_File = Image.FromStream(Stream).GetThumbnailImage(600, 202, Nothing, IntPtr.Zero)

                        End If

                        .Close()

                    End If
                End With

            End If

            Return Image_File

        Catch ex As Exception

            Return Nothing

        End Try

    End Function


#End Region


#Region "Dados MySql"


    ''' <summary>
    ''' Retorna o tipo de Dados do Mysql
    ''' </summary>
    ''' <param name="Table_Name">	Nome da tabela
    ''' </param>
    ''' <param name="Column_name">Nome da coluna 
    ''' </param>
    ''' <param name="Schema_Name">Nome do Database
    ''' </param>
    Public Function Get_Data_Type(ByVal Table_Name As String, _
                                  ByVal Column_name As String, _
                                  Optional ByVal Schema_Name As String = "") As String

        ' Starts at "varchar", which is returned unchanged when no column matches, when DATA_TYPE
        ' is null, or when an exception is caught, so callers get "varchar" rather than an empty
        ' string in those cases.
        Dim Result As String = "varchar"
        Dim Query As String = String.Empty
        Dim Adodb_Recordset As New ADODB.Recordset

        Try

            ' A blank schema falls back to the default schema in Clas_MySQL.MySql_Schema_Name;
            ' most functions below open with the same rule.
            If Schema_Name.Trim.Length = 0 Then

                Schema_Name = Clas_MySQL.MySql_Schema_Name

            End If

            ' Backticks are removed because the names are compared as quoted string literals
            ' against the columns metadata, not used as identifiers: "`clientes`" is matched as
            ' 'clientes'. Each literal passes through Set_String_MySql before it goes between the
            ' quotes.
            Query = "SELECT DATA_TYPE" & _
                    " FROM " & Clas_MySQL.MySql_Information_Schema & "." & Clas_MySQL.MySql_Schema_Columns & _
                    " WHERE TABLE_SCHEMA = '" & Clas_Main.Set_String_MySql(Schema_Name.Replace("`", ""), False) & "'" & _
                    "   AND TABLE_NAME = '" & Clas_Main.Set_String_MySql(Table_Name.Replace("`", ""), False) & "'" & _
                    "   AND COLUMN_NAME = '" & Clas_Main.Set_String_MySql(Column_name.Replace("`", ""), False) & "'"

            If Clas_MySQL.Query_Consult(Query, Adodb_Recordset, True, True) Then

                With Adodb_Recordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            ' IIf evaluates both branches, so the field is read even on the null
                            ' path; only the chosen value is kept.
                            Result = IIf(IsDBNull(.Fields("DATA_TYPE").Value), "varchar", .Fields("DATA_TYPE").Value)

                        End If

                        .Close()

                    End If

                End With

            End If

            Return Result

        Catch ex As Exception

            Return Result

        Finally

            Adodb_Recordset = Nothing

        End Try

    End Function


    ''' <summary>
    ''' Get the table comment
    ''' </summary>
    ''' <param name="Table_Name">Table name</param>
    ''' <param name="Schema_Name">Schema name</param>
    ''' <returns>String: Table comment</returns>
    Public Function Get_Table_Comment(ByVal Table_Name As String, _
                                      Optional ByVal Schema_Name As String = "") As String

        ' Stays empty when no row matches. That differs from the null-comment and error paths,
        ' which both return Table_Name.
        Dim Table_Comment As String = String.Empty

        Dim String_SQL As String = String.Empty
        Dim ADORecordset As New ADODB.Recordset

        Try

            'Check Empty
            If Schema_Name.Trim.Length = 0 Then

                Schema_Name = Clas_MySQL.MySql_Schema_Name

            End If

            ' Reads TABLE_COMMENT from the tables metadata view named by
            ' Clas_MySQL.MySql_Schema_Tables, filtered by schema and table, both stripped of
            ' backticks and escaped.
            String_SQL = "SELECT `TABLE_COMMENT`" & _
                         " FROM " & Clas_MySQL.MySql_Information_Schema & "." & Clas_MySQL.MySql_Schema_Tables & _
                         " WHERE TABLE_SCHEMA = '" & Clas_Main.Set_String_MySql(Schema_Name.Replace("`", ""), False) & "' " & _
                         "  AND `TABLE_NAME` = '" & Clas_Main.Set_String_MySql(Table_Name.Replace("`", ""), False) & "' "

            If Clas_MySQL.Query_Consult(String_SQL, ADORecordset, True, True) Then

                With ADORecordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            ' A null comment falls back to the table name, while a comment that is
                            ' an empty string is returned as an empty string.
                            Table_Comment = IIf(IsDBNull(.Fields("TABLE_COMMENT").Value), Table_Name, .Fields("TABLE_COMMENT").Value)

                        End If

                        .Close()

                    End If

                End With

            End If

            Return Table_Comment

        Catch ex As Exception

            Return Table_Name

        Finally

            ADORecordset = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Get the column comment
    ''' </summary>
    ''' <param name="Table_Name">Table name</param>
    ''' <param name="Column_Name">Column name</param>
    ''' <param name="Schema_Name">Schema name</param>
    ''' <returns>String: Column comment</returns>
    Public Function Get_Column_Comment(ByVal Table_Name As String, _
                                      ByVal Column_Name As String, _
                                      Optional ByVal Schema_Name As String = "") As String

        ' Same return rules as Get_Table_Comment, keyed by column: empty when no row matches,
        ' Column_Name when the comment is null or an exception occurs.
        Dim Column_Comment As String = String.Empty

        Dim String_SQL As String = String.Empty
        Dim ADORecordset As New ADODB.Recordset

        Try

            'Check Empty
            If Schema_Name.Trim.Length = 0 Then

                Schema_Name = Clas_MySQL.MySql_Schema_Name

            End If

            ' The columns metadata view is filtered by schema, table and column, each compared as
            ' an escaped literal.
            String_SQL = "SELECT `COLUMN_COMMENT`" & _
                         " FROM " & Clas_MySQL.MySql_Information_Schema & "." & Clas_MySQL.MySql_Schema_Columns & _
                         " WHERE TABLE_SCHEMA = '" & Clas_Main.Set_String_MySql(Schema_Name.Replace("`", ""), False) & "' " & _
                         "  AND `TABLE_NAME` = '" & Clas_Main.Set_String_MySql(Table_Name.Replace("`", ""), False) & "' " & _
                         "   AND `COLUMN_NAME` = '" & Clas_Main.Set_String_MySql(Column_Name.Replace("`", ""), False) & "' "

            If Clas_MySQL.Query_Consult(String_SQL, ADORecordset, True, True) Then

                With ADORecordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            Column_Comment = IIf(IsDBNull(.Fields("COLUMN_COMMENT").Value), Column_Name, .Fields("COLUMN_COMMENT").Value)

                        End If

                        .Close()

                    End If

                End With

            End If

            Return Column_Comment

        Catch ex As Exception

            Return Column_Name

        Finally

            ADORecordset = Nothing

        End Try

    End Function


    ''' <summary>
    ''' Returns a value of a table
    ''' </summary>
    ''' <param name="Column_Name">Column name</param>
    ''' <param name="Table_Name">Table name</param>
    ''' <param name="Criterion_Owner">Criteria to be applied in the query</param>
    ''' <param name="Value_Default">Returned when nothing is found or in error</param>
    ''' <param name="Schema_Name">Schema name</param>
    ''' <param name="Show_Erros">Show messange in error</param>
    ''' <param name="First_Record">Limit the query to the first record</param>
    Public Function Get_Value_Field_Table(ByVal Column_Name As String, _
                                    ByVal Table_Name As String, _
                                    Optional ByVal Criterion_Owner As String = "", _
                                    Optional ByVal Value_Default As Object = Nothing, _
                                    Optional ByVal Schema_Name As String = "", _
                                    Optional ByVal Show_Erros As Boolean = True, _
                                    Optional ByVal First_Record As Boolean = False) As Object
        ' Result starts as Value_Default, so no row, a null first field or any exception all hand
        ' back the caller's default, which is Nothing when none is given.
        Dim Result As Object = Value_Default
        Dim String_SQL As String = String.Empty
        Dim ADORecordset As New ADODB.Recordset

        Try
            'Check Empty
            If Schema_Name.Trim.Length = 0 Then
                Schema_Name = Clas_MySQL.MySql_Schema_Name
            End If

            ' Column_Name and Criterion_Owner enter the SQL unchanged, so callers supply their own
            ' quoting. Only the schema and table are stripped of backticks and re-quoted, and
            ' every "cep_" is removed from the table name: "`cep_cidade`" reads `schema`.`cidade`.
            ' First_Record appends LIMIT 0, 1, so at most one row is fetched.
            String_SQL = "SELECT " & Column_Name & _
                " FROM" & " `" & Schema_Name.Replace("`", "") & "`.`" & _
                        Table_Name.Replace("`", "").Replace("cep_", "") & "`" & _
                        IIf(Criterion_Owner.Length > 0, " WHERE " & Criterion_Owner, "") & _
                        IIf(First_Record, " LIMIT 0, 1", "")

            ' Show_Erros takes the place of the True the other helpers pass here, so callers
            ' choose that setting, documented above as showing a message on error.
            If Clas_MySQL.Query_Consult(String_SQL, ADORecordset, Show_Erros, True) Then

                With ADORecordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            ' Only Fields(0) of the first row is read. A multi-column Column_Name
                            ' returns just its first column, and without First_Record the
                            ' remaining rows are fetched but ignored.
                            If Not IsDBNull(.Fields(0).Value) Then

                                Result = .Fields(0).Value

                            End If

                        End If

                        .Close()

                    End If

                End With

            End If

            Return Result

        Catch ex As Exception

            Return Value_Default

        Finally

            ADORecordset = Nothing

        End Try

    End Function


    ''' <summary>
    ''' Returns a table field all values
    ''' </summary>
    ''' <param name="Column_Name">Columns name to be concatenated</param>
    ''' <param name="Table_Name">Table name</param>
    ''' <param name="Criterion_Owner">Criteria to be applied in the query</param>
    ''' <param name="Value_Default">Default value (not used)</param>
    ''' <param name="Show_Erros">Show messange in error</param>
    ''' <param name="Char_Delimiter">char delimiter</param>
    ''' <param name="Criterion_Order">Criteria to be applied in the query</param>
    ''' <param name="Distinct">Fill with True for avoid repeat values</param>
    ''' <returns>String values separated by delimiter</returns>
    Public Function Get_Values_Field_Table(ByVal Column_Name As String, _
                                    ByVal Table_Name As String, _
                                    Optional ByVal Criterion_Owner As String = "", _
                                    Optional ByVal Value_Default As String = "", _
                                    Optional ByVal Schema_Name As String = "", _
                                    Optional ByVal Show_Erros As Boolean = True, _
                                    Optional ByVal Char_Delimiter As String = ",", _
                                    Optional ByVal Criterion_Order As String = "", _
                                    Optional ByVal Distinct As Boolean = False) As String

        ' Collects the first column of every row into one delimited string. No rows and any error
        ' both give an empty string.
        Dim Values As String = String.Empty

        Dim String_SQL As String = String.Empty
        Dim ADORecordset As New ADODB.Recordset

        Try
            'Check Empty
            If Schema_Name.Trim.Length = 0 Then
                Schema_Name = Clas_MySQL.MySql_Schema_Name
            End If

            ' Distinct puts DISTINCT before the column list, and Criterion_Order adds ORDER BY,
            ' which fixes the order of the joined values. The table name loses backticks and every
            ' "cep_", as in Get_Value_Field_Table.
            String_SQL = "SELECT " & IIf(Distinct, "DISTINCT ", "") & Column_Name & " FROM" & " `" & Schema_Name.Replace("`", "") & "`.`" & _
                        Table_Name.Replace("`", "").Replace("cep_", "") & "`" & _
                        IIf(Criterion_Owner.Length > 0, " WHERE " & Criterion_Owner, "") & _
                        IIf(Criterion_Order.Trim.Length > 0, " ORDER BY " & Criterion_Order, "")


            If Clas_MySQL.Query_Consult(String_SQL, ADORecordset, Show_Erros, True) Then

                With ADORecordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            While Not .EOF

                                If Not IsDBNull(.Fields(0).Value) Then

                                    ' Nulls are skipped, and the delimiter is added only when the
                                    ' text built so far is non-blank: rows "A", null, "B" give
                                    ' "A,B" with the default comma. A leading blank value also
                                    ' suppresses the next delimiter, so rows " " and "B" give "
                                    ' B".
                                    Values = Values & IIf(Values.Trim.Length > 0, Char_Delimiter, "") & .Fields(0).Value

                                End If

                                .MoveNext()

                            End While

                        End If

                        .Close()

                    End If

                End With

            End If

            Return Values

        Catch ex As Exception

            Return String.Empty

        Finally

            ADORecordset = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Retorna a primeira Tabela de referencia da Coluna
    ''' </summary>
    ''' <param name="Schema_Name">	Nome do Database
    ''' </param>
    ''' <param name="Table_Name">Tabela
    ''' </param>
    ''' <param name="Column_Name">Coluna
    ''' </param>
    Public Function Get_Table_Dependency(ByVal Table_Name As String, ByVal Column_Name As String, Optional ByVal Schema_Name As String = "") As String

        ' Empty means the column is not in a foreign key, the referenced table name was null, or
        ' the query failed; the caller sees the same value in each case.
        Dim result As String = String.Empty
        Dim Query As String = String.Empty
        Dim Adodb_Recordset As New ADODB.Recordset

        Try

            If Schema_Name.Trim.Length = 0 Then

                Schema_Name = IIf(Schema_Name.Trim.Length = 0, Clas_MySQL.MySql_Schema_Name, Schema_Name)

            End If

            ' KEY_COLUMN_USAGE also lists primary and unique key columns, and the
            ' REFERENCED_COLUMN_NAME IS NOT NULL test keeps only foreign keys. A column in several
            ' foreign keys yields several rows, and only the first is read.
            Query = "SELECT REFERENCED_TABLE_NAME" & _
                    "   FROM " & Clas_MySQL.MySql_Information_Schema & ".KEY_COLUMN_USAGE" & _
                    " WHERE TABLE_SCHEMA = '" & Clas_Main.Set_String_MySql(Schema_Name.Replace("`", ""), False) & "'" & _
                    "   AND TABLE_NAME = '" & Clas_Main.Set_String_MySql(Table_Name.Replace("`", ""), False) & "'" & _
                    "   AND COLUMN_NAME = '" & Clas_Main.Set_String_MySql(Column_Name.Replace("`", ""), False) & "'" & _
                    "   AND REFERENCED_COLUMN_NAME IS NOT NULL "

            If Clas_MySQL.Query_Consult(Query, Adodb_Recordset, True, True) Then

                With Adodb_Recordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            result = IIf(IsDBNull(.Fields("REFERENCED_TABLE_NAME").Value), "", .Fields("REFERENCED_TABLE_NAME").Value)

                            .Close()

                        End If

                    End If

                End With

            End If

            Return result

        Catch ex As Exception

            Return String.Empty

        Finally

            Adodb_Recordset = Nothing

        End Try

    End Function


    ''' <summary>
    ''' Retorna as Tabelas de referencia da Tabela
    ''' </summary>
    ''' <param name="Schema_Name">	Nome do Database
    ''' </param>
    ''' <param name="Table_Name">Tabela
    ''' </param>
    ''' <param name="Deal_Columns">Somente colunas com o mesmo nome da coluna referenciada
    ''' </param>
    Public Function Get_All_Table_Dependency(ByVal Table_Name As String, Optional ByVal Schema_Name As String = "", Optional ByVal Deal_Columns As Boolean = False) As String

        ' Returns the distinct tables referenced by Table_Name's foreign keys as a comma list such
        ' as "cidade,estado". It is empty when there are none or on error.
        Dim result As String = String.Empty
        Dim Query As String = String.Empty
        Dim Adodb_Recordset As New ADODB.Recordset

        Try

            If Schema_Name.Trim.Length = 0 Then

                Schema_Name = IIf(Schema_Name.Trim.Length = 0, Clas_MySQL.MySql_Schema_Name, Schema_Name)

            End If

            ' Every "vw_" is removed before lookup, so "vw_pedido" is checked as "pedido". With
            ' Deal_Columns only foreign keys whose column name equals the referenced column name
            ' count: pedido.id_cliente referencing cliente.id_cliente counts, but pedido.cliente
            ' referencing cliente.id does not.
            Query = "SELECT DISTINCT REFERENCED_TABLE_NAME" & _
                    "   FROM " & Clas_MySQL.MySql_Information_Schema & ".KEY_COLUMN_USAGE" & _
                    " WHERE TABLE_SCHEMA = '" & Clas_Main.Set_String_MySql(Schema_Name.Replace("`", ""), False) & "'" & _
                    "   AND TABLE_NAME = '" & Clas_Main.Set_String_MySql(Table_Name.Replace("`", "").Replace("vw_", ""), False) & "'" & _
                    "   AND REFERENCED_COLUMN_NAME IS NOT NULL " & _
                    IIf(Deal_Columns, " AND COLUMN_NAME = REFERENCED_COLUMN_NAME", "")

            If Clas_MySQL.Query_Consult(Query, Adodb_Recordset, True, True) Then

                With Adodb_Recordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            While Not .EOF

                                ' A null referenced name adds an empty piece. Once the list holds
                                ' text, that piece still brings a comma with it.
                                result = result & IIf(result.Trim.Length > 0, ",", "") & IIf(IsDBNull(.Fields("REFERENCED_TABLE_NAME").Value), "", .Fields("REFERENCED_TABLE_NAME").Value)

                                .MoveNext()

                            End While

                            .Close()

                        End If

                    End If

                End With

            End If

            Return result

        Catch ex As Exception

            Return String.Empty

        Finally

            Adodb_Recordset = Nothing

        End Try

    End Function


    ''' <summary>
    ''' Return tables that has reference the Table_Name Parameter
    ''' </summary>
    ''' <param name="Table_Name">Table_Name</param>
    ''' <param name="Schema_Name">	Database
    ''' </param>
    ''' <param name="Deal_Columns">Only columns named as the referenced column
    ''' </param>
    Public Function Get_All_Table_In_Dependency(ByVal Table_Name As String, Optional ByVal Schema_Name As String = "", Optional ByVal Deal_Columns As Boolean = False) As String

        ' Works in the opposite direction from Get_All_Table_Dependency. It returns the distinct
        ' tables whose foreign keys point at Table_Name, comma separated, with the same "vw_"
        ' stripping and Deal_Columns filter.
        Dim result As String = String.Empty
        Dim Query As String = String.Empty
        Dim Adodb_Recordset As New ADODB.Recordset

        Try

            If Schema_Name.Trim.Length = 0 Then

                Schema_Name = IIf(Schema_Name.Trim.Length = 0, Clas_MySQL.MySql_Schema_Name, Schema_Name)

            End If

            Query = "SELECT DISTINCT TABLE_NAME" & _
                    "   FROM " & Clas_MySQL.MySql_Information_Schema & ".KEY_COLUMN_USAGE" & _
                    " WHERE TABLE_SCHEMA = '" & Clas_Main.Set_String_MySql(Schema_Name.Replace("`", ""), False) & "'" & _
                    "   AND REFERENCED_TABLE_NAME = '" & Clas_Main.Set_String_MySql(Table_Name.Replace("`", "").Replace("vw_", ""), False) & "'" & _
                    "   AND REFERENCED_COLUMN_NAME IS NOT NULL " & _
                    IIf(Deal_Columns, " AND COLUMN_NAME = REFERENCED_COLUMN_NAME", "")

            If Clas_MySQL.Query_Consult(Query, Adodb_Recordset, True, True) Then

                With Adodb_Recordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            While Not .EOF

                                result = result & IIf(result.Trim.Length > 0, ",", "") & IIf(IsDBNull(.Fields("TABLE_NAME").Value), "", .Fields("TABLE_NAME").Value)

                                .MoveNext()

                            End While

                            .Close()

                        End If

                    End If

                End With

            End If

            Return result

        Catch ex As Exception

            Return String.Empty

        Finally

            Adodb_Recordset = Nothing

        End Try

    End Function


    ''' <summary>
    ''' Valida se a Coluna pertence a Tabela
    ''' </summary>
    ''' <param name="pSchema_Name">Nome do Database</param>
    ''' <param name="pTable_Name">Tabela</param>
    ''' <param name="pColumn_Name">Coluna</param>
    ''' <returns>Boolean</returns>
    Public Function Valid_Exist_Column_Name(ByVal pSchema_Name As String, ByVal pTable_Name As String, ByVal pColumn_Name As String) As Boolean

        ' Unlike the other metadata helpers, a blank schema is not replaced by the default, so
        ' pSchema_Name must be given. A blank one matches no column and returns False.
        Dim Result As Boolean = False

        ' Built before the Try, so it is assembled even though only the Try body handles errors.
        ' Any row in the columns metadata for that schema, table and column makes the result True.
        Dim Query As String = "SELECT * FROM " & Clas_MySQL.MySql_Information_Schema & "." & _
                    Clas_MySQL.MySql_Schema_Columns & _
                    " WHERE TABLE_SCHEMA = '" & Clas_Main.Set_String_MySql(pSchema_Name.Replace("`", ""), False) & "' AND TABLE_NAME ='" & Clas_Main.Set_String_MySql(pTable_Name.Replace("`", ""), False) & "'" & _
                    " AND COLUMN_NAME = '" & Clas_Main.Set_String_MySql(pColumn_Name.Replace("`", ""), False) & "'"
        Dim Adodb_Local_Table As New ADODB.Recordset

        Try

            If Clas_MySQL.Query_Consult(Query, Adodb_Local_Table, True, True) Then

                With Adodb_Local_Table

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            Result = True

                        End If

                    End If

                    .Close()

                End With

            End If

            Return Result

        Catch ex As Exception

            Return False

        Finally

            Adodb_Local_Table = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Verifica se a Tabela eh uma Tabela mae de outras Tabela
    ''' </summary>
    ''' <param name="Table_Name">Tabela</param>
    ''' <param name="Schema_Name">Nome do Database</param>
    ''' <returns>Boolean</returns>
    Public Function Valid_Table_Dependency(ByVal Table_Name As String, Optional ByVal Schema_Name As String = "") As Boolean

        ' True when at least one foreign key in the schema references Table_Name through a column
        ' with the same name as the referenced column. Unlike Get_All_Table_In_Dependency this
        ' name match is always applied and "vw_" is not stripped.
        Dim Resulta As Boolean = False
        Dim Query As String = String.Empty
        Dim Adodb_Recordset As New ADODB.Recordset

        Try

            If Schema_Name.Trim.Length = 0 Then

                Schema_Name = IIf(Schema_Name.Trim.Length = 0, Clas_MySQL.MySql_Schema_Name, Schema_Name)

            End If

            Query = "SELECT COUNT(*) `qtde`" & _
                    "   FROM " & Clas_MySQL.MySql_Information_Schema & ".KEY_COLUMN_USAGE" & _
                    " WHERE TABLE_SCHEMA = '" & Clas_Main.Set_String_MySql(Schema_Name.Replace("`", ""), False) & "'" & _
                    "   AND REFERENCED_TABLE_NAME = '" & Clas_Main.Set_String_MySql(Table_Name.Replace("`", ""), False) & "'" & _
                    "   AND COLUMN_NAME = REFERENCED_COLUMN_NAME"

            If Clas_MySQL.Query_Consult(Query, Adodb_Recordset, True, True) Then

                With Adodb_Recordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            ' COUNT(*) always returns one row, so the outcome rests on qtde alone.
                            If .Fields("qtde").Value > 0 Then

                                Resulta = True

                            End If

                            .Close()

                        End If

                    End If

                End With

            End If

            Return Resulta

        Catch ex As Exception

            Return False

        Finally

            Adodb_Recordset = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Verifica se a Coluna eh referencia para outra Tabela
    ''' </summary>
    ''' <param name="Schema_Name">	Nome do Database
    ''' </param>
    ''' <param name="Table_Name">Tabela
    ''' </param>
    ''' <param name="Column_Name">Coluna
    ''' </param>
    Public Function Valid_Column_Table_Dependency(ByVal Table_Name As String, ByVal Column_Name As String, Optional ByVal Schema_Name As String = "") As Boolean

        ' Counts the same foreign-key rows that Get_Table_Dependency reads for this column; any
        ' count above zero gives True, and errors give False.
        Dim Resulta As Boolean = False
        Dim Query As String = String.Empty
        Dim Adodb_Recordset As New ADODB.Recordset

        Try

            If Schema_Name.Trim.Length = 0 Then

                Schema_Name = IIf(Schema_Name.Trim.Length = 0, Clas_MySQL.MySql_Schema_Name, Schema_Name)

            End If

            Query = "SELECT COUNT(*) `qtde`" & _
                    "   FROM " & Clas_MySQL.MySql_Information_Schema & ".KEY_COLUMN_USAGE" & _
                    " WHERE TABLE_SCHEMA = '" & Clas_Main.Set_String_MySql(Schema_Name.Replace("`", ""), False) & "'" & _
                    "   AND TABLE_NAME = '" & Clas_Main.Set_String_MySql(Table_Name.Replace("`", ""), False) & "'" & _
                    "   AND COLUMN_NAME = '" & Clas_Main.Set_String_MySql(Column_Name.Replace("`", ""), False) & "'" & _
                    "   AND REFERENCED_COLUMN_NAME IS NOT NULL "

            If Clas_MySQL.Query_Consult(Query, Adodb_Recordset, True, True) Then

                With Adodb_Recordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            If .Fields("qtde").Value > 0 Then

                                Resulta = True

                            End If

                            .Close()

                        End If

                    End If

                End With

            End If

            Return Resulta

        Catch ex As Exception

            Return False

        Finally

            Adodb_Recordset = Nothing

        End Try

    End Function


    ''' <summary>
    ''' Return if a table has registry
    ''' </summary>
    ''' <param name="Table_Name">Table name</param>
    ''' <param name="Criterion_Owner">Criteria to be appliad on queries</param>
    ''' <param name="Schema_Name">Database name</param>
    ''' <returns>Boolean</returns>
    Public Function Count_Registry_Table(ByVal Table_Name As String, _
                                        ByVal Criterion_Owner As String, Optional ByVal Schema_Name As String = "") As Boolean

        ' Criterion_Owner is required, because WHERE is always appended before it; callers must
        ' pass a non-blank criterion. A null count is read as 0, so the result is True only when
        ' at least one row matches, and False on error.
        Dim Result As Boolean = False
        Dim String_SQL As String = String.Empty
        Dim ADORecordset As New ADODB.Recordset

        Try

            If Schema_Name.Trim.Length = 0 Then

                Schema_Name = Clas_MySQL.MySql_Schema_Name

            End If

            ' The table name is stripped of backticks and re-quoted, but "cep_" and "vw_" are kept
            ' as given.
            String_SQL = "SELECT COUNT(*) `qtde` FROM `" & Schema_Name.Replace("`", "") & "`.`" & Table_Name.Replace("`", "") & "` WHERE " & Criterion_Owner

            If Clas_MySQL.Query_Consult(String_SQL, ADORecordset, True, True) Then

                With ADORecordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            Result = CDbl(IIf(IsDBNull(.Fields("qtde").Value), 0, .Fields("qtde").Value)) > 0

                        End If

                        .Close()

                    End If

                End With

            End If

            Return Result

        Catch ex As Exception

            Return False

        Finally

            ADORecordset = Nothing

        End Try

    End Function


    ''' <summary>
    ''' Return a count reccord. 
    ''' Function returns zero in error.
    ''' Applies to Querys with the COUNT function.
    ''' </summary>
    ''' <param name="Table_Name">Table name</param>
    ''' <param name="Criterion_Owner">Criteria to be appliad on queries</param>
    ''' <param name="Schema_Name">Database name</param>
    ''' <returns>Double</returns>
    Public Function Get_Count_Registry_Table(ByVal Table_Name As String, _
                                        ByVal Criterion_Owner As String, Optional ByVal Schema_Name As String = "") As Double

        ' Same query as Count_Registry_Table, but the count itself is returned as a Double. The
        ' value 0 covers no match, a null count and any error alike.
        Dim Result As Double = 0
        Dim String_SQL As String = String.Empty
        Dim ADORecordset As New ADODB.Recordset

        Try

            If Schema_Name.Trim.Length = 0 Then

                Schema_Name = Clas_MySQL.MySql_Schema_Name

            End If

            String_SQL = "SELECT COUNT(*) `qtde` FROM `" & Schema_Name.Replace("`", "") & "`.`" & Table_Name.Replace("`", "") & "` WHERE " & Criterion_Owner

            If Clas_MySQL.Query_Consult(String_SQL, ADORecordset, True, True) Then

                With ADORecordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            Result = IIf(IsDBNull(.Fields("qtde").Value), 0, .Fields("qtde").Value)

                        End If

                        .Close()

                    End If

                End With

            End If

            Return Result

        Catch ex As Exception

            Return 0

        Finally

            ADORecordset = Nothing

        End Try

    End Function


    ''' <summary>
    ''' Check registration. Returns True or false
    ''' </summary>
    ''' <param name="Field">Field</param>
    ''' <param name="Table_Name">Table</param>
    ''' <param name="Criterion_Owner">Criteria</param>
    ''' <param name="Schema_Name">Schema name if nothing use default</param>
    ''' <returns>Boolean</returns>
    Public Function Valid_Registry_Table(ByVal Field As String, ByVal Table_Name As String, _
                                        Optional ByVal Criterion_Owner As String = "", Optional ByVal Schema_Name As String = "") As Boolean

        Dim Result As Boolean = False
        Dim String_SQL As String = String.Empty
        Dim ADORecordset As New ADODB.Recordset
        ' Table_Name may hold several comma-separated tables, which become an implicit cross join
        ' in the FROM clause.
        Dim Tables() As String = Split(Table_Name, ",")
        Dim Query_Join As String = String.Empty

        Try

            If Schema_Name.Trim.Length = 0 Then

                Schema_Name = Clas_MySQL.MySql_Schema_Name

            End If

            ' With two or more names, each one gets the quoted schema in front but is otherwise
            ' kept exactly as given, so callers quote names or add aliases themselves: "a,b" with
            ' schema s gives FROM `s`.a,`s`.b. A single name is stripped of backticks and quoted.
            If Tables.Length > 1 Then

                For Index As Integer = Tables.GetLowerBound(0) To Tables.GetUpperBound(0)

                    Query_Join = Query_Join & IIf(Query_Join.Trim.Length > 0, ",", "") & "`" & Schema_Name.Replace("`", "") & "`." & Tables(Index)

                Next

            Else

                Query_Join = "`" & Schema_Name.Replace("`", "") & "`.`" & Table_Name.Replace("`", "") & "`"

            End If

            ' Field is the select list, and a blank criterion leaves out WHERE. The result depends
            ' only on whether any row comes back, never on the values.
            String_SQL = "SELECT " & Field & " FROM " & Query_Join & IIf(Criterion_Owner.Trim.Length > 0, " WHERE " & Criterion_Owner, "")

            If Clas_MySQL.Query_Consult(String_SQL, ADORecordset, True, True) Then

                With ADORecordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        Result = .RecordCount > 0

                        .Close()

                    End If

                End With

            End If

            Return Result

        Catch ex As Exception

            Return False

        Finally

            ADORecordset = Nothing

        End Try

    End Function


    ''' <summary>
    ''' Returns last id inserted. 
    ''' Function returns zero in error.
    ''' </summary>
    ''' <param name="Table_Name">Table name</param>
    ''' <param name="Schema_Name">Schema name default if null</param>
    ''' <returns>Double</returns>
    Public Function Get_Last_Insert_ID(ByVal Table_Name As String, Optional ByVal Schema_Name As String = "") As Double

        ' LAST_INSERT_ID() is scoped to the MySQL connection, not to the named table. It returns
        ' the last auto-increment id generated on the connection Query_Consult uses, whichever
        ' table that insert went to.
        Dim Result As Double = 0
        Dim ADORecordset As New ADODB.Recordset

        Try

            If Schema_Name.Trim.Length = 0 Then

                Schema_Name = Clas_MySQL.MySql_Schema_Name

            End If

            ' The FROM clause only supplies rows: the same id is repeated once per row of the
            ' table. An empty table returns no rows and leaves the result at 0.
            If Clas_MySQL.Query_Consult("SELECT LAST_INSERT_ID() `new_id` FROM `" & Schema_Name.Replace("`", "") & "`.`" & Table_Name.Replace("`", "") & "` ", ADORecordset, True, True) Then

                With ADORecordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            ' A null id gives 1, not the 0 used for no row or an error.
                            Result = IIf(IsDBNull(ADORecordset.Fields("new_id").Value), 1, ADORecordset.Fields("new_id").Value)

                        End If

                        .Close()

                    End If

                End With

            End If

            Return Result

        Catch ex As Exception

            Return 0

        Finally

            ADORecordset = Nothing

        End Try

    End Function

#End Region


#Region "Image List"


    ''' <summary>
    ''' Save image on database
    ''' </summary>
    ''' <param name="Id">Id of the registry of image</param>
    ''' <param name="Image_List">imagelist name</param>
    ''' <param name="Key_Image">key of the image</param>
    ''' <param name="Field_Image">Name of image field of table</param>
    ''' <param name="Table_Name">Name of table for saving images</param>
    ''' <param name="Schema_Name">Name of schema</param>
    Public Sub Save_Image_Image_List(ByVal Id As Double, _
                                    ByRef Image_List As ImageList, _
                                    ByVal Key_Image As String, ByVal Field_Image As String, ByVal Table_Name As String, _
                                    Optional ByVal Schema_Name As String = "")

        Dim Stream As New IO.MemoryStream
        Dim Data As Byte() = Nothing
        Dim Adodb_Image As New ADODB.Recordset

        Try

            If Schema_Name.Trim.Length = 0 Then

                Schema_Name = Clas_MySQL.MySql_Schema_Name

            End If

            ' Nothing is written for an id of 0 or less, or for a key the ImageList does not hold;
            ' Images.Item returns Nothing for an unknown key, and the next test catches it.
            If Id > 0 Then

                If Not IsNothing(Image_List.Images.Item(Key_Image)) Then

                    ' The image is always encoded as PNG. The stream can be closed straight after,
                    ' because ToArray still works on a closed MemoryStream.
                    Image_List.Images.Item(Key_Image).Save(Stream, System.Drawing.Imaging.ImageFormat.Png)
                    Data = Stream.ToArray() : Stream.Close()

                    ' The row is selected by id and the bytes are assigned to the Field_Image
                    ' field through the recordset, not through SQL text; ctrl_upd is set to 1 in
                    ' the same Update.
                    If Clas_MySQL.Query_Consult("SELECT * FROM `" & Schema_Name.Replace("`", "") & "`.`" & Table_Name.Replace("`", "") & "` WHERE `id` = " & Id, Adodb_Image, True, True) Then

                        With Adodb_Image

                            If .State = ADODB.ObjectStateEnum.adStateOpen Then

                                If .RecordCount > 0 Then

                                    .Fields(Field_Image).Value = Data
                                    .Fields("ctrl_upd").Value = 1
                                    .Update()

                                End If

                                .Close()

                                ' After the recordset is closed, ctrl_upd is set back to 0 for
                                ' that id, so it is 1 only between the two writes. The reset runs
                                ' even when no row matched, and then changes nothing.
                                Clas_MySQL.Adodb_Connection.Execute("UPDATE `" & Schema_Name.Replace("`", "") & "`.`" & Table_Name.Replace("`", "") & "` SET `ctrl_upd` = 0 WHERE `ctrl_upd` = 1 " & _
                                                                    " AND `id` = " & Id)

                            End If

                        End With

                    End If

                End If

            End If

        Catch ex As Exception

            ' Errors are not thrown; the user sees them in a message box titled
            ' Clas_Main.Default_MessageBox_System.
            MessageBox.Show("Erro: " & ex.Message, Clas_Main.Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            Data = Nothing
            ' Runs on every path, including when the Try ended before the stream was closed.
            Stream.Dispose()
            Adodb_Image = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Save image on database
    ''' </summary>
    ''' <param name="Id">Id of the registry of image</param>
    ''' <param name="Picture_Box">PictureBox where save the image</param>
    ''' <param name="Field_Image">Name of image field of table</param>
    ''' <param name="Table_Name">Name of table for saving images</param>
    ''' <param name="Schema_Name">Name of schema</param>
    Public Sub Save_Image_Picture_Box(ByVal Id As Double, _
                                    ByRef Picture_Box As PictureBox, _
                                    ByVal Field_Image As String, ByVal Table_Name As String, _
                                    Optional ByVal Schema_Name As String = "")

        Dim Stream As New IO.MemoryStream
        Dim Data As Byte() = Nothing
        Dim Adodb_Image As New ADODB.Recordset

        Try

            If Schema_Name.Trim.Length = 0 Then

                Schema_Name = Clas_MySQL.MySql_Schema_Name

            End If

            ' Same flow as Save_Image_Image_List, but the source is the PictureBox's current
            ' image. An id of 0 or less, or an empty PictureBox, writes nothing.
            If Id > 0 Then

                If Not IsNothing(Picture_Box.Image) Then

                    ' The image is saved in its own format (RawFormat), unlike the ImageList
                    ' version, which always uses PNG. An image made in memory (MemoryBmp) has no
                    ' encoder of its own and is saved as PNG too.
                    Picture_Box.Image.Save(Stream, If(Picture_Box.Image.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.MemoryBmp), System.Drawing.Imaging.ImageFormat.Png, Picture_Box.Image.RawFormat))
                    Data = Stream.ToArray() : Stream.Close()

                    If Clas_MySQL.Query_Consult("SELECT * FROM `" & Schema_Name.Replace("`", "") & "`.`" & Table_Name.Replace("`", "") & "` WHERE `id` = " & Id, Adodb_Image, True, True) Then

                        With Adodb_Image

                            If .State = ADODB.ObjectStateEnum.adStateOpen Then

                                If .RecordCount > 0 Then

                                    ' Same recordset write and ctrl_upd flag as in
                                    ' Save_Image_Image_List, followed by the same reset to 0
                                    ' below.
                                    .Fields(Field_Image).Value = Data
                                    .Fields("ctrl_upd").Value = 1
                                    .Update()

                                End If

                                .Close()

                                Clas_MySQL.Adodb_Connection.Execute("UPDATE `" & Schema_Name.Replace("`", "") & "`.`" & Table_Name.Replace("`", "") & "` SET `ctrl_upd` = 0 WHERE `ctrl_upd` = 1 " & _
                                                                    " AND `id` = " & Id)

                            End If

                        End With

                    End If

                End If

            End If

        Catch ex As Exception

            MessageBox.Show("Erro: " & ex.Message, Clas_Main.Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            Data = Nothing
            Stream.Dispose()
            Adodb_Image = Nothing

        End Try

    End Sub


    ''' <summary>
    ''' Initialize dedault photo 
    ''' </summary>
    ''' <param name="PictureBox_Owner">PictureBox Owner photo</param>
    ''' <param name="Field_Image">Name of field of image on table</param>
    ''' <param name="Schema_Name">Name of schema</param>
    Public Sub Initialize_Photo(ByRef PictureBox_Owner As PictureBox, _
                             ByVal Field_Image As String, _
                             Optional ByVal Schema_Name As String = "")

        Dim String_SQL As String = ""
        Dim Adodb_Recordset As New ADODB.Recordset

        Try

            If Schema_Name.Trim.Length = 0 Then

                Schema_Name = Clas_MySQL.MySql_Schema_Name

            End If

            ' Field_Image is loaded from row 1 of cnf_sem_imagem in the chosen schema.
            String_SQL = "SELECT * FROM `" & Schema_Name.Replace("`", "") & "`.`cnf_sem_imagem` WHERE `id` = 1"

            ' The empty Catch swallows every error, so on any failure the PictureBox keeps
            ' whatever image it already had.
            If Clas_MySQL.Query_Consult(String_SQL, Adodb_Recordset, True, True) Then

                With Adodb_Recordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            ' Mod_Head.Get_PictureBox_Stream receives the open recordset
                            ' positioned on the found row, together with the field name to read.
                            Mod_Head.Get_PictureBox_Stream(Adodb_Recordset, PictureBox_Owner, Field_Image)

                        End If

                        .Close()

                    End If

                End With

            End If

        Catch ex As Exception

        Finally

            Adodb_Recordset = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Initialize dedault photo of model vehicules
    ''' </summary>
    ''' <param name="PictureBox_Front">PictureBox </param>
    ''' <param name="PictureBox_Side">PictureBox </param>
    ''' <param name="PictureBox_Rear">PictureBox </param>
    ''' <param name="Field_Image">Name of field of image on table</param>
    ''' <param name="Schema_Name">Name of schema</param>
    Public Sub Initialize_Image_Model_Vehicle(ByRef PictureBox_Front As PictureBox, ByRef PictureBox_Side As PictureBox, ByRef PictureBox_Rear As PictureBox, _
                             ByVal Field_Image As String, _
                             Optional ByVal Schema_Name As String = "")

        Dim Index As Long = 0
        Dim String_SQL As String = ""
        Dim Adodb_Recordset As New ADODB.Recordset

        Try

            If Schema_Name.Trim.Length = 0 Then

                Schema_Name = Clas_MySQL.MySql_Schema_Name

            End If

            ' Rows 2, 3 and 4 feed the front, side and rear boxes. Each row is routed by its id,
            ' so the order in which rows arrive does not matter, and a missing row leaves its box
            ' unchanged.
            String_SQL = "SELECT * FROM `" & Schema_Name.Replace("`", "") & "`.`cnf_sem_imagem` WHERE `id` IN(2,3,4)"

            If Clas_MySQL.Query_Consult(String_SQL, Adodb_Recordset, True, True) Then

                With Adodb_Recordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            While Not .EOF

                                'Front
                                Index = IIf(IsDBNull(.Fields("id").Value), 0, .Fields("id").Value)

                                If Index = 2 Then

                                    ' Get_PictureBox_Stream reads the current row, so each call
                                    ' has to run before the MoveNext below.
                                    Mod_Head.Get_PictureBox_Stream(Adodb_Recordset, PictureBox_Front, Field_Image)

                                End If

                                'Side
                                If Index = 3 Then

                                    Mod_Head.Get_PictureBox_Stream(Adodb_Recordset, PictureBox_Side, Field_Image)

                                End If

                                'Rear
                                If Index = 4 Then

                                    Mod_Head.Get_PictureBox_Stream(Adodb_Recordset, PictureBox_Rear, Field_Image)

                                End If

                                .MoveNext()

                            End While

                        End If

                        .Close()

                    End If

                End With

            End If

        Catch ex As Exception

        Finally

            Adodb_Recordset = Nothing

        End Try

    End Sub


    ''' <summary>
    ''' PictureBox_Get
    ''' </summary>
    ''' <param name="Id">Id</param>
    ''' <param name="Table_Name">Table_Name</param>
    ''' <param name="PictureBox_Owner">PictureBox_Owner</param>
    ''' <param name="Field_Image">Field_Image</param>
    ''' <param name="Criterion_Owner">Criterion_Owner</param>
    ''' <param name="Schema_Name">Schema_Name</param>
    Public Sub Get_PictureBox(ByVal Id As Double, ByVal Table_Name As String, _
                            ByRef PictureBox_Owner As PictureBox, _
                            ByVal Field_Image As String, _
                            Optional ByVal Criterion_Owner As String = "", _
                             Optional ByVal Schema_Name As String = "")

        Dim String_SQL As String = ""
        Dim Adodb_Recordset As New ADODB.Recordset

        Try

            ' An id of 0 or less, no matching row, or any exception clears the PictureBox; only a
            ' found row loads an image.
            If Id > 0 Then

                If Schema_Name.Trim.Length = 0 Then

                    Schema_Name = Clas_MySQL.MySql_Schema_Name

                End If

                ' The name passes through Mod_Head.Normalize_Table_Name after backticks are
                ' removed. Backticks are stripped again when it is quoted, so the result is quoted
                ' exactly once.
                Table_Name = Mod_Head.Normalize_Table_Name(Table_Name.Replace("`", ""))

                ' Criterion_Owner is ANDed with the id test as given: id 5 with "`ativo` = 1"
                ' gives WHERE `id` = 5 AND `ativo` = 1.
                String_SQL = "SELECT * FROM `" & Schema_Name.Replace("`", "") & "`.`" & Table_Name.Replace("`", "") & _
                             "` WHERE `id` = " & Id & _
                             IIf(Criterion_Owner.Trim.Length > 0, " AND " & Criterion_Owner, "")

                If Clas_MySQL.Query_Consult(String_SQL, Adodb_Recordset, True, True) Then

                    With Adodb_Recordset

                        If .State = ADODB.ObjectStateEnum.adStateOpen Then

                            If .RecordCount > 0 Then

                                Mod_Head.Get_PictureBox_Stream(Adodb_Recordset, PictureBox_Owner, Field_Image)

                            Else

                                PictureBox_Owner.Image = Nothing

                            End If

                            .Close()

                        End If

                    End With

                End If

            Else

                PictureBox_Owner.Image = Nothing

            End If

        Catch ex As Exception

            PictureBox_Owner.Image = Nothing

        Finally

            Adodb_Recordset = Nothing

        End Try

    End Sub


#End Region


#Region "Ferramentas Gerais"


    ''' <summary>
    ''' Return Font Style by parameters
    ''' </summary>
    ''' <param name="Font_Name">
    ''' Font_Name
    ''' </param>
    ''' <param name="Font_Size">
    ''' Font_Size
    ''' </param>
    ''' <param name="Font_Bold">
    ''' Font_Bold
    ''' </param>
    ''' <param name="Font_Italic">
    ''' Font_Italic
    ''' </param>
    ''' <param name="Font_UnderLine">
    ''' Font_UnderLine
    ''' </param>
    ''' <param name="Font_StrikeOut">
    ''' Font_StrikeOut
    ''' </param>
    Public Function Get_Font(ByVal Font_Name As String, _
                             ByVal Font_Size As Single, _
                             ByVal Font_Bold As Integer, _
                             ByVal Font_Italic As Integer, _
                             ByVal Font_UnderLine As Integer, _
                             ByVal Font_StrikeOut As Integer) As Font

        Dim Font_Styles As FontStyle = FontStyle.Regular
        Dim Font_Return As Font = Nothing

        ' Bold and italic are set only when the flag equals 1, so 2 or -1 counts as off. For
        ' example bold 1 with italic 0 gives Bold, and both 1 give Bold Or Italic.
        Font_Styles = IIf(Font_Bold = 1 And Font_Italic = 1, FontStyle.Bold Or FontStyle.Italic, _
                          IIf(Font_Bold = 1, FontStyle.Bold, IIf(Font_Italic = 1, FontStyle.Italic, FontStyle.Regular)))

        ' Underline and strikeout are tested against 0 instead, so any non-zero value turns them
        ' on: bold 1, underline 2 and strikeout 0 give Bold Or Underline.
        If Font_UnderLine = 0 And Font_StrikeOut = 0 Then

            ' Every branch builds the font in points with a character-set argument of 0; only the
            ' style differs.
            Font_Return = New Font(Font_Name, Font_Size, Font_Styles, GraphicsUnit.Point, 0)

        Else

            If Font_StrikeOut = 0 Then

                Font_Return = New Font(Font_Name, Font_Size, Font_Styles Or FontStyle.Underline, GraphicsUnit.Point, 0)

            ElseIf Font_UnderLine = 0 Then

                Font_Return = New Font(Font_Name, Font_Size, Font_Styles Or FontStyle.Strikeout, GraphicsUnit.Point, 0)

            Else

                Font_Return = New Font(Font_Name, Font_Size, Font_Styles Or FontStyle.Underline Or FontStyle.Strikeout, GraphicsUnit.Point, 0)

            End If

        End If

        Return Font_Return

    End Function

#End Region


#Region "Falcon Web"


    ''' <summary>
    ''' Returns the prefix of a schema
    ''' </summary>
    ''' <param name="Schema_Name">Schema name</param>
    ''' <returns>String: prefix</returns>
    Public Function Get_Schema_Name_Prefix(ByVal Schema_Name As String) As String

        Dim result As String = String.Empty

        ' Returns the text before the first underscore. "abc_def_1" gives "abc", a name without an
        ' underscore is returned whole, and "_abc" gives an empty string because InStr returns 1
        ' and the length passed to Substring is 0.
        If Schema_Name.Contains("_") Then

            result = Schema_Name.Substring(0, InStr(Schema_Name, "_") - 1)

        Else

            result = Schema_Name

        End If

        Return result

    End Function

#End Region


#Region "Personalização tabela dba.cnf_search"


    ''' <summary>
    ''' Fixed column-name text for the search-setting table, returned by read-only properties so
    ''' callers do not repeat the literals.
    ''' </summary>
    Public ReadOnly Property P_Search_Setting_Column_Name As String

        Get

            Return "column_name"

        End Get

    End Property

    Public ReadOnly Property P_Search_Setting_Column_Friend As String

        Get

            Return "column_friend"

        End Get

    End Property

    Public ReadOnly Property P_Search_Setting_Alignment As String

        Get

            Return "alignment"

        End Get

    End Property

    ''' <summary>
    ''' Returned as a ready SQL list of quoted literals, so it can be placed directly inside NOT IN(
    ''' ), as Get_Search_Setting_Split_Values_Table_Name does.
    ''' </summary>
    Public ReadOnly Property P_Search_Setting_Ignored_Columns_Name As String

        Get

            Return "'padrao','sistema','dt_cadastro','id_usuario','ds_usuario','data_hora_usuario','imagem_situacao','imagem_posicao','imagem_clima','imagem_grupo','imagem_key'"

        End Get

    End Property


    ''' <summary>
    ''' Return values of a colum as a split
    ''' </summary>
    ''' <param name="Table_Name">Table name, required</param>
    ''' <param name="Column_Name">Colummn name, required</param>
    ''' <param name="Ignored_Columns">Exclude the ignored columns, optional, default false</param>
    ''' <returns>String</returns>
    Public Function Get_Search_Setting_Split_Values_Table_Name(ByVal Table_Name As String, ByVal Column_Name As String, Optional ByVal Ignored_Columns As Boolean = False, _
                                        Optional ByVal Schema_Name As String = "") As String

        ' Builds a comma list of one column's values from search_setting, in ascending `order`. It
        ' is empty when there are no rows or on error.
        Dim Result As String = ""
        Dim Query As String = ""
        Dim Adodb_Recordset As New ADODB.Recordset

        Try

            If Schema_Name.Trim.Length = 0 Then

                Schema_Name = Clas_MySQL.MySql_Schema_Name

            End If

            ' search_setting is always read from the default schema Clas_MySQL.MySql_Schema_Name.
            ' Schema_Name only filters the schema_name column, matching the full name or the part
            ' before its first underscore: "abc_01" matches rows for "abc_01" and for "abc". Left
            ' receives InStr minus 1, so a name without an underscore makes Left raise, and the
            ' Catch returns an empty string.
            Query = "SELECT `" & Column_Name.Replace("`", "") & "`" & _
                    "   FROM `" & Clas_MySQL.MySql_Schema_Name.Replace("`", "") & "`.`search_setting` WHERE `schema_name` IN('" & Clas_Main.Set_String_MySql(Schema_Name.Replace("`", ""), False) & "', '" & Clas_Main.Set_String_MySql(Left(Schema_Name, InStr(Schema_Name, "_", CompareMethod.Text) - 1).Replace("`", ""), False) & "')" & _
                    "   AND `table_name` = '" & Clas_Main.Set_String_MySql(Table_Name.Replace("`", ""), False) & "'" & _
                    IIf(Ignored_Columns, " AND `column_name` NOT IN(" & P_Search_Setting_Ignored_Columns_Name & ")", "") & _
                    " ORDER BY `order` ASC"

            If Clas_MySQL.Query_Consult(Query, Adodb_Recordset, True, True) Then

                With Adodb_Recordset

                    If .State = ADODB.ObjectStateEnum.adStateOpen Then

                        If .RecordCount > 0 Then

                            While Not .EOF

                                ' The field is looked up by Column_Name as given, while the SELECT
                                ' strips its backticks. A null adds an empty piece, and once the
                                ' list holds text that piece still brings a comma, so values "a",
                                ' null, "b" give "a,,b".
                                Result = Result & IIf(Result.Trim.Length > 0, ",", "") & IIf(IsDBNull(.Fields(Column_Name).Value), "", .Fields(Column_Name).Value)
                                .MoveNext()

                            End While

                        End If

                        .Close()

                    End If

                End With

            End If

            Return Result

        Catch ex As Exception

            Return ""

        Finally

            Adodb_Recordset = Nothing

        End Try

    End Function


#End Region


#Region "Personalização tabela dba.cnf_user_search_filter"


    ''' <summary>
    ''' Saving the value index combobox user in the cnf_search_table dba
    ''' </summary>
    ''' <param name="Owner_Name">Owner_Name Object Name</param>
    ''' <param name="Table_Name">Table_Name Table name of object</param>
    ''' <param name="Index">Index  index selected</param>
    Public Sub Save_Cnf_User_Search_Filter(ByVal Owner_Name As Form, ByVal Table_Name As String, ByVal Index As Integer)

        Dim Criterio As String = String.Empty
        Dim Dba_Local_ID As Double = 0
        Dim Query As String = String.Empty

        Try

            'Validar o Existente
            Criterio = "`id_user` = " & Clas_Main.Usuario.Id & " AND `fr_name` = '" & Clas_Main.Set_String_MySql(Clas_Main.Crypt(Owner_Name.Name), True) & _
                       "' AND `ob_name` = '" & Clas_Main.Set_String_MySql(Clas_Main.Crypt(Table_Name.Replace("`", "")), True) & "'"

            ' Looks for the user's existing row for this form and table in the BD_Falcon schema.
            ' The form's Name and the table name each pass through Clas_Main.Crypt, so rows match
            ' on the Crypt output rather than the plain names. Show_Erros is False, and the
            ' default 0 stands for "not found".
            Dba_Local_ID = Get_Value_Field_Table("`id`", "`cnf_user_search_filter`", Criterio, 0, Clas_Main.Integracao.BD_Falcon, False)

            'Montar a Query
            Query = IIf(Dba_Local_ID > 0, "UPDATE ", "INSERT INTO ") & "`" & Clas_Main.Integracao.BD_Falcon.Replace("`", "") & "`.`cnf_user_search_filter` SET " & _
                    "  `id_user` = " & Clas_Main.Usuario.Id & _
                    ", `ds_user` = '" & Clas_Main.Set_String_MySql(Clas_Main.Usuario.Name, False) & "'" & _
                    ", `fr_name` = '" & Clas_Main.Set_String_MySql(Clas_Main.Crypt(Owner_Name.Name), True) & "'" & _
                    ", `ob_name` = '" & Clas_Main.Set_String_MySql(Clas_Main.Crypt(Table_Name.Replace("`", "")), True) & "'" & _
                    ", `fl_user` = " & Index & _
                    ", `ativo` = 1" & _
                    Mod_Head.Set_User_Table_Name("", "") & _
                    IIf(Dba_Local_ID > 0, " WHERE `id` = " & Dba_Local_ID, "")

            ' The single statement runs between START TRANSACTION and COMMIT. An error here or
            ' while building the query is recorded and the transaction rolled back; the choice is
            ' then not saved and the user is not told.
            Clas_MySQL.Adodb_Connection.Execute("START TRANSACTION")
            ' The statement is UPDATE ... SET ... WHERE `id` when a row was found, and otherwise
            ' INSERT INTO ... SET with no WHERE, which MySQL runs as an insert using column
            ' assignments. The text from Mod_Head.Set_User_Table_Name is appended to the SET list
            ' in both cases.
            Clas_MySQL.Adodb_Connection.Execute(Query)
            Clas_MySQL.Adodb_Connection.Execute("COMMIT")

        Catch ex As Exception

            Clas_MySQL.Execute("ROLLBACK", False, False)
            ' Record_Errors gets the message and the query text built so far, which is still empty
            ' when the failure came before the query was assembled.
            Clas_MySQL.Record_Errors("Erro ao gravar o filtro de pesquisa: " & ex.Message, Query)

        End Try

    End Sub

    ''' <summary>
    ''' Seeking the value index combobox user in the cnf_search_table dba
    ''' </summary>
    ''' <param name="Owner_Name">Owner_Name Object Name</param>
    ''' <param name="Table_Name">Table_Name Table name of object</param>
    Public Function Get_Index_Cnf_User_Search_Filter(ByVal Owner_Name As Form, ByVal Table_Name As String) As Integer

        ' Uses the same criterion as Save_Cnf_User_Search_Filter, so both must keep the same Crypt
        ' and Set_String_MySql calls for the saved row to be found. When no row exists or the
        ' lookup fails, the default -1 comes back; a stored fl_user is converted to Integer on
        ' return.
        Return Get_Value_Field_Table("`fl_user`", "`cnf_user_search_filter`", "`id_user` = " & Clas_Main.Usuario.Id & _
                                    " AND `fr_name` = '" & Clas_Main.Set_String_MySql(Clas_Main.Crypt(Owner_Name.Name), True) & _
                                    "' AND `ob_name` = '" & Clas_Main.Set_String_MySql(Clas_Main.Crypt(Table_Name.Replace("`", "")), True) & "'", -1, Clas_Main.Integracao.BD_Falcon, False)

    End Function


#End Region


End Module
