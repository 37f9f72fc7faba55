Module mdlFicheros

    ''' <summary>
    ''' Writes the runners of the table into one results file per value of clave (an antenna, a
    ''' lap), named prefijo and that value, in the line layout of GenerarFicheroResultados with
    ''' the position counted within each file. Returns the files written.
    ''' </summary>
    Public Function CrearFicherosPor(ByVal prefijo As String, ByVal clave As Func(Of Integer, String)) As List(Of String)
        Dim ficheros As New List(Of String)
        Dim posiciones As New Dictionary(Of String, Integer)
        Dim i As Integer
        Dim valor, nombre, salida As String

        For i = 0 To NumeroDeParticipantesTE - 1
            valor = clave(i)
            nombre = My.Computer.FileSystem.CurrentDirectory & "\" & prefijo & valor & ".txt"
            If Not posiciones.ContainsKey(valor) Then
                posiciones(valor) = 0
                ficheros.Add(nombre)
                My.Computer.FileSystem.WriteAllText(nombre, "", False)
            End If
            posiciones(valor) = posiciones(valor) + 1
            salida = Format(posiciones(valor), "000000") & vbTab & "21" & vbTab & Format(Val(ParticipanteTE(i).tag), "0000000000000000") & vbTab & Format(Val(ParticipanteTE(i).antena), "00") & vbTab & ParticipanteTE(i).tiempo & vbCrLf
            My.Computer.FileSystem.WriteAllText(nombre, salida, True)
        Next
        Return ficheros
    End Function

End Module
