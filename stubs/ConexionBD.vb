' The suite's database helper (Utilidades.ConexionBD): it opens the main database named by the
' settings and runs queries and updates through an OleDbConnection.
Imports System.Data.Common
Imports System.Data.OleDb

Namespace Global.Utilidades
    Public Class ConexionBD
        Public _conexion As OleDbConnection

        Public Sub New(conexion As OleDbConnection)
            _conexion = conexion
        End Sub

        Public Shared Function AbrirConexion() As ConexionBD
            Dim conexion As New OleDbConnection(EmbeddedData.StringTable.GetString(369))
            conexion.Open()
            Return New ConexionBD(conexion)
        End Function

        Public Function ConsultaBD_DataTableReader(sql As String) As DataTableReader
            Dim tabla As New DataTable()
            Using comando As DbCommand = _conexion.CreateCommand()
                comando.CommandText = sql
                Using lector As DbDataReader = comando.ExecuteReader()
                    tabla.Load(lector)
                End Using
            End Using
            Return tabla.CreateDataReader()
        End Function

        Public Function GrabacionBD(sql As String) As Integer
            Using comando As DbCommand = _conexion.CreateCommand()
                comando.CommandText = sql
                Return comando.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' Updates one row of the table that tabla names (2 = articulos). Each fragment in campos
        ''' begins with a comma, so SET opens with the key column of the condition set to itself.
        ''' </summary>
        Public Function Update_BD_Local(descripcion As String, campos As String, fechaGeneracion As String, cargaMigracion As Boolean, condicion As String,
                                        historico As Boolean, campoHistorico As String, valorHistorico As String, textoHistorico As String, tabla As Integer) As Integer
            Dim nombreTabla As String = ""
            If tabla = 2 Then nombreTabla = "articulos"
            Dim clave As String = Split(condicion, "=")(0)
            Return GrabacionBD("UPDATE " & nombreTabla & " SET " & clave & "=" & clave & campos & " WHERE " & condicion)
        End Function
    End Class
End Namespace
