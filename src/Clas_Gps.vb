Public Class Clas_Gps

    Public Structure Type_Gps
        Public Latitude As Double
        Public Longitude As Double
    End Structure

End Class
