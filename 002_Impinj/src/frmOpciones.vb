''' <summary>
''' Chooses the reader type in TipoDeLector: loading marks the radio button for the current value,
''' and accepting stores LECTOR_SI91 if that button is checked, otherwise LECTOR_ATL98.
''' </summary>
Public Class frmOpciones

    Private Sub frmOpciones_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        rbATL98.Checked = (TipoDeLector = LECTOR_ATL98)
        rbSI91.Checked = (TipoDeLector = LECTOR_SI91)
    End Sub

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        If rbSI91.Checked = True Then
            TipoDeLector = LECTOR_SI91
        Else
            TipoDeLector = LECTOR_ATL98
        End If
        Me.Close()
    End Sub

End Class
