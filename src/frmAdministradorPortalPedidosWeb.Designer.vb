<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdministradorPortalPedidosWeb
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdministradorPortalPedidosWeb))
        Me.tbcAdministradorPortalPedidosWeb = New System.Windows.Forms.TabControl()
        Me.tbpUsuarios = New System.Windows.Forms.TabPage()
        Me.tlsUsuarios = New System.Windows.Forms.ToolStrip()
        Me.tsbNuevoUsuario = New System.Windows.Forms.ToolStripButton()
        Me.tsbAbrirUsuario = New System.Windows.Forms.ToolStripButton()
        Me.tsbEliminarUsuario = New System.Windows.Forms.ToolStripButton()
        Me.grdUsuarios = New System.Windows.Forms.DataGridView()
        Me.colUsuarioId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNombreUsuario = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEstatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbcEnvioCorreo = New System.Windows.Forms.TabPage()
        Me.tssCorreo = New System.Windows.Forms.ToolStrip()
        Me.tsbEditarCorreo = New System.Windows.Forms.ToolStripButton()
        Me.tsbGuardarCorreo = New System.Windows.Forms.ToolStripButton()
        Me.grbEnvioNotificacionUsuarionuevo = New System.Windows.Forms.GroupBox()
        Me.txtCorreosNotificar = New System.Windows.Forms.TextBox()
        Me.lblCorreosNotificar = New System.Windows.Forms.Label()
        Me.lblTexto = New System.Windows.Forms.Label()
        Me.txtAsunto = New System.Windows.Forms.TextBox()
        Me.lblAsunto = New System.Windows.Forms.Label()
        Me.rctNotificacionUsuarioNuevo = New System.Windows.Forms.RichTextBox()
        Me.grbEnvioCorreo = New System.Windows.Forms.GroupBox()
        Me.chkUsarSSL = New System.Windows.Forms.CheckBox()
        Me.txtRemitente = New System.Windows.Forms.TextBox()
        Me.lblRemitente = New System.Windows.Forms.Label()
        Me.txtContraseña = New System.Windows.Forms.TextBox()
        Me.lblContraseña = New System.Windows.Forms.Label()
        Me.txtCorreo = New System.Windows.Forms.TextBox()
        Me.lblCorreo = New System.Windows.Forms.Label()
        Me.txtPuerto = New System.Windows.Forms.TextBox()
        Me.lblPuerto = New System.Windows.Forms.Label()
        Me.txtServidor = New System.Windows.Forms.TextBox()
        Me.lblServidor = New System.Windows.Forms.Label()
        Me.tbpGeneral = New System.Windows.Forms.TabPage()
        Me.lblDuracionToken = New System.Windows.Forms.Label()
        Me.nudDuracionToken = New System.Windows.Forms.NumericUpDown()
        Me.lblMinutos = New System.Windows.Forms.Label()
        Me.tlsAdministrador = New System.Windows.Forms.ToolStrip()
        Me.tsbGuardar = New System.Windows.Forms.ToolStripButton()
        Me.tbcAdministradorPortalPedidosWeb.SuspendLayout()
        Me.tbpUsuarios.SuspendLayout()
        Me.tlsUsuarios.SuspendLayout()
        CType(Me.grdUsuarios, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcEnvioCorreo.SuspendLayout()
        Me.tssCorreo.SuspendLayout()
        Me.grbEnvioNotificacionUsuarionuevo.SuspendLayout()
        Me.grbEnvioCorreo.SuspendLayout()
        Me.tbpGeneral.SuspendLayout()
        CType(Me.nudDuracionToken, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlsAdministrador.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbcAdministradorPortalPedidosWeb
        '
        Me.tbcAdministradorPortalPedidosWeb.Controls.Add(Me.tbpGeneral)
        Me.tbcAdministradorPortalPedidosWeb.Controls.Add(Me.tbpUsuarios)
        Me.tbcAdministradorPortalPedidosWeb.Controls.Add(Me.tbcEnvioCorreo)
        Me.tbcAdministradorPortalPedidosWeb.Location = New System.Drawing.Point(6, 7)
        Me.tbcAdministradorPortalPedidosWeb.Multiline = True
        Me.tbcAdministradorPortalPedidosWeb.Name = "tbcAdministradorPortalPedidosWeb"
        Me.tbcAdministradorPortalPedidosWeb.SelectedIndex = 0
        Me.tbcAdministradorPortalPedidosWeb.Size = New System.Drawing.Size(594, 438)
        Me.tbcAdministradorPortalPedidosWeb.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tbcAdministradorPortalPedidosWeb.TabIndex = 0
        '
        'tbpUsuarios
        '
        Me.tbpUsuarios.Controls.Add(Me.tlsUsuarios)
        Me.tbpUsuarios.Controls.Add(Me.grdUsuarios)
        Me.tbpUsuarios.Location = New System.Drawing.Point(4, 26)
        Me.tbpUsuarios.Name = "tbpUsuarios"
        Me.tbpUsuarios.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpUsuarios.Size = New System.Drawing.Size(586, 408)
        Me.tbpUsuarios.TabIndex = 1
        Me.tbpUsuarios.Text = "Usuarios"
        Me.tbpUsuarios.UseVisualStyleBackColor = True
        '
        'tlsUsuarios
        '
        Me.tlsUsuarios.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.tlsUsuarios.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tlsUsuarios.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNuevoUsuario, Me.tsbAbrirUsuario, Me.tsbEliminarUsuario})
        Me.tlsUsuarios.Location = New System.Drawing.Point(3, 3)
        Me.tlsUsuarios.Name = "tlsUsuarios"
        Me.tlsUsuarios.Size = New System.Drawing.Size(580, 44)
        Me.tlsUsuarios.TabIndex = 7
        Me.tlsUsuarios.Text = "ToolStrip1"
        '
        'tsbNuevoUsuario
        '
        Me.tsbNuevoUsuario.Image = CType(resources.GetObject("tsbNuevoUsuario.Image"), System.Drawing.Image)
        Me.tsbNuevoUsuario.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNuevoUsuario.Name = "tsbNuevoUsuario"
        Me.tsbNuevoUsuario.Size = New System.Drawing.Size(56, 41)
        Me.tsbNuevoUsuario.Text = "Nuevo"
        Me.tsbNuevoUsuario.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsbAbrirUsuario
        '
        Me.tsbAbrirUsuario.Image = CType(resources.GetObject("tsbAbrirUsuario.Image"), System.Drawing.Image)
        Me.tsbAbrirUsuario.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAbrirUsuario.Name = "tsbAbrirUsuario"
        Me.tsbAbrirUsuario.Size = New System.Drawing.Size(46, 41)
        Me.tsbAbrirUsuario.Text = "Abrir"
        Me.tsbAbrirUsuario.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsbEliminarUsuario
        '
        Me.tsbEliminarUsuario.Image = CType(resources.GetObject("tsbEliminarUsuario.Image"), System.Drawing.Image)
        Me.tsbEliminarUsuario.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEliminarUsuario.Name = "tsbEliminarUsuario"
        Me.tsbEliminarUsuario.Size = New System.Drawing.Size(66, 41)
        Me.tsbEliminarUsuario.Text = "Eliminar"
        Me.tsbEliminarUsuario.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'grdUsuarios
        '
        Me.grdUsuarios.AllowUserToAddRows = False
        Me.grdUsuarios.AllowUserToDeleteRows = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Verdana", 8.25!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdUsuarios.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdUsuarios.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdUsuarios.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colUsuarioId, Me.colNombreUsuario, Me.colEstatus})
        Me.grdUsuarios.Location = New System.Drawing.Point(3, 46)
        Me.grdUsuarios.MultiSelect = False
        Me.grdUsuarios.Name = "grdUsuarios"
        Me.grdUsuarios.ReadOnly = True
        Me.grdUsuarios.RowHeadersVisible = False
        Me.grdUsuarios.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdUsuarios.Size = New System.Drawing.Size(577, 354)
        Me.grdUsuarios.TabIndex = 6
        '
        'colUsuarioId
        '
        Me.colUsuarioId.HeaderText = "UsuarioId"
        Me.colUsuarioId.Name = "colUsuarioId"
        Me.colUsuarioId.ReadOnly = True
        Me.colUsuarioId.Visible = False
        '
        'colNombreUsuario
        '
        Me.colNombreUsuario.HeaderText = "Nombre"
        Me.colNombreUsuario.Name = "colNombreUsuario"
        Me.colNombreUsuario.ReadOnly = True
        Me.colNombreUsuario.Width = 150
        '
        'colEstatus
        '
        Me.colEstatus.HeaderText = "Estatus"
        Me.colEstatus.Name = "colEstatus"
        Me.colEstatus.ReadOnly = True
        '
        'tbcEnvioCorreo
        '
        Me.tbcEnvioCorreo.Controls.Add(Me.tssCorreo)
        Me.tbcEnvioCorreo.Controls.Add(Me.grbEnvioNotificacionUsuarionuevo)
        Me.tbcEnvioCorreo.Controls.Add(Me.grbEnvioCorreo)
        Me.tbcEnvioCorreo.Location = New System.Drawing.Point(4, 26)
        Me.tbcEnvioCorreo.Name = "tbcEnvioCorreo"
        Me.tbcEnvioCorreo.Padding = New System.Windows.Forms.Padding(3)
        Me.tbcEnvioCorreo.Size = New System.Drawing.Size(586, 408)
        Me.tbcEnvioCorreo.TabIndex = 4
        Me.tbcEnvioCorreo.Text = "Envío de correo"
        Me.tbcEnvioCorreo.UseVisualStyleBackColor = True
        '
        'tssCorreo
        '
        Me.tssCorreo.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.tssCorreo.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tssCorreo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbEditarCorreo, Me.tsbGuardarCorreo})
        Me.tssCorreo.Location = New System.Drawing.Point(3, 3)
        Me.tssCorreo.Name = "tssCorreo"
        Me.tssCorreo.Size = New System.Drawing.Size(580, 44)
        Me.tssCorreo.TabIndex = 8
        Me.tssCorreo.Text = "ToolStrip1"
        '
        'tsbEditarCorreo
        '
        Me.tsbEditarCorreo.Image = CType(resources.GetObject("tsbEditarCorreo.Image"), System.Drawing.Image)
        Me.tsbEditarCorreo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEditarCorreo.Name = "tsbEditarCorreo"
        Me.tsbEditarCorreo.Size = New System.Drawing.Size(53, 41)
        Me.tsbEditarCorreo.Tag = "1503"
        Me.tsbEditarCorreo.Text = "Editar"
        Me.tsbEditarCorreo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'tsbGuardarCorreo
        '
        Me.tsbGuardarCorreo.Image = CType(resources.GetObject("tsbGuardarCorreo.Image"), System.Drawing.Image)
        Me.tsbGuardarCorreo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbGuardarCorreo.Name = "tsbGuardarCorreo"
        Me.tsbGuardarCorreo.Size = New System.Drawing.Size(69, 41)
        Me.tsbGuardarCorreo.Text = "Guardar"
        Me.tsbGuardarCorreo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'grbEnvioNotificacionUsuarionuevo
        '
        Me.grbEnvioNotificacionUsuarionuevo.Controls.Add(Me.txtCorreosNotificar)
        Me.grbEnvioNotificacionUsuarionuevo.Controls.Add(Me.lblCorreosNotificar)
        Me.grbEnvioNotificacionUsuarionuevo.Controls.Add(Me.lblTexto)
        Me.grbEnvioNotificacionUsuarionuevo.Controls.Add(Me.txtAsunto)
        Me.grbEnvioNotificacionUsuarionuevo.Controls.Add(Me.lblAsunto)
        Me.grbEnvioNotificacionUsuarionuevo.Controls.Add(Me.rctNotificacionUsuarioNuevo)
        Me.grbEnvioNotificacionUsuarionuevo.Location = New System.Drawing.Point(15, 160)
        Me.grbEnvioNotificacionUsuarionuevo.Name = "grbEnvioNotificacionUsuarionuevo"
        Me.grbEnvioNotificacionUsuarionuevo.Size = New System.Drawing.Size(477, 249)
        Me.grbEnvioNotificacionUsuarionuevo.TabIndex = 5
        Me.grbEnvioNotificacionUsuarionuevo.TabStop = False
        Me.grbEnvioNotificacionUsuarionuevo.Text = "Envío de correo para notificación de usuario nuevo"
        '
        'txtCorreosNotificar
        '
        Me.txtCorreosNotificar.Location = New System.Drawing.Point(131, 44)
        Me.txtCorreosNotificar.Multiline = True
        Me.txtCorreosNotificar.Name = "txtCorreosNotificar"
        Me.txtCorreosNotificar.Size = New System.Drawing.Size(334, 45)
        Me.txtCorreosNotificar.TabIndex = 7
        '
        'lblCorreosNotificar
        '
        Me.lblCorreosNotificar.AutoSize = True
        Me.lblCorreosNotificar.Location = New System.Drawing.Point(6, 52)
        Me.lblCorreosNotificar.Name = "lblCorreosNotificar"
        Me.lblCorreosNotificar.Size = New System.Drawing.Size(144, 17)
        Me.lblCorreosNotificar.TabIndex = 13
        Me.lblCorreosNotificar.Text = "Correos a notificar:"
        '
        'lblTexto
        '
        Me.lblTexto.AutoSize = True
        Me.lblTexto.Location = New System.Drawing.Point(9, 92)
        Me.lblTexto.Name = "lblTexto"
        Me.lblTexto.Size = New System.Drawing.Size(158, 17)
        Me.lblTexto.TabIndex = 12
        Me.lblTexto.Text = "Texto de notificación:"
        '
        'txtAsunto
        '
        Me.txtAsunto.Location = New System.Drawing.Point(131, 17)
        Me.txtAsunto.Name = "txtAsunto"
        Me.txtAsunto.Size = New System.Drawing.Size(334, 24)
        Me.txtAsunto.TabIndex = 6
        '
        'lblAsunto
        '
        Me.lblAsunto.AutoSize = True
        Me.lblAsunto.Location = New System.Drawing.Point(6, 25)
        Me.lblAsunto.Name = "lblAsunto"
        Me.lblAsunto.Size = New System.Drawing.Size(65, 17)
        Me.lblAsunto.TabIndex = 10
        Me.lblAsunto.Text = "Asunto:"
        '
        'rctNotificacionUsuarioNuevo
        '
        Me.rctNotificacionUsuarioNuevo.Location = New System.Drawing.Point(9, 108)
        Me.rctNotificacionUsuarioNuevo.Name = "rctNotificacionUsuarioNuevo"
        Me.rctNotificacionUsuarioNuevo.Size = New System.Drawing.Size(459, 135)
        Me.rctNotificacionUsuarioNuevo.TabIndex = 8
        Me.rctNotificacionUsuarioNuevo.Text = ""
        '
        'grbEnvioCorreo
        '
        Me.grbEnvioCorreo.Controls.Add(Me.chkUsarSSL)
        Me.grbEnvioCorreo.Controls.Add(Me.txtRemitente)
        Me.grbEnvioCorreo.Controls.Add(Me.lblRemitente)
        Me.grbEnvioCorreo.Controls.Add(Me.txtContraseña)
        Me.grbEnvioCorreo.Controls.Add(Me.lblContraseña)
        Me.grbEnvioCorreo.Controls.Add(Me.txtCorreo)
        Me.grbEnvioCorreo.Controls.Add(Me.lblCorreo)
        Me.grbEnvioCorreo.Controls.Add(Me.txtPuerto)
        Me.grbEnvioCorreo.Controls.Add(Me.lblPuerto)
        Me.grbEnvioCorreo.Controls.Add(Me.txtServidor)
        Me.grbEnvioCorreo.Controls.Add(Me.lblServidor)
        Me.grbEnvioCorreo.Location = New System.Drawing.Point(15, 49)
        Me.grbEnvioCorreo.Name = "grbEnvioCorreo"
        Me.grbEnvioCorreo.Size = New System.Drawing.Size(477, 105)
        Me.grbEnvioCorreo.TabIndex = 4
        Me.grbEnvioCorreo.TabStop = False
        Me.grbEnvioCorreo.Text = "Cuenta de correo"
        '
        'chkUsarSSL
        '
        Me.chkUsarSSL.AutoSize = True
        Me.chkUsarSSL.Location = New System.Drawing.Point(365, 77)
        Me.chkUsarSSL.Name = "chkUsarSSL"
        Me.chkUsarSSL.Size = New System.Drawing.Size(90, 21)
        Me.chkUsarSSL.TabIndex = 5
        Me.chkUsarSSL.Text = "UsarSSL"
        Me.chkUsarSSL.UseVisualStyleBackColor = True
        '
        'txtRemitente
        '
        Me.txtRemitente.Location = New System.Drawing.Point(82, 73)
        Me.txtRemitente.Name = "txtRemitente"
        Me.txtRemitente.Size = New System.Drawing.Size(264, 24)
        Me.txtRemitente.TabIndex = 4
        '
        'lblRemitente
        '
        Me.lblRemitente.AutoSize = True
        Me.lblRemitente.Location = New System.Drawing.Point(6, 81)
        Me.lblRemitente.Name = "lblRemitente"
        Me.lblRemitente.Size = New System.Drawing.Size(85, 17)
        Me.lblRemitente.TabIndex = 8
        Me.lblRemitente.Text = "Remitente:"
        '
        'txtContraseña
        '
        Me.txtContraseña.Location = New System.Drawing.Point(365, 46)
        Me.txtContraseña.Name = "txtContraseña"
        Me.txtContraseña.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtContraseña.Size = New System.Drawing.Size(100, 24)
        Me.txtContraseña.TabIndex = 3
        '
        'lblContraseña
        '
        Me.lblContraseña.AutoSize = True
        Me.lblContraseña.Location = New System.Drawing.Point(281, 54)
        Me.lblContraseña.Name = "lblContraseña"
        Me.lblContraseña.Size = New System.Drawing.Size(95, 17)
        Me.lblContraseña.TabIndex = 6
        Me.lblContraseña.Text = "Contraseña:"
        '
        'txtCorreo
        '
        Me.txtCorreo.Location = New System.Drawing.Point(82, 46)
        Me.txtCorreo.Name = "txtCorreo"
        Me.txtCorreo.Size = New System.Drawing.Size(193, 24)
        Me.txtCorreo.TabIndex = 2
        '
        'lblCorreo
        '
        Me.lblCorreo.AutoSize = True
        Me.lblCorreo.Location = New System.Drawing.Point(6, 54)
        Me.lblCorreo.Name = "lblCorreo"
        Me.lblCorreo.Size = New System.Drawing.Size(62, 17)
        Me.lblCorreo.TabIndex = 4
        Me.lblCorreo.Text = "Correo:"
        '
        'txtPuerto
        '
        Me.txtPuerto.Location = New System.Drawing.Point(407, 20)
        Me.txtPuerto.Name = "txtPuerto"
        Me.txtPuerto.Size = New System.Drawing.Size(58, 24)
        Me.txtPuerto.TabIndex = 1
        '
        'lblPuerto
        '
        Me.lblPuerto.AutoSize = True
        Me.lblPuerto.Location = New System.Drawing.Point(352, 28)
        Me.lblPuerto.Name = "lblPuerto"
        Me.lblPuerto.Size = New System.Drawing.Size(60, 17)
        Me.lblPuerto.TabIndex = 2
        Me.lblPuerto.Text = "Puerto:"
        '
        'txtServidor
        '
        Me.txtServidor.Location = New System.Drawing.Point(82, 19)
        Me.txtServidor.Name = "txtServidor"
        Me.txtServidor.Size = New System.Drawing.Size(264, 24)
        Me.txtServidor.TabIndex = 0
        '
        'lblServidor
        '
        Me.lblServidor.AutoSize = True
        Me.lblServidor.Location = New System.Drawing.Point(6, 27)
        Me.lblServidor.Name = "lblServidor"
        Me.lblServidor.Size = New System.Drawing.Size(73, 17)
        Me.lblServidor.TabIndex = 0
        Me.lblServidor.Text = "Servidor:"
        '
        'tbpGeneral
        '
        Me.tbpGeneral.Controls.Add(Me.tlsAdministrador)
        Me.tbpGeneral.Controls.Add(Me.lblMinutos)
        Me.tbpGeneral.Controls.Add(Me.nudDuracionToken)
        Me.tbpGeneral.Controls.Add(Me.lblDuracionToken)
        Me.tbpGeneral.Location = New System.Drawing.Point(4, 26)
        Me.tbpGeneral.Name = "tbpGeneral"
        Me.tbpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpGeneral.Size = New System.Drawing.Size(586, 408)
        Me.tbpGeneral.TabIndex = 5
        Me.tbpGeneral.Text = "General"
        Me.tbpGeneral.UseVisualStyleBackColor = True
        '
        'lblDuracionToken
        '
        Me.lblDuracionToken.AutoSize = True
        Me.lblDuracionToken.Location = New System.Drawing.Point(19, 61)
        Me.lblDuracionToken.Name = "lblDuracionToken"
        Me.lblDuracionToken.Size = New System.Drawing.Size(218, 17)
        Me.lblDuracionToken.TabIndex = 2
        Me.lblDuracionToken.Text = "Duración del token de sesión:"
        '
        'nudDuracionToken
        '
        Me.nudDuracionToken.Location = New System.Drawing.Point(243, 54)
        Me.nudDuracionToken.Name = "nudDuracionToken"
        Me.nudDuracionToken.Size = New System.Drawing.Size(71, 24)
        Me.nudDuracionToken.TabIndex = 3
        Me.nudDuracionToken.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMinutos
        '
        Me.lblMinutos.AutoSize = True
        Me.lblMinutos.Location = New System.Drawing.Point(329, 61)
        Me.lblMinutos.Name = "lblMinutos"
        Me.lblMinutos.Size = New System.Drawing.Size(65, 17)
        Me.lblMinutos.TabIndex = 4
        Me.lblMinutos.Text = "minutos"
        '
        'tlsAdministrador
        '
        Me.tlsAdministrador.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.tlsAdministrador.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tlsAdministrador.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbGuardar})
        Me.tlsAdministrador.Location = New System.Drawing.Point(3, 3)
        Me.tlsAdministrador.Name = "tlsAdministrador"
        Me.tlsAdministrador.Size = New System.Drawing.Size(580, 44)
        Me.tlsAdministrador.TabIndex = 9
        Me.tlsAdministrador.Text = "ToolStrip1"
        '
        'tsbGuardar
        '
        Me.tsbGuardar.Image = CType(resources.GetObject("tsbGuardar.Image"), System.Drawing.Image)
        Me.tsbGuardar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbGuardar.Name = "tsbGuardar"
        Me.tsbGuardar.Size = New System.Drawing.Size(69, 41)
        Me.tsbGuardar.Text = "Guardar"
        Me.tsbGuardar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'frmAdministradorPortalPedidosWeb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(602, 457)
        Me.Controls.Add(Me.tbcAdministradorPortalPedidosWeb)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdministradorPortalPedidosWeb"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Administrador del Webservice"
        Me.tbcAdministradorPortalPedidosWeb.ResumeLayout(False)
        Me.tbpUsuarios.ResumeLayout(False)
        Me.tbpUsuarios.PerformLayout()
        Me.tlsUsuarios.ResumeLayout(False)
        Me.tlsUsuarios.PerformLayout()
        CType(Me.grdUsuarios, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcEnvioCorreo.ResumeLayout(False)
        Me.tbcEnvioCorreo.PerformLayout()
        Me.tssCorreo.ResumeLayout(False)
        Me.tssCorreo.PerformLayout()
        Me.grbEnvioNotificacionUsuarionuevo.ResumeLayout(False)
        Me.grbEnvioNotificacionUsuarionuevo.PerformLayout()
        Me.grbEnvioCorreo.ResumeLayout(False)
        Me.grbEnvioCorreo.PerformLayout()
        Me.tbpGeneral.ResumeLayout(False)
        Me.tbpGeneral.PerformLayout()
        CType(Me.nudDuracionToken, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlsAdministrador.ResumeLayout(False)
        Me.tlsAdministrador.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tbcAdministradorPortalPedidosWeb As TabControl
    Friend WithEvents tbpUsuarios As TabPage
    Friend WithEvents tlsUsuarios As ToolStrip
    Friend WithEvents tsbNuevoUsuario As ToolStripButton
    Friend WithEvents tsbAbrirUsuario As ToolStripButton
    Friend WithEvents tsbEliminarUsuario As ToolStripButton
    Friend WithEvents grdUsuarios As DataGridView
    Friend WithEvents tbcEnvioCorreo As TabPage
    Friend WithEvents grbEnvioNotificacionUsuarionuevo As GroupBox
    Friend WithEvents rctNotificacionUsuarioNuevo As RichTextBox
    Friend WithEvents grbEnvioCorreo As GroupBox
    Friend WithEvents tssCorreo As ToolStrip
    Friend WithEvents tsbEditarCorreo As ToolStripButton
    Friend WithEvents tsbGuardarCorreo As ToolStripButton
    Friend WithEvents lblTexto As Label
    Friend WithEvents txtAsunto As TextBox
    Friend WithEvents lblAsunto As Label
    Friend WithEvents txtRemitente As TextBox
    Friend WithEvents lblRemitente As Label
    Friend WithEvents txtContraseña As TextBox
    Friend WithEvents lblContraseña As Label
    Friend WithEvents txtCorreo As TextBox
    Friend WithEvents lblCorreo As Label
    Friend WithEvents txtPuerto As TextBox
    Friend WithEvents lblPuerto As Label
    Friend WithEvents txtServidor As TextBox
    Friend WithEvents lblServidor As Label
    Friend WithEvents chkUsarSSL As CheckBox
    Friend WithEvents txtCorreosNotificar As TextBox
    Friend WithEvents lblCorreosNotificar As Label
    Friend WithEvents colUsuarioId As DataGridViewTextBoxColumn
    Friend WithEvents colNombreUsuario As DataGridViewTextBoxColumn
    Friend WithEvents colEstatus As DataGridViewTextBoxColumn
    Friend WithEvents tbpGeneral As TabPage
    Friend WithEvents lblMinutos As Label
    Friend WithEvents nudDuracionToken As NumericUpDown
    Friend WithEvents lblDuracionToken As Label
    Friend WithEvents tlsAdministrador As ToolStrip
    Friend WithEvents tsbGuardar As ToolStripButton
End Class
