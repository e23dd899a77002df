Imports ADODB
Imports System.Runtime.InteropServices
Imports System.Security.AccessControl
Imports Microsoft.Win32

''' <summary>
''' Shared state and helpers used across the program: escaping and formatting values for MySQL
''' literals, registry, ODBC and network-adapter checks, WinForms list and tree helpers,
''' schema-version maintenance driven by a script file, and audit logging. Several queries here read
''' the shared Usuario, Empresa and Integracao values, so those must be filled before the queries
''' run. Initialize_Schema_Name_Integration fills Integracao, and Get_Id_System and
''' Update_Version_Database then rely on it for schema names.
''' </summary>
Public Class Clas_Main

#Region "Variáveis Globais"

    'Dados Usuário Logado
    Public Shared Usuario As Clas_User.Type_User
    ''' <summary>
    ''' Empresa.Id_Empresa is the filter of Get_Report_Header. Usuario supplies the id and login
    ''' written by GravaRastreamento, the id that starts Get_User_Identify, and the login tested for
    ''' the admin bypass in IsValid_Version_Executable.
    ''' </summary>
    Public Shared Empresa As Clas_User.Type_Company
    Public Shared Integracao As Clas_User.Type_Integration
    Public Shared Gps As Clas_Gps.Type_Gps

    ''' <summary>
    ''' Declares the uxtheme SetWindowTheme entry point for callers elsewhere; CharSet.Unicode
    ''' marshals both string arguments as UTF-16.
    ''' </summary>
    <DllImport("uxtheme.dll", EntryPoint:="SetWindowTheme", CharSet:=CharSet.Unicode)>
    Public Shared Function SetWindowTheme(hWnd As IntPtr, textSubAppName As String, textSubIdList As String) As Integer
    End Function

    Public Shared System_Name As String = String.Empty
    Public Shared Tables_Prefix As String = String.Empty
    ''' <summary>
    ''' Holds the admin password already passed through Crypt, computed once when the class is first
    ''' used. Because Crypt is its own inverse, a comparison against this value means applying Crypt
    ''' to the typed text first.
    ''' </summary>
    Public Shared Password_Admin As String = Clas_Main.Crypt("ADMIN_PASSWORD_PLACEHOLDER")
    Public Shared Id_System As Integer = 0
    Public Shared Default_DDD As String = String.Empty
    Public Shared Name_Company As String = String.Empty
    ''' <summary>
    ''' While True, IsValid_Version_Executable returns True without querying the stored executable
    ''' version.
    ''' </summary>
    Public Shared Process_Intialize As Boolean = False
    Public Shared Default_MessageBox_System As String = "Mensagem do Sistema"

#End Region

#Region "Funções do Sistema"

    ''' <summary>
    ''' Escapes a value for use inside a single-quoted MySQL literal; the caller supplies the
    ''' surrounding quotes. Backslashes are doubled before quotes are escaped, because otherwise the
    ''' backslash added in front of each quote would itself be doubled: O'Bri\en becomes O\'Bri\\en.
    ''' A Nothing value fails on the first method call, which is why callers in this class wrap
    ''' their arguments in If(x, "").
    ''' </summary>
    Public Shared Function Set_String_MySql(Value As String, Optional Trim As Boolean = False) As String
        If Trim Then
            Return Value.Trim.Replace("\", "\\").Replace("'", "\'")
        Else
            Return Value.Replace("\", "\\").Replace("'", "\'")
        End If

    End Function

    ''' <summary>
    ''' Produces a complete SQL value: the escaped text in quotes when Id is above zero, and the
    ''' bare keyword NULL otherwise. For example, (5, "abc") gives 'abc' and (0, "abc") gives NULL.
    ''' IIf evaluates both branches, so Value is trimmed and escaped even when NULL is returned, and
    ''' it must not be Nothing in either case.
    ''' </summary>
    Public Shared Function Set_String_MySql_Id(Id As Double, Value As String, Optional Trim As Boolean = False) As String
        If Trim Then
            Return IIf(Id > 0, "'" + Value.Trim.Replace("\", "\\").Replace("'", "\'") + "'", "NULL")
        Else
            Return IIf(Id > 0, "'" + Value.Replace("\", "\\").Replace("'", "\'") + "'", "NULL")
        End If
    End Function

    ''' <summary>
    ''' Turns the culture-formatted number into a MySQL numeric literal by dropping dots and then
    ''' turning commas into dots. This presumes the current culture writes the decimal part after a
    ''' comma: 1234.5 printed as "1234,5" becomes "1234.5".
    ''' </summary>
    Public Shared Function Set_Double_MySql(Value As Double) As String
        Return Convert.ToString(Value).Replace(".", "").Replace(",", ".")
    End Function

    ''' <summary>
    ''' Gives MySQL DATE or DATETIME text with a 24-hour clock (HH); the caller adds the quotes.
    ''' </summary>
    Public Shared Function Set_Date_MySql(Value As DateTime, Optional ByVal With_Hours As Boolean = False) As String
        If With_Hours Then
            Return Format(Value, "yyyy-MM-dd HH:mm:ss")
        Else
            Return Format(Value, "yyyy-MM-dd")
        End If
    End Function

    ''' <summary>
    ''' Reads the Install value of the framework setup key; a missing key or value compares unequal
    ''' to "1" and counts as not installed. With Show_Mensage set, the user is asked whether to open
    ''' the download page through Wscript.Shell before False is returned. Answering No just returns
    ''' False.
    ''' </summary>
    Public Shared Function Is_DotNet35_Installed(Optional Show_Mensage As Boolean = True) As Boolean
        If (My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\NET Framework Setup\NDP\v3.5", "Install", "") = "1") Then
            Return True
        Else
            If Show_Mensage Then
                If (MsgBox("O Microsoft .NET Framework 3.5, necessário para a execução deste programa, não está instalado." + ControlChars.CrLf + ControlChars.CrLf + "Deseja visitar a página de download do Microsoft .NET Framework 3.5 agora?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) = MsgBoxResult.Yes) Then
                    Dim WSH = CreateObject("Wscript.Shell")
                    WSH.Run("http://www.microsoft.com/downloads/details.aspx?FamilyID=333325fd-ae52-4e35-b531-508d977d32a6&displaylang=pt-br")
                End If
            End If
            Return False
        End If
    End Function

    ''' <summary>
    ''' Follows the same pattern as Is_DotNet35_Installed but tests the Install value under the v4.0
    ''' Client setup key. The message text names its own version and has no effect on the result.
    ''' </summary>
    Public Shared Function Is_DotNet4_Installed(Optional Show_Mensage As Boolean = True) As Boolean
        If (My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\NET Framework Setup\NDP\v4.0\Client", "Install", "") = "1") Then
            Return True
        Else
            If Show_Mensage Then
                If (MsgBox("O Microsoft .NET Framework 4.5, necessário para a execução deste programa, não está instalado." + ControlChars.CrLf + ControlChars.CrLf + "Deseja visitar a página de download do Microsoft .NET Framework 4.5 agora?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) = MsgBoxResult.Yes) Then
                    Dim WSH = CreateObject("Wscript.Shell")
                    WSH.Run("https://www.microsoft.com/pt-br/download/details.aspx?id=30653")
                End If
            End If
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies host, user, password and port from four values under one current-user registry key
    ''' into the shared Clas_MySQL settings, so it has to run before those settings are used. The
    ''' password is stored in transformed form, and Crypt, being its own inverse, restores it.
    ''' Missing values under an existing key come back as the empty default.
    ''' </summary>
    Public Shared Sub Set_Mysql_Parameters()
        Clas_MySQL.MySql_Host_Name = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\CalvaBex\Falcon.NET", "MySqlHostName", "")
        Clas_MySQL.MySql_User_Name = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\CalvaBex\Falcon.NET", "MySqlUserName", "")
        Clas_MySQL.MySql_PassWord = Clas_Main.Crypt(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\CalvaBex\Falcon.NET", "MySqlPassWord", ""))
        Clas_MySQL.MySql_Port_Number = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\CalvaBex\Falcon.NET", "MySqlPort", "")
    End Sub

    ''' <summary>
    ''' Scans the installed ODBC driver names for the first one that contains "mysql odbc" (ignoring
    ''' case) and has a major version of 3 or higher. It returns that name as a connection-string
    ''' fragment "Driver={name}", or an empty string when no name qualifies.
    ''' </summary>
    Public Shared Function Get_MySql_Driver() As String
        Dim Driver As String = String.Empty
        Dim Version As String = String.Empty
        Dim Verion_Number As Integer = 0
        Dim Has_Driver As Boolean = False

        Dim Localkey As RegistryKey = Nothing
        ' The key is opened with read rights only. Its value names are the installed driver names,
        ' so the key can be closed before the loop.
        Localkey = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\ODBC\ODBCINST.INI\ODBC Drivers", RegistryKeyPermissionCheck.Default, RegistryRights.ExecuteKey)
        Dim ValueNames As String() = Localkey.GetValueNames
        Localkey.Close()
        For Each NameOfValue In ValueNames
            If NameOfValue.ToLower.Contains("mysql odbc") = True Then
                Driver = NameOfValue
                Version = Mod_Head.Numeric_Only(Driver)
                If IsNumeric(Version) Then
                    ' The major version is the first character of what Mod_Head.Numeric_Only
                    ' returns for the name. For example, a result of "51" gives 5 and accepts the
                    ' driver, while "25" gives 2 and the scan moves on to the next name.
                    Verion_Number = Convert.ToInt16(Version.Substring(0, 1))
                    If Verion_Number >= 3 Then
                        Has_Driver = True
                        Exit For
                    End If
                End If
            End If
        Next

        ' Has_Driver alone decides the outcome. Driver may still hold the last rejected name, but
        ' it is discarded unless some name passed the version test.
        If Has_Driver Then
            If Not (Driver Is Nothing) Then
                If Driver.Trim.Length > 0 Then
                    Driver = "Driver={" + Driver + "}"
                Else
                    Driver = String.Empty
                End If
            Else
                Driver = String.Empty
            End If
        Else
            Driver = String.Empty
        End If

        Return Driver
    End Function

    ''' <summary>
    ''' Lists each adapter that is up and reports a physical address, in the order
    ''' GetAllNetworkInterfaces returns them. Each entry has the form "[xx:xx:xx:xx:xx:xx] " with a
    ''' trailing space, so two adapters give "[00:11:22:33:44:55] [66:77:88:99:AA:BB] ". With no
    ''' such adapter the result is an empty string. GravaRastreamento stores this text, and
    ''' Get_User_Identify keeps only its first entry.
    ''' </summary>
    Public Shared Function Get_Mac_Address() As String
        Dim Interfaces As Net.NetworkInformation.NetworkInterface() = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
        Dim Mac_Address As String = String.Empty

        For Each NETWORK_INTERFACE As Net.NetworkInformation.NetworkInterface In Interfaces

            With NETWORK_INTERFACE
                If .OperationalStatus = Net.NetworkInformation.OperationalStatus.Up And .GetPhysicalAddress.ToString.Length > 0 Then
                    Mac_Address += "[" & Format_Mac_Address(.GetPhysicalAddress.ToString) & "] "
                End If
            End With

        Next

        Return Mac_Address
    End Function

    ''' <summary>
    ''' Inserts colons between the byte pairs of the 12-digit string that PhysicalAddress.ToString
    ''' produces: "001122AABBCC" becomes "00:11:22:AA:BB:CC". Shorter input is returned unchanged,
    ''' and longer input is cut to its first 12 characters.
    ''' </summary>
    Private Shared Function Format_Mac_Address(Mac_Address As String) As String
        If Not Mac_Address.Trim.Length < 12 Then
            Return Mac_Address.Substring(0, 2) + ":" + Mac_Address.Substring(2, 2) + ":" + Mac_Address.Substring(4, 2) + ":" + Mac_Address.Substring(6, 2) + ":" + Mac_Address.Substring(8, 2) + ":" + Mac_Address.Substring(10, 2)
        Else
            Return Mac_Address
        End If
    End Function

    ''' <summary>
    ''' Builds an identifier of the form "&lt;user id&gt;_&lt;yyyyMMddHHmmss&gt;_&lt;mac&gt;".
    ''' Splitting on "]" leaves the first adapter entry, still carrying its opening bracket, in
    ''' mac_Ad(0). That entry goes through Mod_Head.Remove_Character_Special, and then spaces are
    ''' removed and the result is lower-cased.
    ''' </summary>
    Public Shared Function Get_User_Identify() As String
        Dim mac_Ad() As String = Split(Get_Mac_Address(), "]")
        Return Usuario.Id & "_" & Format(Now, "yyyyMMddHHmmss") & "_" & Mod_Head.Remove_Character_Special(mac_Ad(0)).Replace(" ", "").ToLower
    End Function

    ''' <summary>
    ''' Toggles the high bit of each character's ANSI code: codes below 128 gain 128 and codes above
    ''' 128 lose 128, so "A" (65) becomes Chr(193) and Chr(193) turns back into "A". For codes other
    ''' than 128, applying it twice restores the text. That is why the same routine both produces
    ''' stored values and reads them back, as in Set_Mysql_Parameters and Update_Version_Database.
    ''' </summary>
    Public Shared Function Crypt(Texto As String) As String

        'VARIAVEIS LOCAIS
        Dim intI As Integer = 0
        Dim StrASCII As String = ""
        Dim intTamanho As Integer = 0

        intTamanho = Len(Texto)

        For intI = 1 To intTamanho
            If Asc(Mid(Texto, intI, 1)) < 128 Then
                StrASCII = CStr(Asc(Mid(Texto, intI, 1)) + 128)
            Else
                If Asc(Mid(Texto, intI, 1)) > 128 Then
                    StrASCII = CStr(Asc(Mid(Texto, intI, 1)) - 128)
                End If
            End If

            ' Used as a statement, Mid$ overwrites one character of Texto in place without
            ' changing its length; Texto is ByVal, so only the local copy changes.
            Mid$(Texto, intI, 1) = Chr(CInt(StrASCII))
        Next

        Crypt = Texto
    End Function

    ''' <summary>
    ''' Places Current_Form so that its centre matches the owner's centre. With the owner at Left
    ''' 100 and Width 800 and the form 400 wide, Left becomes 400 - 200 + 100 = 300; Top is computed
    ''' the same way from the heights. On Error Resume Next lets a failing assignment, such as one
    ''' against a missing owner, pass silently.
    ''' </summary>
    Public Shared Sub Center_Form_By_Owner(ByRef Current_Form As Form, ByRef Owner_Form As Form)
        On Error Resume Next
        'Centra formulário em relação ao formulário que o chamou
        With Current_Form
            .Left = (Owner_Form.Width / 2) - (.Width / 2) + Owner_Form.Left
            .Top = (Owner_Form.Height / 2) - (.Height / 2) + Owner_Form.Top
        End With

    End Sub

    ''' <summary>
    ''' Returns the current company's identity fields plus three constant text columns that carry
    ''' the report title, subtitle and form name, so a report can bind all its header data from one
    ''' source. The result is Nothing when the query fails, the recordset is not open, or no company
    ''' row matches Empresa.Id_Empresa. A returned recordset is still open and belongs to the
    ''' caller.
    ''' </summary>
    Public Shared Function Get_Report_Header(Report_Name As String, Sub_Title As String, Optional Name_Form As String = "") As Recordset
        Dim strSQL As String = String.Empty
        Dim rstHeader As New Recordset

        strSQL = "SELECT `id_empresa`, `sigla`, `razao_social`, `nome_abreviado`" & ControlChars.NewLine & _
                 ", `cnpj`, `inscricao_estadual`, `inscricao_municipal`" & ControlChars.NewLine & _
                 ", `endereco`, `numero`, `complemento`, `cod_cidade`, `cidade`, `bairro`, `cod_uf`, `uf`, `cep`" & ControlChars.NewLine & _
                 ", `fone`, `fax`, `endereco_web`" & ControlChars.NewLine & _
                 ", `logotipo`, `logotipo_vertical`" & ControlChars.NewLine & _
                 ", '" & Set_String_MySql(If(Report_Name, "")) & "' `titulo_relatorio`" & ControlChars.NewLine & _
                 ", '" & Set_String_MySql(If(Sub_Title, "")) & "' `subtitulo_relatorio`" & ControlChars.NewLine & _
                 ", '" & Set_String_MySql(If(Name_Form, "")) & "' `tela`" & ControlChars.NewLine & _
                 "FROM `empresa` " & ControlChars.NewLine & _
                 "WHERE `id_empresa` = " & Empresa.Id_Empresa

        If Clas_MySQL.Query_Consult(strSQL, rstHeader, True, True) Then
            With rstHeader
                If .State = ObjectStateEnum.adStateOpen Then
                    If rstHeader.RecordCount > 0 Then
                        Return rstHeader
                    Else
                        Return Nothing
                    End If
                Else
                    Return Nothing
                End If
            End With
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Looks up the `sistemas` row whose prefixo_tabelas equals Table_Prefix, in the schema named
    ''' by Integracao.BD_Dominio, so Initialize_Schema_Name_Integration must have filled that name
    ''' first. Returns the id, or 0 when no row matches, the id is NULL, the query fails or any
    ''' exception is raised.
    ''' </summary>
    Public Shared Function Get_Id_System(Table_Prefix As String) As Integer
        Dim Id_Sistema As Integer = 0
        Dim rst As New Recordset

        Try

            ' Backticks are removed from the schema name because the name is placed between
            ' backtick quotes.
            If Clas_MySQL.Query_Consult("SELECT `id` FROM `" & Integracao.BD_Dominio.Replace("`", "") & "`.`sistemas` " & _
                        "WHERE `prefixo_tabelas` = '" & Set_String_MySql(If(Table_Prefix, "")) & "' ", rst, True, True) Then
                With rst
                    If .State = ObjectStateEnum.adStateOpen Then
                        If rst.RecordCount > 0 Then
                            Id_Sistema = IIf(IsDBNull(.Fields("id").Value) = True, 0, .Fields("id").Value)
                        End If
                        .Close()
                    End If
                End With
            End If

            Return Id_Sistema

        Catch ex As Exception
            Return 0
        Finally
            rst = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Computes the straight-line distance between two planar points, rounded to two decimals with
    ''' Math.Round's default round-half-to-even rule: (0,0) to (3,4) gives 5. The result is in
    ''' whatever unit the coordinates use.
    ''' </summary>
    Public Shared Function Calc_Meters_XY(No_X_1 As Double, No_Y_1 As Double, No_X_2 As Double, No_Y_2 As Double) As Double

        Return Math.Round(Math.Sqrt((Math.Pow(No_X_2 - No_X_1, 2) + Math.Pow(No_Y_2 - No_Y_1, 2))), 2)

    End Function

    ''' <summary>
    ''' OfType(Of ListViewItem) gives a typed sequence over the item collection so each item's
    ''' Checked flag can be set; the unchecking version below mirrors this.
    ''' </summary>
    Public Shared Sub Check_All_ListViewItens(ByRef ListView_Owner As ListView)
        Dim Listview_List As IEnumerable(Of ListViewItem) = ListView_Owner.Items.OfType(Of ListViewItem)()
        For Each Item As ListViewItem In Listview_List
            Item.Checked = True
        Next
    End Sub

    Public Shared Sub Un_Check_All_ListViewItens(ByRef ListView_Owner As ListView)
        Dim Listview_List As IEnumerable(Of ListViewItem) = ListView_Owner.Items.OfType(Of ListViewItem)()
        For Each Item As ListViewItem In Listview_List
            Item.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Sets the check state by index through SetItemChecked; an empty list leaves the loop unrun.
    ''' </summary>
    Public Shared Sub Check_All_ListBoxItens(ByRef ListBox_Owner As CheckedListBox)
        For index As Integer = 0 To ListBox_Owner.Items.Count - 1
            ListBox_Owner.SetItemChecked(index, True)
        Next
    End Sub

    Public Shared Sub Un_Check_All_ListBoxItens(ByRef ListBox_Owner As CheckedListBox)
        For index As Integer = 0 To ListBox_Owner.Items.Count - 1
            ListBox_Owner.SetItemChecked(index, False)
        Next
    End Sub

    ''' <summary>
    ''' Intended as a TreeView AfterCheck handler that keeps parents and children consistent.
    ''' Checking a node checks its parent, while unchecking a node unchecks the parent only when no
    ''' sibling is still checked. Example: parent P has checked children A and B; unchecking A
    ''' leaves P checked because B still is, and then unchecking B clears P. When wired as the
    ''' handler, a parent change made in code raises AfterCheck again with Action Unknown, so the
    ''' rule climbs toward the root.
    ''' </summary>
    Public Shared Sub TreeView_AfterCheck(ByRef sender As Object, ByVal e As TreeViewEventArgs)
        If e.Node.Parent Is Nothing = False Then
            If e.Node.Checked = False Then
                If Find_Only_Node_Child_Check(e.Node.Parent) = False Then
                    e.Node.Parent.Checked = e.Node.Checked
                End If
            Else
                e.Node.Parent.Checked = e.Node.Checked
            End If
        End If

        ' The code only executes if the user caused the checked state to change.
        If e.Action <> TreeViewAction.Unknown Then

            ' Pushes the new state down to all descendants. The AfterCheck events raised for those
            ' children carry Action Unknown, so they do not cascade again, but they do apply the
            ' parent rule above, which leaves the clicked node's state as it is.
            If e.Node.Nodes.Count > 0 Then
                '  Đảm bảo rằng tất cả các nút con đều được kiểm tra.
                Check_All_Node_Child(e.Node, e.Node.Checked)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Sets a whole tree to CheckState. Root nodes without children are set directly. For roots
    ''' with children, only the descendants are set here through Check_All_Node_Child; the root's
    ''' own box follows only if a handler such as TreeView_AfterCheck passes child changes upward.
    ''' </summary>
    Public Shared Sub Check_Uncheck_All_Node_TreeView(ByRef TreeView_Owner As TreeView, ByVal CheckState As Boolean)

        For Each treeParent As TreeNode In TreeView_Owner.Nodes

            If treeParent.Parent Is Nothing = False Then
                treeParent.Parent.Checked = CheckState
            End If

            If treeParent.Nodes.Count > 0 Then
                '  Đảm bảo rằng tất cả các nút con đều được kiểm tra.
                Check_All_Node_Child(treeParent, CheckState)
            Else
                treeParent.Checked = CheckState
            End If
        Next

    End Sub

    ''' <summary>
    ''' Walks the tree depth-first, setting each child before visiting its own subtree, so
    ''' everything under Node ends up in CheckState while Node itself is left unchanged.
    ''' </summary>
    Private Shared Sub Check_All_Node_Child(ByRef Node As TreeNode, ByVal CheckState As Boolean)
        For Each childNode As TreeNode In Node.Nodes
            childNode.Checked = CheckState
            If childNode.Nodes.Count > 0 Then
                ' Đảm bảo rằng tất cả các nút con đều được kiểm tra.
                Check_All_Node_Child(childNode, CheckState)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True as soon as one direct child is checked. Grandchildren are not examined, and a
    ''' node with no children gives False.
    ''' </summary>
    Private Shared Function Find_Only_Node_Child_Check(Node As TreeNode) As Boolean
        Dim bl_Return As Boolean = False

        For Each childNode As TreeNode In Node.Nodes
            If childNode.Checked = True Then
                bl_Return = True
                Exit For
            End If
        Next

        Return bl_Return
    End Function

#End Region

#Region "Versão e Alteração Banco de Dados"


    ''' <summary>
    ''' Fixed message text announcing that the outdated executable will be closed.
    ''' </summary>
    Public Shared ReadOnly Property Message_Finish_Application As String
        Get
            Return "A Versão do sistema está desatualizada, e será encerrado!"
        End Get
    End Property

    ' Faz a validação encima do aplicativo
    Public Shared Function IsValid_Version_Executable() As Boolean
        Dim Is_Ok As Boolean = True
        ' The stored-version check is skipped during initialization and for the admin login, which
        ' is compared ignoring case; every other user gets the result of
        ' Validate_Version_Executable.
        If Not Process_Intialize Then
            If Not Usuario.Login.ToLower = "admin" Then
                Is_Ok = Validate_Version_Executable()
            End If
        End If
        Return Is_Ok
    End Function

    ' Faz a validação ao iniciar o aplicativo
    Public Shared Function Validate_Version_Executable(Optional Shema_Name As String = "") As Boolean
        ' Compares the executable version stored in the configuracoes table with
        ' Application.ProductVersion, after removing commas from both and converting them to
        ' integers. A newer stored version blocks this machine with an error box and returns
        ' False. An older stored version is overwritten with this machine's version, so the
        ' highest executable seen becomes the new minimum. Equal versions, or no stored version
        ' (which is then written), return True. Example: stored "3,1" gives 31 and local "3,0"
        ' gives 30, so 31 > 30 blocks.
        Dim Versao_Executavel As String = String.Empty
        Dim Result As Boolean = False

        ' Faz a leitura da tabela de configurações com nome prefixado com tablePrefix. Ao iniciar o formPrincipal, a tablePrefix já foi carregada.
        Versao_Executavel = CType(Clas_MySQL.Get_Config("sistema.versaoExecutavel", "", Shema_Name, "configuracoes"), String)
        If Versao_Executavel.Trim.Length > 0 Then
            If CInt(Versao_Executavel.Replace(",", "")) > CInt(Application.ProductVersion.Replace(",", "")) Then
                MessageBox.Show("A versão mais recente utilizada na base de dados é " & Versao_Executavel & ", a versão utilizada nesta máquina é " & Application.ProductVersion & "." & _
                                ControlChars.NewLine & ControlChars.NewLine & _
                                "Atualize o sistema antes de continuar.", "Versão Incorreta!!!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Result = False
            ElseIf CInt(Versao_Executavel.Replace(",", "")) < CInt(Application.ProductVersion.Replace(",", "")) Then
                'Atualiza a nova versão
                Clas_MySQL.Set_Config("sistema.versaoExecutavel", "String", Application.ProductVersion, "0", "Versão do Executável", 0, "", "")
                Result = True
            Else
                Result = True
            End If

        Else
            'Se a versão não estiver gravada, grava a versão atual
            Clas_MySQL.Set_Config("sistema.versaoExecutavel", "String", Application.ProductVersion, "0", "Versão do Executável", 0, "", "")
            Result = True
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Applies the pending blocks of a SQL script. A block starts with a line "--- BEG #n" and ends
    ''' with "--- END"; its lines are collected only when n is above the stored setting
    ''' sistema.versaoBancoDados, and after each successful block that setting becomes n. Blocks
    ''' must therefore appear in ascending order. With the stored version at 12 and blocks 11, 12,
    ''' 13 and 14, the first two are skipped, 13 runs and is recorded, and then 14 is compared with
    ''' 13 and runs. Returns True only when at least one block ran and none failed.
    ''' </summary>
    Public Shared Function Update_Version_Database(File As String, DataBase As String, Optional Cryptograph As Boolean = False) As Boolean

        Dim Retorno As Boolean = False
        Dim objArquivo As IO.StreamReader = Nothing
        Dim strArquivo As String = String.Empty
        Dim strLinha As String = String.Empty
        Dim strToken_Begin As String = String.Empty
        Dim strToken_End As String = String.Empty
        Dim strComando_SQL As String = String.Empty
        Dim IsEvent_Scheduler_On As Boolean = False
        Dim strToken_Arquivamento_Eletronico As String = String.Empty
        Dim strToken_Medicao As String = String.Empty
        Dim strSistemaVersaoBancoDados As String = String.Empty
        Dim intVersao_Script As Integer = 0

        Try

            ' The script name is resolved relative to the executable's folder, not the working
            ' directory.
            strArquivo = My.Application.Info.DirectoryPath & "\" & File
            strToken_Begin = "--- BEG #"
            strToken_End = "--- END"
            strToken_Arquivamento_Eletronico = "{arquivamento_eletronico}"
            strToken_Medicao = "{medicao}"
            ' Read once before the loop. When the server's event scheduler is on, each block is
            ' wrapped as a one-shot event instead of being run directly.
            IsEvent_Scheduler_On = Clas_MySQL.Get_Status_Event_Scheduler

            'Verifica Última versão do Banco de Dados antes de iniciar a atualização
            strSistemaVersaoBancoDados = Clas_MySQL.Get_Config("sistema.versaoBancoDados", "", "", "configuracoes")
            'Banco de Dados não foi encontrado, atribui o valor 0 e cria a constante no banco de dados
            If strSistemaVersaoBancoDados = "" Then
                ' A missing setting is created as 0, so each numbered block above zero counts as
                ' pending.
                strSistemaVersaoBancoDados = "0"
                Clas_MySQL.Set_Config("sistema.versaoBancoDados", "Número Inteiro", 0, 0, "Última atualização do banco de dados", 0, "", "")
            End If

            'Faz as alterações no banco de dados, conforme o arquivo script com comandos SQL
            If IO.File.Exists(strArquivo) Then
                ' Encoding.Default decodes the file with the system ANSI code page.
                objArquivo = New IO.StreamReader(strArquivo, System.Text.Encoding.Default)

                Do While objArquivo.Peek() >= 0
                    strLinha = objArquivo.ReadLine

                    ' Blank lines are skipped before transformation, so they neither end nor alter
                    ' a block.
                    If Not strLinha.Trim.Length > 0 Then
                        GoTo Next_Loop
                    End If

                    ' Transformation happens before token matching, so in an encoded script the
                    ' BEG and END markers are encoded too.
                    If Cryptograph Then
                        strLinha = Crypt(strLinha)
                    End If

                    ' Markers are matched ignoring case against the trimmed line. The block
                    ' number, however, is read from the untrimmed line after the marker length, so
                    ' a BEG line must start in its first column, and a number CInt cannot read
                    ' ends the run through the outer Catch. Lines before the first BEG carry
                    ' version 0 and are not pending while the stored version is 0 or above.
                    If Left(strLinha.Trim, strToken_Begin.Trim.Length).ToUpper = strToken_Begin.ToUpper Then
                        'TOKEN-BEGIN Verifica a versão da atualização
                        intVersao_Script = CInt(Mid(strLinha, strToken_Begin.Length + 1).Trim)
                    ElseIf intVersao_Script > CInt(IIf(IsNumeric(strSistemaVersaoBancoDados), strSistemaVersaoBancoDados, 0)) Then
                        ' Inside a pending block, an END line closes the statement text gathered
                        ' so far, and any other line is trimmed and appended with a newline. An
                        ' END with nothing gathered is ignored and does not advance the version.
                        If Left(strLinha.Trim, strToken_End.Trim.Length).ToUpper = strToken_End.ToUpper Then
                            'TOKEN-END  Executa a atualização
                            If strComando_SQL.Trim <> "" Then

                                ' The {arquivamento_eletronico} and {medicao} placeholders are
                                ' replaced with schema names from Integracao, so
                                ' Initialize_Schema_Name_Integration must have run first.
                                If strComando_SQL.Contains(strToken_Arquivamento_Eletronico) Then
                                    strComando_SQL = strComando_SQL.Replace(strToken_Arquivamento_Eletronico, Integracao.BD_ArquivamentoEletronico)
                                End If

                                If strComando_SQL.Contains(strToken_Medicao) Then
                                    strComando_SQL = strComando_SQL.Replace(strToken_Medicao, Integracao.BD_Medicao)
                                End If

                                ' The event is named job_<database>_db_v<n> and fires two seconds
                                ' after it is created. Execute therefore returns once the event
                                ' exists, and the block's statements run later on the server; the
                                ' version is recorded without waiting for them.
                                If IsEvent_Scheduler_On Then
                                    strComando_SQL = "CREATE EVENT `job_" & DataBase.ToLower.Replace("`", "") & "_db_v" & intVersao_Script & "` ON SCHEDULE AT CURRENT_TIMESTAMP + INTERVAL 2 SECOND " & _
                                    ControlChars.CrLf & "DO BEGIN " & _
                                    ControlChars.CrLf & strComando_SQL & _
                                    ControlChars.CrLf & "END;"
                                End If

                                Try
                                    ' Runs on the shared ADODB connection, which must already be
                                    ' open.
                                    Clas_MySQL.Adodb_Connection.Execute(strComando_SQL)
                                    Retorno = True
                                Catch ex As Exception
                                    ' A versão não avança e os blocos seguintes esperam: o bloco que falhou
                                    ' roda de novo na próxima atualização
                                    Clas_MySQL.Record_Errors("Erro na atualização Versão: (" & intVersao_Script & "): " & ex.Message, strComando_SQL)
                                    Retorno = False
                                    Exit Do
                                End Try

                                ' The in-memory version advances too, so later blocks in the same
                                ' file are compared with the block just applied.
                                strSistemaVersaoBancoDados = intVersao_Script
                                Clas_MySQL.Set_Config("sistema.versaoBancoDados", "Número Inteiro", intVersao_Script, "", "", 0, "", "")
                                strComando_SQL = ""

                            End If
                        Else
                            'Monta o comando SQL que será executado
                            strComando_SQL &= strLinha.Trim & ControlChars.NewLine
                        End If
                    End If
Next_Loop:
                Loop

                objArquivo.Close()
            End If

            Return Retorno

        Catch ex As Exception
            ' Any unexpected error, including an unreadable block number, closes the file, records
            ' the error together with the pending SQL text, and returns False.
            If objArquivo IsNot Nothing Then objArquivo.Close()
            Clas_MySQL.Record_Errors("Erro na atualização Versão: (" & intVersao_Script & "): " & ex.Message, strComando_SQL)
            Return False
        End Try

    End Function


#End Region

    ''' <summary>
    ''' Loads the schema and table names used for cross-database queries into the shared Integracao
    ''' structure from configuration keys, read from the table named by Tabela_Config. Several
    ''' entries fall back to other key names when the first lookup gives a blank value.
    ''' </summary>
    Public Shared Sub Initialize_Schema_Name_Integration(Optional ByVal Tabela_Config As String = "")

        Integracao.BD_Imob = CType(Clas_MySQL.Get_Config("integracao.bd.imob", Nothing, "", Tabela_Config), String)
        Integracao.BD_FatD = CType(Clas_MySQL.Get_Config("integracao.bd.fatd", Nothing, "", Tabela_Config), String)
        Integracao.BD_Vida = CType(Clas_MySQL.Get_Config("integracao.bd.vida", Nothing, "", Tabela_Config), String)
        Integracao.BD_Bdgd = CType(Clas_MySQL.Get_Config("integracao.bd.bdgd", Nothing, "", Tabela_Config), String)
        Integracao.BD_Almox = CType(Clas_MySQL.Get_Config("integracao.bd.almox", Nothing, "", Tabela_Config), String)
        Integracao.BD_Folha = CType(Clas_MySQL.Get_Config("integracao.bd.folha", Nothing, "", Tabela_Config), String)
        Integracao.BD_Falcon = CType(Clas_MySQL.Get_Config("integracao.bd.falcon", Nothing, "", Tabela_Config), String)
        Integracao.BD_Fiscal = CType(Clas_MySQL.Get_Config("integracao.bd.fiscal", Nothing, "", Tabela_Config), String)
        Integracao.BD_Nf_Nss = CType(Clas_MySQL.Get_Config("integracao.bd.nf_nss", Nothing, "", Tabela_Config), String)
        Integracao.BD_Contab = CType(Clas_MySQL.Get_Config("integracao.bd.contab", Nothing, "", Tabela_Config), String)
        Integracao.BD_FatWin = CType(Clas_MySQL.Get_Config("integracao.bd.fatwin", Nothing, "", Tabela_Config), String)
        Integracao.BD_Socios = CType(Clas_MySQL.Get_Config("integracao.bd.socios", Nothing, "", Tabela_Config), String)
        Integracao.BD_Compras = CType(Clas_MySQL.Get_Config("integracao.bd.compras", Nothing, "", Tabela_Config), String)
        Integracao.BD_Medicao = CType(Clas_MySQL.Get_Config("integracao.bd.medicao", Nothing, "", Tabela_Config), String)
        Integracao.BD_Dda_Nss = CType(Clas_MySQL.Get_Config("integracao.bd.dda_nss", Nothing, "", Tabela_Config), String)
        Integracao.BD_Cep_Nss = CType(Clas_MySQL.Get_Config("integracao.bd.cep_nss", Nothing, "", Tabela_Config), String)
        Integracao.BD_Cbo_Nss = CType(Clas_MySQL.Get_Config("integracao.bd.cbo_nss", Nothing, "", Tabela_Config), String)
        Integracao.BD_Dominio = CType(Clas_MySQL.Get_Config("integracao.bd.dominio", Nothing, "", Tabela_Config), String)

        Integracao.BD_Veiculos = CType(Clas_MySQL.Get_Config("integracao.bd.veiculos", Nothing, "", Tabela_Config), String)
        Integracao.BD_Cnae_Nss = CType(Clas_MySQL.Get_Config("integracao.bd.cnae_nss", Nothing, "", Tabela_Config), String)
        Integracao.BD_Orcamento = CType(Clas_MySQL.Get_Config("integracao.bd.orcamento", Nothing, "", Tabela_Config), String)
        Integracao.BD_Mcpse_Nss = CType(Clas_MySQL.Get_Config("integracao.bd.mcpse_nss", Nothing, "", Tabela_Config), String)
        Integracao.BD_Audit_Nss = CType(Clas_MySQL.Get_Config("integracao.bd.auditoria", Nothing, "", Tabela_Config), String)
        ' BD_Fornecedor is filled from the same integracao.bd.almox key as BD_Almox.
        Integracao.BD_Fornecedor = CType(Clas_MySQL.Get_Config("integracao.bd.almox", Nothing, "", Tabela_Config), String)
        Integracao.BD_LinkCenter = CType(Clas_MySQL.Get_Config("integracao.bd.linkcenter", Nothing, "", Tabela_Config), String)
        Integracao.BD_FatGeracao = CType(Clas_MySQL.Get_Config("integracao.bd.fat_geracao", Nothing, "", Tabela_Config), String)

        Integracao.BD_Financeiro = CType(Clas_MySQL.Get_Config("integracao.bd.financeiro", Nothing, "", Tabela_Config), String) 'Financeiro
        Integracao.BD_PlanoContas = CType(Clas_MySQL.Get_Config("integracao.bd.contabilidade.plano_contas", Nothing, "", Tabela_Config), String) 'Contábil
        Integracao.BD_Faturamento = CType(Clas_MySQL.Get_Config("integracao.bd.faturamento", Nothing, "", Tabela_Config), String) 'Faturamento
        Integracao.BD_FatTransmissao = CType(Clas_MySQL.Get_Config("integracao.bd.fat_transmissao", Nothing, "", Tabela_Config), String)
        Integracao.BD_ArquivamentoEletronico = CType(Clas_MySQL.Get_Config("integracao.bd.arquivamento_eletronico", Nothing, "", Tabela_Config), String) 'Arquivamento Eletrônico

        ' Each fallback calls Trim on the first result, so Get_Config is expected to return a
        ' string here rather than Nothing.
        If Integracao.BD_Vida.Trim = "" Then
            Integracao.BD_Vida = CType(Clas_MySQL.Get_Config("bd.integracao.vida", Nothing, "", Tabela_Config), String)
        End If

        If Integracao.BD_Almox.Trim = "" Then
            Integracao.BD_Almox = CType(Clas_MySQL.Get_Config("bd.integracao.almox", Nothing, "", Tabela_Config), String)
        End If

        If Integracao.BD_Folha.Trim = "" Then
            Integracao.BD_Folha = CType(Clas_MySQL.Get_Config("bd.integracao.folha", Nothing, "", Tabela_Config), String)
        End If

        ' For BD_Contab, integracao.bd.contabilidade is tried first and then
        ' integracao.bd.contabil; each step runs only when the previous ones gave a blank value.
        If Integracao.BD_Contab.Trim = "" Then
            Integracao.BD_Contab = CType(Clas_MySQL.Get_Config("integracao.bd.contabilidade", Nothing, "", Tabela_Config), String)
        End If

        If Integracao.BD_Contab.Trim = "" Then
            Integracao.BD_Contab = CType(Clas_MySQL.Get_Config("integracao.bd.contabil", Nothing, "", Tabela_Config), String)
        End If

        If Integracao.BD_FatWin.Trim = "" Then
            Integracao.BD_FatWin = CType(Clas_MySQL.Get_Config("bd.integracao.faturamento", Nothing, "", Tabela_Config), String)
        End If

        If Integracao.BD_LinkCenter.Trim = "" Then
            Integracao.BD_LinkCenter = CType(Clas_MySQL.Get_Config("bd.integracao.linkcenter", Nothing, "", Tabela_Config), String)
        End If

        If Integracao.BD_PlanoContas.Trim = "" Then
            Integracao.BD_PlanoContas = CType(Clas_MySQL.Get_Config("integracao.bd.plano_contas", Nothing, "", Tabela_Config), String)
        End If

        ' The table and column names below have no fallback keys.
        Integracao.TB_Imob = CType(Clas_MySQL.Get_Config("integracao.tb.imob", "", "", Tabela_Config), String)
        Integracao.TB_Veiculo = CType(Clas_MySQL.Get_Config("integracao.tb.veiculo", "", "", Tabela_Config), String)

        Integracao.TB_Imob_Col_Id = CType(Clas_MySQL.Get_Config("integracao.tb.imob.campo.id", "", "", Tabela_Config), String)
        Integracao.TB_Imob_Col_TUC = CType(Clas_MySQL.Get_Config("integracao.tb.imob.campo.tuc", "", "", Tabela_Config), String)
        Integracao.TB_Material_Almox = CType(Clas_MySQL.Get_Config("integracao.tb.material.almox", "", "", Tabela_Config), String)

        Integracao.TB_Imob_Col_Descricao = CType(Clas_MySQL.Get_Config("integracao.tb.imob.campo.descricao", "", "", Tabela_Config), String)
        Integracao.TB_Imob_Criterio_Bem_Ativo = CType(Clas_MySQL.Get_Config("integracao.tb.imob.criterio_bem_ativo", "", "", Tabela_Config), String)

    End Sub

#Region "Verifica"

    ''' <summary>
    ''' Reads one member of the selected Clas_ComboBox_DDS item: 0 gives Id converted to Int32, 1
    ''' gives Text, and any other value gives Modo. SelectedItem must be a Clas_ComboBox_DDS, and
    ''' with nothing selected the member access fails.
    ''' </summary>
    Public Shared Function Get_Value_Clas_ComboBox_DDS(ByRef ObjComboBox As ComboBox, ByVal aintCampo As Integer) As Object

        If aintCampo = 0 Then

            Return Convert.ToInt32(CType(ObjComboBox.SelectedItem, Clas_ComboBox_DDS).Id)

        ElseIf aintCampo = 1 Then

            Return CType(ObjComboBox.SelectedItem, Clas_ComboBox_DDS).Text

        Else

            Return CType(ObjComboBox.SelectedItem, Clas_ComboBox_DDS).Modo

        End If

    End Function

    ''' <summary>
    ''' Fills a ComboBox with Clas_ComboBox_DDS items from a query built out of the given table,
    ''' columns, condition and ordering. These are all inserted as raw SQL text, so they must be
    ''' valid fragments. Column values are read back by name with backticks removed, so quoted names
    ''' such as `id` are accepted. Sql_Banco_Dados must be Nothing, not an empty string, to leave
    ''' the table unqualified.
    ''' </summary>
    Public Shared Sub Load_Table_ComboBox_DDS(ByRef ObjComboBox As ComboBox, Sql_Tabela As String, Optional Sql_Coluna_Id As String = "id", Optional Sql_Coluna_Texto As String = "descricao", Optional Sql_Condicao As String = "", Optional Sql_Campo_Ordenacao As String = "", Optional Sql_TipoOrdenacao As String = "ASC", Optional Sql_Banco_Dados As String = Nothing, Optional ablnSelectedFirstIndex As Boolean = True, Optional Sql_Coluna_SelectedIndex As String = "", Optional Sql_Coluna_Condicao_SelectedIndex As String = "")
        Dim intSelectedIndex As Integer = 0
        Dim strSQL As String = ""
        Dim rstRecordset As New Recordset

        ' The list is cleared first, so when the query fails or returns no rows the box ends up
        ' empty.
        ObjComboBox.Items.Clear()

        ' The optional selection column is fetched alongside the id and text only when one is
        ' named.
        strSQL &= "SELECT " & Sql_Coluna_Id & ", " & Sql_Coluna_Texto & IIf(Sql_Coluna_SelectedIndex.Trim.Length > 0, ", " & Sql_Coluna_SelectedIndex, "")
        strSQL &= "  FROM " & IIf(Sql_Banco_Dados Is Nothing, "", Sql_Banco_Dados & ".") & Sql_Tabela & " "

        If Sql_Condicao.Trim <> "" Then
            strSQL &= " WHERE " & Sql_Condicao & " "
        End If

        If Sql_Campo_Ordenacao.Trim <> "" Then
            strSQL &= " ORDER BY " & Sql_Campo_Ordenacao & " " & Sql_TipoOrdenacao & " "
        End If

        If Clas_MySQL.Query_Consult(strSQL, rstRecordset, True, True) Then
            With rstRecordset
                If .State = ObjectStateEnum.adStateOpen Then
                    If rstRecordset.RecordCount > 0 Then
                        Do While Not .EOF
                            ' Each row adds an item with the id as Long (NULL becomes 0) and the
                            ' text as a string (NULL becomes empty).
                            ObjComboBox.Items.Add(New Clas_ComboBox_DDS(CLng(IIf(IsDBNull(.Fields(Sql_Coluna_Id.Replace("`", "")).Value), 0, .Fields(Sql_Coluna_Id.Replace("`", "")).Value)), IIf(IsDBNull(.Fields(Sql_Coluna_Texto.Replace("`", "")).Value), "", .Fields(Sql_Coluna_Texto.Replace("`", "")).Value).ToString))
                            If Sql_Coluna_SelectedIndex.Trim.Length > 0 And Sql_Coluna_Condicao_SelectedIndex.Trim.Length > 0 Then
                                ' When a selection column and a target value are both given, each
                                ' row whose column equals the target records its position.
                                ' AbsolutePosition is 1-based, hence the minus one, and a later
                                ' match overwrites an earlier one. A NULL value compares as an
                                ' empty string.
                                If IIf(IsDBNull(.Fields(Sql_Coluna_SelectedIndex.Replace("`", "").Trim).Value), "", .Fields(Sql_Coluna_SelectedIndex.Replace("`", "").Trim).Value) = Sql_Coluna_Condicao_SelectedIndex Then
                                    intSelectedIndex = CInt(.AbsolutePosition) - 1
                                End If
                            End If
                            .MoveNext()
                        Loop

                        ' A match on the first row gives index 0, the same as no match, and both
                        ' select the first item. Passing ablnSelectedFirstIndex as False leaves
                        ' nothing selected even when a match was found.
                        If ablnSelectedFirstIndex Then
                            If intSelectedIndex > 0 Then
                                ObjComboBox.SelectedIndex = intSelectedIndex
                            Else
                                ObjComboBox.SelectedIndex = 0
                            End If
                        Else
                            ObjComboBox.SelectedIndex = -1
                        End If
                    End If
                    .Close()
                End If
            End With
        End If

        rstRecordset = Nothing

    End Sub

    ' Retorna o comentário da tabela informada que serve como título de uso da mesma
    Public Shared Function Get_Table_Comment(table_name As String, Optional ByVal schema_name As String = "") As String
        ' Returns the TABLE_COMMENT of a table from information_schema, looked up in the given
        ' schema or, when none is given, the default Clas_MySQL schema. The result is the comment
        ' itself, or table_name when the comment is NULL or an exception occurs. It is an empty
        ' string when table_name is blank, the table is not found, or the query fails.
        Dim str_Return As String = ""

        Dim strSQL As String = "SELECT `TABLE_COMMENT`" & _
                               " FROM " & Clas_MySQL.MySql_Information_Schema & "." & Clas_MySQL.MySql_Schema_Tables & _
                               " WHERE `TABLE_SCHEMA` = '" & IIf(schema_name.Trim <> "", Set_String_MySql(schema_name.Replace("`", "")), Clas_MySQL.MySql_Schema_Name) & "' " &
                               "   AND `TABLE_NAME` = '" & Set_String_MySql(table_name.Replace("`", "")) & "' "
        Dim rstConsult As New Recordset

        Try

            If table_name.Trim <> "" Then
                If Clas_MySQL.Query_Consult(strSQL, rstConsult, True, True) Then
                    With rstConsult
                        If .State = ObjectStateEnum.adStateOpen Then
                            If .RecordCount > 0 Then
                                str_Return = IIf(IsDBNull(rstConsult.Fields("TABLE_COMMENT").Value), table_name, rstConsult.Fields("TABLE_COMMENT").Value)
                            End If
                            .Close()
                        End If
                    End With
                End If
            End If

            Return str_Return

        Catch ex As Exception
            Return table_name
        Finally
            rstConsult = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Checks the given controls for missing input and returns a message listing each problem,
    ''' using each control's AccessibleDescription as its label; an empty result means no problem
    ''' was found. A TextBox fails when it is empty. A ComboBox fails only when it has items and
    ''' none is selected. A MaskedTextBox fails when nothing is left after trimming and removing
    ''' ':'. Nothing entries and other control types are not checked.
    ''' </summary>
    Public Shared Function TestarCampos(campos() As Control) As String
        Dim Texto_Mensagem As String = ""
        Dim contMensagens As Integer = 0

        For Each campo As Control In campos
            If Not campo Is Nothing Then
                Select Case True
                    Case TypeOf campo Is TextBox
                        If CType(campo, TextBox).Text = String.Empty Then
                            Texto_Mensagem &= " * O campo `" & CType(campo, TextBox).AccessibleDescription & "` não foi preenchido." & vbNewLine
                            contMensagens += 1
                        End If
                    Case TypeOf campo Is ComboBox
                        If CType(campo, ComboBox).Items.Count > 0 Then
                            If CType(campo, ComboBox).SelectedIndex < 0 Then
                                Texto_Mensagem &= " * Pelo menos uma opção deve ser selecionada no campo `" & CType(campo, ComboBox).AccessibleDescription & "`." & vbNewLine
                                contMensagens += 1
                            End If
                        End If
                    Case TypeOf campo Is MaskedTextBox
                        If RetirarCaracter(Trim(CType(campo, MaskedTextBox).Text), ":") = String.Empty Then
                            Texto_Mensagem &= " * O campo `" & CType(campo, MaskedTextBox).AccessibleDescription & "` não foi preenchido." & vbNewLine
                            contMensagens += 1
                        End If
                End Select
            End If
        Next

        ' The count only chooses between a singular and a plural heading.
        Select Case contMensagens
            Case 0 'Não foi encontrado nenhum erro, retorna vazio
                Return Texto_Mensagem
            Case 1
                Return "O seguinte problema foi encontrado:" & vbNewLine & vbNewLine & Texto_Mensagem
            Case Else
                Return "Os seguintes problemas foram encontrados:" & vbNewLine & vbNewLine & Texto_Mensagem
        End Select

    End Function

    ''' <summary>
    ''' Returns astrString without any character that appears anywhere in astrCaracteres, keeping
    ''' the others in order: ("12:30", ":") gives "1230", and an empty character list returns the
    ''' input unchanged.
    ''' </summary>
    Public Shared Function RetirarCaracter(astrString As String, astrCaracteres As String) As String
        Dim intP As Integer
        Dim intP2 As Integer
        Dim strTroca As String
        Dim blnValido As Boolean
        RetirarCaracter = ""
        For intP = 1 To Len(astrString)
            strTroca = Mid$(astrString, intP, 1)
            blnValido = False
            For intP2 = 1 To Len(astrCaracteres)
                If strTroca = Mid$(astrCaracteres, intP2, 1) Then
                    blnValido = True
                End If
            Next intP2
            If Not blnValido Then
                RetirarCaracter = RetirarCaracter & strTroca
            End If
        Next intP
    End Function

    ''' <summary>
    ''' Returns True when the SELECT of pCampo from pTabela, filtered by pCriterio when one is
    ''' given, returns at least one row. All three arguments are inserted as raw SQL. A failed query
    ''' or any exception gives False, the same result as finding no row.
    ''' </summary>
    Public Shared Function VerificaRegistroTabela(pCampo As String, pTabela As String, Optional pCriterio As String = "") As Boolean
        Dim blnExiste As Boolean = False
        Dim strSQL As String = ""
        Dim rst As New Recordset

        Try

            strSQL = "SELECT " & pCampo & " "
            strSQL &= "  FROM " & pTabela & " "

            If pCriterio.Length > 0 Then
                strSQL &= "WHERE " & pCriterio & " "
            End If

            If Clas_MySQL.Query_Consult(strSQL, rst, True, True) Then
                With rst
                    If .State = ObjectStateEnum.adStateOpen Then
                        blnExiste = .RecordCount > 0
                        .Close()
                    End If
                End With
            End If

            Return blnExiste

        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Reports whether the record with id pdbl_Id is referenced from another table. It reads
    ''' information_schema.KEY_COLUMN_USAGE for foreign-key columns in pstr_Base_Dados that point to
    ''' pstr_Tabela, skipping the tables in the exclusion list. For each remaining column it runs
    ''' VerificaRegistroTabela with "column = id". Example: if pedidos.cod_cliente references
    ''' clientes, id 7 checks `db`.`pedidos` where cod_cliente = 7. Any exception gives False.
    ''' </summary>
    Public Shared Function Verifica_Registro_Em_Uso(pstr_Base_Dados As String, pstr_Tabela As String, pdbl_Id As Double, Optional pstr_Desconsiderar_Lista_Tabelas As String() = Nothing) As Boolean
        Dim blnExiste As Boolean = False
        Dim str_Tabela As String = ""
        Dim str_Campo_Referencia As String = ""
        Dim strConsideracao As String = ""
        Dim str_SQL As String = ""
        Dim rst_ForeignKeys As New Recordset

        Try

            ' The excluded table names become a comma-separated list of escaped, quoted literals
            ' for NOT IN.
            If Not (pstr_Desconsiderar_Lista_Tabelas Is Nothing) Then
                For Each Tabela As String In pstr_Desconsiderar_Lista_Tabelas
                    strConsideracao &= IIf(strConsideracao.Trim <> "", ",", "") & "'" & Set_String_MySql(If(Tabela, "")) & "'"
                Next
            End If

            str_SQL = "SELECT TABLE_NAME, COLUMN_NAME FROM " & Clas_MySQL.MySql_Information_Schema & ".KEY_COLUMN_USAGE " & _
                        "WHERE TABLE_SCHEMA = '" & Set_String_MySql(If(pstr_Base_Dados, "")) & "' " & _
                            "AND REFERENCED_TABLE_NAME = '" & Set_String_MySql(pstr_Tabela.Replace("`", "")) & "'"
            If strConsideracao.Trim <> "" Then
                str_SQL &= " AND TABLE_NAME NOT IN(" & strConsideracao.Replace("`", "") & ")"
            End If

            If Clas_MySQL.Query_Consult(str_SQL, rst_ForeignKeys, True, True) Then
                With rst_ForeignKeys
                    If .State = ObjectStateEnum.adStateOpen Then
                        If .RecordCount > 0 Then
                            Do While Not .EOF
                                'Verifica se o registro está sendo utilizado em alguma tabela complementar
                                str_Tabela = IIf(IsDBNull(.Fields("TABLE_NAME").Value) = True, "", .Fields("TABLE_NAME").Value)
                                str_Campo_Referencia = IIf(IsDBNull(.Fields("COLUMN_NAME").Value) = True, "", .Fields("COLUMN_NAME").Value)
                                blnExiste = VerificaRegistroTabela(str_Campo_Referencia, "`" & If(pstr_Base_Dados, "").Replace("`", "") & "`.`" & str_Tabela & "`", str_Campo_Referencia & "=" & pdbl_Id)
                                If blnExiste Then
                                    ' Moving to the last row makes the following MoveNext reach
                                    ' EOF, which ends the scan at the first referencing table
                                    ' while blnExiste stays True.
                                    .MoveLast()
                                End If
                                .MoveNext()
                            Loop
                        End If
                        .Close()
                    End If
                End With
            End If

            Return blnExiste

        Catch ex As Exception
            Return False
        Finally
            rst_ForeignKeys = Nothing
        End Try

    End Function

#Region "Trabalha com entidades do dominio"

    ''' <summary>
    ''' Decodes image bytes into an Image. The MemoryStream is not disposed here, and
    ''' Image.FromStream needs it to stay open for the image's lifetime.
    ''' </summary>
    Public Shared Function GetImageFromBLOB(pBytBLOBData As Byte()) As Image
        Dim stmBLOBData As New IO.MemoryStream(pBytBLOBData)
        Return Image.FromStream(stmBLOBData)
    End Function

    ''' <summary>
    ''' Returns the DATA_TYPE listed in information_schema for the column, using the default
    ''' Clas_MySQL schema when data_base is blank. An empty string covers a missing column, a NULL
    ''' value, a failed query or an exception.
    ''' </summary>
    Public Shared Function GetDataTypeColumnName(table_name As String, column_name As String, Optional ByVal data_base As String = "") As String
        Dim str_Return As String = ""
        If data_base.Trim = "" Then data_base = Clas_MySQL.MySql_Schema_Name
        Dim strSQL As String = "SELECT DATA_TYPE FROM " & Clas_MySQL.MySql_Information_Schema & "." & Clas_MySQL.MySql_Schema_Columns & " " & _
               "WHERE `TABLE_SCHEMA` = '" & Set_String_MySql(If(data_base, "")) & "' " & _
               "   AND `TABLE_NAME` = '" & Set_String_MySql(table_name.Replace("`", "")) & "' " & _
               "   AND `COLUMN_NAME` = '" & Set_String_MySql(column_name.Replace("`", "")) & "' "
        Dim rstConsult As New Recordset

        Try

            If Clas_MySQL.Query_Consult(strSQL, rstConsult, True, True) Then
                With rstConsult
                    If .State = ObjectStateEnum.adStateOpen Then
                        If .RecordCount > 0 Then
                            str_Return = IIf(IsDBNull(.Fields("DATA_TYPE").Value) = True, "", .Fields("DATA_TYPE").Value)
                        End If
                        .Close()
                    End If
                End With
            End If

            Return str_Return

        Catch ex As Exception
            Return ""
        Finally
            rstConsult = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns True when information_schema.tables lists astrTable in astrDataBase, or in the
    ''' default schema when astrDataBase is blank. It returns False when the table is absent or on
    ''' any error.
    ''' </summary>
    Public Shared Function VerificaSeExisteTabela(astrTable As String, Optional astrDataBase As String = "") As Boolean
        Dim blnExiste As Boolean = False
        Dim strSQL As String = "SELECT DISTINCT table_name " & _
                               "FROM information_schema.tables " & _
                               "WHERE table_schema = '" & IIf(astrDataBase.Trim = "", Clas_MySQL.MySql_Schema_Name.Replace("`", ""), Set_String_MySql(astrDataBase.Replace("`", ""))) & "' " & _
                               "AND table_name = '" & Set_String_MySql(astrTable.Replace("`", "")) & "' "

        Dim rstConsult As New Recordset
        Try
            If Clas_MySQL.Query_Consult(strSQL, rstConsult, True, True) Then
                With rstConsult
                    If .State = ObjectStateEnum.adStateOpen Then
                        If .RecordCount > 0 Then
                            blnExiste = True
                        End If
                    End If
                    .Close()
                End With
            End If

            Return blnExiste

        Catch ex As Exception
            Return False
        Finally
            rstConsult = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the first column of the first row of a raw SELECT built from pCampo, pTabela and
    ''' pCriterio. pValorPadrao, whatever it is (including Nothing), is returned when the value is
    ''' NULL, no row matches, or the query fails. pExibirMsgErro is passed through to
    ''' Clas_MySQL.Query_Consult.
    ''' </summary>
    Public Shared Function GetValorCampoTabela(pCampo As String, pTabela As String, Optional pCriterio As String = "", Optional pValorPadrao As Object = "", Optional pExibirMsgErro As Boolean = True) As Object
        Dim strSQL As String = ""
        Dim rst As New Recordset

        strSQL = "SELECT " & pCampo & " "
        strSQL &= "FROM " & pTabela & " "

        If pCriterio.Length > 0 Then
            strSQL &= "WHERE " & pCriterio & " "
        End If

        If Clas_MySQL.Query_Consult(strSQL, rst, pExibirMsgErro, True) Then
            'Executa consulta e exibe mensagens de erro
            If rst.RecordCount > 0 Then
                If IsDBNull(rst.Fields(0).Value) Then
                    If pValorPadrao IsNot Nothing Then
                        Return pValorPadrao
                    Else
                        Return Nothing
                    End If
                Else
                    Return rst.Fields(0).Value
                End If
            Else
                If pValorPadrao IsNot Nothing Then
                    Return pValorPadrao
                Else
                    Return Nothing
                End If
            End If
        Else
            'Retorna nulo se não encontrou o registro
            If pValorPadrao IsNot Nothing Then
                Return pValorPadrao
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Formats a phone number from its digits after stripping leading zeros. Eight digits get the
    ''' default area code, ten digits are read as area code plus a 4-4 number, and eleven digits as
    ''' area code plus a 5-4 number. Example: "048 3333-4444" gives 4833334444, which has ten
    ''' digits, so the result is "(48) 3333-4444". Other lengths come back as bare digits, and empty
    ''' or digit-free input gives "".
    ''' </summary>
    Public Shared Function FormatTelefone(pTelefone As String, Optional pDddPadrao As String = "48") As String
        pTelefone = GetNumericFromString(pTelefone)

        If String.IsNullOrEmpty(pTelefone) Then
            FormatTelefone = ""
        Else
            Do While Left(pTelefone, 1) = "0"
                pTelefone = Mid(pTelefone, 2)
            Loop

            'Resolve alguns telefones em branco
            Select Case pTelefone.Length
                Case 8 'Só numero com 4 dígitos no final
                    ' Formatting with "00" keeps the area code at two digits, so a default of "8"
                    ' becomes "08"; the default must be numeric text within the Int16 range.
                    Return "(" & Format(Convert.ToInt16(pDddPadrao), "00") & ") " & Left(pTelefone, 4) & "-" & Right(pTelefone, 4)

                Case 10 'DDD + numero com 4 dígitos no final
                    Return "(" & Format(Convert.ToInt16(Left(pTelefone, 2)), "00") & ") " & Mid(pTelefone, 3, 4) & "-" & Right(pTelefone, 4)

                Case 11 'DDD + numero com 5 dígitos no final
                    Return "(" & Format(Convert.ToInt16(Left(pTelefone, 2)), "00") & ") " & Mid(pTelefone, 3, 5) & "-" & Right(pTelefone, 4)
            End Select

            Return pTelefone
        End If
    End Function

    ''' <summary>
    ''' Keeps, in order, each single character that IsNumeric accepts, which drops spaces, dashes
    ''' and brackets from phone text. pTexto must not be Nothing.
    ''' </summary>
    Public Shared Function GetNumericFromString(pTexto As String) As String
        Dim strRetorno As String = ""
        Dim intTam As Integer = pTexto.Length

        For i As Integer = 1 To intTam
            If IsNumeric(Mid(pTexto, i, 1)) Then strRetorno &= Mid(pTexto, i, 1)
        Next

        Return strRetorno
    End Function

#End Region

    ''' <summary>
    ''' Turns a late-bound ADODB field into a value for SQL text. Non-null character fields (adChar,
    ''' adVarChar, adLongVarChar) are escaped with Set_String_MySql, and other non-null values are
    ''' returned as they are. For NULL, a non-empty retorno wins; otherwise character and
    ''' adDBTimeStamp fields give "" and all other types give "0". Type.ToString yields the enum
    ''' member name, which is why names are compared. Any error gives "".
    ''' </summary>
    Public Shared Function ValidarCampo(ByRef campo As Object, Optional retorno As String = "") As Object
        Try
            If Not (IsDBNull(campo.value)) Then
                If campo.Type.ToString = "adChar" Or campo.Type.ToString = "adLongVarChar" Or campo.Type.ToString = "adVarChar" Then
                    Return Set_String_MySql(campo.value, False)
                Else
                    Return campo.value
                End If
            ElseIf retorno <> "" Then
                Return retorno
            Else
                If campo.Type.ToString = "adChar" Or campo.Type.ToString = "adLongVarChar" Or campo.Type.ToString = "adVarChar" Or campo.Type.ToString = "adDBTimeStamp" Then
                    Return ""
                Else
                    Return "0"
                End If
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' KeyPress filter for decimal input; a key is rejected by setting it to Chr(0). Digits and
    ''' backspace pass, and '.' is turned into ','. A comma in an empty box writes "0," itself and
    ''' moves the caret to the end, while a second comma is rejected. '-' is accepted only when
    ''' pNegativo is set and the box is empty. The tests look at the whole text, not the selection,
    ''' so a '-' is rejected even when all the text is selected.
    ''' </summary>
    Public Shared Sub SomenteDouble(ByRef pKeyAscii As Char, ByRef pTextBox As TextBox, pNegativo As Boolean)
        If pKeyAscii < "0" Or pKeyAscii > "9" Then
            'Qualquer outro caracter que não seja número
            If Not (pKeyAscii = "." Or pKeyAscii = "," Or pKeyAscii = "-" Or pKeyAscii = ControlChars.Back) Then
                pKeyAscii = Chr(0)
                Exit Sub
            Else
                If pKeyAscii = "." Then
                    pKeyAscii = ","
                End If

                If pKeyAscii = "," Then
                    If pTextBox.Text = "" Then
                        pTextBox.Text = "0,"
                        pTextBox.SelectionStart = pTextBox.Text.Length
                        pKeyAscii = Chr(0)
                    Else
                        If pTextBox.Text.Contains(",") Then
                            pKeyAscii = Chr(0)
                        End If
                    End If
                End If

                If pKeyAscii = "-" Then
                    If pNegativo Then
                        If pTextBox.Text = "" Then
                            pKeyAscii = "-"
                        Else
                            If pTextBox.Text.Length > 0 Then
                                pKeyAscii = Chr(0)
                            End If
                        End If
                    Else
                        pKeyAscii = Chr(0)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the same filter for whole numbers: only digits, backspace and a leading '-' (when
    ''' pNegativo is set and the box is empty) pass, and commas and dots are rejected.
    ''' </summary>
    Public Shared Sub SomenteInteger(ByRef pKeyChar As Char, ByRef pTextBox As TextBox, pNegativo As Boolean)
        If pKeyChar < "0" Or pKeyChar > "9" Then
            'Qualquer outro caracter que não seja número
            If Not (pKeyChar = "-" Or pKeyChar = ControlChars.Back) Then
                pKeyChar = Chr(0)
                Exit Sub

            Else
                If pKeyChar = "-" Then
                    If pNegativo Then
                        If pTextBox.Text = "" Then
                            pKeyChar = "-"
                        Else
                            If pTextBox.Text.Length > 0 Then
                                pKeyChar = Chr(0)
                            End If
                        End If
                    Else
                        pKeyChar = Chr(0)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Limits a key to ASCII letters, digits, the punctuation listed in the Case below, and
    ''' backspace (code 8). Anything else, including accented letters whose ANSI codes lie above
    ''' 127, becomes Chr(0).
    ''' </summary>
    Public Shared Sub TrataCampoCodIdModulo10(ByRef pKeyAscii As Char, ByRef pTextBox As TextBox)
        If (Asc(pKeyAscii) >= 65 And Asc(pKeyAscii) <= 90) Or (Asc(pKeyAscii) >= 97 And Asc(pKeyAscii) <= 122) Then 'Toda letra (a-z | A-Z)
            'Todos os digitos validos (0-9)
        ElseIf (Asc(pKeyAscii) >= 48 And Asc(pKeyAscii) <= 57) Then
            'Caracteres válidos: ! # $ % & , - . / ; @ \ |
            'Outros caracteres, ["<" e ">"] para aplicações em HTML
        Else
            Select Case pKeyAscii

                Case "!"c, "#"c, "$"c, "%"c, "&"c, _
                     ","c, "-"c, "."c, "/"c, ";"c, _
                     "@"c, "\"c, "|"c
                    'Fazer nada, aceita esses cáracteres
                Case Else
                    If Asc(pKeyAscii) = 8 Then
                        'Fazer nada, aceita o backspace
                    Else
                        'Remove caracteres indesejáveis
                        pKeyAscii = Chr(0)
                    End If
            End Select
        End If
    End Sub

#Region "Rastreamento"

    ''' <summary>
    ''' Writes an audit row with the server time, the user's id and login, the computer name, the
    ''' adapter list from Get_Mac_Address, and the executable version. The description, computer
    ''' name and adapter list go through MySQL ENCODE with a fixed key, so reading them back needs
    ''' DECODE with that key; the login and version are stored as plain text. Usuario must be loaded
    ''' before this is called.
    ''' </summary>
    Public Shared Sub GravaRastreamento(pDescricao As String)
        Dim strSQL As String = ""

        strSQL = "INSERT INTO `rastreamento` SET "
        strSQL &= "`data` = CURRENT_TIMESTAMP(), "
        strSQL &= "`descricao` = ENCODE('" & Set_String_MySql(If(pDescricao, "")) & "', 'ENCODE_KEY_PLACEHOLDER'), "
        strSQL &= "`cod_usuario` = " & Usuario.Id & ", "
        strSQL &= "`login_usuario` = '" & Set_String_MySql(If(Usuario.Login, "")) & "', "
        strSQL &= "`nome_computador` = ENCODE('" & My.Computer.Name & "', 'ENCODE_KEY_PLACEHOLDER'), "
        strSQL &= "`mac_address` = ENCODE('" & Get_Mac_Address() & "', 'ENCODE_KEY_PLACEHOLDER'), "
        strSQL &= "`versao` = '" & Application.ProductVersion & "' "

        Clas_MySQL.Execute(strSQL, True, True, 0)
    End Sub

#End Region

End Class
