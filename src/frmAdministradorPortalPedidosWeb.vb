''' <summary>
''' Manages web-portal users and settings: on load it reads the token duration from the registry,
''' fills the user grid through modMSP, loads the mail settings and locks them. The new, open and
''' double-click actions set the shared nuevo_usuario flag and then show frmUsuario modally, so the
''' flag is already set when that dialog opens. Deleting a user passes the current row's
''' first-column value to EliminarUsuarioPortal and then drops that row from the grid. Mail settings
''' stay locked until Edit is pressed, and Save stores and relocks them.
''' </summary>
Public Class frmAdministradorPortalPedidosWeb

    Private Sub frmAdministradorPortalPedidosWeb_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' An empty registry value shows as 0. IIf evaluates both branches, so the registry is
        ' always read twice.
        nudDuracionToken.Value = IIf(modMSP.GetValorRegistry("SOL_DURACION_TOKEN") = "", 0, modMSP.GetValorRegistry("SOL_DURACION_TOKEN"))
        modMSP.LlenargrdUsuarios()
        CargarInfoCorreo()
        BloquearCorreo()
    End Sub

    Private Sub frmAdministradorPortalPedidosWeb_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        End
    End Sub

    Private Sub tsbNuevoUsuario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNuevoUsuario.Click
        ' The flag must be set before ShowDialog, because the dialog is opened with it already in
        ' place.
        nuevo_usuario = True
        frmUsuario.ShowDialog()

    End Sub

    Private Sub tsbAbrirUsuario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAbrirUsuario.Click
        If grdUsuarios.Rows.Count > 0 Then
            nuevo_usuario = False
            frmUsuario.ShowDialog()
        End If
    End Sub

    Private Sub tsbEditar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub tsbEliminarUsuario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEliminarUsuario.Click
        If grdUsuarios.Rows.Count > 0 Then
            If MsgBox("¿Está seguro que desea eliminar este usuario?", vbYesNo) = vbYes Then
                ' The first grid column holds the user ID. CLng fails if that cell is not numeric.
                Call EliminarUsuarioPortal(CLng(grdUsuarios.Item(0, grdUsuarios.CurrentRow.Index).Value))
                ' Only the local row is removed after the delete call, and the grid is not
                ' reloaded.
                grdUsuarios.Rows.RemoveAt(grdUsuarios.CurrentRow.Index)
            Else
                MsgBox("No se eliminó el usuario.", MsgBoxStyle.Information)
            End If
        End If

    End Sub

    Private Sub grdUsuarios_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdUsuarios.CellContentClick

    End Sub

    Private Sub grdUsuarios_DoubleClick(sender As Object, e As EventArgs) Handles grdUsuarios.DoubleClick
        If grdUsuarios.Rows.Count > 0 Then
            nuevo_usuario = False
            frmUsuario.ShowDialog()
        End If
    End Sub

    Private Sub grdUsuarioEmpresa_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    Private Sub tsbEditarCorreo_Click(sender As Object, e As EventArgs) Handles tsbEditarCorreo.Click
        DesbloquearCorreo()
    End Sub

    Private Sub tsbGuardarCorreo_Click(sender As Object, e As EventArgs) Handles tsbGuardarCorreo.Click
        ' Saving happens before relocking, so the entered values are stored first.
        GuardarInfoCorreo()
        BloquearCorreo()
    End Sub

    Private Sub tsbGuardar_Click(sender As Object, e As EventArgs) Handles tsbGuardar.Click
        ' The saved value is read back into the same control on the next load.
        Call GuardarValorRegistry("SOL_DURACION_TOKEN", nudDuracionToken.Value)
        MsgBox("Datos guardados correctamente", MsgBoxStyle.Information)
    End Sub
End Class
