''' <summary>Each job of 002 through frmPrincipal's own handlers, behind the reader check.</summary>
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets its own uniquely named temporary folder, so the files the form writes
    ''' into the current directory never meet those of another test or run.
    ''' </summary>
    Private ReadOnly carpeta As String = Path.Combine(Path.GetTempPath(), "impinj-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Kept so Dispose can give the process back its previous current directory before the folder
    ''' is deleted.
    ''' </summary>
    Private ReadOnly anterior As String = Environment.CurrentDirectory

    Public Sub New()
        Directory.CreateDirectory(carpeta)
        ' The form's file names, such as those built in CrearFicherosPor from
        ' My.Computer.FileSystem.CurrentDirectory, and Lector's relative tags.txt all land in
        ' carpeta from here on.
        Environment.CurrentDirectory = carpeta
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Every open form is disposed, dialogs left open by a test included; ToList takes a
        ' snapshot because disposing a form changes Application.OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Environment.CurrentDirectory = anterior
        ' Recursive, so every file the test produced goes with the folder.
        Directory.Delete(carpeta, True)
    End Sub

    <Fact>
    Public Sub CaptureFromTheReaderToTheResultsFile()
        ' Six reads for the expectations below: 000101 twice on antenna 1, 000202 on antenna 2,
        ' 000303 behind the prefix 3008, 000404 on antenna 3, and 099999 as the test tag on
        ' antenna 3.
        Using lector As New Lector(Epc("000101") & " 1", Epc("000202") & " 2", Epc("000101") & " 1", Epc("000303", "3008") & " 3", Epc("000404") & " 3", Epc("099999") & " 3")
            Dim f As frmPrincipal = Principal()
            Conectar(f)
            ' Existing results are expected to be copied aside on start, and the stale
            ' INSERTADOS.txt to be gone once capture ends.
            File.WriteAllText("RESULTADOS.txt", "old results")
            File.WriteAllText("INSERTADOS.txt", "x")

            ' Antennas 1 and 3 and the test tag accepted; no antenna is refused
            Assert.Equal({"NO SE HA SELECCIONADO NINGUNA ANTENA"}, Responder(DialogResult.OK, Sub() f.btnAceptar.PerformClick()))
            ' Antennas 1 and 3 appear as the list "1,3" in the ADD_ROSPEC line Lector prints.
            f.chkAntena1.Checked = True
            f.chkAntena3.Checked = True
            ' Typed as 99999 while the read's bib is 099999; its listing line reads PRUEBA instead
            ' of a position.
            f.txtTagPrueba.Text = "99999"
            Assert.Empty(Responder(DialogResult.OK, Sub() f.btnAceptar.PerformClick()))
            Assert.True(lector.Visto("ADD_ROSPEC 2 1 Disabled 2000 1,3"))
            Assert.True(lector.Visto("ENABLE_ROSPEC 3 1"))

            ' The old results are copied aside, each tick starts the ROSpec, reads become lines
            HoraInicio = Format(DateTime.UtcNow.AddMinutes(-1), "HH:mm:ss")   ' the reader stand-in's clock, not synchronised here
            f.btnInicio.PerformClick()
            ' Exactly one RESULTADOS_*.txt copy of the old results.
            Assert.Single(Directory.GetFiles(".", "RESULTADOS_*.txt"))
            ' Three of six reads become lines: the repeated 000101 is the same runner, 000202 came
            ' on an unchosen antenna, and 000303 fails the only filter.
            Assert.True(Esperar(Function() f.lstLista.Items.Count = 3))
            Dim lineas As String() = f.lstLista.Items.Cast(Of String)().ToArray()
            ' Position 000001, bib 000101, and a race time starting 00:01:0 because HoraInicio
            ' sits one minute behind Lector's UTC clock; the last column holds antenna 01.
            Assert.StartsWith("000001    000101     00:01:0", lineas(0))
            Assert.EndsWith("          01", lineas(0))
            Assert.StartsWith("000002    000404     ", lineas(1))
            Assert.StartsWith("PRUEBA  099999     ", lineas(2))
            Assert.True(lector.Visto(Epc("000202") & " antenna 2 not read"))
            ' Two lines, the two runners; the PRUEBA line in the list is not among them.
            Assert.True(Esperar(Function() File.Exists("RESULT_BACKUP.txt") AndAlso File.ReadAllLines("RESULT_BACKUP.txt").Length = 2))

            ' The results file is written and the insert/delete backups go
            Assert.Equal({"DESEAS FINALIZAR LA CAPTACIÓN DE DATOS?"}, Responder(DialogResult.OK, Sub() f.btnFin.PerformClick()))
            Dim resultados As String() = File.ReadAllLines("RESULTADOS.txt")
            ' The expected layout is six-digit position, the constant 21, the bib padded to 16
            ' digits, a two-digit antenna and the time, the layout CrearFicherosPor also writes.
            Assert.Equal(2, resultados.Length)
            Assert.StartsWith("000001" & vbTab & "21" & vbTab & "0000000000000101" & vbTab & "01" & vbTab & "00:01:0", resultados(0))
            Assert.False(File.Exists("INSERTADOS.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub PauseResumeAndPowerRebuildTheROSpec()
        ' No reads are fed; only the ROSpec commands printed by Lector are checked.
        Using lector As New Lector()
            Dim f As frmPrincipal = Principal()
            Conectar(f)
            f.chkAntena2.Checked = True
            ' Called without Responder, so this path must raise no message box or the test would
            ' block.
            f.btnAceptar.PerformClick()

            ' Pause disables the ROSpec, resume enables it again
            f.btnPausa.PerformClick()
            ' The first number after each command name keeps growing through the test, here 4 and
            ' then 5 after the ROSpec was added and enabled.
            Assert.True(lector.Visto("DISABLE_ROSPEC 4 1"))
            ' Orange marks a paused capture, GreenYellow a running one.
            Assert.Equal(Color.Orange, f.lstLista.BackColor)
            Assert.True(f.btnReinicio.Enabled)
            f.btnReinicio.PerformClick()
            Assert.True(lector.Visto("ENABLE_ROSPEC 5 1"))
            Assert.Equal(Color.GreenYellow, f.lstLista.BackColor)

            ' With the power on, a chosen power rebuilds the ROSpec with its transmitter
            f.ComboBox3.SelectedItem = "NO"
            f.ComboBox3.SelectedItem = "SI"
            f.cmbPotencia.SelectedItem = "30"
            ' The chosen power 30 appears at the end of the rebuilt ROSpec; MAXIMA is expected to
            ' be sent as 71.
            Assert.True(lector.Visto("ADD_ROSPEC 7 1 Disabled 2000 2 30"))
            f.cmbPotencia.SelectedItem = "MAXIMA"
            Assert.True(lector.Visto("ADD_ROSPEC 10 1 Disabled 2000 2 71"))
            Assert.True(lector.Visto("ENABLE_ROSPEC 11 1"))
        End Using
    End Sub

    <Fact>
    Public Sub ManualInsertAndDelete()
        Dim f As frmPrincipal = Principal()
        ' HoraActual and HoraInicio are set together so an insert stamped with the clock reads
        ' exactly 00:01:00.
        HoraActual = TimeString
        HoraInicio = f.restaTiemposSinMs(HoraActual, "00:01:00")

        ' A bib with no time takes the clock; typed times are the race time
        f.txtCorredor.Text = "42"
        ' Empty time boxes, so bib 42 takes the current clock as its race time.
        f.cmdInsertar.PerformClick()
        f.txtCorredor.Text = "7"
        f.txtHoras.Text = "1"
        f.txtMinutos.Text = "5"
        ' The private KeyPress handler is reached by reflection; Enter inserts like the button,
        ' giving 1 h 5 min as 01:05:00.
        Llamar(f, "txtMinutos_KeyPress", f.txtMinutos, New KeyPressEventArgs(ChrW(13)))
        Assert.Equal(2, NumeroDeParticipantesTE)
        ' Bibs are padded to six digits: 42 becomes 000042, 7 becomes 000007.
        Assert.Equal("000042", ParticipanteTE(0).tag)
        Assert.StartsWith("00:01:00.", ParticipanteTE(0).tiempo)
        Assert.Equal("000007", ParticipanteTE(1).tag)
        Assert.StartsWith("01:05:00.", ParticipanteTE(1).tiempo)
        Assert.Equal(2, File.ReadAllLines("INSERTADOS.txt").Length)
        ' Inserts are logged with position 000000 and antenna 00.
        Assert.StartsWith("000000" & vbTab & "21" & vbTab & "0000000000000007" & vbTab & "00" & vbTab & "01:05:00.", File.ReadAllLines("INSERTADOS.txt")(1))
        f.txtCorredor.Text = "x1"
        ' A non-numeric bib is refused and the table count stays 2.
        Assert.Equal({"Dato no válido"}, Responder(DialogResult.OK, Sub() f.cmdInsertar.PerformClick()))
        Assert.Equal(2, NumeroDeParticipantesTE)

        ' The runner goes, into ELIMINADOS.txt; the entry moved into its place keeps its lap
        Corredor("000007", "01:20:00.000", "00", 2)
        f.txtCorredor.Text = "42"
        f.cmdEliminar.PerformClick()
        Global.Impinj.My.MyProject.Forms.frmEliminar.cmbAceptar.PerformClick()
        ' Three entries less the removed 000042 leave two.
        Assert.Equal(2, NumeroDeParticipantesTE)
        Assert.Equal("000007", ParticipanteTE(0).tag)
        Assert.Equal(2, ParticipanteTE(1).vuelta)
        Assert.StartsWith("000000" & vbTab & "21" & vbTab & "0000000000000042" & vbTab & "00" & vbTab, File.ReadAllText("ELIMINADOS.txt"))
    End Sub

    <Fact>
    Public Sub StartCompetitionAndChipTimesShiftTheRunners()
        Dim f As frmPrincipal = Principal()
        ' With a start at 09:59:00 the runner's 00:10:00.000 corresponds to 10:09:00 on the clock.
        HoraInicio = "09:59:00"
        Corredor("000042", "00:10:00.000")

        ' A start one minute later takes a minute from every runner
        f.HoraDeInicioToolStripMenuItem.PerformClick()
        Dim hora As frmHoraInicio = Global.Impinj.My.MyProject.Forms.frmHoraInicio
        hora.txtHora.Text = "10:00:00"
        ' The start moves one minute later, so 00:10:00.000 becomes 00:09:00.000.
        hora.cmdAceptar.PerformClick()
        Assert.Equal("10:00:00", HoraInicio)
        Assert.Equal("10:00:00", f.lblHoraInicio.Text)
        Assert.Equal("00:09:00.000", ParticipanteTE(0).tiempo)

        ' the competition time already run sets the start that long before now
        f.TiempoDeCompeticiónToolStripMenuItem.PerformClick()
        hora = Global.Impinj.My.MyProject.Forms.frmHoraInicio
        hora.txtHora.Text = "00:30:00"
        ' The clock is sampled before and after the click so either second is accepted if it ticks
        ' in between.
        Dim antes As String = TimeString
        hora.cmdAceptar.PerformClick()
        Assert.Contains(HoraInicio, {f.restaTiemposSinMs(antes, "00:30:00"), f.restaTiemposSinMs(TimeString, "00:30:00")})

        ' the control chip's true time moves the start and every runner
        HoraInicio = "10:00:00"
        ParticipanteTE(0).tiempo = "00:09:00.000"
        f.TiempoDeChipToolStripMenuItem.PerformClick()
        Dim chip As frmTiempoDeChip = Global.Impinj.My.MyProject.Forms.frmTiempoDeChip
        chip.txtTag.Text = "42"
        chip.txtMinuto.Text = "9"
        chip.txtSegundo.Text = "10"
        chip.txtMilesima.Text = "500"
        ' Chip 42 really took 00:09:10.500 against a recorded 00:09:00.000; the start moves back
        ' to 09:59:50 and the runner becomes 00:09:10.500.
        chip.cmdAceptar.PerformClick()
        Assert.Equal("09:59:50", HoraInicio)
        Assert.Equal("09:59:50", f.lblHoraInicio.Text)
        Assert.Equal("00:09:10.500", ParticipanteTE(0).tiempo)
    End Sub

    <Fact>
    Public Sub LapsIntervalSortAndClear()
        Dim f As frmPrincipal = Principal()
        HoraInicio = "10:00:00"

        ' Several laps, 5 s apart at least
        f.cmbVueltas.SelectedItem = "VARIAS"
        ' Several laps with a 5 s minimum between passes of the same tag.
        f.cmbIntervaloVuelta.SelectedItem = "00:00:05"
        Assert.False(FlagUnicaVuelta)
        Assert.Equal("Nº Vuelta", f.lblPuesto.Text)
        ' Race times 30 s, 32 s and 40 s: the 32 s pass is only 2 s after the first and adds
        ' nothing, the 40 s pass becomes lap 2.
        For Each paso As String In {"10:00:30.000", "10:00:32.000", "10:00:40.000"}
            f.genero_tabla_entrada(Epc("000101"), paso, 1)
        Next
        Assert.Equal(2, NumeroDeParticipantesTE)
        Assert.Equal({1, 2}, ParticipanteTE.Take(2).Select(Function(p) p.vuelta).ToArray())

        ' Sorted by time and drawn with the lap; the list is cleared
        Corredor("000202", "00:00:10.000", "02")
        ' This menu entry sorts the table by time.
        f.ToolStripMenuItem10.PerformClick()
        Assert.Equal({"00:00:10.000", "00:00:30.000", "00:00:40.000"}, ParticipanteTE.Take(3).Select(Function(p) p.tiempo).ToArray())
        ' With several laps the first column holds the lap (header Nº Vuelta) and the last the
        ' antenna: 000202 is lap 1 on antenna 02, the 40 s pass of 000101 lap 2 on antenna 01.
        Assert.Equal("000001    000202     00:00:10.000          02", f.lstLista.Items(0))
        Assert.Equal("000002    000101     00:00:40.000          01", f.lstLista.Items(2))
        f.VueltaUnicaToolStripMenuItem.PerformClick()
        Assert.True(FlagUnicaVuelta)
        f.btnLimpiarLista.PerformClick()
        Assert.Empty(f.lstLista.Items)
    End Sub

    <Fact>
    Public Sub ResultsFileBackupTableAndExit()
        Dim f As frmPrincipal = Principal()
        ' Entered out of time order so the file shows the sorting.
        Corredor("000202", "00:20:00.000", "02")
        Corredor("000101", "00:10:00.000", "01")

        ' Sorted, one line a runner
        File.WriteAllText("RESULTADOS.txt", "")
        f.FicheroDeResultadosToolStripMenuItem.PerformClick()
        Assert.Equal({"000001" & vbTab & "21" & vbTab & "0000000000000101" & vbTab & "01" & vbTab & "00:10:00.000",
                      "000002" & vbTab & "21" & vbTab & "0000000000000202" & vbTab & "02" & vbTab & "00:20:00.000"}, File.ReadAllLines("RESULTADOS.txt"))

        ' The backup file the timer wrote makes the table again
        File.Copy("RESULTADOS.txt", "RESULT_BACKUP.txt")
        NumeroDeParticipantesTE = 0
        f.ToolStripMenuItem5.PerformClick()
        Assert.Equal(2, NumeroDeParticipantesTE)
        Assert.Equal("000101", ParticipanteTE(0).tag)
        Assert.Equal("00:20:00.000", ParticipanteTE(1).tiempo)
        Assert.Equal(2, f.lstLista.Items.Count)
        ' a restored runner read again is the same runner
        HoraInicio = "10:00:00"
        ' After the restore a new read of 000101 adds no entry, so restored entries are matched by
        ' bib.
        f.genero_tabla_entrada(Epc("000101"), "10:30:00.000", 1)
        Assert.Equal(2, NumeroDeParticipantesTE)

        ' Exit writes the results and closes the window
        File.Delete("RESULTADOS.txt")
        Assert.Equal({"DESEAS SALIR DEL PROGRAMA?"}, Responder(DialogResult.OK, Sub() f.SalirToolStripMenuItem.PerformClick()))
        Assert.Equal(2, File.ReadAllLines("RESULTADOS.txt").Length)
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub ExcelAndAccessExports()
        Dim f As frmPrincipal = Principal()
        Corredor("000101", "00:10:00.000", "01")
        Corredor("000202", "00:20:00.000", "02")

        ' The grid to Resultados.xls
        f.ToolStripMenuItem2.PerformClick()
        Dim excel As frmExcellFichero = Global.Impinj.My.MyProject.Forms.frmExcellFichero
        excel.ExportarDatosAExcellToolStripMenuItem.PerformClick()
        Using libro As New NPOI.HSSF.UserModel.HSSFWorkbook(File.OpenRead("Resultados.xls"))
            Dim hoja = libro.GetSheetAt(0)
            ' LastRowNum 1 means rows 0 and 1, one per runner; the second row's four cells are
            ' read as text.
            Assert.Equal(1, hoja.LastRowNum)
            Assert.Equal({"0002", "000202", "02", "00:20:00.000"}, Enumerable.Range(0, 4).Select(Function(c) hoja.GetRow(1).GetCell(c).StringCellValue).ToArray())
        End Using

        ' The table to lecturasRFID.mdb, table lecturas
        Directory.CreateDirectory("C:/Archivos de programa/Lordevo/ProcesaLecturasRFID")
        Dim mensajes As List(Of String) = Responder(DialogResult.OK, Sub() f.ToolStripMenuItem4.PerformClick())
        Assert.Equal({"Base de datos creada con éxito"}, mensajes)
        Using cn As New Mono.Data.Sqlite.SqliteConnection("Data Source=C:/Archivos de programa/Lordevo/ProcesaLecturasRFID/lecturasRFID.mdb")
            cn.Open()
            Dim filas As New List(Of String)
            Using lectura = New Mono.Data.Sqlite.SqliteCommand("SELECT epc, horaLectura FROM lecturas", cn).ExecuteReader()
                While lectura.Read()
                    filas.Add(lectura.GetString(0) & " " & lectura.GetString(1))
                End While
            End Using
            ' The epc column keeps the bib's last four characters (000101 to 0101), horaLectura
            ' drops the milliseconds.
            Assert.Equal({"0101 00:10:00", "0202 00:20:00"}, filas)
        End Using
    End Sub

    <Fact>
    Public Sub ImportedBibsAndFiltersDecideWhatIsKept()
        Dim f As frmPrincipal = Principal()
        HoraInicio = "10:00:00"

        ' Chip to bib from Dorsales.xlsx, sheet Hoja1
        Using libro As New NPOI.XSSF.UserModel.XSSFWorkbook()
            Dim hoja = libro.CreateSheet(HOJA_EXCEL)
            hoja.CreateRow(0).CreateCell(0).SetCellValue("000101")
            hoja.GetRow(0).CreateCell(1).SetCellValue(7)
            ' Chips in numeric cells are also read: 202 here maps to bib 8 given as text.
            hoja.CreateRow(1).CreateCell(0).SetCellValue(202)   ' chips typed as numbers
            hoja.GetRow(1).CreateCell(1).SetCellValue("8")
            hoja.CreateRow(2).CreateCell(0).SetCellValue(2020)
            hoja.GetRow(2).CreateCell(1).SetCellValue(9)
            Using fichero = File.Create(FICHERO_DORSALES)
                libro.Write(fichero)
            End Using
        End Using
        ' The import dialog is modal, so the callback clicks import and closes it to let
        ' PerformClick return.
        Responder(DialogResult.OK, Sub() f.ImportarDorsalesToolStripMenuItem.PerformClick(),
                  Sub(d)
                      Dim dorsales = CType(d, frmDorsalesExcell)
                      dorsales.cmdImportar.PerformClick()
                      dorsales.Close()
                  End Sub)
        Assert.Equal(3, NumeroDeDorsales)
        ' The second row's "8" is padded to 000008.
        Assert.Equal("000008", tablaDorsales(1).dorsal)
        f.genero_tabla_entrada(Epc("000101"), "10:00:10.000", 1)
        f.genero_tabla_entrada(Epc("000303"), "10:00:11.000", 1)
        f.genero_tabla_entrada(Epc("002020"), "10:00:11.500", 1)
        ' Chip 000101 becomes bib 7 and 002020 bib 9 through the sheet; 000303, absent from the
        ' sheet, adds nothing.
        Assert.Equal(2, NumeroDeParticipantesTE)
        Assert.Equal("000007", ParticipanteTE(0).tag)
        Assert.Equal("000009", ParticipanteTE(1).tag)

        ' Another filter lets its tags in
        f.FiltrosToolStripMenuItem.PerformClick()
        Dim filtro As frmFiltro = Global.Impinj.My.MyProject.Forms.frmFiltro
        Assert.Equal("0000", filtro.txtFiltros.Text.Trim())
        ' One filter a line; 3008 joins the default 0000.
        filtro.txtFiltros.Text = "0000" & vbCrLf & "3008"
        filtro.cmdAceptar.PerformClick()
        Assert.Equal(2, NumeroDeFiltros)
        f.genero_tabla_entrada(Epc("000202", "3008"), "10:00:12.000", 2)
        ' The 3008 tag passes now, and chip 000202 maps to bib 000008 through the imported table.
        Assert.Equal("000008", ParticipanteTE(2).tag)
    End Sub

    <Fact>
    Public Sub ClockSyncSendsTheTimeToTheReader()
        Dim f As frmPrincipal = Principal()
        Dim device As New StartTests.Dispositivo()
        Dim tc As New TelnetConnection("127.0.0.1", device.Puerto)
        tc.Login(USER, "secreto", 2000)
        ' The private tc field is set by reflection so EnviarDatos writes to this connection.
        GetType(frmPrincipal).GetField("tc", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, tc)

        ' What ConectToServer sends once the reader check has passed
        Dim hora As String = TimeString
        f.EnviarDatos()
        Dim despues As String = TimeString
        Assert.True(Esperar(Function() device.Lineas.Count = 3))
        ' The third line received must be SINCRONIZAR with the time of either clock sample.
        Assert.Contains(device.Lineas(2), {SINCRONIZAR & hora, SINCRONIZAR & despues})
    End Sub

    <Fact>
    Public Sub ModesSetTheDensityAndTheScreen()
        Dim f As frmPrincipal = Principal()

        ' The reading modes, from the menu and the combo
        f.METAToolStripMenuItem1.PerformClick()
        Assert.Equal(META, SeleccionDensidad)
        Assert.Equal("META", f.ComboBox1.Text)
        ' Combo and menu are kept in step both ways.
        f.ComboBox1.SelectedItem = "PASO"
        Assert.Equal(PASO, SeleccionDensidad)
        Assert.True(f.PASOToolStripMenuItem.Checked)
        ' SALIDA asks for confirmation and renames btnReinicio.
        Assert.Equal({"DESEAS CAMBIAR A MODO SALIDA?"}, Responder(DialogResult.OK, Sub() f.SALIDAToolStripMenuItem1.PerformClick()))
        Assert.Equal(SALIDA, SeleccionDensidad)
        Assert.Equal("Inicio Salida", f.btnReinicio.Text)
        f.SPRINTToolStripMenuItem.PerformClick()
        Assert.Equal(SPRINT, SeleccionDensidad)

        ' the ways of working: exit, file and start-time timing, normal classification
        Corredor("000101", "00:10:00.000")
        ' The exit way of working shows 13 rows, empties the table and disables Start.
        f.SalidaToolStripMenuItem.PerformClick()
        Assert.Equal(13, DATOSMOSTRADOS)
        Assert.Equal(0, NumeroDeParticipantesTE)
        Assert.False(f.btnInicio.Enabled)
        f.FicheroToolStripMenuItem.PerformClick()
        Assert.Equal(5, DATOSMOSTRADOS)
        Assert.True(f.btnInicio.Enabled)
        ' Visible without Responder, so frmHoraInicio is shown non-modally here.
        f.HoraDeSalidaToolStripMenuItem.PerformClick()
        Assert.True(Global.Impinj.My.MyProject.Forms.frmHoraInicio.Visible)
        f.NormalToolStripMenuItem.PerformClick()
        Assert.Equal(16, DATOSMOSTRADOS)
        Assert.True(f.NormalToolStripMenuItem.Checked)
    End Sub

    <Fact>
    Public Sub AntennaAndLapFilesRunnerDataAndAbout()
        Dim f As frmPrincipal = Principal()
        FlagUnicaVuelta = False
        Corredor("000101", "00:10:00.000", "01", 1)
        Corredor("000202", "00:11:00.000", "03", 1)
        ' Antennas 01, 03, 03 and laps 1, 1, 2 give two antenna files and two lap files.
        Corredor("000101", "00:20:00.000", "03", 2)

        ' One file an antenna, one file a lap
        Responder(DialogResult.OK, Sub() f.ToolStripMenuItem11.PerformClick(), Sub(d) d.Close())
        ' Positions count within each file in table order, as CrearFicherosPor counts earlier
        ' entries with the same value.
        Assert.Equal({"000001" & vbTab & "21" & vbTab & "0000000000000202" & vbTab & "03" & vbTab & "00:11:00.000",
                      "000002" & vbTab & "21" & vbTab & "0000000000000101" & vbTab & "03" & vbTab & "00:20:00.000"}, File.ReadAllLines("ANTENA_03.txt"))
        Assert.Single(File.ReadAllLines("ANTENA_01.txt"))
        Responder(DialogResult.OK, Sub() f.ToolStripMenuItem7.PerformClick(), Sub(d) d.Close())
        Assert.Equal(2, File.ReadAllLines("VUELTA_01.txt").Length)
        Assert.StartsWith("000001" & vbTab & "21" & vbTab & "0000000000000101" & vbTab & "03", File.ReadAllText("VUELTA_02.txt"))

        ' A selected line's runner
        f.redibujo_datos()
        f.lstLista.SelectedIndex = 1
        Dim datos As frmDatosParticipante = Global.Impinj.My.MyProject.Forms.frmDatosParticipante
        Assert.Equal("Dorsal: 000202", datos.lblTag.Text)
        Assert.Equal("Tiempo: 00:11:00.000", datos.lblTiempo.Text)
        ' Changing the selection refreshes the window already open.
        f.lstLista.SelectedIndex = 0   ' with the window open
        Assert.Equal("Dorsal: 000101", datos.lblTag.Text)

        ' About
        f.AcercaDeToolStripMenuItem.PerformClick()
        Assert.True(Global.Impinj.My.MyProject.Forms.frmAcerca.Visible)
    End Sub

    <Fact>
    Public Sub ChipEarlierThanRecordedMovesTheStartLaterAndAMissingChipIsSaid()
        Dim f As frmPrincipal = Principal()
        HoraInicio = "10:00:00"
        HoraInicioUltima = HoraInicio
        Corredor("000042", "00:09:10.500")
        Corredor("000043", "00:20:00.500")
        TiempoDeTag = "00:09:00.000"
        ChipDeControl = "42"
        f.calculo_tiempo_chip()
        Assert.Equal("10:00:10", HoraInicio)
        ' Chip 42 recorded 00:09:10.500 against a true 00:09:00.000, 10.5 s too much: the start
        ' moves 10 s later and 00:20:00.500 becomes 00:19:50.000.
        Assert.Equal({"00:09:00.000", "00:19:50.000"}, ParticipanteTE.Take(2).Select(Function(p) p.tiempo).ToArray())

        ChipDeControl = "44"
        Assert.Equal({"Chip no encontrado"}, Responder(DialogResult.OK, Sub() f.calculo_tiempo_chip()))
        ' An unknown chip leaves the start unchanged.
        Assert.Equal("10:00:10", HoraInicio)
    End Sub

    <Fact>
    Public Sub ALongRaceShowsItsLastRows()
        Dim f As frmPrincipal = Principal()
        For i As Integer = 1 To 25
            ' 25 runners at 00:10:01.000 to 00:10:25.000.
            Corredor(Format(i, "000000"), "00:10:" & Format(i, "00") & ".000")
        Next
        f.leo_tabla_entrada()
        ' Only DATOSMOSTRADOS rows (19, set by Principal) are shown, the last ones: 25 − 19 + 1
        ' puts 000007 first and 000025 in row 18.
        Assert.Equal(DATOSMOSTRADOS, f.lstLista.Items.Count)
        Assert.StartsWith("000007    000007     00:10:07.000", f.lstLista.Items(0))
        Assert.StartsWith("000025    000025", f.lstLista.Items(18))
    End Sub

End Class
