''' <summary>
''' On load, clears lstFicheros and passes it to CrearFicherosPor with the prefix "ANTENA_" and
''' False; any exception is shown in a message box.
''' </summary>
Public Class frmFicherosAntenas

    Private Sub frmFicherosAntenas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            lstFicheros.Items.Clear()
            CrearFicherosPor("ANTENA_", False, lstFicheros)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmdCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCerrar.Click
        Me.Close()
    End Sub

End Class
