''' <summary>
''' Shows an about form whose link label turns dark green on load; clicking the link opens a fixed
''' web address in Internet Explorer, and any launch error appears in a message box.
''' </summary>
Public Class frmAcerca

    Private Sub frmAcerca_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lblInternet.ForeColor = Color.DarkGreen
    End Sub

    Private Sub lblInternet_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblInternet.LinkClicked
        Dim miWEB As String
        Try
            miWEB = "http://www.empresa.example"
            ' Shell throws if the browser isn't at this fixed path, and the Catch then reports it.
            Shell("C:\Program Files\Internet Explorer\iexplore.exe " & miWEB, vbMinimizedFocus)
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly)
        End Try
    End Sub

End Class
