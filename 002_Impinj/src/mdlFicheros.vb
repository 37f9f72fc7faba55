Module mdlFicheros

    ''' <summary>
    ''' Writes the table into one results file per antenna, or per lap when porVuelta is True,
    ''' in the layout of GenerarFicheroResultados, counting positions within each file; lists
    ''' the files in lista.
    ''' </summary>
    Public Sub CrearFicherosPor(ByVal prefijo As String, ByVal porVuelta As Boolean, ByVal lista As ListBox)
        Dim i, j, posicion As Integer
        Dim nombre, valor As String

        For i = 0 To NumeroDeParticipantesTE - 1
            valor = ValorFichero(i, porVuelta)
            nombre = My.Computer.FileSystem.CurrentDirectory & "\" & prefijo & valor & ".txt"
            posicion = 0
            For j = 0 To i
                If ValorFichero(j, porVuelta) = valor Then posicion = posicion + 1
            Next
            If posicion = 1 Then
                My.Computer.FileSystem.WriteAllText(nombre, "", False)
                lista.Items.Add(nombre)
            End If
            My.Computer.FileSystem.WriteAllText(nombre, Format(posicion, "000000") & vbTab & "21" & vbTab & Format(Val(ParticipanteTE(i).tag), "0000000000000000") & vbTab & Format(Val(ParticipanteTE(i).antena), "00") & vbTab & ParticipanteTE(i).tiempo & vbCrLf, True)
        Next
    End Sub

    Private Function ValorFichero(ByVal i As Integer, ByVal porVuelta As Boolean) As String
        If porVuelta = True Then
            ValorFichero = Format(ParticipanteTE(i).vuelta, "00")
        Else
            ValorFichero = Format(Val(ParticipanteTE(i).antena), "00")
        End If
    End Function

End Module
