Public Class frmDatosParticipante

    Private Sub frmDatosParticipante_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblPuesto.Text = "Puesto: " & SeleccionPuesto
        lblTag.Text = "Dorsal: " & SeleccionTag
        lblTiempo.Text = "Tiempo: " & SeleccionTiempo
    End Sub

    Private Sub cmdCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCerrar.Click
        Me.Close()
    End Sub

End Class
