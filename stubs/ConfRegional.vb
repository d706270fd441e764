' Plain stand-in for the suite's regional settings program (ConfRegional.frm_Principal), which
' can't be had here: an empty form opened beside the price window.
Imports System.Data.OleDb

Namespace Global.ConfRegional
    Public Class frm_Principal
        Inherits Form

        Public Sub New(conexion As OleDbConnection, disco As String, procesador As String, tamaño As Utilidades.Redimensionar, nombreAplicacion As String)
            Text = nombreAplicacion
        End Sub
    End Class
End Namespace
