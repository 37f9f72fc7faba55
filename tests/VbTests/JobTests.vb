''' <summary>Each job of 002 through frmPrincipal's own handlers, behind the reader check.</summary>
Public Class JobTests
    Implements IDisposable

    Private ReadOnly carpeta As String = Path.Combine(Path.GetTempPath(), "impinj-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly anterior As String = Environment.CurrentDirectory

    Public Sub New()
        Directory.CreateDirectory(carpeta)
        Environment.CurrentDirectory = carpeta
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Environment.CurrentDirectory = anterior
        Directory.Delete(carpeta, True)
    End Sub

    <Fact>
    Public Sub CaptureFromTheReaderToTheResultsFile()
        Using lector As New Lector(Epc("000101") & " 1", Epc("000202") & " 2", Epc("000101") & " 1", Epc("000303", "3008") & " 3", Epc("000404") & " 3", Epc("099999") & " 3")
            Dim f As frmPrincipal = Principal()
            Conectar(f)
            File.WriteAllText("RESULTADOS.txt", "old results")
            File.WriteAllText("INSERTADOS.txt", "x")

            ' T2: antennas 1 and 3 and the test tag accepted; no antenna is refused
            Assert.Equal({"NO SE HA SELECCIONADO NINGUNA ANTENA"}, Responder(DialogResult.OK, Sub() f.btnAceptar.PerformClick()))
            f.chkAntena1.Checked = True
            f.chkAntena3.Checked = True
            f.txtTagPrueba.Text = "99999"
            Assert.Empty(Responder(DialogResult.OK, Sub() f.btnAceptar.PerformClick()))
            Assert.True(lector.Visto("ADD_ROSPEC 2 1 Disabled 2000 1,3"))
            Assert.True(lector.Visto("ENABLE_ROSPEC 3 1"))

            ' T3: the old results are copied aside, each tick starts the ROSpec, reads become lines
            HoraInicio = Format(DateTime.Now.AddMinutes(-1), "HH:mm:ss")
            f.btnInicio.PerformClick()
            Assert.Single(Directory.GetFiles(".", "RESULTADOS_*.txt"))
            Assert.True(Esperar(Function() f.lstLista.Items.Count = 3))
            Dim lineas As String() = f.lstLista.Items.Cast(Of String)().ToArray()
            Assert.StartsWith("000001    000101     00:01:0", lineas(0))
            Assert.EndsWith("          01", lineas(0))
            Assert.StartsWith("000002    000404     ", lineas(1))
            Assert.StartsWith("PRUEBA  099999     ", lineas(2))
            Assert.True(lector.Visto(Epc("000202") & " antenna 2 not read"))
            Assert.True(Esperar(Function() File.Exists("RESULT_BACKUP.txt") AndAlso File.ReadAllLines("RESULT_BACKUP.txt").Length = 2))

            ' T5: the results file is written and the insert/delete backups go
            Assert.Equal({"DESEAS FINALIZAR LA CAPTACIÓN DE DATOS?"}, Responder(DialogResult.OK, Sub() f.btnFin.PerformClick()))
            Dim resultados As String() = File.ReadAllLines("RESULTADOS.txt")
            Assert.Equal(2, resultados.Length)
            Assert.StartsWith("000001" & vbTab & "21" & vbTab & "0000000000000101" & vbTab & "01" & vbTab & "00:01:0", resultados(0))
            Assert.False(File.Exists("INSERTADOS.txt"))
        End Using
    End Sub

End Class
