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
    ''' the company, the system name and the integration schema names of `configuracoes`.
    ''' </summary>
    Public Function Connect_Database() As Boolean
        Set_Mysql_Parameters()
        Clas_MySQL.MySql_Schema_Name = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\CalvaBex\Falcon.NET", "MySqlSchemaName", "")
        If Not Connect(MySql_Host_Name, Val(MySql_Port_Number), MySql_Schema_Name, MySql_User_Name, MySql_PassWord) Then Return False
        Usuario.Login = MySql_User_Name
        Usuario.Name = MySql_User_Name
        Usuario.Identify = Get_User_Identify()
        Empresa.Id_Empresa = GetValorCampoTabela("`id_empresa`", "`empresa`", "", 0)
        Empresa.Sigla = GetValorCampoTabela("`sigla`", "`empresa`", "`id_empresa` = " & Empresa.Id_Empresa, "")
        Empresa.Razao_Social = GetValorCampoTabela("`razao_social`", "`empresa`", "`id_empresa` = " & Empresa.Id_Empresa, "")
        System_Name = My.Application.Info.ProductName
        Initialize_Schema_Name_Integration("configuracoes")
        Return True
    End Function

End Module
