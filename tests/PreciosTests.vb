' Tests the price increase, each time on a fresh database. Each test loads the window, fills the
' cost, price and margin boxes, picks options and runs Ejecutar_aumento, then reads the articulos
' rows back. The cases cover every article without rounding, one supplier with rounding, service
' mode, and choosing and clearing a supplier in the touch panel.
Imports Precios

Public Class PreciosTests
    ''' <summary>
    ''' The values are given as text, as typed. An empty string stands for an empty box.
    ''' </summary>
    Private Function Preparado(coste As String, precio As String, margen As String) As frm_Precios
        Dim formulario As frm_Precios = Abrir("EMPLOY_ivaOk")
        Llamar(formulario, "OnFormLoad", Nothing, EventArgs.Empty)
        formulario.txtCoste.Text = coste
        formulario.txtPrecio.Text = precio
        formulario.txtMargen.Text = margen
        Return formulario
    End Function

    ''' <summary>
    ''' Plu 1 starts at cost 0.25 and margin 50, as the other tests show. Rises of 10 and 30 percent
    ''' give 0.275 and 65, kept unrounded.
    ''' </summary>
    <Test, SetCulture("es-ES")> Public Sub ElAumentoDeProductosSinRedondeoCambiaTodosLosArticulos()
        Dim formulario As frm_Precios = Preparado("10", "20", "30")
        formulario.optSinRedondeo.Checked = True
        formulario.Ejecutar_aumento()
        Assert.AreEqual(0.275, CDbl(Leer("SELECT ncostesiniva FROM articulos WHERE plu = 1")), 0.0001)
        Assert.AreEqual(0.6, CDbl(Leer("SELECT nventasiniva FROM articulos WHERE plu = 1")), 0.0001)
        Assert.AreEqual(65, CDbl(Leer("SELECT nmargen FROM articulos WHERE plu = 1")), 0.0001)
        Assert.AreEqual(0.33, CDbl(Leer("SELECT ncostesiniva FROM articulos WHERE plu = 4")), 0.0001)
    End Sub

    <Test, SetCulture("es-ES")> Public Sub ElAumentoRedondeadoDeUnProveedorSoloCambiaSusArticulos()
        Dim formulario As frm_Precios = Preparado("", "15", "7")
        formulario.optConRedondeo.Checked = True
        formulario.optXProv.Checked = True
        ' The supplier code is set straight on the label's Tag instead of through the panel.
        formulario.lblProv.Tag = "2"
        formulario.Ejecutar_aumento()
        Assert.AreEqual(0.7, CDbl(Leer("SELECT ncostesiniva FROM articulos WHERE plu = 3")), 0.0001)
        Assert.AreEqual(1.21, CDbl(Leer("SELECT nventasiniva FROM articulos WHERE plu = 3")), 0.0001)
        Assert.AreEqual(35, CDbl(Leer("SELECT nmargen FROM articulos WHERE plu = 3")), 0.0001)
        ' Plu 1 belongs to another supplier and keeps its starting cost of 0.25.
        Assert.AreEqual(0.25, CDbl(Leer("SELECT ncostesiniva FROM articulos WHERE plu = 1")), 0.0001)
    End Sub

    <Test> Public Sub ElCambioDeServiciosNoTocaElMargenNiFiltraPorProveedor()
        Dim formulario As frm_Precios = Preparado("40", "10", "10")
        Llamar(formulario, "ShowServiceMode", Nothing, EventArgs.Empty)
        formulario.optXProv.Checked = True
        formulario.lblProv.Tag = "2"
        formulario.Ejecutar_aumento()
        ' In service mode plu 1 changes although supplier 2 is chosen: 0.25 × 1.40 = 0.35. Its
        ' margin stays at 50 despite the 10 in the box.
        Assert.AreEqual(0.35, CDbl(Leer("SELECT ncostesiniva FROM articulos WHERE plu = 1")), 0.0001)
        Assert.AreEqual(50, CDbl(Leer("SELECT nmargen FROM articulos WHERE plu = 1")), 0.0001)
    End Sub

    <Test> Public Sub ElegirUnProveedorEnElPanelYVolverATodos()
        Dim formulario As frm_Precios = Preparado("", "", "")
        formulario.optXProv.Checked = True
        Dim boton = formulario.panelProveedores.Controls.OfType(Of PanelTactil.ObjetoPanel).First()
        ' OnClick is Control's protected method, so calling it raises Click as a press would, and
        ' ObjetoPanel turns that into ClickBoton.
        Llamar(boton, "OnClick", EventArgs.Empty)
        Assert.AreEqual("1", formulario.lblProv.Tag)
        Assert.AreEqual("Bebidas Norte", formulario.lblProv.Text)
        Llamar(formulario, "ResetSupplierSelection", Nothing, EventArgs.Empty)
        Assert.AreEqual("", formulario.lblProv.Tag)
        Assert.IsTrue(formulario.optTodosProv.Checked)
    End Sub
End Class
