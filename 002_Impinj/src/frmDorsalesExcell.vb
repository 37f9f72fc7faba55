''' <summary>
''' Imports the chip-to-bib table through Excel automation into tablaDorsales and NumeroDeDorsales,
''' which the main form uses to turn chip reads into bibs; any failure is reported in a message box.
''' </summary>
Public Class frmDorsalesExcell

    ''' <summary>
    ''' Reads the chip-to-bib table from FICHERO_DORSALES, sheet HOJA_EXCEL: column 1 the chip,
    ''' column 2 the bib, from the first row down to the first empty chip.
    ''' </summary>
    Private Sub cmdImportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImportar.Click
        Dim o_Excel As Object
        Dim o_Libro As Object
        Dim o_Hoja As Object
        Dim fila As Integer
        Dim chip As Object

        Try
            o_Excel = CreateObject("Excel.Application")
            o_Libro = o_Excel.Workbooks.Open(My.Computer.FileSystem.CurrentDirectory & "\" & FICHERO_DORSALES)
            o_Hoja = o_Libro.Worksheets(HOJA_EXCEL)

            ' The count is reset before reading, so each import replaces the previous table, and
            ' MAXDORSALES caps how many rows are taken.
            NumeroDeDorsales = 0
            fila = 1
            Do While NumeroDeDorsales < MAXDORSALES
                chip = o_Hoja.Cells(fila, 1).Value
                If chip Is Nothing OrElse CStr(chip) = "" Then Exit Do
                ' Chips keep only their last six characters, left-padded with zeros: a chip of 123
                ' becomes "000123".
                tablaDorsales(NumeroDeDorsales).tag = Strings.Right("000000" & CStr(chip), 6)
                ' Val gives 0 for a non-numeric or empty bib cell, so such a cell becomes
                ' "000000".
                tablaDorsales(NumeroDeDorsales).dorsal = Format(Val(CStr(o_Hoja.Cells(fila, 2).Value)), "000000")
                NumeroDeDorsales = NumeroDeDorsales + 1
                fila = fila + 1
            Loop

            o_Libro.Close(False)
            o_Excel.Quit()
            lblDorsales.Text = NumeroDeDorsales & " dorsales importados de " & FICHERO_DORSALES
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmdCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCerrar.Click
        Me.Close()
    End Sub

End Class
