' Stand-in for ADO (ADODB): the command a Recordset opens.
Public Class Command
    Public Property ActiveConnection As Connection
    Public Property CommandType As CommandTypeEnum = CommandTypeEnum.adCmdText
    Public Property CommandText As String = String.Empty

    ''' <summary>Runs the text with the values of Parameters (an array) in place of its "?" marks, in order.</summary>
    Public Function Execute(Optional ByRef RecordsAffected As Object = Nothing, Optional ByRef Parameters As Object = Nothing) As Recordset
        Dim Result As New Recordset
        RecordsAffected = Result.Load(ActiveConnection, CommandText, If(Parameters Is Nothing, Nothing, DirectCast(Parameters, Object()).ToList))
        Return Result
    End Function
End Class
