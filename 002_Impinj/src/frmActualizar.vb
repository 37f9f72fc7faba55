''' <summary>
''' Edits the results file path kept in FicheroResultados; both buttons copy the resulting value
''' into the main form's results box before closing.
''' </summary>
Public Class frmActualizar

    Private Sub frmActualizar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtFichero.Text = FicheroResultados
    End Sub

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        ' Blank or all-space text keeps the previous path.
        If Trim(txtFichero.Text) <> "" Then
            FicheroResultados = Trim(txtFichero.Text)
        End If
        frmPrincipal.txtResultados.Text = FicheroResultados
        Me.Close()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        frmPrincipal.txtResultados.Text = FicheroResultados
        Me.Close()
    End Sub

End Class
