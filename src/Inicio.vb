''' <summary>
''' Starts the program with the price window as its main form.
''' </summary>
Module Inicio
    Sub Main()
        Application.Run(New frm_Precios())
    End Sub
End Module
