' Provides the form's timer handlers, time-string arithmetic and the LLRP reader commands used to
' configure and control inventory. Two timers keep the title and race clock current, and one of
' them writes a results backup whenever the TE participant count changes. The time helpers work on
' fixed-position "HH:MM:SS" and "HH:MM:SS.mmm" strings: the millisecond versions split off the
' milliseconds, call the whole-second versions and then carry or borrow one second. The reader
' methods share the form's reader connection and the msg_err field, so each call overwrites
' msg_err before it is checked. ROSpec 1 must be added by Add_RoSpec before Enable_RoSpec or
' disable_RoSpec can act on it.
Imports Org.LLRP.LTK.LLRPV1

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refreshes the title with the reader name and clock time, and saves a results backup only
    ''' while FlagGenerar is False and the TE count differs from the count seen at the last save.
    ''' </summary>
    Private Sub tmrTiempo_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTiempo.Tick
        HoraActual = TimeString
        Try
            Me.Text = NombreLector & " LORMEVIO - RFID " & HoraActual
            If FlagGenerar = False Then
                ' Comparing against the previous count writes the backup once per change rather
                ' than on every tick; for example, going from 41 to 42 participants writes the
                ' file once, and later ticks at 42 skip it.
                If NumeroDeParticipantesTEAnterior <> NumeroDeParticipantesTE Then
                    ''Añadido para PC CORREDOR
                    GenerarFicheroResultados(FicheroResultadosBackup)
                    ' This runs only after the backup call returns, so if the write throws, the
                    ' old count is kept and the next tick tries the write again.
                    NumeroDeParticipantesTEAnterior = NumeroDeParticipantesTE
                End If
            End If
        Catch ex As Exception

        End Try
        Exit Sub
    End Sub

    ''' <summary>
    ''' Shows the elapsed race time as the current clock time minus HoraInicio; restaTiemposSinMs
    ''' handles a race that runs past midnight.
    ''' </summary>
    Private Sub tmrHora_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrHora.Tick
        HoraActual = TimeString
        Try
            TiempoCarrera = restaTiemposSinMs(HoraActual, HoraInicio)
            Me.lblHoras.Text = TiempoCarrera
        Catch ex As Exception
            ' Any failure, such as HoraInicio not holding a parseable time, shows a message box
            ' and leaves the label unchanged for this tick.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Builds SeleccionAntenas as a space-prefixed list of the checked antenna numbers; with
    ''' antennas 1 and 3 checked it becomes " 1 3", and with none checked it stays empty. The
    ''' function returns True in every case.
    ''' </summary>
    Private Function elijoAntenas() As Boolean

        '********************************************************************'

        Dim a_Return As Boolean
        '-----------------------'

        SeleccionAntenas = ""
        a_Return = True
        'ANTENA 1'
        If chkAntena1.Checked = True Then
            ValorAntena1 = " 1"
        Else
            ValorAntena1 = ""
        End If
        'ANTENA 2'
        If chkAntena2.Checked = True Then
            ValorAntena2 = " 2"
        Else
            ValorAntena2 = ""
        End If
        'ANTENA 3'
        If chkAntena3.Checked = True Then
            ValorAntena3 = " 3"
        Else
            ValorAntena3 = ""
        End If
        'ANTENA 4'
        If chkAntena4.Checked = True Then
            ValorAntena4 = " 4"
        Else
            ValorAntena4 = ""
        End If
        ' The fixed order 1-2-3-4 keeps the numbers ascending whatever order the boxes were ticked
        ' in.
        SeleccionAntenas = ValorAntena1 & ValorAntena2 & ValorAntena3 & ValorAntena4

        Return a_Return

    End Function


    ''' <summary>
    ''' Adds two "HH:MM:SS" strings field by field, read at positions 1, 4 and 7, so both inputs
    ''' must use two-digit fields. Each field sum is at most 59+59, so a single carry of 60 is
    ''' enough. Example: 10:45:50 + 01:20:15 gives seconds 65 and minutes 65; the seconds carry
    ''' gives 05 seconds and 66 minutes, and the minutes carry gives 06 minutes and 12 hours,
    ''' returning "12:06:05".
    ''' </summary>
    Public Function sumaTiemposSinMs(ByVal tiempoFinal As String, ByVal tiempoInicial As String) As String
        'FUNCION QUE SUMA 2 TIEMPOS
        '******************************************************************************'

        Dim valor_horas As String
        Dim valor_horasInicial As String
        Dim valor_horasFinal As String
        Dim valor_minutos As String
        Dim valor_minutosInicial As String
        Dim valor_minutosFinal As String
        Dim valor_segundos As String
        Dim valor_segundosInicial As String
        Dim valor_segundosFinal As String

        'SE PARTE LA CADENA DE TIEMPO_FINAL'

        valor_horasFinal = Mid(tiempoFinal, 1, 2)
        valor_minutosFinal = Mid(tiempoFinal, 4, 2)
        valor_segundosFinal = Mid(tiempoFinal, 7, 2)

        '*******************************'

        'SE PARTE LA CADENA DE TIEMPO_INICIAL'

        valor_horasInicial = Mid(tiempoInicial, 1, 2)
        valor_minutosInicial = Mid(tiempoInicial, 4, 2)
        valor_segundosInicial = Mid(tiempoInicial, 7, 2)


        valor_horas = Format(Val(valor_horasFinal) + Val(valor_horasInicial), "00")
        valor_segundos = Format(Val(valor_segundosFinal) + Val(valor_segundosInicial), "00")
        valor_minutos = Format(Val(valor_minutosFinal) + Val(valor_minutosInicial), "00")

        'SUMA AUXILIAR PARA MINUTOS'
        If Val(valor_segundos) > 59 Then
            valor_minutos = Format(Val(valor_minutos) + 1, "00")
            valor_segundos = Format(Val(valor_segundos) - 60, "00")
        End If

        'SUMA AUXILIAR PARA HORAS'
        If Val(valor_minutos) > 59 Then
            valor_horas = Format(Val(valor_horas) + 1, "00")
            valor_minutos = Format(Val(valor_minutos) - 60, "00")
        End If
        'SUMA AUXILIAR PARA DIAS'
        If Val(valor_horas) > 23 Then
            valor_horas = Format(Val(valor_horas) - 24, "00")
        End If

        Return valor_horas & ":" & valor_minutos & ":" & valor_segundos
        '*******************************************************************************'

        '----------------------'

    End Function


    ''' <summary>
    ''' Returns tiempoFinal minus tiempoInicial as "HH:MM:SS". A final time lower than the start is
    ''' treated as falling on the next day.
    ''' </summary>
    Public Function restaTiemposSinMs(ByVal tiempoFinal As String, ByVal tiempoInicial As String) As String
        'FUNCION QUE RESTA 2 TIEMPOS
        '******************************************************************************'

        Dim tiempoTotalResta As String

        Dim fechaInicial As DateTime
        Dim fechaFinal As DateTime
        Dim fechaFinalUltima As DateTime
        Dim resta As TimeSpan

        fechaInicial = Convert.ToDateTime(tiempoInicial)
        fechaFinal = Convert.ToDateTime(tiempoFinal)

        ' This is a plain string comparison, which orders correctly only because both values are
        ' zero-padded "HH:MM:SS". Equal inputs take the Else branch and give "00:00:00".
        If tiempoFinal < tiempoInicial Then
            ' Across midnight, the time is measured up to 23:59:59, the final time is added, and
            ' one second is added for the jump to 00:00:00. Example: start 23:50:00, end 00:10:00
            ' gives 00:09:59, then 00:19:59, then "00:20:00".
            fechaFinalUltima = Convert.ToDateTime("23:59:59")
            resta = fechaFinalUltima - fechaInicial

            tiempoTotalResta = resta.ToString

            tiempoTotalResta = sumaTiemposSinMs(tiempoFinal, tiempoTotalResta)
            tiempoTotalResta = sumaTiemposSinMs(tiempoTotalResta, "00:00:01")
            Return tiempoTotalResta
        Else

            fechaInicial = Convert.ToDateTime(tiempoInicial)
            fechaFinal = Convert.ToDateTime(tiempoFinal)

            ' In the same-day case, the TimeSpan is under 24 hours, and its ToString gives
            ' "hh:mm:ss", for example 10:05:30 - 09:58:45 = "00:06:45".
            resta = fechaFinal - fechaInicial

            Return resta.ToString
        End If

        '*******************************************************************************'

        '----------------------'

    End Function


    ''' <summary>
    ''' Subtracts two "HH:MM:SS.mmm" strings. The whole seconds are taken from characters 1-8 and
    ''' the milliseconds from characters 10-12. On any exception it shows a message and returns
    ''' "00:00:00", with no millisecond part.
    ''' </summary>
    Public Function restaTiempos(ByVal tiempoFinal As String, ByVal tiempoInicial As String) As String
        'FUNCION QUE RESTA 2 TIEMPOS
        '******************************************************************************'

        Dim valor_milisegundosAux As String
        Dim valor_milisegundosAux2 As String
        Dim tiempoParcial As String
        Dim tiempoTotalResta As String

        Dim valor_centesimasFinal As String
        Dim valor_centesimasInicial As String

        Dim milisegundos_Final As String
        '********************************************************************

        tiempoTotalResta = "00:00:00"

        Try
            'SE PARTE LA CADENA DE TIEMPO_INICIAL'


            valor_milisegundosAux = Mid(tiempoInicial, 10, 3)
            valor_milisegundosAux2 = Mid(tiempoFinal, 10, 3)
            valor_centesimasInicial = Mid(tiempoInicial, 1, 8)
            valor_centesimasFinal = Mid(tiempoFinal, 1, 8)
            ' The whole-second difference is computed first; a millisecond borrow below then takes
            ' one second back off it.
            tiempoParcial = restaTiemposSinMs(valor_centesimasFinal, valor_centesimasInicial)

            '********************************************************************
            'SE RESTAN LOS VALORES DE LOS MILISEGUNDOS'
            '********************************************************************
            If Val(valor_milisegundosAux2) >= Val(valor_milisegundosAux) Then
                ' The subtraction converts the two digit strings to numbers before formatting them
                ' to three digits.
                milisegundos_Final = Format(valor_milisegundosAux2 - valor_milisegundosAux, "000")
            Else
                ' A borrow adds 1000 ms and removes a second. Example: 10:00:05.200 - 10:00:03.750
                ' gives 00:00:02, the milliseconds become 1000+200-750 = 450, and the seconds drop
                ' to 00:00:01, returning "00:00:01.450".
                milisegundos_Final = Format(1000 + valor_milisegundosAux2 - valor_milisegundosAux, "000")
                'SE RESTA UN SEGUNDO
                tiempoParcial = restaTiemposSinMs(tiempoParcial, "00:00:01")
            End If

            tiempoTotalResta = tiempoParcial & "." & milisegundos_Final

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
        End Try

        '---------------------------------------------------------------------'
        Return tiempoTotalResta

        '*******************************************************************************'

        '----------------------'

    End Function

#Region "Metodos_Lector"

    ''' <summary>
    ''' Adds two "HH:MM:SS.mmm" strings, using the same split as restaTiempos and sumaTiemposSinMs
    ''' for the whole seconds. On any exception it shows a message and returns "00:00:00".
    ''' </summary>
    Public Function sumaTiempos(ByVal tiempoFinal As String, ByVal tiempoInicial As String) As String
        'FUNCION QUE SUMA 2 TIEMPOS
        '******************************************************************************'

        Dim valor_milisegundosAux As String
        Dim valor_milisegundosAux2 As String
        Dim tiempoParcial As String
        Dim tiempoTotalSuma As String

        Dim valor_centesimasFinal As String
        Dim valor_centesimasInicial As String

        Dim sumatoriaMilisegundos As Integer
        Dim milisegundos_Final As String

        tiempoTotalSuma = "00:00:00"

        Try
            'SE PARTE LA CADENA DE TIEMPO_INICIAL'

            valor_milisegundosAux = Mid(tiempoInicial, 10, 3)
            valor_milisegundosAux2 = Mid(tiempoFinal, 10, 3)
            valor_centesimasInicial = Mid(tiempoInicial, 1, 8)
            valor_centesimasFinal = Mid(tiempoFinal, 1, 8)
            tiempoParcial = sumaTiemposSinMs(valor_centesimasFinal, valor_centesimasInicial)

            '********************************************************************

            'SE SUMAN LOS VALORES DE LOS MILISEGUNDOS'

            sumatoriaMilisegundos = Val(valor_milisegundosAux) + Val(valor_milisegundosAux2)

            ' A millisecond total of 1000 or more carries one second. Example: 00:10:20.600 +
            ' 00:00:39.500 gives 00:10:59 and 1100 ms, which becomes 100 ms and 00:11:00,
            ' returning "00:11:00.100".
            If sumatoriaMilisegundos < 1000 Then
                milisegundos_Final = Format(sumatoriaMilisegundos, "000")
            Else
                milisegundos_Final = Format(sumatoriaMilisegundos - 1000, "000")
                'SUMA UN SEGUNDO

                tiempoParcial = sumaTiemposSinMs(tiempoParcial, "00:00:01")
            End If

            tiempoTotalSuma = tiempoParcial & "." & milisegundos_Final

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
        End Try


        '---------------------------------------------------------------------'
        Return tiempoTotalSuma

        '*******************************************************************************'

        '----------------------'

    End Function

    ''' <summary>
    ''' Clears entries 0 through 9999 of the TE, TS and TAux participant tables, so each table needs
    ''' at least 10000 entries, and resets every counter to zero. It returns True even when an
    ''' exception was reported.
    ''' </summary>
    Private Function inicializoTablasContadores() As Boolean
        '********************************************************************'
        Dim a_Return As Boolean
        Dim a As Integer
        '-----------------------'
        'Inicializo la tabla

        Try
            a_Return = True

            a = 0
            Do While a <= 9999
                ParticipanteTE(a).antena = ""
                ParticipanteTE(a).tag = ""
                ParticipanteTE(a).tiempo = ""
                ParticipanteTE(a).vuelta = 0

                ParticipanteTS(a).antena = ""
                ParticipanteTS(a).tag = ""
                ParticipanteTS(a).tiempo = ""
                ParticipanteTS(a).vuelta = 0

                ParticipanteTAux(a).antena = ""
                ParticipanteTAux(a).tag = ""
                ParticipanteTAux(a).tiempo = ""
                ParticipanteTAux(a).vuelta = 0

                a = a + 1
            Loop

            'InicializoContadores'
            NumeroDeParticipantesTE = 0
            NumeroDeParticipantesTS = 0
            NumeroParticipantesFichero = 0
            NumeroDeParticipantesTAux = 0
            NumeroDeParticipantesAT = 0
            NumeroDeParticipantesCR = 0
            NumeroDeParticipantesCRSalida = 0
            NumeroDeTagsDePrueba = 0
            ' Resetting the previous TE count together with the current one keeps the two equal,
            ' so tmrTiempo_Tick writes no backup until a participant is added.
            NumeroDeParticipantesTEAnterior = 0

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
        End Try
        Return a_Return
        '--------------------'

    End Function

    ''' <summary>
    ''' Sends DELETE_ROSPEC with ROSpecID 0, which in LLRP means every ROSpec on the reader. This
    ''' lets Add_RoSpec then create ROSpec 1 without clashing with an existing one.
    ''' </summary>
    Public Sub Delete_RoSpec()    ''Añadido para PC CORREDOR
        Dim msg_delRoSpec As New MSG_DELETE_ROSPEC
        Dim msg_delResp As MSG_DELETE_ROSPEC_RESPONSE

        msg_delRoSpec.ROSpecID = 0

        Try

            ' Each reader call waits up to 2000 ms. Errors come back either in msg_err or as an
            ' exception, and both are shown to the user rather than passed on.
            msg_delResp = reader.DELETE_ROSPEC(msg_delRoSpec, msg_err, 2000)
            If Not msg_err Is Nothing Then
                MsgBox(msg_err.ToString(), MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Switches on reader event notifications for six event types: AISpec, antenna, GPI, reader
    ''' exception, RF survey and ROSpec.
    ''' </summary>
    Public Sub Set_Reader_Config() ''Añadido para PC CORREDOR 
        Dim Msg_Config As New MSG_SET_READER_CONFIG
        Dim Msg_config_res As MSG_SET_READER_CONFIG_RESPONSE
        '*************************************************************
        Try

            Msg_Config.ReaderEventNotificationSpec = New PARAM_ReaderEventNotificationSpec
            ' An upper bound of 5 gives six slots, and each slot is filled below; an empty slot
            ' would leave the array with a Nothing entry.
            Msg_Config.ReaderEventNotificationSpec.EventNotificationState = New PARAM_EventNotificationState(5) {}
            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(0) = New PARAM_EventNotificationState
            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(0).EventType = ENUM_NotificationEventType.AISpec_Event
            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(0).NotificationState = True

            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(1) = New PARAM_EventNotificationState
            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(1).EventType = ENUM_NotificationEventType.Antenna_Event
            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(1).NotificationState = True

            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(2) = New PARAM_EventNotificationState
            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(2).EventType = ENUM_NotificationEventType.GPI_Event
            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(2).NotificationState = True

            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(3) = New PARAM_EventNotificationState
            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(3).EventType = ENUM_NotificationEventType.Reader_Exception_Event
            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(3).NotificationState = True

            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(4) = New PARAM_EventNotificationState
            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(4).EventType = ENUM_NotificationEventType.RFSurvey_Event
            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(4).NotificationState = True

            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(5) = New PARAM_EventNotificationState
            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(5).EventType = ENUM_NotificationEventType.ROSpec_Event
            Msg_Config.ReaderEventNotificationSpec.EventNotificationState(5).NotificationState = True

            Msg_config_res = reader.SET_READER_CONFIG(Msg_Config, msg_err, 2000)

            If Not msg_err Is Nothing Then
                MsgBox(msg_err.ToString(), MsgBoxStyle.Critical)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Adds ROSpec 1 in the Disabled state. It starts when GPI port 1 goes high and stops when that
    ''' port goes low or after 2000 ms, and it reports once at the end with the antenna, channel,
    ''' timestamps, peak RSSI and seen count of each tag.
    ''' </summary>
    Public Sub Add_RoSpec()  ''Añadido para PC CORREDOR
        Dim Msg_RoSpec_Add As New MSG_ADD_ROSPEC
        Dim Msg_RoSpecResp As MSG_ADD_ROSPEC_RESPONSE
        '*****************************************************************

        Try

            '****************PARAMETROS DE INICIALIZACION**************
            Msg_RoSpec_Add.ROSpec = New PARAM_ROSpec
            Msg_RoSpec_Add.ROSpec.CurrentState = ENUM_ROSpecState.Disabled   ''Para PC CORREDOR
            Msg_RoSpec_Add.ROSpec.Priority = 0
            Msg_RoSpec_Add.ROSpec.ROSpecID = 1

            '**************PARAMETROS ROBoundary******************
            Msg_RoSpec_Add.ROSpec.ROBoundarySpec = New PARAM_ROBoundarySpec
            Msg_RoSpec_Add.ROSpec.ROBoundarySpec.ROSpecStartTrigger = New PARAM_ROSpecStartTrigger
            ' With a GPI start trigger, enabling the ROSpec does not start reading; inventory
            ' begins only on the input event.
            Msg_RoSpec_Add.ROSpec.ROBoundarySpec.ROSpecStartTrigger.ROSpecStartTriggerType = ENUM_ROSpecStartTriggerType.GPI   '' Para PC CORREDOR
            Msg_RoSpec_Add.ROSpec.ROBoundarySpec.ROSpecStartTrigger.GPITriggerValue = New PARAM_GPITriggerValue
            Msg_RoSpec_Add.ROSpec.ROBoundarySpec.ROSpecStartTrigger.GPITriggerValue.GPIPortNum = 1 '' Para PC CORREDOR
            Msg_RoSpec_Add.ROSpec.ROBoundarySpec.ROSpecStartTrigger.GPITriggerValue.GPIEvent = True ''Para PC CORREDOR

            Msg_RoSpec_Add.ROSpec.ROBoundarySpec.ROSpecStopTrigger = New PARAM_ROSpecStopTrigger ''Para PC CORREDOR
            ' GPI_With_Timeout ends the run on either the falling edge of port 1 or the 2000 ms
            ' timeout, whichever comes first.
            Msg_RoSpec_Add.ROSpec.ROBoundarySpec.ROSpecStopTrigger.ROSpecStopTriggerType = ENUM_ROSpecStopTriggerType.GPI_With_Timeout ''Para PC CORREDOR
            Msg_RoSpec_Add.ROSpec.ROBoundarySpec.ROSpecStopTrigger.GPITriggerValue = New PARAM_GPITriggerValue ''Para PC CORREDOR
            Msg_RoSpec_Add.ROSpec.ROBoundarySpec.ROSpecStopTrigger.GPITriggerValue.GPIEvent = False
            Msg_RoSpec_Add.ROSpec.ROBoundarySpec.ROSpecStopTrigger.GPITriggerValue.GPIPortNum = 1 ''Para PC CORREDOR
            Msg_RoSpec_Add.ROSpec.ROBoundarySpec.ROSpecStopTrigger.GPITriggerValue.Timeout = 2000
            Msg_RoSpec_Add.ROSpec.ROBoundarySpec.ROSpecStopTrigger.DurationTriggerValue = 0

            '****************PARAMETROS ROReport****************
            Msg_RoSpec_Add.ROSpec.ROReportSpec = New PARAM_ROReportSpec
            ' With N set to 0, Upon_N_Tags_Or_End_Of_ROSpec sends the report only when the ROSpec
            ' ends.
            Msg_RoSpec_Add.ROSpec.ROReportSpec.ROReportTrigger = ENUM_ROReportTriggerType.Upon_N_Tags_Or_End_Of_ROSpec
            Msg_RoSpec_Add.ROSpec.ROReportSpec.N = 0 'Recibo el informe una vez termina el ROSpec'
            Msg_RoSpec_Add.ROSpec.ROReportSpec.TagReportContentSelector = New PARAM_TagReportContentSelector
            Msg_RoSpec_Add.ROSpec.ROReportSpec.TagReportContentSelector.EnableAccessSpecID = False
            Msg_RoSpec_Add.ROSpec.ROReportSpec.TagReportContentSelector.EnableAntennaID = True
            Msg_RoSpec_Add.ROSpec.ROReportSpec.TagReportContentSelector.EnableChannelIndex = True
            Msg_RoSpec_Add.ROSpec.ROReportSpec.TagReportContentSelector.EnableFirstSeenTimestamp = True
            Msg_RoSpec_Add.ROSpec.ROReportSpec.TagReportContentSelector.EnableInventoryParameterSpecID = True
            Msg_RoSpec_Add.ROSpec.ROReportSpec.TagReportContentSelector.EnableLastSeenTimestamp = True
            Msg_RoSpec_Add.ROSpec.ROReportSpec.TagReportContentSelector.EnablePeakRSSI = True
            Msg_RoSpec_Add.ROSpec.ROReportSpec.TagReportContentSelector.EnableROSpecID = True
            Msg_RoSpec_Add.ROSpec.ROReportSpec.TagReportContentSelector.EnableSpecIndex = True
            Msg_RoSpec_Add.ROSpec.ROReportSpec.TagReportContentSelector.EnableTagSeenCount = True

            '******************SPEC PARAMETRO*******************'
            Msg_RoSpec_Add.ROSpec.SpecParameter = New UNION_SpecParameter
            Dim AISpec As PARAM_AISpec
            AISpec = New PARAM_AISpec

            ' Antenna IDs follow the checkboxes in ascending order, matching what elijoAntenas
            ' builds as text.
            AISpec.AntennaIDs = New DataType.UInt16Array
            If chkAntena1.Checked = True Then AISpec.AntennaIDs.Add(CType(1, UInt16))
            If chkAntena2.Checked = True Then AISpec.AntennaIDs.Add(CType(2, UInt16))
            If chkAntena3.Checked = True Then AISpec.AntennaIDs.Add(CType(3, UInt16))
            If chkAntena4.Checked = True Then AISpec.AntennaIDs.Add(CType(4, UInt16))

            AISpec.AISpecStopTrigger = New PARAM_AISpecStopTrigger
            ' A Null AISpec stop trigger keeps the inventory running until the ROSpec's own stop
            ' trigger ends it.
            AISpec.AISpecStopTrigger.AISpecStopTriggerType = ENUM_AISpecStopTriggerType.Null
            AISpec.InventoryParameterSpec = New PARAM_InventoryParameterSpec(0) {}
            AISpec.InventoryParameterSpec(0) = New PARAM_InventoryParameterSpec
            AISpec.InventoryParameterSpec(0).InventoryParameterSpecID = 1234  'Solo un tipo de inventario'
            AISpec.InventoryParameterSpec(0).ProtocolID = ENUM_AirProtocols.EPCGlobalClass1Gen2

            ''TX POWER************
            AISpec.InventoryParameterSpec(0).AntennaConfiguration = New PARAM_AntennaConfiguration(0) {}

            AISpec.InventoryParameterSpec(0).AntennaConfiguration(0) = New PARAM_AntennaConfiguration

            ' In LLRP, antenna ID 0 applies this configuration to all antennas.
            AISpec.InventoryParameterSpec(0).AntennaConfiguration(0).AntennaID = 0

            ' Without this flag, no RFTransmitter is sent and the reader keeps its current power.
            ' With it, Potencia is sent as the LLRP transmit power value, which is an index into
            ' the reader's power table, on hop table 1.
            If FlagPotenciaActivada = True Then
                AISpec.InventoryParameterSpec(0).AntennaConfiguration(0).RFTransmitter = New PARAM_RFTransmitter
                AISpec.InventoryParameterSpec(0).AntennaConfiguration(0).RFTransmitter.TransmitPower = CType(Potencia, UInt16)
                AISpec.InventoryParameterSpec(0).AntennaConfiguration(0).RFTransmitter.ChannelIndex = 0
                AISpec.InventoryParameterSpec(0).AntennaConfiguration(0).RFTransmitter.HopTableID = 1
            End If
            ''TX POWER************


            CType(Msg_RoSpec_Add.ROSpec.SpecParameter, DataType.ParamArrayList).Add(AISpec)
            Msg_RoSpecResp = reader.ADD_ROSPEC(Msg_RoSpec_Add, msg_err, 2000)

            If Not msg_err Is Nothing Then
                MsgBox(msg_err.ToString(), MsgBoxStyle.Critical)
            End If
            '**************'

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Sets general-purpose output port 7 high through SET_READER_CONFIG; GPO1_OFF sends the same
    ''' message with the port set low.
    ''' </summary>
    Private Sub GPO1_ON() ''Para PC CORREDOR
        Dim Msg_WriteGPO As New MSG_SET_READER_CONFIG
        '****************************************************

        Try
            Msg_WriteGPO = New MSG_SET_READER_CONFIG ''Para PC CORREDOR
            Msg_WriteGPO.GPOWriteData = New PARAM_GPOWriteData(0) {}  ''Para PC CORREDOR
            Msg_WriteGPO.GPOWriteData(0) = New PARAM_GPOWriteData ''Para PC CORREDOR
            Msg_WriteGPO.GPOWriteData(0).GPOData = True ''Para PC CORREDOR
            Msg_WriteGPO.GPOWriteData(0).GPOPortNumber = 7 ''Para PC CORREDOR
            Dim Msg_Config_res As MSG_SET_READER_CONFIG_RESPONSE
            'Enviar mensaje de configuracion del lector al lector'
            Msg_Config_res = reader.SET_READER_CONFIG(Msg_WriteGPO, msg_err, 2000)

            If Not msg_err Is Nothing Then
                MsgBox(msg_err.ToString(), MsgBoxStyle.Critical)
            End If

            '-------------------

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
        End Try

        '****************************************************'
    End Sub

    ''' <summary>
    ''' Sets general-purpose output port 7 low and reports any reader error or exception in a
    ''' message box.
    ''' </summary>
    Private Sub GPO1_OFF() ''Para PC CORREDOR
        Dim Msg_WriteGPO As New MSG_SET_READER_CONFIG
        '****************************************************

        Try
            Msg_WriteGPO = New MSG_SET_READER_CONFIG() ''Para PC CORREDOR 
            Msg_WriteGPO.GPOWriteData = New PARAM_GPOWriteData(0) {}  ''Para PC CORREDOR
            Msg_WriteGPO.GPOWriteData(0) = New PARAM_GPOWriteData ''Para PC CORREDOR
            Msg_WriteGPO.GPOWriteData(0).GPOData = False ''Para PC CORREDOR
            Msg_WriteGPO.GPOWriteData(0).GPOPortNumber = 7 ''Para PC CORREDOR
            Dim Msg_Config_res As MSG_SET_READER_CONFIG_RESPONSE
            'Enviar mensaje de configuracion del lector al lector'
            Msg_Config_res = reader.SET_READER_CONFIG(Msg_WriteGPO, msg_err, 2000)

            If Not msg_err Is Nothing Then
                MsgBox(msg_err.ToString(), MsgBoxStyle.Critical)
            End If

            '-------------------

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
        End Try

        '****************************************************'
    End Sub

    ''' <summary>
    ''' Builds a Gen2 inventory command whose first filter matches the hex mask "0777" against
    ''' memory bank 1 starting at bit 32, and sets RF mode index 1000 with Tari 0. The command is
    ''' built locally.
    ''' </summary>
    Public Sub Crear_Filtro()  ''Para PC CORREDOR
        '****************************************************************'
        Dim Inventory As New PARAM_C1G2InventoryCommand
        Dim RFmode As New PARAM_C1G2RFControl
        '****************************************************************'

        Try
            ' An upper bound of 1 makes a two-slot array, of which only slot 0 is filled.
            Inventory.C1G2Filter = New PARAM_C1G2Filter(1) {}
            Inventory.C1G2Filter(0) = New PARAM_C1G2Filter

            Inventory.C1G2Filter(0).C1G2TagInventoryMask = New PARAM_C1G2TagInventoryMask
            Inventory.C1G2Filter(0).C1G2TagInventoryMask.MB = New DataType.TwoBits(&H1US)
            Inventory.C1G2Filter(0).C1G2TagInventoryMask.Pointer = 32
            Inventory.C1G2Filter(0).C1G2TagInventoryMask.TagMask = DataType.LLRPBitArray.FromHexString("0777") 'El filtro solo es válido con los tags que empiecen con 0777'

            'Filtro de lectura RFC300'
            RFmode.ModeIndex = 1000
            RFmode.Tari = 0

            Inventory.C1G2RFControl = RFmode

        Catch ex As Exception
            MsgBox(Err.Description)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Enables ROSpec 1 as created by Add_RoSpec; it then waits for its GPI start trigger.
    ''' </summary>
    Public Sub Enable_RoSpec()  ''Para PC CORREDOR
        Dim Msg_RoSpec_Enable As New MSG_ENABLE_ROSPEC
        Dim msg_res As MSG_ENABLE_ROSPEC_RESPONSE
        '*******************************************************************

        Msg_RoSpec_Enable.ROSpecID = 1

        Try

            msg_res = reader.ENABLE_ROSPEC(Msg_RoSpec_Enable, msg_err, 2000)

            If Not msg_err Is Nothing Then
                MsgBox(msg_err.ToString(), MsgBoxStyle.Critical)
            End If

            '---------------

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Disables ROSpec 1, so GPI events no longer start inventory until Enable_RoSpec is called
    ''' again.
    ''' </summary>
    Public Sub disable_RoSpec() '' Para PC CORREDOR
        Dim MSGdisable_ROSpec As New MSG_DISABLE_ROSPEC
        Dim MSGdisable_ROSpecResp As MSG_DISABLE_ROSPEC_RESPONSE
        '*****************************************************************************

        MSGdisable_ROSpec.ROSpecID = 1

        Try

            MSGdisable_ROSpecResp = reader.DISABLE_ROSPEC(MSGdisable_ROSpec, msg_err, 2000)
            If Not msg_err Is Nothing Then
                MsgBox(msg_err.ToString(), MsgBoxStyle.Critical)

            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
        End Try

    End Sub

#End Region

End Class
