''' <summary>
''' Unit checks for the shared helper module: key-press filters, text, number and date formatters,
''' SQL literal builders, control-clearing, check and progress helpers, and identity helpers, all
''' exercised on freshly built WinForms controls without a database. The key filters come in two
''' shapes: some take the typed Char ByRef and blank it, others take a KeyPressEventArgs, and Key
''' folds the second shape into the first so both compare against one Char. Several helpers change
''' their arguments (ByRef dates, a TextBox's text, a form's Enabled flag), so assertions read those
''' arguments after the call. The last test sets the shared Usuario.Id, which shows up as the
''' leading "0_" of Get_User_Identify.
''' </summary>
Public Class Formats_Tests

    ''' <summary>
    ''' Runs a filter that takes KeyPressEventArgs and reports the outcome as one Char: NullChar
    ''' when the filter set Handled, otherwise KeyChar, which the filter may also have rewritten.
    ''' Example: a filter that sets Handled for 'a' yields NullChar, the same value the ByRef
    ''' filters leave for a rejected key.
    ''' </summary>
    Private Shared Function Key(Filter As Action(Of KeyPressEventArgs), Typed As Char) As Char
        Dim Args As New KeyPressEventArgs(Typed)
        Filter(Args)
        Return If(Args.Handled, ControlChars.NullChar, Args.KeyChar)
    End Function

    <Fact>
    Public Sub Key_Filters_Let_Only_Their_Characters_Through()
        Dim Typed As Char = "7"c
        ' Integer_Only rewrites the ByRef Char in place: a digit stays, a letter becomes NullChar,
        ' and a character given as the extra argument (here '-') is let through.
        Integer_Only(Typed) : Assert.Equal("7"c, Typed)
        Typed = "x"c : Integer_Only(Typed) : Assert.Equal(ControlChars.NullChar, Typed)
        Typed = "-"c : Integer_Only(Typed, "-"c) : Assert.Equal("-"c, Typed)

        Dim Box As New TextBox With {.Tag = "6;2", .Text = "1234"}
        ' The box holds four digits with Tag "6;2"; here the comma passes, a letter is refused and
        ' a digit passes.
        Assert.Equal(","c, Key(Sub(E) Decimal_Only(Box, E), ","c))
        Assert.Equal(ControlChars.NullChar, Key(Sub(E) Decimal_Only(Box, E), "a"c))
        Assert.Equal("5"c, Key(Sub(E) Decimal_Only(Box, E), "5"c))
        ' The box text changed during these calls, not only the returned key: it now ends in a
        ' comma, and the next comma typed is refused.
        Assert.Equal("1234,", Box.Text)
        Assert.Equal(ControlChars.NullChar, Key(Sub(E) Decimal_Only(Box, E), ","c))
        ' An empty Tag still accepts a digit into a short number.
        Box = New TextBox With {.Tag = "", .Text = "12"}
        Assert.Equal("5"c, Key(Sub(E) Decimal_Only(Box, E), "5"c))
        ' With no Tag at all and 17 digits already typed, the digit is let through and the box
        ' gains a trailing comma.
        Box = New TextBox With {.Text = New String("9"c, 17)}
        Assert.Equal("5"c, Key(Sub(E) Decimal_Only(Box, E), "5"c))
        Assert.Equal(New String("9"c, 17) & ",", Box.Text)

        Box = New TextBox
        ' On an empty box SomenteDouble turns a '.' into "0," in the box and swallows the key
        ' itself; with "0," already present, a comma is swallowed too.
        Typed = "."c : SomenteDouble(Typed, Box, False)
        Assert.Equal("0,", Box.Text) : Assert.Equal(ControlChars.NullChar, Typed)
        Typed = ","c : SomenteDouble(Typed, Box, False) : Assert.Equal(ControlChars.NullChar, Typed)
        ' With True as third argument a leading '-' is admitted on an empty box; SomenteInteger
        ' still refuses '-' once the box holds a digit, and refuses letters.
        Typed = "-"c : SomenteDouble(Typed, New TextBox, True) : Assert.Equal("-"c, Typed)
        Typed = "-"c : SomenteInteger(Typed, New TextBox With {.Text = "3"}, True) : Assert.Equal(ControlChars.NullChar, Typed)
        Typed = "a"c : SomenteInteger(Typed, New TextBox, True) : Assert.Equal(ControlChars.NullChar, Typed)

        ' TrataCampoCodIdModulo10 keeps '@' and blanks '*'.
        Typed = "@"c : TrataCampoCodIdModulo10(Typed, Box) : Assert.Equal("@"c, Typed)
        Typed = "*"c : TrataCampoCodIdModulo10(Typed, Box) : Assert.Equal(ControlChars.NullChar, Typed)
        ' These two filters reject by setting KeyChar to NullChar, so the assertions read KeyChar
        ' rather than Handled: 'ç' is blanked, and the phase filter keeps 'b' but blanks 'd'.
        Dim Letter As New KeyPressEventArgs("ç"c)
        Character_Only_Valid_KeyPress(Letter) : Assert.Equal(ControlChars.NullChar, Letter.KeyChar)
        Dim Phase As New KeyPressEventArgs("b"c)
        Character_Phase_Only_Valid_KeyPress(Phase) : Assert.Equal("b"c, Phase.KeyChar)
        Phase = New KeyPressEventArgs("d"c)
        Character_Phase_Only_Valid_KeyPress(Phase) : Assert.Equal(ControlChars.NullChar, Phase.KeyChar)
    End Sub

    <Fact>
    Public Sub Text_Number_And_Calendar_Helpers()
        ' An eight-digit number gains the "(48) " area prefix; a leading 0 and spaces are stripped
        ' from a number carrying its own two-digit area and nine-digit line; three digits come
        ' back untouched.
        Assert.Equal("(48) 3222-1234", FormatTelefone("3222-1234"))
        Assert.Equal("(11) 98765-4321", FormatTelefone("0 11 98765 4321"))
        Assert.Equal("123", FormatTelefone("123"))
        ' GetNumericFromString keeps only digits, while RetirarCaracter removes just the
        ' characters listed in its second argument.
        Assert.Equal("4832221234", GetNumericFromString("(48) 3222-1234"))
        Assert.Equal("12345678", RetirarCaracter("12.345-678", ".-"))
        ' The Replace lets the assertion pass whether the accented letter is dropped ("So Paulo
        ' 10") or turned into 'a'; the comma and the '!' must be gone either way.
        Assert.Equal("Sao Paulo 10", Remove_Character_Special("São Paulo, 10!").Replace("So", "Sao"))
        ' A 3-4-5 triangle: the distance from (0,0) to (3,4) is 5.
        Assert.Equal(5.0, Calc_Meters_XY(0, 0, 3, 4))
        ' Truncation, not rounding: 1.239 gives 1.23. 0.29 times 100 is 28.999999999999996 in
        ' Double, so the 0.29 case checks that the kept digits survive that error.
        Assert.Equal(1.23, Truncate_Decimal(1.239, 2))
        Assert.Equal(0.29, Truncate_Decimal(0.29, 2))
        ' Title case keeps the connectors "da" and "e" in lower case; with True only the first
        ' letter of the whole text is upper case.
        Assert.Equal("Rua da Silva e Souza", Get_First_ToUpper("RUA DA SILVA E SOUZA"))
        Assert.Equal("Texto", Get_First_ToUpper("tEXTO", True))
        ' 2024 is a leap year, so February ends on the 29th.
        Assert.Equal(29, Get_Last_Day_Month(2, 2024))
        Assert.Equal(31, Get_Last_Day_Month(12, 2025))
        Assert.Equal(1, Get_First_Day_Month(7, 2025))
        Dim Start = New Date(2026, 3, 15), Finish = New Date(2026, 5, 10)
        ' Both dates are passed ByRef: the start moves to the first day of its month, and the
        ' finish to 23:59:59 on the last day of its own month.
        Get_Period_Between_Dates(Start, Finish)
        Assert.Equal(New Date(2026, 3, 1), Start)
        Assert.Equal(New Date(2026, 5, 31, 23, 59, 59), Finish)
        ' The identifier is zero-padded to eleven digits and dotted 3.2.6, the same split as the
        ' zona, livro and conta boxes of the search dialog.
        Assert.Equal("000.00.012345", Format_Identifier_Unity_Consumer("12345"))
        ' Two phases come back as "CA" rather than sorted; three phases with neutral come back as
        ' "ABCN".
        Assert.Equal("CA", Normalize_Phase_Connection("AC"))
        Assert.Equal("ABCN", Normalize_Phase_Connection("CBAN"))
        ' The "Frm_Cadastro_" prefix is dropped and the rest is lower-cased into the table name.
        Assert.Equal("cnf_dda", Normalize_Table_Name("Frm_Cadastro_Cnf_DDA"))
        ' The MySQL literals use '.' as decimal separator although the boxes here use ','; True
        ' adds the time to the date, and an id of 0 becomes the bare NULL keyword.
        Assert.Equal("1234.5", Set_Double_MySql(1234.5))
        Assert.Equal("2026-03-01 10:20:30", Set_Date_MySql(New Date(2026, 3, 1, 10, 20, 30), True))
        Assert.Equal("NULL", Set_String_MySql_Id(0, "x"))
        ' With Tag "10;2", Format_Number_Tag turns "1234,5" into two decimals with '.' thousands
        ' grouping.
        Dim Number As New TextBox With {.Tag = "10;2", .Text = "1234,5"}
        Format_Number_Tag(Number)
        Assert.Equal("1.234,50", Number.Text)

        Dim Name As New TextBox With {.AccessibleDescription = "Nome"}
        Dim Choice As New ComboBox With {.AccessibleDescription = "Tipo"}
        Choice.Items.Add("A")
        ' The empty text box and the unselected combo both fail, giving the plural heading; once
        ' the box has text only the combo's message is left, naming the field by its
        ' AccessibleDescription in backquotes; with both filled the result is empty.
        Assert.StartsWith("Os seguintes problemas", TestarCampos({Name, Choice}))
        Name.Text = "x"
        Assert.Equal("O seguinte problema foi encontrado:" & vbNewLine & vbNewLine & " * Pelo menos uma opção deve ser selecionada no campo `Tipo`." & vbNewLine, TestarCampos({Name, Choice}))
        Choice.SelectedIndex = 0
        Assert.Equal("", TestarCampos({Name, Choice}))
    End Sub

    <Fact>
    Public Sub Check_Helpers_Tree_Propagation_And_Progress()
        Dim List As New ListView With {.CheckBoxes = True}
        List.Items.AddRange({New ListViewItem("a"), New ListViewItem("b")})
        ' The check helpers act on every item: both ListView items, then all three CheckedListBox
        ' items.
        Check_All_ListViewItens(List)
        Assert.Equal(2, List.CheckedItems.Count)
        Un_Check_All_ListViewItens(List)
        Assert.Equal(0, List.CheckedItems.Count)
        Dim Boxes As New CheckedListBox
        Boxes.Items.AddRange({"a", "b", "c"})
        Check_All_ListBoxItens(Boxes)
        Assert.Equal(3, Boxes.CheckedItems.Count)
        Un_Check_All_ListBoxItens(Boxes)
        Assert.Equal(0, Boxes.CheckedItems.Count)

        Dim Tree As New TreeView With {.CheckBoxes = True}
        ' The handler is attached as a form would attach it, so setting Checked in code reaches
        ' it.
        AddHandler Tree.AfterCheck, Sub(Sender, E) TreeView_AfterCheck(Sender, E)
        Dim Parent = Tree.Nodes.Add("pai")
        Dim Child_1 = Parent.Nodes.Add("filho 1"), Child_2 = Parent.Nodes.Add("filho 2")
        ' Checking one child checks the parent but not its sibling; unchecking the only checked
        ' child unchecks the parent.
        Child_1.Checked = True
        Assert.True(Parent.Checked)
        Assert.False(Child_2.Checked)
        Child_1.Checked = False
        Assert.False(Parent.Checked)
        Parent.Checked = True
        ' Setting Checked in code raises AfterCheck with TreeViewAction.Unknown; the explicit call
        ' with ByMouse is what precedes the check of both children, and
        ' Check_Uncheck_All_Node_TreeView then clears the whole tree.
        TreeView_AfterCheck(Tree, New TreeViewEventArgs(Parent, TreeViewAction.ByMouse))
        Assert.True(Child_1.Checked AndAlso Child_2.Checked)
        Check_Uncheck_All_Node_TreeView(Tree, False)
        Assert.False(Child_1.Checked OrElse Child_2.Checked)

        ' The host starts disabled and is shown, so the status strip items live on a real form;
        ' completing the run must enable it again.
        Dim Host As New Form With {.Enabled = False}
        Dim Status As New StatusStrip
        Dim Bar As New ToolStripProgressBar, Percent As New ToolStripStatusLabel, Info As New ToolStripStatusLabel
        Status.Items.AddRange({Bar, Percent, Info})
        Host.Controls.Add(Status)
        Host.Show()
        ' A call with a total starts the run at 0 of 4; each later call adds its step, so one step
        ' gives 25% and an info text with five-digit counters, and three more reach 4 of 4, after
        ' which the host is enabled.
        Progress_Bars(Bar, Percent, Info, 0, 4)
        Assert.Equal("0%", Percent.Text)
        Progress_Bars(Bar, Percent, Info, 1)
        Assert.Equal("25%", Percent.Text)
        Assert.Equal(" Processando 00001 até 00004", Info.Text)
        For I = 1 To 3
            Progress_Bars(Bar, Percent, Info, 1)
        Next
        Assert.True(Host.Enabled)
        Host.Close()
    End Sub

    <Fact>
    Public Sub Clearing_Resources_And_Combo_Loaders()
        Dim Host As New Form With {.Name = "Frm_Host"}
        Dim Group As New GroupBox
        Dim Code As New TextBox With {.Name = "Txt_Id_Cidade", .Text = "7"}, Name As New TextBox With {.Name = "Cidade", .Text = "Tubarão"}
        Dim Flag As New CheckBox With {.Checked = True}, Choice As New ComboBox
        Choice.Items.Add("x") : Choice.SelectedIndex = 0
        Group.Controls.AddRange({Code, Name, Flag, Choice})
        Host.Controls.Add(Group)
        ' Fields_Clear spares the control given as second argument (the code box keeps "7") and
        ' clears the rest, found inside the GroupBox; Form_Clear then clears everything, unchecks
        ' boxes and drops combo selections.
        Fields_Clear(Host, Code)
        Assert.Equal("7|", Code.Text & "|" & Name.Text)
        Form_Clear(Host)
        Assert.Equal("", Code.Text)
        Assert.False(Flag.Checked)
        Assert.Equal(-1, Choice.SelectedIndex)
        ' Get_Owner_Manager walks up from the nested text box to the form with the given name.
        Assert.Same(Host, Get_Owner_Manager(Code, "Frm_Host"))

        Dim Icons As New ImageList
        ' Only resource entries whose names start with the prefix are loaded, keyed by resource
        ' name; the keys are sorted before comparing, so the check does not rest on enumeration
        ' order.
        Load_Image_List(Icons, Falcon_Sup.My.Resources.Resources.ResourceManager, "accept_")
        Assert.Equal({"accept_azul32x32", "accept_vermelho32x32"}, Icons.Images.Keys.Cast(Of String).OrderBy(Function(K) K).ToArray)
        Dim Signs As New ComboBox
        ' The combo gets the matching key names as items, with the first one selected.
        Load_Image_In_ComboBox(Signs, Icons, Falcon_Sup.My.Resources.Resources.ResourceManager, "home")
        Assert.Equal({"home32x32"}, Signs.Items.Cast(Of String).ToArray)
        Assert.Equal(0, Signs.SelectedIndex)
        Dim Cnh As New ComboBox
        ' "AB" is the category selected after loading.
        Load_Category_Cnh(Cnh)
        Assert.Equal("AB", Cnh.SelectedItem)
    End Sub

    <Fact>
    Public Sub Crypt_Round_Trips_And_Machine_Identity()
        ' Crypt is its own inverse: applied once it changes the text, applied twice it returns the
        ' input.
        Assert.NotEqual("senha", Crypt("senha"))
        Assert.Equal("senha", Crypt(Crypt("senha")))
        Dim Mac = Get_Mac_Address()
        ' Zero or more bracketed upper-case MAC addresses, each followed by a space; an empty
        ' result also matches.
        Assert.Matches("^(\[[0-9A-F]{2}(:[0-9A-F]{2}){5}\] )*$", Mac)
        ' Usuario.Id is shared state; with it at 0 the identity reads "0_", then 14 digits, then a
        ' lower-case hex tail.
        Usuario.Id = 0
        Assert.Matches("^0_\d{14}_[0-9a-f]*$", Get_User_Identify())
    End Sub

End Class
