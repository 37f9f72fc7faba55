' Keeps the main form's timing tables and turns them into a results file, while starting and
' stopping capture from the RFID reader. Participant reads are held in the shared ParticipanteTE
' array, which is counted by NumeroDeParticipantesTE. The file loaders fill that array and
' ParticipanteFichero from fixed-width text, and genero_tabla_resultados merges in entries whose
' tags are not yet present, so the loaders must run first. Manual inserts append to the same array
' and to a backup file. GenerarFicheroResultados writes every row out as tab-separated text when
' capture ends or the program exits. FlagUnicaVuelta, set from either the menu or cmbVueltas,
' decides both lap numbering and the first output column.
Imports System.IO

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when a new read of identificadorEntrada should be treated as a repeat rather
    ''' than a new lap. Only the most recent entry with that tag is checked, because the scan runs
    ''' from the end and stops at the first match. With no match it returns False.
    ''' </summary>
    Private Function BuscarParticipanteEnTabla(ByVal identificadorEntrada As String, ByVal tiempoCorredor As String) As Boolean


        Dim i As Integer
        Dim identificadorTabla As String
        Dim dato1 As String
        Dim dato2 As String
        Dim tiempoCorredorMaximoDeteccion As String
        Dim restoTiempoCorredor As String
        Dim result As Boolean

        Try
            result = False
            ' Compared as text against the computed difference, so both sides must be zero-padded
            ' HH:MM:SS for the ordering to hold.
            tiempoCorredorMaximoDeteccion = "23:00:00" 'TIEMPO MÁXIMO PARA SER DIFERENCIADO DE OTRA VUELTA

            For i = NumeroDeParticipantesTE - 1 To 0 Step -1
                identificadorTabla = ParticipanteTE(i).tag

                If identificadorEntrada = identificadorTabla Then

                    ' In single-lap mode any earlier read of the tag makes this one a repeat.
                    If FlagUnicaVuelta = True Then 'si es vuelta única no hacemos nada ya que solo exixte el participante una vez
                        result = True
                        Exit For
                    End If

                    ' Only the first 8 characters (HH:MM:SS) of each time are used, so
                    ' milliseconds are ignored in the lap check.
                    dato2 = Mid$(ParticipanteTE(i).tiempo, 1, 8)
                    dato1 = Mid$(tiempoCorredor, 1, 8)
                    ' A read that comes no later than the minimum interval after zero cannot be a
                    ' second lap, so it falls to the Else and counts as a repeat.
                    If TimeValue(dato1) > TimeValue(TiempoMinimoDeteccion) Then
                        restoTiempoCorredor = restaTiemposSinMs(dato1, dato2)

                        ' If TiempoMinimoDeteccion is "00:02:00", the previous read is 00:10:00
                        ' and the gap comes back as "00:01:00", this returns True (too soon). A
                        ' gap of "00:05:00" leaves result False, so the read counts as a new lap.
                        If restoTiempoCorredor < TiempoMinimoDeteccion Or restoTiempoCorredor > tiempoCorredorMaximoDeteccion Then
                            result = True
                            Exit For
                        End If
                    Else
                        result = True
                    End If

                    ' Ends the search at the first matching tag whatever the outcome. When neither
                    ' condition above held, result is still False from before the match.
                    Exit For
                Else
                    result = False
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

        Return result


    End Function
    ''' <summary>
    ''' Returns the elapsed time between the two HH:MM:SS.MMM strings by passing them to
    ''' restaTiempos, final first.
    ''' </summary>
    Private Function datoTiempoCorredor(ByVal tiempoFinal As String, ByVal tiempoInicial As String) As String

        '' dato = RESTAN TIEMPO DE FINAL A INICIAL DE FORMATO HH:MM:SS.MMM
        Dim dato As String

        dato = restaTiempos(tiempoFinal, tiempoInicial)

        datoTiempoCorredor = dato

    End Function

    ''' <summary>
    ''' Rebuilds both tables from scratch by resetting their counters, then reading the two result
    ''' files line by line.
    ''' </summary>
    Private Sub genero_tablas_desde_ficheros()

        '' Coloco los datos de los ficheros en las tablas oportunas.

        Dim texto As String

        NumeroDeParticipantesTE = 0
        NumeroParticipantesFichero = 0


        Try
            texto = ""

            'genero tabla de ficheros CONJUNTO_TE Y CONJUNTO_AP
            Dim de_entrada1 As New StreamReader(FicheroResultConjunto1)
            Do Until de_entrada1.EndOfStream
                texto = de_entrada1.ReadLine

                ' Fixed-column layout: characters 19–26 hold the tag, 28–29 the antenna and 31–42
                ' the time. Every loaded row starts as lap 1.
                ParticipanteTE(NumeroDeParticipantesTE).tag = Mid$(texto, 19, 8)
                ParticipanteTE(NumeroDeParticipantesTE).antena = Mid$(texto, 28, 2)
                ParticipanteTE(NumeroDeParticipantesTE).tiempo = Mid$(texto, 31, 12)
                ParticipanteTE(NumeroDeParticipantesTE).vuelta = 1

                NumeroDeParticipantesTE = NumeroDeParticipantesTE + 1


            Loop
            de_entrada1.Close()


            ' Rows from the second file go into ParticipanteFichero instead. They are given
            ' antenna "99" whatever the line holds, which marks where they came from.
            Dim de_entrada2 As New StreamReader(FicheroResultConjunto2)
            Do Until de_entrada2.EndOfStream
                texto = de_entrada2.ReadLine

                ParticipanteFichero(NumeroParticipantesFichero).tag = Mid$(texto, 19, 8)
                ParticipanteFichero(NumeroParticipantesFichero).antena = "99"
                ParticipanteFichero(NumeroParticipantesFichero).tiempo = Mid$(texto, 31, 12)
                ParticipanteFichero(NumeroParticipantesFichero).vuelta = 1
                NumeroParticipantesFichero = NumeroParticipantesFichero + 1


            Loop
            de_entrada2.Close()


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub
    ''' <summary>
    ''' Appends to ParticipanteTE each ParticipanteFichero row whose tag is not already there.
    ''' Because NumeroDeParticipantesTE grows inside the loop, a tag repeated in the second file is
    ''' only added once, the first time it is seen. The result is always True, since nothing sets it
    ''' to False.
    ''' </summary>
    Private Function genero_tabla_resultados() As Boolean
        ''en ParticipanteFichero relleno los datos leidos del fichero de usuarios
        Dim i As Integer
        Dim result As Boolean
        Dim encontrado As Boolean
        Dim dato1 As String

        Try
            result = True

            For i = 0 To NumeroParticipantesFichero - 1


                encontrado = busco_valor_en_tabla(i)
                If encontrado = False Then 'No lo encuentro, entonces es dato a tener en cuenta.
                    ParticipanteTE(NumeroDeParticipantesTE).tag = ParticipanteFichero(i).tag
                    dato1 = Mid$(ParticipanteFichero(i).tiempo, 1, 12)
                    ParticipanteTE(NumeroDeParticipantesTE).tiempo = dato1
                    ParticipanteTE(NumeroDeParticipantesTE).antena = ParticipanteFichero(i).antena
                    ParticipanteTE(NumeroDeParticipantesTE).vuelta = 1
                    NumeroDeParticipantesTE = NumeroDeParticipantesTE + 1
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try


        genero_tabla_resultados = result
    End Function

    ''' <summary>
    ''' Linear search of ParticipanteTE for the tag of ParticipanteFichero(posicion). It returns
    ''' True at the first equal tag and compares the text exactly, with no padding.
    ''' </summary>
    Private Function busco_valor_en_tabla(ByVal posicion As Integer) As Boolean

        Dim encontrado As Boolean
        Dim i As Integer
        Dim dato1 As String
        Dim dato2 As String

        Try
            encontrado = False
            For i = 0 To NumeroDeParticipantesTE - 1
                If ParticipanteFichero(posicion).tag = ParticipanteTE(i).tag Then
                    dato1 = Mid$(ParticipanteFichero(posicion).tiempo, 1, 12)
                    dato2 = Mid$(ParticipanteTE(i).tiempo, 1, 12)

                    encontrado = True

                    Exit For
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

        busco_valor_en_tabla = encontrado

    End Function

    ''' <summary>
    ''' The dialog title shows whether the reader is on. On OK, results are written unless a write
    ''' is already flagged as in progress, and the form closes even if an error was shown.
    ''' </summary>
    Private Sub SalirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalirToolStripMenuItem.Click
        Dim respuesta As String
        Dim dato_mostrado As String

        Try

            If FlagLectorActivado = True Then
                dato_mostrado = "activado"
            Else
                dato_mostrado = "desactivado"
            End If

            respuesta = MsgBox("DESEAS SALIR DEL PROGRAMA?", MsgBoxStyle.OkCancel, "El lector está  " & dato_mostrado)
            If respuesta = MsgBoxResult.Ok Then
                ''-antes de salir, me pregunto si he generado los ficheros,
                '' y si no lo he hecho se los genero
                If FlagGenerar = False Then
                    ' tmrTiempo is stopped before writing so it does not tick while the file is
                    ' generated.
                    tmrTiempo.Stop()
                    ' FlagGenerar stays True for the whole write and is cleared afterwards.
                    ' btnFin_Click checks the same flag, so two paths cannot start a write at the
                    ' same time.
                    FlagGenerar = True
                    GenerarFicheroResultados(FicheroResultados)
                    FlagGenerar = False
                End If
                Me.Close()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Me.Close()
        End Try
    End Sub

    Private Sub AcercaDeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AcercaDeToolStripMenuItem.Click

        frmAcerca.Show()

    End Sub

    ''' <summary>
    ''' Overwrites nombreFichero with one tab-separated line per ParticipanteTE row, using the
    ''' system's default ANSI encoding. An error while opening the writer happens outside the Try,
    ''' so it reaches the caller.
    ''' </summary>
    Private Function GenerarFicheroResultados(ByVal nombreFichero As String) As Boolean

        ''grabamos los datos en un fichero de resultados
        Dim i As Integer
        Dim salida As String
        Dim FicheroParticipantes As New System.IO.StreamWriter(nombreFichero, False, System.Text.Encoding.Default)
        Dim result As Boolean
        result = False

        Try

            ' With append set to False the writer has just created or truncated the file, so this
            ' test normally passes.
            If System.IO.File.Exists(nombreFichero) Then
                result = True
                For i = 0 To NumeroDeParticipantesTE - 1
                    If FlagUnicaVuelta = True Then
                        ' Single-lap mode writes the row position as the first field (row 0
                        ' becomes "000001"). Multi-lap mode writes the lap number instead. The tag
                        ' goes through Val and is padded to 16 digits, so "00001234" becomes
                        ' "0000000000001234".
                        salida = Format(i + 1, "000000") & vbTab & "21" & vbTab & Format(Val(ParticipanteTE(i).tag), "0000000000000000") & vbTab & Format(Val(ParticipanteTE(i).antena), "00") & vbTab & ParticipanteTE(i).tiempo
                    Else
                        salida = Format(Val(ParticipanteTE(i).vuelta), "000000") & vbTab & "21" & vbTab & Format(Val(ParticipanteTE(i).tag), "0000000000000000") & vbTab & Format(Val(ParticipanteTE(i).antena), "00") & vbTab & ParticipanteTE(i).tiempo
                    End If

                    FicheroParticipantes.WriteLine(salida)
                Next
                FicheroParticipantes.Close()

            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

        GenerarFicheroResultados = result

    End Function

    ''' <summary>
    ''' Sets the form up for the departure view: a tall list showing 13 entries, capture already
    ''' enabled for stopping, the lap selector locked and the tables reset.
    ''' </summary>
    Private Sub SalidaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalidaToolStripMenuItem.Click

        GenerarToolStripMenuItem.Enabled = False

        btnInicio.ForeColor = Color.DarkGreen

        btnInicio.Enabled = False
        btnFin.Enabled = True
        cmbVueltas.Enabled = False

        lstLista.BackColor = Color.WhiteSmoke

        lstLista.Items.Clear()
        lstLista.Height = 7500

        DATOSMOSTRADOS = 13
        inicializoTablasContadores()
    End Sub

    ''' <summary>
    ''' Switches to file mode: a short list showing 5 entries, Start available, and the tables
    ''' reset.
    ''' </summary>
    Private Sub FicheroToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FicheroToolStripMenuItem.Click

        GenerarToolStripMenuItem.Enabled = False
        btnInicio.Enabled = True
        btnFin.Enabled = False
        cmbVueltas.Enabled = True
        lstLista.BackColor = Color.WhiteSmoke

        lstLista.Items.Clear()
        lstLista.Height = 2385
        DATOSMOSTRADOS = 5

        inicializoTablasContadores()

    End Sub

    ''' <summary>
    ''' Same setup as file mode but with a smaller list, and it opens frmHoraInicio so a start time
    ''' can be entered.
    ''' </summary>
    Private Sub HoraDeSalidaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HoraDeSalidaToolStripMenuItem.Click

        GenerarToolStripMenuItem.Enabled = False
        btnInicio.Enabled = True
        btnFin.Enabled = False
        cmbVueltas.Enabled = True
        lstLista.BackColor = Color.WhiteSmoke

        lstLista.Items.Clear()
        lstLista.Height = 990
        DATOSMOSTRADOS = 5

        inicializoTablasContadores()

        frmHoraInicio.Show()

        btnInicio.Enabled = True

    End Sub

    Private Sub ComunicacionesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComunicacionesToolStripMenuItem.Click


        Comunicacion()

    End Sub

    Private Sub FicherosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FicherosToolStripMenuItem.Click

        frmActualizar.Show()

    End Sub

    ''' <summary>
    ''' Selects start-time mode, which means btnInicio_Click will not replace HoraInicio with the
    ''' clock. The current HoraInicio is kept in HoraInicioUltima before frmHoraInicio opens.
    ''' </summary>
    Private Sub HoraDeInicioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HoraDeInicioToolStripMenuItem.Click

        FlagTiempoCompeticion = False ' FuncionalidadHoraInicio
        FlagHoraDeInicio = True
        HoraInicioUltima = HoraInicio

        frmHoraInicio.Show()

        btnInicio.Enabled = True

    End Sub

    ''' <summary>
    ''' The flags are left as they are. Only HoraInicio is kept in HoraInicioUltima before
    ''' frmTiempoDeChip opens.
    ''' </summary>
    Private Sub TiempoDeChipToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TiempoDeChipToolStripMenuItem.Click


        HoraInicioUltima = HoraInicio

        frmTiempoDeChip.Show()

        btnInicio.Enabled = True

    End Sub

    ''' <summary>
    ''' Selects competition-time mode. Like start-time mode, this stops btnInicio_Click from taking
    ''' the clock as the start.
    ''' </summary>
    Private Sub TiempoDeCompeticiónToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TiempoDeCompeticiónToolStripMenuItem.Click

        FlagTiempoCompeticion = True 'FuncionalidadHoraInicio
        FlagHoraDeInicio = False

        HoraInicioUltima = HoraInicio
        frmHoraInicio.Show()

        btnInicio.Enabled = True

    End Sub

    ''' <summary>
    ''' Mirrors the Varias handler and cmbVueltas_SelectedIndexChanged, keeping the flag, the two
    ''' menu checks, the label and the combo text in step.
    ''' </summary>
    Private Sub VueltaUnicaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VueltaUnicaToolStripMenuItem.Click

        FlagUnicaVuelta = True

        VueltaUnicaToolStripMenuItem.Checked = True
        VariasToolStripMenuItem.Checked = False
        lblPuesto.Text = "Posición"
        cmbVueltas.Text = "UNICA"
    End Sub

    Private Sub VariasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VariasToolStripMenuItem.Click

        FlagUnicaVuelta = False

        VueltaUnicaToolStripMenuItem.Checked = False
        VariasToolStripMenuItem.Checked = True
        lblPuesto.Text = "Nº Vuelta"

        cmbVueltas.Text = "VARIAS"


    End Sub

    ''' <summary>
    ''' The chosen text becomes the minimum lap interval that BuscarParticipanteEnTabla reads with
    ''' TimeValue and compares as text. The list items therefore need to be in HH:MM:SS form.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbIntervaloVuelta.SelectedIndexChanged

        TiempoMinimoDeteccion = cmbIntervaloVuelta.Text

    End Sub

    ''' <summary>
    ''' Starts capture. It backs up any non-empty previous results, fixes the start time if none was
    ''' chosen, resets the tables, and turns on the reader and its antennas once a TCP connection is
    ''' flagged.
    ''' </summary>
    Private Sub btnInicio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInicio.Click

        Try
            Dim NuevoFichero As String
            Dim d1 As String
            Dim m1 As String
            Dim a1 As String
            Dim fechaCopia As String
            Dim horaCopia As String

            ''generamos posible copia del fichero de resultados anterior

            If My.Computer.FileSystem.FileExists(FicheroResultados) Then

                If FileLen(FicheroResultados) > 0 Then
                    d1 = Format(System.DateTime.Today.Day, "00")
                    m1 = Format(Month(Today), "00")
                    a1 = Format(Year(Today), "0000")

                    fechaCopia = d1 & m1 & a1

                    horaCopia = Hour(Now()) & Minute(Now())

                    ' Removes the last 4 characters (the extension) and adds day, month, year and
                    ' time. Hour and minute are not padded, so 9:05 gives "95" and 19:45 gives
                    ' "1945".
                    NuevoFichero = Mid(FicheroResultados, 1, Len(FicheroResultados) - 4) & "_" & fechaCopia & "_" & horaCopia & ".txt"

                    FileCopy(FicheroResultados, NuevoFichero)

                End If

            End If

            lstLista.Items.Clear()
            lstListaAux.Items.Clear()

            ' The clock is used only when no start time was set and neither start-time nor
            ' competition-time mode is selected.
            If HoraInicio = "00:00:00" And FlagTiempoCompeticion = False And FlagHoraDeInicio = False Then
                HoraInicio = TimeString
            End If

            btnFin.Enabled = True
            cmdInsertar.Enabled = True
            cmdEliminar.Enabled = True


            FlagInicio = True

            ' Resetting the tables here means capture always starts from an empty table.
            inicializoTablasContadores()

            txtCorredor.Focus()

            TiempoCarrera = "00:00:00"

            ''Activamos el lector
            Envio_Datos_A_RFID(1)

            ' FlagConectadoTCP is checked after command 1 has been sent. Only when it is set do
            ' the send timer and clock start and the antennas get command 4. Otherwise the start
            ' button stays enabled.
            If FlagConectadoTCP = True Then
                tmrEnvio.Start()
                tmrHora.Start()
                lstLista.BackColor = Color.GreenYellow
                btnInicio.Enabled = False
                txtTagPrueba.Enabled = False
                btnFin.Enabled = True

                'Enviar 4 - Engage All Antenna
                Envio_Datos_A_RFID(4) 'Activamos las antenas del lector
            Else
                MsgBox("NO SE HA ESTABLECIDO COMUNICACIÓN", MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try


    End Sub

    ''' <summary>
    ''' Stops capture after confirmation. It halts both timers, clears the clock and insert/delete
    ''' flags, sends command 2 to the reader, writes the results file, and then deletes the insert
    ''' and delete backup files.
    ''' </summary>
    Private Sub btnFin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFin.Click

        Try
            Dim resp As String

            resp = MsgBox("DESEAS FINALIZAR LA CAPTACIÓN DE DATOS?", MsgBoxStyle.OkCancel, "FINALIZACIÓN...")

            If resp = MsgBoxResult.Ok Then

                tmrEnvio.Stop()
                tmrHora.Stop()
                Segundos = 0
                Minutos = 0
                Horas = 0
                lblHoras.Text = ""
                GenerarToolStripMenuItem.Enabled = True
                ActualizarToolStripMenuItem.Enabled = True

                FlagInicio = False
                FlagInsertado = False
                FlagEliminado = False


                btnInicio.Enabled = True

                btnFin.Enabled = False
                txtTagPrueba.Enabled = True
                txtCorredor.Focus()
                btnAceptar.Enabled = True

                'Enviar 2 - Disengage - Por si le queda activo(activa la transmision de las ventanas)

                Envio_Datos_A_RFID(2)


                ' The results are written before the backup files below are deleted, so manual
                ' inserts already in ParticipanteTE get into the output first.
                If FlagGenerar = False Then
                    FlagGenerar = True
                    GenerarFicheroResultados(FicheroResultados)
                    FlagGenerar = False
                End If

                lblHoras.Text = "00:00:00"


                ''borro posibles copias 
                If My.Computer.FileSystem.GetFileInfo(FicheroEliminados).Exists Then Kill(FicheroEliminados)
                If My.Computer.FileSystem.GetFileInfo(FicheroInsertados).Exists Then Kill(FicheroInsertados)

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try


    End Sub

    ''' <summary>
    ''' Adds a manual entry only when esNumero accepts the number typed.
    ''' </summary>
    Private Sub cmdInsertar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInsertar.Click

        Dim LetrasValidas As Boolean

        LetrasValidas = esNumero(txtCorredor.Text)

        If LetrasValidas = True Then

            insertoParticipante()
            txtCorredor.Focus()
        Else
            MsgBox("Dato no válido", MsgBoxStyle.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Appends a manual row to ParticipanteTE and to FicheroInsertados. Nothing happens while
    ''' FlagBloqueo is set or the runner box is empty.
    ''' </summary>
    Private Sub insertoParticipante()

        Dim salida As String
        Dim i As Integer
        Dim tiempoCarreraMS As String
        Dim HoraInicioFuncion As String
        Dim FechaParticipante As DateTime
        Dim NumeroPadreETIQUETA As String

        Try

            If FlagBloqueo = False Then
                If txtCorredor.Text <> "" Then

                    FechaParticipante = System.DateTime.UtcNow
                    '' guardamos el dato en un fichero de respaldo y en la tabla de ficheros
                    If txtHoras.Text <> "" Or txtMinutos.Text <> "" Or txtSegundos.Text <> "" Then
                        If txtHoras.Text = "" Then
                            txtHoras.Text = "00"
                        End If
                        If txtMinutos.Text = "" Then
                            txtMinutos.Text = "00"
                        End If
                        If txtSegundos.Text = "" Then
                            txtSegundos.Text = "00"
                        End If

                        ' This value is replaced on the next line. Its effect is that a time
                        ' TimeValue cannot read raises an error and reaches the Catch before
                        ' anything is stored.
                        tiempoCarreraMS = Format(TimeValue(txtHoras.Text & ":" & txtMinutos.Text & ":" & txtSegundos.Text), "hh:mm:ss")
                        ' Empty boxes were filled with "00" above, so hours "1", minutes "" and
                        ' seconds "7" become "01:00:07". The current UTC millisecond, say 42, is
                        ' then added as ".042".
                        tiempoCarreraMS = Format(Val(txtHoras.Text), "00") & ":" & Format(Val(txtMinutos.Text), "00") & ":" & Format(Val(txtSegundos.Text), "00")

                        tiempoCarreraMS = tiempoCarreraMS & "." & Format(Val(FechaParticipante.Millisecond), "000") 'valor del patron tiempo del corredor
                        ParticipanteTE(NumeroDeParticipantesTE).tiempo = tiempoCarreraMS

                    Else

                        ' With no typed time, elapsed time is the current HoraActual with this
                        ' moment's milliseconds minus HoraInicio at ".000". For example,
                        ' 10:15:30.250 minus 10:00:00.000 gives 00:15:30.250.
                        HoraInicioFuncion = HoraActual
                        HoraInicioFuncion = HoraInicioFuncion & "." & Format(Val(FechaParticipante.Millisecond), "000") 'VALOR DEL PATRON TIEMPO DEL CORREDOR


                        tiempoCarreraMS = HoraInicio & ".000"

                        ParticipanteTE(NumeroDeParticipantesTE).tiempo = datoTiempoCorredor(HoraInicioFuncion, tiempoCarreraMS)

                    End If

                    ' The runner number is padded to 6 digits ("42" becomes "000042"). Antenna
                    ' "00" marks a manual entry.
                    NumeroPadreETIQUETA = Format(Val(txtCorredor.Text), "000000")
                    ParticipanteTE(NumeroDeParticipantesTE).tag = NumeroPadreETIQUETA
                    ParticipanteTE(NumeroDeParticipantesTE).antena = "00"
                    ParticipanteTE(NumeroDeParticipantesTE).vuelta = 1

                    If FlagUnicaVuelta = False Then
                        ' In multi-lap mode the lap is one more than the latest earlier row with
                        ' the same tag, so a tag's third entry gets lap 3.
                        For i = NumeroDeParticipantesTE - 1 To 0 Step -1

                            If ParticipanteTE(NumeroDeParticipantesTE).tag = ParticipanteTE(i).tag Then
                                ParticipanteTE(NumeroDeParticipantesTE).vuelta = ParticipanteTE(i).vuelta + 1
                                Exit For
                            End If
                        Next
                    End If

                    ' The backup line follows the results file layout but always has "000000" in
                    ' the first field. It is appended, so earlier inserts are kept until
                    ' btnFin_Click deletes the file.
                    salida = "000000" & vbTab & "21" & vbTab & Format(Val(ParticipanteTE(NumeroDeParticipantesTE).tag), "0000000000000000") & vbTab & Format(Val(ParticipanteTE(NumeroDeParticipantesTE).antena), "00") & vbTab & ParticipanteTE(NumeroDeParticipantesTE).tiempo & vbCrLf

                    My.Computer.FileSystem.WriteAllText(FicheroInsertados, salida, True)

                    ' The count only goes up once the row and its backup line are complete.
                    ' leo_tabla_entrada therefore runs with the new row included.
                    NumeroDeParticipantesTE = NumeroDeParticipantesTE + 1

                    txtCorredor.Text = ""
                    txtCorredor.Focus()

                    leo_tabla_entrada()

                    txtHoras.Text = ""
                    txtMinutos.Text = ""
                    txtSegundos.Text = ""
                    FlagInsertado = True

                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub


    ''' <summary>
    ''' Hands the typed number to frmEliminar through ELIMINADO and flags that a deletion was
    ''' requested. The removal itself happens in that form.
    ''' </summary>
    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        ''elimina un participante a la tabla de ficheros y la coloca en el fichero de bajas si no esta.
        If txtCorredor.Text <> "" Then
            ELIMINADO = txtCorredor.Text
            frmEliminar.Show()
            FlagEliminado = True
        End If

    End Sub

    ''' <summary>
    ''' Any text other than "UNICA" selects multi-lap mode. The menu checks and label are kept in
    ''' step with the two menu handlers.
    ''' </summary>
    Private Sub cmbVueltas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVueltas.SelectedIndexChanged

        If cmbVueltas.Text = "UNICA" Then
            FlagUnicaVuelta = True
            VueltaUnicaToolStripMenuItem.Checked = True
            VariasToolStripMenuItem.Checked = False
            lblPuesto.Text = "Posición"
        Else
            FlagUnicaVuelta = False
            VariasToolStripMenuItem.Checked = True
            VueltaUnicaToolStripMenuItem.Checked = False
            lblPuesto.Text = "Nº Vuelta"
        End If

    End Sub

    ''' <summary>
    ''' Resends command 4 (engage all antennas) on every tick between btnInicio_Click starting
    ''' tmrEnvio and btnFin_Click stopping it.
    ''' </summary>
    Private Sub tmrEnvio_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrEnvio.Tick

        Envio_Datos_A_RFID(4)


    End Sub
End Class
