' Changes a VAT percentage across the database from a grid of tax rates. Clicking a grid row
' copies its rate (column tipo) into txtOrigen and shows the change panel. CambiaImpuestos then turns the
' old and new values into invariant numeric literals and runs UPDATE statements through
' Database.GrabacionBD, advancing BarraCambio as it goes. TaxType decides which invoice-line
' tables are updated and how their names are written. It then reloads the grid and hides the
' progress panel. When the form is first shown, a licence check may open a modal dialog and close
' the form, and the shared _instance is cleared on every close.
Imports System.Data.OleDb
Imports Utilidades
Imports Avisos

Partial Public Class frm_Precios
    Inherits System.Windows.Forms.Form

    'Declaración de variables a nivel de Modulo

#Region "Función CambiaValores"
    ''' <summary>
    ''' valorAnt comes from the grid in current-culture format; valorNuevo is parsed directly with
    ''' "." as the decimal point, so "21,5" is rejected and hides frProgreso with a warning.
    ''' </summary>
    Public Sub CambiaImpuestos(valorAnt As String, valorNuevo As String)

        '---------------------------------------------------------------------------------
        '   Descripción:    Función para cambiar el valor en los impuestos.
        '   Variables:      Los nuevos valores a cambiar.
        '---------------------------------------------------------------------------------

        'Diferenciamos el separador de coma si es punto ó coma para cambiar
        'el reemplazo
        Dim separador As String = Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator
        ' Thousands separators are removed and the decimal mark becomes "."; with "," as
        ' separator, "1.234,5" becomes "1234,5" and then "1234.5"; with ".", "1,234.5" becomes
        ' "1234.5".
        If separador = "," Then
            valorAnt = valorAnt.Replace(".", "")
            valorAnt = valorAnt.Replace(",", ".")
        Else
            valorAnt = valorAnt.Replace(",", "")
        End If

        'Los valores se llevan a la sentencia como literales numéricos
        If Not ObtenerLiteralNumerico(valorAnt, valorAnt) OrElse Not ObtenerLiteralNumerico(valorNuevo, valorNuevo) Then
            MsgBox("El valor indicado no es válido.",
            MsgBoxStyle.Exclamation)
            frProgreso.Visible = False
            Exit Sub
        End If
        Dim resGra As Integer

        'cambia los datos en la tabla TiposIva
        resGra = Database.GrabacionBD("UPDATE TIposIva SET Porc_Iva = " & valorNuevo &
                       " WHERE  Porc_Iva=" & valorAnt)
        ' If TaxType matches neither branch below, only TiposIva is changed and the bar stays at
        ' 25 until the panel is hidden.
        BarraCambio.Value = 25

        'Tablas de detalle de facturas
        If TaxType = "OPENACCESS" Or TaxType.Contains("EMPLOY") Or TaxType = "DSE" Or TaxType = "MSDE" Or TaxType = "DESKTOP" Then

            'Facturas de venta
            resGra = resGra + Database.GrabacionBD("UPDATE FacturaLinea SET Porc_Iva=" & valorNuevo & " WHERE  Porc_Iva=" & valorAnt)
            BarraCambio.Value = 50

            'Facturas ticket
            resGra = resGra + Database.GrabacionBD("UPDATE FacturaticketLinea SET Porc_Iva=" & valorNuevo & " WHERE  Porc_Iva=" & valorAnt)

            resGra = resGra + Database.GrabacionBD("UPDATE TIposIva SET Porc_Iva = " & valorNuevo & " WHERE  Porc_Iva=" & valorAnt)
            BarraCambio.Value = 100


        ElseIf TaxType.Contains("SQL") Or TaxType.Contains("ALMACENCHAPI") Then
            'Facturas de venta
            resGra = resGra + Database.GrabacionBD("UPDATE [FacturaLinea] SET [Porc_Iva]=" & valorNuevo & " WHERE  [Porc_Iva]=" & valorAnt)
            BarraCambio.Value = 50

            'Facturas ticket
            resGra = resGra + Database.GrabacionBD("UPDATE [FacturaTicketLinea] SET [Porc_Iva]=" & valorNuevo & " WHERE  [Porc_Iva]=" & valorAnt)
            BarraCambio.Value = 100

        End If

        ' This message is shown once the matching branch has run, without consulting resGra.
        MsgBox("El cambio se ha efectuado.",
        MsgBoxStyle.Information)

        'Refrescamos el formulario
        LoadTaxGrid()

        'Formateamos los controles

        frProgreso.Visible = False

    End Sub

    ''' <summary>
    ''' Parsing uses the invariant culture and allows only surrounding white space, a sign and a
    ''' decimal point. Thousands separators and exponents therefore fail. Decimal.ToString keeps the
    ''' scale, so " 7.50 " yields "7.50". On failure the ByRef literal is left unchanged.
    ''' </summary>
    Private Shared Function ObtenerLiteralNumerico(valor As String, ByRef literal As String) As Boolean
        Dim numero As Decimal
        Dim estilo As Globalization.NumberStyles = Globalization.NumberStyles.AllowLeadingWhite Or
            Globalization.NumberStyles.AllowTrailingWhite Or
            Globalization.NumberStyles.AllowLeadingSign Or
            Globalization.NumberStyles.AllowDecimalPoint
        If Decimal.TryParse(valor, estilo, Globalization.CultureInfo.InvariantCulture, numero) Then
            literal = numero.ToString(Globalization.CultureInfo.InvariantCulture)
            Return True
        End If
        Return False
    End Function
#End Region

#Region "Click"
    ''' <summary>
    ''' RowIndex -1 is the header row, so header clicks are ignored.
    ''' </summary>
    Private Sub TaxGridCellClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridImpuestos.CellClick
        'Salvaguardamos las cabeceras del datagridview
        If e.RowIndex > -1 Then
            'Llenamos los txtbox
            txtOrigen.Text = gridImpuestos.Rows(e.RowIndex).Cells("tipo").Value.ToString
            txtNuevo.Text = ""

            'Obligamos a veces a mostrarse el panel.
            frCambio.Visible = True
            txtNuevo.Focus()
        End If
    End Sub
#End Region

#Region "Coloreamos controles"
    Private Sub SetFocusColor(sender As Object, e As EventArgs) Handles txtNuevo.GotFocus
        ' SetTextBoxColor restores the colour when focus leaves.
        sender.BackColor = _colorizer.ObtenerColor_Foco
    End Sub

    Private Sub OnNumericKeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNuevo.KeyPress
        Dim oValidaciones As New Comprobaciones
        ' Whatever character textoNumerico returns replaces the typed key; this box passes False,
        ' and the amount boxes below pass True.
        e.KeyChar = oValidaciones.textoNumerico(e.KeyChar, sender, False)
    End Sub

    Private Sub OnAmountKeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCoste.KeyPress, txtMargen.KeyPress, txtPrecio.KeyPress
        Dim oValidaciones As New Comprobaciones
        e.KeyChar = oValidaciones.textoNumerico(e.KeyChar, sender, True)
    End Sub

    Private Sub SetTextBoxColor(sender As Object, e As EventArgs) Handles txtNuevo.LostFocus
        sender.BackColor = _colorizer.ObtenercolorTextBox

    End Sub

    ''' <summary>
    ''' Runs on Shown, after the form first appears. When IsLicenseValid returns True,
    ''' frmModCaducado is shown modally, and only after it closes is _instance cleared and this form
    ''' closed.
    ''' </summary>
    Private Sub CheckLicenseOnLoad(sender As Object, e As EventArgs) Handles Me.Shown
        If IsLicenseValid() = True Then
            Dim m As New frmModCaducado(OleConnection, LicenseKey, ProductCode, _resizer, AppName)
            m.ShowDialog()
            _instance = Nothing
            Me.Close()
        End If
    End Sub
#End Region

#Region "Se comprueba la versión para dejarla o no entrar en el programa (de pago e instalación obligatoria)"
    Private Function IsLicenseValid() As Boolean

        ' ObtenerTipoLic's result is held as a string and compared with numbers through VB
        ' conversion, so "0" = 0 is True.
        Dim claseutilidades As New Utilidades1(Database, LicenseKey, ProductCode, TaxType, Application.StartupPath)

        Dim valorlicencia As String = CStr(claseutilidades.ObtenerTipoLic())

        Dim salida As Boolean = False

        ' 0 gives True, -1 gives False, and any other value returns the result of ComprobarFechas
        ' for that number.
        If valorlicencia = 0 Then
            salida = True
        ElseIf (valorlicencia = -1) = False Then
            salida = claseutilidades.ComprobarFechas(CInt(valorlicencia))
        End If

        Return salida

    End Function
#End Region

    ''' <summary>
    ''' Clearing _instance here means the shared field no longer refers to this form once it has
    ''' closed.
    ''' </summary>
    Private Sub ResetInstanceOnClose(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        _instance = Nothing

    End Sub

    ''' <summary>
    ''' Clicking the title image shows the executing assembly's short name in the label.
    ''' </summary>
    Private Sub ShowAssemblyName(sender As Object, e As EventArgs) Handles ImagenTitulo.Click
        AssemblyNameLabel.Text = Reflection.Assembly.GetExecutingAssembly().GetName().Name
        AssemblyNameLabel.Visible = True
    End Sub

    ''' <summary>
    ''' A supplier of the touch panel: its code, name, description, photo and photo path.
    ''' </summary>
    Private Class SupplierInfo
        Private _code As String
        Private _name As String
        Private _description As String
        Private _photo As String
        Private _photoPath As String

        Public Sub New(code As String, name As String, description As String, photo As String, photoPath As String)
            _code = code
            _name = name
            _description = description
            _photo = photo
            _photoPath = photoPath
        End Sub

        Public ReadOnly Property Code As String
            Get
                Return _code
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property Description As String
            Get
                Return _description
            End Get
        End Property

        Public ReadOnly Property Photo As String
            Get
                Return _photo
            End Get
        End Property

        Public ReadOnly Property PhotoPath As String
            Get
                Return _photoPath
            End Get
        End Property
    End Class

End Class
