' Applies percentage increases to article cost, sale price and margin, totals sales per tax code
' into a grid, and puts a licence check and a confirmation in front of a tax-code change.
' Ejecutar_aumento reads the percentages from the text boxes and reads the articles through the
' shared ConexionBD. It writes one update per article, keyed by plu, then clears the shared
' instance and closes the form. LoadTaxGrid seeds one zero row per tax code and adds the grouped
' sales amounts for the tax scheme named in TaxType. The Button3 handler checks the licence first,
' and only then validates the new code and calls CambiaImpuestos.
Imports Utilidades
Imports System.Data.OleDb
Imports Avisos
Imports ConfRegional
Partial Public Class frm_Precios
    Inherits System.Windows.Forms.Form

#Region "              --- Formulario ---"

#End Region

    ''' <summary>
    ''' Reads every selected article, computes its new values in memory and writes them back one
    ''' article at a time, so articles already written stay changed if a later one fails.
    ''' </summary>
    Public Sub Ejecutar_aumento()


        Dim cadUpdate As String
        Dim _precioCoste, _precio, _precioDec, _precioCosteDec As Double
        Dim _margen, _margenDec As Double
        Dim txt As String = ""

        ' An empty box counts as 0 percent, and each entry is divided by 100. An entry of 10
        ' becomes 0.10, so a stored value of 50 becomes 50 + 50 * 0.10 = 55. Text that is not
        ' numeric makes CDbl throw.
        _precioCoste = CDbl(IIf(txtCoste.Text = "", "0", txtCoste.Text))
        _precioCosteDec = _precioCoste / 100
        _precio = CDbl(IIf(txtPrecio.Text = "", "0", txtPrecio.Text))
        _precioDec = _precio / 100
        _margen = CDbl(IIf(txtMargen.Text = "", "0", txtMargen.Text))
        _margenDec = _margen / 100

        Dim cadConsulta As String
        Dim nprecio, nmargen, costeNuevo As Double
        Dim drd As DataTableReader

        ' If _priceMode matches neither constant, txt stays empty and is still passed as the
        ' first argument of every update.
        Select Case _priceMode
            Case Ventas_Sel
                txt = "con Precio Venta Sin Iva,"
            Case Coste_Sel
                txt = "con Precio Coste Sin Iva,"
        End Select

        cadConsulta = "Select plu, ptecostesiniva, ptevtasiniva, nmargen, '" & txt & "' as descripcion from articulos"
        ' The supplier filter applies only in sale-price mode with optXProv checked; in every
        ' other case all articles are read.
        If _priceMode = Ventas_Sel Then
            If optXProv.Checked Then
                cadConsulta = cadConsulta & " where proveedor = " & lblProv.Tag
            End If
        End If

        drd = Database.ConsultaBD_DataTableReader(cadConsulta)

        While drd.Read

            ' Without rounding, the raw Double results are written as they are.
            If optSinRedondeo.Checked Then
                costeNuevo = drd("ptecostesiniva") + (drd("ptecostesiniva") * _precioCosteDec)
                nprecio = drd("ptevtasiniva") + (drd("ptevtasiniva") * _precioDec)

                cadUpdate = ", ncostesiniva=" & costeNuevo.ToString(Globalization.CultureInfo.InvariantCulture) & " "
                cadUpdate = cadUpdate & ", nventasiniva=" & nprecio.ToString(Globalization.CultureInfo.InvariantCulture) & " "

                ' The margin is recalculated only in sale-price mode; in cost mode nmargen is left
                ' out of the update.
                If _priceMode = Ventas_Sel Then
                    nmargen = drd("nmargen") + (drd("nmargen") * _margenDec)
                    cadUpdate = cadUpdate & ", nmargen=" & nmargen.ToString(Globalization.CultureInfo.InvariantCulture) & " "
                End If

            Else
                'Convertir estos valores--------------------------------------
                costeNuevo = drd("ptecostesiniva") + (drd("ptecostesiniva") * _precioCosteDec)
                nprecio = drd("ptevtasiniva") + (drd("ptevtasiniva") * _precioDec)


                ' With rounding, cost and price keep two decimals and the margin keeps none.
                ' Math.Round uses banker's rounding by default, so a margin of 2.5 becomes 2 and
                ' 3.5 becomes 4.
                cadUpdate = ", ncostesiniva=" & Math.Round(costeNuevo, 2).ToString(Globalization.CultureInfo.InvariantCulture) & " "
                cadUpdate = cadUpdate & ", nventasiniva=" & Math.Round(nprecio, 2).ToString(Globalization.CultureInfo.InvariantCulture) & " "

                If _priceMode = Ventas_Sel Then
                    nmargen = drd("nmargen") + (drd("nmargen") * _margenDec)
                    cadUpdate = cadUpdate & ", nmargen=" & Math.Round(nmargen, 0).ToString(Globalization.CultureInfo.InvariantCulture) & " "
                End If

            End If


            ' One update per article row, matched by its plu; every fragment in cadUpdate begins
            ' with a comma.
            Database.Update_BD_Local(txt, cadUpdate, _generationDate, _loadEnabled, "plu=" & drd("plu"), False, "", "", "", 2)

        End While


        _instance = Nothing
        Me.Close()


    End Sub
    ''' <summary>
    ''' Rebuilds the tax totals from scratch on each call, so repeated calls do not double the
    ''' amounts.
    ''' </summary>
    Private Sub LoadTaxGrid()
        gridImpuestos.Rows.Clear()
        ' Seeds one row for every code in impuestos with a zero amount, so codes without sales
        ' still appear.
        Dim cadAux As String = "Select impuesto, 0 as importe from impuestos"
        Dim dNroImp As DataTableReader = Database.ConsultaBD_DataTableReader(cadAux)
        While dNroImp.Read
            gridImpuestos.Rows.Add({dNroImp("impuesto"), dNroImp("importe")})
        End While

        ' String.Contains is case-sensitive, so only these exact markers select the two-tax
        ' totals.
        If TaxType.Contains("trpOK") Or TaxType.Contains("trpServidor") Or
            TaxType.Contains("cfaOK") Or TaxType.Contains("cfaServidor") Then
            cadAux = "Select imp1 as impuesto, nimp1 as nImpuesto1,  count(*) as cant, Sum(ImporteImp1) as SumaimporteImp1,Sum(Pvp) as Total_Pvp," &
                " Sum(ImportePotencia) as importe" & vbCrLf &
                " from ventas" & vbCrLf &
                " group by imp1, nimp1"

            dNroImp = Database.ConsultaBD_DataTableReader(cadAux)
            Dim encontrado As Boolean = False
            ' Each grouped row is merged into the grid. Every row whose code equals it gets the
            ' amount added, with no early exit, and a code not seeded from impuestos is appended.
            ' For example, a seeded A with 10 from imp1 and 5 from imp2 ends at 15, while an
            ' unseeded B with 3 is added as a new row.
            While dNroImp.Read
                encontrado = False
                For Each fila As DataGridViewRow In gridImpuestos.Rows
                    If fila.Cells(0).Value = dNroImp("impuesto") Then
                        fila.Cells(1).Value += dNroImp("importe")
                        encontrado = True
                    End If
                Next

                If encontrado = False Then
                    gridImpuestos.Rows.Add({dNroImp("impuesto"), dNroImp("importe")})
                End If

            End While

            ' Second pass over the imp2 columns, merged the same way, so a code used both as imp1
            ' and as imp2 accumulates both sums.
            cadAux = "Select imp2 as impuesto, nimp2 as nImpuesto2,  count(*) as cant, Sum(ImporteImp2) as SumaimporteImp2,Sum(Pvp) as Total_Pvp," &
                " Sum(ImportePotenciaTRP) as importe" & vbCrLf &
                " from ventas" & vbCrLf &
                " group by imp2, nimp2"

            dNroImp = Database.ConsultaBD_DataTableReader(cadAux)
            While dNroImp.Read()
                encontrado = False
                For Each fila As DataGridViewRow In gridImpuestos.Rows
                    If fila.Cells(0).Value = dNroImp("impuesto") Then
                        fila.Cells(1).Value += dNroImp("importe")
                        encontrado = True
                    End If
                Next

                If encontrado = False Then
                    gridImpuestos.Rows.Add({dNroImp("impuesto"), dNroImp("importe")})
                End If
            End While

        ElseIf TaxType.Contains("ivaOk") Or TaxType.Contains("ivaServidor") Then
            'ESTO ES PARA IVA
            cadAux = "Select iva1 as impuesto, nIva1 as nImpuesto1,  count(*) as cant, Sum(ImporteIva1) as importe,Sum(Pvp) as Total_Pvp" & vbCrLf &
                " from ventas" & vbCrLf &
                " group by iva1, nIva1"

            dNroImp = Database.ConsultaBD_DataTableReader(cadAux)
            Dim encontrado As Boolean = False
            While dNroImp.Read
                encontrado = False
                For Each fila As DataGridViewRow In gridImpuestos.Rows
                    If fila.Cells(0).Value = dNroImp("impuesto") Then
                        fila.Cells(1).Value += dNroImp("importe")
                        encontrado = True
                    End If
                Next

                If encontrado = False Then
                    gridImpuestos.Rows.Add({dNroImp("impuesto"), dNroImp("importe")})
                End If

            End While

            ' Same merge for the second IVA column; its sums add onto the iva1 totals already in
            ' the grid.
            cadAux = "Select iva2 as impuesto, nIva2 as nImpuesto2,  count(*) as cant, Sum(ImporteIva2) as importe,Sum(Pvp) as Total_Pvp" & vbCrLf &
                " from ventas" & vbCrLf &
                " group by iva2, nIva2"

            dNroImp = Database.ConsultaBD_DataTableReader(cadAux)
            encontrado = False
            While dNroImp.Read
                encontrado = False
                For Each fila As DataGridViewRow In gridImpuestos.Rows
                    If fila.Cells(0).Value = dNroImp("impuesto") Then
                        fila.Cells(1).Value += dNroImp("importe")
                        encontrado = True
                    End If
                Next

                If encontrado = False Then
                    gridImpuestos.Rows.Add({dNroImp("impuesto"), dNroImp("importe")})
                End If
            End While
        Else
            ' With no recognised marker, no sales are read, the rows keep their zero amounts and
            ' only the header is renamed.
            gridImpuestos.Columns(1).HeaderText = "Total S. iva"
        End If

    End Sub


    ''' <summary>
    ''' Runs on Button3 click and performs the checks in a fixed order: licence, then code length,
    ''' then confirmation.
    ''' </summary>
    Private Sub OnChangeTaxClick(sender As Object, e As EventArgs) Handles Button3.Click
        Dim uf As New Utilidades1(Database, LicenseKey, ProductCode, TaxType, Application.StartupPath)
        ' A failed licence check shows the expiry form modally, then clears the shared instance
        ' and closes the form, so nothing else runs.
        If uf.ObtenerTipoLic = False Then
            Dim frmAviso As New frmModCaducado(OleConnection, LicenseKey, ProductCode, _resizer, AppName)
            frmAviso.ShowDialog()
            _instance = Nothing
            Me.Close()

        ElseIf txtNuevo.Text.Length > 4 Then
            Dim resp = MsgBox("Este objeto tiene mas de 4 caracteres." & vbCrLf & "Se crean diferentes impuestos con el mismo tipo, pero con diferente valor." &
                           vbCrLf & "¿Desea continuar?", vbYesNo, "Numero de caracteres")

            If resp = vbYes Then

                frProgreso.Visible = True
                frCambio.Visible = True

                ' The panels are made visible before CambiaImpuestos receives the original and new
                ' codes from the two text boxes.
                CambiaImpuestos(txtOrigen.Text, txtNuevo.Text)
            Else
                frCambio.Visible = False
            End If

        ElseIf txtNuevo.Text <> "" Then
            frProgreso.Visible = True
            frCambio.Visible = True
            CambiaImpuestos(txtOrigen.Text, txtNuevo.Text)
        Else
            MsgBox("Seleccione un Impuesto Nuevo", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
            txtNuevo.Focus()
        End If

    End Sub

End Class
