<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Dialog_Color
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
        Me.Btn_OK = New System.Windows.Forms.Button()
        Me.Txt_Name_Color = New System.Windows.Forms.TextBox()
        Me.Btn_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Btn_OK
        '
        Me.Btn_OK.Location = New System.Drawing.Point(74, 475)
        Me.Btn_OK.Name = "Btn_OK"
        Me.Btn_OK.Size = New System.Drawing.Size(66, 31)
        Me.Btn_OK.TabIndex = 1
        Me.Btn_OK.Text = "&Ok"
        Me.Btn_OK.UseVisualStyleBackColor = True
        '
        'Txt_Name_Color
        '
        Me.Txt_Name_Color.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txt_Name_Color.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_Name_Color.Location = New System.Drawing.Point(3, 448)
        Me.Txt_Name_Color.Name = "Txt_Name_Color"
        Me.Txt_Name_Color.ReadOnly = True
        Me.Txt_Name_Color.Size = New System.Drawing.Size(278, 23)
        Me.Txt_Name_Color.TabIndex = 200
        Me.Txt_Name_Color.TabStop = False
        Me.Txt_Name_Color.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Btn_Cancel
        '
        Me.Btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Cancel.Location = New System.Drawing.Point(140, 475)
        Me.Btn_Cancel.Name = "Btn_Cancel"
        Me.Btn_Cancel.Size = New System.Drawing.Size(66, 31)
        Me.Btn_Cancel.TabIndex = 201
        Me.Btn_Cancel.Text = "&Cancelar"
        Me.Btn_Cancel.UseVisualStyleBackColor = True
        '
        'Frm_Dialog_Color
        '
        Me.AcceptButton = Me.Btn_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Btn_Cancel
        Me.ClientSize = New System.Drawing.Size(284, 514)
        Me.ControlBox = False
        Me.Controls.Add(Me.Btn_Cancel)
        Me.Controls.Add(Me.Txt_Name_Color)
        Me.Controls.Add(Me.Btn_OK)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Frm_Dialog_Color"
        Me.Text = "Seleção de Cores"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Btn_OK As System.Windows.Forms.Button
    Friend WithEvents Txt_Name_Color As System.Windows.Forms.TextBox
    Friend WithEvents Btn_Cancel As System.Windows.Forms.Button
End Class
