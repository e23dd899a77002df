' Helpers of the tests: the connection the program's own start makes, SQL run on it, and
' message boxes closed as they open (a MessageBox is modal and would block the run).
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

    ''' <summary>Runs the action; every message box it opens is closed at once, and their texts are returned.</summary>
    Public Function Close_Message_Boxes(Action As Action) As List(Of String)
        Dim Texts As New List(Of String)
        Dim Closer As New Timer With {.Interval = 100}
        AddHandler Closer.Tick, Sub()
                                    For Each Open_Form As Form In Application.OpenForms.Cast(Of Form).ToList
                                        If Open_Form.GetType.Name.Contains("MessageBox") Then
                                            Dim Text_Field = Open_Form.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                            Texts.Add(If(Text_Field IsNot Nothing, CStr(Text_Field.GetValue(Open_Form)), Open_Form.Text))
                                            Open_Form.Close()
                                        End If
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
