' Stand-in for the Windows Script Host's "Wscript.Shell" COM object. There is no COM here:
' CreateObject("Wscript.Shell") finds this class by its ProgId. Run hands the address to the
' system's opener (xdg-open), as the Windows shell opens it in the default program.

<ProgId("Wscript.Shell")>
Public Class Shell

    Public Sub Run(Address As String)
        Process.Start(New ProcessStartInfo("xdg-open", """" & Address & """") With {.UseShellExecute = False})
    End Sub

End Class
