' Checks that loading a window built without arguments shows three supplier buttons and sets
' TaxType to EMPLOY_ivaOk.
Imports Precios

Public Class ArranqueTests
    <Test> Public Sub ElArranqueLeeLosDatosYMuestraUnBotonPorProveedor()
        Dim formulario As New frm_Precios()
        Llamar(formulario, "OnFormLoad", Nothing, EventArgs.Empty)
        Assert.AreEqual(3, formulario.panelProveedores.Controls.OfType(Of PanelTactil.ObjetoPanel).Count)
        Assert.AreEqual("EMPLOY_ivaOk", Campo(formulario, "TaxType"))
    End Sub
End Class
