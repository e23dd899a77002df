''' <summary>
''' Item of the filter ComboBox of Frm_Pesquisa_Simples: the text shown, the column filtered and its type.
''' </summary>
Public Class Clas_ComboBox_Filter

    Public Property Text As String
    Public Property Column_Filter As String
    Public Property Column_Type As String

    Public Sub New(Text As String, Column_Filter As String, Column_Type As String)
        Me.Text = Text
        Me.Column_Filter = Column_Filter
        Me.Column_Type = Column_Type
    End Sub

    Public Overrides Function ToString() As String
        Return Text
    End Function

End Class
