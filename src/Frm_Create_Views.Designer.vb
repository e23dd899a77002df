<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Create_Views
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
        Me.Tsp_Tools_Bars = New System.Windows.Forms.ToolStrip()
        Me.Tsp_Tools_Bars_Tsb_Tables = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Tools_Bars_Tsb_Create = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Tools_Bars_Tsb_Closed = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Tools_Bars_Tsb_All_Tables = New System.Windows.Forms.ToolStripButton()
        Me.Pnl_Dados = New System.Windows.Forms.Panel()
        Me.Gbx_Dados = New System.Windows.Forms.GroupBox()
        Me.Pnl_Error = New System.Windows.Forms.Panel()
        Me.Txt_Error = New System.Windows.Forms.TextBox()
        Me.Pnl_Process_Create = New System.Windows.Forms.Panel()
        Me.Txt_Warnings = New System.Windows.Forms.TextBox()
        Me.Pnl_Tables = New System.Windows.Forms.Panel()
        Me.Clb_Tables = New System.Windows.Forms.CheckedListBox()
        Me.Pnl_Schema_Name = New System.Windows.Forms.Panel()
        Me.Chk_Special = New System.Windows.Forms.CheckBox()
        Me.Chk_Simple = New System.Windows.Forms.CheckBox()
        Me.Cbx_Schema_Name = New System.Windows.Forms.ComboBox()
        Me.Lbl_Schema = New System.Windows.Forms.Label()
        Me.Sts_Status_Bars = New System.Windows.Forms.StatusStrip()
        Me.Sts_Status_Bars_Tsp_Progress = New System.Windows.Forms.ToolStripProgressBar()
        Me.Sts_Status_Bars_Tssl_Percent = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Sts_Status_Bars_Tssl_Information = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Tsp_Tools_Bars.SuspendLayout()
        Me.Pnl_Dados.SuspendLayout()
        Me.Gbx_Dados.SuspendLayout()
        Me.Pnl_Error.SuspendLayout()
        Me.Pnl_Process_Create.SuspendLayout()
        Me.Pnl_Tables.SuspendLayout()
        Me.Pnl_Schema_Name.SuspendLayout()
        Me.Sts_Status_Bars.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tsp_Tools_Bars
        '
        Me.Tsp_Tools_Bars.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.Tsp_Tools_Bars.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.Tsp_Tools_Bars.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Tsp_Tools_Bars_Tsb_Tables, Me.Tsp_Tools_Bars_Tsb_Create, Me.Tsp_Tools_Bars_Tsb_Closed, Me.Tsp_Tools_Bars_Tsb_All_Tables})
        Me.Tsp_Tools_Bars.Location = New System.Drawing.Point(0, 0)
        Me.Tsp_Tools_Bars.Name = "Tsp_Tools_Bars"
        Me.Tsp_Tools_Bars.Size = New System.Drawing.Size(784, 54)
        Me.Tsp_Tools_Bars.TabIndex = 0
        Me.Tsp_Tools_Bars.Text = "ToolStrip1"
        '
        'Tsp_Tools_Bars_Tsb_Tables
        '
        Me.Tsp_Tools_Bars_Tsb_Tables.Image = My.Resources.Resources.table32x32
        Me.Tsp_Tools_Bars_Tsb_Tables.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsp_Tools_Bars_Tsb_Tables.Name = "Tsp_Tools_Bars_Tsb_Tables"
        Me.Tsp_Tools_Bars_Tsb_Tables.Size = New System.Drawing.Size(43, 51)
        Me.Tsp_Tools_Bars_Tsb_Tables.Text = "Tables"
        Me.Tsp_Tools_Bars_Tsb_Tables.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Tsp_Tools_Bars_Tsb_Create
        '
        Me.Tsp_Tools_Bars_Tsb_Create.Image = My.Resources.Resources.process32x32
        Me.Tsp_Tools_Bars_Tsb_Create.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsp_Tools_Bars_Tsb_Create.Name = "Tsp_Tools_Bars_Tsb_Create"
        Me.Tsp_Tools_Bars_Tsb_Create.Size = New System.Drawing.Size(45, 51)
        Me.Tsp_Tools_Bars_Tsb_Create.Text = "Create"
        Me.Tsp_Tools_Bars_Tsb_Create.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Tsp_Tools_Bars_Tsb_Closed
        '
        Me.Tsp_Tools_Bars_Tsb_Closed.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Tsp_Tools_Bars_Tsb_Closed.Image = My.Resources.Resources.home32x32
        Me.Tsp_Tools_Bars_Tsb_Closed.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsp_Tools_Bars_Tsb_Closed.Name = "Tsp_Tools_Bars_Tsb_Closed"
        Me.Tsp_Tools_Bars_Tsb_Closed.Size = New System.Drawing.Size(47, 51)
        Me.Tsp_Tools_Bars_Tsb_Closed.Text = "Closed"
        Me.Tsp_Tools_Bars_Tsb_Closed.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Tsp_Tools_Bars_Tsb_All_Tables
        '
        Me.Tsp_Tools_Bars_Tsb_All_Tables.Image = My.Resources.Resources.table32x32
        Me.Tsp_Tools_Bars_Tsb_All_Tables.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsp_Tools_Bars_Tsb_All_Tables.Name = "Tsp_Tools_Bars_Tsb_All_Tables"
        Me.Tsp_Tools_Bars_Tsb_All_Tables.Size = New System.Drawing.Size(60, 51)
        Me.Tsp_Tools_Bars_Tsb_All_Tables.Text = "All Tables"
        Me.Tsp_Tools_Bars_Tsb_All_Tables.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Pnl_Dados
        '
        Me.Pnl_Dados.Controls.Add(Me.Gbx_Dados)
        Me.Pnl_Dados.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pnl_Dados.Location = New System.Drawing.Point(0, 54)
        Me.Pnl_Dados.Name = "Pnl_Dados"
        Me.Pnl_Dados.Padding = New System.Windows.Forms.Padding(6)
        Me.Pnl_Dados.Size = New System.Drawing.Size(784, 482)
        Me.Pnl_Dados.TabIndex = 1
        '
        'Gbx_Dados
        '
        Me.Gbx_Dados.Controls.Add(Me.Pnl_Error)
        Me.Gbx_Dados.Controls.Add(Me.Pnl_Process_Create)
        Me.Gbx_Dados.Controls.Add(Me.Pnl_Tables)
        Me.Gbx_Dados.Controls.Add(Me.Pnl_Schema_Name)
        Me.Gbx_Dados.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Gbx_Dados.Location = New System.Drawing.Point(6, 6)
        Me.Gbx_Dados.Name = "Gbx_Dados"
        Me.Gbx_Dados.Padding = New System.Windows.Forms.Padding(1)
        Me.Gbx_Dados.Size = New System.Drawing.Size(772, 470)
        Me.Gbx_Dados.TabIndex = 0
        Me.Gbx_Dados.TabStop = False
        '
        'Pnl_Error
        '
        Me.Pnl_Error.Controls.Add(Me.Txt_Error)
        Me.Pnl_Error.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Pnl_Error.Location = New System.Drawing.Point(239, 277)
        Me.Pnl_Error.Name = "Pnl_Error"
        Me.Pnl_Error.Padding = New System.Windows.Forms.Padding(4)
        Me.Pnl_Error.Size = New System.Drawing.Size(532, 192)
        Me.Pnl_Error.TabIndex = 48
        '
        'Txt_Error
        '
        Me.Txt_Error.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Txt_Error.Location = New System.Drawing.Point(4, 4)
        Me.Txt_Error.Multiline = True
        Me.Txt_Error.Name = "Txt_Error"
        Me.Txt_Error.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Txt_Error.Size = New System.Drawing.Size(524, 184)
        Me.Txt_Error.TabIndex = 32
        '
        'Pnl_Process_Create
        '
        Me.Pnl_Process_Create.Controls.Add(Me.Txt_Warnings)
        Me.Pnl_Process_Create.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pnl_Process_Create.Location = New System.Drawing.Point(239, 52)
        Me.Pnl_Process_Create.Name = "Pnl_Process_Create"
        Me.Pnl_Process_Create.Padding = New System.Windows.Forms.Padding(4)
        Me.Pnl_Process_Create.Size = New System.Drawing.Size(532, 223)
        Me.Pnl_Process_Create.TabIndex = 47
        '
        'Txt_Warnings
        '
        Me.Txt_Warnings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Txt_Warnings.Location = New System.Drawing.Point(4, 4)
        Me.Txt_Warnings.Multiline = True
        Me.Txt_Warnings.Name = "Txt_Warnings"
        Me.Txt_Warnings.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Txt_Warnings.Size = New System.Drawing.Size(524, 215)
        Me.Txt_Warnings.TabIndex = 31
        '
        'Pnl_Tables
        '
        Me.Pnl_Tables.Controls.Add(Me.Clb_Tables)
        Me.Pnl_Tables.Dock = System.Windows.Forms.DockStyle.Left
        Me.Pnl_Tables.Location = New System.Drawing.Point(1, 52)
        Me.Pnl_Tables.Name = "Pnl_Tables"
        Me.Pnl_Tables.Padding = New System.Windows.Forms.Padding(4)
        Me.Pnl_Tables.Size = New System.Drawing.Size(238, 417)
        Me.Pnl_Tables.TabIndex = 45
        '
        'Clb_Tables
        '
        Me.Clb_Tables.CheckOnClick = True
        Me.Clb_Tables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Clb_Tables.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Clb_Tables.FormattingEnabled = True
        Me.Clb_Tables.Location = New System.Drawing.Point(4, 4)
        Me.Clb_Tables.Name = "Clb_Tables"
        Me.Clb_Tables.Size = New System.Drawing.Size(230, 409)
        Me.Clb_Tables.TabIndex = 4
        '
        'Pnl_Schema_Name
        '
        Me.Pnl_Schema_Name.Controls.Add(Me.Chk_Special)
        Me.Pnl_Schema_Name.Controls.Add(Me.Chk_Simple)
        Me.Pnl_Schema_Name.Controls.Add(Me.Cbx_Schema_Name)
        Me.Pnl_Schema_Name.Controls.Add(Me.Lbl_Schema)
        Me.Pnl_Schema_Name.Dock = System.Windows.Forms.DockStyle.Top
        Me.Pnl_Schema_Name.Location = New System.Drawing.Point(1, 17)
        Me.Pnl_Schema_Name.Name = "Pnl_Schema_Name"
        Me.Pnl_Schema_Name.Size = New System.Drawing.Size(770, 35)
        Me.Pnl_Schema_Name.TabIndex = 46
        '
        'Chk_Special
        '
        Me.Chk_Special.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chk_Special.AutoSize = True
        Me.Chk_Special.Location = New System.Drawing.Point(635, 8)
        Me.Chk_Special.Name = "Chk_Special"
        Me.Chk_Special.Size = New System.Drawing.Size(63, 19)
        Me.Chk_Special.TabIndex = 5
        Me.Chk_Special.Text = "Special"
        Me.Chk_Special.UseVisualStyleBackColor = True
        '
        'Chk_Simple
        '
        Me.Chk_Simple.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chk_Simple.AutoSize = True
        Me.Chk_Simple.Location = New System.Drawing.Point(704, 8)
        Me.Chk_Simple.Name = "Chk_Simple"
        Me.Chk_Simple.Size = New System.Drawing.Size(62, 19)
        Me.Chk_Simple.TabIndex = 4
        Me.Chk_Simple.Text = "Simple"
        Me.Chk_Simple.UseVisualStyleBackColor = True
        '
        'Cbx_Schema_Name
        '
        Me.Cbx_Schema_Name.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cbx_Schema_Name.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cbx_Schema_Name.FormattingEnabled = True
        Me.Cbx_Schema_Name.Location = New System.Drawing.Point(68, 6)
        Me.Cbx_Schema_Name.Name = "Cbx_Schema_Name"
        Me.Cbx_Schema_Name.Size = New System.Drawing.Size(561, 23)
        Me.Cbx_Schema_Name.TabIndex = 3
        '
        'Lbl_Schema
        '
        Me.Lbl_Schema.AutoSize = True
        Me.Lbl_Schema.Location = New System.Drawing.Point(10, 9)
        Me.Lbl_Schema.Name = "Lbl_Schema"
        Me.Lbl_Schema.Size = New System.Drawing.Size(52, 15)
        Me.Lbl_Schema.TabIndex = 2
        Me.Lbl_Schema.Text = "Schema:"
        '
        'Sts_Status_Bars
        '
        Me.Sts_Status_Bars.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Sts_Status_Bars_Tsp_Progress, Me.Sts_Status_Bars_Tssl_Percent, Me.Sts_Status_Bars_Tssl_Information})
        Me.Sts_Status_Bars.Location = New System.Drawing.Point(0, 536)
        Me.Sts_Status_Bars.Name = "Sts_Status_Bars"
        Me.Sts_Status_Bars.Size = New System.Drawing.Size(784, 25)
        Me.Sts_Status_Bars.SizingGrip = False
        Me.Sts_Status_Bars.TabIndex = 3
        Me.Sts_Status_Bars.Text = "StatusStrip1"
        '
        'Sts_Status_Bars_Tsp_Progress
        '
        Me.Sts_Status_Bars_Tsp_Progress.Name = "Sts_Status_Bars_Tsp_Progress"
        Me.Sts_Status_Bars_Tsp_Progress.Size = New System.Drawing.Size(280, 19)
        '
        'Sts_Status_Bars_Tssl_Percent
        '
        Me.Sts_Status_Bars_Tssl_Percent.AutoSize = False
        Me.Sts_Status_Bars_Tssl_Percent.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Sts_Status_Bars_Tssl_Percent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Sts_Status_Bars_Tssl_Percent.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sts_Status_Bars_Tssl_Percent.Margin = New System.Windows.Forms.Padding(2, 3, 0, 2)
        Me.Sts_Status_Bars_Tssl_Percent.Name = "Sts_Status_Bars_Tssl_Percent"
        Me.Sts_Status_Bars_Tssl_Percent.Size = New System.Drawing.Size(50, 20)
        Me.Sts_Status_Bars_Tssl_Percent.Text = "100%"
        '
        'Sts_Status_Bars_Tssl_Information
        '
        Me.Sts_Status_Bars_Tssl_Information.AutoSize = False
        Me.Sts_Status_Bars_Tssl_Information.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Sts_Status_Bars_Tssl_Information.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Sts_Status_Bars_Tssl_Information.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Sts_Status_Bars_Tssl_Information.Margin = New System.Windows.Forms.Padding(10, 3, 0, 2)
        Me.Sts_Status_Bars_Tssl_Information.Name = "Sts_Status_Bars_Tssl_Information"
        Me.Sts_Status_Bars_Tssl_Information.Size = New System.Drawing.Size(400, 20)
        Me.Sts_Status_Bars_Tssl_Information.Text = "Processando"
        Me.Sts_Status_Bars_Tssl_Information.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Frm_Create_Views
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.Pnl_Dados)
        Me.Controls.Add(Me.Tsp_Tools_Bars)
        Me.Controls.Add(Me.Sts_Status_Bars)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Create_Views"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Create Views"
        Me.Tsp_Tools_Bars.ResumeLayout(False)
        Me.Tsp_Tools_Bars.PerformLayout()
        Me.Pnl_Dados.ResumeLayout(False)
        Me.Gbx_Dados.ResumeLayout(False)
        Me.Pnl_Error.ResumeLayout(False)
        Me.Pnl_Error.PerformLayout()
        Me.Pnl_Process_Create.ResumeLayout(False)
        Me.Pnl_Process_Create.PerformLayout()
        Me.Pnl_Tables.ResumeLayout(False)
        Me.Pnl_Schema_Name.ResumeLayout(False)
        Me.Pnl_Schema_Name.PerformLayout()
        Me.Sts_Status_Bars.ResumeLayout(False)
        Me.Sts_Status_Bars.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Tsp_Tools_Bars As System.Windows.Forms.ToolStrip
    Friend WithEvents Tsp_Tools_Bars_Tsb_Tables As System.Windows.Forms.ToolStripButton
    Friend WithEvents Pnl_Dados As System.Windows.Forms.Panel
    Friend WithEvents Gbx_Dados As System.Windows.Forms.GroupBox
    Friend WithEvents Lbl_Schema As System.Windows.Forms.Label
    Friend WithEvents Cbx_Schema_Name As System.Windows.Forms.ComboBox
    Friend WithEvents Pnl_Tables As System.Windows.Forms.Panel
    Friend WithEvents Clb_Tables As System.Windows.Forms.CheckedListBox
    Friend WithEvents Pnl_Schema_Name As System.Windows.Forms.Panel
    Friend WithEvents Txt_Error As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Warnings As System.Windows.Forms.TextBox
    Friend WithEvents Pnl_Process_Create As System.Windows.Forms.Panel
    Friend WithEvents Pnl_Error As System.Windows.Forms.Panel
    Friend WithEvents Sts_Status_Bars As System.Windows.Forms.StatusStrip
    Friend WithEvents Sts_Status_Bars_Tsp_Progress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Sts_Status_Bars_Tssl_Percent As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Sts_Status_Bars_Tssl_Information As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Tsp_Tools_Bars_Tsb_Create As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Tools_Bars_Tsb_Closed As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Tools_Bars_Tsb_All_Tables As System.Windows.Forms.ToolStripButton
    Friend WithEvents Chk_Simple As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Special As System.Windows.Forms.CheckBox
End Class
