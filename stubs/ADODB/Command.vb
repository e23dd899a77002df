' Stand-in for ADO (ADODB): the command a Recordset opens.
Public Class Command
    Public Property ActiveConnection As Connection
    Public Property CommandType As CommandTypeEnum = CommandTypeEnum.adCmdText
    Public Property CommandText As String = String.Empty
    Public ReadOnly Property Parameters As New Parameters

    ''' <summary>A parameter holding Value; ADO's type, direction and size are not needed here.</summary>
    Public Function CreateParameter(Optional Name As String = "", Optional Type As DataTypeEnum = 0, Optional Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput, Optional Size As Integer = 0, Optional Value As Object = Nothing) As Parameter
        Return New Parameter With {.Value = Value}
    End Function

    ''' <summary>Runs the text with the values of Parameters (an array) in place of its "?" marks, in order.</summary>
    Public Function Execute(Optional ByRef RecordsAffected As Object = Nothing, Optional ByRef Parameters As Object = Nothing) As Recordset
        Dim Result As New Recordset
        RecordsAffected = Result.Load(ActiveConnection, CommandText, If(Parameters Is Nothing, Nothing, DirectCast(Parameters, Object()).ToList))
        Return Result
    End Function
End Class
