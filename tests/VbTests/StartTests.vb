<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The start up to the reader check, and the time arithmetic every job rests on.</summary>
Public Class StartTests

    ''' <summary>A device's telnet command line on a loopback port: what the client answered to the
    ''' option request, and the lines it sent, are kept.</summary>
    Friend Class Dispositivo
        Public ReadOnly Puerto As Integer
        Public Negociacion As Byte() = New Byte(2) {}
        Public ReadOnly Lineas As New List(Of String)
        Private ReadOnly escucha As New TcpListener(IPAddress.Loopback, 0)

        Public Sub New()
            escucha.Start()
            Puerto = CType(escucha.LocalEndpoint, IPEndPoint).Port
            Dim hilo As New Threading.Thread(AddressOf Atender)
            hilo.IsBackground = True
            hilo.Start()
        End Sub

        Private Sub Atender()
            Using cliente As TcpClient = escucha.AcceptTcpClient()
                Dim s As NetworkStream = cliente.GetStream()
                Dim lector As New StreamReader(s, Encoding.ASCII)
                Escribir(s, ChrW(255) & ChrW(253) & ChrW(3) & "Welcome" & vbCrLf & "login: ")
                s.Read(Negociacion, 0, 3)
                Lineas.Add(lector.ReadLine())
                Escribir(s, "password: ")
                Lineas.Add(lector.ReadLine())
                Escribir(s, vbCrLf & "Reader ready" & vbCrLf & "> ")
                Lineas.Add(lector.ReadLine())
                Escribir(s, "Status='0,Success'" & vbCrLf & "sysName='Tester'" & vbCrLf & "sysLocation='Lab'" & vbCrLf & "> ")
                lector.ReadLine()
            End Using
        End Sub

        Private Shared Sub Escribir(ByVal s As NetworkStream, ByVal texto As String)
            Dim b As Byte() = Encoding.GetEncoding(28591).GetBytes(texto)
            s.Write(b, 0, b.Length)
        End Sub
    End Class

    <Fact>
    Public Sub TelnetLoginAnswersThePromptsAndReadsACommandsOutput()
        Dim device As New Dispositivo()
        Dim tc As New TelnetConnection("127.0.0.1", device.Puerto)

        Dim respuesta As String = tc.Login(USER, "secreto", 2000)
        ' ConectToServer takes the last non-blank character as the prompt
        Assert.Equal(">", respuesta.TrimEnd().Substring(respuesta.TrimEnd().Length - 1))
        Assert.Contains("Reader ready", respuesta)
        ' DO Suppress Go Ahead is answered WILL
        Assert.Equal(New Byte() {255, 251, 3}, device.Negociacion)
        Assert.True(tc.IsConnected)

        tc.WriteLine(VALIDACION)
        Dim salida As String = tc.Read()
        Assert.Contains("sysName='Tester'" & vbCrLf & "sysLocation='Lab'", salida)
        Assert.Equal(New String() {"root", "secreto", VALIDACION}, device.Lineas.ToArray())
        tc.WriteLine("exit")
    End Sub

    <Fact>
    Public Sub TimesBorrowCarryAndWrapAtMidnight()
        Dim f As frmPrincipal = Global.Impinj.My.MyProject.Forms.frmPrincipal
        ' milliseconds borrow a second, and carry one
        Assert.Equal("00:00:01.300", f.restaTiempos("10:00:05.200", "10:00:03.900"))
        Assert.Equal("10:00:01.300", f.sumaTiempos("09:59:59.600", "00:00:01.700"))
        ' seconds and minutes carry into hours, hours wrap at 24
        Assert.Equal("01:00:00", f.sumaTiemposSinMs("00:59:30", "00:00:30"))
        Assert.Equal("00:00:10", f.sumaTiemposSinMs("23:59:50", "00:00:20"))
        ' a start before midnight and a pass after it
        Assert.Equal("00:00:20", f.restaTiemposSinMs("00:00:10", "23:59:50"))
        Assert.Equal("00:00:20.250", f.restaTiempos("00:00:10.500", "23:59:50.250"))
        Assert.Equal("01:02:03", f.restaTiemposSinMs("11:02:03", "10:00:00"))
    End Sub

    <Fact>
    Public Sub StartDialogsSetTheReaderTypeAndTheResultsFileAndThePasswordRefusesOthers()
        Dim f As frmPrincipal = Principal()

        Dim opciones As frmOpciones = Global.Impinj.My.MyProject.Forms.frmOpciones
        opciones.Show()
        opciones.rbSI91.Checked = True
        opciones.cmdAceptar.PerformClick()
        Assert.Equal(LECTOR_SI91, TipoDeLector)

        Dim actualizar As frmActualizar = Global.Impinj.My.MyProject.Forms.frmActualizar
        actualizar.Show()
        actualizar.txtFichero.Text = "carrera.txt"
        actualizar.cmdAceptar.PerformClick()
        Assert.Equal("carrera.txt", FicheroResultados)
        Assert.Equal("carrera.txt", f.txtResultados.Text)

        ' the reader check: anyone but the operator is refused
        Dim clave As frmPassword = Global.Impinj.My.MyProject.Forms.frmPassword
        clave.Show()
        clave.txtUsuario.Text = USUARIO
        clave.txtClave.Text = "otra"
        Assert.Equal({"Usuario o clave no válidos"}, Responder(DialogResult.OK, Sub() clave.cmdAceptar.PerformClick()))
        Assert.False(FlagPassword)
        f.Dispose()
    End Sub

End Class
