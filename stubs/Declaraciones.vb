' The suite's shared declarations (Declarações) that frm_Precios reads: the setting keys for the
' migration and regeneration loads, the query on the generations table and its marker texts.
Namespace Global.Declarações
    Public Class Variables
        Public Const COM_CargaMigracion As String = "COM_CargaMigracion"
        Public Const COM_CargaRegeneracion As String = "COM_CargaRegeneracion"
    End Class

    Public Module Generaciones
        Public Const consultaGeneracionesIncrementales As String = "SELECT NumeroRegeneracion, FechaGeneracion FROM GeneracionesIncrementales ORDER BY FechaGeneracion DESC"
        Public Const CadenaGeneracion As String = "GENERACION"
        Public Const CadenaRegeneracion As String = "REGENERACION"
    End Module
End Namespace
