' Connects to the RFID reader over telnet, sets up the main form's state, and turns raw tag reads
' into the in-memory entry table shown in the list box. On load the form resets counters, flags
' and file paths and shows the options dialog. It then runs the reader communication check and,
' only if that succeeds, the update and filter dialogs; otherwise it closes. Each read goes
' through genero_tabla_entrada, which filters by tag prefix, takes the six-character code, maps it
' to a bib number and appends it with its elapsed time and lap. redibujo_datos sorts the table by
' time and forces leo_tabla_entrada to repaint, with NumeroDeParticipantesTE as the shared row
' count for inserting, sorting and display.
Imports impinj.Atlas.Common
Imports impinj.Atlas.LLRP

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    'Variables to handle the TCP connection

    Public Sub ConectToServer(ByVal ip As String, ByVal login As String, ByVal password As String, ByVal port As Integer, ByVal timeout As Integer)

        ' Raw text returned by the telnet login, whose final non-blank character identifies the
        ' shell prompt.
        Dim ResponseString As String
        Dim Tipo_Prompt As String

        Try

            Me.Cursor = Cursors.WaitCursor

            ' The validation window stays open during login and reader checks; both the success
            ' path and the catch stop its timer and close it.
            frmValidacion.Show()

            'Create a TCP connection
            tc = New TelnetConnection(ip, port)

            'Log on to the server... the function will look for the login prompt...
            ResponseString = tc.Login(login, password, timeout)

            ' TrimEnd removes only trailing whitespace, so index Length-1 of the trimmed text is
            ' the last visible character in the untrimmed response. For "user@host:~$ \r\n" it
            ' gives "$". An empty or all-blank response gives index -1, Substring throws, and the
            ' catch reports the connection as failed.
            Tipo_Prompt = ResponseString.TrimEnd()
            Tipo_Prompt = ResponseString.Substring(Tipo_Prompt.Length - 1, 1)
            Me.Cursor = Cursors.Default

            ' Only a "$" or ">" prompt counts as a logged-in shell; any other final character is
            ' routed to the catch block like a network error.
            If Tipo_Prompt <> "$" And Tipo_Prompt <> ">" Then
                Throw New Exception("Connection failed")
            End If


            If tc.IsConnected Then

                ' When the reader's software passes the check, the data is sent and the
                ' communications menu is locked. Otherwise the password dialog decides:
                ' FlagPassword left False closes the whole main form.
                If EnviarSoftwareValido() Then
                    EnviarDatos()


                    MsgBox("LECTOR CONECTADO", MsgBoxStyle.Information)
                    ComunicacionesToolStripMenuItem.Enabled = False
                Else

                    frmPassword.ShowDialog()

                    If FlagPassword = False Then
                        Me.Close()
                    Else
                        ComunicacionesToolStripMenuItem.Enabled = False
                    End If

                End If

            End If

            frmValidacion.Timer1.Enabled = False
            frmValidacion.Close()

        Catch ex As Exception
            ' tc may be Nothing if the TelnetConnection constructor itself threw, so it is closed
            ' only when it exists.
            If tc IsNot Nothing Then tc.Close()
            frmValidacion.Timer1.Enabled = False
            frmValidacion.Close()

            MsgBox("Conexión no establecida con el lector", MsgBoxStyle.Critical)
            ' Re-enabling the communications menu lets the user retry the connection after a
            ' failure.
            ComunicacionesToolStripMenuItem.Enabled = True
            Me.Cursor = Cursors.Default
        End Try

    End Sub



    ' Purpose: Send data to network device
    Private Function SendTelnetData(ByVal prompt As String) As String
        ' Returns an empty string, without writing anything, when the connection is down.
        ' Otherwise it sends the command and returns whatever a single Read call yields.
        SendTelnetData = ""
        If tc.IsConnected Then
            tc.WriteLine(prompt)
            SendTelnetData &= tc.Read
        End If
    End Function

    Private Sub frmPrincipal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Dim ano_str As String
            Dim mes_str, dia_str As String

            Dim i As Integer

            dia_str = Format(DateTime.Today.Day, "00")
            mes_str = Format(DateAndTime.Month(Today), "00")
            ano_str = Format(DateAndTime.Year(Today), "0000")

            Dim flag_conectado_impinj As Boolean
            Dim Directorio As String


            ' Only antennas 1 to 4 are selectable; the checkboxes for 5 to 8 start disabled.
            chkAntena5.Enabled = False
            chkAntena6.Enabled = False
            chkAntena7.Enabled = False
            chkAntena8.Enabled = False

            tmrHora.Stop()
            tmrHora.Interval = 1000

            tmrTiempo.Start()
            tmrTiempo.Interval = 1000

            tmrEnvio.Stop()
            ' Val returns 0 for non-numeric text, so the send interval depends entirely on the
            ' combo box holding a number. Intervalo keeps a copy of the value actually applied.
            tmrEnvio.Interval = Val(ComboBox2.Text)
            Intervalo = tmrEnvio.Interval

            'Se inicializan las tablas de tiempos de los corredores'
            inicializoTablasContadores()

            txtCorredor.Enabled = True
            archivo_fecha = setDate()
            Segundos = 0
            Horas = 0
            Minutos = 0

            ' Minimum time between two detections of the same runner, taken straight from the
            ' lap-interval combo box.
            TiempoMinimoDeteccion = cmbIntervaloVuelta.Text

            ' DATOSMOSTRADOS caps how many rows leo_tabla_entrada and leo_tabla_salida put in the
            ' list box.
            DATOSMOSTRADOS = 19
            DATOSMOSTRADOSAUX = 10

            ' Race start reference; genero_tabla_entrada appends ".000" to it and measures every
            ' runner's elapsed time from it.
            HoraInicio = "00:00:00"
            horaAnterior = 0

            GenerarToolStripMenuItem.Enabled = False
            cmdEliminar.Enabled = False
            cmdInsertar.Enabled = False
            ComunicacionesToolStripMenuItem.Enabled = True
            HoraToolStripMenuItem.Enabled = True
            btnInicio.Enabled = True
            btnFin.Enabled = True

            horaAnterior = 0
            TamanoFicheroDeSalidaAux = 0
            TamanoFicheroDeSalida = 0
            TamanoFicheroDeEntradaAux = 0
            TamanoFicheroDeEntrada = 0

            HoraToolStripMenuItem.Checked = True
            ' Single-lap mode is the default. In this mode the first list column shows the
            ' finishing position instead of the lap number.
            FlagUnicaVuelta = True
            FlagInicio = False
            FlagDatosRecibidos = False
            FlagConectadoTCP = False
            FlagInsertado = False
            FlagEliminado = False
            FlagTiempoCompeticion = False
            FlagHoraDeInicio = False
            FlagAlarmaOn = False
            FlagMenuSalida = False
            FlagPassword = False

            txtCorredor.Text = ""
            txtHoras.Text = ""
            txtMinutos.Text = ""
            txtSegundos.Text = ""

            DataGridView1.RowCount = 5
            DataGridView1.ColumnCount = 2

            lstLista.Items.Clear()
            lstListaAux.Items.Clear()
            lstLista.BackColor = Color.WhiteSmoke

            'BASES DE DATOS

            NumeroDeFiltros = 1
            ' One active filter, "0000", is matched against the first four characters of every
            ' read. Slots 1 to 10 are blanked, so tablaFiltros must hold at least 11 entries.
            tablaFiltros(0).valor = "0000"
            For i = 1 To 10
                tablaFiltros(i).valor = ""
            Next

            NumeroDeDorsales = 0
            ' All data files are created in the process's current directory, not next to the
            ' executable.
            Directorio = My.Computer.FileSystem.CurrentDirectory

            FicheroEntrada = Directorio + "\ENTRADA.txt"
            FicheroResultados = Directorio + "\RESULTADOS.txt"
            FicheroInsertados = Directorio + "\INSERTADOS.txt"
            FicheroEliminados = Directorio + "\ELIMINADOS.txt"
            FicheroResultadosBackup = Directorio + "\RESULT_BACKUP.txt"
            FicheroTexto = Directorio + "\TEXTO.txt"

            ' Start stays disabled until later setup steps enable it, even though it was enabled a
            ' few lines above.
            btnInicio.Enabled = False
            btnAceptar.Enabled = True
            txtTagPrueba.Enabled = True

            ' The options dialog is modal and must set TipoDeLector before the reader-type branch
            ' below reads it.
            frmOpciones.ShowDialog()

            If TipoDeLector = 0 Then
                btnReinicio.Enabled = True
                btnPausa.Enabled = True
                NombreLector = "ATL98"
            Else
                btnReinicio.Enabled = True
                btnPausa.Enabled = True
                NombreLector = "SI91"

            End If

            ' If the reader link cannot be confirmed, the form closes before the update and filter
            ' dialogs are shown.
            flag_conectado_impinj = Comunicacion()

            If flag_conectado_impinj = True Then
                frmActualizar.ShowDialog()
                frmFiltro.ShowDialog()
            Else
                Me.Close()
            End If

        Catch ex As Exception
            ' Any failure during load is only reported. Controls and flags after the failing step
            ' keep their designer defaults.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Maps numeric command codes to reader actions. 4 starts the RoSpec, 9 enables it, 10 disables
    ''' it and 3 syncs the clock, while 1 and 2 only toggle FlagLectorActivado. Code 13 and unknown
    ''' codes do nothing. No code acts unless FlagConectadoTCP is True.
    ''' </summary>
    Private Sub Envio_Datos_A_RFID(ByVal opcionDeEnvio As Integer)
        Dim option_str As String
        option_str = ""

        Try
            If FlagConectadoTCP = True Then
                Select Case opcionDeEnvio
                    Case 4
                        Start_RoSpec()
                    Case 1
                        FlagLectorActivado = True

                    Case 2
                        FlagLectorActivado = False

                    ' Enabling and disabling also swap which of Pause and Restart can be pressed.
                    ' They colour the list green while the reader is enabled and orange while it
                    ' is paused.
                    Case 9
                        Enable_RoSpec()
                        btnPausa.Enabled = True
                        btnReinicio.Enabled = False
                        lstLista.BackColor = Color.GreenYellow
                    Case 10
                        disable_RoSpec()
                        btnPausa.Enabled = False
                        btnReinicio.Enabled = True
                        lstLista.BackColor = Color.Orange
                    Case 3
                        SincronizarHora()
                    Case 13

                End Select
            End If

            ' A successful call clears the alarm, so the next failure will show a message again.
            FlagAlarmaOn = False

        Catch ex As Exception
            ' After a failure, further errors show no message box until some call completes
            ' without throwing. This keeps a repeating timer-driven failure from stacking dialogs.
            If FlagAlarmaOn = False Then
                FlagAlarmaOn = True
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End If

        End Try
    End Sub

    '****************************************************************************************************
    'FUNCION:  FUNCION QUE GENERA LA TABLA DE ENTRADA
    'ENTRADAS:  TAG LEIDO, HORA DE PASO Y ANTENA
    'SALIDAS:   RETORNA UN VALOR TRUE
    '****************************************************************************************************
    Public Function genero_tabla_entrada(ByVal participante As String, ByVal horaPasoParticipante As String, ByVal antena As Integer) As Boolean
        ' The result is True on every path, including filtered-out reads, the test tag, unknown
        ' bib numbers and swallowed exceptions. Callers cannot use it to learn whether a row was
        ' added.
        genero_tabla_entrada = True

        Dim Repetido As Boolean
        Dim comprobado As Boolean

        Dim tiempoParticipante As String
        Dim tiempoCorredor As String

        Dim tag_temporal_str As String

        tag_temporal_str = ""

        Dim j As Integer

        Try

            'Se obtienen los 4 primeros digitos del tag leido
            tag_temporal_str = Mid(participante, 1, 4)

            ' Se inserta el dorsal que se lee en el centro de competición, siempre que no haya sido eliminado
            comprobado = comparo_Con_Filtros(tag_temporal_str)

            ' Reads whose four-character prefix matches no filter are ignored completely and
            ' change none of the table state.
            If comprobado = True Then

                'Se obtienen los 6 digitos representativos del dorsal
                participante = Mid(participante, 19, 6)

                'Me aseguro de poner los milisegundos a 0
                tiempoParticipante = HoraInicio + ".000"

                'Calculo el tiempo que ha tardado el corredor desde el comienzo de la prueba
                tiempoCorredor = datoTiempoCorredor(horaPasoParticipante, tiempoParticipante)


                ' The test tag is compared after zero-padding to six digits, so a TagDePrueba of
                ' "123" matches the code "000123". Test reads only go to the list box and never
                ' enter ParticipanteTE.
                If participante = Format(Val(TagDePrueba), "000000") Then
                    inserto_participante_prueba(tiempoCorredor, CStr(antena))
                    Exit Function
                End If

                'Me devuelve el tag descodificado a dorsal
                If NumeroDeDorsales > 0 Then
                    ' With a bib table loaded, the code is replaced by its bib number. Without one
                    ' (count 0), the six-character code itself is stored as the participant.
                    participante = compruebo_Dorsales(participante)
                End If

                ' An unmapped code comes back as "", and the read is dropped.
                If participante = "" Then
                    Exit Function
                End If

                'Antes de vaciar la tabla de entrada, compruebo si el tag ya estaba insertado, en caso de estarlo no lo inserto.
                Repetido = BuscarParticipanteEnTabla(participante, tiempoCorredor)

                ' A new row is always appended at index NumeroDeParticipantesTE, so the array must
                ' be sized for the maximum number of reads. The count is incremented only after
                ' all four fields are set.
                If Repetido = False Then

                    ParticipanteTE(NumeroDeParticipantesTE).tag = participante
                    ParticipanteTE(NumeroDeParticipantesTE).tiempo = tiempoCorredor
                    ParticipanteTE(NumeroDeParticipantesTE).antena = Format(antena, "00")
                    ParticipanteTE(NumeroDeParticipantesTE).vuelta = 1

                    ' In multi-lap mode the table is scanned from newest to oldest, and the first
                    ' earlier row with the same tag sets the lap. If that runner's latest row is
                    ' lap 2, the new row becomes lap 3; a first sighting stays at lap 1.
                    If FlagUnicaVuelta = False Then
                        For j = NumeroDeParticipantesTE - 1 To 0 Step -1
                            If ParticipanteTE(NumeroDeParticipantesTE).tag = ParticipanteTE(j).tag Then
                                ParticipanteTE(NumeroDeParticipantesTE).vuelta = ParticipanteTE(j).vuelta + 1
                                Exit For
                            End If
                        Next
                    End If

                    NumeroDeParticipantesTE = NumeroDeParticipantesTE + 1
                End If

                ' These resets and the file-size sync also run when the read was a duplicate. Any
                ' accepted filter match clears the pending insert and delete flags.
                FlagInsertado = False
                FlagEliminado = False
                TamanoFicheroDeEntradaAux = TamanoFicheroDeEntrada

            End If

        Catch ex As Exception

        End Try

    End Function


    ''' <summary>
    ''' Returns True when any of the first NumeroDeFiltros filter values occurs anywhere in the
    ''' prefix, ignoring case (CompareMethod.Text). It returns False when nothing matches or the
    ''' filter count is 0.
    ''' </summary>
    Private Function comparo_Con_Filtros(ByVal cadena As String) As Boolean

        Dim i As Integer
        Dim filtroAux As String
        Dim cadenaTemporal As String
        comparo_Con_Filtros = False

        Try

            For i = 0 To NumeroDeFiltros - 1
                filtroAux = tablaFiltros(i).valor
                ' InStr returns the 1-based position of the match, or 0 when there is none. The
                ' value is kept as a string here and converted back to a number for the test
                ' below.
                cadenaTemporal = InStr(1, cadena, filtroAux, CompareMethod.Text)
                If cadenaTemporal > 0 Then
                    comparo_Con_Filtros = True
                    Exit For
                End If
            Next i

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Function



    ''' <summary>
    ''' Adds the test tag to the list box, but only when more than two seconds have passed since the
    ''' last test read accepted.
    ''' </summary>
    Private Sub inserto_participante_prueba(ByVal tiempoTemporalParticipante As String, ByVal antena As String)
        Dim datoResultado As String
        Try
            'Valido el tiempo para corredores de prueba
            ' de 2 segundos para arriba son validos.
            If sumaTiempos(UltimoTiempoTagDePrueba, "00:00:02.000") < tiempoTemporalParticipante Then
                datoResultado = "PRUEBA  " + Format(Val(TagDePrueba), "000000") + "     " + tiempoTemporalParticipante + "          " + Format(Val(antena), "00")
                lstLista.Items.Add(datoResultado)
                UltimoTiempoTagDePrueba = tiempoTemporalParticipante
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the bib number of the first tablaDorsales entry whose tag text appears in the
    ''' six-character code, ignoring case, or "" when none does. Because the match is a substring
    ''' match, a shorter tag earlier in the table can take a code meant for a later entry.
    ''' </summary>
    Private Function compruebo_Dorsales(ByVal cadena As String) As String

        Dim i As Integer
        Dim filtroAux As String
        Dim cadenaTemporal As String
        compruebo_Dorsales = ""

        Try

            For i = 0 To NumeroDeDorsales - 1
                filtroAux = tablaDorsales(i).tag
                cadenaTemporal = InStr(1, cadena, filtroAux, CompareMethod.Text)
                If cadenaTemporal > 0 Then
                    compruebo_Dorsales = tablaDorsales(i).dorsal
                    Exit For
                End If
            Next i

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Function

    '****************************************************************************************************
    'FUNCION:  REALIZO LA COPIA DE UN PARTICIPANTE EN OTRA POSICION
    'ENTRADAS:  recibe la posición de memoria i donde esta el valor y j donde se hará la copia
    'SALIDAS:   RETORNA UN VALOR TRUE o FALSE
    '****************************************************************************************************
    Public Function cambio_posicion_en_tabla(ByVal i As Integer, ByVal j As Integer) As Boolean

        Try

            ' Exchanges all four fields of rows i and j, so after the call each row holds the
            ' other's data. The order of the fields does not matter because each pair uses its own
            ' temporary.
            cambio_posicion_en_tabla = True
            Dim Aux_tag As String
            Dim Aux_tiempo As String
            Dim Aux_antena As Integer
            Dim Aux_vuelta As Integer

            ' A partir de ahora la copia en otra posición la hago en vuelta y en el tiempo de cada corrredor
            Aux_tag = ParticipanteTE(j).tag
            ParticipanteTE(j).tag = ParticipanteTE(i).tag
            ParticipanteTE(i).tag = Aux_tag

            Aux_tiempo = ParticipanteTE(j).tiempo
            ParticipanteTE(j).tiempo = ParticipanteTE(i).tiempo
            ParticipanteTE(i).tiempo = Aux_tiempo

            Aux_antena = ParticipanteTE(j).antena
            ParticipanteTE(j).antena = ParticipanteTE(i).antena
            ParticipanteTE(i).antena = Aux_antena

            Aux_vuelta = ParticipanteTE(j).vuelta
            ParticipanteTE(j).vuelta = ParticipanteTE(i).vuelta
            ParticipanteTE(i).vuelta = Aux_vuelta

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Function

    '****************************************************************************************************
    'FUNCION:   FUNCION QUE ORDENA LA TABLA DE ENTRADA CON LA TABLA TEMPORAL 
    'ENTRADAS:  NINGUNA. LEE DE LA TABLA TEMPORAL Y LA DE ENTRADA
    'SALIDAS:   RETORNA UN VALOR TRUE o FALSE
    '****************************************************************************************************
    Public Function ordeno_tabla_entrada() As Boolean

        Try
            ' An exchange sort over the live rows: each position i is compared with every later
            ' row and swapped whenever the later one has an earlier time. This leaves the table in
            ' ascending time order in O(n²) comparisons. With fewer than two rows the outer loop
            ' does not run.
            ordeno_tabla_entrada = True
            Dim i, j As Integer
            Dim tiempoContraste As String
            Dim tiempoComparado As String

            For i = 0 To NumeroDeParticipantesTE - 2
                For j = i + 1 To NumeroDeParticipantesTE - 1

                    tiempoContraste = ParticipanteTE(i).tiempo
                    tiempoComparado = ParticipanteTE(j).tiempo

                    ' Comparo valores
                    If tiempoContraste > tiempoComparado Then
                        cambio_posicion_en_tabla(i, j)
                    End If

                Next
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Function

    Public Function leo_tabla_entrada() As Boolean

        Dim i, j As Integer
        Dim datoResultado As String
        leo_tabla_entrada = True
        i = 0
        j = 0

        Try

            ' Redraws only when the row count has changed since the last paint, so edits to
            ' existing rows without a new row stay invisible until NumeroDeParticipantesAT is
            ' reset.
            If NumeroDeParticipantesAT <> NumeroDeParticipantesTE Then
                lstLista.Items.Clear()


                If NumeroDeParticipantesTE <= DATOSMOSTRADOS Then
                    For i = 0 To NumeroDeParticipantesTE - 1
                        If FlagUnicaVuelta = True Then
                            datoResultado = Format(i + 1, "000000") + "    " + ParticipanteTE(i).tag + "     " + ParticipanteTE(i).tiempo + "          " + Format(Val(ParticipanteTE(i).antena), "00")
                        Else
                            datoResultado = Format(ParticipanteTE(i).vuelta, "000000") + "    " + ParticipanteTE(i).tag + "     " + ParticipanteTE(i).tiempo + "          " + Format(Val(ParticipanteTE(i).antena), "00")
                        End If
                        lstLista.Items.Add(datoResultado)
                    Next
                Else
                    ' Only the newest DATOSMOSTRADOS rows are shown. With 25 rows and a limit of
                    ' 19, indexes 6 to 24 are listed, and the first column in single-lap mode
                    ' still shows the absolute position (7 to 25).
                    For i = NumeroDeParticipantesTE - DATOSMOSTRADOS To NumeroDeParticipantesTE - 1
                        If FlagUnicaVuelta = True Then
                            datoResultado = Format(i + 1, "000000") + "    " + ParticipanteTE(i).tag + "     " + ParticipanteTE(i).tiempo + "          " + Format(Val(ParticipanteTE(i).antena), "00")
                        Else
                            datoResultado = Format(ParticipanteTE(i).vuelta, "000000") + "    " + ParticipanteTE(i).tag + "     " + ParticipanteTE(i).tiempo + "          " + Format(Val(ParticipanteTE(i).antena), "00")
                        End If
                        lstLista.Items.Add(datoResultado)
                    Next
                End If

            End If

            ' Recording the displayed count here is what suppresses redundant repaints on later
            ' calls.
            NumeroDeParticipantesAT = NumeroDeParticipantesTE

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Exit-table counterpart of leo_tabla_entrada. It uses ParticipanteTS with
    ''' NumeroDeParticipantesCRSalida as its last-painted count and the same tail window of
    ''' DATOSMOSTRADOS rows.
    ''' </summary>
    Public Function leo_tabla_salida() As Boolean

        Dim i, j As Integer
        Dim datoResultado As String
        leo_tabla_salida = True
        i = 0
        j = 0

        Try


            If NumeroDeParticipantesCRSalida <> NumeroDeParticipantesTS Then
                lstLista.Items.Clear()

                If NumeroDeParticipantesTS <= DATOSMOSTRADOS Then
                    For i = 0 To NumeroDeParticipantesTS - 1
                        If FlagUnicaVuelta = True Then
                            datoResultado = Format(i + 1, "000000") + "       " + ParticipanteTS(i).tag + "     " + ParticipanteTS(i).tiempo + "          " + Format(ParticipanteTS(i).antena, "00")
                        Else
                            datoResultado = Format(ParticipanteTS(i).vuelta, "000000") + "       " + ParticipanteTS(i).tag + "     " + ParticipanteTS(i).tiempo + "          " + Format(ParticipanteTS(i).antena, "00")
                        End If
                        lstLista.Items.Add(datoResultado)
                    Next
                Else
                    For i = NumeroDeParticipantesTS - DATOSMOSTRADOS To NumeroDeParticipantesTS - 1
                        If FlagUnicaVuelta = True Then
                            datoResultado = Format(i + 1, "000000") + "       " + ParticipanteTS(i).tag + "     " + ParticipanteTS(i).tiempo + "          " + Format(ParticipanteTS(i).antena, "00")
                        Else
                            datoResultado = Format(ParticipanteTS(i).vuelta, "000000") + "       " + ParticipanteTS(i).tag + "     " + ParticipanteTS(i).tiempo + "          " + Format(ParticipanteTS(i).antena, "00")
                        End If
                        lstLista.Items.Add(datoResultado)
                    Next
                End If

            End If

            NumeroDeParticipantesCRSalida = NumeroDeParticipantesTS

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function

    Public Function redibujo_datos() As Boolean
        ' The table is sorted first. Zeroing the painted count then forces leo_tabla_entrada to
        ' repaint even though the row count has not changed. The test-tag counter is cleared as
        ' well.
        ordeno_tabla_entrada()

        NumeroDeParticipantesAT = 0
        NumeroDeTagsDePrueba = 0

        leo_tabla_entrada()
    End Function

    Private Function setDate() As String
        Dim dia_str As String
        Dim ano_str As String
        Dim mes_str As String

        Dim fecha As Date

        fecha = DateTime.Today
        dia_str = Format(DateTime.Today.Day, "00")
        mes_str = Format(DateAndTime.Month(Today), "00")
        ano_str = Format(DateAndTime.Year(Today), "0000")
        ' Builds a date stamp from a four-digit year, two-digit month and two-digit day joined
        ' with no separators, which sorts correctly as text. The fecha variable is assigned but
        ' the digits come from separate reads of Today.
        setDate = ano_str + mes_str + dia_str

    End Function


End Class
