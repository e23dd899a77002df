Public Class Frm_Aguarde_Falcon

#Region "CONSTRUTORES DA CLASSE"

    Sub New()
        InitializeComponent()
        ' Chama o metodo InitializeComponent que foi definido no Frm_Aguarde_Falcon.Designer.vb
        Me.Lbl_Mensage.Text = "Aguarde! Processando..."
        ' Muda o valor da propriedade Text para a mensagem padrão de espera
    End Sub

    Sub New(ByVal Message As String)
        InitializeComponent()
        ' Chama o metodo InitializeComponent que foi definido no Frm_Aguarde_Falcon.Designer.vb
        Me.Lbl_Mensage.Text = Message
        ' Muda o valor da propriedade Text para a string que esta passando para o método construtor da classe
    End Sub

#End Region

#Region "EVENTOS"

    ''' <summary>
    ''' Refresh plus DoEvents paint the window at once, even while the caller keeps the UI thread
    ''' busy.
    ''' </summary>
    Private Sub Frm_Aguarde_Falcon_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        Refresh()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Re-enables the owner that Load disabled and stops the timer before disposing the form.
    ''' </summary>
    Private Sub Frm_Aguarde_Falcon_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        If Me.Owner IsNot Nothing Then
            Me.Owner.Enabled = True
            Me.Owner.BringToFront()
        End If
        Tmr_Falcon.Enabled = False
        MyBase.Dispose()
    End Sub

    Private Sub Frm_Aguarde_Falcon_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Dim intKey As Int32 = 0 ' Diz qual é o botão pressionado
        ' Only C without Ctrl closes the window. The key press is suppressed so it goes no
        ' further.
        If e.Control Then ' Verifica se o botão ctrl esta pressionado
            intKey = e.KeyCode ' Pega o valor do botão pressionado
        Else
            Select Case e.KeyCode ' Pega o valor do botão pressionado
                Case Keys.C
                    e.SuppressKeyPress = True
                    Me.Close()
                Case Else
            End Select
        End If
    End Sub

    Private Sub Frm_Aguarde_Falcon_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Starts the logo just past the left edge so it slides in.
        Pbx_Falcon.Left = -Pbx_Falcon.Width
        'Centraliza o formulário pelo seu form pai
        If Me.Owner IsNot Nothing Then ' So centraliza o Form pai não sendo nulo
            Clas_Main.Center_Form_By_Owner(Me, Me.Owner)
            Me.Owner.Enabled = False
        End If
        Dim sizeString As SizeF
        Using Graphics_Text As Graphics = Me.CreateGraphics()
            sizeString = Graphics_Text.MeasureString(Me.Lbl_Mensage.Text, Me.Lbl_Mensage.Font)
        End Using
        ' Widens the window to the text width plus 50 px once that passes 500. For example, text
        ' 620 px wide gives a 670 px window. Shorter text keeps the designer width.
        If sizeString.Width + 50 > 500 Then Me.Width = CInt(sizeString.Width + 50)
        Refresh()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Moves the logo 10 px per tick and wraps it back to the left once it reaches the window's
    ''' right edge.
    ''' </summary>
    Private Sub Tmr_Falcon_Tick(sender As Object, e As EventArgs) Handles Tmr_Falcon.Tick
        With Pbx_Falcon
            If .Left < Me.Width Then
                .Left += 10
            Else
                .Left = -.Width
            End If
        End With
        System.Windows.Forms.Application.DoEvents()
    End Sub

#End Region

End Class
