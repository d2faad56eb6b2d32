Imports FirebirdSql.Data.FirebirdClient

Module modConexion

    ''' <summary>
    ''' Both connections open the company database chosen at login; this program names no other
    ''' database, so fbCap reaches the same one as fbCon.
    ''' </summary>
    Public fbCon As New FbConnection
    Public fbCap As New FbConnection

    ''' <summary>
    ''' Opens fbCon and fbCap on SERVIDOR_CON and the database CARPETA_CON\EMPRESA_CON.FDB with
    ''' USUARIO_CON and CONTRASEÑA_CON, as filled by CargarDatosConexion and the login window. A
    ''' refused connection throws the server's FbException.
    ''' </summary>
    Public Sub Conectar()
        Dim cadena As New FbConnectionStringBuilder
        cadena.DataSource = SERVIDOR_CON
        cadena.Database = System.IO.Path.Combine(CARPETA_CON, EMPRESA_CON & ".FDB")
        cadena.UserID = USUARIO_CON
        cadena.Password = CONTRASEÑA_CON
        cadena.Charset = "UTF8"

        fbCon.Close()
        fbCap.Close()
        fbCon.ConnectionString = cadena.ToString
        fbCap.ConnectionString = cadena.ToString
        fbCon.Open()
        fbCap.Open()
    End Sub

End Module
