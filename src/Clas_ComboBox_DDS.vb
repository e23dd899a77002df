''' <summary>
''' Item of a ComboBox loaded by Load_Table_ComboBox_DDS: the row's id and the text shown.
''' </summary>
Public Class Clas_ComboBox_DDS

    Public Property Id As Long
    Public Property Text As String
    Public Property Modo As String = String.Empty

    Public Sub New(Id As Long, Text As String)
        Me.Id = Id
        Me.Text = Text
    End Sub

    Public Overrides Function ToString() As String
        Return Text
    End Function

End Class
