<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Cadastro_Cnf_DDA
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
        Me.Gbx_Tables = New System.Windows.Forms.GroupBox()
        Me.Dwg_Cnf_DDA = New System.Windows.Forms.DataGridView()
        Me.Tlp_Tables_Name = New System.Windows.Forms.TableLayoutPanel()
        Me.Dwg_Table_Name = New System.Windows.Forms.DataGridView()
        Me.Dwg_Table_Name_DDA = New System.Windows.Forms.DataGridView()
        Me.Pnl_Vigencia = New System.Windows.Forms.Panel()
        Me.Dtp_Vigencia = New System.Windows.Forms.DateTimePicker()
        Me.Lbl_Vigencia = New System.Windows.Forms.Label()
        Me.Sts_Barra_Situacao = New System.Windows.Forms.StatusStrip()
        Me.Sts_Barra_Situacao_Tssl_Data_Cadastro = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Sts_Barra_Situacao_Tssl_Ultima_Movimentacao = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Sts_Barra_Situacao_Tssl_Usuario_Data = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Pnl_Tables = New System.Windows.Forms.Panel()
        Me.Tsp_Barra_Opcoes = New System.Windows.Forms.ToolStrip()
        Me.Tsp_Barra_Opcoes_Tsb_Salvar = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Barra_Opcoes_Tsb_Excluir = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Barra_Opcoes_Tss_Separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Tsp_Barra_Opcoes_Tsb_Ativar = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Barra_Opcoes_Tsb_Desativar = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Barra_Opcoes_Tsb_Fechar = New System.Windows.Forms.ToolStripButton()
        Me.Gbx_Tables.SuspendLayout()
        CType(Me.Dwg_Cnf_DDA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tlp_Tables_Name.SuspendLayout()
        CType(Me.Dwg_Table_Name, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dwg_Table_Name_DDA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pnl_Vigencia.SuspendLayout()
        Me.Sts_Barra_Situacao.SuspendLayout()
        Me.Pnl_Tables.SuspendLayout()
        Me.Tsp_Barra_Opcoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'Gbx_Tables
        '
        Me.Gbx_Tables.Controls.Add(Me.Dwg_Cnf_DDA)
        Me.Gbx_Tables.Controls.Add(Me.Tlp_Tables_Name)
        Me.Gbx_Tables.Controls.Add(Me.Pnl_Vigencia)
        Me.Gbx_Tables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Gbx_Tables.Location = New System.Drawing.Point(6, 3)
        Me.Gbx_Tables.Name = "Gbx_Tables"
        Me.Gbx_Tables.Size = New System.Drawing.Size(772, 479)
        Me.Gbx_Tables.TabIndex = 1
        Me.Gbx_Tables.TabStop = False
        Me.Gbx_Tables.Text = "Tabelas"
        '
        'Dwg_Cnf_DDA
        '
        Me.Dwg_Cnf_DDA.AllowUserToAddRows = False
        Me.Dwg_Cnf_DDA.AllowUserToDeleteRows = False
        Me.Dwg_Cnf_DDA.AllowUserToOrderColumns = True
        Me.Dwg_Cnf_DDA.AllowUserToResizeColumns = False
        Me.Dwg_Cnf_DDA.AllowUserToResizeRows = False
        Me.Dwg_Cnf_DDA.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.Dwg_Cnf_DDA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dwg_Cnf_DDA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Dwg_Cnf_DDA.EnableHeadersVisualStyles = False
        Me.Dwg_Cnf_DDA.Location = New System.Drawing.Point(3, 229)
        Me.Dwg_Cnf_DDA.MultiSelect = False
        Me.Dwg_Cnf_DDA.Name = "Dwg_Cnf_DDA"
        Me.Dwg_Cnf_DDA.ReadOnly = True
        Me.Dwg_Cnf_DDA.RowHeadersVisible = False
        Me.Dwg_Cnf_DDA.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.Dwg_Cnf_DDA.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Dwg_Cnf_DDA.ShowCellErrors = False
        Me.Dwg_Cnf_DDA.ShowCellToolTips = False
        Me.Dwg_Cnf_DDA.ShowEditingIcon = False
        Me.Dwg_Cnf_DDA.ShowRowErrors = False
        Me.Dwg_Cnf_DDA.Size = New System.Drawing.Size(766, 247)
        Me.Dwg_Cnf_DDA.TabIndex = 4
        '
        'Tlp_Tables_Name
        '
        Me.Tlp_Tables_Name.ColumnCount = 2
        Me.Tlp_Tables_Name.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.Tlp_Tables_Name.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.Tlp_Tables_Name.Controls.Add(Me.Dwg_Table_Name, 0, 0)
        Me.Tlp_Tables_Name.Controls.Add(Me.Dwg_Table_Name_DDA, 1, 0)
        Me.Tlp_Tables_Name.Dock = System.Windows.Forms.DockStyle.Top
        Me.Tlp_Tables_Name.Location = New System.Drawing.Point(3, 48)
        Me.Tlp_Tables_Name.Name = "Tlp_Tables_Name"
        Me.Tlp_Tables_Name.Padding = New System.Windows.Forms.Padding(1, 3, 1, 3)
        Me.Tlp_Tables_Name.RowCount = 1
        Me.Tlp_Tables_Name.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.Tlp_Tables_Name.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 175.0!))
        Me.Tlp_Tables_Name.Size = New System.Drawing.Size(766, 181)
        Me.Tlp_Tables_Name.TabIndex = 6
        '
        'Dwg_Table_Name
        '
        Me.Dwg_Table_Name.AllowUserToAddRows = False
        Me.Dwg_Table_Name.AllowUserToDeleteRows = False
        Me.Dwg_Table_Name.AllowUserToOrderColumns = True
        Me.Dwg_Table_Name.AllowUserToResizeColumns = False
        Me.Dwg_Table_Name.AllowUserToResizeRows = False
        Me.Dwg_Table_Name.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.Dwg_Table_Name.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dwg_Table_Name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Dwg_Table_Name.EnableHeadersVisualStyles = False
        Me.Dwg_Table_Name.Location = New System.Drawing.Point(4, 6)
        Me.Dwg_Table_Name.MultiSelect = False
        Me.Dwg_Table_Name.Name = "Dwg_Table_Name"
        Me.Dwg_Table_Name.ReadOnly = True
        Me.Dwg_Table_Name.RowHeadersVisible = False
        Me.Dwg_Table_Name.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.Dwg_Table_Name.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Dwg_Table_Name.ShowCellErrors = False
        Me.Dwg_Table_Name.ShowCellToolTips = False
        Me.Dwg_Table_Name.ShowEditingIcon = False
        Me.Dwg_Table_Name.ShowRowErrors = False
        Me.Dwg_Table_Name.Size = New System.Drawing.Size(376, 169)
        Me.Dwg_Table_Name.TabIndex = 2
        '
        'Dwg_Table_Name_DDA
        '
        Me.Dwg_Table_Name_DDA.AllowUserToAddRows = False
        Me.Dwg_Table_Name_DDA.AllowUserToDeleteRows = False
        Me.Dwg_Table_Name_DDA.AllowUserToOrderColumns = True
        Me.Dwg_Table_Name_DDA.AllowUserToResizeColumns = False
        Me.Dwg_Table_Name_DDA.AllowUserToResizeRows = False
        Me.Dwg_Table_Name_DDA.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.Dwg_Table_Name_DDA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dwg_Table_Name_DDA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Dwg_Table_Name_DDA.EnableHeadersVisualStyles = False
        Me.Dwg_Table_Name_DDA.Location = New System.Drawing.Point(386, 6)
        Me.Dwg_Table_Name_DDA.MultiSelect = False
        Me.Dwg_Table_Name_DDA.Name = "Dwg_Table_Name_DDA"
        Me.Dwg_Table_Name_DDA.ReadOnly = True
        Me.Dwg_Table_Name_DDA.RowHeadersVisible = False
        Me.Dwg_Table_Name_DDA.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.Dwg_Table_Name_DDA.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Dwg_Table_Name_DDA.ShowCellErrors = False
        Me.Dwg_Table_Name_DDA.ShowCellToolTips = False
        Me.Dwg_Table_Name_DDA.ShowEditingIcon = False
        Me.Dwg_Table_Name_DDA.ShowRowErrors = False
        Me.Dwg_Table_Name_DDA.Size = New System.Drawing.Size(376, 169)
        Me.Dwg_Table_Name_DDA.TabIndex = 3
        '
        'Pnl_Vigencia
        '
        Me.Pnl_Vigencia.Controls.Add(Me.Dtp_Vigencia)
        Me.Pnl_Vigencia.Controls.Add(Me.Lbl_Vigencia)
        Me.Pnl_Vigencia.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pnl_Vigencia.Location = New System.Drawing.Point(3, 19)
        Me.Pnl_Vigencia.Name = "Pnl_Vigencia"
        Me.Pnl_Vigencia.Size = New System.Drawing.Size(766, 29)
        Me.Pnl_Vigencia.TabIndex = 5
        '
        'Dtp_Vigencia
        '
        Me.Dtp_Vigencia.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_Vigencia.Location = New System.Drawing.Point(75, 3)
        Me.Dtp_Vigencia.Name = "Dtp_Vigencia"
        Me.Dtp_Vigencia.Size = New System.Drawing.Size(95, 23)
        Me.Dtp_Vigencia.TabIndex = 1
        '
        'Lbl_Vigencia
        '
        Me.Lbl_Vigencia.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Lbl_Vigencia.AutoSize = True
        Me.Lbl_Vigencia.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lbl_Vigencia.Location = New System.Drawing.Point(6, 7)
        Me.Lbl_Vigencia.Name = "Lbl_Vigencia"
        Me.Lbl_Vigencia.Size = New System.Drawing.Size(52, 15)
        Me.Lbl_Vigencia.TabIndex = 0
        Me.Lbl_Vigencia.Text = "Vigência"
        Me.Lbl_Vigencia.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Sts_Barra_Situacao
        '
        Me.Sts_Barra_Situacao.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Sts_Barra_Situacao_Tssl_Data_Cadastro, Me.Sts_Barra_Situacao_Tssl_Ultima_Movimentacao, Me.Sts_Barra_Situacao_Tssl_Usuario_Data})
        Me.Sts_Barra_Situacao.Location = New System.Drawing.Point(0, 539)
        Me.Sts_Barra_Situacao.Name = "Sts_Barra_Situacao"
        Me.Sts_Barra_Situacao.Size = New System.Drawing.Size(784, 22)
        Me.Sts_Barra_Situacao.TabIndex = 4
        Me.Sts_Barra_Situacao.Text = "StatusStrip1"
        '
        'Sts_Barra_Situacao_Tssl_Data_Cadastro
        '
        Me.Sts_Barra_Situacao_Tssl_Data_Cadastro.Name = "Sts_Barra_Situacao_Tssl_Data_Cadastro"
        Me.Sts_Barra_Situacao_Tssl_Data_Cadastro.Size = New System.Drawing.Size(140, 17)
        Me.Sts_Barra_Situacao_Tssl_Data_Cadastro.Text = "Cadastrado em:__/__/____"
        '
        'Sts_Barra_Situacao_Tssl_Ultima_Movimentacao
        '
        Me.Sts_Barra_Situacao_Tssl_Ultima_Movimentacao.Name = "Sts_Barra_Situacao_Tssl_Ultima_Movimentacao"
        Me.Sts_Barra_Situacao_Tssl_Ultima_Movimentacao.Size = New System.Drawing.Size(128, 17)
        Me.Sts_Barra_Situacao_Tssl_Ultima_Movimentacao.Text = "Última Movimentação:"
        '
        'Sts_Barra_Situacao_Tssl_Usuario_Data
        '
        Me.Sts_Barra_Situacao_Tssl_Usuario_Data.Name = "Sts_Barra_Situacao_Tssl_Usuario_Data"
        Me.Sts_Barra_Situacao_Tssl_Usuario_Data.Size = New System.Drawing.Size(0, 17)
        '
        'Pnl_Tables
        '
        Me.Pnl_Tables.Controls.Add(Me.Gbx_Tables)
        Me.Pnl_Tables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pnl_Tables.Location = New System.Drawing.Point(0, 54)
        Me.Pnl_Tables.Name = "Pnl_Tables"
        Me.Pnl_Tables.Padding = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.Pnl_Tables.Size = New System.Drawing.Size(784, 485)
        Me.Pnl_Tables.TabIndex = 5
        '
        'Tsp_Barra_Opcoes
        '
        Me.Tsp_Barra_Opcoes.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.Tsp_Barra_Opcoes.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.Tsp_Barra_Opcoes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Tsp_Barra_Opcoes_Tsb_Salvar, Me.Tsp_Barra_Opcoes_Tsb_Excluir, Me.Tsp_Barra_Opcoes_Tss_Separator1, Me.Tsp_Barra_Opcoes_Tsb_Ativar, Me.Tsp_Barra_Opcoes_Tsb_Desativar, Me.Tsp_Barra_Opcoes_Tsb_Fechar})
        Me.Tsp_Barra_Opcoes.Location = New System.Drawing.Point(0, 0)
        Me.Tsp_Barra_Opcoes.Name = "Tsp_Barra_Opcoes"
        Me.Tsp_Barra_Opcoes.Size = New System.Drawing.Size(784, 54)
        Me.Tsp_Barra_Opcoes.TabIndex = 6
        Me.Tsp_Barra_Opcoes.Text = "ToolStrip1"
        '
        'Tsp_Barra_Opcoes_Tsb_Salvar
        '
        Me.Tsp_Barra_Opcoes_Tsb_Salvar.Image = My.Resources.Resources.add32x32
        Me.Tsp_Barra_Opcoes_Tsb_Salvar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsp_Barra_Opcoes_Tsb_Salvar.Name = "Tsp_Barra_Opcoes_Tsb_Salvar"
        Me.Tsp_Barra_Opcoes_Tsb_Salvar.Size = New System.Drawing.Size(62, 51)
        Me.Tsp_Barra_Opcoes_Tsb_Salvar.Text = "&Adicionar"
        Me.Tsp_Barra_Opcoes_Tsb_Salvar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Tsp_Barra_Opcoes_Tsb_Excluir
        '
        Me.Tsp_Barra_Opcoes_Tsb_Excluir.Image = My.Resources.Resources.remove32x32
        Me.Tsp_Barra_Opcoes_Tsb_Excluir.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsp_Barra_Opcoes_Tsb_Excluir.Name = "Tsp_Barra_Opcoes_Tsb_Excluir"
        Me.Tsp_Barra_Opcoes_Tsb_Excluir.Size = New System.Drawing.Size(46, 51)
        Me.Tsp_Barra_Opcoes_Tsb_Excluir.Text = "&Excluir"
        Me.Tsp_Barra_Opcoes_Tsb_Excluir.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Tsp_Barra_Opcoes_Tss_Separator1
        '
        Me.Tsp_Barra_Opcoes_Tss_Separator1.Name = "Tsp_Barra_Opcoes_Tss_Separator1"
        Me.Tsp_Barra_Opcoes_Tss_Separator1.Size = New System.Drawing.Size(6, 54)
        '
        'Tsp_Barra_Opcoes_Tsb_Ativar
        '
        Me.Tsp_Barra_Opcoes_Tsb_Ativar.Image = My.Resources.Resources.accept_azul32x32
        Me.Tsp_Barra_Opcoes_Tsb_Ativar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsp_Barra_Opcoes_Tsb_Ativar.Name = "Tsp_Barra_Opcoes_Tsb_Ativar"
        Me.Tsp_Barra_Opcoes_Tsb_Ativar.Size = New System.Drawing.Size(42, 51)
        Me.Tsp_Barra_Opcoes_Tsb_Ativar.Text = "Ati&var"
        Me.Tsp_Barra_Opcoes_Tsb_Ativar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Tsp_Barra_Opcoes_Tsb_Desativar
        '
        Me.Tsp_Barra_Opcoes_Tsb_Desativar.Image = My.Resources.Resources.accept_vermelho32x32
        Me.Tsp_Barra_Opcoes_Tsb_Desativar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsp_Barra_Opcoes_Tsb_Desativar.Name = "Tsp_Barra_Opcoes_Tsb_Desativar"
        Me.Tsp_Barra_Opcoes_Tsb_Desativar.Size = New System.Drawing.Size(59, 51)
        Me.Tsp_Barra_Opcoes_Tsb_Desativar.Text = "&Desativar"
        Me.Tsp_Barra_Opcoes_Tsb_Desativar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Tsp_Barra_Opcoes_Tsb_Fechar
        '
        Me.Tsp_Barra_Opcoes_Tsb_Fechar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Tsp_Barra_Opcoes_Tsb_Fechar.Image = My.Resources.Resources.home32x32
        Me.Tsp_Barra_Opcoes_Tsb_Fechar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsp_Barra_Opcoes_Tsb_Fechar.Name = "Tsp_Barra_Opcoes_Tsb_Fechar"
        Me.Tsp_Barra_Opcoes_Tsb_Fechar.Size = New System.Drawing.Size(46, 51)
        Me.Tsp_Barra_Opcoes_Tsb_Fechar.Text = "&Fechar"
        Me.Tsp_Barra_Opcoes_Tsb_Fechar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Frm_Cadastro_Cnf_DDA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.Pnl_Tables)
        Me.Controls.Add(Me.Sts_Barra_Situacao)
        Me.Controls.Add(Me.Tsp_Barra_Opcoes)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "Frm_Cadastro_Cnf_DDA"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuração de tabelas DDA"
        Me.Gbx_Tables.ResumeLayout(False)
        CType(Me.Dwg_Cnf_DDA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tlp_Tables_Name.ResumeLayout(False)
        CType(Me.Dwg_Table_Name, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dwg_Table_Name_DDA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pnl_Vigencia.ResumeLayout(False)
        Me.Pnl_Vigencia.PerformLayout()
        Me.Sts_Barra_Situacao.ResumeLayout(False)
        Me.Sts_Barra_Situacao.PerformLayout()
        Me.Pnl_Tables.ResumeLayout(False)
        Me.Tsp_Barra_Opcoes.ResumeLayout(False)
        Me.Tsp_Barra_Opcoes.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Gbx_Tables As System.Windows.Forms.GroupBox
    Friend WithEvents Sts_Barra_Situacao As System.Windows.Forms.StatusStrip
    Friend WithEvents Sts_Barra_Situacao_Tssl_Data_Cadastro As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Sts_Barra_Situacao_Tssl_Ultima_Movimentacao As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Sts_Barra_Situacao_Tssl_Usuario_Data As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Dwg_Table_Name_DDA As System.Windows.Forms.DataGridView
    Friend WithEvents Dwg_Table_Name As System.Windows.Forms.DataGridView
    Friend WithEvents Dwg_Cnf_DDA As System.Windows.Forms.DataGridView
    Friend WithEvents Dtp_Vigencia As System.Windows.Forms.DateTimePicker
    Friend WithEvents Lbl_Vigencia As System.Windows.Forms.Label
    Friend WithEvents Pnl_Tables As System.Windows.Forms.Panel
    Friend WithEvents Pnl_Vigencia As System.Windows.Forms.Panel
    Friend WithEvents Tlp_Tables_Name As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Tsp_Barra_Opcoes As System.Windows.Forms.ToolStrip
    Friend WithEvents Tsp_Barra_Opcoes_Tsb_Salvar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Barra_Opcoes_Tsb_Excluir As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Barra_Opcoes_Tss_Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Tsp_Barra_Opcoes_Tsb_Ativar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Barra_Opcoes_Tsb_Desativar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Barra_Opcoes_Tsb_Fechar As System.Windows.Forms.ToolStripButton
End Class
