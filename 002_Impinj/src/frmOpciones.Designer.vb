<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpciones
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
        Me.lblLector = New System.Windows.Forms.Label
        Me.rbATL98 = New System.Windows.Forms.RadioButton
        Me.rbSI91 = New System.Windows.Forms.RadioButton
        Me.cmdAceptar = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblLector
        '
        Me.lblLector.Location = New System.Drawing.Point(12, 12)
        Me.lblLector.Name = "lblLector"
        Me.lblLector.Size = New System.Drawing.Size(230, 20)
        Me.lblLector.TabIndex = 0
        Me.lblLector.Text = "Seleccione el tipo de lector"
        '
        'rbATL98
        '
        Me.rbATL98.Location = New System.Drawing.Point(24, 40)
        Me.rbATL98.Name = "rbATL98"
        Me.rbATL98.Size = New System.Drawing.Size(100, 24)
        Me.rbATL98.TabIndex = 1
        Me.rbATL98.Text = "ATL98"
        Me.rbATL98.Checked = True
        '
        'rbSI91
        '
        Me.rbSI91.Location = New System.Drawing.Point(24, 70)
        Me.rbSI91.Name = "rbSI91"
        Me.rbSI91.Size = New System.Drawing.Size(100, 24)
        Me.rbSI91.TabIndex = 2
        Me.rbSI91.Text = "SI91"
        '
        'cmdAceptar
        '
        Me.cmdAceptar.Location = New System.Drawing.Point(140, 100)
        Me.cmdAceptar.Name = "cmdAceptar"
        Me.cmdAceptar.Size = New System.Drawing.Size(100, 32)
        Me.cmdAceptar.TabIndex = 3
        Me.cmdAceptar.Text = "Aceptar"
        Me.cmdAceptar.UseVisualStyleBackColor = True
        '
        'frmOpciones
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(260, 150)
        Me.Controls.Add(Me.cmdAceptar)
        Me.Controls.Add(Me.rbSI91)
        Me.Controls.Add(Me.rbATL98)
        Me.Controls.Add(Me.lblLector)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOpciones"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tipo de lector"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLector As System.Windows.Forms.Label
    Friend WithEvents rbATL98 As System.Windows.Forms.RadioButton
    Friend WithEvents rbSI91 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdAceptar As System.Windows.Forms.Button
End Class
