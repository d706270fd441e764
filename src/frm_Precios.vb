' Declares the state of the price-recalculation form as fields only. It holds two OleDb
' connections, helper objects from Utilidades for resizing, colouring, languages and the database,
' several string and numeric settings, and a shared slot for one frm_Precios object. It also
' declares the screen's controls: cost, margin and price boxes, rounding and supplier-scope
' options, a tax grid, a progress bar, a touch panel for suppliers, a help button and a voice
' control.
Imports System.Data.OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_Precios
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dim at class level makes this field Private to frm_Precios, and it holds Nothing until
    ''' something assigns it, so any member that reads it must come after that assignment.
    ''' </summary>
    Dim OleConnection As OleDbConnection
    ''' <summary>
    ''' A second OleDbConnection field, distinct from OleConnection, so work done through one
    ''' connection object does not use the other's open or closed state; it also starts as Nothing.
    ''' </summary>
    Dim _reportConnection As OleDbConnection
    Dim _resizer As Utilidades.Redimensionar
    Dim _colorizer As Utilidades.Colorear

    ''' <summary>
    ''' These String fields start as Nothing, not as empty strings, so a comparison or method call
    ''' on one before it is set must allow for Nothing.
    ''' </summary>
    Dim LicenseKey As String
    Dim ProductCode As String
    ''' <summary>
    ''' Being Double, _lastWidth and _lastHeight start at 0; a ratio that divides by either before
    ''' it is set gives Infinity or NaN, not an exception.
    ''' </summary>
    Dim _lastWidth As Double
    Dim _lastHeight As Double
    Dim AppName As String
    Dim _configKey As String
    Dim TaxType As String
    Private _languageManager As Utilidades.Idiomas
    ''' <summary>
    ''' The one price window that Instance hands out; it is cleared when the window closes.
    ''' </summary>
    Private Shared _instance As frm_Precios

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses bind to this Timer, and reassigning the field
    ''' moves those handlers to the new object; a Windows Forms Timer raises Tick on the UI thread,
    ''' so its handlers may touch controls directly.
    ''' </summary>
    Friend WithEvents tmrIdiomas As System.Windows.Forms.Timer
    Friend WithEvents LblInfo_Zoom3 As System.Windows.Forms.Label
    Friend WithEvents LblInfo_Zoom4 As System.Windows.Forms.Label
    Friend WithEvents LblInfo_Zoom1 As System.Windows.Forms.Label
    Friend WithEvents lblInfo_bandera As System.Windows.Forms.Label
    Friend WithEvents LblInfo_Zoom2 As System.Windows.Forms.Label
    Friend WithEvents frHijo As System.Windows.Forms.Panel
    ''' <summary>
    ''' txtCoste, like txtMargen and txtPrecio, exposes its content only as a String through Text,
    ''' so numeric use needs a parse that can fail on text that is not a number.
    ''' </summary>
    Friend WithEvents txtCoste As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents fr_SeparacionH1 As System.Windows.Forms.Panel
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents Bandera As System.Windows.Forms.PictureBox
    Friend WithEvents fr_botones As System.Windows.Forms.Panel
    Friend WithEvents cmd_Ayuda As System.Windows.Forms.Button
    Friend WithEvents cmd_Salir As System.Windows.Forms.Button
    Friend WithEvents ImagenTitulo As System.Windows.Forms.Button
    Friend WithEvents Frame4 As System.Windows.Forms.Panel
    Friend WithEvents lbIdiomas As System.Windows.Forms.ListBox
    Friend WithEvents fr_Zoom4 As System.Windows.Forms.Button
    Friend WithEvents fr_Zoom3 As System.Windows.Forms.Button
    Friend WithEvents fr_Zoom2 As System.Windows.Forms.Button
    Friend WithEvents fr_Zoom1 As System.Windows.Forms.Button
    Friend WithEvents fr_cabecera As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdImpuesto As System.Windows.Forms.Button
    Friend WithEvents cmdServicios As System.Windows.Forms.Button
    Friend WithEvents cmdProductos As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    ''' <summary>
    ''' If optXProv and optTodosProv share a parent container, checking one unchecks the other
    ''' automatically; in different parents each would have to be cleared by code.
    ''' </summary>
    Friend WithEvents optXProv As System.Windows.Forms.RadioButton
    Friend WithEvents optTodosProv As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' The same automatic exclusivity applies to optSinRedondeo and optConRedondeo only when they
    ''' share a parent container.
    ''' </summary>
    Friend WithEvents optSinRedondeo As System.Windows.Forms.RadioButton
    Friend WithEvents optConRedondeo As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtMargen As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPrecio As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdAceptar As System.Windows.Forms.Button
    Friend WithEvents lblProv As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents panelProveedores As PanelTactil.PanelTactil
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents frCambio As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtNuevo As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtOrigen As System.Windows.Forms.TextBox
    ''' <summary>
    ''' A DataGridView keeps a trailing new row while AllowUserToAddRows is True, so loops over Rows
    ''' meet a row whose cells may be empty.
    ''' </summary>
    Friend WithEvents gridImpuestos As System.Windows.Forms.DataGridView
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents frProgreso As System.Windows.Forms.Panel
    ''' <summary>
    ''' A ProgressBar throws ArgumentOutOfRangeException when Value is set outside Minimum to
    ''' Maximum, so any count shown here must be kept inside that range.
    ''' </summary>
    Friend WithEvents BarraCambio As System.Windows.Forms.ProgressBar
    Friend WithEvents Label18 As System.Windows.Forms.Label
    ''' <summary>
    ''' tipo and numero are declared as text-box column fields; their cells hold values as Object,
    ''' so readers must convert them and allow for Nothing.
    ''' </summary>
    Friend WithEvents tipo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents numero As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblSeleccion As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents frMargen As System.Windows.Forms.Panel
    Friend WithEvents frPrecio As System.Windows.Forms.Panel
    Friend WithEvents frCoste As System.Windows.Forms.Panel
    Friend WithEvents Group_Panel1 As System.Windows.Forms.GroupBox
    Friend WithEvents group_frImpuestos As System.Windows.Forms.GroupBox
    Friend WithEvents Group_frProveedores As System.Windows.Forms.GroupBox
    Friend WithEvents BotonAyuda1 As BotonAyuda.BotonAyuda
    Friend WithEvents LocucionVoz1 As LocucionVoz.LocucionVoz
    Friend WithEvents AssemblyNameLabel As System.Windows.Forms.Label

#Region "Locución"
    ''' <summary>
    ''' A Boolean field starts as False, so code that checks _isReady sees False until something
    ''' sets it.
    ''' </summary>
    Private _isReady As Boolean
    Private _currencyCode As String

    ''' <summary>
    ''' Declared Private inside the region and Nothing until assigned, so every call through
    ''' Database must come after it is created.
    ''' </summary>
    Private Database As Utilidades.ConexionBD

#End Region

    ''' <summary>
    ''' The supplier button last built for panelProveedores.
    ''' </summary>
    Friend WithEvents objpanel_Prov As PanelTactil.ObjetoPanel

End Class
