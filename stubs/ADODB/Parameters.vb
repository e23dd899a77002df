' Stand-in for ADO (ADODB): a command's parameters, whose values take the place of its "?" marks in order.
Public Class Parameters
    Private ReadOnly List As New List(Of Parameter)

    Public ReadOnly Property Count As Integer
        Get
            Return List.Count
        End Get
    End Property

    Public Sub Append(Item As Parameter)
        List.Add(Item)
    End Sub

    Public Sub Delete(Index As Object)
        List.RemoveAt(CInt(Index))
    End Sub

    Friend Function Values() As IList(Of Object)
        Return List.Select(Function(Item) Item.Value).ToList
    End Function
End Class

Public Class Parameter
    Public Property Value As Object
End Class
