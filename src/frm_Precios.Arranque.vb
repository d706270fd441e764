' Sets up a prices form in one of two ways: with a connection, identifiers, resizer and
' translation name supplied by the caller, or by reading the drive and processor values from the
' local Precios.mdb and opening its own connection through ConexionBD. Both constructors fill
' these fields before calling lanzarPrincipal, which builds the controls, colours them, rescales
' them from stored dimensions and translates them. The shared Instance property keeps one form and
' reuses it. obtenerNombreBD reads the live connection, so OleConnection and Database must be
' assigned before it runs.
Option Compare Text

Imports System.Data.OleDb
Imports System.IO
Imports Utilidades
Imports EmbeddedData

Partial Public Class frm_Precios
    Inherits System.Windows.Forms.Form

    Private _defaultValuesMode As Integer = ResourceReader.ReadInt(1388)
    Private _loadEnabled As Boolean = ResourceReader.ReadInt(1392) <> 0
    Private _generationDate As String = ""
    Private _longSetting As Long = ResourceReader.ReadInt(1396)
    Private _lastSearchText As String = ""
    Private _priceMode As String = StringTable.GetString(3501)

    Public Sub New(conexion As OleDbConnection, disco As String, proc As String, tamaño As Utilidades.Redimensionar, idiomaTrad As String)
        MyBase.New()
        OleConnection = conexion
        Database = New ConexionBD(OleConnection)
        LicenseKey = disco
        ProductCode = proc
        _resizer = tamaño
        AppName = idiomaTrad
        ' Joins the two identifiers, so disco "A1" and proc "B2" give "A1B2".
        _configKey = LicenseKey & ProductCode
        ' This must come after OleConnection and Database are assigned, because obtenerNombreBD
        ' reads both.
        TaxType = obtenerNombreBD()
        lanzarPrincipal()
    End Sub

    Public Sub New()
        MyBase.New()
        ' Fills LicenseKey and ProductCode by reference before the resizer is created, since the
        ' resizer takes both values.
        ObtenerDisco_Procesador(LicenseKey, ProductCode)
        Database = ConexionBD.AbrirConexion()
        OleConnection = Database._conexion

        _resizer = New Utilidades.Redimensionar(OleConnection, LicenseKey, ProductCode)


        TaxType = obtenerNombreBD()
        AppName = StringTable.GetString(348)

        _configKey = LicenseKey & ProductCode

        Dim Tabla As DataTableReader
        ' AppName keeps the default text unless the XENO row exists with a non-null TRADUCCION,
        ' and ApplyTranslation compares against that same default.
        Tabla = Database.ConsultaBD_DataTableReader("SELECT * FROM APLICACION where CODIGO = 'XENO'")
        If Tabla.Read Then
            AppName = CStr(IIf(IsDBNull(Tabla("TRADUCCION")), StringTable.GetString(348), Tabla("TRADUCCION")))
        End If

        lanzarPrincipal()
    End Sub

    Public Shared ReadOnly Property Instance(conexion As OleDbConnection, disco As String, proc As String, tamaño As Utilidades.Redimensionar, idiomaTrad As String) As frm_Precios
        Get
            ' Only the first call's arguments build the form; later calls ignore them and bring
            ' the stored form to the front.
            If _instance Is Nothing Then
                _instance = New frm_Precios(conexion, disco, proc, tamaño, idiomaTrad)
            Else
                _instance.Activate()
            End If
            Return _instance
        End Get
    End Property

    Public Sub lanzarPrincipal()
        InitializeComponent()

        ' The colouriser is keyed by assembly name plus full type name, for example
        ' "Asm.Precios.frm_Precios".
        _colorizer = New Utilidades.Colorear(OleConnection, LicenseKey, ProductCode, Reflection.Assembly.GetExecutingAssembly.GetName.Name & "." & Me.GetType.ToString)
        _colorizer.ColorearFormulario(Me)
        ' The stored size fills the last-size fields, the form is rescaled from them, and its new
        ' size then becomes the baseline.
        _resizer.ObtenerDimensiones(_lastWidth, _lastHeight)
        _resizer.CambiarTamaño(Me, Me.Width, Me.Height, _lastWidth, _lastHeight, ResourceReader.ReadInt(0) <> 0)
        _lastWidth = Me.Width
        _lastHeight = Me.Height

        ApplyTranslation()

    End Sub

    Public Sub ObtenerDisco_Procesador(ByRef disco As String, ByRef procesador As String)
        ' Both values stay empty when the Precios table has no rows, and only the first row is
        ' read.
        disco = ""
        procesador = ""
        Dim CadConexion As String = StringTable.GetString(141) & Application.StartupPath & "\Datos\Precios.mdb"
        Dim Conexion As New OleDbConnection(CadConexion)
        Conexion.Open()
        Try
            Dim BD As New ConexionBD(Conexion)
            Dim datos As DataTableReader
            datos = BD.ConsultaBD_DataTableReader("Select * from Precios")
            If datos.Read Then
                disco = datos("Disco")
                procesador = datos("Proc")
            End If
        Finally
            Conexion.Close()
        End Try
    End Sub

    Private Sub ApplyTranslation()
        ' When AppName equals the default text, translation is skipped and the controls keep their
        ' designed text.
        If AppName <> StringTable.GetString(348) Then
            _languageManager = New Utilidades.Idiomas()
            _languageManager.TraducirFormulario(OleConnection, Me)
        End If
    End Sub

    Public Sub AbroConexionInformes()
        Dim Cad As String = StringTable.GetString(141) & Application.StartupPath & "\Datos\Precios.mdb"
        ' The report connection is created here but not opened.
        _reportConnection = New OleDbConnection(Cad)
    End Sub

    Private Sub OpenMainConnection()
        Dim strData As String = StringTable.GetString(369)

        OleConnection = New OleDbConnection(strData)
        Try
            ' A failure to open is passed on to the caller, so no closed connection is used unnoticed.
            OleConnection.Open()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Function obtenerNombreBD() As String
        Dim CadenaNombreBD As String = ""
        ' A DataSource of "C:\Datos\Precios.mdb" gives "Precios". If the connection string
        ' contains "mdf" or "sql" in any case, the Database property is used instead. Either
        ' result keeps its case, so markers such as "ivaOk" can be found in it.
        CadenaNombreBD = Split(Path.GetFileName(OleConnection.DataSource), ".")(0)
        If LCase(Database._conexion.ConnectionString).Contains("mdf") Or LCase(Database._conexion.ConnectionString).Contains("sql") Then
            CadenaNombreBD = OleConnection.Database
        End If
        Return CadenaNombreBD
    End Function

End Class
