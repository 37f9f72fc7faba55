Public Class frmFiltro

    Private Sub frmFiltro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        txtFiltros.Text = ""
        For i = 0 To NumeroDeFiltros - 1
            txtFiltros.AppendText(tablaFiltros(i).valor & vbCrLf)
        Next
    End Sub

    ''' <summary>
    ''' Each line is a filter that the first four characters of a tag must contain; at most
    ''' MAXFILTROS are kept, and none leaves the default one.
    ''' </summary>
    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        Dim linea As String

        NumeroDeFiltros = 0
        For Each linea In txtFiltros.Lines
            If Trim(linea) <> "" And NumeroDeFiltros < MAXFILTROS Then
                tablaFiltros(NumeroDeFiltros).valor = Trim(linea)
                NumeroDeFiltros = NumeroDeFiltros + 1
            End If
        Next
        If NumeroDeFiltros = 0 Then
            tablaFiltros(0).valor = FILTROPORDEFECTO
            NumeroDeFiltros = 1
        End If
        Me.Close()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Close()
    End Sub

End Class
