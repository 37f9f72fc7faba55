''' <summary>
''' What the job tests share: the reader stand-in, frmPrincipal started behind the reader check,
''' and answers to its message boxes and dialogs.
''' </summary>
Friend Module Ayudas

    Friend ReadOnly Raiz As String = BuscarRaiz()

    Private Function BuscarRaiz() As String
        Dim d As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until File.Exists(Path.Combine(d.FullName, "README.md"))
            d = d.Parent
        Loop
        Return d.FullName
    End Function

    ''' <summary>Calls a handler or function of the form, private ones too.</summary>
    Friend Function Llamar(ByVal objeto As Object, ByVal metodo As String, ByVal ParamArray args As Object()) As Object
        Return objeto.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(objeto, args)
    End Function

    ''' <summary>
    ''' Runs accion, answering each message box with respuesta and handing every other modal form
    ''' to dialogo (which must close it); returns the texts of the message boxes.
    ''' </summary>
    Friend Function Responder(ByVal respuesta As DialogResult, ByVal accion As Action, Optional ByVal dialogo As Action(Of Form) = Nothing) As List(Of String)
        Dim textos As New List(Of String)
        Dim reloj As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler reloj.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If f.GetType().Name = "MessageBoxForm" Then
                                           textos.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                           f.DialogResult = respuesta
                                       ElseIf f.Modal AndAlso dialogo IsNot Nothing Then
                                           dialogo(f)
                                       End If
                                   Next
                               End Sub
        reloj.Start()
        Try
            accion()
        Finally
            reloj.Dispose()
        End Try
        Return textos
    End Function

    ''' <summary>Processes the window messages until the condition holds, 10 s at most.</summary>
    Friend Function Esperar(ByVal condicion As Func(Of Boolean)) As Boolean
        Dim limite As DateTime = DateTime.Now.AddSeconds(10)
        Do Until condicion() OrElse DateTime.Now > limite
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return condicion()
    End Function

    ''' <summary>
    ''' frmPrincipal as the program starts it, behind the reader check: the settings of its Load,
    ''' without Load's dialogs and reader connection, its files in the current folder.
    ''' </summary>
    Friend Function Principal() As frmPrincipal
        ' what an earlier test left switched on must be off before the form's controls are set
        FlagPotenciaActivada = False : Potencia = 0 : FlagConectadoTCP = False
        reader = New Org.LLRP.LTK.LLRPV1.LLRPClient
        Global.Impinj.My.MyProject.Forms.frmPrincipal = Nothing
        Dim f As frmPrincipal = Global.Impinj.My.MyProject.Forms.frmPrincipal
        Dim carga As MethodInfo = GetType(frmPrincipal).GetMethod("frmPrincipal_Load", BindingFlags.NonPublic Or BindingFlags.Instance)
        RemoveHandler f.Load, CType([Delegate].CreateDelegate(GetType(EventHandler), f, carga), EventHandler)

        f.tmrEnvio.Interval = Val(f.ComboBox2.Text)
        Intervalo = f.tmrEnvio.Interval
        Llamar(f, "inicializoTablasContadores")
        TiempoMinimoDeteccion = f.cmbIntervaloVuelta.Text
        DATOSMOSTRADOS = 19
        HoraInicio = "00:00:00"
        FlagUnicaVuelta = True
        FlagInicio = False : FlagDatosRecibidos = False : FlagConectadoTCP = False : FlagGenerar = False : FlagBloqueo = False
        FlagTiempoCompeticion = False : FlagHoraDeInicio = False : FlagAlarmaOn = False : FlagMenuSalida = False
        FlagPotenciaActivada = False : Potencia = 0 : TipoDeLector = LECTOR_ATL98
        NumeroDeFiltros = 1
        tablaFiltros(0).valor = FILTROPORDEFECTO
        NumeroDeDorsales = 0
        TagDePrueba = ""
        UltimoTiempoTagDePrueba = Nothing
        Dim directorio As String = My.Computer.FileSystem.CurrentDirectory
        FicheroResultados = directorio & "\RESULTADOS.txt"
        FicheroInsertados = directorio & "\INSERTADOS.txt"
        FicheroEliminados = directorio & "\ELIMINADOS.txt"
        FicheroResultadosBackup = directorio & "\RESULT_BACKUP.txt"
        f.txtCorredor.Text = "" : f.txtHoras.Text = "" : f.txtMinutos.Text = "" : f.txtSegundos.Text = ""
        f.lstLista.Items.Clear()
        f.tmrTiempo.Start()
        f.Show()
        Return f
    End Function

    ''' <summary>Connects to the reader as Comunicacion does once the reader check has passed.</summary>
    Friend Sub Conectar(ByVal f As frmPrincipal)
        reader = New Org.LLRP.LTK.LLRPV1.LLRPClient
        Dim status As Org.LLRP.LTK.LLRPV1.ENUM_ConnectionAttemptStatusType
        Assert.True(reader.Open("127.0.0.1", 5000, status))
        AddHandler reader.OnRoAccessReportReceived, AddressOf f.reader_OnRoAccessReportReceived
        FlagConectadoTCP = True
    End Sub

    ''' <summary>Puts a runner in the table as a read of the reader would.</summary>
    Friend Sub Corredor(ByVal tag As String, ByVal tiempo As String, Optional ByVal antena As String = "01", Optional ByVal vuelta As Integer = 1)
        ParticipanteTE(NumeroDeParticipantesTE).tag = tag
        ParticipanteTE(NumeroDeParticipantesTE).tiempo = tiempo
        ParticipanteTE(NumeroDeParticipantesTE).antena = antena
        ParticipanteTE(NumeroDeParticipantesTE).vuelta = vuelta
        NumeroDeParticipantesTE = NumeroDeParticipantesTE + 1
    End Sub

    ''' <summary>An EPC whose first four characters pass the default filter and whose characters
    ''' 19 to 24 are the bib.</summary>
    Friend Function Epc(ByVal dorsal As String, Optional ByVal inicio As String = "0000") As String
        Return inicio & New String("0"c, 14) & dorsal
    End Function
End Module

''' <summary>The reader stand-in, fed the reads given, on the reader port; it prints what it is asked.</summary>
Friend Class Lector
    Implements IDisposable

    Private ReadOnly proceso As Process
    Friend ReadOnly Salida As New List(Of String)

    Public Sub New(ByVal ParamArray lecturas As String())
        File.WriteAllLines("tags.txt", lecturas)
        Dim inicio As New ProcessStartInfo("mono", """" & Path.Combine(Raiz, "stubs/Reader/bin/Debug/net48/Reader.exe") & """ tags.txt")
        inicio.UseShellExecute = False
        inicio.RedirectStandardOutput = True
        proceso = Process.Start(inicio)
        AddHandler proceso.OutputDataReceived, Sub(s, e)
                                                   SyncLock Salida
                                                       If e.Data IsNot Nothing Then Salida.Add(e.Data)
                                                   End SyncLock
                                               End Sub
        proceso.BeginOutputReadLine()
        Esperar(Function() Visto("reads"))
    End Sub

    ''' <summary>Whether the reader printed the text, waiting for it a while.</summary>
    Friend Function Visto(ByVal texto As String) As Boolean
        Return Esperar(Function()
                           SyncLock Salida
                               Return Salida.Any(Function(l) l.Contains(texto))
                           End SyncLock
                       End Function)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        proceso.Kill()
        proceso.WaitForExit()
    End Sub
End Class
