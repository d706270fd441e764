' The suite's small helpers (Utilidades): form translation from the main database, the key
' filter of numeric boxes, numeric settings, and the price-mode constants.
Imports System.Configuration
Imports System.Data.Common
Imports System.Data.OleDb

Namespace Global.Utilidades
    Public Module Constantes
        Public Const Ventas_Sel As String = "PVP"
        Public Const Coste_Sel As String = "PVO"
    End Module

    Public Class Idiomas
        Public Sub TraducirFormulario(conexion As OleDbConnection, formulario As Form)
            Using comando As DbCommand = conexion.CreateCommand()
                comando.CommandText = "SELECT CONTROL, TEXTO FROM TRADUCCIONES WHERE FORMULARIO = @formulario"
                Dim parametro As DbParameter = comando.CreateParameter()
                parametro.ParameterName = "@formulario"
                parametro.Value = formulario.Name
                comando.Parameters.Add(parametro)
                Using lector As DbDataReader = comando.ExecuteReader()
                    While lector.Read()
                        For Each control As Control In formulario.Controls.Find(CStr(lector("CONTROL")), True)
                            control.Text = CStr(lector("TEXTO"))
                        Next
                    End While
                End Using
            End Using
        End Sub
    End Class

    Public Class Comprobaciones
        Public Function textoNumerico(tecla As Char, sender As Object, decimales As Boolean) As Char
            Dim separador As String = Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator
            If Char.IsDigit(tecla) Or Char.IsControl(tecla) Then Return tecla
            If decimales And CStr(tecla) = separador And Not CStr(sender.Text).Contains(separador) Then Return tecla
            Return Chr(0)
        End Function
    End Class

    Public Class Configuracion
        Public Shared Function LeerConfiguracion(clave As String) As Integer
            Return CInt(Val(ConfigurationManager.AppSettings(clave)))
        End Function
    End Class
End Namespace
