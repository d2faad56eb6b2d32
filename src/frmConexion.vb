''' <summary>
''' The login window: it lists the saved connections and fills the company list from the .FDB files
''' in the chosen connection's data folder. Entrar loads that connection's settings into shared
''' values, sets the user and password, and opens the database through Conectar. The company choice
''' is saved before connecting, but the user is saved only after Conectar succeeds. Nueva and Editar
''' set the shared nueva_con flag before showing frmNuevaConexion, which reads it to decide whether
''' to add or update.
''' </summary>
Public Class frmConexion

    Private Sub frmConexion_Load(sender As Object, e As EventArgs) Handles Me.Load
        LlenarComboConexion()
        CargarUltimoUsuarioConexion()
    End Sub

    Private Sub cmbConexion_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbConexion.SelectedIndexChanged
        ' The companies are the *.FDB files of the chosen connection's data folder.
        Dim archivo As String = Dir(Leer_ini(Path_archivo_ini, APPLICATION, Me.cmbConexion.Text & "cr", "") & "\*.FDB")
        Me.cmbEmpresa.Items.Clear()
        ' Dir with a pattern starts the search, and Dir() with no argument returns the next match
        ' of that same search, until it returns an empty string.
        While archivo <> ""
            Me.cmbEmpresa.Items.Add(System.IO.Path.GetFileNameWithoutExtension(archivo))
            archivo = Dir()
        End While
        ' Runs after the list is refilled, so the saved company can be selected among the new
        ' items.
        CargarUltimaEmpresa()
    End Sub

    Private Sub tsbEntrar_Click(sender As Object, e As EventArgs) Handles tsbEntrar.Click
        GuardarUltimaEmpresa()
        ' Fills the shared server and folder values that Conectar reads.
        CargarDatosConexion(Me.cmbConexion.Text)
        USUARIO_CON = Me.txtUsuario.Text
        CONTRASEÑA_CON = Me.txtContraseña.Text
        Try
            Conectar()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            ' Leaves the login window shown and skips saving the user, so a failed login is not
            ' remembered.
            Return
        End Try
        GuardarUltimoUsuarioConexion()

        Me.Hide()
        frmAdministradorPortalPedidosWeb.Show()
    End Sub

    Private Sub tsbNuevaConexion_Click(sender As Object, e As EventArgs) Handles tsbNuevaConexion.Click
        nueva_con = True
        frmNuevaConexion.ShowDialog()
    End Sub

    Private Sub tsbEditarConexion_Click(sender As Object, e As EventArgs) Handles tsbEditarConexion.Click
        If Me.cmbConexion.Items.Count > 0 Then
            ' Tells the dialog to update the selected connection rather than add a new one.
            nueva_con = False
            LlenarFormNuevaConexion(Me.cmbConexion.Text)
            frmNuevaConexion.ShowDialog()
        End If
    End Sub

    Private Sub tsbEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEliminar.Click
        If Me.cmbConexion.Items.Count = 0 Then Return
        If MsgBox("¿Está seguro que desea eliminar esta conexión?", vbYesNo) = vbYes Then
            BorrarConexion(Me.cmbConexion.Text)

            Return
        End If
        MsgBox("No se eliminó la conexión.", MsgBoxStyle.Information)
    End Sub
End Class
