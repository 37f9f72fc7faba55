''' <summary>
''' Loads the race results into a four-column grid when the form opens, and on a menu command copies
''' that grid cell by cell into a new Excel workbook saved as Resultados.xls in the current
''' directory. Excel is driven by late binding through the three object fields, which the export
''' sets and Descargar clears again on both the success and the error path.
''' </summary>
Public Class frmExcellFichero

#Region "Definimos las variables globales"
    Dim o_Excel As Object
    Dim o_Libro As Object
    Dim o_Hoja As Object
#End Region

    Private Sub SalirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalirToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ExportarDatosAExcellToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportarDatosAExcellToolStripMenuItem.Click
        Try

            'Creamos el objeto Excel
            o_Excel = CreateObject("Excel.Application")
            'Añadimos el libro
            o_Libro = o_Excel.Workbooks.Add
            'Añadimos la hoja
            o_Hoja = o_Libro.Worksheets.Add
            Dim sNombre As String
            'Aqui le cambiamos el nombre al libro
            sNombre = My.Computer.FileSystem.CurrentDirectory & "\Resultados.xls"
            'Borrar el fichero para que entre actualizado
            FileOpen(75, sNombre, OpenMode.Output)
            FileClose(75)
            Kill(sNombre)
            Me.DataGridView1.ClearSelection()

            'La columna 0 y 1 son titulos de participante
            Me.DataGridView1.ColumnCount = 4
            Dim X As Integer
            Dim Y As Integer
            Dim Tabla As String
            ' With N participants the grid holds rows 0 to N-1 with data plus blank rows added
            ' after them; this bound stops two rows before RowCount, so a RowCount of 6 exports
            ' rows 0 to 3.
            For Y = 0 To (Me.DataGridView1.RowCount - 3)
                For X = 0 To (Me.DataGridView1.ColumnCount - 1)
                    ' Text format keeps padded values such as 0001 or 000123 from being turned
                    ' into numbers by Excel.
                    o_Hoja.Cells.NumberFormat = "@"
                    Tabla = Me.DataGridView1.Item(X, Y).Value
                    o_Hoja.Cells(Y + 1, X + 1).Value = Tabla
                Next
            Next
            'Guardamos el libro
            o_Libro.Close(True, sNombre)
            o_Excel.Quit()
            Descargar()
        Catch er As Exception
            ' Quit only when Excel was created, since the failure may happen before CreateObject
            ' returns.
            If o_Excel IsNot Nothing Then o_Excel.Quit()
            Descargar()
            MsgBox(er.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub frmExcellFichero_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.DataGridView1.RowHeadersVisible = False
            cargo_Datos_FicheroResultados()
        Catch Ex As Exception
            MsgBox(Ex.Message, MsgBoxStyle.Critical)
            Me.Close()
        End Try
    End Sub

    Private Function cargo_Datos_FicheroResultados() As Boolean

        cargo_Datos_FicheroResultados = True

        Me.DataGridView1.AutoGenerateColumns = False

        Me.DataGridView1.Columns.Clear()

        Try
            Me.DataGridView1.Columns.Add("POSICIÓN", "POSICIÓN")
            Me.DataGridView1.Columns.Add("DORSAL", "DORSAL")
            Me.DataGridView1.Columns.Add("ANTENA", "ANTENA")
            Me.DataGridView1.Columns.Add("TIEMPO", "TIEMPO")
            Me.DataGridView1.Columns(0).DataPropertyName = "POSICIÓN"
            Me.DataGridView1.Columns(1).DataPropertyName = "DORSAL"
            Me.DataGridView1.Columns(2).DataPropertyName = "ANTENA"
            Me.DataGridView1.Columns(3).DataPropertyName = "TIEMPO"
            ' Each data row is filled at index i before the next blank row is appended, so row i
            ' always exists when it is written.
            Me.DataGridView1.Rows.Add()
            'relleno la DataGridView con la clasificación para que la visualice comformen
            'van saliendo
            For i As Integer = 0 To NumeroDeParticipantesTE - 1
                ' Position, tag and antenna are zero-padded as text: i = 0 gives 0001, tag 123
                ' gives 000123, antenna 1 gives 01.
                Me.DataGridView1.Rows(i).Cells(0).Value = Format(Val(CStr(i + 1)), "0000")
                Me.DataGridView1.Rows(i).Cells(1).Value = Format(Val(ParticipanteTE(i).tag), "000000")
                Me.DataGridView1.Rows(i).Cells(2).Value = Format(Val(ParticipanteTE(i).antena), "00")
                Me.DataGridView1.Rows(i).Cells(3).Value = ParticipanteTE(i).tiempo
                Me.DataGridView1.Rows.Add()
            Next
        Catch Ex As Exception
            MsgBox(Ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Clearing the fields drops this form's references to the Excel objects.
    ''' </summary>
    Private Sub Descargar()
        If o_Excel IsNot Nothing Then
            o_Excel = Nothing
        End If
        If o_Libro IsNot Nothing Then
            o_Libro = Nothing
        End If
        If o_Hoja IsNot Nothing Then
            o_Hoja = Nothing
        End If
    End Sub

End Class
