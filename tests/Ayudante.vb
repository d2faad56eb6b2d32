Imports System.Reflection
Imports AdministracionWebservice.My.MyProject

' The windows share default instances and config.ini: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the answers to the program's modal windows, config.ini, and a
''' connection of their own to the company database that setup.sh creates.
''' </summary>
Module Ayudante
    Public Const CARPETA_DATOS As String = "/var/lib/firebird/3.0/data"
    Public Const CONTRASEÑA As String = "masterkey"

    ''' <summary>The texts of the message boxes that opened during the last Responder.</summary>
    Public Mensajes As New List(Of String)

    ''' <summary>
    ''' Runs accion; each modal window that it opens goes, in order, to the next answer. A window
    ''' left without an answer is cancelled, and so is every window still open after 30 seconds,
    ''' so that a test fails instead of hanging.
    ''' </summary>
    Public Sub Responder(accion As Action, ParamArray respuestas As Action(Of Form)())
        Dim pendientes As New Queue(Of Action(Of Form))(respuestas)
        Dim atendidas As New HashSet(Of Form)
        Dim limite = Now.AddSeconds(30)
        Dim fallo As Exception = Nothing
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick,
            Sub()
                For Each ventana As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form).ToList()
                    If Not (ventana.Modal AndAlso ventana.Visible AndAlso ventana.IsHandleCreated) Then Continue For
                    If Now > limite Then
                        ventana.DialogResult = DialogResult.Cancel
                    ElseIf atendidas.Add(ventana) Then
                        Dim texto = ventana.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        If texto IsNot Nothing Then Mensajes.Add(CStr(texto.GetValue(ventana)))
                        Dim respuesta = If(pendientes.Count > 0, pendientes.Dequeue(), Contestar(DialogResult.Cancel))
                        ' Answered from the window's own loop, so that the timer goes on for the
                        ' windows that the answer opens.
                        ventana.BeginInvoke(Sub()
                                                Try
                                                    respuesta(ventana)
                                                Catch ex As Exception
                                                    fallo = If(fallo, ex)
                                                End Try
                                            End Sub)
                    End If
                Next
            End Sub
        Mensajes.Clear()
        reloj.Start()
        Try
            accion()
        Finally
            reloj.Dispose()
        End Try
        If fallo IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(fallo).Throw()
        Assert.Empty(pendientes)
    End Sub

    ''' <summary>An answer that closes the window (a message box's button) with resultado.</summary>
    Public Function Contestar(resultado As DialogResult) As Action(Of Form)
        Return Sub(ventana) ventana.DialogResult = resultado
    End Function

    ''' <summary>Drops this thread's windows, so that the next use of each builds a new one.</summary>
    Public Sub Reiniciar()
        For Each ventana As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form).ToList()
            ventana.Hide()
            ventana.Dispose()
        Next
    End Sub

    ''' <summary>Writes config.ini as a user's saved Local connections to the data folder leave it.</summary>
    Public Sub EscribirConfig(ParamArray conexiones As String())
        Dim texto As New Text.StringBuilder("[Conexion]" & vbLf & "conexiones=" & String.Concat(conexiones.Select(Function(c) c & "|")) & vbLf)
        For Each c In conexiones
            texto.Append(c & "tp=Local" & vbLf & c & "nm=" & c & vbLf & c & "sr=" & vbLf & c & "cr=" & CARPETA_DATOS & vbLf)
        Next
        IO.File.WriteAllText(modMSP.Path_archivo_ini, texto.ToString)
    End Sub

    ''' <summary>Logs in through the login window with the chosen connection, as a user does.</summary>
    Public Sub Entrar(contraseña As String)
        Forms.frmConexion.txtUsuario.Text = "SYSDBA"
        Forms.frmConexion.txtContraseña.Text = contraseña
        Forms.frmConexion.tsbEntrar.PerformClick()
    End Sub

    ''' <summary>Logs in with a saved connection to EMPRESA and answers the administrator window.</summary>
    Public Function AbrirAdministrador() As frmAdministradorPortalPedidosWeb
        EscribirConfig("Principal")
        Forms.frmConexion.Show()
        Entrar(CONTRASEÑA)
        Return Forms.frmAdministradorPortalPedidosWeb
    End Function

    ''' <summary>Runs sql on a connection of the test's own; values go in as @p0, @p1...</summary>
    Public Function Ejecutar(sql As String, ParamArray valores As Object()) As Object
        Dim cadena As New FbConnectionStringBuilder With {.DataSource = "localhost", .Database = CARPETA_DATOS & "/EMPRESA.FDB",
                                                         .UserID = "SYSDBA", .Password = CONTRASEÑA, .Charset = "UTF8"}
        Using con As New FbConnection(cadena.ToString), cmd As New FbCommand(sql, con)
            con.Open()
            For i = 0 To valores.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function
End Module
