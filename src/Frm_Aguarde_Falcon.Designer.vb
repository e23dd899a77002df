<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Aguarde_Falcon
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Aguarde_Falcon))
        Me.Pbx_Falcon = New System.Windows.Forms.PictureBox()
        Me.Tmr_Falcon = New System.Windows.Forms.Timer(Me.components)
        Me.Lbl_Mensage = New System.Windows.Forms.Label()
        CType(Me.Pbx_Falcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Pbx_Falcon
        '
        Me.Pbx_Falcon.Image = CType(resources.GetObject("Pbx_Falcon.Image"), System.Drawing.Image)
        Me.Pbx_Falcon.Location = New System.Drawing.Point(-1, 1)
        Me.Pbx_Falcon.Name = "Pbx_Falcon"
        Me.Pbx_Falcon.Size = New System.Drawing.Size(242, 53)
        Me.Pbx_Falcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pbx_Falcon.TabIndex = 3
        Me.Pbx_Falcon.TabStop = False
        Me.Pbx_Falcon.WaitOnLoad = True
        '
        'Tmr_Falcon
        '
        Me.Tmr_Falcon.Enabled = True
        Me.Tmr_Falcon.Interval = 1000
        '
        'Lbl_Mensage
        '
        Me.Lbl_Mensage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Mensage.BackColor = System.Drawing.SystemColors.Window
        Me.Lbl_Mensage.Font = New System.Drawing.Font("Segoe UI", 21.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Mensage.Location = New System.Drawing.Point(-1, 1)
        Me.Lbl_Mensage.Name = "Lbl_Mensage"
        Me.Lbl_Mensage.Size = New System.Drawing.Size(764, 53)
        Me.Lbl_Mensage.TabIndex = 4
        Me.Lbl_Mensage.Text = "Mensagem"
        Me.Lbl_Mensage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Frm_Aguarde_Falcon
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(760, 55)
        Me.ControlBox = False
        Me.Controls.Add(Me.Pbx_Falcon)
        Me.Controls.Add(Me.Lbl_Mensage)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Aguarde_Falcon"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.Pbx_Falcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Pbx_Falcon As System.Windows.Forms.PictureBox
    Friend WithEvents Tmr_Falcon As System.Windows.Forms.Timer
    Friend WithEvents Lbl_Mensage As System.Windows.Forms.Label
End Class
