''' <summary>
''' Checks the .NET Framework presence tests and the ODBC path of Clas_Oracle. The runtime test
''' removes the v4 Install registry value and puts a script named xdg-open first on PATH; the script
''' writes its argument to a file, which shows whether the prompt opened the download address. PATH
''' and the registry value are restored afterwards. The ODBC test points the oracle.* settings at a
''' local database reached through an ODBC driver, then connects, queries, updates and disconnects.
''' </summary>
Public Class Runtime_And_Oracle_Tests

    <Fact>
    Public Sub DotNet_Checks_Read_Installer_Keys_And_Open_Download_Page_When_Missing()
        ' The registry values are present here, so both checks pass without prompting when called
        ' with False.
        Assert.True(Is_DotNet35_Installed(False))
        Assert.True(Is_DotNet4_Installed(False))
        ' A fake opener on PATH records the address that Wscript.Shell's stand-in hands on.
        Dim Bin = IO.Path.Combine(IO.Path.GetTempPath(), "fx_opener")
        IO.Directory.CreateDirectory(Bin)
        Dim Opened = IO.Path.Combine(Bin, "opened")
        IO.File.Delete(Opened)
        ' The script writes its first argument to the file Opened, so that file exists only if
        ' something asked to open an address.
        IO.File.WriteAllText(IO.Path.Combine(Bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & Opened & """" & vbLf)
        ' The script must be executable to be run from PATH.
        Diagnostics.Process.Start("chmod", "+x " & IO.Path.Combine(Bin, "xdg-open")).WaitForExit()
        Dim Path = Environment.GetEnvironmentVariable("PATH")
        Dim Key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\v4.0\Client", True)
        ' Key is opened writable so the Install value can be deleted here and put back as DWORD 1
        ' in Finally.
        Key.DeleteValue("Install")
        Try
            ' Prepended with ":", the script directory is searched before any system opener.
            Environment.SetEnvironmentVariable("PATH", Bin & ":" & Path)
            Assert.False(Is_DotNet4_Installed(False))
            ' With the default prompt, one dialog is shown, and answering No opens nothing.
            Assert.Single(Close_Dialogs(Sub() Assert.False(Is_DotNet4_Installed()), Answer:="No"))
            Assert.False(IO.File.Exists(Opened))
            Assert.Single(Close_Dialogs(Sub() Assert.False(Is_DotNet4_Installed()), Answer:="Yes"))
            ' The opener runs in its own process, so the file is polled for up to 50 × 100 ms,
            ' which is five seconds.
            For I = 1 To 50
                If IO.File.Exists(Opened) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            ' This download address is what the Yes answer passes to the opener.
            Assert.Equal("https://www.microsoft.com/pt-br/download/details.aspx?id=30653", IO.File.ReadAllText(Opened).Trim)
        Finally
            Environment.SetEnvironmentVariable("PATH", Path)
            Key.SetValue("Install", 1, Microsoft.Win32.RegistryValueKind.DWord)
        End Try
    End Sub

    <Fact>
    Public Sub Oracle_Integration_Reaches_The_Odbc_Data_Source_Named_In_Settings()
        ' No Oracle server can be had here: the ODBC driver that oracle.driver names is Debian's
        ' MariaDB Connector/ODBC, registered in unixODBC, reaching this machine's MariaDB.
        Connect_Test()
        Run_Sql("DROP DATABASE IF EXISTS `fxo_ora`", "CREATE DATABASE `fxo_ora`",
                "CREATE TABLE `fxo_ora`.`medidor` (`id` int PRIMARY KEY, `leitura` int)", "INSERT INTO `fxo_ora`.`medidor` VALUES (1, 10), (2, 20)")
        Try
            ' The settings are written first, since Initialize_Conection_Oracle reads them into
            ' the shared fields checked below.
            Set_Config("oracle.driver", "String", "MariaDB Unicode")
            Set_Config("oracle.tns", "String", "127.0.0.1")
            Set_Config("oracle.user", "String", "root")
            Set_Config("oracle.pass", "String", "")
            Clas_Oracle.Initialize_Conection_Oracle()
            Assert.Equal("MariaDB Unicode|127.0.0.1|root", Clas_Oracle.Oracle_Driver & "|" & Clas_Oracle.Oracle_Tnsnames & "|" & Clas_Oracle.Oracle_User_Name)
            Assert.True(Clas_Oracle.Connect_Oracle(Clas_Oracle.Oracle_Driver, Clas_Oracle.Oracle_Tnsnames, Clas_Oracle.Oracle_User_Name, Clas_Oracle.Oracle_Password))

            Dim Rst As New ADODB.Recordset
            Assert.True(Clas_Oracle.Query_Consult_Oracle("SELECT `id`, `leitura` FROM `fxo_ora`.`medidor` ORDER BY `id` ", Rst, False, True))
            Assert.Equal(2, Rst.RecordCount)
            Assert.Equal(10, CInt(Rst.Fields("LEITURA").Value))
            ' A query made only of spaces is refused with False.
            Assert.False(Clas_Oracle.Query_Consult_Oracle("   ", New ADODB.Recordset))
            Assert.True(Clas_Oracle.Execute_Oracle("UPDATE `fxo_ora`.`medidor` SET `leitura` = 30 WHERE `id` = 2"))
            ' The update is read back through the main connection, so the change is visible
            ' outside the ODBC connection.
            Assert.Equal(30, CInt(Scalar("SELECT `leitura` FROM `fxo_ora`.`medidor` WHERE `id` = 2")))
            Assert.True(Clas_Oracle.Disconnect_Oracle())
            ' After Disconnect_Oracle, the shared connection reports itself closed.
            Assert.Equal(ADODB.ObjectStateEnum.adStateClosed, Clas_Oracle.Adodb_Connection_Oracle.State)

            ' The OLE DB provider branch has no provider here and fails with its message.
            Assert.Single(Close_Dialogs(Sub() Assert.False(Clas_Oracle.Connect_Oracle("OraOLEDB.Oracle", "xe", "u", "p"))))
        Finally
            ' Every setting whose name starts with "oracle." is removed along with the database.
            Run_Sql("DROP DATABASE `fxo_ora`", "DELETE FROM `configuracoes` WHERE `nome` LIKE 'oracle.%'")
        End Try
    End Sub

End Class
