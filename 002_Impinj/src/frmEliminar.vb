''' <summary>
''' Confirmation dialog that removes one participant, chosen by the shared ELIMINADO value, from the
''' shared ParticipanteTE table. Accepting logs the removed reading to FicheroEliminados, drops it
''' from the table, then has frmPrincipal re-sort and reload it. A set FlagBloqueo blocks the
''' removal. Cancelling clears and refocuses frmPrincipal's txtCorredor.
''' </summary>
Public Class frmEliminar

    Private Sub cmbAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAceptar.Click
        Try


            Dim q As Integer
            Dim existe As Boolean
            Dim ch As String

            existe = False
            If FlagBloqueo = False Then
                ' Pads to six digits so the plain string comparison below can match, e.g. "42"
                ' becomes "000042".
                ELIMINADO = Format(Val(ELIMINADO), "000000")
                For q = 0 To NumeroDeParticipantesTE - 1
                    If ParticipanteTE(q).tag = ELIMINADO Then
                        existe = True
                        ' Tab-separated log line: fixed "000000" and "21" fields, the tag padded
                        ' to 16 digits, the antenna to 2, then the time.
                        ch = "000000" & Chr(9) & "21" & Chr(9) & Format(Val(ParticipanteTE(q).tag), "0000000000000000") & Chr(9) & Format(Val(ParticipanteTE(q).antena), "00") & Chr(9) & ParticipanteTE(q).tiempo & vbCrLf
                        My.Computer.FileSystem.WriteAllText(FicheroEliminados, ch, True)
                        ' Copies the last entry over slot q, and the count drop below discards the
                        ' old last slot, so the order changes and the table is re-sorted.
                        ParticipanteTE(q).tag = ParticipanteTE(NumeroDeParticipantesTE - 1).tag
                        ParticipanteTE(q).tiempo = ParticipanteTE(NumeroDeParticipantesTE - 1).tiempo
                        ParticipanteTE(q).antena = ParticipanteTE(NumeroDeParticipantesTE - 1).antena
                        ParticipanteTE(q).vuelta = ParticipanteTE(NumeroDeParticipantesTE - 1).vuelta

                        Exit For
                    End If
                Next q

                If existe = True Then
                    NumeroDeParticipantesTE = NumeroDeParticipantesTE - 1
                    frmPrincipal.ordeno_tabla_entrada()
                    frmPrincipal.leo_tabla_entrada()
                End If
                ' Closes even when no tag matched, leaving the table unchanged.
                Me.Close()

            Else

                lblEliminar.Text = "EL PARTICIPANTE Nº " & ELIMINADO & " NO HA SIDO BORRADO"

            End If


        Catch ex As Exception
            MsgBox(Err.Description)

        End Try
    End Sub

    Private Sub cmbCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCancelar.Click
        frmPrincipal.txtCorredor.Text = ""
        frmPrincipal.txtCorredor.Focus()
        Me.Close()
    End Sub

    Private Sub frmEliminar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblEliminar.Text = "SE VA A ELIMINAR EL PARTICIPANTE Nº "
        lblEliminar1.Text = ELIMINADO
    End Sub
    Private Sub frmEliminar_unLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frmPrincipal.txtCorredor.Text = ""
        frmPrincipal.txtCorredor.Focus()
    End Sub


End Class
