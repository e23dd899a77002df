<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Visualiza_Auditoria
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
        Me.Gbx_Dados = New System.Windows.Forms.GroupBox()
        Me.Dgw_Auditoria = New System.Windows.Forms.DataGridView()
        Me.Gbx_Filtros = New System.Windows.Forms.GroupBox()
        Me.Chk_Exclude = New System.Windows.Forms.CheckBox()
        Me.Chk_Activated = New System.Windows.Forms.CheckBox()
        Me.Chk_Deactivate = New System.Windows.Forms.CheckBox()
        Me.Chk_Alter = New System.Windows.Forms.CheckBox()
        Me.Chk_Include = New System.Windows.Forms.CheckBox()
        Me.Chk_Usuario = New System.Windows.Forms.CheckBox()
        Me.Dtp_Finish = New System.Windows.Forms.DateTimePicker()
        Me.Dtp_Start = New System.Windows.Forms.DateTimePicker()
        Me.Cmb_Usuario = New System.Windows.Forms.ComboBox()
        Me.Lbl_Ate = New System.Windows.Forms.Label()
        Me.Lbl_De = New System.Windows.Forms.Label()
        Me.Sts_Barra_Progresso = New System.Windows.Forms.StatusStrip()
        Me.Sts_Barra_Progresso_Tssp_Barra = New System.Windows.Forms.ToolStripProgressBar()
        Me.Sts_Barra_Progresso_Tssl_Percentual = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Sts_Barra_Progresso_Tssl_Informacao = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Tsp_Barra_Opcoes = New System.Windows.Forms.ToolStrip()
        Me.Tsp_Barra_Opcoes_Tsb_Search = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Barra_Opcoes_Tsb_Fechar = New System.Windows.Forms.ToolStripButton()
        Me.Gbx_Dados.SuspendLayout()
        CType(Me.Dgw_Auditoria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Gbx_Filtros.SuspendLayout()
        Me.Sts_Barra_Progresso.SuspendLayout()
        Me.Tsp_Barra_Opcoes.SuspendLayout()
        Me.SuspendLayout()
        '
        'Gbx_Dados
        '
        Me.Gbx_Dados.Controls.Add(Me.Dgw_Auditoria)
        Me.Gbx_Dados.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Gbx_Dados.Location = New System.Drawing.Point(6, 116)
        Me.Gbx_Dados.Name = "Gbx_Dados"
        Me.Gbx_Dados.Padding = New System.Windows.Forms.Padding(6, 3, 6, 3)
        Me.Gbx_Dados.Size = New System.Drawing.Size(961, 414)
        Me.Gbx_Dados.TabIndex = 0
        Me.Gbx_Dados.TabStop = False
        '
        'Dgw_Auditoria
        '
        Me.Dgw_Auditoria.AllowUserToAddRows = False
        Me.Dgw_Auditoria.AllowUserToDeleteRows = False
        Me.Dgw_Auditoria.AllowUserToOrderColumns = True
        Me.Dgw_Auditoria.AllowUserToResizeRows = False
        Me.Dgw_Auditoria.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Dgw_Auditoria.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Dgw_Auditoria.EnableHeadersVisualStyles = False
        Me.Dgw_Auditoria.Location = New System.Drawing.Point(6, 19)
        Me.Dgw_Auditoria.MultiSelect = False
        Me.Dgw_Auditoria.Name = "Dgw_Auditoria"
        Me.Dgw_Auditoria.ReadOnly = True
        Me.Dgw_Auditoria.RowHeadersVisible = False
        Me.Dgw_Auditoria.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Dgw_Auditoria.ShowCellErrors = False
        Me.Dgw_Auditoria.ShowCellToolTips = False
        Me.Dgw_Auditoria.ShowEditingIcon = False
        Me.Dgw_Auditoria.ShowRowErrors = False
        Me.Dgw_Auditoria.Size = New System.Drawing.Size(949, 392)
        Me.Dgw_Auditoria.TabIndex = 16
        '
        'Gbx_Filtros
        '
        Me.Gbx_Filtros.Controls.Add(Me.Chk_Exclude)
        Me.Gbx_Filtros.Controls.Add(Me.Chk_Activated)
        Me.Gbx_Filtros.Controls.Add(Me.Chk_Deactivate)
        Me.Gbx_Filtros.Controls.Add(Me.Chk_Alter)
        Me.Gbx_Filtros.Controls.Add(Me.Chk_Include)
        Me.Gbx_Filtros.Controls.Add(Me.Chk_Usuario)
        Me.Gbx_Filtros.Controls.Add(Me.Dtp_Finish)
        Me.Gbx_Filtros.Controls.Add(Me.Dtp_Start)
        Me.Gbx_Filtros.Controls.Add(Me.Cmb_Usuario)
        Me.Gbx_Filtros.Controls.Add(Me.Lbl_Ate)
        Me.Gbx_Filtros.Controls.Add(Me.Lbl_De)
        Me.Gbx_Filtros.Dock = System.Windows.Forms.DockStyle.Top
        Me.Gbx_Filtros.Location = New System.Drawing.Point(6, 60)
        Me.Gbx_Filtros.Name = "Gbx_Filtros"
        Me.Gbx_Filtros.Size = New System.Drawing.Size(961, 56)
        Me.Gbx_Filtros.TabIndex = 1
        Me.Gbx_Filtros.TabStop = False
        Me.Gbx_Filtros.Text = "Filtros"
        '
        'Chk_Exclude
        '
        Me.Chk_Exclude.AutoSize = True
        Me.Chk_Exclude.Checked = True
        Me.Chk_Exclude.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Exclude.Location = New System.Drawing.Point(539, 24)
        Me.Chk_Exclude.Name = "Chk_Exclude"
        Me.Chk_Exclude.Size = New System.Drawing.Size(71, 19)
        Me.Chk_Exclude.TabIndex = 13
        Me.Chk_Exclude.Text = "Excluído"
        Me.Chk_Exclude.UseVisualStyleBackColor = True
        '
        'Chk_Activated
        '
        Me.Chk_Activated.AutoSize = True
        Me.Chk_Activated.Checked = True
        Me.Chk_Activated.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Activated.Location = New System.Drawing.Point(472, 24)
        Me.Chk_Activated.Name = "Chk_Activated"
        Me.Chk_Activated.Size = New System.Drawing.Size(67, 19)
        Me.Chk_Activated.TabIndex = 12
        Me.Chk_Activated.Text = "Ativado"
        Me.Chk_Activated.UseVisualStyleBackColor = True
        '
        'Chk_Deactivate
        '
        Me.Chk_Deactivate.AutoSize = True
        Me.Chk_Deactivate.Checked = True
        Me.Chk_Deactivate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Deactivate.Location = New System.Drawing.Point(388, 24)
        Me.Chk_Deactivate.Name = "Chk_Deactivate"
        Me.Chk_Deactivate.Size = New System.Drawing.Size(84, 19)
        Me.Chk_Deactivate.TabIndex = 11
        Me.Chk_Deactivate.Text = "Desativado"
        Me.Chk_Deactivate.UseVisualStyleBackColor = True
        '
        'Chk_Alter
        '
        Me.Chk_Alter.AutoSize = True
        Me.Chk_Alter.Checked = True
        Me.Chk_Alter.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Alter.Location = New System.Drawing.Point(317, 24)
        Me.Chk_Alter.Name = "Chk_Alter"
        Me.Chk_Alter.Size = New System.Drawing.Size(71, 19)
        Me.Chk_Alter.TabIndex = 10
        Me.Chk_Alter.Text = "Alterado"
        Me.Chk_Alter.UseVisualStyleBackColor = True
        '
        'Chk_Include
        '
        Me.Chk_Include.AutoSize = True
        Me.Chk_Include.Checked = True
        Me.Chk_Include.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Include.Location = New System.Drawing.Point(248, 24)
        Me.Chk_Include.Name = "Chk_Include"
        Me.Chk_Include.Size = New System.Drawing.Size(69, 19)
        Me.Chk_Include.TabIndex = 9
        Me.Chk_Include.Text = "Incluído"
        Me.Chk_Include.UseVisualStyleBackColor = True
        '
        'Chk_Usuario
        '
        Me.Chk_Usuario.AutoSize = True
        Me.Chk_Usuario.Location = New System.Drawing.Point(616, 24)
        Me.Chk_Usuario.Name = "Chk_Usuario"
        Me.Chk_Usuario.Size = New System.Drawing.Size(69, 19)
        Me.Chk_Usuario.TabIndex = 6
        Me.Chk_Usuario.Text = "Usuário:"
        Me.Chk_Usuario.UseVisualStyleBackColor = True
        '
        'Dtp_Finish
        '
        Me.Dtp_Finish.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_Finish.Location = New System.Drawing.Point(147, 22)
        Me.Dtp_Finish.Name = "Dtp_Finish"
        Me.Dtp_Finish.Size = New System.Drawing.Size(95, 23)
        Me.Dtp_Finish.TabIndex = 5
        '
        'Dtp_Start
        '
        Me.Dtp_Start.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_Start.Location = New System.Drawing.Point(27, 22)
        Me.Dtp_Start.Name = "Dtp_Start"
        Me.Dtp_Start.Size = New System.Drawing.Size(95, 23)
        Me.Dtp_Start.TabIndex = 4
        '
        'Cmb_Usuario
        '
        Me.Cmb_Usuario.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cmb_Usuario.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Usuario.Enabled = False
        Me.Cmb_Usuario.FormattingEnabled = True
        Me.Cmb_Usuario.Location = New System.Drawing.Point(691, 22)
        Me.Cmb_Usuario.Name = "Cmb_Usuario"
        Me.Cmb_Usuario.Size = New System.Drawing.Size(264, 23)
        Me.Cmb_Usuario.TabIndex = 3
        '
        'Lbl_Ate
        '
        Me.Lbl_Ate.AutoSize = True
        Me.Lbl_Ate.Location = New System.Drawing.Point(122, 26)
        Me.Lbl_Ate.Name = "Lbl_Ate"
        Me.Lbl_Ate.Size = New System.Drawing.Size(25, 15)
        Me.Lbl_Ate.TabIndex = 8
        Me.Lbl_Ate.Text = "Até"
        '
        'Lbl_De
        '
        Me.Lbl_De.AutoSize = True
        Me.Lbl_De.Location = New System.Drawing.Point(6, 26)
        Me.Lbl_De.Name = "Lbl_De"
        Me.Lbl_De.Size = New System.Drawing.Size(21, 15)
        Me.Lbl_De.TabIndex = 7
        Me.Lbl_De.Text = "De"
        '
        'Sts_Barra_Progresso
        '
        Me.Sts_Barra_Progresso.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Sts_Barra_Progresso_Tssp_Barra, Me.Sts_Barra_Progresso_Tssl_Percentual, Me.Sts_Barra_Progresso_Tssl_Informacao})
        Me.Sts_Barra_Progresso.Location = New System.Drawing.Point(6, 530)
        Me.Sts_Barra_Progresso.Name = "Sts_Barra_Progresso"
        Me.Sts_Barra_Progresso.Size = New System.Drawing.Size(961, 25)
        Me.Sts_Barra_Progresso.TabIndex = 9
        Me.Sts_Barra_Progresso.Text = "StatusStrip1"
        '
        'Sts_Barra_Progresso_Tssp_Barra
        '
        Me.Sts_Barra_Progresso_Tssp_Barra.Name = "Sts_Barra_Progresso_Tssp_Barra"
        Me.Sts_Barra_Progresso_Tssp_Barra.Size = New System.Drawing.Size(450, 19)
        '
        'Sts_Barra_Progresso_Tssl_Percentual
        '
        Me.Sts_Barra_Progresso_Tssl_Percentual.AutoSize = False
        Me.Sts_Barra_Progresso_Tssl_Percentual.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Sts_Barra_Progresso_Tssl_Percentual.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Sts_Barra_Progresso_Tssl_Percentual.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sts_Barra_Progresso_Tssl_Percentual.Margin = New System.Windows.Forms.Padding(2, 3, 0, 2)
        Me.Sts_Barra_Progresso_Tssl_Percentual.Name = "Sts_Barra_Progresso_Tssl_Percentual"
        Me.Sts_Barra_Progresso_Tssl_Percentual.Size = New System.Drawing.Size(50, 20)
        Me.Sts_Barra_Progresso_Tssl_Percentual.Text = "100%"
        '
        'Sts_Barra_Progresso_Tssl_Informacao
        '
        Me.Sts_Barra_Progresso_Tssl_Informacao.AutoSize = False
        Me.Sts_Barra_Progresso_Tssl_Informacao.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.Sts_Barra_Progresso_Tssl_Informacao.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Sts_Barra_Progresso_Tssl_Informacao.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Sts_Barra_Progresso_Tssl_Informacao.Margin = New System.Windows.Forms.Padding(10, 3, 0, 2)
        Me.Sts_Barra_Progresso_Tssl_Informacao.Name = "Sts_Barra_Progresso_Tssl_Informacao"
        Me.Sts_Barra_Progresso_Tssl_Informacao.Size = New System.Drawing.Size(400, 20)
        Me.Sts_Barra_Progresso_Tssl_Informacao.Text = "Processando"
        Me.Sts_Barra_Progresso_Tssl_Informacao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tsp_Barra_Opcoes
        '
        Me.Tsp_Barra_Opcoes.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.Tsp_Barra_Opcoes.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.Tsp_Barra_Opcoes.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Tsp_Barra_Opcoes_Tsb_Search, Me.Tsp_Barra_Opcoes_Tsb_Fechar})
        Me.Tsp_Barra_Opcoes.Location = New System.Drawing.Point(6, 6)
        Me.Tsp_Barra_Opcoes.Name = "Tsp_Barra_Opcoes"
        Me.Tsp_Barra_Opcoes.Size = New System.Drawing.Size(961, 54)
        Me.Tsp_Barra_Opcoes.TabIndex = 11
        Me.Tsp_Barra_Opcoes.Text = "ToolStrip1"
        '
        'Tsp_Barra_Opcoes_Tsb_Search
        '
        Me.Tsp_Barra_Opcoes_Tsb_Search.Image = My.Resources.Resources.search32x32
        Me.Tsp_Barra_Opcoes_Tsb_Search.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsp_Barra_Opcoes_Tsb_Search.Name = "Tsp_Barra_Opcoes_Tsb_Search"
        Me.Tsp_Barra_Opcoes_Tsb_Search.Size = New System.Drawing.Size(61, 51)
        Me.Tsp_Barra_Opcoes_Tsb_Search.Text = "&Pesquisar"
        Me.Tsp_Barra_Opcoes_Tsb_Search.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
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
        'Frm_Visualiza_Auditoria
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(973, 561)
        Me.Controls.Add(Me.Gbx_Dados)
        Me.Controls.Add(Me.Gbx_Filtros)
        Me.Controls.Add(Me.Sts_Barra_Progresso)
        Me.Controls.Add(Me.Tsp_Barra_Opcoes)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(989, 600)
        Me.Name = "Frm_Visualiza_Auditoria"
        Me.Padding = New System.Windows.Forms.Padding(6)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Visualiza Auditoria"
        Me.Gbx_Dados.ResumeLayout(False)
        CType(Me.Dgw_Auditoria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Gbx_Filtros.ResumeLayout(False)
        Me.Gbx_Filtros.PerformLayout()
        Me.Sts_Barra_Progresso.ResumeLayout(False)
        Me.Sts_Barra_Progresso.PerformLayout()
        Me.Tsp_Barra_Opcoes.ResumeLayout(False)
        Me.Tsp_Barra_Opcoes.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Gbx_Dados As System.Windows.Forms.GroupBox
    Friend WithEvents Dgw_Auditoria As System.Windows.Forms.DataGridView
    Friend WithEvents Gbx_Filtros As System.Windows.Forms.GroupBox
    Friend WithEvents Cmb_Usuario As System.Windows.Forms.ComboBox
    Friend WithEvents Dtp_Start As System.Windows.Forms.DateTimePicker
    Friend WithEvents Dtp_Finish As System.Windows.Forms.DateTimePicker
    Friend WithEvents Chk_Usuario As System.Windows.Forms.CheckBox
    Friend WithEvents Sts_Barra_Progresso As System.Windows.Forms.StatusStrip
    Friend WithEvents Sts_Barra_Progresso_Tssp_Barra As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Sts_Barra_Progresso_Tssl_Percentual As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Sts_Barra_Progresso_Tssl_Informacao As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Lbl_Ate As System.Windows.Forms.Label
    Friend WithEvents Lbl_De As System.Windows.Forms.Label
    Friend WithEvents Chk_Exclude As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Activated As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Deactivate As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Alter As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Include As System.Windows.Forms.CheckBox
    Friend WithEvents Tsp_Barra_Opcoes As System.Windows.Forms.ToolStrip
    Friend WithEvents Tsp_Barra_Opcoes_Tsb_Search As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Barra_Opcoes_Tsb_Fechar As System.Windows.Forms.ToolStripButton
End Class
