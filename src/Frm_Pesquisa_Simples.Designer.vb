<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Pesquisa_Simples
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Gbx_Criterio = New System.Windows.Forms.GroupBox()
        Me.Txt_Criterios = New System.Windows.Forms.TextBox()
        Me.Cmb_Filters = New System.Windows.Forms.ComboBox()
        Me.Btn_Pesquisar = New System.Windows.Forms.Button()
        Me.Gbx_Resultado = New System.Windows.Forms.GroupBox()
        Me.Dgw_Resultado = New System.Windows.Forms.DataGridView()
        Me.Ssp_Status = New System.Windows.Forms.StatusStrip()
        Me.Ssp_Status_Tssl_Qtde_Registros = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Ssp_Status_Tssl_Tempo_Pesquisa = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Gbx_Criterio_Zlc = New System.Windows.Forms.GroupBox()
        Me.Lbl_Zlc = New System.Windows.Forms.Label()
        Me.Txt_Conta = New System.Windows.Forms.TextBox()
        Me.Txt_Zona = New System.Windows.Forms.TextBox()
        Me.Txt_Livro = New System.Windows.Forms.TextBox()
        Me.Gbx_Criterio.SuspendLayout()
        Me.Gbx_Resultado.SuspendLayout()
        CType(Me.Dgw_Resultado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Ssp_Status.SuspendLayout()
        Me.Gbx_Criterio_Zlc.SuspendLayout()
        Me.SuspendLayout()
        '
        'Gbx_Criterio
        '
        Me.Gbx_Criterio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Gbx_Criterio.Controls.Add(Me.Txt_Criterios)
        Me.Gbx_Criterio.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Gbx_Criterio.Location = New System.Drawing.Point(12, 12)
        Me.Gbx_Criterio.Name = "Gbx_Criterio"
        Me.Gbx_Criterio.Padding = New System.Windows.Forms.Padding(15, 3, 15, 7)
        Me.Gbx_Criterio.Size = New System.Drawing.Size(462, 55)
        Me.Gbx_Criterio.TabIndex = 0
        Me.Gbx_Criterio.TabStop = False
        Me.Gbx_Criterio.Text = "Critérios de Pesquisa"
        '
        'Txt_Criterios
        '
        Me.Txt_Criterios.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Txt_Criterios.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_Criterios.Location = New System.Drawing.Point(18, 22)
        Me.Txt_Criterios.Name = "Txt_Criterios"
        Me.Txt_Criterios.Size = New System.Drawing.Size(431, 23)
        Me.Txt_Criterios.TabIndex = 0
        '
        'Cmb_Filters
        '
        Me.Cmb_Filters.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cmb_Filters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Filters.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmb_Filters.FormattingEnabled = True
        Me.Cmb_Filters.Location = New System.Drawing.Point(480, 29)
        Me.Cmb_Filters.Name = "Cmb_Filters"
        Me.Cmb_Filters.Size = New System.Drawing.Size(197, 23)
        Me.Cmb_Filters.TabIndex = 3
        '
        'Btn_Pesquisar
        '
        Me.Btn_Pesquisar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Pesquisar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Pesquisar.Image = My.Resources.Resources.search32x32
        Me.Btn_Pesquisar.Location = New System.Drawing.Point(685, 16)
        Me.Btn_Pesquisar.Name = "Btn_Pesquisar"
        Me.Btn_Pesquisar.Size = New System.Drawing.Size(87, 55)
        Me.Btn_Pesquisar.TabIndex = 4
        Me.Btn_Pesquisar.Text = "Pesquisar"
        Me.Btn_Pesquisar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Btn_Pesquisar.UseVisualStyleBackColor = True
        '
        'Gbx_Resultado
        '
        Me.Gbx_Resultado.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Gbx_Resultado.Controls.Add(Me.Dgw_Resultado)
        Me.Gbx_Resultado.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Gbx_Resultado.Location = New System.Drawing.Point(12, 73)
        Me.Gbx_Resultado.Name = "Gbx_Resultado"
        Me.Gbx_Resultado.Padding = New System.Windows.Forms.Padding(15, 3, 15, 7)
        Me.Gbx_Resultado.Size = New System.Drawing.Size(760, 456)
        Me.Gbx_Resultado.TabIndex = 2
        Me.Gbx_Resultado.TabStop = False
        Me.Gbx_Resultado.Text = "Resultado da Pesquisa"
        '
        'Dgw_Resultado
        '
        Me.Dgw_Resultado.AllowUserToAddRows = False
        Me.Dgw_Resultado.AllowUserToDeleteRows = False
        Me.Dgw_Resultado.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        Me.Dgw_Resultado.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.Dgw_Resultado.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Dgw_Resultado.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.Dgw_Resultado.BackgroundColor = System.Drawing.SystemColors.Window
        Me.Dgw_Resultado.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.Dgw_Resultado.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.Dgw_Resultado.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.Dgw_Resultado.GridColor = System.Drawing.SystemColors.Window
        Me.Dgw_Resultado.Location = New System.Drawing.Point(15, 19)
        Me.Dgw_Resultado.Margin = New System.Windows.Forms.Padding(0)
        Me.Dgw_Resultado.MultiSelect = False
        Me.Dgw_Resultado.Name = "Dgw_Resultado"
        Me.Dgw_Resultado.ReadOnly = True
        Me.Dgw_Resultado.RowHeadersVisible = False
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        Me.Dgw_Resultado.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.Dgw_Resultado.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dgw_Resultado.RowTemplate.Height = 18
        Me.Dgw_Resultado.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Dgw_Resultado.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Dgw_Resultado.Size = New System.Drawing.Size(730, 430)
        Me.Dgw_Resultado.TabIndex = 0
        '
        'Ssp_Status
        '
        Me.Ssp_Status.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Ssp_Status_Tssl_Qtde_Registros, Me.Ssp_Status_Tssl_Tempo_Pesquisa})
        Me.Ssp_Status.Location = New System.Drawing.Point(0, 539)
        Me.Ssp_Status.Name = "Ssp_Status"
        Me.Ssp_Status.Size = New System.Drawing.Size(784, 22)
        Me.Ssp_Status.TabIndex = 5
        Me.Ssp_Status.Text = "StatusStrip1"
        '
        'Ssp_Status_Tssl_Qtde_Registros
        '
        Me.Ssp_Status_Tssl_Qtde_Registros.Name = "Ssp_Status_Tssl_Qtde_Registros"
        Me.Ssp_Status_Tssl_Qtde_Registros.Size = New System.Drawing.Size(384, 17)
        Me.Ssp_Status_Tssl_Qtde_Registros.Spring = True
        Me.Ssp_Status_Tssl_Qtde_Registros.Text = "0 registro(s) encontrado(s)."
        '
        'Ssp_Status_Tssl_Tempo_Pesquisa
        '
        Me.Ssp_Status_Tssl_Tempo_Pesquisa.Name = "Ssp_Status_Tssl_Tempo_Pesquisa"
        Me.Ssp_Status_Tssl_Tempo_Pesquisa.Size = New System.Drawing.Size(384, 17)
        Me.Ssp_Status_Tssl_Tempo_Pesquisa.Spring = True
        Me.Ssp_Status_Tssl_Tempo_Pesquisa.Text = "Tempo: 00:00:00:000"
        '
        'Gbx_Criterio_Zlc
        '
        Me.Gbx_Criterio_Zlc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Gbx_Criterio_Zlc.Controls.Add(Me.Lbl_Zlc)
        Me.Gbx_Criterio_Zlc.Controls.Add(Me.Txt_Conta)
        Me.Gbx_Criterio_Zlc.Controls.Add(Me.Txt_Zona)
        Me.Gbx_Criterio_Zlc.Controls.Add(Me.Txt_Livro)
        Me.Gbx_Criterio_Zlc.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Gbx_Criterio_Zlc.Location = New System.Drawing.Point(12, 12)
        Me.Gbx_Criterio_Zlc.Name = "Gbx_Criterio_Zlc"
        Me.Gbx_Criterio_Zlc.Size = New System.Drawing.Size(462, 55)
        Me.Gbx_Criterio_Zlc.TabIndex = 1
        Me.Gbx_Criterio_Zlc.TabStop = False
        Me.Gbx_Criterio_Zlc.Text = "Critérios de Pesquisa"
        Me.Gbx_Criterio_Zlc.Visible = False
        '
        'Lbl_Zlc
        '
        Me.Lbl_Zlc.AutoSize = True
        Me.Lbl_Zlc.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Zlc.Location = New System.Drawing.Point(6, 25)
        Me.Lbl_Zlc.Name = "Lbl_Zlc"
        Me.Lbl_Zlc.Size = New System.Drawing.Size(105, 15)
        Me.Lbl_Zlc.TabIndex = 0
        Me.Lbl_Zlc.Text = "Zona/Livro/Conta:"
        '
        'Txt_Conta
        '
        Me.Txt_Conta.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_Conta.Location = New System.Drawing.Point(201, 22)
        Me.Txt_Conta.MaxLength = 6
        Me.Txt_Conta.Name = "Txt_Conta"
        Me.Txt_Conta.Size = New System.Drawing.Size(70, 23)
        Me.Txt_Conta.TabIndex = 3
        '
        'Txt_Zona
        '
        Me.Txt_Zona.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_Zona.Location = New System.Drawing.Point(117, 22)
        Me.Txt_Zona.MaxLength = 3
        Me.Txt_Zona.Name = "Txt_Zona"
        Me.Txt_Zona.Size = New System.Drawing.Size(42, 23)
        Me.Txt_Zona.TabIndex = 1
        '
        'Txt_Livro
        '
        Me.Txt_Livro.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_Livro.Location = New System.Drawing.Point(165, 22)
        Me.Txt_Livro.MaxLength = 2
        Me.Txt_Livro.Name = "Txt_Livro"
        Me.Txt_Livro.Size = New System.Drawing.Size(30, 23)
        Me.Txt_Livro.TabIndex = 2
        '
        'Frm_Pesquisa_Simples
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.Cmb_Filters)
        Me.Controls.Add(Me.Ssp_Status)
        Me.Controls.Add(Me.Btn_Pesquisar)
        Me.Controls.Add(Me.Gbx_Resultado)
        Me.Controls.Add(Me.Gbx_Criterio_Zlc)
        Me.Controls.Add(Me.Gbx_Criterio)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Name = "Frm_Pesquisa_Simples"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pesquisa"
        Me.Gbx_Criterio.ResumeLayout(False)
        Me.Gbx_Criterio.PerformLayout()
        Me.Gbx_Resultado.ResumeLayout(False)
        CType(Me.Dgw_Resultado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Ssp_Status.ResumeLayout(False)
        Me.Ssp_Status.PerformLayout()
        Me.Gbx_Criterio_Zlc.ResumeLayout(False)
        Me.Gbx_Criterio_Zlc.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Gbx_Criterio As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_Criterios As System.Windows.Forms.TextBox
    Friend WithEvents Gbx_Resultado As System.Windows.Forms.GroupBox
    Private WithEvents Dgw_Resultado As System.Windows.Forms.DataGridView
    Friend WithEvents Ssp_Status As System.Windows.Forms.StatusStrip
    Friend WithEvents Ssp_Status_Tssl_Qtde_Registros As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Ssp_Status_Tssl_Tempo_Pesquisa As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Btn_Pesquisar As System.Windows.Forms.Button
    Friend WithEvents Cmb_Filters As System.Windows.Forms.ComboBox
    Friend WithEvents Gbx_Criterio_Zlc As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_Zona As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Livro As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Conta As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Zlc As System.Windows.Forms.Label
End Class
