''' <summary>Plays the caller of the search dialog: the method named in P1_Origin_Method receives the chosen row.</summary>
Public Class Search_Owner
    Inherits Form

    ''' <summary>
    ''' Values handed back by the dialog, in arrival order, one string per call.
    ''' </summary>
    Public Received As New List(Of String)

    Public Sub Receive(Value As Object)
        Received.Add(CStr(Value))
    End Sub

    Public Sub Receive_Two(Value As Object, Second As Object)
        ' Value and Second are joined with '+': row 1 with the second parameter "poste" gives
        ' "1+poste".
        Received.Add(Value & "+" & Second)
    End Sub

End Class

Public Class Frm_Pesquisa_Simples_Tests
    Implements IDisposable

    Private ReadOnly Owner As New Search_Owner With {.Name = "Frm_Teste_Pesquisa"}

    Public Sub New()
        Connect_Test()
        ' Three poles with 11-digit zlc codes; this user's saved filters are deleted so each test
        ' starts from the default filter choice.
        Run_Sql("DROP TABLE IF EXISTS `falcon_cia`.`fxs_poste`",
                "CREATE TABLE `falcon_cia`.`fxs_poste` (`id` int PRIMARY KEY, `sigla` varchar(10), `descricao` varchar(50), `zlc` varchar(11))",
                "INSERT INTO `falcon_cia`.`fxs_poste` VALUES (1, 'PA', 'Poste alto de concreto', '00102000123'), (2, 'PB', 'Poste baixo', '00102000124'), (3, 'PC', 'Cruzeta alta', '00203000123')",
                "DELETE FROM `falcon_cia`.`cnf_user_search_filter` WHERE `id_user` = " & Usuario.Id)
        Owner.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Run_Sql("DROP TRIGGER IF EXISTS `falcon_cia`.`fxs_recusa_filtro`", "DROP TABLE IF EXISTS `falcon_cia`.`fxs_poste`", "DELETE FROM `falcon_cia`.`cnf_user_search_filter` WHERE `id_user` = " & Usuario.Id)
        Owner.Close()
    End Sub

    ''' <summary>
    ''' Builds the dialog with the fixture table, shown columns, word-filter columns and two combo
    ''' filters, then shows it over Owner; Origin_Method names the Owner method that receives the
    ''' chosen row.
    ''' </summary>
    Private Function Open_Dialog(Optional Origin_Method As String = "Receive") As Frm_Pesquisa_Simples
        Dim Dialog As New Frm_Pesquisa_Simples With {
            .P0_Search_Window_Title = "Pesquisa de Postes", .P1_Origin_Method = Origin_Method, .P2_Table_Name = "`fxs_poste`",
            .P3_Optional_Criterion = "", .P4_Order_By = "`id`", .P5_Columns_Friend_Alignment = {{"Código", "D"}, {"Descrição", "E"}},
            .P6_Columns_Name = {"`id`", "`descricao`"}, .P7_Columns_Filter = {"`sigla`", "`descricao`"}, .P9_Group_By = "",
            .P13_Filters_ComboBox = {{"Código", "id", "int"}, {"Zona/Livro/Conta", "zlc", "zlc"}}, .P14_Schema_Name = "falcon_cia"}
        Dialog.Show(Owner)
        Return Dialog
    End Function

    Private Function Results(Dialog As Frm_Pesquisa_Simples) As DataGridView
        ' Finds the result grid by name, searching nested controls.
        Return DirectCast(Dialog.Controls.Find("Dgw_Resultado", True)(0), DataGridView)
    End Function

    Private Function Found(Dialog As Frm_Pesquisa_Simples) As String
        ' Lists the first cell of each data row, skipping the grid's new-row placeholder.
        Return String.Join(",", Results(Dialog).Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow).Select(Function(R) R.Cells(0).Value))
    End Function

    <Fact>
    Public Sub Words_Search_And_Enter_On_Row_Returns_It_To_Owner()
        Dim Dialog = Open_Dialog()
        Assert.Equal("Pesquisa de Postes", Dialog.Text)
        ' The owner stays disabled while the dialog is open and is enabled again once a row is
        ' chosen.
        Assert.False(Owner.Enabled)
        ' Every word must match: "alt poste" finds only row 1, while "alt" alone also finds row 3,
        ' "Cruzeta alta".
        Dialog.Txt_Criterios.Text = "alt poste"
        Raise(Dialog.Txt_Criterios, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal("1", Found(Dialog))
        Assert.Equal({"Código", "Descrição"}, Results(Dialog).Columns.Cast(Of DataGridViewColumn).Select(Function(C) C.HeaderText).ToArray)
        Dialog.Txt_Criterios.Text = "alt"
        Dialog.Btn_Pesquisar.PerformClick()
        Assert.Equal("1,3", Found(Dialog))
        Select_Row(Results(Dialog), "id", 3)
        ' Enter on the selected row passes its first value to Owner.Receive and disposes the
        ' dialog.
        Raise(Results(Dialog), "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal({"3"}, Owner.Received.ToArray)
        Assert.True(Dialog.IsDisposed)
        Assert.True(Owner.Enabled)
    End Sub

    <Fact>
    Public Sub Completed_Query_Without_Filters_Lists_Every_Row()
        ' Schema, optional criterion and group by stay at their defaults; there is no filter combo.
        Dim Dialog As New Frm_Pesquisa_Simples With {
            .P1_Origin_Method = "Receive", .P2_Table_Name = "`fxs_poste`", .P4_Order_By = "`id`", .P5_Columns_Friend_Alignment = {{"Código", "D"}},
            .P6_Columns_Name = {"`id`"}, .P7_Columns_Filter = {"`sigla`"}, .P12_Completed_Query = True}
        ' With P12_Completed_Query set, showing the dialog lists all rows at once and opens no
        ' message box.
        Assert.Empty(Close_Dialogs(Sub() Dialog.Show(Owner)))
        Assert.Equal("1,2,3", Found(Dialog))
        Dialog.Close()
    End Sub

    <Fact>
    Public Sub Combo_Filter_Takes_Typed_Column_And_Zona_Livro_Conta_Forms()
        Dim Dialog = Open_Dialog()
        ' Index 1 is the first P13 entry, Código, so "2" matches id 2 only.
        Dialog.Cmb_Filters.SelectedIndex = 1
        Dialog.Txt_Criterios.Text = "2"
        Dialog.Btn_Pesquisar.PerformClick()
        Assert.Equal("2", Found(Dialog))

        ' Index 2 shows the zona, livro and conta boxes; each case below fills them and presses
        ' Enter in the conta box.
        Dialog.Cmb_Filters.SelectedIndex = 2
        Assert.True(Dialog.Gbx_Criterio_Zlc.Visible)
        ' A part left as zeros or empty does not narrow the search, while the others must match:
        ' with rows 001/02/000123, 001/02/000124 and 002/03/000123, the form 001/00/000000 finds 1
        ' and 2, and 000/00/000123 finds 1 and 3.
        For Each Form_Zlc In {({"001", "02", "000123"}, "1"), ({"001", "00", "000000"}, "1,2"), ({"001", "00", "000124"}, "2"),
                              ({"000", "03", "000000"}, "3"), ({"000", "00", "000123"}, "1,3"), ({"001", "02", "000000"}, "1,2"), ({"000", "02", "000124"}, "2"), ({"001", "02", ""}, "1,2")}
            Dialog.Txt_Zona.Text = Form_Zlc.Item1(0) : Dialog.Txt_Livro.Text = Form_Zlc.Item1(1) : Dialog.Txt_Conta.Text = Form_Zlc.Item1(2)
            Raise(Dialog.Txt_Conta, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal(Form_Zlc.Item2, Found(Dialog))
        Next
        Dialog.Close()
    End Sub

    <Fact>
    Public Sub Chosen_Filter_Is_Restored_And_Parameters_Reach_Owner()
        Dim Dialog = Open_Dialog()
        ' The first open shows index 0; the index chosen before closing is stored for this user
        ' and comes back on the next open.
        Assert.Equal(0, Dialog.Cmb_Filters.SelectedIndex)
        Dialog.Cmb_Filters.SelectedIndex = 1
        Dialog.Close()
        Dialog = Open_Dialog("Receive_Two")
        Assert.Equal(1, Dialog.Cmb_Filters.SelectedIndex)

        ' Both searches run with the restored Código filter: the second parameter is sent as
        ' given, "1+poste", and with P10_Return_Columns_Deal at 2 the second value comes from the
        ' chosen row's second column, "2+Poste baixo".
        Dialog.P11_Return_Second_Parameter = "poste"
        Dialog.Txt_Criterios.Text = "1"
        Dialog.Btn_Pesquisar.PerformClick()
        Raise(Results(Dialog), "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Dialog = Open_Dialog("Receive_Two")
        Dialog.P10_Return_Columns_Deal = 2
        Dialog.Txt_Criterios.Text = "2"
        Dialog.Btn_Pesquisar.PerformClick()
        Raise(Results(Dialog), "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal({"1+poste", "2+Poste baixo"}, Owner.Received.ToArray)

        ' A save the server refuses is rolled back, leaving no transaction open on the connection.
        Run_Sql("CREATE TRIGGER `falcon_cia`.`fxs_recusa_filtro` BEFORE UPDATE ON `falcon_cia`.`cnf_user_search_filter` FOR EACH ROW SIGNAL SQLSTATE '45000'")
        Open_Dialog().Close()
        ' @@in_transaction is 1 only while a transaction is open on the session.
        Assert.Equal(0L, CLng(Scalar("SELECT @@in_transaction")))
    End Sub

End Class
