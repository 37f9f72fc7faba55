' Holds the program's shared state as module-level fields, constants and record types that other
' code reads and writes without qualifying them. The fields cover the LLRP reader client, the TCP
' connection and its stream, file paths, status flags, counters, time strings, antenna values and
' the database objects. Fixed-size participant, filter and bib-number arrays give the bounds that
' any loop over them must respect. No logic runs here. The only work on first use is creating the
' reader client and allocating the arrays. Option Strict Off lets the rest of this file's code use
' late binding and implicit narrowing conversions.
Option Strict Off
Option Explicit On
Imports Org.LLRP.LTK.LLRPV1.DataType
Imports Org.LLRP.LTK.LLRPV1
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Imports System.Math
Imports ADODB


Module mdlVariables


    'Declaración de Variables
    Public reader As New Org.LLRP.LTK.LLRPV1.LLRPClient
    ''' <summary>
    ''' Stays Nothing until other code assigns it, so any use before connecting must check for
    ''' Nothing.
    ''' </summary>
    Public clienteTCP As TcpClient
    ''' <summary>
    ''' A single stream shared by every sender and receiver, so reads and writes on it from
    ''' different places must not overlap.
    ''' </summary>
    Public mensajesEnviarRecibir As Stream
    Public El_Picture As PictureBox
    ''' <summary>
    ''' WithEvents lets module procedures handle this TextBox's events with Handles clauses, and the
    ''' handlers are rebound whenever a new TextBox is assigned.
    ''' </summary>
    Public WithEvents txtCell As TextBox

#Region "Declaracion de variables"

    'FECHA DE ARCHIVO
    Public archivo_fecha As String
    Public SystemNameValid As String
    Public FicheroTexto As String
    Public FicheroEntrada As String
    Public FicheroInsertados As String
    Public FicheroEliminados As String
    Public FicheroResultados As String
    Public FicheroResultadosBackup As String
    Public FicheroResultConjunto1 As String
    Public FicheroResultConjunto2 As String
    Public FicheroParticipantes As String
    Public NombreFicheroresultados As String
    Public LineaTextoBusqueda As String
    ''' <summary>
    ''' The sizes are held as Double, so comparing a current size with its Aux copy is a
    ''' floating-point equality test.
    ''' </summary>
    Public TamanoFicheroDeSalida As Double
    Public TamanoFicheroDeSalidaAux As Double
    Public TamanoFicheroDeEntrada As Double
    Public TamanoFicheroDeEntradaAux As Double
    Public Indicebusqueda As Integer
    Public IndiceMismoValorEnTabla As Integer
    Public UltimoValorBusqueda As String
    Public TiempoDeTag As String
    Public ChipDeControl As String
    Public FlagInicio As Boolean
    Public FlagActualizar As Boolean
    Public FlagUnicaVuelta As Boolean
    Public FlagConectadoTCP As Boolean
    Public FlagDatosRecibidos As Boolean
    Public FlagInsertado As Boolean
    Public FlagEliminado As Boolean
    Public FlagCompensacion As Boolean
    Public FlagPausa As Boolean
    Public FlagMenuSalida As Boolean
    Public FlagPassword As Boolean
    Public FlagTiempoCompeticion As Boolean
    Public FlagHoraDeInicio As Boolean
    Public FlagFConjunto As Boolean
    Public FlagCronoMetraje As Boolean
    Public FlagOpcionCapturaDatos As Boolean
    Public FlagAutomatico As Boolean
    Public FlagCambioHora As Boolean
    Public FlagBloqueo As Boolean
    Public FlagGenerar As Boolean
    Public FlagLectorActivado As Boolean
    Public FlagFEntrada As Boolean
    Public FlagFResultados As Boolean
    Public FlagFParticipantes As Boolean
    Public FlagAlarmaOn As Boolean
    Public FlagPotenciaActivada As Boolean
    Public FechaActual As String
    Public FechaEnvioSincro As String
    Public Ruta As String
    Public SeleccionAntenas As String
    Public SeleccionAntenasLectura As String
    Public SeleccionDensidad As String
    Public SeleccionTag As String
    Public SeleccionTiempo As String
    Public SeleccionPuesto As String
    Public NumeroDeParticipantes As Integer
    Public NumeroDeParticipantesTE As Integer
    Public NumeroDeParticipantesTS As Integer
    Public NumeroDeParticipantesTAux As Integer
    Public NumeroDeParticipantesAT As Integer
    Public NumeroDeParticipantesCR As Integer
    Public NumeroDeParticipantesCRSalida As Integer 'Numero de Participantes que salen de la carrera
    Public NumeroDeParticipantesTEAnterior As Integer
    Public NumeroDeVueltas As Integer
    Public NumeroDeDorsales As Integer
    Public NumeroDeFiltros As Integer
    Public NumeroParticipantesFichero As Integer
    Public Segundos As Integer
    Public Minutos As Integer
    Public Horas As Integer
    Public Intervalo As Integer
    Public HoraActual As String
    Public HoraInicio As String
    Public HoraInicioUltima As String
    Public ELIMINADO As String
    Public TEMPERATURA As String
    Public DATOSMOSTRADOS As Integer
    Public DATOSMOSTRADOSAUX As Integer
    Public TagIdentificador As String
    Public TagTiempo As String
    Public TipoDeLector As Integer
    Public NombreLector As String
    Public TagDePrueba As String
    Public NumeroDeTagsDePrueba As Integer
    Public UltimoTiempoTagDePrueba As String
    Public Puerto As String
    Public DireccionIP As String
    Public ContadorTiempoActivacion As Integer
    ''' <summary>
    ''' ULong cannot hold negative values, so subtracting a later value from an earlier one raises
    ''' an overflow error instead of giving a negative result.
    ''' </summary>
    Public horaAnterior As ULong
    Public Potencia As Integer
    Public ValorAntena1 As String
    Public ValorAntena2 As String
    Public ValorAntena3 As String
    Public ValorAntena4 As String
    Public ValorAntena5 As String
    Public ValorAntena6 As String
    Public ValorAntena7 As String
    Public ValorAntena8 As String
    Public TiempoCarrera As String
    Public TiempoMinimoDeteccion As String

    'Variables para la Configuración de la interfaz
    Public FUENTE As String
    ''' <summary>
    ''' Together with FUENTE and ESTILO, this holds the interface font settings as plain values
    ''' rather than a Font object.
    ''' </summary>
    Public TAMAÑO As Integer
    Public ORIENTACION As Integer
    Public ESTILO As String

#End Region

#Region "Declaracion de Constantes"
    ''' <summary>
    ''' These are the standard Win32 OPENFILENAME flag bits, and they are combined with Or.
    ''' </summary>
    Public Const OFN_EXPLORER As Integer = &H80000
    Public Const OFN_FILEMUSTEXIST As Integer = &H1000
    Public Const OFN_HIDEREADONLY As Integer = &H4

    Public Const PASO As String = " 32_64"
    Public Const SALIDA As String = " 128_256"

    Public Const IP_COMUNICATION As String = "169.254.21.83"
    Public Const PUERTO_COMUNICATION As String = "5000"
    Public Const SINCRONIZAR As String = "config system time "
    Public Const VALIDACION As String = "show system summary"
    Public Const SYSNAME As String = "sysName"
    Public Const SYSLOCATION As String = "sysLocation"

    'Tab "opciones". Deshabilitados
    Public Const PARTICIPANTES As Integer = 50000
    ''' <summary>
    ''' Some time strings include milliseconds (hh:mm:ss.fff) and others do not (hh:mm:ss), so a
    ''' comparison or parse must use the format that matches the constant.
    ''' </summary>
    Public Const TIEMPONULO As String = "00:00:00.000"
    Public Const HORANULA As String = "00:00:00"
    Public Const HORA24 As String = "23:59:59"
    Public Const HORA23 As String = "23:00:00"
    Public Const UNSEGUNDO As String = "00:00:01"
    Public Const TIEMPOTAGPRUEBAS As String = "00:00:02.000"
    ''' <summary>
    ''' Array bounds in VB are inclusive upper indices, so tablaFiltros has 11 slots, numbered 0 to
    ''' 10.
    ''' </summary>
    Public Const MAXFILTROS As Integer = 10
    Public Const MAXDORSALES As Integer = 100000
    Public Const PASSWORD As String = "<reader-password>"
    Public Const USER As String = "root"
    ''' <summary>
    ''' This is the standard Telnet port, used together with the USER and PASSWORD constants and the
    ''' Verbs and Options enums at the end of the file.
    ''' </summary>
    Public Const PUERTO_TELNET As Integer = 23
    ''' <summary>
    ''' TMAXIMO is an Integer limit; 9999 is its only meaning that the code here shows.
    ''' </summary>
    Public Const TMAXIMO As Integer = 9999
    Public Const FILTROPORDEFECTO As String = "0000"
    Public Const CLAVE As String = "<clave>"
    Public Const USUARIO As String = "operador"

    ''' <summary>
    ''' The send codes run from 1 to 10 and then jump to 12 and 13, so no code uses 11. Any new code
    ''' must not reuse an existing value.
    ''' </summary>
    Public Const ENVIO_INICIO As Integer = 1
    Public Const ENVIO_FIN As Integer = 2
    Public Const ENVIO_SINCRONIZAR As Integer = 3
    Public Const ENVIO_RECOGER_DATOS As Integer = 4
    Public Const ENVIO_HORA As Integer = 5
    Public Const ENVIO_GENERAL As Integer = 6
    Public Const ENVIO_COMPROBACION As Integer = 7
    Public Const ENVIO_DENSIDAD As Integer = 8
    Public Const ENVIO_REINICIO As Integer = 9
    Public Const ENVIO_PAUSA As Integer = 10
    Public Const ENVIO_TEMPERATURA As Integer = 12
    Public Const ENVIO_PITIDO As Integer = 13

    Public Const FECHA_MINIMA As String = "20130201"
    Public Const FECHA_MAXIMA As String = "20130231"

    'Nombre fichero excel leído al empezar la aplicación
    Public Const FICHERO_DORSALES As String = "Dorsales.xlsx"
    Public Const HOJA_EXCEL As String = "Hoja1"

    'Constantes utilizadas para los dos modelos de lectores disponibles actualmente
    'Y si se añadiese algún otro modelo, simplemente tendríamos que añadir una linea como la que hay debajo
    Public Const LECTOR_ATL98 As Integer = 0
    ''' <summary>
    ''' Each reader model is identified by its integer value, which is stored in TipoDeLector.
    ''' </summary>
    Public Const LECTOR_SI91 As Integer = 1
    'NOTA. Los colores RGB se tienen que devolver en decimal. Solo se pasa hexadecimal a decimal para verlo
    Public Const COLOR_Fuente As Long = &H80000008L ' 2147483656
    Public Const COLOR_Back_Celda As Long = &HC0FFFF
    Public Const COLOR_Borde_Celda As Long = &H80FF
    'NOTA. El limite de formatos diferentes en una hoja de excel es 4000 en Excel 2007 (Aplicación usada)
    Public Const ID_LECTOR As Integer = 1 'Identificativo de la fila a editar en la BBDD

    ''' <summary>
    ''' Antenna and code values are two-character strings, so they are compared as text, with
    ''' leading zeros included.
    ''' </summary>
    Public Const ANTENA_00 As String = "00"
    Public Const ANTENA_99 As String = "99"
    Public Const CODIGO_21 As String = "21"
    Public Const SPRINT As String = " 1_4"
    Public Const META As String = " 8_16"


    'Variables para comprobar el System Name del lector
    Public Const SYSTEM_NAME_1 As String = "Speedway"
    Public Const SYSTEM_NAME_2 As String = "speedway"


    ''' <summary>
    ''' TIMEOUT is a single shared value, so changing it affects every wait that uses it.
    ''' </summary>
    Public Const TIMEOUT As Integer = 2000


    ''' <summary>
    ''' Each participant's data is kept as strings, one record per tag.
    ''' </summary>
    Public Structure DATOS_PARTICIPANTE
        Dim tag As String
        Dim nombre As String
        Dim apellidos As String
        Dim club As String
        Dim categoria As String
    End Structure

    Public Structure FILTRO
        Dim valor As String
    End Structure

    Public Structure DORSALES
        Dim tag As String
        Dim dorsal As String
    End Structure

    ''' <summary>
    ''' This is the only record type that stores antena as an Integer. The TE, TS and AUX records
    ''' keep it as a String, so copying from this type into the others needs a conversion, which
    ''' Option Strict Off performs silently.
    ''' </summary>
    Public Structure PARTICIPANTE_FICHERO
        Dim tag As String
        Dim tiempo As String
        Dim antena As Integer
        Dim vuelta As Integer
    End Structure
    ''' <summary>
    ''' PARTICIPANTE_TE, PARTICIPANTE_TS and PARTICIPANTE_AUX have the same fields, but being
    ''' separate types, their values cannot be assigned to each other without copying field by
    ''' field.
    ''' </summary>
    Public Structure PARTICIPANTE_TE
        Dim tag As String
        Dim tiempo As String
        Dim antena As String
        Dim vuelta As Integer
    End Structure

    Public Structure PARTICIPANTE_TS
        Dim tag As String
        Dim tiempo As String
        Dim antena As String
        Dim vuelta As Integer
    End Structure

    Public Structure PARTICIPANTE_AUX
        Dim tag As String
        Dim tiempo As String
        Dim antena As String
        Dim vuelta As Integer
    End Structure

#End Region

#Region "Base de datos"
    'Configuracion asincrona y optimista del acceso a base de datos
    Public Const BASE_DATOS As String = "C:\Archivos de programa\Lordevo\ProcesaLecturasRFID\lecturasRFID.mdb"
    Public Const TABLA_BASE_DATOS As String = "lecturas"

    'Variables de acceso BBDD
    Public ADOX_CAT As ADOX.Catalog
    ''' <summary>
    ''' ADOX objects create or inspect the database schema, and the ADODB Connection and Recordset
    ''' below read and write its rows.
    ''' </summary>
    Public ADOX_TABLA As ADOX.Table

    'Objetos ADO normal
    Public CN As ADODB.Connection
    Public RS As ADODB.Recordset

#End Region

    'Declaracion de Variables del Grid
    Public GridTag As String
    Public GridPosicion As String 'Variable para la posicion
    Public GridParticipante As String 'Variable para el dorsal
    Public GridClub As String
    Public GridCategoria As String
    Public GridTiempo As String

    'Declaracion de Estructuras
    Public ParticipanteTParticipante(PARTICIPANTES) As DATOS_PARTICIPANTE
    ''' <summary>
    ''' Each array is declared with PARTICIPANTES as its upper bound, so it has 50001 elements,
    ''' indexed from 0 to 50000. The counters such as NumeroDeParticipantesTE must stay at or below
    ''' that bound.
    ''' </summary>
    Public ParticipanteTE(PARTICIPANTES) As PARTICIPANTE_TE
    Public ParticipanteTS(PARTICIPANTES) As PARTICIPANTE_TS
    Public ParticipanteFichero(PARTICIPANTES) As PARTICIPANTE_FICHERO
    Public ParticipanteTAux(PARTICIPANTES) As PARTICIPANTE_AUX 'Estructura auxiliar para poder ordenar y cargar los datos en la tabla de participantes por la celda Tiempo

    ''' <summary>
    ''' tablaDorsales has MAXDORSALES + 1 elements, which is 100001 entries allocated up front,
    ''' whether or not they are all used.
    ''' </summary>
    Public tablaFiltros(MAXFILTROS) As FILTRO
    Public tablaDorsales(MAXDORSALES) As DORSALES


    Public Contador As Integer


    ''' <summary>
    ''' This holds the last LLRP error message. It stays Nothing until a reader call sets it.
    ''' </summary>
    Public msg_err As Org.LLRP.LTK.LLRPV1.MSG_ERROR_MESSAGE


End Module

    'Declaracion de Enumeraciones
    Friend Enum Verbs
        WILL = 251
        WONT = 252
        ''' <summary>
        ''' DO is a VB keyword, so the brackets are needed to use it as a member name.
        ''' </summary>
        [DO] = 253
        DONT = 254
        IAC = 255
    End Enum

    Friend Enum Options
        ''' <summary>
        ''' Option 3 is the standard Telnet Suppress Go Ahead option, which is negotiated with the
        ''' WILL, WONT, DO and DONT commands.
        ''' </summary>
        SGA = 3
    End Enum
