Imports Precios

Public Class PreciosTests
    Private Function Preparado(coste As String, precio As String, margen As String) As frm_Precios
        Dim formulario As frm_Precios = Abrir("EMPLOY_ivaOk")
        Llamar(formulario, "OnFormLoad2", Nothing, EventArgs.Empty)
        formulario.txtCoste.Text = coste
        formulario.txtPrecio.Text = precio
        formulario.txtMargen.Text = margen
        Return formulario
    End Function

    <Test> Public Sub ElAumentoDeProductosSinRedondeoCambiaTodosLosArticulos()
        Dim formulario As frm_Precios = Preparado("10", "20", "10")
        formulario.optSinRedondeo.Checked = True
        formulario.Ejecutar_aumento()
        Assert.AreEqual(0.3, CDbl(Leer("SELECT ncostesiniva FROM articulos WHERE plu = 1")), 0.0001)
        Assert.AreEqual(0.55, CDbl(Leer("SELECT nventasiniva FROM articulos WHERE plu = 1")), 0.0001)
        Assert.AreEqual(55, CDbl(Leer("SELECT nmargen FROM articulos WHERE plu = 1")), 0.0001)
        Assert.AreEqual(0.36, CDbl(Leer("SELECT ncostesiniva FROM articulos WHERE plu = 4")), 0.0001)
    End Sub

    <Test> Public Sub ElAumentoRedondeadoDeUnProveedorSoloCambiaSusArticulos()
        Dim formulario As frm_Precios = Preparado("", "15", "7")
        formulario.optConRedondeo.Checked = True
        formulario.optXProv.Checked = True
        formulario.lblProv.Tag = "2"
        formulario.Ejecutar_aumento()
        Assert.AreEqual(0.8, CDbl(Leer("SELECT ncostesiniva FROM articulos WHERE plu = 3")), 0.0001)
        Assert.AreEqual(1.12, CDbl(Leer("SELECT nventasiniva FROM articulos WHERE plu = 3")), 0.0001)
        Assert.AreEqual(33, CDbl(Leer("SELECT nmargen FROM articulos WHERE plu = 3")), 0.0001)
        Assert.AreEqual(0.25, CDbl(Leer("SELECT ncostesiniva FROM articulos WHERE plu = 1")), 0.0001)
    End Sub

    <Test> Public Sub ElCambioDeServiciosNoTocaElMargenNiFiltraPorProveedor()
        Dim formulario As frm_Precios = Preparado("50", "10", "10")
        Llamar(formulario, "ShowServiceMode", Nothing, EventArgs.Empty)
        formulario.optXProv.Checked = True
        formulario.lblProv.Tag = "2"
        formulario.Ejecutar_aumento()
        Assert.AreEqual(0.28, CDbl(Leer("SELECT ncostesiniva FROM articulos WHERE plu = 1")), 0.0001)
        Assert.AreEqual(50, CDbl(Leer("SELECT nmargen FROM articulos WHERE plu = 1")), 0.0001)
    End Sub

    <Test> Public Sub ElegirUnProveedorEnElPanelYVolverATodos()
        Dim formulario As frm_Precios = Preparado("", "", "")
        formulario.optXProv.Checked = True
        Dim boton = formulario.panelProveedores.Controls.OfType(Of PanelTactil.ObjetoPanel).First()
        Llamar(boton, "OnClick", EventArgs.Empty)
        Assert.AreEqual("1", formulario.lblProv.Tag)
        Assert.AreEqual("Bebidas Norte", formulario.lblProv.Text)
        Llamar(formulario, "ResetSupplierSelection", Nothing, EventArgs.Empty)
        Assert.AreEqual("", formulario.lblProv.Tag)
        Assert.IsTrue(formulario.optTodosProv.Checked)
    End Sub
End Class
