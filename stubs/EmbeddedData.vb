' Stand-in for the suite's hidden strings and numbers. It decodes nothing: each number names an
' appSettings entry of the program's .config, and an unset entry gives "" or 0.
Imports System.Configuration

Namespace Global.EmbeddedData
    Public Class StringTable
        Public Shared Function GetString(numero As Integer) As String
            Dim valor As String = ConfigurationManager.AppSettings(CStr(numero))
            If valor Is Nothing Then Return ""
            Return valor
        End Function
    End Class

    Public Class ResourceReader
        Public Shared Function ReadInt(numero As Integer) As Integer
            Return CInt(Val(StringTable.GetString(numero)))
        End Function
    End Class
End Namespace
