' Helpers of the tests: a fresh copy of the shipped main database under an edition's name, the
' price window opened on it as a host program opens it, private handlers called by name, and
' message boxes answered.
Imports System.IO
Imports System.Reflection
Imports Precios

Module Ayudas
    Public Conexion As Common.DbConnection

    Public Function Abrir(edicion As String) As frm_Precios
        Dim ruta As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & "_" & edicion & ".mdb")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Datos", "EMPLOY_ivaOk.mdb"), ruta)
        Conexion = Activator.CreateInstance(GetType(frm_Precios).Assembly.GetType("System.Data.OleDb.OleDbConnection"), "Data Source=" & ruta)
        Conexion.Open()
        Return New frm_Precios(Conexion, "D1", "P1", New Utilidades.Redimensionar(Conexion, "D1", "P1"), "Precios")
    End Function

    Public Function Leer(sql As String) As Object
        Using comando = Conexion.CreateCommand()
            comando.CommandText = sql
            Return comando.ExecuteScalar()
        End Using
    End Function

    Public Function Llamar(objeto As Object, nombre As String, ParamArray argumentos() As Object) As Object
        Return objeto.GetType().GetMethod(nombre, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(objeto, argumentos)
    End Function

    Public Function Campo(objeto As Object, nombre As String) As Object
        Return GetType(frm_Precios).GetField(nombre, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(objeto)
    End Function

    ''' <summary>Answers each modal window that opens while it runs, and counts them.</summary>
    Public Class Respuesta
        Implements IDisposable
        Public Vistas As New List(Of String)
        Private WithEvents _reloj As New Timer With {.Interval = 200, .Enabled = True}
        Private ReadOnly _resultado As DialogResult

        Public Sub New(resultado As DialogResult)
            _resultado = resultado
        End Sub

        Private Sub Responder(sender As Object, e As EventArgs) Handles _reloj.Tick
            For Each ventana As Form In Application.OpenForms.Cast(Of Form).ToList()
                If ventana.Modal Then
                    Vistas.Add(ventana.GetType().Name)
                    ventana.DialogResult = _resultado
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _reloj.Dispose()
        End Sub
    End Class
End Module
