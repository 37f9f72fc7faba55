<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFicherosAntenas
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFicheros = New System.Windows.Forms.Label
        Me.lstFicheros = New System.Windows.Forms.ListBox
        Me.cmdCerrar = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblFicheros
        '
        Me.lblFicheros.Location = New System.Drawing.Point(12, 12)
        Me.lblFicheros.Name = "lblFicheros"
        Me.lblFicheros.Size = New System.Drawing.Size(330, 20)
        Me.lblFicheros.TabIndex = 0
        Me.lblFicheros.Text = "Ficheros creados"
        '
        'lstFicheros
        '
        Me.lstFicheros.Location = New System.Drawing.Point(12, 36)
        Me.lstFicheros.Name = "lstFicheros"
        Me.lstFicheros.Size = New System.Drawing.Size(330, 120)
        Me.lstFicheros.TabIndex = 1
        '
        'cmdCerrar
        '
        Me.cmdCerrar.Location = New System.Drawing.Point(240, 170)
        Me.cmdCerrar.Name = "cmdCerrar"
        Me.cmdCerrar.Size = New System.Drawing.Size(100, 32)
        Me.cmdCerrar.TabIndex = 2
        Me.cmdCerrar.Text = "Cerrar"
        Me.cmdCerrar.UseVisualStyleBackColor = True
        '
        'frmFicherosAntenas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 220)
        Me.Controls.Add(Me.cmdCerrar)
        Me.Controls.Add(Me.lstFicheros)
        Me.Controls.Add(Me.lblFicheros)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFicherosAntenas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ficheros de antenas"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFicheros As System.Windows.Forms.Label
    Friend WithEvents lstFicheros As System.Windows.Forms.ListBox
    Friend WithEvents cmdCerrar As System.Windows.Forms.Button
End Class
