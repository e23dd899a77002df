<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Create_Tables_Audit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Sts_Status_Bars = New System.Windows.Forms.StatusStrip()
        Me.Sts_Status_Bars_Tssp_Progress_Bars = New System.Windows.Forms.ToolStripProgressBar()
        Me.Sts_Status_Bars_Tssl_Percentage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Sts_Status_Bars_Tssl_Information = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Lbl_Count_Tables = New System.Windows.Forms.Label()
        Me.Gbx_Schema_Tables = New System.Windows.Forms.GroupBox()
        Me.Chk_Selection_Exists_Tables = New System.Windows.Forms.CheckBox()
        Me.Chk_Selection_All_Tables = New System.Windows.Forms.CheckBox()
        Me.Cbx_Schema_Names = New System.Windows.Forms.ComboBox()
        Me.Clb_Tables_Name = New System.Windows.Forms.CheckedListBox()
        Me.Gbx_Creates = New System.Windows.Forms.GroupBox()
        Me.Txt_Warning = New System.Windows.Forms.TextBox()
        Me.Gbx_Erros = New System.Windows.Forms.GroupBox()
        Me.Txt_Erros = New System.Windows.Forms.TextBox()
        Me.Tsp_Tools_Bars = New System.Windows.Forms.ToolStrip()
        Me.Tsp_Tools_Bars_Tsb_Tables = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Tools_Bars_Tsb_Create = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Tools_Bars_Tsb_Closed = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Tools_Bars_Tsb_Clear_Audit = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Tools_Bars_Tsb_Clear_Warnings = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Tools_Bars_Tsb_Alter_Table_Audit = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Tools_Bars_Tsb_Recreate_Trigger = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Tools_Bars_Tsb_Nullale = New System.Windows.Forms.ToolStripButton()
        Me.Chk_Selection_Not_Exists_Tables = New System.Windows.Forms.CheckBox()
        Me.Sts_Status_Bars.SuspendLayout()
        Me.Gbx_Schema_Tables.SuspendLayout()
        Me.Gbx_Creates.SuspendLayout()
        Me.Gbx_Erros.SuspendLayout()
        Me.Tsp_Tools_Bars.SuspendLayout()
        Me.SuspendLayout()
        '
        'Sts_Status_Bars
        '
        Me.Sts_Status_Bars.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Sts_Status_Bars_Tssp_Progress_Bars, Me.Sts_Status_Bars_Tssl_Percentage, Me.Sts_Status_Bars_Tssl_Information})
        Me.Sts_Status_Bars.Location = New System.Drawing.Point(0, 529)
        Me.Sts_Status_Bars.Name = "Sts_Status_Bars"
        Me.Sts_Status_Bars.Size = New System.Drawing.Size(1088, 25)
        Me.Sts_Status_Bars.SizingGrip = False
        Me.Sts_Status_Bars.TabIndex = 39
        Me.Sts_Status_Bars.Text = "StatusStrip1"
        '
        'Sts_Status_Bars_Tssp_Progress_Bars
        '
        Me.Sts_Status_Bars_Tssp_Progress_Bars.Name = "Sts_Status_Bars_Tssp_Progress_Bars"
        Me.Sts_Status_Bars_Tssp_Progress_Bars.Size = New System.Drawing.Size(450, 19)
        '
        'Sts_Status_Bars_Tssl_Percentage
        '
        Me.Sts_Status_Bars_Tssl_Percentage.AutoSize = False
        Me.Sts_Status_Bars_Tssl_Percentage.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Sts_Status_Bars_Tssl_Percentage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Sts_Status_Bars_Tssl_Percentage.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Sts_Status_Bars_Tssl_Percentage.Margin = New System.Windows.Forms.Padding(2, 3, 0, 2)
        Me.Sts_Status_Bars_Tssl_Percentage.Name = "Sts_Status_Bars_Tssl_Percentage"
        Me.Sts_Status_Bars_Tssl_Percentage.Size = New System.Drawing.Size(50, 20)
        Me.Sts_Status_Bars_Tssl_Percentage.Text = "100%"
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
        'Lbl_Count_Tables
        '
        Me.Lbl_Count_Tables.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Count_Tables.Location = New System.Drawing.Point(166, 406)
        Me.Lbl_Count_Tables.Name = "Lbl_Count_Tables"
        Me.Lbl_Count_Tables.Size = New System.Drawing.Size(113, 23)
        Me.Lbl_Count_Tables.TabIndex = 42
        Me.Lbl_Count_Tables.Text = "Qtd:"
        Me.Lbl_Count_Tables.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Gbx_Schema_Tables
        '
        Me.Gbx_Schema_Tables.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Gbx_Schema_Tables.Controls.Add(Me.Chk_Selection_Not_Exists_Tables)
        Me.Gbx_Schema_Tables.Controls.Add(Me.Chk_Selection_Exists_Tables)
        Me.Gbx_Schema_Tables.Controls.Add(Me.Chk_Selection_All_Tables)
        Me.Gbx_Schema_Tables.Controls.Add(Me.Cbx_Schema_Names)
        Me.Gbx_Schema_Tables.Controls.Add(Me.Clb_Tables_Name)
        Me.Gbx_Schema_Tables.Controls.Add(Me.Lbl_Count_Tables)
        Me.Gbx_Schema_Tables.Location = New System.Drawing.Point(8, 57)
        Me.Gbx_Schema_Tables.Name = "Gbx_Schema_Tables"
        Me.Gbx_Schema_Tables.Size = New System.Drawing.Size(288, 464)
        Me.Gbx_Schema_Tables.TabIndex = 44
        Me.Gbx_Schema_Tables.TabStop = False
        Me.Gbx_Schema_Tables.Text = "Schema Names / Tables"
        '
        'Chk_Selection_Exists_Tables
        '
        Me.Chk_Selection_Exists_Tables.AutoSize = True
        Me.Chk_Selection_Exists_Tables.Location = New System.Drawing.Point(11, 421)
        Me.Chk_Selection_Exists_Tables.Name = "Chk_Selection_Exists_Tables"
        Me.Chk_Selection_Exists_Tables.Size = New System.Drawing.Size(83, 19)
        Me.Chk_Selection_Exists_Tables.TabIndex = 43
        Me.Chk_Selection_Exists_Tables.Text = "Only Exists"
        Me.Chk_Selection_Exists_Tables.UseVisualStyleBackColor = True
        '
        'Chk_Selection_All_Tables
        '
        Me.Chk_Selection_All_Tables.AutoSize = True
        Me.Chk_Selection_All_Tables.Checked = True
        Me.Chk_Selection_All_Tables.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_Selection_All_Tables.Location = New System.Drawing.Point(12, 402)
        Me.Chk_Selection_All_Tables.Name = "Chk_Selection_All_Tables"
        Me.Chk_Selection_All_Tables.Size = New System.Drawing.Size(91, 19)
        Me.Chk_Selection_All_Tables.TabIndex = 7
        Me.Chk_Selection_All_Tables.Text = "All Selection"
        Me.Chk_Selection_All_Tables.UseVisualStyleBackColor = True
        '
        'Cbx_Schema_Names
        '
        Me.Cbx_Schema_Names.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cbx_Schema_Names.FormattingEnabled = True
        Me.Cbx_Schema_Names.Location = New System.Drawing.Point(11, 22)
        Me.Cbx_Schema_Names.Name = "Cbx_Schema_Names"
        Me.Cbx_Schema_Names.Size = New System.Drawing.Size(268, 23)
        Me.Cbx_Schema_Names.TabIndex = 5
        '
        'Clb_Tables_Name
        '
        Me.Clb_Tables_Name.CheckOnClick = True
        Me.Clb_Tables_Name.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Clb_Tables_Name.FormattingEnabled = True
        Me.Clb_Tables_Name.Location = New System.Drawing.Point(12, 51)
        Me.Clb_Tables_Name.Name = "Clb_Tables_Name"
        Me.Clb_Tables_Name.Size = New System.Drawing.Size(267, 349)
        Me.Clb_Tables_Name.TabIndex = 4
        '
        'Gbx_Creates
        '
        Me.Gbx_Creates.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Gbx_Creates.Controls.Add(Me.Txt_Warning)
        Me.Gbx_Creates.Location = New System.Drawing.Point(308, 57)
        Me.Gbx_Creates.Name = "Gbx_Creates"
        Me.Gbx_Creates.Size = New System.Drawing.Size(386, 464)
        Me.Gbx_Creates.TabIndex = 45
        Me.Gbx_Creates.TabStop = False
        Me.Gbx_Creates.Text = "Process Create"
        '
        'Txt_Warning
        '
        Me.Txt_Warning.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Txt_Warning.Location = New System.Drawing.Point(3, 19)
        Me.Txt_Warning.Multiline = True
        Me.Txt_Warning.Name = "Txt_Warning"
        Me.Txt_Warning.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Txt_Warning.Size = New System.Drawing.Size(380, 442)
        Me.Txt_Warning.TabIndex = 31
        '
        'Gbx_Erros
        '
        Me.Gbx_Erros.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Gbx_Erros.Controls.Add(Me.Txt_Erros)
        Me.Gbx_Erros.Location = New System.Drawing.Point(703, 57)
        Me.Gbx_Erros.Name = "Gbx_Erros"
        Me.Gbx_Erros.Size = New System.Drawing.Size(375, 464)
        Me.Gbx_Erros.TabIndex = 46
        Me.Gbx_Erros.TabStop = False
        Me.Gbx_Erros.Text = "Create Erros"
        '
        'Txt_Erros
        '
        Me.Txt_Erros.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Txt_Erros.Location = New System.Drawing.Point(3, 19)
        Me.Txt_Erros.Multiline = True
        Me.Txt_Erros.Name = "Txt_Erros"
        Me.Txt_Erros.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Txt_Erros.Size = New System.Drawing.Size(369, 442)
        Me.Txt_Erros.TabIndex = 32
        '
        'Tsp_Tools_Bars
        '
        Me.Tsp_Tools_Bars.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.Tsp_Tools_Bars.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.Tsp_Tools_Bars.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Tsp_Tools_Bars_Tsb_Tables, Me.Tsp_Tools_Bars_Tsb_Create, Me.Tsp_Tools_Bars_Tsb_Closed, Me.Tsp_Tools_Bars_Tsb_Clear_Audit, Me.Tsp_Tools_Bars_Tsb_Clear_Warnings, Me.Tsp_Tools_Bars_Tsb_Alter_Table_Audit, Me.Tsp_Tools_Bars_Tsb_Recreate_Trigger, Me.Tsp_Tools_Bars_Tsb_Nullale})
        Me.Tsp_Tools_Bars.Location = New System.Drawing.Point(0, 0)
        Me.Tsp_Tools_Bars.Name = "Tsp_Tools_Bars"
        Me.Tsp_Tools_Bars.Size = New System.Drawing.Size(1088, 54)
        Me.Tsp_Tools_Bars.TabIndex = 48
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
        'Tsp_Tools_Bars_Tsb_Clear_Audit
        '
        Me.Tsp_Tools_Bars_Tsb_Clear_Audit.Image = My.Resources.Resources.trash32x32
        Me.Tsp_Tools_Bars_Tsb_Clear_Audit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsp_Tools_Bars_Tsb_Clear_Audit.Name = "Tsp_Tools_Bars_Tsb_Clear_Audit"
        Me.Tsp_Tools_Bars_Tsb_Clear_Audit.Size = New System.Drawing.Size(70, 51)
        Me.Tsp_Tools_Bars_Tsb_Clear_Audit.Text = "Clear Audit"
        Me.Tsp_Tools_Bars_Tsb_Clear_Audit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Tsp_Tools_Bars_Tsb_Clear_Warnings
        '
        Me.Tsp_Tools_Bars_Tsb_Clear_Warnings.Image = My.Resources.Resources.remove32x32
        Me.Tsp_Tools_Bars_Tsb_Clear_Warnings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsp_Tools_Bars_Tsb_Clear_Warnings.Name = "Tsp_Tools_Bars_Tsb_Clear_Warnings"
        Me.Tsp_Tools_Bars_Tsb_Clear_Warnings.Size = New System.Drawing.Size(91, 51)
        Me.Tsp_Tools_Bars_Tsb_Clear_Warnings.Text = "Clear Warnings"
        Me.Tsp_Tools_Bars_Tsb_Clear_Warnings.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Tsp_Tools_Bars_Tsb_Alter_Table_Audit
        '
        Me.Tsp_Tools_Bars_Tsb_Alter_Table_Audit.Image = My.Resources.Resources.process32x32
        Me.Tsp_Tools_Bars_Tsb_Alter_Table_Audit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsp_Tools_Bars_Tsb_Alter_Table_Audit.Name = "Tsp_Tools_Bars_Tsb_Alter_Table_Audit"
        Me.Tsp_Tools_Bars_Tsb_Alter_Table_Audit.Size = New System.Drawing.Size(75, 51)
        Me.Tsp_Tools_Bars_Tsb_Alter_Table_Audit.Text = "Adjust Table"
        Me.Tsp_Tools_Bars_Tsb_Alter_Table_Audit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Tsp_Tools_Bars_Tsb_Recreate_Trigger
        '
        Me.Tsp_Tools_Bars_Tsb_Recreate_Trigger.Image = My.Resources.Resources.process32x32
        Me.Tsp_Tools_Bars_Tsb_Recreate_Trigger.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsp_Tools_Bars_Tsb_Recreate_Trigger.Name = "Tsp_Tools_Bars_Tsb_Recreate_Trigger"
        Me.Tsp_Tools_Bars_Tsb_Recreate_Trigger.Size = New System.Drawing.Size(95, 51)
        Me.Tsp_Tools_Bars_Tsb_Recreate_Trigger.Text = "Recreate Trigger"
        Me.Tsp_Tools_Bars_Tsb_Recreate_Trigger.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Tsp_Tools_Bars_Tsb_Nullale
        '
        Me.Tsp_Tools_Bars_Tsb_Nullale.Image = My.Resources.Resources.process32x32
        Me.Tsp_Tools_Bars_Tsb_Nullale.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Tsp_Tools_Bars_Tsb_Nullale.Name = "Tsp_Tools_Bars_Tsb_Nullale"
        Me.Tsp_Tools_Bars_Tsb_Nullale.Size = New System.Drawing.Size(55, 51)
        Me.Tsp_Tools_Bars_Tsb_Nullale.Text = "Nullable"
        Me.Tsp_Tools_Bars_Tsb_Nullale.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Chk_Selection_Not_Exists_Tables
        '
        Me.Chk_Selection_Not_Exists_Tables.AutoSize = True
        Me.Chk_Selection_Not_Exists_Tables.Location = New System.Drawing.Point(11, 440)
        Me.Chk_Selection_Not_Exists_Tables.Name = "Chk_Selection_Not_Exists_Tables"
        Me.Chk_Selection_Not_Exists_Tables.Size = New System.Drawing.Size(106, 19)
        Me.Chk_Selection_Not_Exists_Tables.TabIndex = 44
        Me.Chk_Selection_Not_Exists_Tables.Text = "Only Not Exists"
        Me.Chk_Selection_Not_Exists_Tables.UseVisualStyleBackColor = True
        '
        'Frm_Create_Tables_Audit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1088, 554)
        Me.Controls.Add(Me.Tsp_Tools_Bars)
        Me.Controls.Add(Me.Gbx_Erros)
        Me.Controls.Add(Me.Gbx_Creates)
        Me.Controls.Add(Me.Gbx_Schema_Tables)
        Me.Controls.Add(Me.Sts_Status_Bars)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Create_Tables_Audit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cria Tabelas de Auditoria"
        Me.Sts_Status_Bars.ResumeLayout(False)
        Me.Sts_Status_Bars.PerformLayout()
        Me.Gbx_Schema_Tables.ResumeLayout(False)
        Me.Gbx_Schema_Tables.PerformLayout()
        Me.Gbx_Creates.ResumeLayout(False)
        Me.Gbx_Creates.PerformLayout()
        Me.Gbx_Erros.ResumeLayout(False)
        Me.Gbx_Erros.PerformLayout()
        Me.Tsp_Tools_Bars.ResumeLayout(False)
        Me.Tsp_Tools_Bars.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Sts_Status_Bars As System.Windows.Forms.StatusStrip
    Friend WithEvents Sts_Status_Bars_Tssp_Progress_Bars As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Sts_Status_Bars_Tssl_Percentage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Sts_Status_Bars_Tssl_Information As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Lbl_Count_Tables As System.Windows.Forms.Label
    Friend WithEvents Gbx_Schema_Tables As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_Selection_All_Tables As System.Windows.Forms.CheckBox
    Friend WithEvents Cbx_Schema_Names As System.Windows.Forms.ComboBox
    Friend WithEvents Clb_Tables_Name As System.Windows.Forms.CheckedListBox
    Friend WithEvents Gbx_Creates As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_Warning As System.Windows.Forms.TextBox
    Friend WithEvents Gbx_Erros As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_Erros As System.Windows.Forms.TextBox
    Friend WithEvents Tsp_Tools_Bars As System.Windows.Forms.ToolStrip
    Friend WithEvents Tsp_Tools_Bars_Tsb_Tables As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Tools_Bars_Tsb_Create As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Tools_Bars_Tsb_Closed As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Tools_Bars_Tsb_Clear_Audit As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Tools_Bars_Tsb_Clear_Warnings As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Tools_Bars_Tsb_Alter_Table_Audit As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Tools_Bars_Tsb_Recreate_Trigger As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Tools_Bars_Tsb_Nullale As System.Windows.Forms.ToolStripButton
    Friend WithEvents Chk_Selection_Exists_Tables As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Selection_Not_Exists_Tables As System.Windows.Forms.CheckBox
End Class
