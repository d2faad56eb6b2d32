''' <summary>
''' Edit form for one user record: on load it fills the status and lookup combos, then either
''' generates a new ID or loads the user selected in the administrator grid. The shared
''' nuevo_usuario flag decides at save time whether GuardarUsuario or ActualizarUsuario runs, and
''' DesbloquearUsuario toggles editing around both paths.
''' </summary>
Public Class frmUsuario
    Private Sub frmUsuario_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim usuario_id As Long
        Dim info_usuario(9) As String

        ' Items pair display text with a one-letter code; load selects by code while save maps by
        ' display text, so both must stay in step.
        Me.cmbEstatus.Items.Add(New ItemDataS("Activo", "A"))
        Me.cmbEstatus.Items.Add(New ItemDataS("Inactivo", "I"))
        Me.cmbEstatus.SelectedIndex = 0

        ' Combos are filled before an existing user is loaded so SeleccionarCmbByValor has items
        ' to match.
        LlenarCmb(Me.cmbCaja, "SELECT NOMBRE, CAJA_ID FROM CAJAS ORDER BY 1")
        LlenarCmb(Me.cmbCajero, "SELECT NOMBRE, CAJERO_ID FROM CAJEROS ORDER BY 1")
        LlenarCmb(Me.cmbAlmacen, "SELECT NOMBRE, ALMACEN_ID FROM ALMACENES ORDER BY 1")
        LlenarCmb(Me.cmbVendedor, "SELECT NOMBRE, VENDEDOR_ID FROM VENDEDORES ORDER BY 1")
        LlenarCmb(Me.cmbFormaPago, "SELECT NOMBRE, FORMA_COBRO_ID FROM FORMAS_COBRO ORDER BY 1")

        If nuevo_usuario Then
            DesbloquearUsuario(True)
            Me.txtNombre.Enabled = True
            ' The generated ID is read back from this box at save, so it must stay a valid Long.
            Me.txtUsuarioId.Text = CStr(GenDoctoID())
        Else
            ' Reads column 0 of the administrator grid's current row, so that grid needs a current
            ' row when an existing user is opened.
            usuario_id = CLng(frmAdministradorPortalPedidosWeb.grdUsuarios.Item(0, frmAdministradorPortalPedidosWeb.grdUsuarios.CurrentRow.Index).Value)

            info_usuario = GetInfoUsuarioCap(usuario_id)

            Me.txtUsuarioId.Text = info_usuario(0)
            Me.txtNombre.Text = info_usuario(1)
            ' The stored value passes through EncryptString with mode 2 here and mode 1 at save;
            ' both boxes start equal.
            Me.txtContraseña.Text = EncryptString("<CLAVE_CIFRADO>", info_usuario(2), 2)
            Me.txtConfirmacion.Text = EncryptString("<CLAVE_CIFRADO>", info_usuario(2), 2)

            SeleccionarCmbByValor(Me.cmbAlmacen, info_usuario(3))
            ' Indices 4 to 8 are trimmed before matching; index 3 is matched as returned.
            SeleccionarCmbByValor(Me.cmbCaja, Trim(info_usuario(4)))
            SeleccionarCmbByValor(Me.cmbCajero, Trim(info_usuario(5)))
            SeleccionarCmbByValor(Me.cmbVendedor, Trim(info_usuario(6)))
            SeleccionarCmbByValor(Me.cmbFormaPago, Trim(info_usuario(7)))
            SeleccionarCmbByValor(Me.cmbEstatus, Trim(info_usuario(8)))

            DesbloquearUsuario(False)
        End If
    End Sub

    Private Sub cmbAgente_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub tsbEditar_Click(sender As Object, e As EventArgs) Handles tsbEditar.Click
        nuevo_usuario = False

        DesbloquearUsuario(True)
    End Sub

    Private Sub tsbGuardar_Click(sender As Object, e As EventArgs) Handles tsbGuardar.Click
        If ValidarUsuario() Then
            Dim estatus As String
            ' Any text other than "Activo" maps to "I".
            If Me.cmbEstatus.Text = "Activo" Then
                estatus = "A"
            Else
                estatus = "I"
            End If
            If nuevo_usuario Then
                ' Each lookup combo needs a selected item, since its id is read late-bound and
                ' converted with CLng.
                GuardarUsuario(CLng(Me.txtUsuarioId.Text), Me.txtNombre.Text, EncryptString("<CLAVE_CIFRADO>", Me.txtConfirmacion.Text, 1), CLng(Me.cmbAlmacen.SelectedItem.id), CLng(Me.cmbCaja.SelectedItem.id), CLng(Me.cmbCajero.SelectedItem.id), CLng(Me.cmbVendedor.SelectedItem.id), CLng(Me.cmbFormaPago.SelectedItem.id), estatus)
            Else
                ActualizarUsuario(CLng(Me.txtUsuarioId.Text), Me.txtNombre.Text, EncryptString("<CLAVE_CIFRADO>", Me.txtConfirmacion.Text, 1), CLng(Me.cmbAlmacen.SelectedItem.id), CLng(Me.cmbCaja.SelectedItem.id), CLng(Me.cmbCajero.SelectedItem.id), CLng(Me.cmbVendedor.SelectedItem.id), CLng(Me.cmbFormaPago.SelectedItem.id), estatus)
            End If

            ' The grid is reloaded and the saved row reselected by its ID in column 0.
            LlenargrdUsuarios()

            SeleccionarValorBuscado(frmAdministradorPortalPedidosWeb.grdUsuarios, 0, Me.txtUsuarioId.Text, False)

            DesbloquearUsuario(False)
        End If

    End Sub

    Private Sub frmUsuario_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        MyBase.Dispose()
    End Sub
End Class
