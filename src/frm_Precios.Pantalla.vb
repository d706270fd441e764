' Runs a price-update screen. On load it creates the database wrapper, reads stored defaults and
' builds one touch button per supplier row. It then switches to product mode and hides services
' for certain licence types. The three mode buttons set _priceMode to Ventas_Sel or Coste_Sel, or show
' the tax grid, and each one recolours the buttons and sets the voice audio id. Choosing a
' supplier stores its code in lblProv.Tag and its name in lblProv.Text. Accepting checks the
' licence type first, then asks for two confirmations before calling Ejecutar_aumento.
Imports LocucionVoz
Imports ConfRegional
Imports Utilidades
Imports PanelTactil
Partial Public Class frm_Precios
    Inherits System.Windows.Forms.Form

    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Database has to exist before PantallaInicial, because all three loaders it calls run
        ' their queries through it.
        Database = New ConexionBD(OleConnection)
        Call PantallaInicial()
        '<<Si la licencia no es de hostelería deshabilito los servicios
        Call ShowProductMode(cmdProductos, e)
        ' Matches the licence type by exact text or by substring. Contains is case-sensitive, so
        ' "Mini Market" and "MINI MARKET" need separate checks. Any match hides Frame4 and the
        ' services button, which leaves only the product and tax modes.
        If TaxType = "PDV_BOOM_ALBARANES" Or TaxType.Contains("Mini Market") Or TaxType.Contains("MINI_MARKET_ALBARANES") Or TaxType.Contains("MINI_MARKET_BASIC") Or TaxType.Contains("MINI_MARKET") Or TaxType.Contains("MINI MARKET") Or TaxType = "SALÓN DE PELUQUERÍA" Or TaxType.Contains("PDV Sin Registro") Then
            Frame4.Visible = False
            cmdServicios.Visible = False
        End If
    End Sub
    '<<inicializamos las variables comunes de la pantalla
    Public Sub PantallaInicial()
        ' Migration data loads first, then the stored defaults, then the supplier buttons.
        Call CargarDatosMigracion()
        Call CargarDatosIniciales()
        Call LoadSupplierPanels()
    End Sub

    '<<carga de datos iniciales
    Public Sub CargarDatosIniciales()
        Dim oDatareader As System.Data.DataTableReader

        '<<controlamos si activamos o no los valores X defecto
        oDatareader = Database.ConsultaBD_DataTableReader("SELECT TDEF FROM TTIP WHERE NTIP = 1")
        ' A null TDEF becomes 0. If no row is returned, _defaultValuesMode keeps whatever value it
        ' already had.
        If oDatareader.Read Then _defaultValuesMode = IIf(IsDBNull(oDatareader("TDEF")), 0, oDatareader("TDEF"))
        oDatareader = Database.ConsultaBD_DataTableReader("SELECT TNAC, SNAC  FROM TDEC  WHERE NDEC = 2")
        If oDatareader.Read Then
            _isReady = oDatareader("TNAC")
            ' A null SNAC falls back to "EUR".
            _currencyCode = IIf(IsDBNull(oDatareader("SNAC")), "EUR", oDatareader("SNAC"))
        End If

        ' Single quotes in the key are doubled so the key stays inside the SQL literal. For
        ' example, AB'C becomes 'AB''C'.
        oDatareader = Database.ConsultaBD_DataTableReader("SELECT LORD FROM TAUT WHERE CAUT = '" & Replace(_configKey, "'", "''") & "'")
        ' If no matching row exists, _longSetting is left unchanged.
        If oDatareader.Read Then _longSetting = oDatareader("LORD")
    End Sub

    Private Sub OnHelpClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_Ayuda.Click
        Dim Dir As String = ""
        ' Only the MINI_MARKET_ALBARANES licence passes a directory to the help call.
        If TaxType = "MINI_MARKET_ALBARANES" Then Dir = "\WEB2016/WEB661"
        ' The help file name comes from the title: spaces are removed and the text is lower-cased.
        ' For example, "Cambio Precios" opens ayuda\cambioprecios.chm under the startup path.
        _resizer.AbrirAyuda(Dir, Application.StartupPath & "\ayuda\" & LCase(Replace(lblTitulo.Text, " ", "")) & ".chm")
    End Sub
    Private Sub OpenRegionalSettings(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bandera.Click
        Dim frmregional As ConfRegional.frm_Principal
        ' Show is modeless, so this price screen stays usable while the regional settings form is
        ' open.
        frmregional = New ConfRegional.frm_Principal(OleConnection, LicenseKey, ProductCode, _resizer, AppName)
        frmregional.Show()
    End Sub
    ''' <summary>
    ''' Highlights the cost, margin or price box that has focus. ApplyTextBoxColor restores the
    ''' normal colour when focus leaves.
    ''' </summary>
    Private Sub ApplyFocusColor(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoste.GotFocus, txtMargen.GotFocus, txtPrecio.GotFocus
        sender.BackColor = _colorizer.ObtenerColor_Foco
    End Sub
    Private Sub ApplyTextBoxColor(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoste.LostFocus, txtMargen.LostFocus, txtPrecio.LostFocus
        sender.BackColor = _colorizer.ObtenercolorTextBox
    End Sub
    Private Sub OnAmountTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoste.TextChanged, txtMargen.TextChanged, txtPrecio.TextChanged

    End Sub

    Private Sub OnStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub OnLayoutChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub ShowProductMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdProductos.Click
        group_frImpuestos.Visible = False
        Group_frProveedores.Visible = False
        frCoste.Visible = False
        Panel3.Visible = False
        ' OnAcceptClick tests for Ventas_Sel to take the product branch.
        _priceMode = Ventas_Sel
        cmdServicios.BackColor = _colorizer.ObtenercolorFondoBoton
        cmdImpuesto.BackColor = _colorizer.ObtenercolorFondoBoton
        cmdProductos.BackColor = _colorizer.ObtenercolorZoom4
        lblSeleccion.Text = cmdProductos.Text
        ' Product mode always resets the filter to all suppliers. Service mode does not reset it.
        optTodosProv.Checked = True
        optXProv.Checked = False
        LocucionVoz1.IdAudio = 0
    End Sub

    Private Sub ShowServiceMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdServicios.Click
        group_frImpuestos.Visible = False
        Group_frProveedores.Visible = False
        frCoste.Visible = False
        Panel3.Visible = False
        _priceMode = Coste_Sel
        cmdServicios.BackColor = _colorizer.ObtenercolorZoom4
        cmdImpuesto.BackColor = _colorizer.ObtenercolorFondoBoton
        cmdProductos.BackColor = _colorizer.ObtenercolorFondoBoton
        lblSeleccion.Text = cmdServicios.Text
        LocucionVoz1.IdAudio = 2
    End Sub

    Private Sub ShowTaxMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdImpuesto.Click
        ' Places the tax group over Group_Panel1, so the tax grid occupies the same area as the
        ' other panels.
        group_frImpuestos.Location = Group_Panel1.Location

        Group_frProveedores.Visible = False
        ' The grid is reloaded on every click and made visible only after it has loaded.
        ' _priceMode is not changed here, so it keeps the last product or service value.
        Call LoadTaxGrid()
        group_frImpuestos.Visible = True
        cmdServicios.BackColor = _colorizer.ObtenercolorFondoBoton
        cmdImpuesto.BackColor = _colorizer.ObtenercolorZoom4
        cmdProductos.BackColor = _colorizer.ObtenercolorFondoBoton
        lblSeleccion.Text = cmdImpuesto.Text
        LocucionVoz1.IdAudio = 3
    End Sub
    Private Sub OnAllSuppliersChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles optTodosProv.CheckedChanged
        ' Only the label is hidden; lblProv.Tag keeps any previously chosen supplier code.
        If optTodosProv.Checked = True Then lblProv.Visible = False
    End Sub

    Private Sub OnSingleSupplierChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles optXProv.CheckedChanged
        If optXProv.Checked = True Then
            ' Places the supplier buttons over Group_Panel1 whenever a single-supplier filter is
            ' chosen.
            Group_frProveedores.Top = Group_Panel1.Top
            Group_frProveedores.Left = Group_Panel1.Left
            Group_frProveedores.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Clears the chosen supplier and checks "all suppliers". That check fires
    ''' OnAllSuppliersChecked, which hides the label.
    ''' </summary>
    Private Sub ResetSupplierSelection(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Group_frProveedores.Visible = False
        lblProv.Tag = ""
        lblProv.Text = ""
        optTodosProv.Checked = True
    End Sub


    '<<Mostrar el listado de proveedores 
    Private Sub LoadSupplierPanels()
        Dim iPosicion As Integer
        Dim LLista As New List(Of Object)
        Dim oDatareader As System.Data.DataTableReader

        ' Builds one panel per TEMP row, in CPRO order.
        oDatareader = Database.ConsultaBD_DataTableReader("SELECT  * FROM TEMP ORDER BY CPRO")
        iPosicion = 0
        Do While oDatareader.Read()
            objpanel_Prov = New ObjetoPanel()
            objpanel_Prov.VisibleLabel = True
            ' A CCOL value longer than 7 characters is read as an ARGB integer with alpha forced
            ' to 255. Shorter values take a colour from the position in the list.
            If oDatareader("CCOL").ToString.Length > 7 Then
                objpanel_Prov.ColorBoton = Color.FromArgb(255, Color.FromArgb(oDatareader("CCOL")))
            Else
                ' Wraps the position to the range 0–23. Positions 0 to 3 take the back colours of
                ' fr_Zoom4 down to fr_Zoom1.
                objpanel_Prov.ColorBoton = GetZoomColor(iPosicion Mod 24)
            End If
            objpanel_Prov.AlineacionTextoLabel = ContentAlignment.MiddleCenter
            objpanel_Prov.ColorLetraLabel = lblTitulo.ForeColor
            objpanel_Prov.ModoTamañoImagenPictureBox = PictureBoxSizeMode.StretchImage
            objpanel_Prov.FuenteTextoBoton = New System.Drawing.Font("Arial", 9, FontStyle.Regular)
            objpanel_Prov.TextoBoton = oDatareader("NPRO")
            objpanel_Prov.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
            ' OnSupplierClicked later copies Code of this object into lblProv.Tag and
            ' Name into lblProv.Text.
            Dim proveedor As New SupplierInfo(oDatareader("CPRO").ToString, oDatareader("NPRO").ToString, oDatareader("DESPRO").ToString, oDatareader("FOTOART").ToString, oDatareader("RUTAFTO").ToString)
            objpanel_Prov.Valor = proveedor
            AddHandler objpanel_Prov.ClickBoton, AddressOf OnSupplierClicked
            LLista.Add(objpanel_Prov)
            iPosicion += 1
        Loop
        '<<Creamos los botones dinamicos
        panelProveedores.MostrarLista(LLista)
    End Sub
    Private Function GetZoomColor(ByVal ValorBoton As Object) As Color
        Dim valor As Color
        Select Case ValorBoton
            Case 0
                valor = fr_Zoom4.BackColor
            Case 1
                valor = fr_Zoom3.BackColor
            Case 2
                valor = fr_Zoom2.BackColor
            Case 3
                valor = fr_Zoom1.BackColor
            Case Else
        End Select
        Return valor
    End Function
    Private Sub OnSupplierClicked(ByVal sender As Object, ByVal objpanel As PanelTactil.ObjetoPanel) Handles objpanel_Prov.ClickBoton
        ' A DBNull value clears the selection, so no supplier code remains in Tag.
        If objpanel.Valor Is DBNull.Value Then
            lblProv.Tag = ""
            lblProv.Text = ""
        Else
            Dim proveedor As SupplierInfo = objpanel.Valor
            lblProv.Tag = proveedor.Code
            lblProv.Text = proveedor.Name
            lblProv.Visible = True
        End If
        ' The supplier group closes after any click, whether or not a supplier was set.
        Group_frProveedores.Visible = False
    End Sub
    '<<ABRIMOS El programa de ampliacion de licencia
    Private Sub OnAcceptClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        Dim oUtil As New Utilidades1(Database, LicenseKey, ProductCode, TaxType, Application.StartupPath)
        ' Licence type 1 shows the expiry dialog, clears _instance and closes the form, returning
        ' before any price is changed.
        If oUtil.ObtenerTipoLic = 1 Then
            Dim frmCad As New Avisos.frmModCaducado(OleConnection, LicenseKey, ProductCode, _resizer, AppName)
            frmCad.ShowDialog()
            _instance = Nothing
            Me.Close()
            Exit Sub
        End If
        ' Ventas_Sel and Coste_Sel go through the same two prompts. Any other value of _priceMode does
        ' nothing.
        If _priceMode = Ventas_Sel Then
            If MsgBox("¿Está seguro? ", vbYesNo + vbDefaultButton1, "Precios") = vbYes Then
                If MsgBox("¿Desea codificar los grupos de productos por código?", vbYesNo + vbDefaultButton1, "Precios") = vbYes Then
                    ' Ejecutar_aumento runs only when both prompts are answered Yes.
                    Call Ejecutar_aumento()
                End If
            End If
        ElseIf _priceMode = Coste_Sel Then
            If MsgBox("¿Está seguro? ", vbYesNo + vbDefaultButton1, "Precios") = vbYes Then
                If MsgBox("¿Desea codificar los grupos de productos por código?", vbYesNo + vbDefaultButton1, "Precios") = vbYes Then
                    Call Ejecutar_aumento()
                End If
            End If
        End If
    End Sub
End Class
