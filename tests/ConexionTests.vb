Imports AdministracionWebservice.My.MyProject

Public Class ConexionTests
    Implements IDisposable

    Public Sub New()
        Reiniciar()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Reiniciar()
    End Sub

    <Fact>
    Public Sub UnaConexionGuardadaEntraYMuestraLosUsuarios()
        EscribirConfig("Principal")
        Ejecutar("INSERT INTO SOL_USUARIOS_WS VALUES (9001, @p0, 'x', 101, 201, 301, 401, 501, 'A')", "prueba_login")
        Try
            Forms.frmConexion.Show()
            Assert.Equal("Principal", Forms.frmConexion.cmbConexion.Text)
            Assert.Equal("EMPRESA", Forms.frmConexion.cmbEmpresa.Text)

            Responder(Sub() Entrar("otra"), Contestar(DialogResult.OK))
            Assert.Contains("user name and password", Mensajes.Single())
            Assert.True(Forms.frmConexion.Visible)

            Entrar(CONTRASEÑA)
            Assert.False(Forms.frmConexion.Visible)
            Assert.True(Forms.frmAdministradorPortalPedidosWeb.Visible)
            Dim fila = Forms.frmAdministradorPortalPedidosWeb.grdUsuarios.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells(1).Value = "prueba_login")
            Assert.Equal("Activo", RTrim(fila.Cells(2).Value))
            Assert.Equal("SYSDBA", modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APpLICATION, "usuariopred", ""))
            Assert.Equal("EMPRESA", modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APpLICATION, "empresa", ""))
        Finally
            Ejecutar("DELETE FROM SOL_USUARIOS_WS WHERE USUARIO_WS_ID = 9001")
        End Try
    End Sub
End Class
