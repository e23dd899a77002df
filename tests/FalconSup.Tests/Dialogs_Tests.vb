''' <summary>
''' Shows the program's dialogs and wait screens over a visible owner form that each test instance
''' creates and Dispose closes. The tests check that the color dialog preselects the given color and
''' returns the one chosen. They also check that both wait forms disable the owner while shown and
''' enable it again on close. Finally they check how Upd_Message joins the texts and that the falcon
''' picture moves.
''' </summary>
Public Class Dialogs_Tests
    Implements IDisposable

    Private ReadOnly Owner As New Form

    Public Sub New()
        Owner.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Owner.Close()
    End Sub

    <Fact>
    Public Sub Color_Dialog_Preselects_Given_Color_And_Returns_Chosen_One()
        Dim Dialog As New Frm_Dialog_Color With {.Color = Color.Red}
        Dialog.Show(Owner)
        Assert.Equal("Red", Dialog.Txt_Name_Color.Text)
        ' The SteelBlue choice is found as the radio button whose BackColor is that color.
        DirectCast(Dialog.Controls.Cast(Of Control).First(Function(C) TypeOf C Is RadioButton AndAlso C.BackColor = Color.SteelBlue), RadioButton).Checked = True
        Dialog.Btn_OK.PerformClick()
        Assert.Equal(DialogResult.OK, Dialog.DialogResult)
        Assert.Equal(Color.SteelBlue, Dialog.Color)
        Dialog.Close()
    End Sub

    <Fact>
    Public Sub Wait_Forms_Hold_Owner_While_Shown()
        Dim Wait As New Frm_Aguarde("Carregando")
        Wait.Show(Owner)
        Assert.False(Owner.Enabled)
        Wait.Upd_Message("tabela 1")
        Assert.Equal("Carregando" & vbCrLf & "tabela 1", Wait.lbMensagem.Text)
        Wait.Upd_Message("tabela 2", False)
        Assert.Equal("Carregando, tabela 2", Wait.lbMensagem.Text)
        Wait.Close()
        Assert.True(Owner.Enabled)

        Dim Falcon As New Frm_Aguarde_Falcon("Processando")
        Falcon.Show(Owner)
        Assert.False(Owner.Enabled)
        Dim Start = Falcon.Pbx_Falcon.Left
        Dim Until_Time = Now.AddSeconds(3)
        ' Polls for up to 3 seconds with DoEvents so the form's animation can run; the first move
        ' is expected to be 10 pixels.
        Do While Falcon.Pbx_Falcon.Left = Start AndAlso Now < Until_Time
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Assert.Equal(Start + 10, Falcon.Pbx_Falcon.Left)
        Falcon.Close()
        Assert.True(Owner.Enabled)
    End Sub

End Class
