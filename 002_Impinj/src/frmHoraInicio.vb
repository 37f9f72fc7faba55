Public Class frmHoraInicio

    Private Sub frmHoraInicio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If FlagTiempoCompeticion = True Then
            lblHora.Text = "Tiempo de competición (HH:MM:SS)"
            txtHora.Text = HORANULA
        Else
            lblHora.Text = "Hora de inicio (HH:MM:SS)"
            txtHora.Text = HoraInicio
        End If
    End Sub

    ''' <summary>
    ''' With FlagTiempoCompeticion the time typed is the race time already run, so the start was
    ''' that long ago; otherwise it is the start time itself. Runners already in the table are
    ''' shifted to the new start.
    ''' </summary>
    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        Dim hora As String

        Try
            hora = Format(TimeValue(txtHora.Text), "HH:mm:ss")
        Catch ex As Exception
            MsgBox("Hora no válida", MsgBoxStyle.Critical)
            Exit Sub
        End Try

        If FlagTiempoCompeticion = True Then
            HoraInicio = frmPrincipal.restaTiemposSinMs(TimeString, hora)
        Else
            HoraInicio = hora
        End If
        frmPrincipal.lblHoraInicio.Text = HoraInicio
        frmPrincipal.cambio_hora_inicio_participantes("000")
        frmPrincipal.redibujo_datos()
        Me.Close()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Close()
    End Sub

End Class
