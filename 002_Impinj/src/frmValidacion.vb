''' <summary>
''' Shows a software-checking caption and, while Timer1 fires each second, appends one dot to it as
''' a progress animation.
''' </summary>
Public Class frmValidacion

    Dim contador As Integer

    Private Sub frmValidacion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = "Comprobando Software"
        Timer1.Enabled = True
        Timer1.Interval = 1000
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Text = Me.Text + "."
    End Sub
End Class
