' Tests two data loaders of the window. CargarDatosMigracion must take the generation date only
' when NumeroRegeneracion holds a generation or regeneration marker. CargarDatosIniciales reads
' settings from TTIP, TDEC and TAUT, with fallback values when they are empty.
Imports Precios

Public Class ReglasTests
    <TestCase("NULL", "")>
    <TestCase("''", "")>
    <TestCase("'GENERACION'", "2026-12-01")>
    <TestCase("'REGENERACION'", "2026-12-01")>
    <TestCase("'OTRA'", "")>
    Public Sub LaMigracionTomaLaFechaSoloConUnaMarcaDeGeneracion(numero As String, fecha As String)
        Dim formulario As frm_Precios = Abrir("EMPLOY_ivaOk")
        ' The marker is written into every row. NULL, an empty string and an unknown marker must
        ' all leave _generationDate empty.
        Leer("UPDATE GeneracionesIncrementales SET NumeroRegeneracion = " & numero)
        formulario.CargarDatosMigracion()
        Assert.AreEqual(fecha, Campo(formulario, "_generationDate"))
    End Sub

    <Test> Public Sub LosDatosInicialesTomanSusValoresYSusRespaldos()
        Dim formulario As frm_Precios = Abrir("EMPLOY_ivaOk")
        Leer("UPDATE TDEC SET SNAC = 'USD'")
        formulario.CargarDatosIniciales()
        ' The three fields are an Integer, a String and a Long, which is why 5L is used.
        Assert.AreEqual({1, "USD", 5L}, {Campo(formulario, "_defaultValuesMode"), Campo(formulario, "_currencyCode"), Campo(formulario, "_longSetting")})
        Leer("UPDATE TTIP SET TDEF = NULL; UPDATE TDEC SET SNAC = NULL; DELETE FROM TAUT")
        formulario.CargarDatosIniciales()
        ' With TDEF and SNAC null and TAUT empty, the mode falls to 0 and the currency to EUR,
        ' while the long setting still reads 5.
        Assert.AreEqual({0, "EUR", 5L}, {Campo(formulario, "_defaultValuesMode"), Campo(formulario, "_currencyCode"), Campo(formulario, "_longSetting")})
    End Sub
End Class
