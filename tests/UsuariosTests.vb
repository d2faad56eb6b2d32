Imports System.Reflection

Public Class UsuariosTests
    Implements IDisposable

    Public Sub New()
        Reiniciar()
        ' Clears every name these tests create, including the empty one, in case a failed run left
        ' rows behind.
        Ejecutar("DELETE FROM SOL_USUARIOS_WS WHERE NOMBRE IN ('prueba_ws', 'ocupado', 'nuevo', '')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Reiniciar()
        Ejecutar("DELETE FROM SOL_USUARIOS_WS WHERE NOMBRE IN ('prueba_ws', 'ocupado', 'nuevo', '')")
    End Sub

    Private Shared Function Usuario(columna As String) As Object
        ' ExecuteScalar gives Nothing when no row is named prueba_ws.
        Return Ejecutar("SELECT " & columna & " FROM SOL_USUARIOS_WS WHERE NOMBRE = 'prueba_ws'")
    End Function

    ''' <summary>What frmUsuario shows: name, password, confirmation, the five combos, status.</summary>
    Private Shared Function Mostrado(usuario As frmUsuario) As String()
        ' The order matches the expected arrays in the test below.
        Return {usuario.txtNombre.Text, usuario.txtContraseña.Text, usuario.txtConfirmacion.Text, usuario.cmbAlmacen.Text,
                usuario.cmbCaja.Text, usuario.cmbCajero.Text, usuario.cmbVendedor.Text, usuario.cmbFormaPago.Text, usuario.cmbEstatus.Text}
    End Function

    <Fact>
    Public Sub UnUsuarioNuevoSeListaSeAbreSeEditaYSeElimina()
        Dim admin = AbrirAdministrador()
        Responder(Sub() admin.tsbNuevoUsuario.PerformClick(),
                  Sub(ventana)
                      Dim nuevo = DirectCast(ventana, frmUsuario)
                      nuevo.txtNombre.Text = "prueba_ws"
                      nuevo.txtContraseña.Text = "Clave ñ1"
                      nuevo.txtConfirmacion.Text = "Clave ñ1"
                      nuevo.cmbAlmacen.SelectedIndex = 1
                      nuevo.cmbCajero.SelectedIndex = 1
                      ' Index 1 of the status combo is expected to be Inactivo, stored as 'I'.
                      nuevo.cmbEstatus.SelectedIndex = 1
                      nuevo.tsbGuardar.PerformClick()
                      nuevo.Close()
                  End Sub)
        ' No message box means the save passed validation.
        Assert.Empty(Mensajes)
        Dim id = CLng(Usuario("USUARIO_WS_ID"))
        ' The new user is expected to become the grid's current row.
        Assert.Equal(id, CLng(admin.grdUsuarios.CurrentRow.Cells(0).Value))
        Assert.Equal("Inactivo", RTrim(admin.grdUsuarios.CurrentRow.Cells(2).Value))
        ' Combos set to index 1 give 102 and 302, and the ones left as they were give 201, 401 and
        ' 501.
        Assert.Equal({102, 201, 302, 401, 501}, {"ALMACEN_ID", "CAJA_ID", "CAJERO_ID", "VENDEDOR_ID", "FORMA_PAGO_ID"}.Select(Function(c) CInt(Usuario(c))))
        Assert.Equal("I", Usuario("ESTATUS"))
        Dim guardada = CStr(Usuario("CONTRASENA"))
        Assert.DoesNotContain("Clave", guardada)
        ' The stored text is decrypted with accion 2 and must give back the typed password, ñ
        ' included, so the UTF-8 round trip is covered.
        Assert.Equal("Clave ñ1", EncryptString("<CLAVE_CIFRADO>", guardada, 2))

        Dim visto As String() = Nothing, bloqueado As Boolean
        Responder(Sub() admin.tsbAbrirUsuario.PerformClick(),
                  Sub(ventana)
                      Dim abierto = DirectCast(ventana, frmUsuario)
                      visto = Mostrado(abierto)
                      ' An opened user is read-only until Editar is clicked.
                      bloqueado = Not abierto.txtNombre.Enabled And Not abierto.cmbEstatus.Enabled And Not abierto.tsbGuardar.Enabled
                      abierto.tsbEditar.PerformClick()
                      abierto.cmbCaja.SelectedIndex = 1
                      ' Index 0 is expected to be Activo, the reverse of the new user's status.
                      abierto.cmbEstatus.SelectedIndex = 0
                      abierto.tsbGuardar.PerformClick()
                      abierto.Close()
                  End Sub)
        Assert.Equal({"prueba_ws", "Clave ñ1", "Clave ñ1", "Sucursal centro", "Caja 1", "Luis Pérez", "Carmen Ruiz", "Efectivo", "Inactivo"}, visto)
        Assert.True(bloqueado)
        ' Caja index 1 is stored as 202.
        Assert.Equal(202, CInt(Usuario("CAJA_ID")))
        Assert.Equal("Activo", RTrim(admin.grdUsuarios.CurrentRow.Cells(2).Value))

        ' A double click on the row opens the user too.
        Responder(Sub() GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(admin.grdUsuarios, {EventArgs.Empty}),
                  Sub(ventana)
                      ' A reopened window shows the edited caja and status that were read back
                      ' from the database.
                      visto = Mostrado(DirectCast(ventana, frmUsuario))
                      ventana.Close()
                  End Sub)
        Assert.Equal({"prueba_ws", "Clave ñ1", "Clave ñ1", "Sucursal centro", "Caja 2", "Luis Pérez", "Carmen Ruiz", "Efectivo", "Activo"}, visto)

        ' No leaves the user in place and is followed by an information box, answered OK.
        Responder(Sub() admin.tsbEliminarUsuario.PerformClick(), Contestar(DialogResult.No), Contestar(DialogResult.OK))
        Assert.Equal("No se eliminó el usuario.", Mensajes.Last())
        Assert.Equal(id, CLng(Usuario("USUARIO_WS_ID")))
        Responder(Sub() admin.tsbEliminarUsuario.PerformClick(), Contestar(DialogResult.Yes))
        ' Nothing from the query means the row is gone.
        Assert.Null(Usuario("USUARIO_WS_ID"))
        Assert.DoesNotContain(admin.grdUsuarios.Rows.Cast(Of DataGridViewRow), Function(r) CLng(r.Cells(0).Value) = id)
    End Sub

    <Fact>
    Public Sub ValidarUsuarioRechazaCadaFaltaYNoGuarda()
        Dim admin = AbrirAdministrador()
        ' This row makes the duplicate-name check fail; the test class's Dispose deletes it.
        Ejecutar("INSERT INTO SOL_USUARIOS_WS VALUES (9002, 'ocupado', 'x', 101, 201, 301, 401, 501, 'A')")
        ' Each case gives the name, password and confirmation, with the only message expected, in
        ' the order the checks run.
        Dim casos = {({"", "a", "a"}, "Indique un nombre de usuario antes de continuar."),
                     ({"ocupado", "a", "a"}, "Ya existe un usuario con ese nombre."),
                     ({"nuevo", "", "a"}, "Indique una contraseña antes de continuar."),
                     ({"nuevo", "a", ""}, "Indique la confirmación de la contraseña antes de continuar."),
                     ({"nuevo", "a", "b"}, "la confirmación no coincide con la contraseña.")}
        For Each caso In casos
            Responder(Sub() admin.tsbNuevoUsuario.PerformClick(),
                      Sub(ventana)
                          Dim nuevo = DirectCast(ventana, frmUsuario)
                          nuevo.txtNombre.Text = caso.Item1(0)
                          nuevo.txtContraseña.Text = caso.Item1(1)
                          nuevo.txtConfirmacion.Text = caso.Item1(2)
                          nuevo.tsbGuardar.PerformClick()
                          nuevo.Close()
                      End Sub,
                      Contestar(DialogResult.OK))
            Assert.Equal(caso.Item2, Mensajes.Single())
        Next
        ' A count of 1 means only the inserted 'ocupado' row exists, so no case saved a user.
        Assert.Equal(1, CInt(Ejecutar("SELECT COUNT(*) FROM SOL_USUARIOS_WS WHERE NOMBRE IN ('ocupado', 'nuevo', '')")))
    End Sub
End Class
