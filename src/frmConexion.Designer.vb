<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConexion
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
        Me.tlsConexion = New System.Windows.Forms.ToolStrip()
        Me.tsbEntrar = New System.Windows.Forms.ToolStripButton()
        Me.tsbNuevaConexion = New System.Windows.Forms.ToolStripButton()
        Me.tsbEditarConexion = New System.Windows.Forms.ToolStripButton()
        Me.tsbEliminar = New System.Windows.Forms.ToolStripButton()
        Me.lblConexion = New System.Windows.Forms.Label()
        Me.cmbConexion = New System.Windows.Forms.ComboBox()
        Me.lblEmpresa = New System.Windows.Forms.Label()
        Me.cmbEmpresa = New System.Windows.Forms.ComboBox()
        Me.lblUsuario = New System.Windows.Forms.Label()
        Me.txtUsuario = New System.Windows.Forms.TextBox()
        Me.lblContraseña = New System.Windows.Forms.Label()
        Me.txtContraseña = New System.Windows.Forms.TextBox()
        Me.tlsConexion.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlsConexion
        '
        Me.tlsConexion.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.tlsConexion.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbEntrar, Me.tsbNuevaConexion, Me.tsbEditarConexion, Me.tsbEliminar})
        Me.tlsConexion.Location = New System.Drawing.Point(0, 0)
        Me.tlsConexion.Name = "tlsConexion"
        Me.tlsConexion.Size = New System.Drawing.Size(368, 25)
        Me.tlsConexion.TabIndex = 8
        Me.tlsConexion.Text = "ToolStrip1"
        '
        'tsbEntrar
        '
        Me.tsbEntrar.Name = "tsbEntrar"
        Me.tsbEntrar.Size = New System.Drawing.Size(53, 22)
        Me.tsbEntrar.Text = "Entrar"
        '
        'tsbNuevaConexion
        '
        Me.tsbNuevaConexion.Name = "tsbNuevaConexion"
        Me.tsbNuevaConexion.Size = New System.Drawing.Size(53, 22)
        Me.tsbNuevaConexion.Text = "Nueva"
        '
        'tsbEditarConexion
        '
        Me.tsbEditarConexion.Name = "tsbEditarConexion"
        Me.tsbEditarConexion.Size = New System.Drawing.Size(53, 22)
        Me.tsbEditarConexion.Text = "Editar"
        '
        'tsbEliminar
        '
        Me.tsbEliminar.Name = "tsbEliminar"
        Me.tsbEliminar.Size = New System.Drawing.Size(66, 22)
        Me.tsbEliminar.Text = "Eliminar"
        '
        'lblConexion
        '
        Me.lblConexion.AutoSize = True
        Me.lblConexion.Location = New System.Drawing.Point(12, 45)
        Me.lblConexion.Name = "lblConexion"
        Me.lblConexion.Size = New System.Drawing.Size(80, 17)
        Me.lblConexion.TabIndex = 0
        Me.lblConexion.Text = "Conexión:"
        '
        'cmbConexion
        '
        Me.cmbConexion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbConexion.Location = New System.Drawing.Point(120, 40)
        Me.cmbConexion.Name = "cmbConexion"
        Me.cmbConexion.Size = New System.Drawing.Size(230, 25)
        Me.cmbConexion.TabIndex = 0
        '
        'lblEmpresa
        '
        Me.lblEmpresa.AutoSize = True
        Me.lblEmpresa.Location = New System.Drawing.Point(12, 79)
        Me.lblEmpresa.Name = "lblEmpresa"
        Me.lblEmpresa.Size = New System.Drawing.Size(72, 17)
        Me.lblEmpresa.TabIndex = 1
        Me.lblEmpresa.Text = "Empresa:"
        '
        'cmbEmpresa
        '
        Me.cmbEmpresa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEmpresa.Location = New System.Drawing.Point(120, 74)
        Me.cmbEmpresa.Name = "cmbEmpresa"
        Me.cmbEmpresa.Size = New System.Drawing.Size(230, 25)
        Me.cmbEmpresa.TabIndex = 1
        '
        'lblUsuario
        '
        Me.lblUsuario.AutoSize = True
        Me.lblUsuario.Location = New System.Drawing.Point(12, 113)
        Me.lblUsuario.Name = "lblUsuario"
        Me.lblUsuario.Size = New System.Drawing.Size(66, 17)
        Me.lblUsuario.TabIndex = 2
        Me.lblUsuario.Text = "Usuario:"
        '
        'txtUsuario
        '
        Me.txtUsuario.Location = New System.Drawing.Point(120, 108)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(230, 24)
        Me.txtUsuario.TabIndex = 2
        '
        'lblContraseña
        '
        Me.lblContraseña.AutoSize = True
        Me.lblContraseña.Location = New System.Drawing.Point(12, 147)
        Me.lblContraseña.Name = "lblContraseña"
        Me.lblContraseña.Size = New System.Drawing.Size(95, 17)
        Me.lblContraseña.TabIndex = 3
        Me.lblContraseña.Text = "Contraseña:"
        '
        'txtContraseña
        '
        Me.txtContraseña.Location = New System.Drawing.Point(120, 142)
        Me.txtContraseña.Name = "txtContraseña"
        Me.txtContraseña.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtContraseña.Size = New System.Drawing.Size(230, 24)
        Me.txtContraseña.TabIndex = 3
        '
        'frmConexion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(368, 184)
        Me.Controls.Add(Me.txtContraseña)
        Me.Controls.Add(Me.lblContraseña)
        Me.Controls.Add(Me.txtUsuario)
        Me.Controls.Add(Me.lblUsuario)
        Me.Controls.Add(Me.cmbEmpresa)
        Me.Controls.Add(Me.lblEmpresa)
        Me.Controls.Add(Me.cmbConexion)
        Me.Controls.Add(Me.lblConexion)
        Me.Controls.Add(Me.tlsConexion)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConexion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Conexión"
        Me.tlsConexion.ResumeLayout(False)
        Me.tlsConexion.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tlsConexion As ToolStrip
    Friend WithEvents tsbEntrar As ToolStripButton
    Friend WithEvents tsbNuevaConexion As ToolStripButton
    Friend WithEvents tsbEditarConexion As ToolStripButton
    Friend WithEvents tsbEliminar As ToolStripButton
    Friend WithEvents lblConexion As Label
    Friend WithEvents cmbConexion As ComboBox
    Friend WithEvents lblEmpresa As Label
    Friend WithEvents cmbEmpresa As ComboBox
    Friend WithEvents lblUsuario As Label
    Friend WithEvents txtUsuario As TextBox
    Friend WithEvents lblContraseña As Label
    Friend WithEvents txtContraseña As TextBox
End Class
