<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Principal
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Tsp_Tools_Bars = New System.Windows.Forms.ToolStrip()
        Me.Tsp_Tools_Bars_Tsb_Audit = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Tools_Bars_Tsb_Views = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Tools_Bars_Tsb_Prj = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Tools_Bars_Tsb_DDA = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Tools_Bars_Tsb_Closed = New System.Windows.Forms.ToolStripButton()
        Me.Tsp_Tools_Bars.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tsp_Tools_Bars
        '
        Me.Tsp_Tools_Bars.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.Tsp_Tools_Bars.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.Tsp_Tools_Bars.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Tsp_Tools_Bars_Tsb_Audit, Me.Tsp_Tools_Bars_Tsb_Views, Me.Tsp_Tools_Bars_Tsb_Prj, Me.Tsp_Tools_Bars_Tsb_DDA, Me.Tsp_Tools_Bars_Tsb_Closed})
        Me.Tsp_Tools_Bars.Location = New System.Drawing.Point(0, 0)
        Me.Tsp_Tools_Bars.Name = "Tsp_Tools_Bars"
        Me.Tsp_Tools_Bars.Size = New System.Drawing.Size(760, 55)
        Me.Tsp_Tools_Bars.TabIndex = 0
        '
        'Tsp_Tools_Bars_Tsb_Audit
        '
        Me.Tsp_Tools_Bars_Tsb_Audit.Image = My.Resources.Resources.table32x32
        Me.Tsp_Tools_Bars_Tsb_Audit.Name = "Tsp_Tools_Bars_Tsb_Audit"
        Me.Tsp_Tools_Bars_Tsb_Audit.Text = "Auditoria"
        Me.Tsp_Tools_Bars_Tsb_Audit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Tsp_Tools_Bars_Tsb_Views
        '
        Me.Tsp_Tools_Bars_Tsb_Views.Image = My.Resources.Resources.table32x32
        Me.Tsp_Tools_Bars_Tsb_Views.Name = "Tsp_Tools_Bars_Tsb_Views"
        Me.Tsp_Tools_Bars_Tsb_Views.Text = "Views"
        Me.Tsp_Tools_Bars_Tsb_Views.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Tsp_Tools_Bars_Tsb_Prj
        '
        Me.Tsp_Tools_Bars_Tsb_Prj.Image = My.Resources.Resources.table32x32
        Me.Tsp_Tools_Bars_Tsb_Prj.Name = "Tsp_Tools_Bars_Tsb_Prj"
        Me.Tsp_Tools_Bars_Tsb_Prj.Text = "Projetos"
        Me.Tsp_Tools_Bars_Tsb_Prj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Tsp_Tools_Bars_Tsb_DDA
        '
        Me.Tsp_Tools_Bars_Tsb_DDA.Image = My.Resources.Resources.table32x32
        Me.Tsp_Tools_Bars_Tsb_DDA.Name = "Tsp_Tools_Bars_Tsb_DDA"
        Me.Tsp_Tools_Bars_Tsb_DDA.Text = "DDA"
        Me.Tsp_Tools_Bars_Tsb_DDA.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Tsp_Tools_Bars_Tsb_Closed
        '
        Me.Tsp_Tools_Bars_Tsb_Closed.Image = My.Resources.Resources.home32x32
        Me.Tsp_Tools_Bars_Tsb_Closed.Name = "Tsp_Tools_Bars_Tsb_Closed"
        Me.Tsp_Tools_Bars_Tsb_Closed.Text = "Sair"
        Me.Tsp_Tools_Bars_Tsb_Closed.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Frm_Principal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 480)
        Me.Controls.Add(Me.Tsp_Tools_Bars)
        Me.Name = "Frm_Principal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Falcon Sup"
        Me.Tsp_Tools_Bars.ResumeLayout(False)
        Me.Tsp_Tools_Bars.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Tsp_Tools_Bars As System.Windows.Forms.ToolStrip
    Friend WithEvents Tsp_Tools_Bars_Tsb_Audit As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Tools_Bars_Tsb_Views As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Tools_Bars_Tsb_Prj As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Tools_Bars_Tsb_DDA As System.Windows.Forms.ToolStripButton
    Friend WithEvents Tsp_Tools_Bars_Tsb_Closed As System.Windows.Forms.ToolStripButton
End Class
