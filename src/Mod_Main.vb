''' <summary>
''' The start: loads the connection settings, connects, fills the logged user and the integration
''' schema names, checks the executable's version and runs the main window.
''' </summary>
Public Module Mod_Main

    Public Sub Main()
        Application.EnableVisualStyles()
        If Not Connect_Database() Then
            MessageBox.Show("Não foi possível conectar ao banco de dados " & Clas_MySQL.MySql_Host_Name & ":" & Clas_MySQL.MySql_Port_Number & ".", Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If Not Validate_Version_Executable() Then
            MessageBox.Show(Message_Finish_Application, Default_MessageBox_System, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Application.Run(New Frm_Principal)
        End If
        Finish_Operations()
        Disconnect()
    End Sub

    ''' <summary>
    ''' Connects with the settings of the registry and loads what the screens read: the logged user,
    ''' the tables prefix, the error-log host, the company, the system name and the integration
    ''' schema names of `configuracoes`.
    ''' </summary>
    Public Function Connect_Database() As Boolean
        Set_Mysql_Parameters()
        Clas_MySQL.MySql_Schema_Name = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\CalvaBex\Falcon.NET", "MySqlSchemaName", "")
        If Not Connect(MySql_Host_Name, Val(MySql_Port_Number), MySql_Schema_Name, MySql_User_Name, MySql_PassWord) Then Return False
        Usuario.Login = MySql_User_Name
        Usuario.Name = MySql_User_Name
        Tables_Prefix = Get_Schema_Name_Prefix(MySql_Schema_Name)
        Dim Host_Online As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\CalvaBex\Falcon.NET", "MySqlHostNameOnline", "")
        If Host_Online.Length > 0 Then Mysql_Host_Name_Online = Host_Online
        Empresa.Id_Empresa = GetValorCampoTabela("`id_empresa`", "`empresa`", "", 0)
        Empresa.Sigla = GetValorCampoTabela("`sigla`", "`empresa`", "`id_empresa` = " & Empresa.Id_Empresa, "")
        Empresa.Razao_Social = GetValorCampoTabela("`razao_social`", "`empresa`", "`id_empresa` = " & Empresa.Id_Empresa, "")
        System_Name = My.Application.Info.ProductName
        Initialize_Schema_Name_Integration("configuracoes")
        ' The logged user's id is the `usuarios` row of the domain schema named as the login; 0 when
        ' there is none.
        Dim User_Command As New ADODB.Command With {.ActiveConnection = Adodb_Connection, .CommandText = "SELECT `id` FROM `" & Integracao.BD_Dominio.Replace("`", "") & "`.`usuarios` WHERE `nome` = ?"}
        Dim User_Recordset As ADODB.Recordset = User_Command.Execute(Nothing, New Object() {Usuario.Login})
        Usuario.Id = If(User_Recordset.State = ADODB.ObjectStateEnum.adStateOpen AndAlso User_Recordset.RecordCount > 0, User_Recordset.Fields("id").Value, 0)
        Usuario.Identify = Get_User_Identify()
        Return True
    End Function

End Module
