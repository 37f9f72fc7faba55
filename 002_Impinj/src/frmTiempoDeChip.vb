' Builds a chip identifier and an hh:mm:ss.fff time from separate text boxes, storing them in the
' shared ChipDeControl and TiempoDeTag. Only when both pass validation does it have frmPrincipal
' recalculate, show HoraInicio and redraw, then close. Loading resets both shared values.
Option Explicit On

Public Class frmTiempoDeChip

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        ' Val turns non-numeric text into 0 and Format pads to two digits, so "7" becomes "07",
        ' while 123 stays "123" and fails the later length check.
        Dim horas As String = Format(Val(txtHora.Text), "00")
        Dim minut As String = Format(Val(txtMinuto.Text), "00")
        Dim segun As String = Format(Val(txtSegundo.Text), "00")
        Dim milise As String = Format(Val(txtMilesima.Text), "000")

        If horas = "" Then horas = "00"
        If minut = "" Then minut = "00"
        If segun = "" Then segun = "00"
        If milise = "" Then milise = "000"
        TiempoDeTag = horas & ":" & minut & ":" & segun & "." & milise
        ChipDeControl = txtTag.Text
        If ChipDeControl = "" Then
            MsgBox("Se necesita especificar un chip", MsgBoxStyle.Critical)
        Else
            ' An all-zero time counts as not entered, so exactly midnight is rejected; so are minutes
            ' or seconds above 59, and hours or milliseconds too wide for their field.
            If TiempoDeTag = "00:00:00.000" Or Len(TiempoDeTag) <> 12 Or Val(minut) > 59 Or Val(segun) > 59 Then
                MsgBox("Tiempo de chip no válido", MsgBoxStyle.Critical)
            Else
                frmPrincipal.calculo_tiempo_chip()
                frmPrincipal.lblHoraInicio.Text = HoraInicio
                frmPrincipal.redibujo_datos()
                Me.Close()
            End If
        End If
    End Sub

    Private Sub frmTiempoDeChip_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This reset makes an unedited time count as not entered.
        TiempoDeTag = "00:00:00.000"
        ChipDeControl = ""
    End Sub

End Class
