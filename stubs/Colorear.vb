' The suite's colouring helper (Utilidades.Colorear): a short list of colour schemes, one of them
' current, applied to a form's controls by kind.
Imports System.Data.OleDb

Namespace Global.Utilidades
    Public Class Colorear
        ' Each scheme: back, panel, button, text box, focus, highlighted button.
        Private Shared ReadOnly Esquemas As Color()() = {
            New Color() {Color.FromArgb(68, 69, 69), Color.FromArgb(79, 80, 80), Color.FromArgb(190, 190, 225), Color.White, Color.LightYellow, Color.FromArgb(120, 160, 220)},
            New Color() {Color.FromArgb(30, 60, 90), Color.FromArgb(50, 90, 130), Color.FromArgb(180, 210, 240), Color.White, Color.LightCyan, Color.FromArgb(240, 180, 80)},
            New Color() {Color.FromArgb(40, 80, 40), Color.FromArgb(70, 110, 70), Color.FromArgb(200, 230, 190), Color.Ivory, Color.PaleGreen, Color.FromArgb(230, 120, 90)}}

        Private _indice As Integer

        Public Sub New(conexion As OleDbConnection, disco As String, procesador As String, clave As String)
        End Sub

        Public Sub AumentarIndicecol()
            _indice = (_indice + 1) Mod Esquemas.Length
        End Sub

        Public Sub ColorearFormulario(formulario As Form)
            formulario.BackColor = Esquemas(_indice)(0)
            For Each control As Control In formulario.Controls
                ColorearControl(control)
            Next
        End Sub

        Private Sub ColorearControl(control As Control)
            If TypeOf control Is Button Then
                control.BackColor = ObtenercolorFondoBoton()
            ElseIf TypeOf control Is TextBox Then
                control.BackColor = ObtenercolorTextBox()
            ElseIf TypeOf control Is Panel Or TypeOf control Is GroupBox Then
                control.BackColor = Esquemas(_indice)(1)
            End If
            For Each hijo As Control In control.Controls
                ColorearControl(hijo)
            Next
        End Sub

        Public Function ObtenercolorFondoBoton() As Color
            Return Esquemas(_indice)(2)
        End Function

        Public Function ObtenercolorTextBox() As Color
            Return Esquemas(_indice)(3)
        End Function

        Public Function ObtenerColor_Foco() As Color
            Return Esquemas(_indice)(4)
        End Function

        Public Function ObtenercolorZoom4() As Color
            Return Esquemas(_indice)(5)
        End Function
    End Class
End Namespace
