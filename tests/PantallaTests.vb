' Tests the screen behaviour of the price window: the key filter of its numeric boxes, captions
' translated while the window is built, the colour cycle of Zoom2, rescaling by Zoom1 and by
' resizing, and closing when the licence is refused.
Imports Precios

Public Class PantallaTests
    ''' <summary>
    ''' A rejected key comes back as character 0. The test expects the amount handler to accept a
    ''' point and the plain numeric handler to refuse it.
    ''' </summary>
    <TestCase("7"c, True, "7"c)>
    <TestCase("a"c, True, ChrW(0))>
    <TestCase("."c, True, "."c)>
    <TestCase("."c, False, ChrW(0))>
    Public Sub LasCasillasSoloAdmitenNumeros(tecla As Char, importe As Boolean, esperada As Char)
        Dim formulario As frm_Precios = Abrir("EMPLOY_ivaOk")
        Dim pulsacion As New KeyPressEventArgs(tecla)
        Llamar(formulario, If(importe, "OnAmountKeyPress", "OnNumericKeyPress"), If(importe, formulario.txtCoste, formulario.txtNuevo), pulsacion)
        Assert.AreEqual(esperada, pulsacion.KeyChar)
    End Sub

    <Test> Public Sub LaPantallaSeTraduceDesdeLaTablaDeTraducciones()
        Dim formulario As frm_Precios = Abrir("EMPLOY_ivaOk")
        ' Abrir only constructs the window, so these captions must already come from the
        ' TRADUCCIONES rows before any load.
        Assert.AreEqual("Cambio de precios", formulario.lblTitulo.Text)
        Assert.AreEqual("Aplicar", formulario.cmdAceptar.Text)
    End Sub

    <Test> Public Sub ElZoom2PasaAlSiguienteColorYVuelveAlPrimero()
        Dim formulario As frm_Precios = Abrir("EMPLOY_ivaOk")
        Dim colores As New List(Of Color)
        ' Four readings around three clicks. With three schemes the index goes 0, 1, 2 and back to
        ' 0, so readings 0 and 3 match.
        For vez As Integer = 0 To 3
            colores.Add(formulario.cmdAceptar.BackColor)
            Llamar(formulario, "OnZoom2Click", Nothing, EventArgs.Empty)
        Next
        Assert.AreNotEqual(colores(0), colores(1))
        Assert.AreEqual(colores(0), colores(3))
    End Sub

    <Test> Public Sub ElZoom1YElArrastreReescalanLaPantalla()
        Dim formulario As frm_Precios = Abrir("EMPLOY_ivaOk")
        formulario.Size = New Size(1000, 700)
        Dim ancho As Integer = formulario.cmdAceptar.Width
        Llamar(formulario, "OnZoom1Click", Nothing, EventArgs.Empty)
        Assert.AreEqual(900, formulario.Width)
        Assert.AreEqual(CInt(ancho * 0.9), formulario.cmdAceptar.Width, 1)
        ' The saved size is 900 x 630. Resizing to 1800 x 1260 doubles it, so the button ends at
        ' 0.9 × 2 = 1.8 times its first width.
        Llamar(formulario, "SaveFormSize", Nothing, EventArgs.Empty)
        formulario.Size = New Size(1800, 1260)
        Llamar(formulario, "OnFormResize", Nothing, EventArgs.Empty)
        Assert.AreEqual(1800, formulario.Width)
        Assert.AreEqual(CInt(ancho * 1.8), formulario.cmdAceptar.Width, 1)
    End Sub

    <Test> Public Sub SinLicenciaSeAvisaYSeCierraLaVentana()
        Dim formulario As frm_Precios = Abrir("EMPLOY_ivaOk")
        ' The licence check always refuses. The loop pumps messages for up to ten seconds while
        ' Respuesta closes the frmModCaducado notice and the window disposes itself.
        Using avisos As New Respuesta(DialogResult.OK)
            formulario.Show()
            Dim limite As Date = Now.AddSeconds(10)
            While Not formulario.IsDisposed And Now < limite
                Application.DoEvents()
            End While
            CollectionAssert.Contains(avisos.Vistas, "frmModCaducado")
        End Using
        Assert.IsTrue(formulario.IsDisposed)
    End Sub
End Class
