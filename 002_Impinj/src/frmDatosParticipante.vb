Public Class frmDatosParticipante

    ''' <summary>Shows the selected line's data, also when the window is already open.</summary>
    Public Shadows Sub Show()
        lblPuesto.Text = "Puesto: " & SeleccionPuesto
        lblTag.Text = "Dorsal: " & SeleccionTag
        lblTiempo.Text = "Tiempo: " & SeleccionTiempo
        MyBase.Show()
    End Sub

    Private Sub cmdCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCerrar.Click
        Me.Close()
    End Sub

End Class
