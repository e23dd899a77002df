' Stand-in for ADO (ADODB): the command a Recordset opens.
Public Class Command
    Public Property ActiveConnection As Connection
    Public Property CommandType As CommandTypeEnum = CommandTypeEnum.adCmdText
    Public Property CommandText As String = String.Empty
End Class
