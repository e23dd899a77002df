''' <summary>
''' Shows a wait dialog with a message while other work runs. On load it centres on its owner and
''' disables it, then widens itself to fit the text; closing re-enables and raises the owner.
''' Upd_Message appends detail to the base message and pumps pending UI events so the label
''' repaints.
''' </summary>
Public Class Frm_Aguarde
    ''' <summary>
    ''' Base message that Upd_Message always prefixes, so each call replaces the previous detail
    ''' instead of adding to it.
    ''' </summary>
    Private istr_message As String = "Aguarde! Processando..."

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        lbMensagem.Text = istr_message
    End Sub
    Public Sub New(ByVal pMensagem As String)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        istr_message = pMensagem
        ' Storing the custom text makes it the prefix for later Upd_Message calls.
        lbMensagem.Text = pMensagem
    End Sub

    Private Sub Frm_Aguarde_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Refresh()
        Me.Cursor = Cursors.WaitCursor
    End Sub

    Private Sub Frm_Aguarde_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Not Me.Owner Is Nothing Then
            ' Undoes the disabling done in Load; without it the owner form stays locked.
            Me.Owner.Enabled = True
            Me.Owner.BringToFront()
        End If
        Me.Cursor = Cursors.Default
        MyBase.Dispose()
    End Sub

    Private Sub Frm_Aguarde_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.Control = True Then
            Select Case e.KeyCode
                Case Keys.C

                Case Else
            End Select
        Else
            Select Case e.KeyCode
                Case Keys.C
                    ' Plain C closes the dialog, while Ctrl+C is ignored.
                    e.SuppressKeyPress = True
                    Me.Close()

                Case Else

            End Select
        End If
    End Sub

    Private Sub Frm_Aguarde_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Me.Owner Is Nothing Then
            Clas_Main.Center_Form_By_Owner(Me, Me.Owner)
            Me.Owner.Enabled = False
        End If
        Form_With()
    End Sub

    Private Sub Form_With()
        Dim l_largura_texto As SizeF
        Using l_Graphics As Graphics = Me.CreateGraphics()
            l_largura_texto = l_Graphics.MeasureString(lbMensagem.Text, lbMensagem.Font)
        End Using
        ' Width only grows, never shrinks: text 480 px wide gives 530, text 300 px keeps the
        ' current width.
        If l_largura_texto.Width + 50 > 500 Then
            Me.Width = CInt(l_largura_texto.Width + 50)
        End If
        Me.Refresh()
    End Sub

    Public Sub Upd_Message(ByVal Message_Value As String, Optional ByVal Wrap As Boolean = True)
        ' Wrap puts the detail on a new line; otherwise it is joined with ", ".
        lbMensagem.Text = istr_message & IIf(Wrap = True, vbCrLf, ", ") & Message_Value
        Form_With()
        lbMensagem.Refresh()
        ' Lets the repaint happen while the caller keeps the UI thread busy.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub Frm_Aguarde_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            Me.Cursor = Cursors.WaitCursor
        End If
    End Sub

End Class
