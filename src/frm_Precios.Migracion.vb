' Loads the migration state the price form works from, and closes the form on cancel.
' CargarDatosMigracion reads a configuration flag and the first row of a generations query into
' the fields _loadEnabled and _generationDate. The cancel handler clears _instance before closing.
Imports Declarações
Imports Utilidades
Imports PanelTactil
Imports EmbeddedData

Partial Public Class frm_Precios
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets _loadEnabled from either the migration-load or the regeneration-load setting, and sets
    ''' _generationDate to empty or to the row's FechaGeneracion, depending on NumeroRegeneracion.
    ''' </summary>
    Public Sub CargarDatosMigracion()

        ' Defaults are set before the query, so they stay in place when the query returns no row
        ' or NumeroRegeneracion matches none of the compared values.
        _generationDate = ""
        _loadEnabled = (Configuracion.LeerConfiguracion(Variables.COM_CargaMigracion) <> 0)

        ' Only the first row is read, and any further rows are ignored.
        Dim tabla As DataTableReader = Database.ConsultaBD_DataTableReader(consultaGeneracionesIncrementales)
        If tabla.Read Then

            ' A null NumeroRegeneracion must be tested here, before the string comparisons below,
            ' and keeps the migration-load defaults.
            If IsDBNull(tabla("NumeroRegeneracion")) Then
                _loadEnabled = (Configuracion.LeerConfiguracion(Variables.COM_CargaMigracion) <> 0)
                _generationDate = ""
            Else
                ' An empty NumeroRegeneracion gives the same result as null. It then fails both
                ' comparisons below, so the defaults are not overwritten.
                If tabla("NumeroRegeneracion") = "" Then
                    _loadEnabled = (Configuracion.LeerConfiguracion(Variables.COM_CargaMigracion) <> 0)
                    _generationDate = ""
                End If

                ' A value equal to CadenaGeneracion or CadenaRegeneracion switches to the
                ' regeneration-load setting and takes FechaGeneracion as text. Both cases set
                ' identical values.
                If tabla("NumeroRegeneracion") = CadenaGeneracion Then
                    _loadEnabled = (Configuracion.LeerConfiguracion(Variables.COM_CargaRegeneracion) <> 0)
                    _generationDate = CStr(tabla("FechaGeneracion"))
                End If
                If tabla("NumeroRegeneracion") = CadenaRegeneracion Then
                    _loadEnabled = (Configuracion.LeerConfiguracion(Variables.COM_CargaRegeneracion) <> 0)
                    _generationDate = CStr(tabla("FechaGeneracion"))
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' One handler serves both cmdCancelar and cmd_Salir, so the two buttons end the form the same
    ''' way.
    ''' </summary>
    Private Sub OnCancelarClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click, cmd_Salir.Click
        _instance = Nothing

        Me.Close()

    End Sub
End Class
