Partial Class frmPrincipal
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrincipal))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ArchivoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.GenerarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FicheroDeResultadosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FicheroConjuntoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FicheroDeCronometrajeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.SalirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem
        Me.NormalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LecturaDeFicherosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CronometrajeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SalidaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MetaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FicheroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HoraDeSalidaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ConfiguraciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ActualizarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ComunicacionesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FicherosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FiltrosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImportarDorsalesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HoraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HoraDeInicioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TiempoDeChipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TiempoDeCompeticiónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.SincronizarHoraSistemaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem
        Me.SPRINTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.METAToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.PASOToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SALIDAToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.VueltasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VueltaUnicaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VariasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AcercaDeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.frameFichero = New System.Windows.Forms.GroupBox
        Me.txtResultados = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnLimpiarLista = New System.Windows.Forms.Button
        Me.lstLista = New System.Windows.Forms.ListBox
        Me.lstListaAux = New System.Windows.Forms.ListBox
        Me.lblAntena = New System.Windows.Forms.Label
        Me.lblTiempo = New System.Windows.Forms.Label
        Me.lblIdentificador = New System.Windows.Forms.Label
        Me.lblPuesto = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.cmbIntervaloVuelta = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.lblHoraInicio = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.lblHoras = New System.Windows.Forms.Label
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.btnFin = New System.Windows.Forms.Button
        Me.btnInicio = New System.Windows.Forms.Button
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdInsertar = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtSegundos = New System.Windows.Forms.TextBox
        Me.txtMinutos = New System.Windows.Forms.TextBox
        Me.txtHoras = New System.Windows.Forms.TextBox
        Me.txtCorredor = New System.Windows.Forms.TextBox
        Me.cmdEliminar = New System.Windows.Forms.Button
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.chkAntena4 = New System.Windows.Forms.CheckBox
        Me.chkAntena3 = New System.Windows.Forms.CheckBox
        Me.chkAntena2 = New System.Windows.Forms.CheckBox
        Me.chkAntena1 = New System.Windows.Forms.CheckBox
        Me.tmrEnvio = New System.Windows.Forms.Timer(Me.components)
        Me.tmrTiempo = New System.Windows.Forms.Timer(Me.components)
        Me.tmrHora = New System.Windows.Forms.Timer(Me.components)
        Me.CommonDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.cmbVueltas = New System.Windows.Forms.ComboBox
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.chkAntena8 = New System.Windows.Forms.CheckBox
        Me.chkAntena7 = New System.Windows.Forms.CheckBox
        Me.chkAntena6 = New System.Windows.Forms.CheckBox
        Me.chkAntena5 = New System.Windows.Forms.CheckBox
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.btnPausa = New System.Windows.Forms.Button
        Me.btnReinicio = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.cmbPotencia = New System.Windows.Forms.ComboBox
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.txtTagPrueba = New System.Windows.Forms.TextBox
        Me.btnAceptar = New System.Windows.Forms.Button
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.MenuStrip1.SuspendLayout()
        Me.frameFichero.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArchivoToolStripMenuItem, Me.ToolStripMenuItem6, Me.ConfiguraciónToolStripMenuItem, Me.HoraToolStripMenuItem, Me.ToolStripMenuItem8, Me.VueltasToolStripMenuItem, Me.AcercaDeToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(1050, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ArchivoToolStripMenuItem
        '
        Me.ArchivoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.ToolStripMenuItem1, Me.ToolStripMenuItem4, Me.ToolStripSeparator2, Me.ToolStripMenuItem5, Me.GenerarToolStripMenuItem, Me.ToolStripMenuItem10, Me.ToolStripSeparator3, Me.ToolStripMenuItem11, Me.ToolStripMenuItem7, Me.ToolStripMenuItem3, Me.SalirToolStripMenuItem})
        Me.ArchivoToolStripMenuItem.Name = "ArchivoToolStripMenuItem"
        Me.ArchivoToolStripMenuItem.Size = New System.Drawing.Size(60, 20)
        Me.ArchivoToolStripMenuItem.Text = "Archivo"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Image = My.Resources.Resources.log_excel
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(207, 22)
        Me.ToolStripMenuItem2.Text = "Datos Excell"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(204, 6)
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Image = My.Resources.Resources.Access1
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(207, 22)
        Me.ToolStripMenuItem4.Text = "Exportar datos a Access"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(204, 6)
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(207, 22)
        Me.ToolStripMenuItem5.Text = "Crear tabla de resultados"
        '
        'GenerarToolStripMenuItem
        '
        Me.GenerarToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FicheroDeResultadosToolStripMenuItem, Me.FicheroConjuntoToolStripMenuItem, Me.FicheroDeCronometrajeToolStripMenuItem})
        Me.GenerarToolStripMenuItem.Image = My.Resources.Resources.WinXP
        Me.GenerarToolStripMenuItem.Name = "GenerarToolStripMenuItem"
        Me.GenerarToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.GenerarToolStripMenuItem.Text = "Generar"
        '
        'FicheroDeResultadosToolStripMenuItem
        '
        Me.FicheroDeResultadosToolStripMenuItem.Name = "FicheroDeResultadosToolStripMenuItem"
        Me.FicheroDeResultadosToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.FicheroDeResultadosToolStripMenuItem.Text = "Fichero de resultados"
        '
        'FicheroConjuntoToolStripMenuItem
        '
        Me.FicheroConjuntoToolStripMenuItem.Name = "FicheroConjuntoToolStripMenuItem"
        Me.FicheroConjuntoToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.FicheroConjuntoToolStripMenuItem.Text = "Fichero conjunto"
        '
        'FicheroDeCronometrajeToolStripMenuItem
        '
        Me.FicheroDeCronometrajeToolStripMenuItem.Name = "FicheroDeCronometrajeToolStripMenuItem"
        Me.FicheroDeCronometrajeToolStripMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.FicheroDeCronometrajeToolStripMenuItem.Text = "Fichero de cronometraje"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(207, 22)
        Me.ToolStripMenuItem10.Text = "Ordenar datos"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(204, 6)
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Image = My.Resources.Resources.antenas
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(207, 22)
        Me.ToolStripMenuItem11.Text = "Crear ficheros de antenas"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Image = My.Resources.Resources.vueltas
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(207, 22)
        Me.ToolStripMenuItem7.Text = "Crear ficheros de vueltas"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(204, 6)
        '
        'SalirToolStripMenuItem
        '
        Me.SalirToolStripMenuItem.Image = CType(resources.GetObject("SalirToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SalirToolStripMenuItem.Name = "SalirToolStripMenuItem"
        Me.SalirToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.SalirToolStripMenuItem.Text = "Salir"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NormalToolStripMenuItem, Me.LecturaDeFicherosToolStripMenuItem, Me.CronometrajeToolStripMenuItem})
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(155, 20)
        Me.ToolStripMenuItem6.Text = "Modo de funcionamiento"
        '
        'NormalToolStripMenuItem
        '
        Me.NormalToolStripMenuItem.Checked = True
        Me.NormalToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NormalToolStripMenuItem.Name = "NormalToolStripMenuItem"
        Me.NormalToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.NormalToolStripMenuItem.Text = "Normal"
        '
        'LecturaDeFicherosToolStripMenuItem
        '
        Me.LecturaDeFicherosToolStripMenuItem.Image = My.Resources.Resources.carpeta
        Me.LecturaDeFicherosToolStripMenuItem.Name = "LecturaDeFicherosToolStripMenuItem"
        Me.LecturaDeFicherosToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.LecturaDeFicherosToolStripMenuItem.Text = "Lectura de archivos"
        '
        'CronometrajeToolStripMenuItem
        '
        Me.CronometrajeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SalidaToolStripMenuItem, Me.MetaToolStripMenuItem})
        Me.CronometrajeToolStripMenuItem.Name = "CronometrajeToolStripMenuItem"
        Me.CronometrajeToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.CronometrajeToolStripMenuItem.Text = "Cronometraje"
        '
        'SalidaToolStripMenuItem
        '
        Me.SalidaToolStripMenuItem.Image = My.Resources.Resources.inicio
        Me.SalidaToolStripMenuItem.Name = "SalidaToolStripMenuItem"
        Me.SalidaToolStripMenuItem.Size = New System.Drawing.Size(105, 22)
        Me.SalidaToolStripMenuItem.Text = "Salida"
        '
        'MetaToolStripMenuItem
        '
        Me.MetaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FicheroToolStripMenuItem, Me.HoraDeSalidaToolStripMenuItem})
        Me.MetaToolStripMenuItem.Image = My.Resources.Resources.final
        Me.MetaToolStripMenuItem.Name = "MetaToolStripMenuItem"
        Me.MetaToolStripMenuItem.Size = New System.Drawing.Size(105, 22)
        Me.MetaToolStripMenuItem.Text = "Meta"
        '
        'FicheroToolStripMenuItem
        '
        Me.FicheroToolStripMenuItem.Image = My.Resources.Resources.Documentos
        Me.FicheroToolStripMenuItem.Name = "FicheroToolStripMenuItem"
        Me.FicheroToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.FicheroToolStripMenuItem.Text = "Fichero"
        '
        'HoraDeSalidaToolStripMenuItem
        '
        Me.HoraDeSalidaToolStripMenuItem.Name = "HoraDeSalidaToolStripMenuItem"
        Me.HoraDeSalidaToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.HoraDeSalidaToolStripMenuItem.Text = "Hora de salida"
        '
        'ConfiguraciónToolStripMenuItem
        '
        Me.ConfiguraciónToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ActualizarToolStripMenuItem, Me.ImportarDorsalesToolStripMenuItem})
        Me.ConfiguraciónToolStripMenuItem.Name = "ConfiguraciónToolStripMenuItem"
        Me.ConfiguraciónToolStripMenuItem.Size = New System.Drawing.Size(95, 20)
        Me.ConfiguraciónToolStripMenuItem.Text = "Configuración"
        '
        'ActualizarToolStripMenuItem
        '
        Me.ActualizarToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ComunicacionesToolStripMenuItem, Me.FicherosToolStripMenuItem, Me.FiltrosToolStripMenuItem})
        Me.ActualizarToolStripMenuItem.Image = My.Resources.Resources.Actualizar
        Me.ActualizarToolStripMenuItem.Name = "ActualizarToolStripMenuItem"
        Me.ActualizarToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.ActualizarToolStripMenuItem.Text = "Actualizar"
        '
        'ComunicacionesToolStripMenuItem
        '
        Me.ComunicacionesToolStripMenuItem.Image = CType(resources.GetObject("ComunicacionesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ComunicacionesToolStripMenuItem.Name = "ComunicacionesToolStripMenuItem"
        Me.ComunicacionesToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.ComunicacionesToolStripMenuItem.Text = "Comunicaciones"
        '
        'FicherosToolStripMenuItem
        '
        Me.FicherosToolStripMenuItem.Image = CType(resources.GetObject("FicherosToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FicherosToolStripMenuItem.Name = "FicherosToolStripMenuItem"
        Me.FicherosToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.FicherosToolStripMenuItem.Text = "Ficheros"
        '
        'FiltrosToolStripMenuItem
        '
        Me.FiltrosToolStripMenuItem.Name = "FiltrosToolStripMenuItem"
        Me.FiltrosToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.FiltrosToolStripMenuItem.Text = "Filtros"
        '
        'ImportarDorsalesToolStripMenuItem
        '
        Me.ImportarDorsalesToolStripMenuItem.Name = "ImportarDorsalesToolStripMenuItem"
        Me.ImportarDorsalesToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.ImportarDorsalesToolStripMenuItem.Text = "Importar Dorsales"
        '
        'HoraToolStripMenuItem
        '
        Me.HoraToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HoraDeInicioToolStripMenuItem, Me.TiempoDeChipToolStripMenuItem, Me.TiempoDeCompeticiónToolStripMenuItem, Me.ToolStripSeparator1, Me.SincronizarHoraSistemaToolStripMenuItem})
        Me.HoraToolStripMenuItem.Name = "HoraToolStripMenuItem"
        Me.HoraToolStripMenuItem.Size = New System.Drawing.Size(45, 20)
        Me.HoraToolStripMenuItem.Text = "Hora"
        '
        'HoraDeInicioToolStripMenuItem
        '
        Me.HoraDeInicioToolStripMenuItem.Image = My.Resources.Resources.reloj
        Me.HoraDeInicioToolStripMenuItem.Name = "HoraDeInicioToolStripMenuItem"
        Me.HoraDeInicioToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.HoraDeInicioToolStripMenuItem.Text = "Hora de inicio"
        '
        'TiempoDeChipToolStripMenuItem
        '
        Me.TiempoDeChipToolStripMenuItem.Name = "TiempoDeChipToolStripMenuItem"
        Me.TiempoDeChipToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.TiempoDeChipToolStripMenuItem.Text = "Tiempo de Chip"
        '
        'TiempoDeCompeticiónToolStripMenuItem
        '
        Me.TiempoDeCompeticiónToolStripMenuItem.Name = "TiempoDeCompeticiónToolStripMenuItem"
        Me.TiempoDeCompeticiónToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.TiempoDeCompeticiónToolStripMenuItem.Text = "Tiempo de competición"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(198, 6)
        '
        'SincronizarHoraSistemaToolStripMenuItem
        '
        Me.SincronizarHoraSistemaToolStripMenuItem.Image = My.Resources.Resources.sincronizar
        Me.SincronizarHoraSistemaToolStripMenuItem.Name = "SincronizarHoraSistemaToolStripMenuItem"
        Me.SincronizarHoraSistemaToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.SincronizarHoraSistemaToolStripMenuItem.Text = "Sincronizar hora"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SPRINTToolStripMenuItem, Me.METAToolStripMenuItem1, Me.PASOToolStripMenuItem, Me.SALIDAToolStripMenuItem1})
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(155, 20)
        Me.ToolStripMenuItem8.Text = "Densidad de participantes"
        '
        'SPRINTToolStripMenuItem
        '
        Me.SPRINTToolStripMenuItem.Name = "SPRINTToolStripMenuItem"
        Me.SPRINTToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.SPRINTToolStripMenuItem.Text = "SPRINT"
        '
        'METAToolStripMenuItem1
        '
        Me.METAToolStripMenuItem1.Checked = True
        Me.METAToolStripMenuItem1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.METAToolStripMenuItem1.Name = "METAToolStripMenuItem1"
        Me.METAToolStripMenuItem1.Size = New System.Drawing.Size(113, 22)
        Me.METAToolStripMenuItem1.Text = "META"
        '
        'PASOToolStripMenuItem
        '
        Me.PASOToolStripMenuItem.Name = "PASOToolStripMenuItem"
        Me.PASOToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.PASOToolStripMenuItem.Text = "PASO"
        '
        'SALIDAToolStripMenuItem1
        '
        Me.SALIDAToolStripMenuItem1.Name = "SALIDAToolStripMenuItem1"
        Me.SALIDAToolStripMenuItem1.Size = New System.Drawing.Size(113, 22)
        Me.SALIDAToolStripMenuItem1.Text = "SALIDA"
        '
        'VueltasToolStripMenuItem
        '
        Me.VueltasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VueltaUnicaToolStripMenuItem, Me.VariasToolStripMenuItem})
        Me.VueltasToolStripMenuItem.Name = "VueltasToolStripMenuItem"
        Me.VueltasToolStripMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.VueltasToolStripMenuItem.Text = "Vueltas"
        '
        'VueltaUnicaToolStripMenuItem
        '
        Me.VueltaUnicaToolStripMenuItem.Checked = True
        Me.VueltaUnicaToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.VueltaUnicaToolStripMenuItem.Name = "VueltaUnicaToolStripMenuItem"
        Me.VueltaUnicaToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.VueltaUnicaToolStripMenuItem.Text = "Vuelta Unica"
        '
        'VariasToolStripMenuItem
        '
        Me.VariasToolStripMenuItem.Name = "VariasToolStripMenuItem"
        Me.VariasToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.VariasToolStripMenuItem.Text = "Varias"
        '
        'AcercaDeToolStripMenuItem
        '
        Me.AcercaDeToolStripMenuItem.Image = CType(resources.GetObject("AcercaDeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AcercaDeToolStripMenuItem.Name = "AcercaDeToolStripMenuItem"
        Me.AcercaDeToolStripMenuItem.Size = New System.Drawing.Size(96, 20)
        Me.AcercaDeToolStripMenuItem.Text = "Acerca de..."
        '
        'frameFichero
        '
        Me.frameFichero.Controls.Add(Me.txtResultados)
        Me.frameFichero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameFichero.Location = New System.Drawing.Point(600, 613)
        Me.frameFichero.Name = "frameFichero"
        Me.frameFichero.Size = New System.Drawing.Size(311, 49)
        Me.frameFichero.TabIndex = 2
        Me.frameFichero.TabStop = False
        Me.frameFichero.Text = "Fichero Resultados :"
        '
        'txtResultados
        '
        Me.txtResultados.Location = New System.Drawing.Point(15, 21)
        Me.txtResultados.Name = "txtResultados"
        Me.txtResultados.Size = New System.Drawing.Size(290, 22)
        Me.txtResultados.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnLimpiarLista)
        Me.GroupBox1.Controls.Add(Me.lstLista)
        Me.GroupBox1.Controls.Add(Me.lstListaAux)
        Me.GroupBox1.Controls.Add(Me.lblAntena)
        Me.GroupBox1.Controls.Add(Me.lblTiempo)
        Me.GroupBox1.Controls.Add(Me.lblIdentificador)
        Me.GroupBox1.Controls.Add(Me.lblPuesto)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(6, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(588, 635)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        '
        'btnLimpiarLista
        '
        Me.btnLimpiarLista.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLimpiarLista.Location = New System.Drawing.Point(21, 584)
        Me.btnLimpiarLista.Name = "btnLimpiarLista"
        Me.btnLimpiarLista.Size = New System.Drawing.Size(541, 45)
        Me.btnLimpiarLista.TabIndex = 6
        Me.btnLimpiarLista.Text = "Limpiar pantalla"
        Me.btnLimpiarLista.UseVisualStyleBackColor = True
        '
        'lstLista
        '
        Me.lstLista.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLista.FormattingEnabled = True
        Me.lstLista.ItemHeight = 27
        Me.lstLista.Location = New System.Drawing.Point(21, 54)
        Me.lstLista.Name = "lstLista"
        Me.lstLista.Size = New System.Drawing.Size(541, 517)
        Me.lstLista.TabIndex = 0
        '
        'lstListaAux
        '
        Me.lstListaAux.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lstListaAux.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstListaAux.FormattingEnabled = True
        Me.lstListaAux.ItemHeight = 27
        Me.lstListaAux.Location = New System.Drawing.Point(21, 270)
        Me.lstListaAux.Name = "lstListaAux"
        Me.lstListaAux.Size = New System.Drawing.Size(541, 301)
        Me.lstListaAux.TabIndex = 5
        '
        'lblAntena
        '
        Me.lblAntena.AutoSize = True
        Me.lblAntena.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAntena.Location = New System.Drawing.Point(438, 25)
        Me.lblAntena.Name = "lblAntena"
        Me.lblAntena.Size = New System.Drawing.Size(76, 23)
        Me.lblAntena.TabIndex = 4
        Me.lblAntena.Text = "Antena"
        '
        'lblTiempo
        '
        Me.lblTiempo.AutoSize = True
        Me.lblTiempo.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTiempo.Location = New System.Drawing.Point(285, 25)
        Me.lblTiempo.Name = "lblTiempo"
        Me.lblTiempo.Size = New System.Drawing.Size(81, 23)
        Me.lblTiempo.TabIndex = 3
        Me.lblTiempo.Text = "Tiempo"
        '
        'lblIdentificador
        '
        Me.lblIdentificador.AutoSize = True
        Me.lblIdentificador.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIdentificador.Location = New System.Drawing.Point(154, 25)
        Me.lblIdentificador.Name = "lblIdentificador"
        Me.lblIdentificador.Size = New System.Drawing.Size(45, 23)
        Me.lblIdentificador.TabIndex = 2
        Me.lblIdentificador.Text = "Tag"
        '
        'lblPuesto
        '
        Me.lblPuesto.AutoSize = True
        Me.lblPuesto.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPuesto.Location = New System.Drawing.Point(17, 25)
        Me.lblPuesto.Name = "lblPuesto"
        Me.lblPuesto.Size = New System.Drawing.Size(89, 23)
        Me.lblPuesto.TabIndex = 1
        Me.lblPuesto.Text = "Posición"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ComboBox2)
        Me.GroupBox2.Controls.Add(Me.cmbIntervaloVuelta)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(601, 27)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(309, 84)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        '
        'ComboBox2
        '
        Me.ComboBox2.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"100", "200", "300", "500", "1000", "2000"})
        Me.ComboBox2.Location = New System.Drawing.Point(148, 51)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(144, 26)
        Me.ComboBox2.TabIndex = 4
        Me.ComboBox2.Text = "200"
        '
        'cmbIntervaloVuelta
        '
        Me.cmbIntervaloVuelta.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbIntervaloVuelta.FormattingEnabled = True
        Me.cmbIntervaloVuelta.Items.AddRange(New Object() {"00:00:05", "00:00:10", "00:00:30", "00:01:00", "00:02:00", "00:05:00", "00:10:00"})
        Me.cmbIntervaloVuelta.Location = New System.Drawing.Point(145, 19)
        Me.cmbIntervaloVuelta.Name = "cmbIntervaloVuelta"
        Me.cmbIntervaloVuelta.Size = New System.Drawing.Size(148, 26)
        Me.cmbIntervaloVuelta.TabIndex = 3
        Me.cmbIntervaloVuelta.Text = "00:00:30"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(22, 54)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(121, 16)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Intervalo de lectura"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(22, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(117, 16)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Tiempo detección"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblHoraInicio)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(600, 117)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(309, 39)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Hora de inicio"
        '
        'lblHoraInicio
        '
        Me.lblHoraInicio.AutoSize = True
        Me.lblHoraInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHoraInicio.Location = New System.Drawing.Point(160, 12)
        Me.lblHoraInicio.Name = "lblHoraInicio"
        Me.lblHoraInicio.Size = New System.Drawing.Size(80, 24)
        Me.lblHoraInicio.TabIndex = 0
        Me.lblHoraInicio.Text = "00:00:00"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lblHoras)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(600, 162)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(309, 39)
        Me.GroupBox5.TabIndex = 7
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Tiempo de carrera"
        '
        'lblHoras
        '
        Me.lblHoras.AutoSize = True
        Me.lblHoras.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHoras.Location = New System.Drawing.Point(160, 12)
        Me.lblHoras.Name = "lblHoras"
        Me.lblHoras.Size = New System.Drawing.Size(80, 24)
        Me.lblHoras.TabIndex = 0
        Me.lblHoras.Text = "00:00:00"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.btnFin)
        Me.GroupBox6.Controls.Add(Me.btnInicio)
        Me.GroupBox6.Location = New System.Drawing.Point(601, 201)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(309, 77)
        Me.GroupBox6.TabIndex = 8
        Me.GroupBox6.TabStop = False
        '
        'btnFin
        '
        Me.btnFin.Font = New System.Drawing.Font("Verdana", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFin.Image = CType(resources.GetObject("btnFin.Image"), System.Drawing.Image)
        Me.btnFin.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFin.Location = New System.Drawing.Point(156, 9)
        Me.btnFin.Name = "btnFin"
        Me.btnFin.Size = New System.Drawing.Size(138, 62)
        Me.btnFin.TabIndex = 1
        Me.btnFin.Text = "Fin"
        Me.btnFin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFin.UseVisualStyleBackColor = True
        '
        'btnInicio
        '
        Me.btnInicio.Font = New System.Drawing.Font("Verdana", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInicio.ForeColor = System.Drawing.SystemColors.InfoText
        Me.btnInicio.Image = CType(resources.GetObject("btnInicio.Image"), System.Drawing.Image)
        Me.btnInicio.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnInicio.Location = New System.Drawing.Point(7, 10)
        Me.btnInicio.Name = "btnInicio"
        Me.btnInicio.Size = New System.Drawing.Size(139, 61)
        Me.btnInicio.TabIndex = 0
        Me.btnInicio.Text = "Inicio"
        Me.btnInicio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnInicio.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label5)
        Me.GroupBox7.Controls.Add(Me.Label4)
        Me.GroupBox7.Controls.Add(Me.Label3)
        Me.GroupBox7.Controls.Add(Me.Label2)
        Me.GroupBox7.Controls.Add(Me.cmdInsertar)
        Me.GroupBox7.Controls.Add(Me.Label1)
        Me.GroupBox7.Controls.Add(Me.txtSegundos)
        Me.GroupBox7.Controls.Add(Me.txtMinutos)
        Me.GroupBox7.Controls.Add(Me.txtHoras)
        Me.GroupBox7.Controls.Add(Me.txtCorredor)
        Me.GroupBox7.Controls.Add(Me.cmdEliminar)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.Location = New System.Drawing.Point(600, 284)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(309, 135)
        Me.GroupBox7.TabIndex = 9
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Modificar Datos"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(236, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(14, 20)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = ":"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(169, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(14, 20)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = ":"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(253, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Seg."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(189, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Min."
        '
        'cmdInsertar
        '
        Me.cmdInsertar.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInsertar.Image = CType(resources.GetObject("cmdInsertar.Image"), System.Drawing.Image)
        Me.cmdInsertar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdInsertar.Location = New System.Drawing.Point(8, 79)
        Me.cmdInsertar.Name = "cmdInsertar"
        Me.cmdInsertar.Size = New System.Drawing.Size(138, 44)
        Me.cmdInsertar.TabIndex = 0
        Me.cmdInsertar.Text = "Insertar"
        Me.cmdInsertar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdInsertar.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(122, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 16)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Horas"
        '
        'txtSegundos
        '
        Me.txtSegundos.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSegundos.Location = New System.Drawing.Point(256, 38)
        Me.txtSegundos.MaxLength = 2
        Me.txtSegundos.Name = "txtSegundos"
        Me.txtSegundos.Size = New System.Drawing.Size(38, 35)
        Me.txtSegundos.TabIndex = 5
        Me.txtSegundos.Text = "00"
        '
        'txtMinutos
        '
        Me.txtMinutos.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinutos.Location = New System.Drawing.Point(189, 37)
        Me.txtMinutos.MaxLength = 2
        Me.txtMinutos.Name = "txtMinutos"
        Me.txtMinutos.Size = New System.Drawing.Size(38, 35)
        Me.txtMinutos.TabIndex = 4
        Me.txtMinutos.Text = "00"
        '
        'txtHoras
        '
        Me.txtHoras.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHoras.Location = New System.Drawing.Point(125, 38)
        Me.txtHoras.MaxLength = 2
        Me.txtHoras.Name = "txtHoras"
        Me.txtHoras.Size = New System.Drawing.Size(38, 35)
        Me.txtHoras.TabIndex = 3
        Me.txtHoras.Text = "00"
        '
        'txtCorredor
        '
        Me.txtCorredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCorredor.Location = New System.Drawing.Point(7, 21)
        Me.txtCorredor.MaxLength = 5
        Me.txtCorredor.Name = "txtCorredor"
        Me.txtCorredor.Size = New System.Drawing.Size(109, 47)
        Me.txtCorredor.TabIndex = 2
        Me.txtCorredor.Text = "00000"
        '
        'cmdEliminar
        '
        Me.cmdEliminar.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEliminar.Image = My.Resources.Resources.papelera
        Me.cmdEliminar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdEliminar.Location = New System.Drawing.Point(156, 79)
        Me.cmdEliminar.Name = "cmdEliminar"
        Me.cmdEliminar.Size = New System.Drawing.Size(138, 43)
        Me.cmdEliminar.TabIndex = 1
        Me.cmdEliminar.Text = "Eliminar"
        Me.cmdEliminar.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdEliminar.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.chkAntena4)
        Me.GroupBox8.Controls.Add(Me.chkAntena3)
        Me.GroupBox8.Controls.Add(Me.chkAntena2)
        Me.GroupBox8.Controls.Add(Me.chkAntena1)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(678, 428)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(114, 145)
        Me.GroupBox8.TabIndex = 10
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Antenas"
        '
        'chkAntena4
        '
        Me.chkAntena4.AutoSize = True
        Me.chkAntena4.Location = New System.Drawing.Point(6, 102)
        Me.chkAntena4.Name = "chkAntena4"
        Me.chkAntena4.Size = New System.Drawing.Size(79, 20)
        Me.chkAntena4.TabIndex = 4
        Me.chkAntena4.Text = "Antena 4"
        Me.chkAntena4.UseVisualStyleBackColor = True
        '
        'chkAntena3
        '
        Me.chkAntena3.AutoSize = True
        Me.chkAntena3.Location = New System.Drawing.Point(6, 76)
        Me.chkAntena3.Name = "chkAntena3"
        Me.chkAntena3.Size = New System.Drawing.Size(79, 20)
        Me.chkAntena3.TabIndex = 3
        Me.chkAntena3.Text = "Antena 3"
        Me.chkAntena3.UseVisualStyleBackColor = True
        '
        'chkAntena2
        '
        Me.chkAntena2.AutoSize = True
        Me.chkAntena2.Location = New System.Drawing.Point(6, 50)
        Me.chkAntena2.Name = "chkAntena2"
        Me.chkAntena2.Size = New System.Drawing.Size(79, 20)
        Me.chkAntena2.TabIndex = 2
        Me.chkAntena2.Text = "Antena 2"
        Me.chkAntena2.UseVisualStyleBackColor = True
        '
        'chkAntena1
        '
        Me.chkAntena1.AutoSize = True
        Me.chkAntena1.Location = New System.Drawing.Point(7, 24)
        Me.chkAntena1.Name = "chkAntena1"
        Me.chkAntena1.Size = New System.Drawing.Size(79, 20)
        Me.chkAntena1.TabIndex = 1
        Me.chkAntena1.Text = "Antena 1"
        Me.chkAntena1.UseVisualStyleBackColor = True
        '
        'tmrEnvio
        '
        Me.tmrEnvio.Interval = 500
        '
        'tmrTiempo
        '
        Me.tmrTiempo.Interval = 1000
        '
        'tmrHora
        '
        Me.tmrHora.Enabled = True
        Me.tmrHora.Interval = 1000
        '
        'CommonDialog1
        '
        Me.CommonDialog1.FileName = "CommonDialog1"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.DataGridView1)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(920, 428)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(115, 96)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Filtros"
        '
        'DataGridView1
        '
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView1.ColumnHeadersHeight = 10
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(3, 18)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 10
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView1.Size = New System.Drawing.Size(109, 75)
        Me.DataGridView1.TabIndex = 0
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.ComboBox1)
        Me.GroupBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox9.Location = New System.Drawing.Point(920, 207)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(112, 49)
        Me.GroupBox9.TabIndex = 12
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Modo"
        '
        'ComboBox1
        '
        Me.ComboBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"SPRINT", "META", "PASO", "SALIDA"})
        Me.ComboBox1.Location = New System.Drawing.Point(10, 18)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(93, 24)
        Me.ComboBox1.TabIndex = 0
        Me.ComboBox1.Text = "SPRINT"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.cmbVueltas)
        Me.GroupBox10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox10.Location = New System.Drawing.Point(923, 268)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(111, 50)
        Me.GroupBox10.TabIndex = 13
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Vueltas"
        '
        'cmbVueltas
        '
        Me.cmbVueltas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbVueltas.FormattingEnabled = True
        Me.cmbVueltas.Items.AddRange(New Object() {"UNICA", "VARIAS"})
        Me.cmbVueltas.Location = New System.Drawing.Point(8, 19)
        Me.cmbVueltas.Name = "cmbVueltas"
        Me.cmbVueltas.Size = New System.Drawing.Size(94, 24)
        Me.cmbVueltas.TabIndex = 5
        Me.cmbVueltas.Text = "UNICA"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.chkAntena8)
        Me.GroupBox11.Controls.Add(Me.chkAntena7)
        Me.GroupBox11.Controls.Add(Me.chkAntena6)
        Me.GroupBox11.Controls.Add(Me.chkAntena5)
        Me.GroupBox11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox11.Location = New System.Drawing.Point(798, 428)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(114, 145)
        Me.GroupBox11.TabIndex = 11
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Antenas"
        '
        'chkAntena8
        '
        Me.chkAntena8.AutoSize = True
        Me.chkAntena8.Location = New System.Drawing.Point(6, 102)
        Me.chkAntena8.Name = "chkAntena8"
        Me.chkAntena8.Size = New System.Drawing.Size(79, 20)
        Me.chkAntena8.TabIndex = 4
        Me.chkAntena8.Text = "Antena 8"
        Me.chkAntena8.UseVisualStyleBackColor = True
        '
        'chkAntena7
        '
        Me.chkAntena7.AutoSize = True
        Me.chkAntena7.Location = New System.Drawing.Point(6, 76)
        Me.chkAntena7.Name = "chkAntena7"
        Me.chkAntena7.Size = New System.Drawing.Size(79, 20)
        Me.chkAntena7.TabIndex = 3
        Me.chkAntena7.Text = "Antena 7"
        Me.chkAntena7.UseVisualStyleBackColor = True
        '
        'chkAntena6
        '
        Me.chkAntena6.AutoSize = True
        Me.chkAntena6.Location = New System.Drawing.Point(6, 50)
        Me.chkAntena6.Name = "chkAntena6"
        Me.chkAntena6.Size = New System.Drawing.Size(79, 20)
        Me.chkAntena6.TabIndex = 2
        Me.chkAntena6.Text = "Antena 6"
        Me.chkAntena6.UseVisualStyleBackColor = True
        '
        'chkAntena5
        '
        Me.chkAntena5.AutoSize = True
        Me.chkAntena5.Location = New System.Drawing.Point(6, 21)
        Me.chkAntena5.Name = "chkAntena5"
        Me.chkAntena5.Size = New System.Drawing.Size(79, 20)
        Me.chkAntena5.TabIndex = 1
        Me.chkAntena5.Text = "Antena 5"
        Me.chkAntena5.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.btnPausa)
        Me.GroupBox12.Controls.Add(Me.btnReinicio)
        Me.GroupBox12.Location = New System.Drawing.Point(920, 27)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(115, 171)
        Me.GroupBox12.TabIndex = 14
        Me.GroupBox12.TabStop = False
        '
        'btnPausa
        '
        Me.btnPausa.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPausa.Image = My.Resources.Resources.pause_hot
        Me.btnPausa.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPausa.Location = New System.Drawing.Point(6, 94)
        Me.btnPausa.Name = "btnPausa"
        Me.btnPausa.Size = New System.Drawing.Size(105, 71)
        Me.btnPausa.TabIndex = 1
        Me.btnPausa.Text = "Pausa"
        Me.btnPausa.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPausa.UseVisualStyleBackColor = True
        '
        'btnReinicio
        '
        Me.btnReinicio.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReinicio.Image = My.Resources.Resources.play_hot
        Me.btnReinicio.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnReinicio.Location = New System.Drawing.Point(6, 15)
        Me.btnReinicio.Name = "btnReinicio"
        Me.btnReinicio.Size = New System.Drawing.Size(105, 73)
        Me.btnReinicio.TabIndex = 0
        Me.btnReinicio.Text = "Reinicio"
        Me.btnReinicio.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnReinicio.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(920, 618)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(115, 44)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "ºC"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.ComboBox3)
        Me.GroupBox13.Controls.Add(Me.cmbPotencia)
        Me.GroupBox13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox13.Location = New System.Drawing.Point(923, 327)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(112, 92)
        Me.GroupBox13.TabIndex = 18
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Potencia"
        '
        'cmbPotencia
        '
        Me.cmbPotencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPotencia.FormattingEnabled = True
        Me.cmbPotencia.Items.AddRange(New Object() {"MINIMA", "5", "10", "20", "30", "40", "50", "60", "MAXIMA"})
        Me.cmbPotencia.Location = New System.Drawing.Point(9, 56)
        Me.cmbPotencia.Name = "cmbPotencia"
        Me.cmbPotencia.Size = New System.Drawing.Size(91, 24)
        Me.cmbPotencia.TabIndex = 0
        Me.cmbPotencia.Text = "MAXIMA"
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.txtTagPrueba)
        Me.GroupBox14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox14.Location = New System.Drawing.Point(920, 541)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(112, 71)
        Me.GroupBox14.TabIndex = 19
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Tag de prueba"
        '
        'txtTagPrueba
        '
        Me.txtTagPrueba.Font = New System.Drawing.Font("Verdana", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTagPrueba.Location = New System.Drawing.Point(8, 21)
        Me.txtTagPrueba.MaxLength = 5
        Me.txtTagPrueba.Name = "txtTagPrueba"
        Me.txtTagPrueba.Size = New System.Drawing.Size(95, 40)
        Me.txtTagPrueba.TabIndex = 0
        Me.txtTagPrueba.Text = "99999"
        '
        'btnAceptar
        '
        Me.btnAceptar.Image = CType(resources.GetObject("btnAceptar.Image"), System.Drawing.Image)
        Me.btnAceptar.Location = New System.Drawing.Point(610, 428)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(62, 142)
        Me.btnAceptar.TabIndex = 16
        Me.btnAceptar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAceptar.UseVisualStyleBackColor = True
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Items.AddRange(New Object() {"SI", "NO"})
        Me.ComboBox3.Location = New System.Drawing.Point(8, 21)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(92, 24)
        Me.ComboBox3.TabIndex = 1
        Me.ComboBox3.Text = "SI"
        '
        'frmPrincipal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1050, 674)
        Me.Controls.Add(Me.GroupBox14)
        Me.Controls.Add(Me.GroupBox13)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox12)
        Me.Controls.Add(Me.GroupBox11)
        Me.Controls.Add(Me.GroupBox10)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.frameFichero)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LORMEVIO - RFID"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.frameFichero.ResumeLayout(False)
        Me.frameFichero.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
