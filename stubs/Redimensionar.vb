' The suite's resizing helper (Utilidades.Redimensionar): it gives the size a form should take,
' rescales a form with its controls' bounds and fonts, and opens help files.
Imports System.Data.OleDb
Imports System.IO

Namespace Global.Utilidades
    Public Class Redimensionar
        Public Sub New(conexion As OleDbConnection, disco As String, procesador As String)
        End Sub

        Public Sub ObtenerDimensiones(ByRef ancho As Double, ByRef alto As Double)
            ancho = Screen.PrimaryScreen.WorkingArea.Width
            alto = Screen.PrimaryScreen.WorkingArea.Height
        End Sub

        Public Sub CambiarTamaño(formulario As Form, anchoAnt As Double, altoAnt As Double, anchoNuevo As Double, altoNuevo As Double, ajustar As Boolean)
            If anchoAnt <= 0 Or altoAnt <= 0 Then Exit Sub
            Dim factorX As Single = CSng(anchoNuevo / anchoAnt)
            Dim factorY As Single = CSng(altoNuevo / altoAnt)
            formulario.SuspendLayout()
            For Each control As Control In formulario.Controls
                control.Scale(New SizeF(factorX, factorY))
                EscalarFuentes(control, Math.Min(factorX, factorY))
            Next
            formulario.Width = CInt(anchoNuevo)
            formulario.Height = CInt(altoNuevo)
            formulario.ResumeLayout()
        End Sub

        ''' <summary>
        ''' A control whose font equals its parent's inherits it, so only the top control and those
        ''' with a font of their own are given the scaled font.
        ''' </summary>
        Private Sub EscalarFuentes(control As Control, factor As Single)
            If TypeOf control.Parent Is Form OrElse Not control.Font.Equals(control.Parent.Font) Then
                control.Font = New Font(control.Font.FontFamily, control.Font.Size * factor, control.Font.Style)
            End If
            For Each hijo As Control In control.Controls
                EscalarFuentes(hijo, factor)
            Next
        End Sub

        Public Sub ReducirResolucion(formulario As Form)
            CambiarTamaño(formulario, formulario.Width, formulario.Height, formulario.Width * 0.9, formulario.Height * 0.9, False)
        End Sub

        Public Sub AbrirAyuda(directorio As String, archivo As String)
            If File.Exists(archivo) Then Process.Start(archivo)
        End Sub
    End Class
End Namespace
