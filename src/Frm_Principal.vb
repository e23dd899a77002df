''' <summary>
''' Main window: opens each tool screen with itself as Owner.
''' </summary>
Public Class Frm_Principal

    Private Sub Tsp_Tools_Bars_Tsb_Audit_Click(sender As Object, e As EventArgs) Handles Tsp_Tools_Bars_Tsb_Audit.Click
        ' Frm_Create_Tables_Audit is used as its default instance here, as on the next two
        ' buttons; passing Me as owner keeps the tool window above the main one.
        Frm_Create_Tables_Audit.Show(Me)
    End Sub

    Private Sub Tsp_Tools_Bars_Tsb_Views_Click(sender As Object, e As EventArgs) Handles Tsp_Tools_Bars_Tsb_Views.Click
        Frm_Create_Views.Show(Me)
    End Sub

    Private Sub Tsp_Tools_Bars_Tsb_Prj_Click(sender As Object, e As EventArgs) Handles Tsp_Tools_Bars_Tsb_Prj.Click
        Frm_Create_Alter_Prj.Show(Me)
    End Sub

    Private Sub Tsp_Tools_Bars_Tsb_DDA_Click(sender As Object, e As EventArgs) Handles Tsp_Tools_Bars_Tsb_DDA.Click
        ' Unlike the buttons above, each click builds a new form, so several of these can be open
        ' at once.
        Dim obj_Form As New Frm_Cadastro_Cnf_DDA()
        obj_Form.Show(Me)
    End Sub

    Private Sub Tsp_Tools_Bars_Tsb_Closed_Click(sender As Object, e As EventArgs) Handles Tsp_Tools_Bars_Tsb_Closed.Click
        Me.Close()
    End Sub

End Class
