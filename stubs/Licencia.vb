' Stand-in for the suite's licence check (Utilidades.Utilidades1). The licence server can't be
' had here, so it always refuses: the licence type is 0 and the dates have run out.
Namespace Global.Utilidades
    Public Class Utilidades1
        Public Sub New(baseDatos As ConexionBD, disco As String, procesador As String, edicion As String, ruta As String)
        End Sub

        Public Function ObtenerTipoLic() As Integer
            Return 0
        End Function

        Public Function ComprobarFechas(tipo As Integer) As Boolean
            Return True
        End Function
    End Class
End Namespace
