Imports AdministracionWebservice.My.MyProject

Public Class ConexionTests
    Implements IDisposable

    ''' <summary>
    ''' Gives each test new windows, so frmConexion's Load reads the config.ini that the test
    ''' writes.
    ''' </summary>
    Public Sub New()
        Reiniciar()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Reiniciar()
    End Sub

    <Fact>
    Public Sub UnaConexionGuardadaEntraYMuestraLosUsuarios()
        EscribirConfig("Principal")
        ' A fixed id that the Finally block deletes, so the row does not outlast the test.
        Ejecutar("INSERT INTO SOL_USUARIOS_WS VALUES (9001, @p0, 'x', 101, 201, 301, 401, 501, 'A')", "prueba_login")
        Try
            Forms.frmConexion.Show()
            Assert.Equal("Principal", Forms.frmConexion.cmbConexion.Text)
            ' The company list comes from the *.FDB files in the data folder that EscribirConfig
            ' writes as Principalcr.
            Assert.Equal("EMPRESA", Forms.frmConexion.cmbEmpresa.Text)

            ' With a wrong password Conectar throws, and the server's error text shows in the one
            ' message box, answered OK.
            Responder(Sub() Entrar("otra"), Contestar(DialogResult.OK))
            Assert.Contains("user name and password", Mensajes.Single())
            Assert.True(Forms.frmConexion.Visible)

            Entrar(CONTRASEÑA)
            Assert.False(Forms.frmConexion.Visible)
            Assert.True(Forms.frmAdministradorPortalPedidosWeb.Visible)
            Dim fila = Forms.frmAdministradorPortalPedidosWeb.grdUsuarios.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells(1).Value = "prueba_login")
            ' RTrim makes padding in the status cell irrelevant; the stored 'A' is expected to
            ' show as Activo.
            Assert.Equal("Activo", RTrim(fila.Cells(2).Value))
            ' These keys are written only after a successful login.
            Assert.Equal("SYSDBA", modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, "usuariopred", ""))
            Assert.Equal("EMPRESA", modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, "empresa", ""))
        Finally
            Ejecutar("DELETE FROM SOL_USUARIOS_WS WHERE USUARIO_WS_ID = 9001")
        End Try
    End Sub

    Private Shared Function Conexiones() As String()
        Return Forms.frmConexion.cmbConexion.Items.Cast(Of Object).Select(Function(i) i.ToString).ToArray()
    End Function

    Private Shared Function Config() As String
        Return IO.File.ReadAllText(modMSP.Path_archivo_ini)
    End Function

    ''' <summary>Nueva in the login window, the fields filled and Guardar; then the message, if any.</summary>
    Private Shared Sub GuardarNueva(tipo As Integer, nombre As String, carpeta As String, ParamArray mensaje As Action(Of Form)())
        ' Answers the frmNuevaConexion dialog. If Guardar fails, its message box opens inside
        ' PerformClick and takes the next queued answer. The dialog then stays visible, so it is
        ' closed here rather than left to the 30-second cancel.
        Dim llenar As Action(Of Form) =
            Sub(ventana)
                Dim nueva = DirectCast(ventana, frmNuevaConexion)
                nueva.cmbTipoConexion.SelectedIndex = tipo
                nueva.txtNombre.Text = nombre
                nueva.txtCarpetaDatos.Text = carpeta
                nueva.tsbGuardar.PerformClick()
                If nueva.Visible Then nueva.Close()
            End Sub
        ' The queue order is the dialog first, then any message that its save opens.
        Responder(Sub() Forms.frmConexion.tsbNuevaConexion.PerformClick(), {llenar}.Concat(mensaje).ToArray())
    End Sub

    <Fact>
    Public Sub UnaConexionLocalNuevaSeListaYEntra()
        ' Without config.ini the login window lists no connections.
        IO.File.Delete(modMSP.Path_archivo_ini)
        Forms.frmConexion.Show()
        Assert.Empty(Conexiones())

        ' Index 0 of the connection type is expected to be Local, which stores LOCALHOST as the
        ' server without one being typed.
        GuardarNueva(0, "Nueva", CARPETA_DATOS)
        Assert.Equal({"Nueva"}, Conexiones())
        Assert.Equal("EMPRESA", Forms.frmConexion.cmbEmpresa.Text)
        modMSP.CargarDatosConexion("Nueva")
        Assert.Equal(CARPETA_DATOS, modMSP.CARPETA_CON)
        Assert.Equal("LOCALHOST", modMSP.SERVIDOR_CON)

        Entrar(CONTRASEÑA)
        Assert.True(Forms.frmAdministradorPortalPedidosWeb.Visible)
    End Sub

    <Fact>
    Public Sub UnaConexionNuevaSinDatosOYaListadaNoSeGuarda()
        EscribirConfig("Principal")
        ' The file text is kept, so the test can check that refused saves leave it unchanged.
        Dim antes = Config()
        Forms.frmConexion.Show()

        ' An empty data folder, then an empty name, then a name differing only in case each give
        ' one message and no save.
        GuardarNueva(0, "Otra", "", Contestar(DialogResult.OK))
        Assert.Equal("Indique los datos de la conexión antes de continuar.", Mensajes.Single())
        GuardarNueva(1, "", CARPETA_DATOS, Contestar(DialogResult.OK))
        Assert.Equal("Indique los datos de la conexión antes de continuar.", Mensajes.Single())
        GuardarNueva(0, "principal", CARPETA_DATOS, Contestar(DialogResult.OK))
        Assert.Equal("Ya existe una conexión con ese nombre.", Mensajes.Single())

        Assert.Equal(antes, Config())
        Assert.Equal({"Principal"}, Conexiones())
    End Sub

    <Fact>
    Public Sub EditarUnaConexionGuardaSuCarpeta()
        EscribirConfig("Principal")
        Forms.frmConexion.Show()

        ' Editing fills the dialog from the selected connection's stored type and folder.
        Responder(Sub() Forms.frmConexion.tsbEditarConexion.PerformClick(),
                  Sub(ventana)
                      Dim edicion = DirectCast(ventana, frmNuevaConexion)
                      Assert.Equal("Local", edicion.cmbTipoConexion.Text)
                      Assert.Equal(CARPETA_DATOS, edicion.txtCarpetaDatos.Text)
                      edicion.txtCarpetaDatos.Text = "/srv/datos"
                      edicion.tsbGuardar.PerformClick()
                  End Sub)
        ' No message box means the save succeeded.
        Assert.Empty(Mensajes)
        Assert.Equal("/srv/datos", modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, "Principalcr", ""))
        Assert.Equal({"Principal"}, Conexiones())
    End Sub

    <Fact>
    Public Sub EliminarUnaConexionDejaLasDemas()
        ' Deleting B, A and D removes items from the middle, the start and the end of the list.
        EscribirConfig("A", "B", "C", "D")
        Forms.frmConexion.Show()

        For Each borrar In {"B", "A", "D"}
            Forms.frmConexion.cmbConexion.SelectedItem = borrar
            Responder(Sub() Forms.frmConexion.tsbEliminar.PerformClick(), Contestar(DialogResult.Yes))
        Next
        Assert.Equal({"C"}, Conexiones())

        ' No is followed by an information box, answered OK, so the text of the second message is
        ' read with Last.
        Responder(Sub() Forms.frmConexion.tsbEliminar.PerformClick(), Contestar(DialogResult.No), Contestar(DialogResult.OK))
        Assert.Equal("No se eliminó la conexión.", Mensajes.Last())
        Assert.Equal({"C"}, Conexiones())
    End Sub
End Class
