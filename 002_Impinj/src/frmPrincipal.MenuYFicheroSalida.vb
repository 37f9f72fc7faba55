' Handles the timing form's menus and buttons: switching race modes, opening the reader
' connection, choosing antennas and transmit power, and reloading results from the backup file.
' Most buttons only forward a numeric command to Envio_Datos_A_RFID, and only while
' FlagConectadoTCP is set; Comunicacion sets that flag once the reader opens. Choosing antennas or
' a power rebuilds the reader's RO spec by calling Delete_RoSpec, Add_RoSpec and Enable_RoSpec in
' that order. FlagMenuSalida is shared by the SALIDA handler and the mode combo box so that the
' two do not call each other in a loop.
Imports ADODB
Imports System.IO
Imports Org.LLRP.LTK.LLRPV1
Imports Org.LLRP.LTK.LLRPV1.DataType
Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

#Region "Menú "
    Private Sub SALIDAToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SALIDAToolStripMenuItem1.Click
        Dim MiResultado As Integer
        Try
            ' With OkCancel, MsgBox returns 1 (Ok) when the user accepts. Cancel returns 2, which
            ' leaves the current mode as it is.
            MiResultado = MsgBox("DESEAS CAMBIAR A MODO SALIDA?", MsgBoxStyle.OkCancel, "CAMBIO MODO...")
            If MiResultado = 1 Then
                ' The flag stays True while ComboBox1.Text is changed below. If that change raises
                ' the combo box's event, the combo handler sees the flag and does not call back
                ' into this method. The flag is cleared again before the handler ends.
                FlagMenuSalida = True
                SPRINTToolStripMenuItem.Checked = False
                METAToolStripMenuItem1.Checked = False
                Me.PASOToolStripMenuItem.Checked = False
                SALIDAToolStripMenuItem1.Checked = True
                SeleccionDensidad = " 128_256"
                ComboBox1.Text = "SALIDA"
                btnReinicio.Text = "Inicio Salida"
                btnPausa.Text = "Fin Salida"
                ' In start mode only the relabelled btnReinicio and btnPausa are meant to be used,
                ' so the normal start and end buttons are turned off.
                btnInicio.Enabled = False
                btnFin.Enabled = False
                btnReinicio.Enabled = True
                FlagMenuSalida = False

                btnPausa.Font = New Font("Arial", 9.75, FontStyle.Bold)
                btnReinicio.Font = New Font("Arial", 9.75, FontStyle.Bold)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Nothing)
            Exit Sub
        End Try
    End Sub
    Private Sub ComboBox1_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Each mode name calls its own menu handler, but only when FlagMenuSalida is False. It is
        ' True only while the SALIDA handler is setting the combo text itself.
        If ComboBox1.Text = "SPRINT" And FlagMenuSalida = False Then
            SPRINTToolStripMenuItem_Click(sender, e)
        ElseIf ComboBox1.Text = "META" And FlagMenuSalida = False Then
            METAToolStripMenuItem1_Click(sender, e)
        ElseIf ComboBox1.Text = "PASO" And FlagMenuSalida = False Then
            PASOToolStripMenuItem_Click(sender, e)
        ElseIf ComboBox1.Text = "SALIDA" And FlagMenuSalida = False Then
            SALIDAToolStripMenuItem1_Click(sender, e)
        End If
        ' Command 8 is sent on every selection change while connected, whether or not a mode
        ' handler ran above.
        If FlagConectadoTCP = True Then
            Envio_Datos_A_RFID(8)
        End If

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If FlagConectadoTCP = True Then
            Envio_Datos_A_RFID(12)
        End If

    End Sub
    Private Sub btnReinicio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReinicio.Click
        If FlagConectadoTCP = True Then
            Envio_Datos_A_RFID(9)
        End If

    End Sub
    Private Sub NormalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NormalToolStripMenuItem.Click
        NormalToolStripMenuItem.Checked = True
        LecturaDeFicherosToolStripMenuItem.Checked = False
        CronometrajeToolStripMenuItem.Checked = False
        btnInicio.Enabled = True
        btnFin.Enabled = False
        ComboBox1.Enabled = True
        cmbVueltas.Enabled = True
        FlagFConjunto = False
        FlagCronoMetraje = False
        Me.lstLista.BackColor = Color.GreenYellow
        ' The suffix is added to whatever the title holds at that moment, such as the connection
        ' text set by Comunicacion.
        Me.Text = Me.Text + " CLASIFICACIÓN GENERAL"
        lstLista.Items.Clear()
        lstListaAux.Items.Clear()
        Me.lstLista.Height = 7500
        DATOSMOSTRADOS = 16
        ' The counter tables are reset after both lists are emptied, so the display and the
        ' counters start again together.
        inicializoTablasContadores()
    End Sub
    Private Sub LecturaDeFicherosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LecturaDeFicherosToolStripMenuItem.Click
    End Sub

#End Region

#Region "Funciones relacionadas con gestion fichero de salida"


    ''' <summary>
    ''' Returns True only when reader.Open reports success and the status is Success. It returns
    ''' False on any failure or exception, and then leaves FlagConectadoTCP as it was.
    ''' </summary>
    Private Function Comunicacion() As Boolean
        Dim ret As Boolean
        Try
            ret = True

            DireccionIP = My.Settings.DireccionIP
            ' The port is fixed at 5000. Val turns it into a number at the Open call.
            Puerto = "5000"


            ' The time is synchronised before the connection attempt, whatever the attempt's
            ' result.
            SincronizarHora()
            Dim status As ENUM_ConnectionAttemptStatusType
            Dim Respuesta As String
            Dim conectado As Boolean

            conectado = reader.Open(DireccionIP, Val(Puerto), status)
            Respuesta = status.ToString()
            Dim msg As MSG_GET_READER_CONFIG = New MSG_GET_READER_CONFIG

            If conectado <> True OrElse status <> ENUM_ConnectionAttemptStatusType.Success Then

                ret = False
                Exit Try
            End If

            ' Tag reports are subscribed to only after a successful open. Each successful call
            ' adds one more subscription.
            AddHandler reader.OnRoAccessReportReceived, AddressOf reader_OnRoAccessReportReceived
            Me.Text = "CONECTADO POR TCP CON IP (" & DireccionIP & ")"
            FlagConectadoTCP = True
        Catch ex As Exception
            ' Inside a Catch, Err.Description carries the caught exception's message.
            MsgBox(Err.Description, vbOKOnly, Nothing)
            ret = False
            Exit Try


        End Try
        Return ret

    End Function


    Private Sub btnPausa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPausa.Click
        If FlagConectadoTCP = True Then
            Envio_Datos_A_RFID(10)
        End If

    End Sub
    Private Sub lstLista_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstLista.SelectedIndexChanged

        ' The selected line is split by fixed character positions: characters 1–6 are the place,
        ' 11–16 the tag and 22–33 the time. frmDatosParticipante then reads these shared fields.
        SeleccionTag = Mid(lstLista.SelectedItem, 11, 6)
        SeleccionTiempo = Mid(lstLista.SelectedItem, 22, 12)
        SeleccionPuesto = Mid(lstLista.SelectedItem, 1, 6)
        frmDatosParticipante.Show()

    End Sub

    Private Sub ToolStripMenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem10.Click
        redibujo_datos()

    End Sub
    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click

        Try
            ' elijoAntenas fills SeleccionAntenas from the checkboxes. A blank result means no
            ' antenna was chosen, and nothing is changed.
            elijoAntenas()
            If Trim(SeleccionAntenas) = "" Then
                MsgBox("NO SE HA SELECCIONADO NINGUNA ANTENA", MsgBoxStyle.Information, Nothing)
                Exit Sub
            End If


            ' The existing spec is deleted before the new one is added and enabled, so the reader
            ' ends with a single spec that uses the new antennas.
            Delete_RoSpec()
            Add_RoSpec()
            Enable_RoSpec()

            btnInicio.Enabled = True
            btnFin.Enabled = True
            ' After acceptance, the antenna choice and the test tag are locked. They cannot be
            ' changed until the controls are enabled again.
            btnAceptar.Enabled = False
            chkAntena1.Enabled = False
            chkAntena2.Enabled = False
            chkAntena3.Enabled = False
            chkAntena4.Enabled = False


            TagDePrueba = txtTagPrueba.Text
            txtTagPrueba.Enabled = False
        Catch ex As Exception
            MsgBox(Err.Description, vbOKOnly, Nothing)
            Exit Try
        End Try


    End Sub

    Private Sub ToolStripMenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem11.Click
        frmFicherosAntenas.ShowDialog()

    End Sub
    Private Sub cmbPotencia_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPotencia.SelectedIndexChanged
        Try
            ' A power is chosen only while ComboBox3 has switched the transmit power on.
            If FlagPotenciaActivada = True Then
                ' "MINIMA" maps to 1. "MAXIMA" maps to 71 for reader type 0 and 91 for any other
                ' type. Any other text goes through Val, so "30" gives 30 and text with no leading
                ' number gives 0.
                If cmbPotencia.Text = "MINIMA" Then
                    Potencia = 1
                ElseIf cmbPotencia.Text = "MAXIMA" Then
                    If TipoDeLector = 0 Then
                        Potencia = 71
                    Else
                        Potencia = 91
                    End If

                Else
                    Potencia = Val(cmbPotencia.Text)
                End If
                ' The spec is rebuilt so that the new Potencia value reaches the reader.
                Delete_RoSpec()
                Add_RoSpec()
                Enable_RoSpec()

            End If
        Catch ex As Exception
            MsgBox(Err.Description, vbOKOnly, Nothing)
            Exit Try
        End Try


    End Sub

    Private Sub FiltrosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FiltrosToolStripMenuItem.Click
        frmFiltro.Show()

    End Sub
    Private Sub ToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click
        Dim objetoleer As StreamReader
        Dim linea As String = ""

        Try
            'Paso los datos a una tabla en memoria
            objetoleer = New StreamReader(FicheroResultadosBackup)
            Dim i As Integer

            While objetoleer.EndOfStream = False
                linea = objetoleer.ReadLine
                ' Val reads the number from characters 11 to 26 and stops at the first non-numeric
                ' character, giving 0 if there is none; the table keeps it as six characters. Mid gives
                ' an empty string when the line is shorter than the start position.
                ParticipanteTE(i).tag = Format(Val(Mid(linea, 11, 16)), "000000")
                ' The time is taken from characters 31–42 of the same line.
                ParticipanteTE(i).tiempo = Mid(linea, 31, 12)
                i = i + 1
            End While
            objetoleer.Close()
            ' The count is stored before leo_tabla_entrada processes the table, and equals the
            ' number of lines read.
            NumeroDeParticipantesTE = i
            leo_tabla_entrada()


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Nothing)
            ' A read failure shows the error and then closes the form.
            Me.Close()
            Exit Sub
        End Try
    End Sub

    Private Sub btnLimpiarLista_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLimpiarLista.Click
        lstLista.Items.Clear()
        lstListaAux.Items.Clear()


    End Sub
    Private Sub SincronizarHoraSistemaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SincronizarHoraSistemaToolStripMenuItem.Click
        If FlagConectadoTCP = True Then
            Envio_Datos_A_RFID(3)
        End If

    End Sub
    Private Sub ToolStripMenuItem7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem7.Click
        frmFicherosVueltas.ShowDialog()
    End Sub
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        'Descativo o activo potencia
        If ComboBox3.Text = "SI" Then
            FlagPotenciaActivada = True
            cmbPotencia.Enabled = True
        Else
            FlagPotenciaActivada = False
            cmbPotencia.Enabled = False
        End If
    End Sub

#End Region

End Class
