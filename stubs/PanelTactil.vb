' The suite's touch panel (PanelTactil): PanelTactil shows a list of ObjetoPanel buttons one page
' of rows x columns at a time, with arrows to page left and right; ObjetoPanel is a button with a
' picture and a label that raises ClickBoton when pressed.
Namespace Global.PanelTactil
    Public Class PanelTactil
        Inherits Panel

        Public Property ColorActivado As Boolean
        Public Property ColorFondoPanel As Color
        Public Property ColorVisible As Boolean
        Public Property FlechaDerVisible As Boolean
        Public Property FlechaIzqVisible As Boolean
        Public Property MovimientoActivado As Boolean
        Public Property MovimientoVisible As Boolean
        Public Property NumColumnasPanelInterno As Integer
        Public Property NumFilasPanelInterno As Integer

        Private _lista As New List(Of Object)
        Private _pagina As Integer
        Private WithEvents _flechaIzq As New Button With {.Text = "<"}
        Private WithEvents _flechaDer As New Button With {.Text = ">"}

        Public Sub MostrarLista(lista As List(Of Object))
            _lista = lista
            _pagina = 0
            Mostrar()
        End Sub

        Private Function PorPagina() As Integer
            Return Math.Max(1, NumFilasPanelInterno * NumColumnasPanelInterno)
        End Function

        Private Sub Mostrar()
            Controls.Clear()
            If ColorActivado Then BackColor = ColorFondoPanel
            Dim flecha As Integer = 30
            _flechaIzq.SetBounds(0, 0, flecha, Height)
            _flechaDer.SetBounds(Width - flecha, 0, flecha, Height)
            _flechaIzq.Visible = FlechaIzqVisible
            _flechaDer.Visible = FlechaDerVisible
            Controls.Add(_flechaIzq)
            Controls.Add(_flechaDer)
            Dim columnas As Integer = Math.Max(1, NumColumnasPanelInterno)
            Dim filas As Integer = Math.Max(1, NumFilasPanelInterno)
            Dim ancho As Integer = (Width - 2 * flecha) \ columnas
            Dim alto As Integer = Height \ filas
            For i As Integer = _pagina * PorPagina() To Math.Min(_lista.Count, (_pagina + 1) * PorPagina()) - 1
                Dim celda As Integer = i Mod PorPagina()
                Dim boton As Control = _lista(i)
                boton.SetBounds(flecha + (celda Mod columnas) * ancho, (celda \ columnas) * alto, ancho, alto)
                Controls.Add(boton)
            Next
        End Sub

        Private Sub PaginaAnterior(sender As Object, e As EventArgs) Handles _flechaIzq.Click
            If _pagina > 0 Then _pagina -= 1
            Mostrar()
        End Sub

        Private Sub PaginaSiguiente(sender As Object, e As EventArgs) Handles _flechaDer.Click
            If (_pagina + 1) * PorPagina() < _lista.Count Then _pagina += 1
            Mostrar()
        End Sub
    End Class

    Public Class ObjetoPanel
        Inherits Panel

        Public Event ClickBoton(sender As Object, objpanel As ObjetoPanel)

        Private WithEvents _imagen As New PictureBox With {.Dock = DockStyle.Fill}
        Private WithEvents _etiqueta As New Label With {.Dock = DockStyle.Bottom}

        Public Property Valor As Object

        Public Sub New()
            Controls.Add(_imagen)
            Controls.Add(_etiqueta)
        End Sub

        Public Property VisibleLabel As Boolean
            Get
                Return _etiqueta.Visible
            End Get
            Set(value As Boolean)
                _etiqueta.Visible = value
            End Set
        End Property

        Public Property ColorBoton As Color
            Get
                Return BackColor
            End Get
            Set(value As Color)
                BackColor = value
            End Set
        End Property

        Public Property AlineacionTextoLabel As ContentAlignment
            Get
                Return _etiqueta.TextAlign
            End Get
            Set(value As ContentAlignment)
                _etiqueta.TextAlign = value
            End Set
        End Property

        Public Property ColorLetraLabel As Color
            Get
                Return _etiqueta.ForeColor
            End Get
            Set(value As Color)
                _etiqueta.ForeColor = value
            End Set
        End Property

        Public Property ModoTamañoImagenPictureBox As PictureBoxSizeMode
            Get
                Return _imagen.SizeMode
            End Get
            Set(value As PictureBoxSizeMode)
                _imagen.SizeMode = value
            End Set
        End Property

        Public Property FuenteTextoBoton As Font
            Get
                Return _etiqueta.Font
            End Get
            Set(value As Font)
                _etiqueta.Font = value
            End Set
        End Property

        Public Property TextoBoton As String
            Get
                Return _etiqueta.Text
            End Get
            Set(value As String)
                _etiqueta.Text = value
            End Set
        End Property

        Private Sub Pulsar(sender As Object, e As EventArgs) Handles Me.Click, _imagen.Click, _etiqueta.Click
            RaiseEvent ClickBoton(Me, Me)
        End Sub
    End Class
End Namespace
