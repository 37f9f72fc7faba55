<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrincipal
    Inherits System.Windows.Forms.Form

    'Form invalida a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ArchivoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GenerarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SalirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfiguraciónToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HoraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VueltasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AcercaDeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActualizarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComunicacionesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FicherosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HoraDeInicioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TiempoDeCompeticiónToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VueltaUnicaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VariasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents frameFichero As System.Windows.Forms.GroupBox
    Friend WithEvents txtResultados As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblAntena As System.Windows.Forms.Label
    Friend WithEvents lblTiempo As System.Windows.Forms.Label
    Friend WithEvents lblIdentificador As System.Windows.Forms.Label
    Friend WithEvents lblPuesto As System.Windows.Forms.Label
    Friend WithEvents lstLista As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAntena1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAntena4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAntena2 As System.Windows.Forms.CheckBox
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdInsertar As System.Windows.Forms.Button
    Friend WithEvents txtSegundos As System.Windows.Forms.TextBox
    Friend WithEvents txtMinutos As System.Windows.Forms.TextBox
    Friend WithEvents txtHoras As System.Windows.Forms.TextBox
    Friend WithEvents txtCorredor As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnFin As System.Windows.Forms.Button
    Friend WithEvents btnInicio As System.Windows.Forms.Button
    Friend WithEvents lblHoraInicio As System.Windows.Forms.Label
    Friend WithEvents lblHoras As System.Windows.Forms.Label
    Friend WithEvents cmbIntervaloVuelta As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tmrEnvio As System.Windows.Forms.Timer
    Friend WithEvents tmrTiempo As System.Windows.Forms.Timer
    Friend WithEvents tmrHora As System.Windows.Forms.Timer
    Friend WithEvents CommonDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkAntena3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FicheroDeResultadosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FicheroConjuntoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FicheroDeCronometrajeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NormalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LecturaDeFicherosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CronometrajeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalidaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MetaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FicheroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HoraDeSalidaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SPRINTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents METAToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PASOToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SALIDAToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbVueltas As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAntena8 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAntena7 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAntena6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkAntena5 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents btnPausa As System.Windows.Forms.Button
    Friend WithEvents btnReinicio As System.Windows.Forms.Button
    Friend WithEvents lstListaAux As System.Windows.Forms.ListBox
    Friend WithEvents ImportarDorsalesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAceptar As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbPotencia As System.Windows.Forms.ComboBox
    Friend WithEvents FiltrosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTagPrueba As System.Windows.Forms.TextBox
    Friend WithEvents btnLimpiarLista As System.Windows.Forms.Button
    Friend WithEvents SincronizarHoraSistemaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents TiempoDeChipToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem7 As ToolStripMenuItem
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
End Class
