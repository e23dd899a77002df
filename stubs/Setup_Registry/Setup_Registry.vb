' Stand-in for the installer that writes FalconSup's registry values on Windows: the connection
' settings (the error-log server's host among them), the MySQL ODBC driver entry that
' Get_MySql_Driver looks for, and this machine's .NET runtime under the keys the .NET installer
' writes.
' Usage: Setup_Registry <host> <port> <user> <password> <schema>

Module Setup_Registry

    Function Main(Args As String()) As Integer
        If Args.Length < 5 Then
            Console.Error.WriteLine("Usage: Setup_Registry <host> <port> <user> <password> <schema>")
            Return 1
        End If
        Const Key As String = "HKEY_CURRENT_USER\Software\CalvaBex\Falcon.NET"
        Registry.SetValue(Key, "MySqlHostName", Args(0))
        Registry.SetValue(Key, "MySqlPort", Args(1))
        Registry.SetValue(Key, "MySqlUserName", Args(2))
        Registry.SetValue(Key, "MySqlPassWord", Falcon_Sup.Clas_Main.Crypt(Args(3)))
        Registry.SetValue(Key, "MySqlSchemaName", Args(4))
        ' The error-log server stand-in (stubs/Error_Log) is loaded into the same server.
        Registry.SetValue(Key, "MySqlHostNameOnline", Args(0))
        Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\ODBC\ODBCINST.INI\ODBC Drivers", "MySQL ODBC 3.51 Driver", "Installed")
        Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\NET Framework Setup\NDP\v3.5", "Install", 1, RegistryValueKind.DWord)
        Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\NET Framework Setup\NDP\v4.0\Client", "Install", 1, RegistryValueKind.DWord)
        Return 0
    End Function

End Module
