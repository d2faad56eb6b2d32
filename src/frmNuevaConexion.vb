''' <summary>
''' A dialog that adds or updates a saved connection, depending on the shared nueva_con flag. A
''' successful save refreshes the login window's connection list and closes the dialog. Otherwise a
''' message is shown and the dialog stays open.
''' </summary>
Public Class frmNuevaConexion

    Private Sub tsbGuardar_Click(sender As Object, e As EventArgs) Handles tsbGuardar.Click
        Dim guardada As Boolean
        If nueva_con Then
            ' Duplicates are checked only for new connections with a name; the tests expect a name
            ' that differs only in case to count as taken.
            If Me.txtNombre.Text <> "" AndAlso ExisteConexion(Me.txtNombre.Text) Then
                MsgBox("Ya existe una conexión con ese nombre.", MsgBoxStyle.Information)
                Me.txtNombre.Select()
                Return
            End If
            guardada = GuardarConexionNueva(Me.cmbTipoConexion.Text, Me.txtNombre.Text, Me.txtServidor.Text, Me.txtCarpetaDatos.Text)
        Else
            guardada = GuardarConexionExistente(Me.cmbTipoConexion.Text, Me.txtNombre.Text, Me.txtServidor.Text, Me.txtCarpetaDatos.Text)
        End If

        If guardada Then
            LlenarComboConexion()
            Me.Close()
        Else
            MsgBox("Indique los datos de la conexión antes de continuar.", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub frmNuevaConexion_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        MyBase.Dispose()
    End Sub
End Class
