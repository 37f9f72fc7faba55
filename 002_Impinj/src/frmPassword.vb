''' <summary>
''' Gates the program behind fixed credentials: FlagPassword is set only when both typed values
''' equal USUARIO and CLAVE, and the caller reads the flag after the dialog closes.
''' </summary>
Public Class frmPassword

    Private Sub frmPassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clearing the flag on load means that closing the window any other way leaves it False.
        FlagPassword = False
        txtUsuario.Text = ""
        txtClave.Text = ""
    End Sub

    ''' <summary>
    ''' Only the operator's user and password let the program go on with this reader.
    ''' </summary>
    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        FlagPassword = (txtUsuario.Text = USUARIO And txtClave.Text = CLAVE)
        If FlagPassword = False Then
            MsgBox("Usuario o clave no válidos", MsgBoxStyle.Critical)
        End If
        Me.Close()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        FlagPassword = False
        Me.Close()
    End Sub

End Class
