<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNuevaConexion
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
        Me.tlsNuevaConexion = New System.Windows.Forms.ToolStrip()
        Me.tsbGuardar = New System.Windows.Forms.ToolStripButton()
        Me.lblTipoConexion = New System.Windows.Forms.Label()
        Me.cmbTipoConexion = New System.Windows.Forms.ComboBox()
        Me.lblNombre = New System.Windows.Forms.Label()
        Me.txtNombre = New System.Windows.Forms.TextBox()
        Me.lblServidor = New System.Windows.Forms.Label()
        Me.txtServidor = New System.Windows.Forms.TextBox()
        Me.lblCarpetaDatos = New System.Windows.Forms.Label()
        Me.txtCarpetaDatos = New System.Windows.Forms.TextBox()
        Me.tlsNuevaConexion.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlsNuevaConexion
        '
        Me.tlsNuevaConexion.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.tlsNuevaConexion.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbGuardar})
        Me.tlsNuevaConexion.Location = New System.Drawing.Point(0, 0)
        Me.tlsNuevaConexion.Name = "tlsNuevaConexion"
        Me.tlsNuevaConexion.Size = New System.Drawing.Size(408, 25)
        Me.tlsNuevaConexion.TabIndex = 8
        Me.tlsNuevaConexion.Text = "ToolStrip1"
        '
        'tsbGuardar
        '
        Me.tsbGuardar.Name = "tsbGuardar"
        Me.tsbGuardar.Size = New System.Drawing.Size(69, 22)
        Me.tsbGuardar.Text = "Guardar"
        '
        'lblTipoConexion
        '
        Me.lblTipoConexion.AutoSize = True
        Me.lblTipoConexion.Location = New System.Drawing.Point(12, 45)
        Me.lblTipoConexion.Name = "lblTipoConexion"
        Me.lblTipoConexion.Size = New System.Drawing.Size(42, 17)
        Me.lblTipoConexion.TabIndex = 0
        Me.lblTipoConexion.Text = "Tipo:"
        '
        'cmbTipoConexion
        '
        Me.cmbTipoConexion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoConexion.Items.AddRange(New Object() {"Local", "Remota"})
        Me.cmbTipoConexion.Location = New System.Drawing.Point(150, 40)
        Me.cmbTipoConexion.Name = "cmbTipoConexion"
        Me.cmbTipoConexion.Size = New System.Drawing.Size(120, 25)
        Me.cmbTipoConexion.TabIndex = 0
        '
        'lblNombre
        '
        Me.lblNombre.AutoSize = True
        Me.lblNombre.Location = New System.Drawing.Point(12, 79)
        Me.lblNombre.Name = "lblNombre"
        Me.lblNombre.Size = New System.Drawing.Size(69, 17)
        Me.lblNombre.TabIndex = 1
        Me.lblNombre.Text = "Nombre:"
        '
        'txtNombre
        '
        Me.txtNombre.Location = New System.Drawing.Point(150, 74)
        Me.txtNombre.Name = "txtNombre"
        Me.txtNombre.Size = New System.Drawing.Size(246, 24)
        Me.txtNombre.TabIndex = 1
        '
        'lblServidor
        '
        Me.lblServidor.AutoSize = True
        Me.lblServidor.Location = New System.Drawing.Point(12, 113)
        Me.lblServidor.Name = "lblServidor"
        Me.lblServidor.Size = New System.Drawing.Size(73, 17)
        Me.lblServidor.TabIndex = 2
        Me.lblServidor.Text = "Servidor:"
        '
        'txtServidor
        '
        Me.txtServidor.Location = New System.Drawing.Point(150, 108)
        Me.txtServidor.Name = "txtServidor"
        Me.txtServidor.Size = New System.Drawing.Size(246, 24)
        Me.txtServidor.TabIndex = 2
        '
        'lblCarpetaDatos
        '
        Me.lblCarpetaDatos.AutoSize = True
        Me.lblCarpetaDatos.Location = New System.Drawing.Point(12, 147)
        Me.lblCarpetaDatos.Name = "lblCarpetaDatos"
        Me.lblCarpetaDatos.Size = New System.Drawing.Size(134, 17)
        Me.lblCarpetaDatos.TabIndex = 3
        Me.lblCarpetaDatos.Text = "Carpeta de datos:"
        '
        'txtCarpetaDatos
        '
        Me.txtCarpetaDatos.Location = New System.Drawing.Point(150, 142)
        Me.txtCarpetaDatos.Name = "txtCarpetaDatos"
        Me.txtCarpetaDatos.Size = New System.Drawing.Size(246, 24)
        Me.txtCarpetaDatos.TabIndex = 3
        '
        'frmNuevaConexion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(408, 184)
        Me.Controls.Add(Me.txtCarpetaDatos)
        Me.Controls.Add(Me.lblCarpetaDatos)
        Me.Controls.Add(Me.txtServidor)
        Me.Controls.Add(Me.lblServidor)
        Me.Controls.Add(Me.txtNombre)
        Me.Controls.Add(Me.lblNombre)
        Me.Controls.Add(Me.cmbTipoConexion)
        Me.Controls.Add(Me.lblTipoConexion)
        Me.Controls.Add(Me.tlsNuevaConexion)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNuevaConexion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Conexión"
        Me.tlsNuevaConexion.ResumeLayout(False)
        Me.tlsNuevaConexion.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tlsNuevaConexion As ToolStrip
    Friend WithEvents tsbGuardar As ToolStripButton
    Friend WithEvents lblTipoConexion As Label
    Friend WithEvents cmbTipoConexion As ComboBox
    Friend WithEvents lblNombre As Label
    Friend WithEvents txtNombre As TextBox
    Friend WithEvents lblServidor As Label
    Friend WithEvents txtServidor As TextBox
    Friend WithEvents lblCarpetaDatos As Label
    Friend WithEvents txtCarpetaDatos As TextBox
End Class
