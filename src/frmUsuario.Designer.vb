<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUsuario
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUsuario))
        Me.tbcUsuarioEmpresa = New System.Windows.Forms.TabControl()
        Me.tbpGeneral = New System.Windows.Forms.TabPage()
        Me.lblFormaPago = New System.Windows.Forms.Label()
        Me.cmbFormaPago = New System.Windows.Forms.ComboBox()
        Me.lblVendedor = New System.Windows.Forms.Label()
        Me.cmbVendedor = New System.Windows.Forms.ComboBox()
        Me.lblCajero = New System.Windows.Forms.Label()
        Me.cmbCajero = New System.Windows.Forms.ComboBox()
        Me.lblCaja = New System.Windows.Forms.Label()
        Me.cmbCaja = New System.Windows.Forms.ComboBox()
        Me.cmbAlmacen = New System.Windows.Forms.ComboBox()
        Me.lblAlmacen = New System.Windows.Forms.Label()
        Me.cmbEstatus = New System.Windows.Forms.ComboBox()
        Me.lblEstatus = New System.Windows.Forms.Label()
        Me.txtConfirmacion = New System.Windows.Forms.TextBox()
        Me.lblConfirmacion = New System.Windows.Forms.Label()
        Me.txtContraseña = New System.Windows.Forms.TextBox()
        Me.lblContraseña = New System.Windows.Forms.Label()
        Me.txtNombre = New System.Windows.Forms.TextBox()
        Me.lblNombre = New System.Windows.Forms.Label()
        Me.txtUsuarioId = New System.Windows.Forms.TextBox()
        Me.cmsConexionEmpresas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAbrirEmpresa = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlsUsuario = New System.Windows.Forms.ToolStrip()
        Me.tsbEditar = New System.Windows.Forms.ToolStripButton()
        Me.tsbGuardar = New System.Windows.Forms.ToolStripButton()
        Me.tbcUsuarioEmpresa.SuspendLayout()
        Me.tbpGeneral.SuspendLayout()
        Me.cmsConexionEmpresas.SuspendLayout()
        Me.tlsUsuario.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbcUsuarioEmpresa
        '
        Me.tbcUsuarioEmpresa.Controls.Add(Me.tbpGeneral)
        Me.tbcUsuarioEmpresa.Location = New System.Drawing.Point(12, 39)
        Me.tbcUsuarioEmpresa.Name = "tbcUsuarioEmpresa"
        Me.tbcUsuarioEmpresa.SelectedIndex = 0
        Me.tbcUsuarioEmpresa.Size = New System.Drawing.Size(389, 361)
        Me.tbcUsuarioEmpresa.TabIndex = 0
        '
        'tbpGeneral
        '
        Me.tbpGeneral.Controls.Add(Me.lblFormaPago)
        Me.tbpGeneral.Controls.Add(Me.cmbFormaPago)
        Me.tbpGeneral.Controls.Add(Me.lblVendedor)
        Me.tbpGeneral.Controls.Add(Me.cmbVendedor)
        Me.tbpGeneral.Controls.Add(Me.lblCajero)
        Me.tbpGeneral.Controls.Add(Me.cmbCajero)
        Me.tbpGeneral.Controls.Add(Me.lblCaja)
        Me.tbpGeneral.Controls.Add(Me.cmbCaja)
        Me.tbpGeneral.Controls.Add(Me.cmbAlmacen)
        Me.tbpGeneral.Controls.Add(Me.lblAlmacen)
        Me.tbpGeneral.Controls.Add(Me.cmbEstatus)
        Me.tbpGeneral.Controls.Add(Me.lblEstatus)
        Me.tbpGeneral.Controls.Add(Me.txtConfirmacion)
        Me.tbpGeneral.Controls.Add(Me.lblConfirmacion)
        Me.tbpGeneral.Controls.Add(Me.txtContraseña)
        Me.tbpGeneral.Controls.Add(Me.lblContraseña)
        Me.tbpGeneral.Controls.Add(Me.txtNombre)
        Me.tbpGeneral.Controls.Add(Me.lblNombre)
        Me.tbpGeneral.Location = New System.Drawing.Point(4, 26)
        Me.tbpGeneral.Name = "tbpGeneral"
        Me.tbpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpGeneral.Size = New System.Drawing.Size(381, 331)
        Me.tbpGeneral.TabIndex = 0
        Me.tbpGeneral.Text = "General"
        Me.tbpGeneral.UseVisualStyleBackColor = True
        '
        'lblFormaPago
        '
        Me.lblFormaPago.AutoSize = True
        Me.lblFormaPago.Location = New System.Drawing.Point(7, 256)
        Me.lblFormaPago.Name = "lblFormaPago"
        Me.lblFormaPago.Size = New System.Drawing.Size(120, 17)
        Me.lblFormaPago.TabIndex = 14
        Me.lblFormaPago.Text = "Forma de pago:"
        '
        'cmbFormaPago
        '
        Me.cmbFormaPago.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormaPago.FormattingEnabled = True
        Me.cmbFormaPago.Location = New System.Drawing.Point(136, 248)
        Me.cmbFormaPago.Name = "cmbFormaPago"
        Me.cmbFormaPago.Size = New System.Drawing.Size(222, 25)
        Me.cmbFormaPago.TabIndex = 7
        '
        'lblVendedor
        '
        Me.lblVendedor.AutoSize = True
        Me.lblVendedor.Location = New System.Drawing.Point(6, 219)
        Me.lblVendedor.Name = "lblVendedor"
        Me.lblVendedor.Size = New System.Drawing.Size(81, 17)
        Me.lblVendedor.TabIndex = 12
        Me.lblVendedor.Text = "Vendedor:"
        '
        'cmbVendedor
        '
        Me.cmbVendedor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVendedor.FormattingEnabled = True
        Me.cmbVendedor.Location = New System.Drawing.Point(136, 211)
        Me.cmbVendedor.Name = "cmbVendedor"
        Me.cmbVendedor.Size = New System.Drawing.Size(222, 25)
        Me.cmbVendedor.TabIndex = 6
        '
        'lblCajero
        '
        Me.lblCajero.AutoSize = True
        Me.lblCajero.Location = New System.Drawing.Point(6, 185)
        Me.lblCajero.Name = "lblCajero"
        Me.lblCajero.Size = New System.Drawing.Size(60, 17)
        Me.lblCajero.TabIndex = 10
        Me.lblCajero.Text = "Cajero:"
        '
        'cmbCajero
        '
        Me.cmbCajero.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCajero.FormattingEnabled = True
        Me.cmbCajero.Location = New System.Drawing.Point(136, 177)
        Me.cmbCajero.Name = "cmbCajero"
        Me.cmbCajero.Size = New System.Drawing.Size(222, 25)
        Me.cmbCajero.TabIndex = 5
        '
        'lblCaja
        '
        Me.lblCaja.AutoSize = True
        Me.lblCaja.Location = New System.Drawing.Point(6, 149)
        Me.lblCaja.Name = "lblCaja"
        Me.lblCaja.Size = New System.Drawing.Size(45, 17)
        Me.lblCaja.TabIndex = 8
        Me.lblCaja.Text = "Caja:"
        '
        'cmbCaja
        '
        Me.cmbCaja.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCaja.FormattingEnabled = True
        Me.cmbCaja.Location = New System.Drawing.Point(136, 141)
        Me.cmbCaja.Name = "cmbCaja"
        Me.cmbCaja.Size = New System.Drawing.Size(222, 25)
        Me.cmbCaja.TabIndex = 4
        '
        'cmbAlmacen
        '
        Me.cmbAlmacen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAlmacen.FormattingEnabled = True
        Me.cmbAlmacen.Location = New System.Drawing.Point(136, 106)
        Me.cmbAlmacen.Name = "cmbAlmacen"
        Me.cmbAlmacen.Size = New System.Drawing.Size(222, 25)
        Me.cmbAlmacen.TabIndex = 3
        '
        'lblAlmacen
        '
        Me.lblAlmacen.AutoSize = True
        Me.lblAlmacen.Location = New System.Drawing.Point(6, 114)
        Me.lblAlmacen.Name = "lblAlmacen"
        Me.lblAlmacen.Size = New System.Drawing.Size(72, 17)
        Me.lblAlmacen.TabIndex = 5
        Me.lblAlmacen.Text = "Almacén:"
        '
        'cmbEstatus
        '
        Me.cmbEstatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEstatus.FormattingEnabled = True
        Me.cmbEstatus.Location = New System.Drawing.Point(162, 290)
        Me.cmbEstatus.Name = "cmbEstatus"
        Me.cmbEstatus.Size = New System.Drawing.Size(154, 25)
        Me.cmbEstatus.TabIndex = 8
        '
        'lblEstatus
        '
        Me.lblEstatus.AutoSize = True
        Me.lblEstatus.Location = New System.Drawing.Point(6, 299)
        Me.lblEstatus.Name = "lblEstatus"
        Me.lblEstatus.Size = New System.Drawing.Size(150, 17)
        Me.lblEstatus.TabIndex = 1
        Me.lblEstatus.Text = "Estatus del usuario:"
        '
        'txtConfirmacion
        '
        Me.txtConfirmacion.Location = New System.Drawing.Point(136, 72)
        Me.txtConfirmacion.MaxLength = 15
        Me.txtConfirmacion.Name = "txtConfirmacion"
        Me.txtConfirmacion.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtConfirmacion.Size = New System.Drawing.Size(222, 24)
        Me.txtConfirmacion.TabIndex = 2
        '
        'lblConfirmacion
        '
        Me.lblConfirmacion.AutoSize = True
        Me.lblConfirmacion.Location = New System.Drawing.Point(6, 80)
        Me.lblConfirmacion.Name = "lblConfirmacion"
        Me.lblConfirmacion.Size = New System.Drawing.Size(105, 17)
        Me.lblConfirmacion.TabIndex = 4
        Me.lblConfirmacion.Text = "Confirmación:"
        '
        'txtContraseña
        '
        Me.txtContraseña.Location = New System.Drawing.Point(136, 42)
        Me.txtContraseña.MaxLength = 15
        Me.txtContraseña.Name = "txtContraseña"
        Me.txtContraseña.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtContraseña.Size = New System.Drawing.Size(222, 24)
        Me.txtContraseña.TabIndex = 1
        '
        'lblContraseña
        '
        Me.lblContraseña.AutoSize = True
        Me.lblContraseña.Location = New System.Drawing.Point(6, 50)
        Me.lblContraseña.Name = "lblContraseña"
        Me.lblContraseña.Size = New System.Drawing.Size(95, 17)
        Me.lblContraseña.TabIndex = 2
        Me.lblContraseña.Text = "Contraseña:"
        '
        'txtNombre
        '
        Me.txtNombre.Location = New System.Drawing.Point(136, 13)
        Me.txtNombre.MaxLength = 20
        Me.txtNombre.Name = "txtNombre"
        Me.txtNombre.Size = New System.Drawing.Size(222, 24)
        Me.txtNombre.TabIndex = 0
        '
        'lblNombre
        '
        Me.lblNombre.AutoSize = True
        Me.lblNombre.Location = New System.Drawing.Point(6, 20)
        Me.lblNombre.Name = "lblNombre"
        Me.lblNombre.Size = New System.Drawing.Size(69, 17)
        Me.lblNombre.TabIndex = 0
        Me.lblNombre.Text = "Nombre:"
        '
        'txtUsuarioId
        '
        Me.txtUsuarioId.Location = New System.Drawing.Point(251, 9)
        Me.txtUsuarioId.Name = "txtUsuarioId"
        Me.txtUsuarioId.Size = New System.Drawing.Size(100, 24)
        Me.txtUsuarioId.TabIndex = 8
        Me.txtUsuarioId.Visible = False
        '
        'cmsConexionEmpresas
        '
        Me.cmsConexionEmpresas.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsConexionEmpresas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbrirEmpresa})
        Me.cmsConexionEmpresas.Name = "cmsAbrirEmpresa"
        Me.cmsConexionEmpresas.Size = New System.Drawing.Size(173, 28)
        '
        'mnuAbrirEmpresa
        '
        Me.mnuAbrirEmpresa.Name = "mnuAbrirEmpresa"
        Me.mnuAbrirEmpresa.Size = New System.Drawing.Size(172, 24)
        Me.mnuAbrirEmpresa.Text = "Abrir empresa"
        '
        'tlsUsuario
        '
        Me.tlsUsuario.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.tlsUsuario.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tlsUsuario.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbEditar, Me.tsbGuardar})
        Me.tlsUsuario.Location = New System.Drawing.Point(0, 0)
        Me.tlsUsuario.Name = "tlsUsuario"
        Me.tlsUsuario.Size = New System.Drawing.Size(408, 44)
        Me.tlsUsuario.TabIndex = 8
        Me.tlsUsuario.Text = "ToolStrip1"
        '
        'tsbEditar
        '
        Me.tsbEditar.Image = CType(resources.GetObject("tsbEditar.Image"), System.Drawing.Image)
        Me.tsbEditar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEditar.Name = "tsbEditar"
        Me.tsbEditar.Size = New System.Drawing.Size(53, 41)
        Me.tsbEditar.Text = "Editar"
        Me.tsbEditar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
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
        'frmUsuario
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(408, 409)
        Me.Controls.Add(Me.txtUsuarioId)
        Me.Controls.Add(Me.tlsUsuario)
        Me.Controls.Add(Me.tbcUsuarioEmpresa)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUsuario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Usuario"
        Me.tbcUsuarioEmpresa.ResumeLayout(False)
        Me.tbpGeneral.ResumeLayout(False)
        Me.tbpGeneral.PerformLayout()
        Me.cmsConexionEmpresas.ResumeLayout(False)
        Me.tlsUsuario.ResumeLayout(False)
        Me.tlsUsuario.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tbcUsuarioEmpresa As TabControl
    Friend WithEvents tbpGeneral As TabPage
    Friend WithEvents txtConfirmacion As TextBox
    Friend WithEvents lblConfirmacion As Label
    Friend WithEvents txtContraseña As TextBox
    Friend WithEvents lblContraseña As Label
    Friend WithEvents txtNombre As TextBox
    Friend WithEvents lblNombre As Label
    Friend WithEvents txtUsuarioId As TextBox
    Friend WithEvents cmbEstatus As ComboBox
    Friend WithEvents lblEstatus As Label
    Friend WithEvents tlsUsuario As ToolStrip
    Friend WithEvents tsbEditar As ToolStripButton
    Friend WithEvents tsbGuardar As ToolStripButton
    Friend WithEvents cmsConexionEmpresas As ContextMenuStrip
    Friend WithEvents mnuAbrirEmpresa As ToolStripMenuItem
    Friend WithEvents lblFormaPago As Label
    Friend WithEvents cmbFormaPago As ComboBox
    Friend WithEvents lblVendedor As Label
    Friend WithEvents cmbVendedor As ComboBox
    Friend WithEvents lblCajero As Label
    Friend WithEvents cmbCajero As ComboBox
    Friend WithEvents lblCaja As Label
    Friend WithEvents cmbCaja As ComboBox
    Friend WithEvents cmbAlmacen As ComboBox
    Friend WithEvents lblAlmacen As Label
End Class
