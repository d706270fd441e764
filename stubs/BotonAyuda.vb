' Plain stand-in for the suite's web help button (BotonAyuda): it keeps the help address and
' opens nothing.
Namespace Global.BotonAyuda
    Public Class BotonAyuda
        Inherits Button

        Public Property WebAyuda As String
    End Class
End Namespace
