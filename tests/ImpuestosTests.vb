' Tests the tax mode of the price window, each time on a fresh copy of the database. One test
' switches to tax mode and reads the grid with the rate in column 0 and its total in column 1. The
' other picks a row, changes its rate and checks the rate table and both invoice line tables.
Imports Precios

Public Class ImpuestosTests
    ''' <summary>
    ''' Both cases copy the same database file under a different edition name, so the different
    ''' totals come only from that name.
    ''' </summary>
    <TestCase("EMPLOY_ivaOk", 0.4, 2.5, 9.45)>
    <TestCase("EMPLOY_trpOK", 2, 20, 37)>
    Public Sub LaRejillaSumaLasVentasDeCadaImpuesto(edicion As String, de4 As Double, de10 As Double, de21 As Double)
        Dim formulario As frm_Precios = Abrir(edicion)
        Llamar(formulario, "OnFormLoad", Nothing, EventArgs.Empty)
        Llamar(formulario, "ShowTaxMode", Nothing, EventArgs.Empty)
        ' The rates are the dictionary keys, so a rate that appeared twice in the grid would make
        ' ToDictionary throw.
        Dim totales = formulario.gridImpuestos.Rows.Cast(Of DataGridViewRow).ToDictionary(Function(f) CDbl(f.Cells(0).Value), Function(f) CDbl(f.Cells(1).Value))
        Assert.AreEqual({de4, de10, de21}, {totales(4), totales(10), totales(21)}.Select(Function(v) Math.Round(v, 2)).ToArray())
    End Sub

    <Test> Public Sub ElCambioDeTipoPasaATodasLasTablasYUnTipoConComaSeRechaza()
        Dim formulario As frm_Precios = Abrir("EMPLOY_ivaOk")
        Llamar(formulario, "OnFormLoad", Nothing, EventArgs.Empty)
        Llamar(formulario, "ShowTaxMode", Nothing, EventArgs.Empty)
        ' Column 0 of row 2 holds rate 21, and the click copies it into txtOrigen.
        Llamar(formulario, "TaxGridCellClick", Nothing, New DataGridViewCellEventArgs(0, 2))
        Assert.AreEqual("21", formulario.txtOrigen.Text)
        Using avisos As New Respuesta(DialogResult.OK)
            ' The change must show exactly one message, which Respuesta answers with OK.
            formulario.CambiaImpuestos(formulario.txtOrigen.Text, "22")
            Assert.AreEqual(1, avisos.Vistas.Count)
        End Using
        Assert.AreEqual(1L, Leer("SELECT COUNT(*) FROM TIposIva WHERE Porc_Iva = 22"))
        Assert.AreEqual(1L, Leer("SELECT COUNT(*) FROM FacturaLinea WHERE Porc_Iva = 22"))
        Assert.AreEqual(1L, Leer("SELECT COUNT(*) FROM FacturaticketLinea WHERE Porc_Iva = 22"))
        Using avisos As New Respuesta(DialogResult.OK)
            ' A rate written with a comma must leave the single row at 10 in place.
            formulario.CambiaImpuestos("10", "21,5")
        End Using
        Assert.AreEqual(1L, Leer("SELECT COUNT(*) FROM TIposIva WHERE Porc_Iva = 10"))
    End Sub
End Class
