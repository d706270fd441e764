' Plain stand-in for the suite's expiry notice (Avisos.frmModCaducado): a small form that names
' the program and says that its licence has run out.
Imports System.Data.OleDb

Namespace Global.Avisos
    Public Class frmModCaducado
        Inherits Form

        Public Sub New(conexion As OleDbConnection, disco As String, procesador As String, tamaño As Utilidades.Redimensionar, nombreAplicacion As String)
            Text = nombreAplicacion
            Controls.Add(New Label With {.Text = "Licencia caducada", .Dock = DockStyle.Fill})
        End Sub
    End Class
End Namespace
