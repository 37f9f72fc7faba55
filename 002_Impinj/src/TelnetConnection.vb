''' <summary>
''' Telnet connection to the reader's command line: answers the option negotiation (Verbs,
''' Options) and reads what the device writes up to its prompt.
''' </summary>
Public Class TelnetConnection

    Private tcpSocket As TcpClient

    Public Sub New(ByVal Hostname As String, ByVal Port As Integer)
        tcpSocket = New TcpClient(Hostname, Port)
    End Sub

    ''' <summary>
    ''' Answers the login and password prompts and returns what the device says up to its prompt.
    ''' </summary>
    Public Function Login(ByVal Username As String, ByVal Password As String, ByVal LoginTimeOutMs As Integer) As String
        Dim s As String = LeerHasta(":", LoginTimeOutMs)
        If Not s.TrimEnd().EndsWith(":") Then Throw New Exception("Failed to connect : no login prompt")
        WriteLine(Username)

        s = LeerHasta(":", LoginTimeOutMs)
        If Not s.TrimEnd().EndsWith(":") Then Throw New Exception("Failed to connect : no password prompt")
        WriteLine(Password)

        Return LeerHasta("$>#", LoginTimeOutMs)
    End Function

    Public Sub WriteLine(ByVal cmd As String)
        Write(cmd & vbCrLf)
    End Sub

    Public Sub Write(ByVal cmd As String)
        If Not tcpSocket.Connected Then Return
        Dim buf As Byte() = Encoding.ASCII.GetBytes(cmd.Replace(Chr(Verbs.IAC), Chr(Verbs.IAC) & Chr(Verbs.IAC)))
        tcpSocket.GetStream().Write(buf, 0, buf.Length)
    End Sub

    ''' <summary>
    ''' What the device writes up to its next prompt, waiting at most TIMEOUT ms.
    ''' </summary>
    Public Function Read() As String
        Return LeerHasta("$>#", TIMEOUT)
    End Function

    Public Sub Close()
        tcpSocket.Close()
    End Sub

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return tcpSocket.Connected
        End Get
    End Property

    ''' <summary>
    ''' Reads until the text, trailing blanks aside, ends with one of the marks, or the time runs out.
    ''' </summary>
    Private Function LeerHasta(ByVal marcas As String, ByVal timeOutMs As Integer) As String
        Dim sb As New StringBuilder
        Dim limite As DateTime = DateTime.Now.AddMilliseconds(timeOutMs)
        Dim texto As String

        Do While DateTime.Now < limite
            If tcpSocket.Available > 0 Then
                ParseTelnet(sb)
                texto = sb.ToString().TrimEnd()
                If texto.Length > 0 AndAlso marcas.IndexOf(texto(texto.Length - 1)) >= 0 Then Exit Do
            Else
                System.Threading.Thread.Sleep(10)
            End If
        Loop
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Moves the received text to sb and answers option requests: Suppress Go Ahead is accepted,
    ''' every other option refused.
    ''' </summary>
    Private Sub ParseTelnet(ByVal sb As StringBuilder)
        Dim stream As NetworkStream = tcpSocket.GetStream()
        Dim entrada, verbo, opcion, respuesta As Integer

        While tcpSocket.Available > 0
            entrada = stream.ReadByte()
            If entrada = Verbs.IAC Then
                verbo = stream.ReadByte()
                If verbo = Verbs.IAC Then
                    sb.Append(Chr(verbo))
                ElseIf verbo = Verbs.DO Or verbo = Verbs.WILL Then
                    opcion = stream.ReadByte()
                    If opcion = Options.SGA Then
                        respuesta = IIf(verbo = Verbs.DO, Verbs.WILL, Verbs.DO)
                    Else
                        respuesta = IIf(verbo = Verbs.DO, Verbs.WONT, Verbs.DONT)
                    End If
                    stream.Write(New Byte() {Verbs.IAC, respuesta, opcion}, 0, 3)
                ElseIf verbo = Verbs.DONT Or verbo = Verbs.WONT Then
                    stream.ReadByte()
                End If
            ElseIf entrada >= 0 Then
                sb.Append(Chr(entrada))
            End If
        End While
    End Sub

End Class
