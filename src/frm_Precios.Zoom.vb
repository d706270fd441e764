' Handles the price window's form events. When the user drags the border, ResizeBegin stores the
' starting size in _lastWidth/_lastHeight, and ResizeEnd passes the old and new sizes to _resizer
' to rescale the controls, then stores the size the form ends at. The Resize handler takes the
' same path for one window state, because that change need not raise ResizeBegin/ResizeEnd. Zoom
' buttons call _resizer or _colorizer, hover handlers show and hide info labels, and a timer sizes
' the language panel against its list. Flags and offsets come from
' EmbeddedData.ResourceReader.ReadInt, and any nonzero value counts as True.
Partial Class frm_Precios
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Records the size before the drag, so OnFormResize has a baseline to compare against when the
    ''' drag ends.
    ''' </summary>
    Private Sub SaveFormSize(sender As Object, e As EventArgs) Handles Me.ResizeBegin
        _lastWidth = Me.Width
        _lastHeight = Me.Height
    End Sub

    ''' <summary>
    ''' Puts the form back to its pre-drag size before calling CambiarTamaño, so the resizer gets
    ''' the form at its old size along with both sizes. For example, a drag from 800x600 to 1000x750
    ''' makes the call with 800, 600, 1000, 750 while the form is 800x600.
    ''' </summary>
    Private Sub OnFormResize(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        Dim newWidth As Double = Me.Width
        Dim newHeight As Double = Me.Height
        Me.Width = CInt(_lastWidth)
        Me.Height = CInt(_lastHeight)
        _resizer.CambiarTamaño(Me, _lastWidth, _lastHeight, newWidth, newHeight, EmbeddedData.ResourceReader.ReadInt(616) <> 0)
        ' Stores whatever size the resizer left, so the next drag is measured from that size and
        ' not from the raw drag size.
        _lastWidth = Me.Width
        _lastHeight = Me.Height
    End Sub

    ''' <summary>
    ''' Resize fires on every size change, but only the window state that matches the read value
    ''' takes this path; other changes are handled by the ResizeBegin/ResizeEnd pair.
    ''' </summary>
    Private Sub OnFormResizeWhenMaximized(sender As Object, e As EventArgs) Handles Me.Resize
        If CInt(WindowState) = EmbeddedData.ResourceReader.ReadInt(620) Then
            Dim newWidth As Double = Me.Width
            Dim newHeight As Double = Me.Height
            ' Like OnFormResize, it restores the stored size first, so CambiarTamaño gets both the
            ' old and the new dimensions.
            Me.Width = CInt(_lastWidth)
            Me.Height = CInt(_lastHeight)
            _resizer.CambiarTamaño(Me, _lastWidth, _lastHeight, newWidth, newHeight, EmbeddedData.ResourceReader.ReadInt(624) <> 0)
            _lastWidth = Me.Width
            _lastHeight = Me.Height
        End If
    End Sub

    Private Sub OnZoom1Click(sender As Object, e As EventArgs) Handles fr_Zoom1.Click
        _resizer.ReducirResolucion(Me)
    End Sub

    ''' <summary>
    ''' Each hover label's visibility is set from its own read value on MouseMove and cleared from
    ''' another on MouseLeave, so the hint appears only while the pointer is over its button.
    ''' </summary>
    Private Sub ShowZoom1InfoOnMouseMove(sender As Object, e As MouseEventArgs) Handles fr_Zoom1.MouseMove
        LblInfo_Zoom1.Visible = EmbeddedData.ResourceReader.ReadInt(628) <> 0
    End Sub

    Private Sub HideZoom1InfoOnMouseLeave(sender As Object, e As EventArgs) Handles fr_Zoom1.MouseLeave
        LblInfo_Zoom1.Visible = EmbeddedData.ResourceReader.ReadInt(632) <> 0
    End Sub

    Private Sub ShowZoom2InfoOnMouseMove(sender As Object, e As MouseEventArgs) Handles fr_Zoom2.MouseMove
        LblInfo_Zoom2.Visible = EmbeddedData.ResourceReader.ReadInt(636) <> 0
    End Sub

    Private Sub HideZoom2InfoOnMouseLeave(sender As Object, e As EventArgs) Handles fr_Zoom2.MouseLeave
        LblInfo_Zoom2.Visible = EmbeddedData.ResourceReader.ReadInt(640) <> 0
    End Sub

    Private Sub ShowZoom3InfoOnMouseMove(sender As Object, e As MouseEventArgs) Handles fr_Zoom3.MouseMove
        LblInfo_Zoom3.Visible = EmbeddedData.ResourceReader.ReadInt(644) <> 0
    End Sub

    Private Sub HideZoom3InfoOnMouseLeave(sender As Object, e As EventArgs) Handles fr_Zoom3.MouseLeave
        LblInfo_Zoom3.Visible = EmbeddedData.ResourceReader.ReadInt(648) <> 0
    End Sub

    Private Sub ShowZoom4InfoOnMouseMove(sender As Object, e As MouseEventArgs) Handles fr_Zoom4.MouseMove
        LblInfo_Zoom4.Visible = EmbeddedData.ResourceReader.ReadInt(652) <> 0
    End Sub

    Private Sub HideZoom4InfoOnMouseLeave(sender As Object, e As EventArgs) Handles fr_Zoom4.MouseLeave
        LblInfo_Zoom4.Visible = EmbeddedData.ResourceReader.ReadInt(656) <> 0
    End Sub

    Private Sub OnZoom4Click(sender As Object, e As EventArgs) Handles fr_Zoom4.Click
    End Sub

    Private Sub ShowFlagInfoOnMouseMove(sender As Object, e As MouseEventArgs) Handles Bandera.MouseMove
        lblInfo_bandera.Visible = EmbeddedData.ResourceReader.ReadInt(660) <> 0
    End Sub

    Private Sub HideFlagInfoOnMouseLeave(sender As Object, e As EventArgs) Handles Bandera.MouseLeave
        lblInfo_bandera.Visible = EmbeddedData.ResourceReader.ReadInt(664) <> 0
    End Sub

    ''' <summary>
    ''' Advances the colour index before recolouring, so ColorearFormulario applies the next scheme
    ''' and not the current one.
    ''' </summary>
    Private Sub OnZoom2Click(sender As Object, e As EventArgs) Handles fr_Zoom2.Click
        _colorizer.AumentarIndicecol()
        _colorizer.ColorearFormulario(Me)
    End Sub

    Private Sub OnZoom3Click(sender As Object, e As EventArgs) Handles fr_Zoom3.Click
    End Sub

    ''' <summary>
    ''' Writes Enabled from a read value, so whether the timer keeps ticking depends on that value.
    ''' It then puts Frame4's bottom at a fixed offset from the top of lbIdiomas.
    ''' </summary>
    Private Sub OnIdiomasTimerTick(sender As Object, e As EventArgs) Handles tmrIdiomas.Tick
        tmrIdiomas.Enabled = EmbeddedData.ResourceReader.ReadInt(668) <> 0
        Frame4.Height = lbIdiomas.Top - EmbeddedData.ResourceReader.ReadInt(672)
    End Sub
End Class
