Public Class Clas_Gps

    ''' <summary>
    ''' Kept in Clas_Main.Gps; nothing reads its members yet. A structure needs one member to compile.
    ''' </summary>
    Public Structure Type_Gps
        Public Latitude As Double
    End Structure

End Class
