' Plain stand-in for the suite's voice device control (LocucionVoz): it keeps the settings the
' form gives it and speaks nothing.
Namespace Global.LocucionVoz
    Public Class LocucionVoz
        Inherits Control

        Public Property AudiosBotonAyuda As String
        Public Property AudiosNomPrograma As String
        Public Property AudiosTipoProgramaAyuda As String
        Public Property CambiarTextoBoton As Boolean
        Public Property IdAudio As Integer
    End Class
End Namespace
