' Helpers of the tests: the connection the program's own start makes, SQL run on it, and
' modal dialogs closed as they open (a MessageBox is modal and would block the run).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Test_Database

    Private Connected As Boolean = False

    ''' <summary>Connects once through the start's routine, with the settings the tests' run wrote.</summary>
    Public Sub Connect_Test()
        If Connected AndAlso Adodb_Connection.State = 1 Then Exit Sub
        Connected = Mod_Main.Connect_Database()
        Assert.True(Connected, "Connect_Database failed")
    End Sub

    Public Sub Run_Sql(ParamArray Statements As String())
        For Each Statement In Statements
            Adodb_Connection.Execute(Statement)
        Next
    End Sub

    Public Function Scalar(Sql As String) As Object
        Dim Rst As New ADODB.Recordset
        Assert.True(Query_Consult(Sql, Rst, False, False), Sql)
        Dim Value = If(Rst.RecordCount > 0, Rst.Fields(0).Value, Nothing)
        Rst.Close()
        Return Value
    End Function

    ''' <summary>
    ''' Runs the action; every modal dialog it opens (message boxes included) is closed at once, or
    ''' answered with the button whose text is Answer ("Yes", "No" in Mono's boxes). Returns each one's message text, or what Describe reads from it.
    ''' </summary>
    Public Function Close_Dialogs(Action As Action, Optional Describe As Func(Of Form, String) = Nothing, Optional Answer As String = Nothing) As List(Of String)
        Dim Texts As New List(Of String)
        Dim Closer As New Timer With {.Interval = 100}
        AddHandler Closer.Tick, Sub()
                                    For Each Open_Form As Form In Application.OpenForms.Cast(Of Form).Where(Function(F) F.Modal).ToList
                                        Dim Text_Field = Open_Form.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                        Try
                                            Texts.Add(If(Text_Field IsNot Nothing, CStr(Text_Field.GetValue(Open_Form)), If(Describe IsNot Nothing, Describe(Open_Form), Open_Form.Text)))
                                        Catch ex As Exception
                                            Texts.Add(ex.Message)
                                        End Try
                                        Dim Answer_Button = Open_Form.Controls.OfType(Of Button).FirstOrDefault(Function(B) B.Text = Answer)
                                        If Answer_Button IsNot Nothing Then Answer_Button.PerformClick() Else Open_Form.Close()
                                    Next
                                End Sub
        Closer.Start()
        Try
            Action()
        Finally
            Closer.Stop()
            Closer.Dispose()
        End Try
        Return Texts
    End Function

End Module

Module Test_Screens

    ''' <summary>Selects the grid row whose column holds the value, as a user's click does.</summary>
    Public Sub Select_Row(Grid As DataGridView, Column As String, Value As Object)
        Grid.ClearSelection()
        Dim Row = Grid.Rows.Cast(Of DataGridViewRow).First(Function(R) Not R.IsNewRow AndAlso CStr(R.Cells(Column).Value) = CStr(Value))
        Grid.CurrentCell = Row.Cells(0)
        Row.Selected = True
    End Sub

    ''' <summary>Raises a control's protected event as the user's mouse or keyboard would.</summary>
    Public Sub Raise(Target As Control, Method_Name As String, Args As EventArgs)
        GetType(Control).GetMethod(Method_Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {Args})
    End Sub

End Module
