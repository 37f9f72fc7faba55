' Drives the reading side of a timing form. It asks an LLRP reader to start reading, turns each
' tag report into entry-table rows, checks hand-typed bib and time fields, and corrects
' participant times from a control chip. Reader calls share mdlVariables.reader, msg_err and
' Intervalo, and participant data lives in ParticipanteTE with NumeroDeParticipantesTE entries.
' Reports arrive on the reader's thread and are moved to the UI thread before any table is
' touched. A telnet session checks the reader's system name and sets its clock, and menu items
' export participants to a Jet database file or pick a reading mode.
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.IO.Ports
Imports System.Timers
Imports Org.LLRP.LTK.LLRPV1.DataType
Imports Org.LLRP.LTK.LLRPV1
Imports Org.LLRP.LTK.LLRPV1.Impinj

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    ' Metodo para iniciar mediciones
    Public Sub Start_RoSpec()
        ' Start RO message
        Dim msgStartRoSpec As MSG_START_ROSPEC = New MSG_START_ROSPEC()
        ' This is ROSpecID – not zero – this is how we will start a Specific
        ' ROSpec
        msgStartRoSpec.ROSpecID = 1
        Try

            ' Pending window messages are handled first so the form repaints before the call below
            ' blocks until the reader answers or the Intervalo timeout passes.
            Application.DoEvents()

            ' An error answer from the reader is written into msg_err by reference, while
            ' transport problems raise exceptions, so both paths end in a message box.
            Dim msgStartRoSpecRsp As MSG_START_ROSPEC_RESPONSE = mdlVariables.reader.START_ROSPEC(msgStartRoSpec, mdlVariables.msg_err, mdlVariables.Intervalo)

            If mdlVariables.msg_err IsNot Nothing Then
                MsgBox(mdlVariables.msg_err.ToString, MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try

    End Sub

    Public Sub Get_RoSpec()
        Dim msgGetRoSpecs As MSG_GET_ROSPECS

        msgGetRoSpecs = New MSG_GET_ROSPECS()

        Try
            ' Uses the same error-by-reference and timeout convention as Start_RoSpec.
            Dim msgGetRoSpecsRsp As MSG_GET_ROSPECS_RESPONSE = mdlVariables.reader.GET_ROSPECS(msgGetRoSpecs, mdlVariables.msg_err, mdlVariables.Intervalo)

            If mdlVariables.msg_err IsNot Nothing Then
                MsgBox(mdlVariables.msg_err.ToString, MsgBoxStyle.Critical)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the reader's own thread; Me.Invoke runs UpdateROReport on the thread that owns the
    ''' form's controls and waits for it to finish.
    ''' </summary>
    Sub reader_OnRoAccessReportReceived(ByVal msg As MSG_RO_ACCESS_REPORT)
        Dim d As New delegateRoAccessReport(AddressOf UpdateROReport)

        Try
            Me.Invoke(d, msg)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' For each tag in the report, takes the first EPC parameter as a hex string, the antenna
    ''' number and a slice of the first-seen timestamp, then passes them to genero_tabla_entrada
    ''' followed by leo_tabla_entrada.
    ''' </summary>
    Sub UpdateROReport(ByVal msg As MSG_RO_ACCESS_REPORT)
        ' An empty or missing report returns at once.
        If msg.TagReportData Is Nothing OrElse msg.TagReportData.Length < 1 Then Exit Sub

        Dim AntennaID As Integer
        Dim TimeUTC As String
        Dim Index As Integer
        Dim epcStr As String

        Try
            For Index = 0 To msg.TagReportData.Length - 1
                ' Entries without an EPC parameter are skipped.
                If DirectCast(msg.TagReportData(Index).EPCParameter, ParamArrayList).Count > 0 Then
                    ' A 96-bit EPC arrives as PARAM_EPC_96; any other first parameter is cast to
                    ' PARAM_EPCData, and a different type would throw and end the loop through the
                    ' Catch below.
                    If DirectCast(msg.TagReportData(Index).EPCParameter, ParamArrayList)(0).GetType() Is GetType(PARAM_EPC_96) Then
                        epcStr = DirectCast(DirectCast(msg.TagReportData(Index).EPCParameter, ParamArrayList)(0), PARAM_EPC_96).EPC.ToHexString()
                    Else
                        epcStr = DirectCast(DirectCast(msg.TagReportData(Index).EPCParameter, ParamArrayList)(0), PARAM_EPCData).EPC.ToHexString()
                    End If

                    AntennaID = msg.TagReportData(Index).AntennaID.AntennaID
                    TimeUTC = msg.TagReportData(Index).FirstSeenTimestampUTC.ToString()
                    ' Keeps 12 characters starting at position 53 of the timestamp's text form; if
                    ' that text is shorter, Mid returns fewer characters or an empty string.
                    TimeUTC = Mid(TimeUTC, 53, 12)
                    ' FlagDatosRecibidos stays True while one tag is stored and read back, so a
                    ' tag that reaches this point while the flag is set is skipped, not queued.
                    If Not FlagDatosRecibidos Then
                        FlagDatosRecibidos = True
                        genero_tabla_entrada(epcStr, TimeUTC, AntennaID)
                        leo_tabla_entrada()
                        FlagDatosRecibidos = False
                    End If
                End If
            Next

        Catch ex As Exception
            ' The flag is cleared here as well, so one failed tag does not block every later
            ' report.
            FlagDatosRecibidos = False
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Tests only the first character: Asc gives its code, and 48 to 57 are the digits 0 to 9, so
    ''' "5x" passes and "x5" fails. An empty string skips the test and the function returns its
    ''' default False.
    ''' </summary>
    Public Function esNumero(ByVal strData As String) As Boolean
        If Not strData = "" Then
            If Asc(strData) > 47 And Asc(strData) < 58 Then
                esNumero = True
            Else
                esNumero = False
            End If
        End If
    End Function

    Private Sub txtCorredor_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtCorredor.KeyPress
        ' Validation runs only when Enter (character 13) is pressed; other keys are typed
        ' normally.
        If Asc(e.KeyChar) = 13 Then
            Dim resultado As Boolean
            resultado = esNumero(txtCorredor.Text)
            If resultado = True Then
                Call insertoParticipante()
                txtCorredor.Focus()
            Else
                MsgBox("Dorsal no válido", MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub
    Private Sub txtHoras_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtHoras.KeyPress
        If Asc(e.KeyChar) = 13 Then
            Dim resultado As Boolean
            resultado = esNumero(txtHoras.Text)
            ' Hours are held to the same below-60 limit as minutes and seconds. And evaluates both
            ' sides, and Val reads the leading digits, so "12" passes and "75" is rejected.
            If resultado = True And Val(txtHoras.Text) < 60 Then
                Call insertoParticipante()
                txtHoras.Focus()
            Else
                MsgBox("Hora no válida", MsgBoxStyle.Exclamation)
            End If

        End If
    End Sub
    Private Sub txtMinutos_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtMinutos.KeyPress
        If Asc(e.KeyChar) = 13 Then
            Dim resultado As Boolean
            resultado = esNumero(txtMinutos.Text)
            If resultado = True And Val(txtMinutos.Text) < 60 Then
                Call insertoParticipante()
                txtMinutos.Focus()
            Else
                MsgBox("Minuto no válido", MsgBoxStyle.Exclamation)
            End If

        End If
    End Sub
    Private Sub txtSegundos_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtSegundos.KeyPress
        If Asc(e.KeyChar) = 13 Then
            Dim resultado As Boolean
            resultado = esNumero(txtSegundos.Text)
            If resultado = True And Val(txtSegundos.Text) < 60 Then
                Call insertoParticipante()
                txtSegundos.Focus()
            Else
                MsgBox("Segudo no válido", MsgBoxStyle.Exclamation)
            End If

        End If
    End Sub


    ''' <summary>
    ''' Opens the form non-modally through its default instance, so the main form stays usable.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        frmExcellFichero.Show()
    End Sub


    ''' <summary>
    ''' Sends command 3 to the reader only while the TCP connection flag is set; otherwise the click
    ''' does nothing.
    ''' </summary>
    Private Sub ToolStripMenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If FlagConectadoTCP = True Then
            Call Envio_Datos_A_RFID(3)
        End If
    End Sub
    ''' <summary>
    ''' Opens the telnet connection and returns False in every case, since nothing changes the
    ''' result after the first line.
    ''' </summary>
    Function SincronizarHora() As Boolean
        SincronizarHora = False
        Conectar()

    End Function
    Public Sub Conectar()
        Try

            ' Port 23 is the standard telnet port; the reader address comes from DireccionIP and
            ' the credentials from the application settings.
            Call ConectToServer(DireccionIP, My.Settings.UsuarioLector, My.Settings.ClaveLector, 23, 2000)

        Catch ex As Exception

            ' A failed connection closes the main form.
            Me.Close()
            Exit Sub
        End Try

    End Sub

    Public Sub Desconectar()
        clienteTCP.Close()
    End Sub
    ''' <summary>
    ''' Reads the reader's system summary over telnet and accepts the reader only when the text
    ''' between "sysName" and "sysLocation" matches one of two accepted spellings of the expected
    ''' name.
    ''' </summary>
    Function EnviarSoftwareValido() As Boolean
        Dim strTelnet As String
        Dim datosRec As String
        Dim CadenaPos1, PosicionFin As Integer
        Try


            EnviarSoftwareValido = True
            strTelnet = "show system summary"

            datosRec = SendTelnetData(strTelnet)

            CadenaPos1 = InStr(1, datosRec, "sysName", CompareMethod.Text)

            PosicionFin = InStr(CadenaPos1, datosRec, "sysLocation", CompareMethod.Text)

            ' With "sysName" at 10 and "sysLocation" at 40, Mid starts at 19 and takes 40 - 12 -
            ' 10 = 18 characters. If "sysName" is absent, InStr gives 0, the second InStr gets an
            ' invalid start and the Catch shows the error.
            SystemNameValid = Mid(datosRec, CadenaPos1 + 9, PosicionFin - 12 - CadenaPos1)

            If SystemNameValid <> "Speedway" And SystemNameValid <> "speedway" Then
                EnviarSoftwareValido = False
                MsgBox("Software no válido para este lector", MsgBoxStyle.Critical)

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Function
        End Try


    End Function

    ''' <summary>
    ''' Shifts every participant's time by the gap between HoraInicio and HoraInicioUltima plus the
    ''' milliseconds passed in; times are strings laid out as 00:00:00.000.
    ''' </summary>
    Function cambio_hora_inicio_participantes(ByVal milesimas As String) As Boolean
        'PUSE UN PARAMETRO EN LA ENTRADA
        Dim i As Integer
        Dim resultado As Boolean
        Dim tiempoDePasoParticipante As String
        Try

            cambio_hora_inicio_participantes = True
            ' When the new start is later, each time shrinks by the gap; when it is earlier or
            ' equal, each time grows. Example: if the gap comes back as 00:00:05 and milesimas is
            ' "250", 00:00:05.250 is subtracted from every participant.
            If HoraInicio > HoraInicioUltima Then
                resultado = False
                tiempoDePasoParticipante = restaTiemposSinMs(HoraInicio, HoraInicioUltima)
            Else
                resultado = True
                tiempoDePasoParticipante = restaTiemposSinMs(HoraInicioUltima, HoraInicio)
            End If
            tiempoDePasoParticipante = tiempoDePasoParticipante & "." & milesimas
            'RECORRO ARRAY DE PARTICIPANTES 
            For i = 0 To NumeroDeParticipantesTE - 1
                If resultado = True Then
                    ParticipanteTE(i).tiempo = sumaTiempos(ParticipanteTE(i).tiempo, tiempoDePasoParticipante)
                Else
                    ParticipanteTE(i).tiempo = restaTiempos(ParticipanteTE(i).tiempo, tiempoDePasoParticipante)
                End If

            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Function
        End Try

    End Function
    ''' <summary>
    ''' Uses the control chip as a reference. It finds the participant whose tag equals
    ''' ChipDeControl, compares that participant's stored time with TiempoDeTag, moves HoraInicio by
    ''' the whole-second part of the difference and hands the milliseconds to
    ''' cambio_hora_inicio_participantes.
    ''' </summary>
    Function calculo_tiempo_chip() As Boolean
        Dim i As Integer
        Dim resultado As Boolean
        Dim tiempoParticipante As String
        Dim BuscoDorsal, EncuentroDorsal As Boolean
        Dim MasMenosTiempoParticipante As String
        Dim milisegundosEnteros As String
        Dim tiempoEstimadoHoraInicio As String
        Dim HoraInicioAux As String
        Dim tiempoCalculoInicio As String
        Dim controlChip As Integer
        Try

            calculo_tiempo_chip = True
            BuscoDorsal = False
            tiempoParticipante = "00:00:00.000"

            For i = 0 To NumeroDeParticipantesTE - 1
                ' Tags are compared as six-digit strings, so a ChipDeControl of "42" matches the
                ' tag "000042".
                If ParticipanteTE(i).tag = Format(Val(ChipDeControl), "000000") Then
                    BuscoDorsal = True
                    Exit For
                End If
            Next
            ' After Exit For, i still holds the matching index, which the branch below relies on.
            If BuscoDorsal = True Then
                'Encontré el Chip. Busco que tiempo llego.
                If TiempoDeTag > ParticipanteTE(i).tiempo Then
                    resultado = True
                    tiempoParticipante = restaTiempos(TiempoDeTag, ParticipanteTE(i).tiempo)
                    tiempoEstimadoHoraInicio = Mid(tiempoParticipante, 1, 8)
                    HoraInicio = restaTiemposSinMs(HoraInicio, tiempoEstimadoHoraInicio)
                Else
                    resultado = False
                    tiempoParticipante = restaTiempos(ParticipanteTE(i).tiempo, TiempoDeTag)

                    tiempoEstimadoHoraInicio = Mid(tiempoParticipante, 1, 8)
                    If controlChip < 24 Then
                        HoraInicio = sumaTiemposSinMs(HoraInicio, tiempoEstimadoHoraInicio)
                    End If
                End If
                ' Characters 10 to 12 are the milliseconds after the dot in the 00:00:00.000
                ' layout.
                milisegundosEnteros = Mid(tiempoParticipante, 10, 3)

                ' HoraInicio has already been changed, so the gap computed against
                ' HoraInicioUltima includes this correction.
                Call cambio_hora_inicio_participantes(milisegundosEnteros)

            Else
                ' Chip no encontrado
                MsgBox("Chip no encontrado", MsgBoxStyle.Exclamation)

            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Function
        End Try

    End Function
    ''' <summary>
    ''' Sets the reader's clock over telnet to this computer's current time and keeps that time in
    ''' HoraActual; the reader's reply is not examined.
    ''' </summary>
    Sub EnviarDatos()
        Dim datosATEnviar As String
        Dim datosRecibidos As String

        HoraActual = TimeString()

        datosATEnviar = "config system time " & TimeString()

        datosRecibidos = SendTelnetData(datosATEnviar)


    End Sub


    Private Sub FicheroDeResultadosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FicheroDeResultadosToolStripMenuItem.Click
        ' Results are written only when the target file already exists, and FlagGenerar stops a
        ' second click from starting another run while one is in progress.
        If File.Exists(FicheroResultados) = True Then
            If FlagGenerar = False Then
                FlagGenerar = True

                ' The entry table is sorted first so the generated file follows that order.
                Call ordeno_tabla_entrada()
                Call GenerarFicheroResultados(FicheroResultados)
                FlagGenerar = False

            End If

        End If
    End Sub

    Private Sub FicheroConjuntoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FicheroConjuntoToolStripMenuItem.Click

    End Sub

    Private Sub FicheroDeCronometrajeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FicheroDeCronometrajeToolStripMenuItem.Click

    End Sub

    Private Sub ImportarDorsalesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportarDorsalesToolStripMenuItem.Click
        frmDorsalesExcell.ShowDialog()
    End Sub

    ''' <summary>
    ''' Rebuilds the database file from scratch, which deletes any earlier readings in it, then
    ''' inserts one row per participant; a failed insert shows its own message and the loop goes on.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        Dim i As Integer
        Dim resultado As Boolean
        Try


            Call CrearBaseDatosADOX("C:\Archivos de programa\Lordevo\ProcesaLecturasRFID\lecturasRFID.mdb", "lecturas")
            For i = 0 To NumeroDeParticipantesTE - 1


                resultado = insertarParticipanteEnTablaADOX(ParticipanteTE(i).tag, ParticipanteTE(i).tiempo)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Deletes any existing file at path, then creates a new Jet database with one table of two
    ''' text columns, each up to 20 characters. Returns True only after the table is added and the
    ''' connection closed.
    ''' </summary>
    Public Function CrearBaseDatosADOX(ByVal path As String, ByVal Tabla As String) As Boolean
        Try

            CrearBaseDatosADOX = False

            ' Dir returns the file name when the file exists and an empty string otherwise, so
            ' Kill runs only for an existing file.
            If Len(Dir(path)) > 0 Then Kill(path)

            CN = New ADODB.Connection
            ADOX_CAT = New ADOX.Catalog
            ADOX_TABLA = New ADOX.Table

            ' Indico sobre qué Base de datos Quiero trabajar
            Dim strCnx As String = "Provider=Microsoft.Jet.OLEDB.4.0;"
            strCnx = strCnx & "Data Source=" & path & ";"
            ' Creo la Conexión para acceder a la Base de Datos con Jet 4
            strCnx = strCnx & "Jet OLEDB:Engine Type=5;"

            ' Creo la BC (.MDB)
            ADOX_CAT.Create(strCnx)
            ' CN takes the connection the catalog opened while creating the file, so it can be
            ' closed once the table exists.
            CN = ADOX_CAT.ActiveConnection

            ' Defino la Tabla
            ADOX_TABLA.Name = Tabla

            ADOX_TABLA.Columns.Append("epc", ADOX.DataTypeEnum.adVarWChar, 20)
            ADOX_TABLA.Columns.Append("horaLectura", ADOX.DataTypeEnum.adVarWChar, 20)


            ADOX_CAT.Tables.Append(ADOX_TABLA)

            ADOX_TABLA = Nothing
            ADOX_CAT = Nothing

            'Cierro la conexión y libero recursos
            CN.Close()
            CN = Nothing

            CrearBaseDatosADOX = True

            MessageBox.Show("Base de datos creada con éxito", "Crear base de datos", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ' On failure the shared references are cleared and the function returns the False set
            ' at its start.
            ADOX_TABLA = Nothing
            ADOX_CAT = Nothing
            CN = Nothing
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Function
        End Try


    End Function
    ''' <summary>
    ''' Creates an empty database through the ACE provider, with no tables, and closes the
    ''' connection the catalog opened; Finally clears the catalog whether creation worked or not,
    ''' and a failure leaves the default False.
    ''' </summary>
    Public Function CrearBaseDatosADOX1(ByVal path As String, ByVal Tabla As String) As Boolean
        Dim catADOX As ADOX.Catalog
        Dim cmd As ADODB.Command
        Dim ta As ADOX.Table
        Dim tablas As ADOX.Tables

        catADOX = New ADOX.Catalog
        Try
            catADOX.Create("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" + path + ";" + _
                           "Jet OLEDB:Engine Type=5;")
            ' Cerramos la conexión
            CType(catADOX.ActiveConnection, ADODB.Connection).Close()
            CrearBaseDatosADOX1 = True

            MessageBox.Show("Se ha creado con éxito la base de datos.", "Crear base de datos", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Crear base de datos", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            catADOX.ActiveConnection = Nothing
            catADOX = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Opens a fresh connection for each call, inserts one row into lecturas and closes it; the
    ''' file and table must already exist, as made by CrearBaseDatosADOX.
    ''' </summary>
    Function insertarParticipanteEnTablaADOX(ByVal tag As String, ByVal tiempo As String) As Boolean

        Dim path As String
        Dim codigo As String
        Dim horaLectura As String
        Dim cmd As ADODB.Command
        Try

            CN = New ADODB.Connection
            cmd = New ADODB.Command
            insertarParticipanteEnTablaADOX = False
            ' Example: the tag "00123456789" gives the code "1234567", and the time "00:01:10.500"
            ' gives "00:01:10", dropping the milliseconds.
            codigo = Mid(tag, 3, 7)
            horaLectura = Mid(tiempo, 1, 8)

            path = "Provider=Microsoft.Jet.OLEDB.4.0;"
            path = path & "Data Source=C:\Archivos de programa\Lordevo\ProcesaLecturasRFID\lecturasRFID.mdb;"
            path = path & "Jet OLEDB:Engine Type=5;"

            CN.ConnectionString = path
            ' The empty user and password and -1 (options unspecified) leave ADO's connect
            ' defaults in place.
            CN.Open("", "", "", -1)
            cmd.ActiveConnection = CN
            ' The ? placeholders are filled by position from the two parameters appended next, so
            ' their append order must match the column list.
            cmd.CommandText = "INSERT INTO lecturas(epc, horaLectura) VALUES  (?, ?)"
            cmd.Parameters.Append(cmd.CreateParameter("epc", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 20, codigo))
            cmd.Parameters.Append(cmd.CreateParameter("horaLectura", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 20, horaLectura))
            cmd.Execute()
            CN.Close()

            insertarParticipanteEnTablaADOX = True
        Catch ex As Exception
            ' State 0 is ADO's closed state, so Close is called only on an open connection.
            If CN.State <> 0 Then CN.Close()
            CN = Nothing
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Exit Function
        End Try


    End Function

    ''' <summary>
    ''' Does the same job as CrearBaseDatosADOX1 fully late-bound: the catalog type is found by
    ''' ProgID at run time. Returns False if that type is missing or Create throws or returns
    ''' nothing; the result of closing is ignored.
    ''' </summary>
    Function CreateDatabaseAccess(ByVal connString As String) As Boolean

        Dim tipo As Type = Nothing
        Dim obj As Object = CreateObject("ADOX.Catalog", tipo)
        If obj Is Nothing Then Return False

        Dim args As Object() = New Object() {connString}
        Dim rc As Object = ExecuteMethod(obj, tipo, "Create", args)
        If rc Is Nothing Then Return False

        Dim cn As Object = GetProperty(obj, tipo, "ActiveConnection", New Object() {})
        obj = cn
        cn = Nothing
        ExecuteMethod(obj, tipo, "Close", Nothing)
        tipo = Nothing
        obj = Nothing
        Return True

    End Function

    ''' <summary>
    ''' ty is returned ByRef so callers can reuse it for reflection calls; an unknown ProgID or a
    ''' failed construction gives Nothing instead of an exception.
    ''' </summary>
    Private Function CreateObject(ByVal progId As String, ByRef ty As Type) As Object
        Try

            ty = Type.GetTypeFromProgID(progId)
            If ty Is Nothing Then Return Nothing

            Dim o As Object = Activator.CreateInstance(ty)
            Return o

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' InvokeMember finds the method by name, ignoring case, public or not, on the declared type
    ''' only. Any exception, including one thrown inside the method, becomes Nothing, so a Nothing
    ''' result does not tell failure apart from a method with no return value.
    ''' </summary>
    Private Function ExecuteMethod(ByVal app As Object, ByVal ty As Type, ByVal methodName As String, ByVal args As Object()) As Object
        If app Is Nothing OrElse ty Is Nothing Then Return Nothing
        Try

            Dim res As Object = ty.InvokeMember(methodName, System.Reflection.BindingFlags.InvokeMethod Or System.Reflection.BindingFlags.IgnoreCase Or System.Reflection.BindingFlags.DeclaredOnly Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Public, Nothing, app, args)
            Return res

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Uses the same lookup rules as ExecuteMethod but reads a property, or a field of that name,
    ''' and also returns Nothing on failure.
    ''' </summary>
    Private Function GetProperty(ByVal app As Object, ByVal ty As Type, ByVal propertyName As String, ByVal args As Object()) As Object
        If app Is Nothing OrElse ty Is Nothing Then Return Nothing
        Try

            Dim res As Object = ty.InvokeMember(propertyName, System.Reflection.BindingFlags.GetProperty Or System.Reflection.BindingFlags.GetField Or System.Reflection.BindingFlags.DeclaredOnly Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Public, Nothing, app, args)
            Return res

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Each of the three mode items checks itself and unchecks the others, including SALIDA. It
    ''' stores its own SeleccionDensidad text, keeping the leading space, and resets the control
    ''' buttons to plain labels in the regular font.
    ''' </summary>
    Private Sub SPRINTToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SPRINTToolStripMenuItem.Click
        SPRINTToolStripMenuItem.Checked = True
        METAToolStripMenuItem1.Checked = False
        PASOToolStripMenuItem.Checked = False
        SALIDAToolStripMenuItem1.Checked = False
        SeleccionDensidad = " 1_4"
        ComboBox1.Text = "SPRINT"

        btnReinicio.Text = "Reinicio"
        btnPausa.Text = "Pausa"
        btnInicio.Enabled = True
        btnPausa.Font = New Font("Verdana", 14.25!, FontStyle.Regular)
        btnReinicio.Font = New Font("Verdana", 14.25!, FontStyle.Regular)

    End Sub

    ''' <summary>
    ''' Applies the same reset as the SPRINT item, with META's density text and label.
    ''' </summary>
    Private Sub METAToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles METAToolStripMenuItem1.Click
        SPRINTToolStripMenuItem.Checked = False
        METAToolStripMenuItem1.Checked = True
        PASOToolStripMenuItem.Checked = False
        SALIDAToolStripMenuItem1.Checked = False
        SeleccionDensidad = " 8_16"
        ComboBox1.Text = "META"

        btnReinicio.Text = "Reinicio"
        btnPausa.Text = "Pausa"
        btnInicio.Enabled = True
        btnPausa.Font = New Font("Verdana", 14.25!, FontStyle.Regular)
        btnReinicio.Font = New Font("Verdana", 14.25!, FontStyle.Regular)

    End Sub

    ''' <summary>
    ''' Applies the same reset as the SPRINT item, with PASO's density text and label.
    ''' </summary>
    Private Sub PASOToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PASOToolStripMenuItem.Click
        SPRINTToolStripMenuItem.Checked = False
        METAToolStripMenuItem1.Checked = False
        PASOToolStripMenuItem.Checked = True
        SALIDAToolStripMenuItem1.Checked = False
        SeleccionDensidad = " 32_64"
        ComboBox1.Text = "PASO"

        btnReinicio.Text = "Reinicio"
        btnPausa.Text = "Pausa"
        btnInicio.Enabled = True
        btnPausa.Font = New Font("Verdana", 14.25!, FontStyle.Regular)
        btnReinicio.Font = New Font("Verdana", 14.25!, FontStyle.Regular)

    End Sub

End Class
