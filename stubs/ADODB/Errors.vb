' Stand-in for ADO (ADODB): a connection's Errors collection, filled by a failing call before it throws.
Public Class Errors
    Private ReadOnly List As New List(Of [Error])

    Public ReadOnly Property Count As Integer
        Get
            Return List.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(Index As Object) As [Error]
        Get
            Return List(CInt(Index))
        End Get
    End Property

    Public Sub Clear()
        List.Clear()
    End Sub

    Friend Sub Add(Native_Error As Integer, Description As String)
        List.Add(New [Error] With {.NativeError = Native_Error, .Description = Description})
    End Sub
End Class

Public Class [Error]
    Public Property NativeError As Integer
    Public Property Description As String
End Class
