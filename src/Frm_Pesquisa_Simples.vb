''' <summary>
''' A search window that a caller sets up through its public properties, shows with an owner form,
''' and that hands the chosen row back to that owner. On load it copies the owner's icon, disables
''' the owner while P8 is True, fills the filter combo box, can run a search at once, and shapes the
''' grid columns from P5. Search builds a SELECT over P6 from P14/P2. Its WHERE clause comes either
''' from the selected combo filter through Get_Filter_ComboBox, or from each word typed in the
''' criteria box matched with LIKE against every P7 column. Clas_MySQL.FillDataGrid then fills
''' Dgw_Resultado. Picking a row by double-click or Enter calls the owner method named in P1 through
''' CallByName with cell values and closes the window. Closing saves the combo index for the table
''' and re-enables the owner.
''' </summary>
Public Class Frm_Pesquisa_Simples
#Region "Propriedades Públicas"
    Public Property P0_Search_Window_Title As String = Nothing

    ''' <summary>
    ''' Name of a public method on the owner that receives the chosen row. It is called late-bound,
    ''' so its parameters must match what Execute_Result_Search_DataGridView sends: cell 0 alone,
    ''' cell 0 plus P11, cell 0 plus P11 and P16, or the P10 array.
    ''' </summary>
    Public Property P1_Origin_Method As String = Nothing

    ''' <summary>
    ''' Used in the FROM clause and as the key under which the selected combo filter index is saved
    ''' and restored.
    ''' </summary>
    Public Property P2_Table_Name As String = Nothing

    ''' <summary>
    ''' Raw SQL condition placed first in the WHERE clause and joined to any user condition with
    ''' AND; blank adds nothing.
    ''' </summary>
    Public Property P3_Optional_Criterion As String = String.Empty

    Public Property P4_Order_By As String = String.Empty

    ''' <summary>
    ''' One row per grid column: index 0 is the header text, index 1 the alignment code. Rows are
    ''' applied by position, so their order must follow P6.
    ''' </summary>
    Public Property P5_Columns_Friend_Alignment As String(,) = Nothing

    ''' <summary>
    ''' Column expressions listed in SELECT in this order; returned cells are read by index, so cell
    ''' 0 is the first entry here.
    ''' </summary>
    Public Property P6_Columns_Name As String() = Nothing

    ''' <summary>
    ''' Every searched word is matched with LIKE against each of these columns.
    ''' </summary>
    Public Property P7_Columns_Filter As String() = Nothing

    ''' <summary>
    ''' When True, the owner is disabled while this window is open and choosing a row is sent back.
    ''' When False, the owner stays usable and choosing a row does nothing.
    ''' </summary>
    Public Property P8_Return_Result As Boolean = True

    Public Property P9_Group_By As String = String.Empty

    ''' <summary>
    ''' Above zero, the first P10 cells of the chosen row are sent as an array. An Int32 set to
    ''' Nothing is 0, which selects the single-value paths.
    ''' </summary>
    Public Property P10_Return_Columns_Deal As Int32 = Nothing

    ''' <summary>
    ''' Extra fixed value sent after cell 0 when it is not blank; P16 is only sent when this one is
    ''' also filled.
    ''' </summary>
    Public Property P11_Return_Second_Parameter As String = Nothing

    ''' <summary>
    ''' When True, Load runs a search right away with the current criteria text.
    ''' </summary>
    Public Property P12_Completed_Query As Boolean = False

    Public Property P13_Filters_ComboBox As String(,) = Nothing

    Public Property P14_Schema_Name As String = String.Empty

    Public Property P15_Prefix As Boolean = False

    Public Property P16_Return_Third_Parameter As String = Nothing
#End Region

#Region "Eventos do Formulário"
    ''' <summary>
    ''' Puts the caret back in the criteria box whenever the window is activated, for example on
    ''' returning from another window.
    ''' </summary>
    Private Sub Frm_Pesquisa_Simples_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Txt_Criterios.Select()
    End Sub

    ''' <summary>
    ''' Filters are loaded before the optional search because Search reads the selected combo item.
    ''' Setting that item also fires Cmb_Filters_SelectedIndexChanged, which decides which criteria
    ''' group is visible before the check below.
    ''' </summary>
    Private Sub Frm_Pesquisa_Simples_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Inicia o Formulário
        If Me.Owner IsNot Nothing Then
            Me.Icon = Me.Owner.Icon
            If P8_Return_Result = True Then
                ' Makes the window behave modally toward the owner; FormClosed re-enables it under
                ' the same P8 condition.
                Me.Owner.Enabled = False
            End If
        End If
        ' Título da Janela de Pesquisa
        If P0_Search_Window_Title IsNot Nothing Then
            MyBase.Text = Me.P0_Search_Window_Title
        End If
        ' Carrega Filtros adicionais de pesquisa
        If P13_Filters_ComboBox IsNot Nothing Then
            Call Load_Filters()
        End If
        ' Já passa o nome da tabela para proceder a pesquisa
        If P12_Completed_Query = True Then
            ' With an empty text, Split yields one empty word that is skipped. The query ends in "
            ' WHERE ", which is dropped, so all rows are listed, limited only by P3.
            Call Search(Me.Txt_Criterios.Text)
        End If
        ' Ajusta da Datagrid
        Call Adjust_Columns()
        ' Verifica se a Consulta é Através da Zona/Livro/Conta
        If Me.Gbx_Criterio_Zlc.Visible = True Then
            Me.Txt_Zona.Focus()
            Me.Txt_Zona.SelectAll()
        End If
    End Sub

    Private Sub Frm_Pesquisa_Simples_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Me.Owner IsNot Nothing Then
            ' Without filters the index is -1; Load_Filters treats any negative saved index as
            ' none and selects the first entry.
            Call Mod_Hand.Save_Cnf_User_Search_Filter(Me.Owner, Me.P2_Table_Name, Me.Cmb_Filters.SelectedIndex)

            If P8_Return_Result = True Then
                Me.Owner.Enabled = True
            End If
            ' Brings the owner forward so focus returns to it once this window is gone.
            Me.Owner.BringToFront()
        End If
        MyBase.Dispose()
    End Sub
#End Region

#Region "Eventos Detectores de Teclado"
    Private Sub Frm_Pesquisa_Simples_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape without Ctrl is swallowed on key down; the window is actually closed on key up in
        ' the next handler.
        If e.Control = False Then
            Select Case e.KeyCode
                Case Keys.Escape
                    ' _____
                    ' HIGHT
                    e.SuppressKeyPress = True
                    ' _____
                    ' LOW
                    '(...)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Closing on KeyUp means the Escape release is not delivered to the owner after this window is
    ''' gone.
    ''' </summary>
    Private Sub Frm_Pesquisa_Simples_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' _____
        ' HIGHT
        If e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            Me.Close()
        End If
        ' _____
        ' LOW
        '(...)
    End Sub
#End Region

#Region "Eventos dos Controles"
    ' > Txt_Criterios
    Private Sub Txt_Criterios_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Txt_Criterios.KeyDown
        ' Enter runs the search and Down jumps into the results. SuppressKeyPress keeps the key
        ' from reaching the text box.
        Select Case e.KeyCode
            Case Keys.Enter
                ' _____
                ' HIGHT
                e.SuppressKeyPress = True
                Call Search(sender.Text)
                ' _____
                ' LOW
                '(...)

            Case Keys.Down
                ' _____
                ' HIGHT
                e.SuppressKeyPress = True
                ' Only moves to the grid when there is a row to land on.
                If Me.Dgw_Resultado.RowCount > 0 Then
                    Me.Dgw_Resultado.Select()
                End If
                ' _____
                ' LOW
                '(...)

        End Select
    End Sub

    ' > Btn_Pesquisar
    Private Sub Btn_Pesquisar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Pesquisar.Click
        Call Search(Me.Txt_Criterios.Text)
    End Sub

    ' > Dgw_Resultado
    Private Sub Dgw_Resultado_DoubleClick(sender As Object, e As System.EventArgs) Handles Dgw_Resultado.DoubleClick
        ' Double-click sends the selected row to the owner, the same as Enter in the grid.
        Call Execute_Result_Search_DataGridView(sender)
    End Sub

    ''' <summary>
    ''' Typing while the grid has focus is redirected to the criteria box, and the caret is left at
    ''' the end so the user keeps typing.
    ''' </summary>
    Private Sub Dgw_Resultado_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Dgw_Resultado.KeyDown
        Select Case e.KeyCode
            Case Keys.A To Keys.Z, Keys.D0 To Keys.D9
                ' _____
                ' HIGHT
                Me.Txt_Criterios.Select()
                ' Letter and top-row digit key codes equal their character codes: Keys.A is 65,
                ' Chr gives "A", lowered to "a"; Keys.D5 is 53, giving "5".
                Me.Txt_Criterios.Text += Chr(e.KeyCode).ToString.ToLower
                If Me.Txt_Criterios.Text <> "" Then
                    Me.Txt_Criterios.SelectionStart = Me.Txt_Criterios.Text.Length
                End If
                ' _____
                ' LOW
                '(...)

            Case Keys.NumPad0 To Keys.NumPad9
                ' _____
                ' HIGHT
                Me.Txt_Criterios.Select()
                ' Numpad codes start at Keys.NumPad0 (96), so NumPad7 (103) minus 96 gives 7.
                Me.Txt_Criterios.Text += CStr(e.KeyCode - Keys.NumPad0)
                If Me.Txt_Criterios.Text <> "" Then
                    Me.Txt_Criterios.SelectionStart = Me.Txt_Criterios.Text.Length
                End If
                ' _____
                ' LOW
                '(...)

            Case Keys.Space
                ' _____
                ' HIGHT
                Me.Txt_Criterios.Select()
                Me.Txt_Criterios.Text += " "
                If Me.Txt_Criterios.Text <> "" Then
                    Me.Txt_Criterios.SelectionStart = Me.Txt_Criterios.Text.Length
                End If
                ' _____
                ' LOW
                '(...)

            Case Keys.Back
                ' _____
                ' HIGHT
                Me.Txt_Criterios.Select()
                If Me.Txt_Criterios.Text <> "" Then
                    ' Removes the last character, so "abc" becomes "ab"; an empty box is left
                    ' untouched.
                    Me.Txt_Criterios.Text = Microsoft.VisualBasic.Left(Me.Txt_Criterios.Text, Me.Txt_Criterios.Text.Length - 1)
                    Me.Txt_Criterios.SelectionStart = Me.Txt_Criterios.Text.Length
                End If
                ' _____
                ' LOW
                '(...)

            Case Keys.Enter
                ' _____
                ' HIGHT
                Call Execute_Result_Search_DataGridView(sender)
                ' _____
                ' LOW
                '(...)

        End Select

    End Sub

    ' --------------------------------------------------------------------------------------------------------------- '
    ' > Txt_ZLC_* ... COMBOBOX FILTER - TIPO "ZLC"
    ' > Txt_Zona
    ' > Txt_Livro
    ' > Txt_Conta
    Private Sub Txt_ZLC_GotFocus(sender As Object, e As System.EventArgs) Handles Txt_Zona.GotFocus, Txt_Livro.GotFocus, Txt_Conta.GotFocus
        ' _____
        ' HIGHT
        sender.SelectAll()

        ' _____
        ' LOW
        '(...)
    End Sub

    ''' <summary>
    ''' Left-pads with zeros up to MaxLength: with MaxLength 3, "7" becomes "007" and an empty box
    ''' becomes "000". The fixed widths let Get_Filter_ComboBox join the three boxes into one code.
    ''' </summary>
    Private Sub Txt_ZLC_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txt_Zona.LostFocus, Txt_Livro.LostFocus, Txt_Conta.LostFocus
        ' _____
        ' HIGHT
        sender.Text = sender.Text.PadLeft(sender.MaxLength, "0")

        ' _____
        ' LOW
        '(...)
    End Sub

    ''' <summary>
    ''' Get_Filter_ComboBox applies CInt to each of these boxes, so their text must stay numeric.
    ''' </summary>
    Private Sub Txt_ZLC_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Txt_Zona.KeyPress, Txt_Livro.KeyPress, Txt_Conta.KeyPress
        ' _____
        ' HIGHT
        Call Mod_Head.Integer_Only(e.KeyChar, ControlChars.NullChar)

        ' _____
        ' LOW
        '(...)
    End Sub

    Private Sub Txt_ZL_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Txt_Livro.KeyDown, Txt_Zona.KeyDown
        If e.Control = False Then
            Select Case e.KeyCode
                Case Keys.Enter
                    ' _____
                    ' HIGHT
                    e.SuppressKeyPress = True
                    ' Moves to the next control in tab order, wrapping around, so Enter walks
                    ' through the zone and book boxes.
                    Me.SelectNextControl(Me.ActiveControl, True, True, True, False)
                    ' _____
                    ' LOW
                    '(...)

            End Select
        End If
    End Sub

    ' --------------------------------------------------------------------------------------------------------------- '

    Private Sub Txt_Conta_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Txt_Conta.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' _____
                ' HIGHT
                e.SuppressKeyPress = True
                ' Enter keeps the focus here, so the account is padded as on leaving the box
                Call Txt_ZLC_LostFocus(sender, e)
                ' The empty criterion adds no word conditions. The padded boxes are not blank, so
                ' Search takes the combo-filter branch and builds the condition from the three
                ' boxes.
                Call Search("")
                ' _____
                ' LOW
                '(...)

            Case Keys.Down
                ' _____
                ' HIGHT
                e.SuppressKeyPress = True
                ' Same as Down in the criteria box: jumps into the results only when there are
                ' rows.
                If Me.Dgw_Resultado.RowCount > 0 Then
                    Me.Dgw_Resultado.Select()
                End If
                ' _____
                ' LOW
                '(...)
        End Select
    End Sub
#End Region

#Region "Processos de Execução da Pesquisa"
    ''' <summary>
    ''' Acts only when exactly one row is selected and P8 is True; otherwise nothing is sent and the
    ''' window stays open.
    ''' </summary>
    Private Sub Execute_Result_Search_DataGridView(sender As Object)
        Dim Array_Result_Second_Parameter As String() = Nothing ' -----------------------------------------------> '

        If sender.SelectedRows.Count = 1 And P8_Return_Result = True Then
            If P10_Return_Columns_Deal > 0 Then
                Array_Result_Second_Parameter = {sender.SelectedRows.Item(0).Cells(0).Value}

                ReDim Array_Result_Second_Parameter(P10_Return_Columns_Deal - 1)
                ' Copies cells 0 to P10 - 1 in grid column order; P10 = 3 sends cells 0, 1 and 2.
                For I = 0 To P10_Return_Columns_Deal - 1
                    Array_Result_Second_Parameter(I) = sender.SelectedRows.Item(0).Cells(I).Value
                Next

                If Me.Owner IsNot Nothing Then
                    CallByName(Me.Owner, P1_Origin_Method, CallType.Method, Array_Result_Second_Parameter)
                End If

            Else
                ' P11 filled and P16 blank sends two values; both filled sends three. Any other
                ' case, including P16 filled with P11 blank, sends cell 0 alone.
                If IIf(Not IsNothing(P11_Return_Second_Parameter), P11_Return_Second_Parameter, "").Trim.Length > 0 AndAlso IIf(Not IsNothing(P16_Return_Third_Parameter), P16_Return_Third_Parameter, "").Trim.Length = 0 Then
                    If Me.Owner IsNot Nothing Then
                        CallByName(Me.Owner, P1_Origin_Method, CallType.Method, sender.SelectedRows.Item(0).Cells(0).Value, P11_Return_Second_Parameter)
                    End If
                ElseIf IIf(Not IsNothing(P11_Return_Second_Parameter), P11_Return_Second_Parameter, "").Trim.Length > 0 AndAlso IIf(Not IsNothing(P16_Return_Third_Parameter), P16_Return_Third_Parameter, "").Trim.Length > 0 Then
                    If Me.Owner IsNot Nothing Then
                        CallByName(Me.Owner, P1_Origin_Method, CallType.Method, sender.SelectedRows.Item(0).Cells(0).Value, P11_Return_Second_Parameter, P16_Return_Third_Parameter)
                    End If
                Else
                    If Me.Owner IsNot Nothing Then
                        CallByName(Me.Owner, P1_Origin_Method, CallType.Method, sender.SelectedRows.Item(0).Cells(0).Value)
                    End If
                End If
            End If

            ' Fecha o Formulário
            Me.Close()
        End If
    End Sub

    Private Sub Search(ByVal Criterion As String)
        Dim V_Query As String = String.Empty ' ------------------------------------------------------------------ '
        Dim Array_Criterion As String() = Nothing ' ------------------------------------------------------------- '
        Dim V_DateTime_Begin As DateTime = Now ' ---------------------------------------------------------------- '
        Dim V_DateTime_End As DateTime = Nothing ' -------------------------------------------------------------- '
        ' The wait window is owned by this form and closed once the grid is filled and the elapsed
        ' time shown.
        Dim Frm_Wait As New Frm_Aguarde

        Frm_Wait.Show(Me)

        ' Doubles backslashes and quotes, then splits on single spaces. "ab  12" gives "ab", ""
        ' and "12"; the empty word is skipped later.
        Array_Criterion = Split(Criterion.Replace("\", "\\").Replace("'", "''"), " ")
        V_Query = "SELECT "
        For Each Item As String In Me.P6_Columns_Name
            V_Query += Item & ", "
        Next
        ' Cuts the trailing ", " so the column list reads "SELECT a, b ".
        V_Query = Microsoft.VisualBasic.Left(V_Query, V_Query.Length - 2) & " "
        V_Query += "FROM " & IIf(Me.P14_Schema_Name.Trim.Length > 0, Me.P14_Schema_Name & ".", "") & P2_Table_Name

        If (Me.Cmb_Filters.SelectedItem IsNot Nothing AndAlso (DirectCast(Me.Cmb_Filters.SelectedItem, Clas_ComboBox_Filter).Column_Filter.Trim.Length > 0) AndAlso (DirectCast(Me.Cmb_Filters.SelectedItem, Clas_ComboBox_Filter).Column_Filter.Trim <> "Todos") AndAlso ((Me.Txt_Criterios.Text.Trim.Length > 0) OrElse (Me.Txt_Zona.Text.Trim.Length > 0 OrElse Me.Txt_Livro.Text.Trim.Length > 0) OrElse (Me.Txt_Conta.Text.Trim.Length > 0))) Then
            If V_Query.Contains(" WHERE ") = False Then
                V_Query += " WHERE "
            End If

            If Me.P3_Optional_Criterion.Trim.Length > 0 Then
                V_Query += Me.P3_Optional_Criterion & " AND "
            End If
            ' Get_Filter_ComboBox reads the boxes directly, not the Criterion argument.
            V_Query += Get_Filter_ComboBox() & " "
        Else
            If V_Query.Contains(" WHERE ") = False Then
                V_Query += " WHERE "
            End If

            If Me.P3_Optional_Criterion.Trim.Length > 0 Then
                V_Query += Me.P3_Optional_Criterion & " AND "
            End If

            ' -------------------------------------------------------------------------------- '
            For Each Item As String In Array_Criterion
                If Item.Trim <> "" Then
                    V_Query += "("
                    For Each Item2 As String In Me.P7_Columns_Filter
                        V_Query += Item2 & " LIKE('%" & Item & "%') OR "
                    Next
                    ' Removes the trailing " OR " (four characters) before closing the group.
                    V_Query = Microsoft.VisualBasic.Left(V_Query, V_Query.Length - 4) & ") AND "
                End If
            Next
            ' Drops the last " AND ", or the whole " WHERE " when no condition follows it
            V_Query = Microsoft.VisualBasic.Left(V_Query, V_Query.Length - IIf(V_Query.EndsWith(" WHERE "), 7, 4)) & " "
            '--------------------------------------------------------------------------------- '
        End If

        ' GROUP BY and then ORDER BY are appended after the WHERE part, following SQL clause
        ' order.
        If Me.P9_Group_By.Trim.Length > 0 Then
            V_Query += "GROUP BY " & Me.P9_Group_By & " "
        End If

        If Me.P4_Order_By.Trim.Length > 0 Then
            V_Query += "ORDER BY " & Me.P4_Order_By & " "
        End If

        ' Columns are cleared so the grid takes them from the new result. Adjust_Columns then
        ' relabels them by position from P5.
        Me.Dgw_Resultado.Columns.Clear()
        Call Clas_MySQL.FillDataGrid(V_Query, Me.Dgw_Resultado)
        Call Adjust_Columns()

        V_DateTime_End = Now
        ' Ticks divided by 10000 gives milliseconds. The mask formats that number digit by digit,
        ' so 1234 ms shows as "00:00:01:234".
        Me.Ssp_Status_Tssl_Tempo_Pesquisa.Text = "Tempo: " & Format(((V_DateTime_End.Ticks - V_DateTime_Begin.Ticks) / 10000), "00:00:00:000")

        Frm_Wait.Close()

        ' Focuses the grid when rows came back, so arrows and Enter can pick one straight away.
        If Me.Dgw_Resultado.RowCount > 0 Then
            Me.Dgw_Resultado.Select()
        End If
    End Sub

    ''' <summary>
    ''' With P5 = {{"Id","D"},{"Name","E"}}, column 0 is titled Id and right-aligned, and column 1
    ''' is titled Name and left-aligned. "C" centres a column, and any other code aligns it left.
    ''' Errors are swallowed, so the count label is still updated.
    ''' </summary>
    Private Sub Adjust_Columns()
        Try
            Dim Lenght_Columns As Int32 = Nothing
            Dim C_Count As Int32 = Nothing
            If Me.Dgw_Resultado.Columns.Count = 0 Then
                ' Se não existirem as Colunas então adiciona
                Lenght_Columns = Me.P5_Columns_Friend_Alignment.GetLength(0)

                For C_Count = 0 To Lenght_Columns - 1
                    Me.Dgw_Resultado.Columns.Add(Me.P5_Columns_Friend_Alignment(C_Count, 0), Me.P5_Columns_Friend_Alignment(C_Count, 0))
                Next
            End If

            Me.Dgw_Resultado.SuspendLayout()
            ' P5 has two entries per row, so Length / 2 is the row count.
            For I As Int32 = 0 To (Me.P5_Columns_Friend_Alignment.Length / 2) - 1
                Me.Dgw_Resultado.Columns(I).HeaderText = Me.P5_Columns_Friend_Alignment(I, 0)
                Select Case Me.P5_Columns_Friend_Alignment(I, 1)
                    Case "E"
                        Me.Dgw_Resultado.Columns(I).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                    Case "C"
                        Me.Dgw_Resultado.Columns(I).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
                    Case "D"
                        Me.Dgw_Resultado.Columns(I).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
                    Case Else
                        Me.Dgw_Resultado.Columns(I).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                End Select
            Next
            Me.Dgw_Resultado.ResumeLayout()
            Me.Dgw_Resultado.PerformLayout()
        Catch ex As Exception
        End Try

        Me.Ssp_Status_Tssl_Qtde_Registros.Text = Me.Dgw_Resultado.RowCount & " registro(s) encontrado(s)."
    End Sub
#End Region

#Region "ComboBox Filters"
    Private Sub Load_Filters()
        Dim Index_Filter As Int32 = -1

        ' The fixed first entry is the one Search treats as having no column filter.
        Me.Cmb_Filters.Items.Add(New Clas_ComboBox_Filter("Todos", "Todos", ""))

        For I As Int32 = P13_Filters_ComboBox.GetLowerBound(0) To P13_Filters_ComboBox.GetUpperBound(0)
            Me.Cmb_Filters.Items.Add(New Clas_ComboBox_Filter(P13_Filters_ComboBox(I, 0), P13_Filters_ComboBox(I, 1), P13_Filters_ComboBox(I, 2)))
        Next

        ' Carrega o Filtro de Pesquisa na variável Index_Filter
        If Me.Owner IsNot Nothing Then
            ' Restores the filter index last saved for this owner and table by FormClosed.
            Index_Filter = Mod_Hand.Get_Index_Cnf_User_Search_Filter(Me.Owner, Me.P2_Table_Name)
        End If

        ' Verifica se há algum filtro salvo nas configurações para ser carregado
        If Index_Filter >= 0 Then
            Me.Cmb_Filters.SelectedIndex = Index_Filter
        Else
            Me.Cmb_Filters.SelectedIndex = 0
        End If
    End Sub

    Private Sub Cmb_Filters_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles Cmb_Filters.SelectedIndexChanged
        ' An item whose filter column, without backticks and lowercased, is "zlc" swaps the
        ' free-text box for the zone, book and account boxes.
        If (DirectCast(Me.Cmb_Filters.SelectedItem, Clas_ComboBox_Filter).Column_Filter.Trim.Replace("`", "").ToLower = "zlc") Then
            Me.Gbx_Criterio.Visible = False
            Me.Gbx_Criterio_Zlc.Visible = True
            Me.Txt_Zona.Focus()
            Me.Txt_Zona.Select()
        Else
            Me.Gbx_Criterio.Visible = True
            Me.Gbx_Criterio_Zlc.Visible = False
            Me.Txt_Criterios.Focus()
            Me.Txt_Criterios.Select()
        End If
    End Sub

    Private Function Get_Filter_ComboBox() As String
        ' The column name is stripped of backticks and re-wrapped, so "name" and "`name`" both
        ' become "`name`". A blank Column_Type returns only this name.
        Dim Filter As String = "`" & DirectCast(Me.Cmb_Filters.SelectedItem, Clas_ComboBox_Filter).Column_Filter.Trim.Replace("`", "") & "`"

        If DirectCast(Me.Cmb_Filters.SelectedItem, Clas_ComboBox_Filter).Column_Type.Trim.Length > 0 Then

            If (DirectCast(Me.Cmb_Filters.SelectedItem, Clas_ComboBox_Filter).Column_Filter.Trim.Replace("`", "").ToLower = "zlc") Then
                ' ------------------------------------------------------------------------------ '
                If CInt(Me.Txt_Zona.Text) > 0 AndAlso CInt(Me.Txt_Livro.Text) > 0 AndAlso CInt(Me.Txt_Conta.Text) > 0 Then
                    Filter += " = '" & Me.Txt_Zona.Text & Me.Txt_Livro.Text & Me.Txt_Conta.Text & "'"

                ElseIf CInt(Me.Txt_Zona.Text) > 0 AndAlso CInt(Me.Txt_Livro.Text) = 0 AndAlso CInt(Me.Txt_Conta.Text) = 0 Then
                    Filter += " LIKE '" & Me.Txt_Zona.Text & "%'"

                ElseIf CInt(Me.Txt_Zona.Text) > 0 AndAlso CInt(Me.Txt_Livro.Text) > 0 AndAlso CInt(Me.Txt_Conta.Text) = 0 Then
                    Filter += " LIKE '" & Me.Txt_Zona.Text & Me.Txt_Livro.Text & "%'"

                ElseIf CInt(Me.Txt_Zona.Text) > 0 AndAlso CInt(Me.Txt_Livro.Text) = 0 AndAlso CInt(Me.Txt_Conta.Text) > 0 Then
                    Filter += " LIKE '" & Me.Txt_Zona.Text & "%" & Me.Txt_Conta.Text & "%'"

                ElseIf CInt(Me.Txt_Zona.Text) = 0 AndAlso CInt(Me.Txt_Livro.Text) > 0 AndAlso CInt(Me.Txt_Conta.Text) > 0 Then
                    Filter += " LIKE '%" & Me.Txt_Livro.Text & Me.Txt_Conta.Text & "%'"

                ElseIf CInt(Me.Txt_Zona.Text) = 0 AndAlso CInt(Me.Txt_Livro.Text) > 0 AndAlso CInt(Me.Txt_Conta.Text) = 0 Then
                    Filter += " LIKE '%" & Me.Txt_Livro.Text & "%'"

                ElseIf CInt(Me.Txt_Zona.Text) = 0 AndAlso CInt(Me.Txt_Livro.Text) = 0 AndAlso CInt(Me.Txt_Conta.Text) > 0 Then
                    Filter += " LIKE '%" & Me.Txt_Conta.Text & "%'"
                End If
                ' ------------------------------------------------------------------------------ '

            ElseIf (DirectCast(Me.Cmb_Filters.SelectedItem, Clas_ComboBox_Filter).Column_Filter.Trim.Replace("`", "").ToLower = "sg_eq_medidor") Then
                ' ------------------------------------------------------------------------------ '
                Filter += " LIKE '%" & Clas_Main.Set_String_MySql(Me.Txt_Criterios.Text.Trim, False) & "%'"
                ' ------------------------------------------------------------------------------ '

            Else
                ' ------------------------------------------------------------------------------ '
                Select Case DirectCast(Me.Cmb_Filters.SelectedItem, Clas_ComboBox_Filter).Column_Type.Trim
                    Case "datetime"
                        Filter += " = '" & Clas_Main.Set_Date_MySql(Me.Txt_Criterios.Text, True) & "'"

                    Case "date"
                        Filter += " = '" & Clas_Main.Set_Date_MySql(Me.Txt_Criterios.Text, False) & "'"

                    ' Numeric column types compare unquoted when the text is numeric, and as a
                    ' quoted string otherwise.
                    Case "bigint", "decimal", "int", "smallint", "tinyint", "double"
                        If IsNumeric(Me.Txt_Criterios.Text.Trim) Then
                            Filter += " = " & Clas_Main.Set_Double_MySql(Me.Txt_Criterios.Text.Trim)
                        Else
                            Filter += " = '" & Clas_Main.Set_String_MySql(Me.Txt_Criterios.Text.Trim, False) & "'"
                        End If

                    ' Any other type is compared by equality as a quoted string.
                    Case Else
                        Filter += " = '" & Clas_Main.Set_String_MySql(Me.Txt_Criterios.Text.Trim, False) & "'"
                End Select
                ' ------------------------------------------------------------------------------ '
            End If
        End If

        Return Filter
    End Function
#End Region
End Class
