<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEliminar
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEliminar))
        Me.lblEliminar = New System.Windows.Forms.Label
        Me.lblEliminar1 = New System.Windows.Forms.Label
        Me.cmbAceptar = New System.Windows.Forms.Button
        Me.cmbCancelar = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblEliminar
        '
        Me.lblEliminar.Font = New System.Drawing.Font("MS Reference Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEliminar.Location = New System.Drawing.Point(30, 13)
        Me.lblEliminar.Name = "lblEliminar"
        Me.lblEliminar.Size = New System.Drawing.Size(192, 48)
        Me.lblEliminar.TabIndex = 0
        Me.lblEliminar.Text = "DESEA ELIMINAR EL PARTICIPANTE Nº ..."
        '
        'lblEliminar1
        '
        Me.lblEliminar1.Font = New System.Drawing.Font("MS Reference Sans Serif", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEliminar1.Location = New System.Drawing.Point(214, 13)
        Me.lblEliminar1.Name = "lblEliminar1"
        Me.lblEliminar1.Size = New System.Drawing.Size(113, 48)
        Me.lblEliminar1.TabIndex = 1
        Me.lblEliminar1.Text = "0000"
        '
        'cmbAceptar
        '
        Me.cmbAceptar.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAceptar.Location = New System.Drawing.Point(0, 74)
        Me.cmbAceptar.Name = "cmbAceptar"
        Me.cmbAceptar.Size = New System.Drawing.Size(164, 56)
        Me.cmbAceptar.TabIndex = 2
        Me.cmbAceptar.Text = "Aceptar"
        Me.cmbAceptar.UseVisualStyleBackColor = True
        '
        'cmbCancelar
        '
        Me.cmbCancelar.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCancelar.Location = New System.Drawing.Point(162, 74)
        Me.cmbCancelar.Name = "cmbCancelar"
        Me.cmbCancelar.Size = New System.Drawing.Size(164, 56)
        Me.cmbCancelar.TabIndex = 3
        Me.cmbCancelar.Text = "Cancelar"
        Me.cmbCancelar.UseVisualStyleBackColor = True
        '
        'frmEliminar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(325, 129)
        Me.Controls.Add(Me.cmbCancelar)
        Me.Controls.Add(Me.cmbAceptar)
        Me.Controls.Add(Me.lblEliminar1)
        Me.Controls.Add(Me.lblEliminar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEliminar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Eliminar Participante"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblEliminar As System.Windows.Forms.Label
    Friend WithEvents lblEliminar1 As System.Windows.Forms.Label
    Friend WithEvents cmbAceptar As System.Windows.Forms.Button
    Friend WithEvents cmbCancelar As System.Windows.Forms.Button
End Class
