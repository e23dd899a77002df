' Stand-in for ADO (ADODB): the fields of a recordset's current row, by name (case-insensitive) or index.
Public Class Fields
    Private ReadOnly Owner As Recordset

    Friend Sub New(Owner As Recordset)
        Me.Owner = Owner
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return Owner.Columns.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(Index As Object) As Field
        Get
            If TypeOf Index Is String Then
                Dim Position = Owner.Columns.FindIndex(Function(C) String.Equals(C.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                If Position < 0 Then Throw New Runtime.InteropServices.COMException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
                Return New Field(Owner, Position)
            End If
            If CInt(Index) < 0 OrElse CInt(Index) >= Count Then Throw New Runtime.InteropServices.COMException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
            Return New Field(Owner, CInt(Index))
        End Get
    End Property
End Class

''' <summary>
''' This Field has only Name, Type and Value; ADO's Field also has DefinedSize, ActualSize,
''' OriginalValue, Attributes and more.
''' </summary>
Public Class Field
    Private ReadOnly Owner As Recordset
    Private ReadOnly Index As Integer

    Friend Sub New(Owner As Recordset, Index As Integer)
        Me.Owner = Owner
        Me.Index = Index
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Owner.Columns(Index).Name
        End Get
    End Property

    Public ReadOnly Property Type As DataTypeEnum
        Get
            Return Owner.Columns(Index).Type
        End Get
    End Property

    Public Property Value As Object
        Get
            Return Owner.Current_Row()(Index)
        End Get
        Set(New_Value As Object)
            Owner.Set_Value(Index, New_Value)
        End Set
    End Property
End Class
