Imports AdministracionWebservice.My.MyProject

Public Class AjustesTests
    Implements IDisposable

    ''' <summary>
    ''' These REGISTRY entries may be changed by the tests, so each one is saved before a test and
    ''' written back after it.
    ''' </summary>
    Private Shared ReadOnly Claves As String() = {"SOL_DURACION_TOKEN", "SOL_SERVIDOR", "SOL_PUERTO", "SOL_CUENTA_CORREO", "SOL_PWD",
                                                  "SOL_REMITENTE", "SOL_USAR_SSL", "SOL_ASUNTO", "SOL_CORREOS_NOTIFICAR", "SOL_TEXTO_NOTIFICACION"}
    Private ReadOnly antes As New Dictionary(Of String, Object())

    Public Sub New()
        ' Drops windows left by an earlier test, so that each test builds new ones.
        Reiniciar()
        For Each clave In Claves
            ' Both value columns are kept for each name; a missing entry reads as Nothing, and the
            ' later UPDATE then matches no row.
            antes(clave) = {Ejecutar("SELECT VALOR FROM REGISTRY WHERE NOMBRE = @p0", clave), Ejecutar("SELECT VALOR_MEMO FROM REGISTRY WHERE NOMBRE = @p0", clave)}
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The windows go first, so the next test starts from new windows and reads the restored
        ' values.
        Reiniciar()
        For Each clave In Claves
            Ejecutar("UPDATE REGISTRY SET VALOR = @p0, VALOR_MEMO = @p1 WHERE NOMBRE = @p2", antes(clave)(0), antes(clave)(1), clave)
        Next
    End Sub

    ''' <summary>The administrator window of a new start, on the connection already open.</summary>
    Private Shared Function CargarDeNuevo() As frmAdministradorPortalPedidosWeb
        ' Disposing the default instance makes the next use build a new window whose Load reads
        ' the settings again, while the module's connections stay open.
        Reiniciar()
        Forms.frmAdministradorPortalPedidosWeb.Show()
        Return Forms.frmAdministradorPortalPedidosWeb
    End Function

    <Fact>
    Public Sub LaDuracionDelTokenSeGuardaYSeMuestraAlCargar()
        ' An empty stored duration is expected to show as 0.
        Ejecutar("UPDATE REGISTRY SET VALOR = '' WHERE NOMBRE = 'SOL_DURACION_TOKEN'")
        Dim admin = AbrirAdministrador()
        Assert.Equal(0D, admin.nudDuracionToken.Value)

        admin.nudDuracionToken.Value = 45
        ' Saving opens exactly one message box, which is answered OK; its text is checked on the
        ' next line.
        Responder(Sub() admin.tsbGuardar.PerformClick(), Contestar(DialogResult.OK))
        Assert.Equal("Datos guardados correctamente", Mensajes.Single())
        Assert.Equal(45D, CargarDeNuevo().nudDuracionToken.Value)
    End Sub

    <Fact>
    Public Sub ElCorreoSeMuestraBloqueadoSeEditaYSeGuarda()
        Ejecutar("UPDATE REGISTRY SET VALOR = 'smtp.anterior' WHERE NOMBRE = 'SOL_SERVIDOR'")
        Dim admin = AbrirAdministrador()
        Assert.Equal("smtp.anterior", admin.txtServidor.Text)
        ' The Or is False only when all three controls are disabled.
        Assert.False(admin.txtServidor.Enabled Or admin.rctNotificacionUsuarioNuevo.Enabled Or admin.tsbGuardarCorreo.Enabled)

        admin.tsbEditarCorreo.PerformClick()
        Assert.True(admin.txtServidor.Enabled And admin.rctNotificacionUsuarioNuevo.Enabled And admin.tsbGuardarCorreo.Enabled)
        Dim valores = {"smtp.empresa.mx", "587", "pedidos@empresa.mx", "secreto", "Pedidos Web", "Usuario nuevo", "a@empresa.mx; b@empresa.mx", "Se registró un usuario."}
        ' A function, so the same field list can be read from the window that CargarDeNuevo builds
        ' later; the cast lets the rich text box share the array with the text boxes.
        Dim campos = Function(ventana As frmAdministradorPortalPedidosWeb) {ventana.txtServidor, ventana.txtPuerto, ventana.txtCorreo, ventana.txtContraseña,
                                                                          ventana.txtRemitente, ventana.txtAsunto, ventana.txtCorreosNotificar, DirectCast(ventana.rctNotificacionUsuarioNuevo, Control)}
        For i = 0 To valores.Length - 1
            campos(admin)(i).Text = valores(i)
        Next
        admin.chkUsarSSL.Checked = True
        ' Called without Responder, since this save is expected to open no message box.
        admin.tsbGuardarCorreo.PerformClick()
        Assert.False(admin.txtServidor.Enabled Or admin.tsbGuardarCorreo.Enabled)
        ' The SSL check box is stored as "S" or "N".
        Assert.Equal("S", Ejecutar("SELECT VALOR FROM REGISTRY WHERE NOMBRE = 'SOL_USAR_SSL'"))

        admin = CargarDeNuevo()
        Assert.Equal(valores, campos(admin).Select(Function(c) c.Text))
        Assert.True(admin.chkUsarSSL.Checked)

        ' Saving locks the fields again, so Editar is needed before the check box can change.
        admin.tsbEditarCorreo.PerformClick()
        admin.chkUsarSSL.Checked = False
        admin.tsbGuardarCorreo.PerformClick()
        Assert.Equal("N", Ejecutar("SELECT VALOR FROM REGISTRY WHERE NOMBRE = 'SOL_USAR_SSL'"))
        Assert.False(CargarDeNuevo().chkUsarSSL.Checked)
    End Sub
End Class
