' Shared helpers for a Windows Forms client of a Firebird database. They cover connection profiles
' and window and grid layout kept in one section of config.ini beside the executable, lookups and
' writes against the database, combo, list and grid selection helpers, folio and date text
' conversions, serial and lot lists kept as XML strings, and mail sending. Connection profiles
' live under the key "conexiones" as names each closed by "|", with per-name keys ending in tp,
' nm, sr and cr; the profile routines rewrite that list and refill the combo after each change.
' Database calls build commands on modConexion.fbCon or modConexion.fbCap, which must already be
' open. Lookups read only the first row and return 0, an empty string or an array of placeholder
' values when nothing matches. Several routines read or fill controls of default form instances
' directly.
Option Strict Off
Option Explicit On

Imports FirebirdSql.Data.FirebirdClient

Module modMSP

    Dim m_Left As Single
    Dim m_Top As Single ' locations
    Dim m_Width As Single
    Dim m_Height As Single

    ''' <summary>
    ''' Settings of the connection currently loaded; CargarDatosConexion sets TIPO_CON,
    ''' SERVIDOR_CON, CARPETA_CON and EMPRESA_CON from config.ini each time a profile is chosen.
    ''' </summary>
    Public TIPO_CON As String
    Public NOMBRE_CON As String
    Public SERVIDOR_CON As String
    Public CARPETA_CON As String
    Public EMPRESA_CON As String
    Public USUARIO_CON As String
    Public CONTRASEÑA_CON As String
    ''' <summary>
    ''' Flags shared with the forms; ValidarUsuario reads nuevo_usuario so that the duplicate-name
    ''' test counts only while a new user is being entered.
    ''' </summary>
    Public nueva_con As Boolean
    Public nuevo_usuario As Boolean
    Public grd_busca As System.Windows.Forms.DataGridView

    ''' <summary>
    ''' Name of the single ini section. Every key this module reads or writes in config.ini, whether
    ''' profiles, form sizes, grid widths or view periods, lives under it, so key names built from
    ''' form and grid names must be unique across the whole program.
    ''' </summary>
    Public Const APPLICATION As String = "Conexion"
    ''' <summary>
    ''' config.ini is located in the application's base directory, not in the working directory, so
    ''' the settings follow the executable wherever it is started from.
    ''' </summary>
    Public Path_archivo_ini As String = App_Path() & "\config.ini"

    ''' <summary>
    ''' Wide-character Win32 profile writer; it creates the file, the section or the key when
    ''' missing and replaces an existing value.
    ''' </summary>
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    ' Obtiene una cadena de una sección del archivo ini
    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Thin wrapper over WritePrivateProfileString. Callers also pass numbers such as form sizes
    ''' and column widths, which Option Strict Off turns into their text form before the call.
    ''' </summary>
    Public Sub Grabar_ini(ByVal iniFileName As String, ByVal Section As String, ByVal ParamName As String, ByVal ParamVal As String)

        WritePrivateProfileString(Section, ParamName, ParamVal, iniFileName)

    End Sub

    ''' <summary>
    ''' Reads one value through GetPrivateProfileString into a 256-character buffer and keeps only
    ''' the characters the API reports as copied. A missing key yields ParamDefault; a stored value
    ''' longer than 255 characters comes back cut to 255, since the API keeps the last slot for the
    ''' terminating null.
    ''' </summary>
    Public Function Leer_ini(ByVal IniFileName As String, ByVal Section As String, ByVal ParamName As String, ByVal ParamDefault As String) As String

        Dim Temp As String

        ' The buffer must exist before the call because the API writes into the string's memory;
        ' Len(Temp) tells it the capacity.
        Temp = Space(256)

        Dim i As Long
        i = GetPrivateProfileString(Section, ParamName, ParamDefault, Temp, Len(Temp), IniFileName)

        ' i is the number of characters copied, without the terminating null, so Left drops the
        ' padding spaces. Example: a stored "Alfa|Beta|" gives i = 10 and exactly those 10
        ' characters.
        Leer_ini = Left(Temp, i)

    End Function

    ''' <summary>
    ''' Rebuilds cmbConexion on frmConexion from the "conexiones" key. Each entry, the last one
    ''' included, must end with "|", as GuardarConexionNueva appends it; a name without a closing
    ''' bar makes InStr return 0, gives Mid a negative length and the call fails.
    ''' </summary>
    Public Sub LlenarComboConexion()
        Dim conexiones As String = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, "conexiones", "")
        Dim con As String
        With frmConexion
            .cmbConexion.Items.Clear()
            Dim lon_conexiones As Integer = Len(conexiones)
            Dim pos_barra As Integer
            Dim cont As Integer = 1
            ' Walks the list bar by bar. Example: "Alfa|Beta|" has length 10; cont 1 finds the bar
            ' at 5 and adds Mid(1, 4) = "Alfa"; cont 6 finds the bar at 10 and adds "Beta"; cont
            ' becomes 11 and the loop stops. An empty list skips the loop and leaves the combo
            ' empty.
            While cont < lon_conexiones
                pos_barra = InStr(cont, conexiones, "|")
                con = Mid(conexiones, cont, pos_barra - cont)
                .cmbConexion.Items.Add(con)
                cont = pos_barra + 1
            End While
            ' The first profile is preselected; CargarUltimoUsuarioConexion can later move the
            ' selection to the remembered one.
            If frmConexion.cmbConexion.Items.Count <> 0 Then
                frmConexion.cmbConexion.SelectedIndex = 0
            End If
        End With
    End Sub

    ''' <summary>
    ''' Base directory of the running application domain; Path_archivo_ini is built on it when the
    ''' module is first used.
    ''' </summary>
    Public Function App_Path() As String
        App_Path = System.AppDomain.CurrentDomain.BaseDirectory
    End Function

    ''' <summary>
    ''' Selects the whole text so typing replaces it; the length comes from the current text, zero
    ''' for an empty box.
    ''' </summary>
    Public Sub SelectAllText(ByVal tb As System.Windows.Forms.TextBox)
        tb.SelectionStart = 0
        tb.SelectionLength = Len(tb.Text)
    End Sub

    ''' <summary>
    ''' Reads the list afresh from config.ini on every call, so it sees entries written after the
    ''' combo was filled. Example: with "Alfa|Beta|" stored, "beta" searches "|beta|" in
    ''' "|Alfa|Beta|" and is found, while "Bet" is not.
    ''' </summary>
    Public Function ExisteConexion(ByVal conexion As String) As Boolean
        Dim busca As Integer
        Dim conexiones As String = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, "conexiones", "")
        ' CompareMethod.Text makes the search ignore case. The "|" on both sides requires the name
        ' to be a whole list entry.
        busca = InStr(1, "|" & conexiones, "|" & conexion & "|", CompareMethod.Text)
        If busca <> 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies one profile into the module globals. Profile keys are the connection name plus a
    ''' suffix: tp type, cr data folder, sr server; the company comes from the shared "empresa" key,
    ''' not from the profile. A type other than "Local" or "Remota", a missing profile included,
    ''' overwrites TIPO_CON but leaves the previous server, folder and company in place.
    ''' </summary>
    Public Sub CargarDatosConexion(ByVal conexion As String)
        Dim tipo As String = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, conexion & "tp", "")
        TIPO_CON = tipo
        If tipo = "Local" Then
            ' A local profile always points at LOCALHOST; any sr value stored for it is not read.
            SERVIDOR_CON = "LOCALHOST"
            CARPETA_CON = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, conexion & "cr", "")
            EMPRESA_CON = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, "empresa", "")
        End If
        If tipo = "Remota" Then
            SERVIDOR_CON = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, conexion & "sr", "")
            CARPETA_CON = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, conexion & "cr", "")
            EMPRESA_CON = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, "empresa", "")
        End If
    End Sub

    ''' <summary>
    ''' Removes one name from the "conexiones" list by joining the text before it with the text
    ''' after its closing bar, then refreshes the combo. The profile's own keys (tp, nm, sr, cr)
    ''' stay in config.ini.
    ''' </summary>
    Public Sub BorrarConexion(ByVal conexion As String)
        Dim conexiones As String = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, "conexiones", "")
        Dim lon_conexiones As Integer = Len(conexiones)
        ' As in ExisteConexion, the case is ignored and only a whole entry matches; its position in
        ' "|" & conexiones is where it starts in conexiones. A name not listed changes nothing.
        Dim pos_conexion As Integer = InStr(1, "|" & conexiones, "|" & conexion & "|", CompareMethod.Text)
        If pos_conexion = 0 Then Exit Sub
        ' lon_borrar is the position of the bar that closes the entry, searched from the entry's
        ' start in conexiones.
        Dim lon_borrar As Integer = InStr(pos_conexion, conexiones, "|")
        Dim lens As Integer = pos_conexion - 1
        Dim cadena1 As String = Mid(conexiones, 1, lens)
        ' Worked example: conexiones "Alfa|Beta|Gama|" (length 15), deleting "Beta": pos_conexion
        ' 6, closing bar at 10, cadena1 = Mid(1, 5) = "Alfa|", len2 = 15 − 10 + 2 = 7 and cadena2
        ' = Mid(11, 7) = "Gama|", since Mid stops at the end; total "Alfa|Gama|".
        Dim len2 As Integer = lon_conexiones - lon_borrar + 2
        Dim cadena2 As String = Mid(conexiones, lon_borrar + 1, len2)
        Dim total As String = cadena1 + cadena2
        ' The whole list is rewritten, then LlenarComboConexion reloads it so the combo no longer
        ' shows the removed name.
        modMSP.Grabar_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, "conexiones", total)
        modMSP.LlenarComboConexion()
    End Sub
    ''' <summary>
    ''' Remembers the user name and the chosen profile name under usuariopred and conexionpred;
    ''' CargarUltimoUsuarioConexion reads them back at the next start.
    ''' </summary>
    Public Sub GuardarUltimoUsuarioConexion()
        With frmConexion
            modMSP.Grabar_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, "usuariopred", .txtUsuario.Text)
            modMSP.Grabar_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, "conexionpred", .cmbConexion.Text)
        End With
    End Sub

    ''' <summary>
    ''' Restores the remembered user and profile. It does nothing unless both keys hold text, and
    ''' cmbConexion must already be filled, since it only selects among existing items.
    ''' </summary>
    Public Sub CargarUltimoUsuarioConexion()
        Dim cadena As String
        Dim existe As String
        Dim pos_existe As Integer
        With frmConexion
            cadena = modMSP.Leer_ini(Path_archivo_ini, APPLICATION, "usuariopred", "")
            existe = modMSP.Leer_ini(Path_archivo_ini, APPLICATION, "conexionpred", "")
            If cadena = "" Or existe = "" Then
                Exit Sub
            End If
            .txtUsuario.Text = cadena
            Dim Cantidad As Integer = .cmbConexion.Items.Count
            Dim cont As Integer
            If Cantidad = 0 Then
                Exit Sub
            End If
            ' Exact, case-sensitive comparison of item text; the last matching item wins, and with
            ' no match pos_existe stays 0 so the first profile ends selected.
            For cont = 0 To Cantidad - 1 Step 1
                If frmConexion.cmbConexion.Items(cont).ToString = existe Then
                    pos_existe = cont
                End If
            Next
            .cmbConexion.SelectedIndex = pos_existe
        End With
    End Sub
    ''' <summary>
    ''' Saves the company text under the shared "empresa" key, the same key CargarDatosConexion and
    ''' CargarUltimaEmpresa read.
    ''' </summary>
    Public Sub GuardarUltimaEmpresa()
        modMSP.Grabar_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, "empresa", frmConexion.cmbEmpresa.Text)
    End Sub

    ''' <summary>
    ''' Selects the company saved under "empresa" in cmbEmpresa, which must already be filled; an
    ''' empty combo is left as it is.
    ''' </summary>
    Public Sub CargarUltimaEmpresa()
        Dim ultima_empresa As String
        Dim Cantidad As Integer
        Dim pos_empresa As Integer
        Dim con As Integer
        With frmConexion
            ultima_empresa = modMSP.Leer_ini(Path_archivo_ini, APPLICATION, "empresa", "")
            Cantidad = .cmbEmpresa.Items.Count
            If Cantidad = 0 Then
                Exit Sub
            End If
            ' As with the saved connection, the first company is selected when the saved one is
            ' not listed.
            For con = 0 To Cantidad - 1 Step 1
                ' Exact, case-sensitive comparison; the last matching position is kept.
                If .cmbEmpresa.Items(con).ToString = ultima_empresa Then
                    pos_empresa = con
                End If
            Next
            .cmbEmpresa.SelectedIndex = pos_empresa
        End With
    End Sub

    ''' <summary>
    ''' Rewrites the settings of a profile already in the list, without touching the "conexiones"
    ''' list or the nm key. Which fields are required depends on the type chosen in
    ''' frmNuevaConexion, not on the tipo argument: Local needs tipo and carpeta, Remota also needs
    ''' servidor. Any other combo text leaves bandera False, so nothing is written and False is
    ''' returned.
    ''' </summary>
    Public Function GuardarConexionExistente(ByVal tipo As String, ByVal nombre As String, ByVal servidor As String, ByVal carpeta As String) As Boolean
        Dim bandera As Boolean
        If frmNuevaConexion.cmbTipoConexion.Text = "Local" Then
            If tipo = "" Then
                bandera = False
            Else
                If carpeta = "" Then
                    bandera = False
                Else
                    bandera = True
                End If
            End If
        Else
            If frmNuevaConexion.cmbTipoConexion.Text = "Remota" Then
                If tipo = "" Then
                    bandera = False
                Else
                    If servidor = "" Then
                        bandera = False
                    Else
                        If carpeta = "" Then
                            bandera = False
                        Else
                            bandera = True
                        End If
                    End If
                End If
            End If
        End If
        If bandera Then
            ' The three keys are written only after every required field passed; for a Local
            ' profile servidor is stored as given, possibly empty.
            modMSP.Grabar_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, nombre & "tp", tipo)
            modMSP.Grabar_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, nombre & "sr", servidor)
            modMSP.Grabar_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, nombre & "cr", carpeta)
        End If
        Return bandera
    End Function

    ''' <summary>
    ''' Loads a stored profile into frmNuevaConexion for editing. Combo index 0 must be the Local
    ''' entry and index 1 the Remota entry. Type and server are disabled so an edit cannot change
    ''' them; an unknown or missing type leaves the form untouched.
    ''' </summary>
    Public Sub LlenarFormNuevaConexion(ByVal conexion As String)
        Dim tipo As String = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, conexion & "tp", "")
        With frmNuevaConexion
            If tipo = "Local" Then
                .cmbTipoConexion.SelectedIndex = 0
                .cmbTipoConexion.Enabled = False
                ' The shown name comes from the profile's nm key, which GuardarConexionNueva
                ' writes.
                .txtNombre.Text = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, conexion & "nm", "")
                .txtServidor.Text = ""
                .txtServidor.Enabled = False
                .txtCarpetaDatos.Text = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, conexion & "cr", "")
            End If
            If tipo = "Remota" Then
                .cmbTipoConexion.SelectedIndex = 1
                .cmbTipoConexion.Enabled = False
                .txtNombre.Text = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, conexion & "nm", "")
                .txtServidor.Text = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, conexion & "sr", "")
                .txtServidor.Enabled = False
                .txtCarpetaDatos.Text = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, conexion & "cr", "")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Adds a profile: validates the fields for the type chosen in the form, appends the name with
    ''' a closing bar to "conexiones" and writes five keys named after it. It does not look for an
    ''' existing entry; ExisteConexion answers that. A name containing "|" would later be split into
    ''' two combo entries.
    ''' </summary>
    Public Function GuardarConexionNueva(ByVal tipo As String, ByVal nombre As String, ByVal servidor As String, ByVal carpeta As String) As Boolean
        Dim bandera As Boolean
        Dim Cadena As String
        If frmNuevaConexion.cmbTipoConexion.Text = "Local" Then
            If tipo = "" Then
                bandera = False
            Else
                If nombre = "" Then
                    bandera = False
                Else
                    If carpeta = "" Then
                        bandera = False
                    Else
                        Cadena = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, "conexiones", "")
                        ' The closing bar keeps the list in the form that LlenarComboConexion and
                        ' BorrarConexion parse. Example: "Alfa|" plus "Beta" becomes "Alfa|Beta|".
                        Cadena = Cadena & nombre & "|"
                        modMSP.Grabar_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, "conexiones", Cadena)
                        modMSP.Grabar_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, nombre & "tp", tipo)
                        ' nm repeats the name so LlenarFormNuevaConexion can show it; every
                        ' profile key is the name itself plus a two-letter suffix.
                        modMSP.Grabar_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, nombre & "nm", nombre)
                        modMSP.Grabar_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, nombre & "sr", servidor)
                        modMSP.Grabar_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, nombre & "cr", carpeta)
                        bandera = True
                    End If
                End If
            End If
        Else
            ' A remote profile also needs a server; the writes match the Local branch. Combo text
            ' other than the two types returns False with nothing written.
            If frmNuevaConexion.cmbTipoConexion.Text = "Remota" Then
                If tipo = "" Then
                    bandera = False
                Else
                    If nombre = "" Then
                        bandera = False
                    Else
                        If servidor = "" Then
                            bandera = False
                        Else
                            If carpeta = "" Then
                                bandera = False
                            Else
                                Cadena = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, "conexiones", "")
                                Cadena = Cadena & nombre & "|"
                                modMSP.Grabar_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, "conexiones", Cadena)
                                modMSP.Grabar_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, nombre & "tp", tipo)
                                modMSP.Grabar_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, nombre & "nm", nombre)
                                modMSP.Grabar_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, nombre & "sr", servidor)
                                modMSP.Grabar_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, nombre & "cr", carpeta)
                                bandera = True
                            End If
                        End If
                    End If
                End If
            Else
            End If
        End If
        Return bandera
    End Function

    ''' <summary>
    ''' Refills the profile combo only when the list key holds text. The default passed is 0, which
    ''' becomes "0" under Option Strict Off, so a missing key still reaches LlenarComboConexion,
    ''' which then clears the combo, while a key present with an empty value skips the refill.
    ''' </summary>
    Public Sub CargarComboConexion()
        Dim cadena As String = modMSP.Leer_ini(modMSP.Path_archivo_ini, modMSP.APPLICATION, "conexiones", 0)
        If cadena <> "" Then
            modMSP.LlenarComboConexion()
        End If
    End Sub

    ''' <summary>
    ''' Draws the next number from the Firebird generator id_doctos. GEN_ID(…, 1) increments it and
    ''' returns the new value, and RDB$DATABASE has a single row, so one read yields one id. The
    ''' command joins fbTrans, so the read happens inside the caller's transaction on fbCon;
    ''' generator increments are not undone by a rollback, so a rolled-back insert leaves a gap in
    ''' the numbers.
    ''' </summary>
    Public Function GenDoctoIdTrans(ByVal fbTrans As FbTransaction) As Int64
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetDoctosID As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT GEN_ID(id_doctos, 1) FROM RDB$DATABASE"

        cmdGetDoctosID.Connection = modConexion.fbCon
        cmdGetDoctosID.Transaction = fbTrans
        cmdGetDoctosID.CommandText = sSQL
        dr = cmdGetDoctosID.ExecuteReader
        If dr.Read Then
            GenDoctoIdTrans = dr.GetInt64(0)
        Else
            GenDoctoIdTrans = 0
        End If
        dr.Close()
        cmdGetDoctosID.Dispose()
    End Function

    ''' <summary>
    ''' Same generator draw as GenDoctoIdTrans, on fbCon without a transaction; 0 comes back only if
    ''' the read yields no row.
    ''' </summary>
    Public Function GenDoctoID() As Int64
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetDoctosID As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT GEN_ID(id_doctos, 1) FROM RDB$DATABASE"

        cmdGetDoctosID.Connection = modConexion.fbCon
        cmdGetDoctosID.CommandText = sSQL
        dr = cmdGetDoctosID.ExecuteReader
        If dr.Read Then
            GenDoctoID = dr.GetInt64(0)
        Else
            GenDoctoID = 0
        End If
        dr.Close()
        cmdGetDoctosID.Dispose()
    End Function

    ''' <summary>
    ''' Draws from a generator named id_doctos on fbCap rather than fbCon.
    ''' GuardarUsuarioConexionEmpresa, GuardarUsuarioCliente and GuardarUsuarioPermiso take their
    ''' new ids from here.
    ''' </summary>
    Public Function GenDoctoIDAdminPortal() As Int64
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetDoctosID As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT GEN_ID(id_doctos, 1) FROM RDB$DATABASE"

        cmdGetDoctosID.Connection = modConexion.fbCap
        cmdGetDoctosID.CommandText = sSQL
        dr = cmdGetDoctosID.ExecuteReader
        If dr.Read Then
            GenDoctoIDAdminPortal = dr.GetInt64(0)
        Else
            GenDoctoIDAdminPortal = 0
        End If
    End Function

    ''' <summary>
    ''' Next value of the id_catalogos generator on fbCon, a sequence apart from id_doctos.
    ''' </summary>
    Public Function GenCatalogoID() As Int64
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetCatalogosID As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT GEN_ID(id_catalogos, 1) FROM RDB$DATABASE"

        cmdGetCatalogosID.Connection = modConexion.fbCon
        cmdGetCatalogosID.CommandText = sSQL
        dr = cmdGetCatalogosID.ExecuteReader
        If dr.Read Then
            GenCatalogoID = dr.GetInt64(0)
        Else
            GenCatalogoID = 0
        End If
    End Function

    ''' <summary>
    ''' Reads the id_doctos generator on fbCap, as GenDoctoIDAdminPortal does; CrearUsuarioRegistro
    ''' takes new user ids from here.
    ''' </summary>
    Public Function GenCatalogoIDCap() As Int64
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetDoctosID As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT GEN_ID(id_doctos, 1) FROM RDB$DATABASE"

        cmdGetDoctosID.Connection = modConexion.fbCap
        cmdGetDoctosID.CommandText = sSQL
        dr = cmdGetDoctosID.ExecuteReader
        If dr.Read Then
            GenCatalogoIDCap = dr.GetInt64(0)
        Else
            GenCatalogoIDCap = 0
        End If
    End Function

    ''' <summary>
    ''' Overload that joins fbtrans on fbCon, so the catalog id is read inside the caller's
    ''' transaction; the increment itself stays even if that transaction rolls back.
    ''' </summary>
    Public Function GenCatalogoID(ByVal fbtrans As FbTransaction) As Int64
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetCatalogosID As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT GEN_ID(id_catalogos, 1) FROM RDB$DATABASE"

        cmdGetCatalogosID.Connection = modConexion.fbCon
        cmdGetCatalogosID.Transaction = fbtrans
        cmdGetCatalogosID.CommandText = sSQL
        dr = cmdGetCatalogosID.ExecuteReader
        If dr.Read Then
            GenCatalogoID = dr.GetInt64(0)
        Else
            GenCatalogoID = 0
        End If
    End Function

    ''' <summary>
    ''' Warehouse id for an exact name, passed as a parameter; 0 when no warehouse has that name.
    ''' With several matches, the first row the server returns is used.
    ''' </summary>
    Public Function GetAlmacenByNombre(ByVal almacen As String) As Int64
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetAlmacen As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "select almacen_id from almacenes where nombre=@almacen"

        cmdGetAlmacen.Connection = modConexion.fbCon
        cmdGetAlmacen.CommandText = sSQL
        cmdGetAlmacen.Parameters.AddWithValue("@almacen", almacen)
        dr = cmdGetAlmacen.ExecuteReader
        If dr.Read Then
            GetAlmacenByNombre = dr.GetInt64(0)
        Else
            GetAlmacenByNombre = 0
        End If
    End Function

    ''' <summary>
    ''' Reverse lookup: the warehouse name for an id, or an empty string when the id does not exist.
    ''' </summary>
    Public Function GetAlmacenById(ByVal almacen_id As Int64) As String
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetAlmacen As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "select nombre from almacenes where almacen_id=" & almacen_id

        cmdGetAlmacen.Connection = modConexion.fbCon
        cmdGetAlmacen.CommandText = sSQL
        dr = cmdGetAlmacen.ExecuteReader
        If dr.Read Then
            GetAlmacenById = dr.GetString(0)
        Else
            GetAlmacenById = ""
        End If
    End Function

    ''' <summary>
    ''' Looks up a purchase order by its masked folio and returns ten strings in SELECT order: id,
    ''' folio, supplier, date, delivery date, status, currency id, currency name, warehouse name,
    ''' warehouse id. When nothing matches, index 0 is "0" and the rest are empty.
    ''' </summary>
    Public Function GetInfoOrdenCompra(ByVal orden_compra As String) As String()
        Dim sSQL As String
        Dim cmdGetData As New FirebirdSql.Data.FirebirdClient.FbCommand
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader
        Dim info(9) As String

        ' MASK_FOLIO maps each stored folio to a NUEVO_FOLIO; the WHERE on E.NUEVO_FOLIO drops
        ' rows without a match, so the left join acts as an inner one. Both sides are upper-cased,
        ' UPPER in SQL and UCase on the parameter, so the match ignores case.
        sSQL = "SELECT A.DOCTO_CM_ID,A.FOLIO,B.NOMBRE,A.FECHA, A.FECHA_ENTREGA,A.ESTATUS,A.MONEDA_ID,D.NOMBRE,C.NOMBRE,A.ALMACEN_ID" _
                & " FROM DOCTOS_CM A INNER JOIN PROVEEDORES B ON (A.PROVEEDOR_ID=B.PROVEEDOR_ID)" _
                & " INNER JOIN ALMACENES C ON (A.ALMACEN_ID=C.ALMACEN_ID)" _
                & " INNER JOIN MONEDAS D ON (A.MONEDA_ID=D.MONEDA_ID)" _
                & " LEFT JOIN MASK_FOLIO(A.FOLIO) E ON (A.FOLIO=E.ANT_FOLIO)" _
                & " WHERE UPPER(E.NUEVO_FOLIO)=@orden_compra"

        cmdGetData.Connection = modConexion.fbCon
        cmdGetData.CommandText = sSQL
        cmdGetData.Parameters.AddWithValue("@orden_compra", UCase(orden_compra))
        dr = cmdGetData.ExecuteReader
        If dr.Read Then
            info(0) = dr.GetString(0)
            info(1) = dr.GetString(1)
            info(2) = dr.GetString(2)
            ' The dates are read as text and converted back to dates by late binding before
            ' formatting, so the result follows the short date pattern of the current culture.
            info(3) = FormatDateTime(dr.GetString(3), DateFormat.ShortDate)
            info(4) = FormatDateTime(dr.GetString(4), DateFormat.ShortDate)
            info(5) = dr.GetString(5)
            info(6) = dr.GetString(6)
            info(7) = dr.GetString(7)
            info(8) = dr.GetString(8)
            info(9) = dr.GetString(9)
        Else
            info(0) = "0"
            info(1) = ""
            info(2) = ""
            info(3) = ""
            info(4) = ""
            info(5) = ""
            info(6) = ""
            info(7) = ""
            info(8) = ""
            info(9) = ""
        End If

        dr.Close()
        cmdGetData.Dispose()

        Return info
    End Function

    ''' <summary>
    ''' Treasury entry linked to one payment verification: id, short date and concept. When no entry
    ''' is linked, index 0 is "0", the concept is empty and the date slot gets a fixed default date
    ''' text.
    ''' </summary>
    Public Function GetInfoAuxiliar(ByVal verificacion_pago_id As Int64) As String()
        Dim sSQL As String
        Dim cmdGetData As New FirebirdSql.Data.FirebirdClient.FbCommand
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader
        Dim info(2) As String

        sSQL = "SELECT A.AUXILIAR_TESORERIA_ID, A.FECHA, A.CONCEPTO" _
                & " FROM SOL_AUXILIARES_TESORERIA A INNER JOIN SOL_VERIFICACION_PAGOS B" _
                & " ON (A.AUXILIAR_TESORERIA_ID=B.AUXILIAR_TESORERIA_ID)" _
                & " WHERE B.VERIFICACION_PAGO_ID=" & verificacion_pago_id

        cmdGetData.Connection = modConexion.fbCon
        cmdGetData.CommandText = sSQL
        dr = cmdGetData.ExecuteReader
        If dr.Read Then
            info(0) = dr.GetString(0)
            ' Here the date is read as a DateTime directly, with no text round trip.
            info(1) = FormatDateTime(dr.GetDateTime(1), DateFormat.ShortDate)
            info(2) = dr.GetString(2)
        Else
            info(0) = "0"
            info(1) = "01/01/2018"
            info(2) = ""
        End If

        dr.Close()
        cmdGetData.Dispose()

        Return info
    End Function
    ''' <summary>
    ''' Supplier lookup returning six strings: id, key, name, currency id, payment condition id and
    ''' the EXTRANJERO flag. tipo "C" searches by the key from GET_CLAVE_PROV; any other value
    ''' searches by exact name. Not found yields "0" for the ids and "N" for the flag.
    ''' </summary>
    Public Function GetInfoProveedor(ByVal tipo As String, ByVal busca As String) As String()
        Dim sSQL As String
        Dim cmdGetProveedor As New FirebirdSql.Data.FirebirdClient.FbCommand
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader
        Dim info(5) As String

        If tipo = "C" Then
            sSQL = "SELECT A.PROVEEDOR_ID,B.CLAVE_PROV, A.NOMBRE, A.MONEDA_ID, A.COND_PAGO_ID,A.EXTRANJERO" _
                    & " FROM PROVEEDORES A LEFT JOIN" _
                    & " GET_CLAVE_PROV(A.PROVEEDOR_ID) B ON" _
                    & " (A.PROVEEDOR_ID=B.PROVEEDOR_ID)" _
                    & " WHERE B.CLAVE_PROV=@busca"
        Else
            sSQL = "SELECT A.PROVEEDOR_ID,B.CLAVE_PROV, A.NOMBRE, A.MONEDA_ID, A.COND_PAGO_ID,A.EXTRANJERO" _
                    & " FROM PROVEEDORES A LEFT JOIN" _
                    & " GET_CLAVE_PROV(A.PROVEEDOR_ID) B ON" _
                    & " (A.PROVEEDOR_ID=B.PROVEEDOR_ID)" _
                    & " WHERE A.NOMBRE=@busca"
        End If

        cmdGetProveedor.Connection = modConexion.fbCon
        cmdGetProveedor.CommandText = sSQL
        cmdGetProveedor.Parameters.AddWithValue("@busca", busca)
        dr = cmdGetProveedor.ExecuteReader
        If dr.Read Then
            ' Numeric columns are stored in the String array through implicit conversion, so 12
            ' becomes "12".
            info(0) = dr.GetInt64(0)
            info(1) = dr.GetString(1)
            info(2) = dr.GetString(2)
            info(3) = dr.GetInt64(3)
            info(4) = dr.GetInt64(4)
            info(5) = dr.GetString(5)
        Else
            info(0) = "0"
            info(1) = ""
            info(2) = ""
            info(3) = "0"
            info(4) = "0"
            info(5) = "N"
        End If

        dr.Close()
        cmdGetProveedor.Dispose()

        Return info
    End Function

    ''' <summary>
    ''' Reads one web-service user by id on fbCon into ten strings; index 8 is the raw ESTATUS and
    ''' index 9 its label, "Activo" for 'A' and "Inactivo" for any other value.
    ''' </summary>
    Public Function GetInfoUsuarioCap(ByVal usuario_id As Int64) As String()
        Dim sSQL As String
        Dim cmdGetUsuario As New FirebirdSql.Data.FirebirdClient.FbCommand
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader
        Dim info(9) As String

        sSQL = "SELECT USUARIO_WS_ID,NOMBRE, CONTRASENA, ALMACEN_ID, CAJA_ID, CAJERO_ID, VENDEDOR_ID, FORMA_PAGO_ID, ESTATUS, IIF(ESTATUS='A','Activo','Inactivo')" _
                & " FROM SOL_USUARIOS_WS" _
                & " WHERE USUARIO_WS_ID=" & usuario_id

        cmdGetUsuario.Connection = modConexion.fbCon
        cmdGetUsuario.CommandText = sSQL
        dr = cmdGetUsuario.ExecuteReader
        If dr.Read Then
            info(0) = dr.GetInt64(0)
            info(1) = dr.GetString(1)
            info(2) = dr.GetString(2)
            info(3) = dr.GetInt64(3)
            info(4) = dr.GetInt64(4)
            info(5) = dr.GetInt64(5)
            info(6) = dr.GetInt64(6)
            info(7) = dr.GetInt64(7)
            info(8) = dr.GetString(8)
            info(9) = dr.GetString(9)
        Else
            info(0) = "0"
            info(1) = ""
            info(2) = ""
            info(3) = "0"
            info(4) = "0"
            info(5) = "0"
            info(6) = "0"
            info(7) = "0"
            info(8) = ""
            info(9) = ""
        End If

        dr.Close()
        cmdGetUsuario.Dispose()

        Return info
    End Function

    ''' <summary>
    ''' Client lookup returning eight strings. tipo "C" matches the key from GET_CLAVE_CLI, "N" the
    ''' legal name, anything else the trade name in LIBRES_CLIENTES. Indexes 4 and 5 both hold the
    ''' address id, 0 when the client has no DIRS_CLIENTES row; 6 and 7 are currency and payment
    ''' condition.
    ''' </summary>
    Public Function GetInfoCliente(ByVal tipo As String, ByVal busca As String) As String()
        Dim sSQL As String
        Dim cmdGetCliente As New FirebirdSql.Data.FirebirdClient.FbCommand
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader
        Dim info(7) As String

        If tipo = "C" Then
            sSQL = "SELECT A.CLIENTE_ID,B.CLAVE_CLIENTE, A.NOMBRE, C.NOMBRE_COMERCIAL,IIF(D.DIR_CLI_ID IS NULL,0,D.DIR_CLI_ID),IIF(D.DIR_CLI_ID IS NULL,0,D.DIR_CLI_ID),A.MONEDA_ID, A.COND_PAGO_ID" _
                    & " FROM CLIENTES A LEFT JOIN GET_CLAVE_CLI(A.CLIENTE_ID) B ON" _
                    & " (A.CLIENTE_ID=B.CLIENTE_ID) LEFT JOIN LIBRES_CLIENTES C ON" _
                    & " (A.CLIENTE_ID=C.CLIENTE_ID) LEFT JOIN DIRS_CLIENTES D ON" _
                    & " (A.CLIENTE_ID=D.CLIENTE_ID)" _
                    & " WHERE B.CLAVE_CLIENTE=@busca"
        Else
            If tipo = "N" Then
                sSQL = "SELECT A.CLIENTE_ID,B.CLAVE_CLIENTE, A.NOMBRE, C.NOMBRE_COMERCIAL,IIF(D.DIR_CLI_ID IS NULL,0,D.DIR_CLI_ID),IIF(D.DIR_CLI_ID IS NULL,0,D.DIR_CLI_ID),A.MONEDA_ID,A.COND_PAGO_ID" _
                        & " FROM CLIENTES A LEFT JOIN GET_CLAVE_CLI(A.CLIENTE_ID) B ON" _
                        & " (A.CLIENTE_ID=B.CLIENTE_ID) LEFT JOIN LIBRES_CLIENTES C ON" _
                        & " (A.CLIENTE_ID=C.CLIENTE_ID) LEFT JOIN DIRS_CLIENTES D ON" _
                        & " (A.CLIENTE_ID=D.CLIENTE_ID) " _
                        & " WHERE A.NOMBRE=@busca"
            Else
                sSQL = "SELECT A.CLIENTE_ID,B.CLAVE_CLIENTE, A.NOMBRE, C.NOMBRE_COMERCIAL,IIF(D.DIR_CLI_ID IS NULL,0,D.DIR_CLI_ID),IIF(D.DIR_CLI_ID IS NULL,0,D.DIR_CLI_ID),A.MONEDA_ID,A.COND_PAGO_ID" _
                        & " FROM CLIENTES A LEFT JOIN GET_CLAVE_CLI(A.CLIENTE_ID) B ON" _
                        & " (A.CLIENTE_ID=B.CLIENTE_ID) LEFT JOIN LIBRES_CLIENTES C ON" _
                        & " (A.CLIENTE_ID=C.CLIENTE_ID) LEFT JOIN DIRS_CLIENTES D ON" _
                        & " (A.CLIENTE_ID=D.CLIENTE_ID) " _
                        & " WHERE C.NOMBRE_COMERCIAL=@busca"
            End If
        End If

        cmdGetCliente.Connection = modConexion.fbCon
        cmdGetCliente.CommandText = sSQL
        cmdGetCliente.Parameters.AddWithValue("@busca", busca)
        ' A client with several address rows produces several rows; only the first one the server
        ' returns is read.
        dr = cmdGetCliente.ExecuteReader
        If dr.Read Then
            info(0) = dr.GetInt64(0)
            info(1) = dr.GetString(1)
            info(2) = dr.GetString(2)
            info(3) = dr.GetString(3)
            info(4) = dr.GetInt64(4)
            info(5) = dr.GetInt64(5)
            info(6) = dr.GetInt64(6)
            info(7) = dr.GetInt64(7)
        Else
            info(0) = "0"
            info(1) = ""
            info(2) = ""
            info(3) = ""
            info(4) = "0"
            info(5) = "0"
            info(6) = "0"
            info(7) = "0"
        End If

        dr.Close()
        cmdGetCliente.Dispose()


        Return info
    End Function

    ''' <summary>
    ''' Id, key, name and e-mail of the address named 'Dirección principal'. Both inner joins must
    ''' find a row, so a client without a LIBRES_CLIENTES row or without that address returns the
    ''' defaults, with index 0 = "0".
    ''' </summary>
    Public Function GetDatosCliente(ByVal cliente_id As Int64) As String()
        Dim sSQL As String
        Dim cmdGetCliente As New FirebirdSql.Data.FirebirdClient.FbCommand
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader
        Dim info(3) As String

        sSQL = "SELECT A.CLIENTE_ID,B.CLAVE_CLIENTE, A.NOMBRE, D.EMAIL" _
                & " FROM CLIENTES A LEFT JOIN" _
                & " GET_CLAVE_CLI(A.CLIENTE_ID) B ON" _
                & " (A.CLIENTE_ID=B.CLIENTE_ID) INNER JOIN LIBRES_CLIENTES C ON" _
                & " (A.CLIENTE_ID=C.CLIENTE_ID) INNER JOIN DIRS_CLIENTES D ON" _
                & " (A.CLIENTE_ID=D.CLIENTE_ID) " _
                & " WHERE D.NOMBRE_CONSIG='Dirección principal' AND A.CLIENTE_ID=" & cliente_id

        cmdGetCliente.Connection = modConexion.fbCon
        cmdGetCliente.CommandText = sSQL
        dr = cmdGetCliente.ExecuteReader
        If dr.Read Then
            info(0) = dr.GetInt64(0)
            info(1) = dr.GetString(1)
            info(2) = dr.GetString(2)
            info(3) = dr.GetString(3)
        Else
            info(0) = "0"
            info(1) = ""
            info(2) = ""
            info(3) = ""
        End If

        dr.Close()
        cmdGetCliente.Dispose()


        Return info
    End Function

    ''' <summary>
    ''' Accounting account id and ledger account text for a bank account, matched through
    ''' CUENTA_CONTABLE = CUENTA_PT. The array has three slots; only the first two are filled and
    ''' the third stays Nothing.
    ''' </summary>
    Public Function GetInfoConBan(ByVal cuenta_ban_id As Int64) As String()
        Dim sSQL As String
        Dim cmdGet As New FirebirdSql.Data.FirebirdClient.FbCommand
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader
        Dim info(2) As String

        sSQL = "SELECT B.CUENTA_ID,A.CUENTA_CONTABLE FROM CUENTAS_BANCARIAS" _
                & " A INNER JOIN CUENTAS_CO B ON (A.CUENTA_CONTABLE=B.CUENTA_PT)" _
                & " WHERE A.CUENTA_BAN_ID=" & cuenta_ban_id

        cmdGet.Connection = modConexion.fbCon
        cmdGet.CommandText = sSQL
        dr = cmdGet.ExecuteReader
        If dr.Read Then
            info(0) = dr.GetString(0)
            info(1) = dr.GetString(1)
        Else
            info(0) = "0"
            info(1) = ""
        End If

        dr.Close()
        cmdGet.Dispose()


        Return info
    End Function

    ''' <summary>
    ''' Journal document id and policy type for a bank movement, read from the procedure
    ''' GET_POLIZA_MOVTO_BA; both are 0 when the procedure yields no row.
    ''' </summary>
    Public Function GetInfoPolizaBan(ByVal docto_ba_id As Int64) As Int64()
        Dim sSQL As String
        Dim cmdGet As New FirebirdSql.Data.FirebirdClient.FbCommand
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader
        Dim info(1) As Int64

        sSQL = "SELECT DOCTO_CO_ID,TIPO_POLIZA_ID FROM GET_POLIZA_MOVTO_BA(" & docto_ba_id & ")"

        cmdGet.Connection = modConexion.fbCon
        cmdGet.CommandText = sSQL
        dr = cmdGet.ExecuteReader
        If dr.Read Then
            info(0) = dr.GetInt64(0)
            info(1) = dr.GetInt64(1)
        Else
            info(0) = 0
            info(1) = 0
        End If

        dr.Close()
        cmdGet.Dispose()


        Return info
    End Function

    ''' <summary>
    ''' Supplier id by RFC, compared after upper-casing both sides; a null id or an unknown RFC
    ''' gives 0.
    ''' </summary>
    Public Function GetProvedorId(ByVal rfc As String) As Int64
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetProvedor As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT PROVEEDOR_ID FROM PROVEEDORES WHERE" _
                & " UPPER(RFC_CURP)=@rfc"

        cmdGetProvedor.Connection = modConexion.fbCon
        cmdGetProvedor.CommandText = sSQL
        cmdGetProvedor.Parameters.AddWithValue("@rfc", UCase(rfc))
        dr = cmdGetProvedor.ExecuteReader
        If dr.Read Then
            If Not dr.GetValue(0) Is DBNull.Value Then
                GetProvedorId = dr.GetInt64(0)
            Else
                GetProvedorId = 0
            End If
        Else
            GetProvedorId = 0
        End If
    End Function

    ''' <summary>
    ''' Reads the VALOR text of one REGISTRY row on fbCon; a missing row and a null value both
    ''' return an empty string, so the two cases look the same to the caller.
    ''' </summary>
    Public Function GetValorRegistry(ByVal atributo As String) As String
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetValorReg As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT VALOR FROM REGISTRY WHERE NOMBRE=@atributo"

        cmdGetValorReg.Connection = modConexion.fbCon
        cmdGetValorReg.CommandText = sSQL
        cmdGetValorReg.Parameters.AddWithValue("@atributo", atributo)
        dr = cmdGetValorReg.ExecuteReader
        If dr.Read Then
            If Not dr.GetValue(0) Is DBNull.Value Then
                GetValorRegistry = dr.GetString(0)
            Else
                GetValorRegistry = ""
            End If
        Else
            GetValorRegistry = ""
        End If
    End Function
    ''' <summary>
    ''' Same REGISTRY read on fbCap; CargarInfoCorreo loads the mail settings through it.
    ''' </summary>
    Public Function GetValorRegistryCap(ByVal atributo As String) As String
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetValorReg As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT VALOR FROM REGISTRY WHERE NOMBRE=@atributo"

        cmdGetValorReg.Connection = modConexion.fbCap
        cmdGetValorReg.CommandText = sSQL
        cmdGetValorReg.Parameters.AddWithValue("@atributo", atributo)
        dr = cmdGetValorReg.ExecuteReader
        If dr.Read Then
            If Not dr.GetValue(0) Is DBNull.Value Then
                GetValorRegistryCap = dr.GetString(0)
            Else
                GetValorRegistryCap = ""
            End If
        Else
            GetValorRegistryCap = ""
        End If
    End Function

    ''' <summary>
    ''' Reads VALOR_MEMO instead of VALOR, for longer text; empty on null or on no row.
    ''' </summary>
    Public Function GetValorMemoRegistry(ByVal atributo As String) As String
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetValorReg As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT VALOR_MEMO FROM REGISTRY WHERE NOMBRE=@atributo"

        cmdGetValorReg.Connection = modConexion.fbCon
        cmdGetValorReg.CommandText = sSQL
        cmdGetValorReg.Parameters.AddWithValue("@atributo", atributo)
        dr = cmdGetValorReg.ExecuteReader
        If dr.Read Then
            If Not dr.GetValue(0) Is DBNull.Value Then
                GetValorMemoRegistry = dr.GetString(0)
            Else
                GetValorMemoRegistry = ""
            End If
        Else
            GetValorMemoRegistry = ""
        End If
    End Function
    ''' <summary>
    ''' VALOR_MEMO read on fbCap; CargarInfoCorreo uses it for the address list and the notification
    ''' text.
    ''' </summary>
    Public Function GetValorMemoRegistryCap(ByVal atributo As String) As String
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetValorReg As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT VALOR_MEMO FROM REGISTRY WHERE NOMBRE=@atributo"

        cmdGetValorReg.Connection = modConexion.fbCap
        cmdGetValorReg.CommandText = sSQL
        cmdGetValorReg.Parameters.AddWithValue("@atributo", atributo)
        dr = cmdGetValorReg.ExecuteReader
        If dr.Read Then
            If Not dr.GetValue(0) Is DBNull.Value Then
                GetValorMemoRegistryCap = dr.GetString(0)
            Else
                GetValorMemoRegistryCap = ""
            End If
        Else
            GetValorMemoRegistryCap = ""
        End If
    End Function

    Public Function GetCondPagoId(ByVal rfc As String) As Int64
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetCondPago As New FirebirdSql.Data.FirebirdClient.FbCommand
        ' Looks the supplier up by RFC as GetProvedorId does and returns its COND_PAGO_ID.
        sSQL = "SELECT COND_PAGO_ID FROM PROVEEDORES WHERE" _
                & " UPPER(RFC_CURP)=@rfc"

        cmdGetCondPago.Connection = modConexion.fbCon
        cmdGetCondPago.CommandText = sSQL
        cmdGetCondPago.Parameters.AddWithValue("@rfc", UCase(rfc))
        dr = cmdGetCondPago.ExecuteReader
        If dr.Read Then
            ' A null COND_PAGO_ID gives 0, the same result as an unknown RFC.
            If Not dr.GetValue(0) Is DBNull.Value Then
                GetCondPagoId = dr.GetInt64(0)
            Else
                GetCondPagoId = 0
            End If
        Else
            GetCondPagoId = 0
        End If
    End Function

    ''' <summary>
    ''' First article id linked to the supplier in sol_proveedor_articulo; with several links the
    ''' server's row order decides, and 0 means none.
    ''' </summary>
    Public Function GetArticuloProvedorId(ByVal proveedor_id As Int64) As Int64
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGet As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "select articulo_id from sol_proveedor_articulo where proveedor_id=" & proveedor_id

        cmdGet.Connection = modConexion.fbCon
        cmdGet.CommandText = sSQL
        dr = cmdGet.ExecuteReader
        If dr.Read Then
            GetArticuloProvedorId = dr.GetInt64(0)
        Else
            GetArticuloProvedorId = 0
        End If
    End Function

    ''' <summary>
    ''' Currency id for a fiscal currency key; 0 when no currency carries it.
    ''' </summary>
    Public Function GetMonedaId(ByVal clave_fiscal As String) As Int64
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetMonedaId As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "select moneda_id from monedas where clave_fiscal=@clave_fiscal"

        cmdGetMonedaId.Connection = modConexion.fbCon
        cmdGetMonedaId.CommandText = sSQL
        cmdGetMonedaId.Parameters.AddWithValue("@clave_fiscal", clave_fiscal)
        dr = cmdGetMonedaId.ExecuteReader
        If dr.Read Then
            GetMonedaId = dr.GetInt64(0)
        Else
            GetMonedaId = 0
        End If
    End Function

    ''' <summary>
    ''' True when SOL_USUARIOS_CONEX_EMPRESAS on fbCap holds a row linking the user to the company
    ''' connection. The id is read as text only to test that it is not empty.
    ''' </summary>
    Public Function GetConexionEmpresaUsuario(ByVal conexion_empresa_id As Int64, ByVal usuario_id As Int64) As Boolean
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGet As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT USUARIO_CONEXION_EMPRESA_ID FROM SOL_USUARIOS_CONEX_EMPRESAS WHERE CONEXION_EMPRESA_ID=" & conexion_empresa_id & " AND USUARIO_ID=" & usuario_id

        cmdGet.Connection = modConexion.fbCap
        cmdGet.CommandText = sSQL
        dr = cmdGet.ExecuteReader
        If dr.Read Then
            If Not dr.GetString(0) = "" Then
                GetConexionEmpresaUsuario = True
            Else
                GetConexionEmpresaUsuario = False
            End If
        Else
            GetConexionEmpresaUsuario = False
        End If
    End Function

    ''' <summary>
    ''' Permission test: True when SOL_USUARIOS_PERMISOS on fbCap has a row for this function and
    ''' user; GuardarUsuarioPermiso and EliminarUsuarioPermiso add and remove such rows.
    ''' </summary>
    Public Function GetPermisoUsuario(ByVal funcion_id As Int64, ByVal usuario_id As Int64) As Boolean
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGet As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT USUARIO_PERMISO_ID FROM SOL_USUARIOS_PERMISOS WHERE FUNCION_ID=" & funcion_id & " AND USUARIO_ID=" & usuario_id

        cmdGet.Connection = modConexion.fbCap
        cmdGet.CommandText = sSQL
        dr = cmdGet.ExecuteReader
        If dr.Read Then
            If Not dr.GetString(0) = "" Then
                GetPermisoUsuario = True
            Else
                GetPermisoUsuario = False
            End If
        Else
            GetPermisoUsuario = False
        End If
    End Function

    ''' <summary>
    ''' Currency name for a fiscal key, or an empty string when no currency carries it.
    ''' </summary>
    Public Function GetNombreMoneda(ByVal clave_fiscal As String) As String
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetNombreMoneda As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "select nombre from monedas where clave_fiscal=@clave_fiscal"

        cmdGetNombreMoneda.Connection = modConexion.fbCon
        cmdGetNombreMoneda.CommandText = sSQL
        cmdGetNombreMoneda.Parameters.AddWithValue("@clave_fiscal", clave_fiscal)
        dr = cmdGetNombreMoneda.ExecuteReader
        If dr.Read Then
            GetNombreMoneda = dr.GetString(0)
        Else
            GetNombreMoneda = ""
        End If
    End Function

    ''' <summary>
    ''' Combo and list item pairing a shown name with a numeric id. ToString returns Nombre, so the
    ''' control shows the name while code reaches Id through SelectedItem. Id is an Integer, so the
    ''' Int64 given to the constructor is narrowed on assignment.
    ''' </summary>
    Public Class ItemData
        Public Id As Integer
        Public Nombre As String
        Public Sub New(ByVal s As String, ByVal i As Int64)
            Nombre = s
            Id = i
        End Sub

        Public Overrides Function ToString() As String
            ToString = Nombre
        End Function
    End Class

    ''' <summary>
    ''' Same pairing with a String Id, for text keys. The constructor takes the shown text first and
    ''' the id second.
    ''' </summary>
    Public Class ItemDataS
        Public Id As String
        Public Nombre As String
        Public Sub New(ByVal s As String, ByVal i As String)
            Nombre = s
            Id = i
        End Sub

        Public Overrides Function ToString() As String
            ToString = Nombre
        End Function
    End Class

    ''' <summary>
    ''' Fills a combo with the twelve Spanish month names carrying ids 1 to 12 and selects the
    ''' first.
    ''' </summary>
    Public Sub LlenarCmbMeses(ByVal cmb As ComboBox)
        cmb.Items.Clear()
        cmb.Items.Add(New ItemData("Enero", 1))
        cmb.Items.Add(New ItemData("Febrero", 2))
        cmb.Items.Add(New ItemData("Marzo", 3))
        cmb.Items.Add(New ItemData("Abril", 4))
        cmb.Items.Add(New ItemData("Mayo", 5))
        cmb.Items.Add(New ItemData("Junio", 6))
        cmb.Items.Add(New ItemData("Julio", 7))
        cmb.Items.Add(New ItemData("Agosto", 8))
        cmb.Items.Add(New ItemData("Septiembre", 9))
        cmb.Items.Add(New ItemData("Octubre", 10))
        cmb.Items.Add(New ItemData("Noviembre", 11))
        cmb.Items.Add(New ItemData("Diciembre", 12))
        cmb.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Fills a combo from any query on fbCon. The query's first column must be the text to show and
    ''' its second an integer id; each row becomes an ItemData, and the first item is selected when
    ''' any row came back.
    ''' </summary>
    Public Sub LlenarCmb(ByVal cmb As ComboBox, ByVal sql As String)
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdFiller As New FirebirdSql.Data.FirebirdClient.FbCommand
        cmdFiller.Connection = modConexion.fbCon
        cmdFiller.CommandText = sql
        dr = cmdFiller.ExecuteReader
        cmb.Items.Clear()
        While dr.Read
            cmb.Items.Add(New ItemData(dr.GetString(0), dr.GetInt64(1)))
            dr.NextResult()
        End While
        If cmb.Items.Count > 0 Then
            cmb.SelectedIndex = 0
        End If

        cmdFiller.Dispose()
        dr.Close()

    End Sub

    ''' <summary>
    ''' ToolStripComboBox overload; it runs the query on fbCap, not fbCon, unlike the ComboBox
    ''' overload of the same name.
    ''' </summary>
    Public Sub LlenarCmb(ByVal cmb As ToolStripComboBox, ByVal sql As String)
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdFiller As New FirebirdSql.Data.FirebirdClient.FbCommand
        cmdFiller.Connection = modConexion.fbCap
        cmdFiller.CommandText = sql
        dr = cmdFiller.ExecuteReader
        cmb.Items.Clear()
        While dr.Read
            cmb.Items.Add(New ItemData(dr.GetString(0), dr.GetInt64(1)))
            dr.NextResult()
        End While
        If cmb.Items.Count > 0 Then
            cmb.SelectedIndex = 0
        End If

        cmdFiller.Dispose()
        dr.Close()

    End Sub

    ''' <summary>
    ''' Same fill as the ComboBox LlenarCmb, but the query runs on fbCap.
    ''' </summary>
    Public Sub LlenarCmbCap(ByVal cmb As ComboBox, ByVal sql As String)
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdFiller As New FirebirdSql.Data.FirebirdClient.FbCommand
        cmdFiller.Connection = modConexion.fbCap
        cmdFiller.CommandText = sql
        dr = cmdFiller.ExecuteReader
        cmb.Items.Clear()
        While dr.Read
            cmb.Items.Add(New ItemData(dr.GetString(0), dr.GetInt64(1)))
            dr.NextResult()
        End While
        If cmb.Items.Count > 0 Then
            cmb.SelectedIndex = 0
        End If

        cmdFiller.Dispose()
        dr.Close()

    End Sub

    ''' <summary>
    ''' Text-keyed fill: both columns are read as strings into ItemDataS. With two or more rows the
    ''' second item is selected, with one row the first.
    ''' </summary>
    Public Sub LlenarCmbStr(ByVal cmb As ComboBox, ByVal sql As String)
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdFiller As New FirebirdSql.Data.FirebirdClient.FbCommand
        cmdFiller.Connection = modConexion.fbCon
        cmdFiller.CommandText = sql
        dr = cmdFiller.ExecuteReader
        cmb.Items.Clear()
        While dr.Read
            cmb.Items.Add(New ItemDataS(dr.GetString(0), dr.GetString(1)))
            dr.NextResult()
        End While
        If cmb.Items.Count > 1 Then
            cmb.SelectedIndex = 1
        Else
            If cmb.Items.Count > 0 Then
                cmb.SelectedIndex = 0
            End If
        End If

        cmdFiller.Dispose()
        dr.Close()

    End Sub

    ''' <summary>
    ''' Selects the item whose Nombre equals nombre. It steps SelectedIndex through every item, so
    ''' SelectedIndexChanged handlers run once per item during the search. Nombre is reached
    ''' late-bound, so the items must be ItemData or ItemDataS. The last match wins; with no match
    ''' the first item ends selected.
    ''' </summary>
    Public Sub SeleccionarCmbByNombre(ByVal cmb As ComboBox, ByVal nombre As String)
        Dim Cantidad As Integer
        Dim cont As Integer
        Dim pos As Integer
        With cmb
            Cantidad = cmb.Items.Count
            For cont = 0 To Cantidad - 1 Step 1
                .SelectedIndex = cont
                If cmb.SelectedItem.Nombre = nombre Then
                    pos = cont
                End If
            Next
            If cmb.Items.Count > 0 Then
                cmb.SelectedIndex = pos
            End If
        End With
    End Sub

    ''' <summary>
    ''' Variant that compares ToString instead of Nombre, so it also works with plain string items;
    ''' the same per-item selection changes, last-match rule and fallback to index 0 apply.
    ''' </summary>
    Public Sub SeleccionarCmbByNombre2(ByVal cmb As ComboBox, ByVal nombre As String)
        Dim Cantidad As Integer
        Dim cont As Integer
        Dim pos As Integer
        With cmb
            Cantidad = cmb.Items.Count
            For cont = 0 To Cantidad - 1 Step 1
                .SelectedIndex = cont
                If .SelectedItem.ToString = nombre Then
                    pos = cont
                End If
            Next
            If cmb.Items.Count > 0 Then
                cmb.SelectedIndex = pos
            End If
        End With
    End Sub

    ''' <summary>
    ''' Index of the last row whose cell in column col reads exactly Valor. Returns 0 when none
    ''' matches, which looks the same as a match in row 0. Every cell in that column needs a value,
    ''' since ToString is called on it.
    ''' </summary>
    Public Function GetIndexDataGridViewValor(ByVal grd As DataGridView, ByVal col As Integer, ByVal Valor As String) As Integer
        Dim cont As Integer
        Dim pos As Integer
        With grd
            For cont = 0 To grd.RowCount - 1 Step 1
                If grd.Item(col, cont).Value.ToString = Valor Then
                    pos = cont
                End If
            Next
            GetIndexDataGridViewValor = pos
        End With
    End Function

    ''' <summary>
    ''' Like GetIndexDataGridViewValor, but a row matches when its cell contains Valor anywhere,
    ''' ignoring case; e.g. "mar" matches "Marzo" and "Omar".
    ''' </summary>
    Public Function GetIndexDataGridViewValorParecido(ByVal grd As DataGridView, ByVal col As Integer, ByVal Valor As String) As Integer
        Dim cont As Integer
        Dim pos As Integer
        With grd
            For cont = 0 To grd.RowCount - 1 Step 1
                If InStr(1, grd.Item(col, cont).Value.ToString, Valor, CompareMethod.Text) > 0 Then
                    pos = cont
                End If
            Next
            GetIndexDataGridViewValorParecido = pos
        End With
    End Function

    ''' <summary>
    ''' Selects the item whose late-bound Id equals Valor, stepping through every item as the name
    ''' search does; no match selects the first item.
    ''' </summary>
    Public Sub SeleccionarCmbByValor(ByVal cmb As ComboBox, ByVal Valor As Int64)
        Dim Cantidad As Integer
        Dim cont As Integer
        Dim pos As Integer
        With cmb
            Cantidad = cmb.Items.Count
            For cont = 0 To Cantidad - 1 Step 1
                .SelectedIndex = cont
                If .SelectedItem.Id = Valor Then
                    pos = cont
                End If
            Next
            If .Items.Count > 0 Then
                .SelectedIndex = pos
            End If
        End With
    End Sub

    ''' <summary>
    ''' String overload for ItemDataS items, with the same search and fallback.
    ''' </summary>
    Public Sub SeleccionarCmbByValor(ByVal cmb As ComboBox, ByVal Valor As String)
        Dim Cantidad As Integer
        Dim cont As Integer
        Dim pos As Integer
        With cmb
            Cantidad = cmb.Items.Count
            For cont = 0 To Cantidad - 1 Step 1
                .SelectedIndex = cont
                If .SelectedItem.Id = Valor Then
                    pos = cont
                End If
            Next
            If .Items.Count > 0 Then
                .SelectedIndex = pos
            End If
        End With
    End Sub

    ''' <summary>
    ''' ListBox counterpart of SeleccionarCmbByNombre2, comparing item text; the last match wins and
    ''' no match selects index 0.
    ''' </summary>
    Public Sub SeleccionarListByNombre(ByVal lst As ListBox, ByVal nombre As String)
        Dim Cantidad As Integer
        Dim cont As Integer
        Dim pos As Integer
        With lst
            Cantidad = lst.Items.Count
            For cont = 0 To Cantidad - 1 Step 1
                .SelectedIndex = cont
                If .SelectedItem.ToString = nombre Then
                    pos = cont
                End If
            Next
            If lst.Items.Count > 0 Then
                lst.SelectedIndex = pos
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds a nine-character code from random letters and digits: cont starts at 1 and grows only
    ''' when a character is kept, so the loop ends after nine accepted characters.
    ''' </summary>
    Public Function GetFolioAleatorio() As String
        Dim cont As Integer = 1
        Dim clave As Integer
        Dim caja As String = ""
        While cont < 10
            ' Rnd lies in [0, 1), so Rnd * 100 lies in [0, 100), and rounding on assignment to
            ' Integer gives 0 to 100. Char.IsLetterOrDigit keeps codes 48–57, 65–90 and 97–100, so
            ' only digits, capitals and the letters a to d appear. Example: 0.653 gives 65, kept
            ' as "A"; 0.205 gives 20, a control character, and the draw is repeated.
            clave = Rnd() * 100
            If Char.IsLetterOrDigit(Chr(clave)) = True Then
                caja = caja & Chr(clave)
                cont = cont + 1
            End If
        End While
        GetFolioAleatorio = caja
    End Function

    ' Funciones para manejar Folios de CFDi's  e Interfases
    Public Function AFolio(ByVal folio As String) As String
        ' Strips the zero padding from a folio: it drops spaces, gathers the capital letters A–Z
        ' in order, gathers the digits in order, and joins the letters with the digits read as a
        ' number. Example: "AB 000123" gives "AB" and 123, so "AB123"; "A1B2" gives "AB12".
        ' Lowercase letters and other characters are dropped; a folio without digits fails in
        ' CLng.
        Dim i As Long
        Dim j As Long
        Dim l_texto As String
        Dim l_char As String
        Dim a_letra As String
        Dim a_numero As String
        Dim numero As String
        Dim num As Long
        Dim tamfolio As Long

        folio = Replace(folio, " ", "")

        ' Sacar la parte numérica del folio
        numero = ""
        a_numero = ""
        l_texto = ""
        tamfolio = Len(folio)
        For i = 1 To tamfolio
            ' For each character the inner loop compares it with every code from 65 to 90 and
            ' appends it once when one matches, which keeps only uppercase ASCII letters.
            For j = 65 To 90
                l_char = Mid(folio, i, 1)
                If l_char = Chr(j) Then
                    a_letra = Chr(j)
                Else
                    a_letra = ""
                End If
                l_texto = l_texto & a_letra
            Next
        Next

        For i = 1 To tamfolio
            ' The same scan over codes 48 to 57 keeps the digits, in order, as text.
            For j = 48 To 57
                l_char = Mid(folio, i, 1)
                If l_char = Chr(j) Then
                    a_numero = Chr(j)
                Else
                    a_numero = ""
                End If
                numero = numero & a_numero
            Next
        Next

        ' CLng removes leading zeros, so "000123" becomes 123. More digits than a Long holds raise
        ' an overflow.
        num = CLng(numero)

        AFolio = l_texto & num

    End Function

    ''' <summary>
    ''' Returns only the uppercase letters A–Z of the folio, in order; e.g. "FA-0012" gives "FA".
    ''' </summary>
    Public Function ExtraerSerie(ByVal folio As String) As String
        Dim l_texto As String
        Dim l_char As String
        Dim a_letra As String
        Dim tamfolio As Long
        Dim i As Long
        Dim j As Long

        a_letra = ""
        l_texto = ""
        tamfolio = Len(folio)
        For i = 1 To tamfolio
            For j = 65 To 90
                l_char = Mid(folio, i, 1)
                If l_char = Chr(j) Then
                    a_letra = Chr(j)
                Else
                    a_letra = ""
                End If
                l_texto = l_texto & a_letra
            Next
        Next

        ExtraerSerie = l_texto

    End Function

    ''' <summary>
    ''' Returns the digits of the folio as a Long, e.g. "FA-0012" gives 12; a folio without digits
    ''' fails in CLng.
    ''' </summary>
    Public Function ExtraerFolio(ByVal folio As String) As Long
        Dim i As Long
        Dim j As Long
        Dim l_char As String
        Dim a_numero As String
        Dim numero As String
        Dim num As Long
        Dim tamfolio As Long

        ' Sacar la parte numérica del folio
        numero = ""
        a_numero = ""
        tamfolio = Len(folio)
        For i = 1 To tamfolio
            For j = 48 To 57
                l_char = Mid(folio, i, 1)
                If l_char = Chr(j) Then
                    a_numero = Chr(j)
                Else
                    a_numero = ""
                End If
                numero = numero & a_numero
            Next
        Next

        num = CLng(numero)
        ExtraerFolio = num

    End Function

    ''' <summary>
    ''' Inverse of AFolio: rebuilds the nine-character stored form, letters first, then zeros, then
    ''' the number. Example: "A-45" has one letter and a two-digit number, so six zeros go between
    ''' them: "A00000045"; "OC12" becomes "OC0000012". More than three letters, or letters and
    ''' digits totalling more than nine, match no branch and return an empty string.
    ''' </summary>
    Public Function DeFolio(ByVal folio As String) As String
        Dim i As Long
        Dim j As Long
        Dim l_texto As String
        Dim l_char As String
        Dim a_letra As String
        Dim a_numero As String
        Dim numero As String
        Dim num As Long
        Dim nuf As String
        Dim tamlet As Long
        Dim tamnum As Long
        Dim tamfolio As Long
        Dim faltante As Long

        ' Sacar la serie y la parte numérica del folio
        numero = ""
        a_numero = ""
        l_texto = ""
        tamfolio = Len(folio)
        For i = 1 To tamfolio
            For j = 65 To 90
                l_char = Mid(folio, i, 1)
                If l_char = Chr(j) Then
                    a_letra = Chr(j)
                Else
                    a_letra = ""
                End If
                l_texto = l_texto & a_letra
            Next
        Next

        For i = 1 To tamfolio
            For j = 48 To 57
                l_char = Mid(folio, i, 1)
                If l_char = Chr(j) Then
                    a_numero = Chr(j)
                Else
                    a_numero = ""
                End If
                numero = numero & a_numero
            Next
        Next

        ' Converting to Long drops any leading zeros typed in, so "A0045" and "A45" give the same
        ' result.
        num = CLng(numero)

        nuf = ""

        tamlet = Len(l_texto)
        tamnum = Len(CStr(num))

        faltante = tamlet + tamnum
        faltante = 9 - faltante

        ' Each branch pads so that letters, zeros and digits total nine characters: zeros = 9 −
        ' letters − digits.
        If tamlet = 3 Then
            If tamnum = 6 Then
                nuf = l_texto & num
            ElseIf tamnum = 5 Then
                nuf = l_texto & "0" & num
            ElseIf tamnum = 4 Then
                nuf = l_texto & "00" & num
            ElseIf tamnum = 3 Then
                nuf = l_texto & "000" & num
            ElseIf tamnum = 2 Then
                nuf = l_texto & "0000" & num
            ElseIf tamnum = 1 Then
                nuf = l_texto & "00000" & num
            End If
        ElseIf tamlet = 2 Then
            If tamnum = 7 Then
                nuf = l_texto & num
            ElseIf tamnum = 6 Then
                nuf = l_texto & "0" & num
            ElseIf tamnum = 5 Then
                nuf = l_texto & "00" & num
            ElseIf tamnum = 4 Then
                nuf = l_texto & "000" & num
            ElseIf tamnum = 3 Then
                nuf = l_texto & "0000" & num
            ElseIf tamnum = 2 Then
                nuf = l_texto & "00000" & num
            ElseIf tamnum = 1 Then
                nuf = l_texto & "000000" & num
            End If
        ElseIf tamlet = 1 Then
            If tamnum = 8 Then
                nuf = l_texto & num
            ElseIf tamnum = 7 Then
                nuf = l_texto & "0" & num
            ElseIf tamnum = 6 Then
                nuf = l_texto & "00" & num
            ElseIf tamnum = 5 Then
                nuf = l_texto & "000" & num
            ElseIf tamnum = 4 Then
                nuf = l_texto & "0000" & num
            ElseIf tamnum = 3 Then
                nuf = l_texto & "00000" & num
            ElseIf tamnum = 2 Then
                nuf = l_texto & "000000" & num
            ElseIf tamnum = 1 Then
                nuf = l_texto & "0000000" & num
            End If
        ElseIf tamlet = 0 Then
            If tamnum = 9 Then
                nuf = l_texto & num
            ElseIf tamnum = 8 Then
                nuf = l_texto & "0" & num
            ElseIf tamnum = 7 Then
                nuf = l_texto & "00" & num
            ElseIf tamnum = 6 Then
                nuf = l_texto & "000" & num
            ElseIf tamnum = 5 Then
                nuf = l_texto & "0000" & num
            ElseIf tamnum = 4 Then
                nuf = l_texto & "00000" & num
            ElseIf tamnum = 3 Then
                nuf = l_texto & "000000" & num
            ElseIf tamnum = 2 Then
                nuf = l_texto & "0000000" & num
            ElseIf tamnum = 1 Then
                nuf = l_texto & "00000000" & num
            End If
        End If
        DeFolio = nuf

    End Function

    ''' <summary>
    ''' Pads a folio of one to nine characters with trailing spaces to a width of nine; e.g. "A123"
    ''' gets five spaces. An empty folio or one longer than nine returns an empty string.
    ''' </summary>
    Public Function AjustarFolio(ByVal folio As String) As String
        Dim tamfolio As Integer

        tamfolio = Len(folio)
        If tamfolio = 1 Then
            AjustarFolio = folio & "        "
        ElseIf tamfolio = 2 Then
            AjustarFolio = folio & "       "
        ElseIf tamfolio = 3 Then
            AjustarFolio = folio & "      "
        ElseIf tamfolio = 4 Then
            AjustarFolio = folio & "     "
        ElseIf tamfolio = 5 Then
            AjustarFolio = folio & "    "
        ElseIf tamfolio = 6 Then
            AjustarFolio = folio & "   "
        ElseIf tamfolio = 7 Then
            AjustarFolio = folio & "  "
        ElseIf tamfolio = 8 Then
            AjustarFolio = folio & " "
        ElseIf tamfolio = 9 Then
            AjustarFolio = folio
        Else
            AjustarFolio = ""
        End If

    End Function

    ''' <summary>
    ''' Reads a date laid out year-month-day (year at 1–4, month at 6–7, day at 9–10) and returns
    ''' mm/dd/yyyy. The positions are fixed, so month and day must be written with two digits; they
    ''' pass through Integer and are padded back to two digits, and the year is copied as read.
    ''' </summary>
    Public Function ConvertirFecha2(ByVal fecha As String) As String
        Dim ano As Integer, mes As Integer, dia As Integer
        Dim f_dia As String, f_mes As String

        ano = Mid(fecha, 1, 4)
        mes = Mid(fecha, 6, 2)
        dia = Mid(fecha, 9, 2)

        If dia < 10 Then
            f_dia = "0" & dia
        Else
            f_dia = dia
        End If

        If mes < 10 Then
            f_mes = "0" & mes
        Else
            f_mes = mes
        End If

        ConvertirFecha2 = f_mes & "/" & f_dia & "/" & ano

    End Function

    ''' <summary>
    ''' Turns a dd/mm/yyyy text (day at 1–2, month at 4–5, year at 7–10) into mm/dd/yyyy.
    ''' CrearVencimientos and GetArticuloDiscretoId shape dates for SQL with it.
    ''' </summary>
    Public Function ConvertirFecha(ByVal fecha As String) As String
        Dim ano As Integer, mes As Integer, dia As Integer
        Dim f_dia As String, f_mes As String

        dia = Mid(fecha, 1, 2)
        mes = Mid(fecha, 4, 2)
        ano = Mid(fecha, 7, 4)

        If dia < 10 Then
            f_dia = "0" & dia
        Else
            f_dia = dia
        End If

        If mes < 10 Then
            f_mes = "0" & mes
        Else
            f_mes = mes
        End If

        ConvertirFecha = f_mes & "/" & f_dia & "/" & ano

    End Function

    ''' <summary>
    ''' Takes day and month from fecha1 and the year from fecha2, both laid out dd/mm/yyyy, and
    ''' returns mm/dd/yyyy, moving one date's day and month into another date's year.
    ''' </summary>
    Public Function GetFechaAñoActual(ByVal fecha1 As String, ByVal fecha2 As String) As String
        Dim ano As Integer, mes As Integer, dia As Integer
        Dim f_dia As String, f_mes As String

        dia = Mid(fecha1, 1, 2)
        mes = Mid(fecha1, 4, 2)
        ano = Mid(fecha2, 7, 4)

        If dia < 10 Then
            f_dia = "0" & dia
        Else
            f_dia = dia
        End If

        If mes < 10 Then
            f_mes = "0" & mes
        Else
            f_mes = mes
        End If

        GetFechaAñoActual = f_mes & "/" & f_dia & "/" & ano

    End Function


    ''' <summary>
    ''' Formats a Date as mm/dd/yyyy hh:mm:ss on a 24-hour clock, Hour giving 0 to 23. Every part
    ''' below 10 gets a leading zero; the year is padded only below 10.
    ''' </summary>
    Public Function ConvertirFechaHora(ByVal fecha As Date) As String
        Dim ano As Integer, mes As Integer, dia As Integer
        Dim f_dia As String, f_mes As String, f_ano As String
        Dim hora As Integer, min As Integer, f_hora As String
        Dim seg As Integer, f_seg As String, f_min As String

        dia = fecha.Day
        mes = fecha.Month
        ano = fecha.Year

        hora = Hour(fecha)
        min = Minute(fecha)
        seg = Second(fecha)

        If hora < 10 Then
            f_hora = "0" & hora
        Else
            f_hora = hora
        End If

        If min < 10 Then
            f_min = "0" & min
        Else
            f_min = min
        End If

        If seg < 10 Then
            f_seg = "0" & seg
        Else
            f_seg = seg
        End If

        If dia < 10 Then
            f_dia = "0" & dia
        Else
            f_dia = dia
        End If

        If mes < 10 Then
            f_mes = "0" & mes
        Else
            f_mes = mes
        End If

        If ano < 10 Then
            f_ano = "0" & ano
        Else
            f_ano = ano
        End If

        ConvertirFechaHora = f_mes & "/" & f_dia & "/" & f_ano & " " & f_hora & ":" & f_min & ":" & f_seg

    End Function

    ''' <summary>
    ''' Wraps the text in double quotes (character 34); quotes already inside are left as they are.
    ''' </summary>
    Public Function GetComa(ByVal palabra As String) As String
        GetComa = Chr(34) & palabra & Chr(34)
    End Function

    ''' <summary>
    ''' Lists the .frx files of a folder whose path is stored in config.ini under the key named by
    ''' tipo. Dir with the pattern returns the first match, and Dir() without arguments continues
    ''' the same search until it returns an empty string. An empty key gives the pattern "\*.frx",
    ''' which resolves against the root of the current drive.
    ''' </summary>
    Public Sub LlenarLstFormas(ByVal lst As ListBox, ByVal tipo As String)
        Dim myDirectorio As String
        Dim mycarpeta As String = Leer_ini(Path_archivo_ini, APPLICATION, tipo, "") & "\*.frx"
        With lst
            .Items.Clear()
            myDirectorio = Dir(mycarpeta)
            If myDirectorio <> "" Then
                ' llena la lista
                .Items.Add(myDirectorio)
                While myDirectorio <> ""
                    myDirectorio = Dir()
                    If myDirectorio <> "" Then .Items.Add(myDirectorio)
                End While
                If .Items.Count <> 0 Then
                    .SelectedIndex = 0
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills a combo from a text file of CRLF-separated lines laid out as code|description|…. Each
    ''' line becomes an ItemDataS whose shown text is the code and whose Id is the description.
    ''' Every line needs at least two bars, or Mid receives a negative length and the call fails.
    ''' </summary>
    Public Sub LlenarCmbArchivo(ByVal ruta As String, ByVal cmb As ComboBox)
        Dim cadena As String = My.Computer.FileSystem.ReadAllText(ruta)
        Dim largo_archivo As Integer
        Dim nombre As String
        Dim cod_pos As Integer
        Dim cod_len As Integer
        Dim codigo As String
        Dim descripcion As String
        Dim ahora As Integer
        Dim siguiente As Integer

        largo_archivo = Len(cadena)
        nombre = ""

        ahora = 1
        siguiente = 1
        ' ahora marks the start of the current line. Example: for "01|Uno|" followed by CRLF,
        ' cod_pos is 8, the line is Mid(1, 7) and ahora jumps to 10, past the CR and LF. A file
        ' ending with CRLF leaves ahora past the end, so no empty line is read.
        While ahora < largo_archivo
            cod_pos = InStr(ahora, cadena, vbCrLf)
            If cod_pos > 0 Then
                cod_len = cod_pos
                nombre = Trim(Mid(cadena, ahora, cod_len - ahora))
                ahora = cod_len + 2
            Else
                ' A last line not ended by CRLF is read and added the same way.
                cod_len = largo_archivo - ahora
                nombre = Trim(Mid(cadena, ahora, cod_len + 1))
                ahora = largo_archivo
            End If
            ' The code is the text before the first bar and the description the text between the
            ' first and second bars. Example: "01|Uno|" has bars at 3 and 7, so the code is Mid(1,
            ' 2) = "01" and the description Mid(4, 7 − 3 − 1) = "Uno".
            codigo = Mid(nombre, 1, InStr(nombre, "|", CompareMethod.Text) - 1)
            descripcion = Mid(nombre, InStr(nombre, "|", CompareMethod.Text) + 1, InStr(InStr(nombre, "|", CompareMethod.Text) + 1, nombre, "|", CompareMethod.Text) - InStr(nombre, "|", CompareMethod.Text) - 1)
            cmb.Items.Add(New ItemDataS(codigo, descripcion))
        End While
        If cmb.Items.Count > 0 Then
            cmb.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Takes the bytes of cadena in the system default encoding, reads them as UTF-8, converts them
    ''' to windows-1252 and decodes the result. Characters windows-1252 cannot represent come out as
    ''' "?", and each "? " pair is then replaced by "à".
    ''' </summary>
    Public Function replaceAnsi(ByVal cadena As String) As String

        Dim encd_ansi As System.Text.Encoding = System.Text.Encoding.GetEncoding("windows-1252")
        Dim encd_utf8 As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")

        Dim stringANSI As String = encd_ansi.GetString(System.Text.Encoding.Convert(encd_utf8, encd_ansi, System.Text.Encoding.Default.GetBytes(cadena)))

        Dim cadenaReserva As New System.Text.StringBuilder(stringANSI)
        cadenaReserva.Replace("? ", "à")
        stringANSI = cadenaReserva.ToString

        replaceAnsi = stringANSI
    End Function

    ''' <summary>
    ''' Creates the due dates of a payables charge: for each term of the payment condition, given as
    ''' days and percentage, it inserts a row in vencimientos_cargos_cp dated fecha_cargo plus those
    ''' days. fecha_cargo arrives as dd/mm/yyyy and is turned into mm/dd/yyyy for CDate.
    ''' </summary>
    Public Sub CrearVencimientos(ByVal docto_cp_id As Int64, ByVal cond_pago_id As Int64, ByVal fecha_cargo As String)
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader
        Dim fecha_nueva As String

        Dim cmdInsertar As New FirebirdSql.Data.FirebirdClient.FbCommand
        Dim cmdGet As New FirebirdSql.Data.FirebirdClient.FbCommand
        cmdInsertar.Connection = modConexion.fbCon
        cmdGet.Connection = modConexion.fbCon

        fecha_nueva = ConvertirFecha(fecha_cargo)

        sSQL = "select dias_plazo, pctje_ven from plazos_cond_pag_cp where cond_pago_id=" & cond_pago_id
        cmdGet.CommandText = sSQL
        dr = cmdGet.ExecuteReader

        While dr.Read
            ' The new date is shaped twice by ConvertirFecha, before CDate and again on
            ' Date.ToString. For the positions it reads to line up, the current culture must parse
            ' the mm/dd/yyyy text in CDate and print the day at positions 1–2 and the month at
            ' 4–5. Example: a 30-day term adds 30 days to the charge date.
            sSQL = "insert into vencimientos_cargos_cp(docto_cp_id, fecha_vencimiento, pctje_ven) values(" _
                    & docto_cp_id & ",'" & ConvertirFecha(DateAdd(DateInterval.Day, dr.GetInt32(0), CDate(fecha_nueva)).ToString) & "'," & dr.GetDouble(1) & ")"
            cmdInsertar.CommandText = sSQL
            cmdInsertar.ExecuteNonQuery()
            dr.NextResult()
        End While
    End Sub


    ''' <summary>
    ''' Two modes on the per-month policy counters in TIPOS_POLIZAS_DET. With solo_lectura True it
    ''' returns CONSECUTIVO for the policy type, year and month of fecha, or 1 when no row or a null
    ''' value is found, and consecutivo is ignored. With solo_lectura False it stores consecutivo in
    ''' that row and returns 0. fecha must be mm/dd/yyyy: both modes take the month from characters
    ''' 1–2 and the year from 7–10.
    ''' </summary>
    Public Function GetSigPoliza(ByVal tipo_poliza_id As Int64, ByVal fecha As String, ByVal consecutivo As Int32, ByVal solo_lectura As Boolean) As Integer
        Dim sSQL As String
        Dim cmdGetConse As New FirebirdSql.Data.FirebirdClient.FbCommand
        If solo_lectura = True Then
            sSQL = "SELECT CONSECUTIVO FROM TIPOS_POLIZAS_DET" _
                    & " WHERE (TIPO_POLIZA_ID =" & tipo_poliza_id & ") AND (ANO = SUBSTRING(CAST(@fecha_ano AS VARCHAR(50)) FROM 7 for 4))" _
                    & " AND (MES = SUBSTRING(CAST(@fecha_mes AS VARCHAR(50)) FROM 1 for 2))"
            cmdGetConse.Connection = modConexion.fbCon
            cmdGetConse.CommandText = sSQL
            cmdGetConse.Parameters.AddWithValue("@fecha_ano", fecha)
            cmdGetConse.Parameters.AddWithValue("@fecha_mes", fecha)
            Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader = cmdGetConse.ExecuteReader
            If dr.Read Then
                If Not dr.GetValue(0) Is DBNull.Value Then
                    GetSigPoliza = dr.GetInt32(0)
                Else
                    GetSigPoliza = 1
                End If
            Else
                GetSigPoliza = 1
            End If
        Else
            ' If no row exists for that type, year and month, the UPDATE affects nothing and no
            ' row is created.
            Dim ano As Integer = Mid(fecha, 7, 4)
            Dim mes As Integer = Mid(fecha, 1, 2)
            sSQL = "UPDATE TIPOS_POLIZAS_DET SET CONSECUTIVO = " & consecutivo _
                    & " WHERE (TIPO_POLIZA_ID = " & tipo_poliza_id _
                    & " and ano=" & ano & " and mes=" & mes & ")"
            cmdGetConse.Connection = modConexion.fbCon
            cmdGetConse.CommandText = sSQL
            cmdGetConse.ExecuteNonQuery()
            GetSigPoliza = 0
        End If
    End Function

    ''' <summary>
    ''' Saves a form's size and position under keys built from its Name plus _w, _h, _x and _y; two
    ''' forms with the same Name share these keys.
    ''' </summary>
    Public Sub GuardarConfForm(ByVal formulario As Form)
        Grabar_ini(Path_archivo_ini, APPLICATION, formulario.Name & "_w", formulario.Width)
        Grabar_ini(Path_archivo_ini, APPLICATION, formulario.Name & "_h", formulario.Height)
        Grabar_ini(Path_archivo_ini, APPLICATION, formulario.Name & "_x", formulario.Location.X)
        Grabar_ini(Path_archivo_ini, APPLICATION, formulario.Name & "_y", formulario.Location.Y)
    End Sub

    ''' <summary>
    ''' Restores size and position saved by GuardarConfForm, defaulting to 300 by 200 at 10,10.
    ''' Stored values must be numeric, since the text is converted to Integer on assignment.
    ''' </summary>
    Public Sub CargarConfForm(ByVal formulario As Form)
        Dim max_width As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        Dim max_height As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        Dim s_w As Integer = Leer_ini(Path_archivo_ini, APPLICATION, formulario.Name & "_w", 300)
        Dim s_h As Integer = Leer_ini(Path_archivo_ini, APPLICATION, formulario.Name & "_h", 200)
        ' The size is clamped to the primary screen only when both width and height exceed it;
        ' e.g. 2000 by 900 on a 1920 by 1080 screen is kept as is.
        If (s_w > max_width And s_h > max_height) Then
            s_w = max_width
            s_h = max_height
        End If
        Dim s_x As Integer = Leer_ini(Path_archivo_ini, APPLICATION, formulario.Name & "_x", 10)
        Dim s_y As Integer = Leer_ini(Path_archivo_ini, APPLICATION, formulario.Name & "_y", 10)

        ' Negative coordinates, which a window placed on a monitor left of or above the primary
        ' one can save, are reset to 10.
        If s_x < 0 Then
            s_x = 10
        End If

        If s_y < 0 Then
            s_y = 10
        End If

        With formulario
            .SetBounds(s_x, s_y, s_w, s_h)
        End With
    End Sub

    ''' <summary>
    ''' Saves each column width under grid Name &amp; "_w_" &amp; column Name, so grids with the
    ''' same Name on different forms share widths.
    ''' </summary>
    Public Sub GuardarConfFormGrid(ByVal grd As DataGridView)
        Dim i As Integer
        With grd
            For i = 0 To grd.Columns.Count - 1 Step 1
                Grabar_ini(Path_archivo_ini, APPLICATION, grd.Name & "_w_" & grd.Columns(i).Name, grd.Columns(i).Width)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Restores column widths with a default of 50, and hides column 0 on every load, whatever
    ''' width was saved for it.
    ''' </summary>
    Public Sub CargarConfFormGrid(ByVal grd As DataGridView)
        Dim i As Integer
        With grd
            For i = 0 To grd.Columns.Count - 1 Step 1
                grd.Columns(i).Width = Leer_ini(Path_archivo_ini, APPLICATION, grd.Name & "_w_" & grd.Columns(i).Name, 50)
                If i = 0 Then
                    grd.Columns(i).Visible = False
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Finds the last row whose cell in column col equals Valor (exact mode) or contains it
    ''' ignoring case (parecido), scrolls it to the top and makes its column 1 the current cell.
    ''' encontrado stays −1 when nothing matches and the grid is left alone. Column 1 must exist and
    ''' be visible, as CurrentCell cannot be a hidden cell; column 0 is the one CargarConfFormGrid
    ''' hides.
    ''' </summary>
    Public Sub SeleccionarValorBuscado(ByVal grd As DataGridView, ByVal col As Integer, ByVal Valor As String, ByVal parecido As Boolean)
        Dim i As Integer
        Dim encontrado As Integer = -1
        With grd
            If Not parecido Then
                For i = 0 To grd.RowCount - 1 Step 1
                    ' Str prints a number with a leading space for the sign and Trim removes it:
                    ' 45 gives " 45", then "45".
                    If Trim(Str(grd.Item(col, i).Value)) = Valor Then
                        encontrado = i
                    End If
                Next
            Else
                For i = 0 To grd.RowCount - 1 Step 1
                    If InStr(1, grd.Item(col, i).Value.ToString, Valor, CompareMethod.Text) > 0 Then
                        encontrado = i
                    End If
                Next
            End If
            If Not encontrado < 0 Then
                grd.FirstDisplayedScrollingRowIndex = encontrado
                grd.CurrentCell = grd.Rows(encontrado).Cells(1)

            End If
        End With
    End Sub

    ''' <summary>
    ''' Selects the last row whose cell text equals valor and scrolls it to the top; with no match
    ''' pos stays 0 and row 0 is selected.
    ''' </summary>
    Public Sub SeleccionarValorGrid(ByVal grd As DataGridView, ByVal col As Integer, ByVal valor As String)
        Dim i As Integer, pos As Integer
        With grd
            For i = 0 To grd.RowCount - 1 Step 1
                If grd.Item(col, i).Value.ToString = valor Then
                    pos = i
                End If
            Next
            ' When the For loop ends i equals RowCount, so this test is true whenever the grid has
            ' rows.
            If i > 0 Then
                .FirstDisplayedScrollingRowIndex = pos
            Else
                .FirstDisplayedScrollingRowIndex = 0
            End If
            .Rows(pos).Selected = True
        End With
    End Sub

    ''' <summary>
    ''' Counts a supplier's open provisional charges: positive balance as of today, nature 'C', not
    ''' cancelled, no received CFD linked, a description containing PROVISION in any case, and the
    ''' day test on FINMES_S of the charge date. The filters on C and D act after the left joins, so
    ''' a charge without a balance row is not counted.
    ''' </summary>
    Public Function GetCuentaCargosProvisionales(ByVal proveedor_id As Int64) As Integer
        Dim sSQL As String
        Dim cmdGet As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT COUNT(FOLIO) FROM DOCTOS_CP A INNER JOIN" _
                & " PROVEEDORES B ON (A.PROVEEDOR_ID=B.PROVEEDOR_ID)" _
                & " LEFT JOIN SALDO_CARGO_CP_S(A.DOCTO_CP_ID,CURRENT_DATE,0) C" _
                & " ON (A.DOCTO_CP_ID=C.CARGO_ID)" _
                & " LEFT JOIN CFD_RECIBIDOS D ON (A.DOCTO_CP_ID=D.DOCTO_ID)" _
                & " WHERE C.SALDO_CARGO>0" _
                & " AND A.NATURALEZA_CONCEPTO='C' AND A.CANCELADO='N'" _
                & " AND D.CFD_RECIBIDO_ID IS NULL" _
                & " AND A.PROVEEDOR_ID=" & proveedor_id _
                & " AND UPPER(A.DESCRIPCION) CONTAINING 'PROVISION'" _
                & " AND EXTRACT(DAY FROM (SELECT FECHA FROM FINMES_S(A.FECHA)))>27 "

        cmdGet.Connection = modConexion.fbCon
        cmdGet.CommandText = sSQL
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader = cmdGet.ExecuteReader
        If dr.Read Then
            GetCuentaCargosProvisionales = dr.GetInt32(0)
        Else
            GetCuentaCargosProvisionales = 0
        End If
    End Function

    ''' <summary>
    ''' Discrete-article id for a key within one article; 0 when none.
    ''' </summary>
    Public Function GetArtDiscretoId(ByVal clave As String, ByVal articulo_id As Int64) As Int64
        Dim sSQL As String
        Dim cmdGetArtID As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "select art_discreto_id from articulos_discretos where clave=@clave and articulo_id=" & articulo_id

        cmdGetArtID.Connection = modConexion.fbCon
        cmdGetArtID.CommandText = sSQL
        cmdGetArtID.Parameters.AddWithValue("@clave", clave)
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader = cmdGetArtID.ExecuteReader
        If dr.Read Then
            If Not dr.GetString(0) = "" Then
                GetArtDiscretoId = dr.GetInt64(0)
            Else
                GetArtDiscretoId = 0
            End If
        Else
            GetArtDiscretoId = 0
        End If
    End Function

    ''' <summary>
    ''' Article id for an article key resolved through get_clave_art; 0 when no article has it.
    ''' </summary>
    Public Function GetArticuloId(ByVal clave As String) As Int64
        Dim sSQL As String
        Dim cmdGetArtID As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "select A.articulo_id from articulos a left join get_clave_art(a.articulo_id) b on (a.articulo_id=b.articulo_id) where b.clave_articulo=@clave"
        cmdGetArtID.Connection = modConexion.fbCon
        cmdGetArtID.CommandText = sSQL
        cmdGetArtID.Parameters.AddWithValue("@clave", clave)
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader = cmdGetArtID.ExecuteReader
        If dr.Read Then
            If Not dr.GetString(0) = "" Then
                GetArticuloId = dr.GetInt64(0)
            Else
                GetArticuloId = 0
            End If
        Else
            GetArticuloId = 0
        End If
    End Function

    ''' <summary>
    ''' Supplier price for an article on a purchase date from get_precio_artpro, with 'N' as fourth
    ''' argument; 0 when the procedure returns nothing.
    ''' </summary>
    Public Function GetPrecioArtPro(ByVal proveedor_id As Int64, ByVal articulo_id As Int64, ByVal fecha_compra As String) As Double
        Dim sSQL As String
        Dim cmdGetPrecio As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "select precio_unitario from get_precio_artpro(" & proveedor_id & "," & articulo_id & ",@fecha_compra,'N')"

        cmdGetPrecio.Connection = modConexion.fbCon
        cmdGetPrecio.CommandText = sSQL
        cmdGetPrecio.Parameters.AddWithValue("@fecha_compra", fecha_compra)
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader = cmdGetPrecio.ExecuteReader
        If dr.Read Then
            If Not dr.GetString(0) = "" Then
                GetPrecioArtPro = dr.GetDouble(0)
            Else
                GetPrecioArtPro = 0
            End If
        Else
            GetPrecioArtPro = 0
        End If
    End Function
    ''' <summary>
    ''' Order id by folio: the typed folio goes through DeFolio, so it is compared with the
    ''' nine-character padded form, and only documents of type 'O' match. Example: "OC12" is
    ''' searched as "OC0000012". This overload returns the id as Double.
    ''' </summary>
    Public Function GetOrdenCompraId(ByVal orden_compra As String) As Double
        Dim sSQL As String
        Dim cmdGetId As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "select a.docto_cm_id from doctos_cm a where a.tipo_docto='O' and a.folio='" & DeFolio(orden_compra) & "'"

        cmdGetId.Connection = modConexion.fbCon
        cmdGetId.CommandText = sSQL
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader = cmdGetId.ExecuteReader
        If dr.Read Then
            If Not dr.GetString(0) = "" Then
                GetOrdenCompraId = dr.GetInt64(0)
            Else
                GetOrdenCompraId = 0
            End If
        Else
            GetOrdenCompraId = 0
        End If
    End Function

    ''' <summary>
    ''' Same lookup joined to fbtrans, so an order written earlier in that transaction is visible;
    ''' returns Int64.
    ''' </summary>
    Public Function GetOrdenCompraId(ByVal orden_compra As String, ByVal fbtrans As FbTransaction) As Int64
        Dim sSQL As String
        Dim cmdGetId As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "select a.docto_cm_id from doctos_cm a where a.tipo_docto='O' and a.folio='" & DeFolio(orden_compra) & "'"

        cmdGetId.Connection = modConexion.fbCon
        cmdGetId.Transaction = fbtrans
        cmdGetId.CommandText = sSQL
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader = cmdGetId.ExecuteReader
        If dr.Read Then
            If Not dr.GetString(0) = "" Then
                GetOrdenCompraId = dr.GetInt64(0)
            Else
                GetOrdenCompraId = 0
            End If
        Else
            GetOrdenCompraId = 0
        End If
    End Function

    ''' <summary>
    ''' Quote id by folio among sales documents of type 'C', padded through DeFolio and read inside
    ''' fbtrans.
    ''' </summary>
    Public Function GetCotizacionId(ByVal cotizacion As String, ByVal fbtrans As FbTransaction) As Int64
        Dim sSQL As String
        Dim cmdGetId As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "select a.docto_ve_id from doctos_ve a where a.tipo_docto='C' and a.folio='" & DeFolio(cotizacion) & "'"

        cmdGetId.Connection = modConexion.fbCon
        cmdGetId.Transaction = fbtrans
        cmdGetId.CommandText = sSQL
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader = cmdGetId.ExecuteReader
        If dr.Read Then
            If Not dr.GetString(0) = "" Then
                GetCotizacionId = dr.GetInt64(0)
            Else
                GetCotizacionId = 0
            End If
        Else
            GetCotizacionId = 0
        End If
    End Function

    ''' <summary>
    ''' Same quote lookup without a transaction.
    ''' </summary>
    Public Function GetCotizacionId(ByVal cotizacion As String) As Int64
        Dim sSQL As String
        Dim cmdGetId As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "select a.docto_ve_id from doctos_ve a where a.tipo_docto='C' and a.folio='" & DeFolio(cotizacion) & "'"

        cmdGetId.Connection = modConexion.fbCon
        cmdGetId.CommandText = sSQL
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader = cmdGetId.ExecuteReader
        If dr.Read Then
            If Not dr.GetString(0) = "" Then
                GetCotizacionId = dr.GetInt64(0)
            Else
                GetCotizacionId = 0
            End If
        Else
            GetCotizacionId = 0
        End If
    End Function

    ''' <summary>
    ''' Unit price of an article on a purchase document; with several lines for the same article the
    ''' first row returned is used, and 0 means no line.
    ''' </summary>
    Public Function GetPrecioArticuloOrdenCompra(ByVal articulo_id As Int64, ByVal docto_cm_id As Int64) As Double
        Dim sSQL As String
        Dim cmdGet As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "select a.precio_unitario from doctos_cm_det a where a.articulo_id=" & articulo_id & " and a.docto_cm_id=" & docto_cm_id
        cmdGet.Connection = modConexion.fbCon
        cmdGet.CommandText = sSQL
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader = cmdGet.ExecuteReader
        If dr.Read Then
            If Not dr.GetString(0) = "" Then
                GetPrecioArticuloOrdenCompra = dr.GetDouble(0)
            Else
                GetPrecioArticuloOrdenCompra = 0
            End If
        Else
            GetPrecioArticuloOrdenCompra = 0
        End If
    End Function

    ''' <summary>
    ''' Runs the procedure afecta_exis_discretos with the discrete article, warehouse, units and
    ''' signo, on fbCon outside any transaction; the stock change itself happens inside the
    ''' procedure.
    ''' </summary>
    Public Sub AfectaExistDiscretos(ByVal art_discreto_id As Int64, ByVal almacen_id As Int64, ByVal unidades As Double, ByVal signo As Int32)
        Dim sSQL As String
        Dim cmdAfecta As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "execute procedure afecta_exis_discretos(" & art_discreto_id & "," & almacen_id & "," & unidades & "," & signo & ")"
        cmdAfecta.Connection = modConexion.fbCon
        cmdAfecta.CommandText = sSQL
        cmdAfecta.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' The three GuardarPeriodoVista routines store a view period as tipo|p1|p2 under separate
    ''' keys; only periodo_vista_com has readers in this module, the Get…Com functions below.
    ''' </summary>
    Public Sub GuardarPeriodoVistaRem(ByVal tipo As String, ByVal p1 As String, ByVal p2 As String)
        Grabar_ini(Path_archivo_ini, APPLICATION, "periodo_vista_rem", tipo & "|" & p1 & "|" & p2)
    End Sub

    Public Sub GuardarPeriodoVista(ByVal tipo As String, ByVal p1 As String, ByVal p2 As String)
        Grabar_ini(Path_archivo_ini, APPLICATION, "periodo_vista", tipo & "|" & p1 & "|" & p2)
    End Sub

    Public Sub GuardarPeriodoVistaCom(ByVal tipo As String, ByVal p1 As String, ByVal p2 As String)
        Grabar_ini(Path_archivo_ini, APPLICATION, "periodo_vista_com", tipo & "|" & p1 & "|" & p2)
    End Sub

    ''' <summary>
    ''' Returns p1 from periodo_vista_com, assuming a one-character tipo, so p1 starts at character
    ''' 3 and runs to the next bar. Example: "M|" + a 10-character p1 + "|" + p2 has length 14 or
    ''' more and p1 at 3–12; shorter text, as with an empty p2, returns an empty string.
    ''' </summary>
    Public Function GetF1VistaPrincipalCom() As String
        Dim periodo As String = Leer_ini(Path_archivo_ini, APPLICATION, "periodo_vista_com", "")
        Dim largoperiodo As Integer = Len(periodo)
        If largoperiodo >= 14 Then
            Return Mid(periodo, 3, InStr(3, periodo, "|", CompareMethod.Text) - 3)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns everything from character 14 as p2, which lines up only when tipo is one character
    ''' and p1 exactly ten; a p2 shorter than two characters keeps the length at 14 or less and
    ''' returns an empty string.
    ''' </summary>
    Public Function GetF2VistaPrincipalCom() As String
        Dim periodo As String = Leer_ini(Path_archivo_ini, APPLICATION, "periodo_vista_com", "")
        Dim largoperiodo As Integer = Len(periodo)
        If largoperiodo > 14 Then
            Return Mid(periodo, 14, Len(periodo) - 13)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns the text before the first bar. The default "H" is a single character, so a missing
    ''' key returns an empty string rather than "H".
    ''' </summary>
    Public Function GetTipoPeriodoCom() As String
        Dim periodo As String = Leer_ini(Path_archivo_ini, APPLICATION, "periodo_vista_com", "H")
        Dim largoperiodo As Integer = Len(periodo)
        If largoperiodo >= 2 Then
            Return Mid(periodo, 1, InStr(1, periodo, "|", CompareMethod.Text) - 1)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Sends an HTML mail through SMTP with the CDO COM objects, created late-bound. It proceeds
    ''' when sender or Password holds text; when both are empty it shows a message and returns
    ''' False. True means Send returned without raising an error.
    ''' </summary>
    Public Function EnviarMail(ByVal sender As String, ByVal Subject As String, ByVal Reciever As String, ByVal Text As String, _
            ByVal Password As String, ByVal AttachFile1 As String, ByVal AttachFile2 As String, ByVal mailserver As String, _
            ByVal portnum As String, ByVal usessl As Integer, ByVal CC As String, ByVal CCO As String, ByVal reply As String) As Boolean
        ' Any failure from here on, object creation and sending included, jumps to L0, which shows
        ' the error text and returns False.
        On Error GoTo L0
        Dim iMsg As Object
        Dim iConf As Object
        Dim Flds As Object

        Dim strSchema As String
        If sender <> "" Or Password <> "" Then

            iMsg = CreateObject("CDO.Message")
            iConf = CreateObject("CDO.Configuration")

            Dim iAttachments As Object

            Flds = iConf.Fields

            strSchema = "http://schemas.microsoft.com/cdo/configuration/"
            ' sendusing 2 sends through the SMTP server and port given, smtpauthenticate 1 logs in
            ' with sender as user name and Password, and smtpusessl takes usessl as passed. Update
            ' commits the fields before the configuration is attached to the message.
            Flds.Item(strSchema & "sendusing") = 2
            Flds.Item(strSchema & "smtpserver") = mailserver
            Flds.Item(strSchema & "smtpserverport") = portnum
            Flds.Item(strSchema & "smtpauthenticate") = 1
            Flds.Item(strSchema & "sendusername") = sender
            Flds.Item(strSchema & "sendpassword") = Password
            Flds.Item(strSchema & "smtpusessl") = usessl
            Flds.Update()

            With iMsg
                .To = Reciever
                .CC = CC
                .Bcc = CCO
                .From = sender
                .Subject = Subject
                ' Text goes inside paragraph tags as is, so any markup it contains is rendered.
                .HTMLBody = "<p>" & Text & "<p>" & vbCrLf & "</p>" & vbCrLf & "</p>"
                .sender = sender
                .Organization = "Organización Ejemplo"
                .ReplyTo = reply
                ' Each attachment is a file path; an empty string skips it.
                If AttachFile1 <> "" Then
                    .AddAttachment(AttachFile1)
                End If

                If AttachFile2 <> "" Then
                    .AddAttachment(AttachFile2)
                End If
                .Configuration = iConf
                iAttachments = .send
            End With

            iMsg = Nothing
            iConf = Nothing
            Flds = Nothing
            iAttachments = Nothing
            EnviarMail = True

        Else
            MsgBox("Ocurrió un error en el envío", MsgBoxStyle.Information)
            EnviarMail = False
        End If

        ' Exit Function keeps the success path from running into the handler at L0.
        Exit Function
L0:
        MsgBox(Err.Description, MsgBoxStyle.Information)
        EnviarMail = False
        Exit Function

    End Function

    ''' <summary>
    ''' Appends a serie element with clave to the root of an XML list and returns the new XML text.
    ''' The element is created on series_xml before LoadXml; it still belongs to that document, so
    ''' AppendChild accepts it. Unlike the grid and cell builders, it sets no posicion attribute.
    ''' </summary>
    Public Function AgregarSerie(ByVal serie As String, ByVal series As String) As String
        Dim series_xml As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        Dim serie_xml As System.Xml.XmlElement = series_xml.CreateElement("serie")
        series_xml.LoadXml(series)
        serie_xml.SetAttribute("clave", serie)
        series_xml.DocumentElement.AppendChild(serie_xml)
        Return series_xml.OuterXml
    End Function

    ''' <summary>
    ''' Builds the series XML of one purchase line from DESGLOSE_EN_DISCRETOS_CM, each serie
    ''' carrying its 0-based read position and key; a line with no discretes gives the empty root.
    ''' </summary>
    Public Function AgregarSeriesCelda(ByVal grd As DataGridView, ByVal docto_cm_det_id As String) As String
        Dim sSQL As String
        Dim cmdGet As New FirebirdSql.Data.FirebirdClient.FbCommand
        Dim serie_xml As System.Xml.XmlElement

        Dim series_xml As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        series_xml.LoadXml("<series></series>")
        sSQL = "SELECT B.CLAVE FROM DESGLOSE_EN_DISCRETOS_CM A" _
                & " INNER JOIN ARTICULOS_DISCRETOS B" _
                & " ON (A.ART_DISCRETO_ID=B.ART_DISCRETO_ID)" _
                & " WHERE A.DOCTO_CM_DET_ID=@docto_cm_det_id"
        cmdGet.CommandText = sSQL
        cmdGet.Connection = modConexion.fbCon
        cmdGet.Parameters.AddWithValue("@docto_cm_det_id", docto_cm_det_id)
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader = cmdGet.ExecuteReader
        Dim cont As Integer = 0
        While dr.Read
            serie_xml = series_xml.CreateElement("serie")
            ' posicion ties each serie to a grid row index; AgregarSeriesGrd and
            ' AgregarSeriesLotesGrd find nodes by it.
            serie_xml.SetAttribute("posicion", cont)
            serie_xml.SetAttribute("clave", dr.GetString(0))
            series_xml.DocumentElement.AppendChild(serie_xml)
            dr.NextResult()
            cont = cont + 1
        End While

        Return series_xml.OuterXml
    End Function

    ''' <summary>
    ''' Lot version: each lote holds position, key, units and the expiry under the attribute
    ''' caducidad, all read as text.
    ''' </summary>
    Public Function AgregarLotesCelda(ByVal grd As DataGridView, ByVal docto_cm_det_id As String) As String
        Dim sSQL As String
        Dim cmdGet As New FirebirdSql.Data.FirebirdClient.FbCommand
        Dim lote_xml As System.Xml.XmlElement

        Dim lotes_xml As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        lotes_xml.LoadXml("<lotes></lotes>")
        sSQL = "SELECT B.CLAVE,B.UNIDADES,B.FECHA FROM DESGLOSE_EN_DISCRETOS_CM A" _
                & " INNER JOIN ARTICULOS_DISCRETOS B" _
                & " ON (A.ART_DISCRETO_ID=B.ART_DISCRETO_ID)" _
                & " WHERE A.DOCTO_CM_DET_ID=@docto_cm_det_id"
        cmdGet.CommandText = sSQL
        cmdGet.Connection = modConexion.fbCon
        cmdGet.Parameters.AddWithValue("@docto_cm_det_id", docto_cm_det_id)
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader = cmdGet.ExecuteReader
        Dim cont As Integer = 0
        While dr.Read
            lote_xml = lotes_xml.CreateElement("lote")
            lote_xml.SetAttribute("posicion", cont)
            lote_xml.SetAttribute("lote", dr.GetString(0))
            lote_xml.SetAttribute("unidades", dr.GetString(1))
            lote_xml.SetAttribute("caducidad", dr.GetString(2))
            lotes_xml.DocumentElement.AppendChild(lote_xml)
            dr.NextResult()
            cont = cont + 1
        End While

        Return lotes_xml.OuterXml
    End Function

    ''' <summary>
    ''' Merges grid column 0 into a series XML by position. Rows 0 to Rows.Count − 2 are visited,
    ''' leaving out the last row, the grid's new-row line. An existing serie with that posicion gets
    ''' the new key when it differs; a missing one is created.
    ''' </summary>
    Public Function AgregarSeriesGrd(ByVal grd As DataGridView, ByVal series As String) As String
        Dim serie_xml As System.Xml.XmlElement
        Dim series_xml As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        series_xml.LoadXml(series)
        Dim cont As Integer
        For cont = 0 To grd.Rows.Count - 2 Step 1
            serie_xml = series_xml.SelectSingleNode("/series/serie[@posicion=""" & cont & """]")
            If Not (serie_xml Is Nothing) Then
                If grd.Item(0, cont).Value <> serie_xml.Attributes("clave").Value Then
                    serie_xml.SetAttribute("clave", grd.Item(0, cont).Value)
                End If
            Else
                serie_xml = series_xml.CreateElement("serie")
                serie_xml.SetAttribute("posicion", cont)
                serie_xml.SetAttribute("clave", grd.Item(0, cont).Value)
            End If
            ' AppendChild on a node already in the tree moves it to the end, so visited nodes end
            ' up in row order after any nodes whose positions the grid no longer has; those are
            ' kept, not removed.
            series_xml.DocumentElement.AppendChild(serie_xml)
        Next
        Return series_xml.OuterXml
    End Function

    ''' <summary>
    ''' Lot merge by position: a changed lot key updates only the lote attribute, keeping unidades
    ''' and fecha; new lots take units from column 1 and the date from column 2.
    ''' </summary>
    Public Function AgregarLotesGrd(ByVal grd As DataGridView, ByVal series As String) As String
        Dim lote_xml As System.Xml.XmlElement
        Dim lotes_xml As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        lotes_xml.LoadXml(series)
        Dim cont As Integer
        For cont = 0 To grd.Rows.Count - 2 Step 1
            lote_xml = lotes_xml.SelectSingleNode("/lotes/lote[@posicion=""" & cont & """]")
            If Not (lote_xml Is Nothing) Then
                If grd.Item(0, cont).Value <> lote_xml.Attributes("lote").Value Then
                    lote_xml.SetAttribute("lote", grd.Item(0, cont).Value)
                End If
            Else
                lote_xml = lotes_xml.CreateElement("lote")
                lote_xml.SetAttribute("posicion", cont)
                lote_xml.SetAttribute("lote", grd.Item(0, cont).Value)
                lote_xml.SetAttribute("unidades", grd.Item(1, cont).Value)
                lote_xml.SetAttribute("fecha", grd.Item(2, cont).Value)
            End If
            lotes_xml.DocumentElement.AppendChild(lote_xml)
        Next
        Return lotes_xml.OuterXml
    End Function

    ''' <summary>
    ''' True when any serie carries a clave equal to busca. busca must not contain a double quote,
    ''' since it is placed inside double quotes in the XPath.
    ''' </summary>
    Public Function ExisteSerie(ByVal series As String, ByVal busca As String) As Boolean

        Dim series_xml As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        Dim series_xml_node As System.Xml.XmlNodeList

        series_xml.LoadXml(series)
        series_xml_node = series_xml.SelectNodes("/series/serie[@clave=""" & busca & """]")
        If series_xml_node.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Combined merge: tipo "S" works as AgregarSeriesGrd; any other tipo merges lots, where a
    ''' changed lot key also rewrites units and stamps today's short date, the same date given to
    ''' new lots.
    ''' </summary>
    Public Function AgregarSeriesLotesGrd(ByVal grd As DataGridView, ByVal series_lotes As String, ByVal tipo As String) As String
        Dim serie_xml As System.Xml.XmlElement
        Dim series_xml As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        Dim cont As Integer
        If tipo = "S" Then
            series_xml.LoadXml(series_lotes)
            For cont = 0 To grd.Rows.Count - 2 Step 1
                serie_xml = series_xml.SelectSingleNode("/series/serie[@posicion=""" & cont & """]")
                If Not (serie_xml Is Nothing) Then
                    If grd.Item(0, cont).Value <> serie_xml.Attributes("clave").Value Then
                        serie_xml.SetAttribute("clave", grd.Item(0, cont).Value)
                    End If
                Else
                    serie_xml = series_xml.CreateElement("serie")
                    serie_xml.SetAttribute("posicion", cont)
                    serie_xml.SetAttribute("clave", grd.Item(0, cont).Value)
                End If
                series_xml.DocumentElement.AppendChild(serie_xml)
            Next
        Else
            series_xml.LoadXml(series_lotes)
            For cont = 0 To grd.Rows.Count - 2 Step 1
                serie_xml = series_xml.SelectSingleNode("/lotes/lote[@posicion=""" & cont & """]")
                If Not (serie_xml Is Nothing) Then
                    If grd.Item(0, cont).Value <> serie_xml.Attributes("lote").Value Then
                        serie_xml.SetAttribute("lote", grd.Item(0, cont).Value)
                        serie_xml.SetAttribute("unidades", grd.Item(1, cont).Value)
                        serie_xml.SetAttribute("fecha", FormatDateTime(DateTime.Now, DateFormat.ShortDate))
                    End If
                Else
                    serie_xml = series_xml.CreateElement("lote")
                    serie_xml.SetAttribute("posicion", cont)
                    serie_xml.SetAttribute("lote", grd.Item(0, cont).Value)
                    serie_xml.SetAttribute("unidades", grd.Item(1, cont).Value)
                    serie_xml.SetAttribute("fecha", FormatDateTime(DateTime.Now, DateFormat.ShortDate))
                End If
                series_xml.DocumentElement.AppendChild(serie_xml)
            Next
        End If
        Return series_xml.OuterXml
    End Function

    ''' <summary>
    ''' Returns the discrete-article id for an article, key and type, creating it inside fbTrans
    ''' when missing. New ids come from the id_doctos generator; a series ("S") is stored without a
    ''' date, any other type with fecha turned from dd/mm/yyyy into mm/dd/yyyy.
    ''' </summary>
    Public Function GetArticuloDiscretoId(ByVal articulo_id As Int64, ByVal clave As String, ByVal tipo As String, ByVal fecha As String, ByVal fbTrans As FbTransaction) As Int64
        Dim sSQL As String
        Dim cmdGetId As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT ART_DISCRETO_ID FROM ARTICULOS_DISCRETOS WHERE ARTICULO_ID=" & articulo_id & " AND CLAVE=@clave AND TIPO=@tipo"

        cmdGetId.Connection = modConexion.fbCon
        cmdGetId.Transaction = fbTrans
        cmdGetId.CommandText = sSQL
        cmdGetId.Parameters.AddWithValue("@clave", clave)
        cmdGetId.Parameters.AddWithValue("@tipo", tipo)
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader = cmdGetId.ExecuteReader
        Dim id As Int64
        If dr.Read Then
            If Not dr.GetString(0) = "" Then
                id = dr.GetInt64(0)
            Else
                id = 0
            End If
        Else
            id = 0
        End If
        ' The reader must be closed before cmdGetId runs again; the command is reused for the
        ' insert and keeps its @clave and @tipo parameters and fbTrans.
        dr.Close()
        If id = 0 Then
            If tipo = "S" Then
                id = GenDoctoIdTrans(fbTrans)
                ' se insertará la serie al catálogo de artículos discretos
                sSQL = "INSERT INTO ARTICULOS_DISCRETOS(ART_DISCRETO_ID,CLAVE,ARTICULO_ID,TIPO,FECHA)" _
                        & " VALUES(" & id & ",@clave," & articulo_id & ",@tipo,NULL)"
                cmdGetId.CommandText = sSQL
                cmdGetId.Connection = modConexion.fbCon
                cmdGetId.ExecuteNonQuery()
            Else
                If id = 0 Then
                    id = GenDoctoIdTrans(fbTrans)
                    ' se insertará el lote al catálogo de artículos discretos
                    sSQL = "INSERT INTO ARTICULOS_DISCRETOS(ART_DISCRETO_ID,CLAVE,ARTICULO_ID,TIPO,FECHA)" _
                            & " VALUES(" & id & ",@clave," & articulo_id & ",@tipo,'" & ConvertirFecha(fecha) & "')"
                    cmdGetId.CommandText = sSQL
                    cmdGetId.Connection = modConexion.fbCon
                    cmdGetId.ExecuteNonQuery()
                End If
            End If
        End If

        Return id
    End Function

    ''' <summary>
    ''' Deletes the rows of the named table whose DOCTO_VE_FTE_ID equals elem_id, so the table must
    ''' have that column.
    ''' </summary>
    Public Sub EliminarElemIdTabla(ByVal tabla As String, ByVal elem_id As Int64)
        Dim sSQL As String
        Dim cmdDelete As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "DELETE FROM " & tabla & " WHERE DOCTO_VE_FTE_ID=" & elem_id
        cmdDelete.CommandText = sSQL
        cmdDelete.Connection = modConexion.fbCon
        cmdDelete.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Deletes every row of the named table, with no condition.
    ''' </summary>
    Public Sub EliminarTabla(ByVal tabla As String)
        Dim sSQL As String
        Dim cmdDelete As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "DELETE FROM " & tabla
        cmdDelete.CommandText = sSQL
        cmdDelete.Connection = modConexion.fbCon
        cmdDelete.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Removes a company connection from SOL_CONEXIONES_EMPRESAS on fbCap; user links to it live in
    ''' SOL_USUARIOS_CONEX_EMPRESAS, which EliminarUsuarioConexionEmpresa handles.
    ''' </summary>
    Public Sub EliminarConexionEmpresa(ByVal conexion_empresa_id As Int64)
        Dim sSQL As String
        Dim cmdDelete As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "DELETE FROM SOL_CONEXIONES_EMPRESAS WHERE CONEXION_EMPRESA_ID=" & conexion_empresa_id
        cmdDelete.CommandText = sSQL
        cmdDelete.Connection = modConexion.fbCap
        cmdDelete.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Deletes a web-service user by id on fbCon.
    ''' </summary>
    Public Sub EliminarUsuarioPortal(ByVal usuario_id As Int64)
        Dim sSQL As String
        Dim cmdDelete As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "DELETE FROM SOL_USUARIOS_WS WHERE USUARIO_WS_ID=" & usuario_id
        cmdDelete.CommandText = sSQL
        cmdDelete.Connection = modConexion.fbCon
        cmdDelete.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Removes the link between one user and one client on fbCon.
    ''' </summary>
    Public Sub EliminarUsuarioCliente(ByVal usuario_id As Int64, ByVal cliente_id As Int64)
        Dim sSQL As String
        Dim cmdDelete As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "DELETE FROM SOL_USUARIOS_CLIENTES WHERE USUARIO_ID=" & usuario_id & " AND CLIENTE_ID=" & cliente_id
        cmdDelete.CommandText = sSQL
        cmdDelete.Connection = modConexion.fbCon
        cmdDelete.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Removes one user–connection link on fbCap; GetConexionEmpresaUsuario then returns False for
    ''' that pair.
    ''' </summary>
    Public Sub EliminarUsuarioConexionEmpresa(ByVal usuario_id As Int64, ByVal conexion_empresa_id As Int64)
        Dim sSQL As String
        Dim cmdDelete As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "DELETE FROM SOL_USUARIOS_CONEX_EMPRESAS WHERE USUARIO_ID=" & usuario_id & " AND CONEXION_EMPRESA_ID=" & conexion_empresa_id
        cmdDelete.CommandText = sSQL
        cmdDelete.Connection = modConexion.fbCap
        cmdDelete.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Links a user to a company connection on fbCap; the link id comes from GenDoctoIDAdminPortal,
    ''' evaluated while the SQL text is built, before the insert runs.
    ''' </summary>
    Public Sub GuardarUsuarioConexionEmpresa(ByVal usuario_id As Int64, ByVal conexion_empresa_id As Int64)
        Dim sSQL As String
        Dim cmdGuardar As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "INSERT INTO SOL_USUARIOS_CONEX_EMPRESAS(" _
                & "USUARIO_CONEXION_EMPRESA_ID, USUARIO_ID, CONEXION_EMPRESA_ID)" _
                & " VALUES (" & GenDoctoIDAdminPortal() _
                & "," & usuario_id & "," & conexion_empresa_id & ")"

        cmdGuardar.CommandText = sSQL
        cmdGuardar.Connection = modConexion.fbCap
        cmdGuardar.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Links a user to a client. The id is drawn on fbCap through GenDoctoIDAdminPortal, while the
    ''' row is inserted on fbCon.
    ''' </summary>
    Public Sub GuardarUsuarioCliente(ByVal usuario_id As Int64, ByVal cliente_id As Int64)
        Dim sSQL As String
        Dim cmdGuardar As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "INSERT INTO SOL_USUARIOS_CLIENTES(" _
                & "USUARIO_CLIENTE_ID, USUARIO_ID, CLIENTE_ID)" _
                & " VALUES (" & GenDoctoIDAdminPortal() _
                & "," & usuario_id & "," & cliente_id & ")"

        cmdGuardar.CommandText = sSQL
        cmdGuardar.Connection = modConexion.fbCon
        cmdGuardar.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Grants a function to a user on fbCap with an id from GenDoctoIDAdminPortal;
    ''' GetPermisoUsuario reads these rows.
    ''' </summary>
    Public Sub GuardarUsuarioPermiso(ByVal usuario_id As Int64, ByVal funcion_id As Int64)
        Dim sSQL As String
        Dim cmdGuardar As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "INSERT INTO SOL_USUARIOS_PERMISOS(" _
                & "USUARIO_PERMISO_ID, USUARIO_ID, FUNCION_ID)" _
                & " VALUES (" & GenDoctoIDAdminPortal() _
                & "," & usuario_id & "," & funcion_id & ")"

        cmdGuardar.CommandText = sSQL
        cmdGuardar.Connection = modConexion.fbCap
        cmdGuardar.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Adds an article line id to SOL_LINEAS_ARTICULOS on fbCon.
    ''' </summary>
    Public Sub GuardarLineaArticulo(ByVal linea_articulo_id As Int64)
        Dim sSQL As String
        Dim cmdGuardar As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "INSERT INTO SOL_LINEAS_ARTICULOS(" _
                & "LINEA_ARTICULO_ID)" _
                & " VALUES(" & linea_articulo_id & ")"
        cmdGuardar.CommandText = sSQL
        cmdGuardar.Connection = modConexion.fbCon
        cmdGuardar.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Revokes a function from a user on fbCap, the counterpart of GuardarUsuarioPermiso.
    ''' </summary>
    Public Sub EliminarUsuarioPermiso(ByVal usuario_id As Int64, ByVal funcion_id As Int64)
        Dim sSQL As String
        Dim cmdDelete As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "DELETE FROM SOL_USUARIOS_PERMISOS WHERE USUARIO_ID=" & usuario_id & " AND FUNCION_ID=" & funcion_id
        cmdDelete.CommandText = sSQL
        cmdDelete.Connection = modConexion.fbCap
        cmdDelete.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Inserts a web-service user with the id chosen by the caller; name, password and status go as
    ''' parameters, the ids as numbers in the SQL text. GetInfoUsuarioCap reads the same columns
    ''' back.
    ''' </summary>
    Public Sub GuardarUsuario(ByVal usuario_id As Int64, ByVal nombre As String, ByVal contrasena As String, _
                              ByVal almacen_id As Int64, ByVal caja_id As Int64, ByVal cajero_id As Int64, _
                              ByVal vendedor_id As Int64, ByVal forma_pago_id As Int64, ByVal estatus As String)

        Dim sSQL As String
        Dim cmdGuardar As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "INSERT INTO SOL_USUARIOS_WS (USUARIO_WS_ID, NOMBRE, CONTRASENA, ALMACEN_ID, CAJA_ID, CAJERO_ID, VENDEDOR_ID, FORMA_PAGO_ID,ESTATUS)" _
                & " VALUES (" & usuario_id _
                & ",@nombre" _
                & ",@contrasena" _
                & "," & almacen_id _
                & "," & caja_id _
                & "," & cajero_id _
                & "," & vendedor_id _
                & "," & forma_pago_id _
                & ",@estatus);"
        cmdGuardar.CommandText = sSQL
        cmdGuardar.Connection = modConexion.fbCon
        cmdGuardar.Parameters.AddWithValue("@nombre", nombre)
        cmdGuardar.Parameters.AddWithValue("@contrasena", contrasena)
        cmdGuardar.Parameters.AddWithValue("@estatus", estatus)
        cmdGuardar.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Creates a portal user of type 'A' with seller and client both 0; GetInfoUsuarioEmpresa shows
    ''' type 'A' as "Agente".
    ''' </summary>
    Public Sub GuardarUsuarioEmpresa(ByVal usuario_id As Int64, ByVal nombre As String)

        Dim sSQL As String
        Dim cmdGuardar As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "INSERT INTO SOL_USUARIOS_PORTAL (USUARIO_ID, NOMBRE, TIPO_USUARIO, VENDEDOR_ID, CLIENTE_ID)" _
                & " VALUES (" & usuario_id _
                & ",@nombre" _
                & ",'A',0,0);"
        cmdGuardar.CommandText = sSQL
        cmdGuardar.Connection = modConexion.fbCon
        cmdGuardar.Parameters.AddWithValue("@nombre", nombre)
        cmdGuardar.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Rewrites every column of a web-service user matched by USUARIO_WS_ID; an unknown id updates
    ''' nothing.
    ''' </summary>
    Public Sub ActualizarUsuario(ByVal usuario_id As Int64, ByVal nombre As String, ByVal contrasena As String, _
                              ByVal almacen_id As Int64, ByVal caja_id As Int64, ByVal cajero_id As Int64, _
                              ByVal vendedor_id As Int64, ByVal forma_pago_id As Int64, ByVal estatus As String)

        Dim sSQL As String
        Dim cmdGuardar As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "UPDATE SOL_USUARIOS_WS SET NOMBRE=@nombre" _
                & ", CONTRASENA=@contrasena" _
                & ", ALMACEN_ID=" & almacen_id _
                & ",CAJA_ID=" & caja_id _
                & ", CAJERO_ID=" & cajero_id _
                & ",VENDEDOR_ID=" & vendedor_id _
                & ",FORMA_PAGO_ID=" & forma_pago_id _
                & ", ESTATUS=@estatus" _
                & " WHERE USUARIO_WS_ID=" & usuario_id

        cmdGuardar.CommandText = sSQL
        cmdGuardar.Connection = modConexion.fbCon
        cmdGuardar.Parameters.AddWithValue("@nombre", nombre)
        cmdGuardar.Parameters.AddWithValue("@contrasena", contrasena)
        cmdGuardar.Parameters.AddWithValue("@estatus", estatus)
        cmdGuardar.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Renames a portal user, leaving type, seller and client as they are.
    ''' </summary>
    Public Sub ActualizarUsuarioEmpresa(ByVal usuario_id As Int64, ByVal nombre As String)
        Dim sSQL As String
        Dim cmdGuardar As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "UPDATE SOL_USUARIOS_PORTAL SET NOMBRE=@nombre" _
                & " WHERE USUARIO_ID=" & usuario_id
        cmdGuardar.CommandText = sSQL
        cmdGuardar.Connection = modConexion.fbCon
        cmdGuardar.Parameters.AddWithValue("@nombre", nombre)
        cmdGuardar.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Overload that also sets the user type and the seller and client ids.
    ''' </summary>
    Public Sub ActualizarUsuarioEmpresa(ByVal usuario_id As Int64, ByVal nombre As String, ByVal tipo_agente As String, ByVal vendedor_id As Int64, ByVal cliente_id As Int64)
        Dim sSQL As String
        Dim cmdGuardar As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "UPDATE SOL_USUARIOS_PORTAL SET NOMBRE=@nombre" _
                & ", TIPO_USUARIO=@tipo_agente" _
                & ", VENDEDOR_ID=" & vendedor_id _
                & ", CLIENTE_ID=" & cliente_id _
                & " WHERE USUARIO_ID=" & usuario_id
        cmdGuardar.CommandText = sSQL
        cmdGuardar.Connection = modConexion.fbCon
        cmdGuardar.Parameters.AddWithValue("@nombre", nombre)
        cmdGuardar.Parameters.AddWithValue("@tipo_agente", tipo_agente)
        cmdGuardar.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Records that document docto_ve_fte_id leads to docto_ve_dest_id, sending −1 as the link id.
    ''' The insert joins FBTRANS, so the link commits or rolls back with the caller's other work.
    ''' </summary>
    Public Sub GuardarDoctosLigasVe(ByVal docto_ve_fte_id As Int64, ByVal docto_ve_dest_id As Int64, ByVal FBTRANS As FbTransaction)
        Dim sSQL As String
        Dim cmdInsert As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "INSERT INTO DOCTOS_VE_LIGAS(DOCTO_VE_LIGA_ID,DOCTO_VE_FTE_ID,DOCTO_VE_DEST_ID)" _
                & " VALUES (" & -1 _
                & "," & docto_ve_fte_id _
                & "," & docto_ve_dest_id & ")"
        cmdInsert.CommandText = sSQL
        cmdInsert.Connection = modConexion.fbCon
        cmdInsert.Transaction = FBTRANS
        cmdInsert.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Updates the VALOR of an existing REGISTRY row; a name with no row changes nothing, as no row
    ''' is inserted.
    ''' </summary>
    Public Sub GuardarValorRegistry(ByVal atributo As String, ByVal valor As String)
        Dim sSQL As String

        Dim cmdGuardarRegistry As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "UPDATE REGISTRY SET VALOR=@valor WHERE NOMBRE=@atributo"
        cmdGuardarRegistry.CommandText = sSQL
        cmdGuardarRegistry.Connection = modConexion.fbCon
        cmdGuardarRegistry.Parameters.AddWithValue("@valor", valor)
        cmdGuardarRegistry.Parameters.AddWithValue("@atributo", atributo)
        cmdGuardarRegistry.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' fbCap version; GuardarInfoCorreo writes the mail settings through it, so those REGISTRY rows
    ''' must already exist.
    ''' </summary>
    Public Sub GuardarValorRegistryCap(ByVal atributo As String, ByVal valor As String)
        Dim sSQL As String

        Dim cmdGuardarRegistry As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "UPDATE REGISTRY SET VALOR=@valor WHERE NOMBRE=@atributo"
        cmdGuardarRegistry.CommandText = sSQL
        cmdGuardarRegistry.Connection = modConexion.fbCap
        cmdGuardarRegistry.Parameters.AddWithValue("@valor", valor)
        cmdGuardarRegistry.Parameters.AddWithValue("@atributo", atributo)
        cmdGuardarRegistry.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' VALOR_MEMO update on fbCon; a missing row is not created.
    ''' </summary>
    Public Sub GuardarValorMemoRegistry(ByVal atributo As String, ByVal valor As String)
        Dim sSQL As String

        Dim cmdGuardarRegistry As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "UPDATE REGISTRY SET VALOR_MEMO=@valor WHERE NOMBRE=@atributo"
        cmdGuardarRegistry.CommandText = sSQL
        cmdGuardarRegistry.Connection = modConexion.fbCon
        cmdGuardarRegistry.Parameters.AddWithValue("@valor", valor)
        cmdGuardarRegistry.Parameters.AddWithValue("@atributo", atributo)
        cmdGuardarRegistry.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' VALOR_MEMO update on fbCap, used for the address list and the notification text.
    ''' </summary>
    Public Sub GuardarValorMemoRegistryCap(ByVal atributo As String, ByVal valor As String)
        Dim sSQL As String

        Dim cmdGuardarRegistry As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "UPDATE REGISTRY SET VALOR_MEMO=@valor WHERE NOMBRE=@atributo"
        cmdGuardarRegistry.CommandText = sSQL
        cmdGuardarRegistry.Connection = modConexion.fbCap
        cmdGuardarRegistry.Parameters.AddWithValue("@valor", valor)
        cmdGuardarRegistry.Parameters.AddWithValue("@atributo", atributo)
        cmdGuardarRegistry.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Inserts a company connection on fbCap with the id given by the caller; every text field
    ''' travels as a parameter. GetInfoConexionEmpresaCap reads the same columns.
    ''' </summary>
    Public Sub GuardarConexionEmpresaCap(ByVal conexion_empresa_id As Int64, ByVal tipo As String, ByVal nombre As String, _
                                         ByVal servidor As String, ByVal carpeta_datos As String, ByVal empresa As String, ByVal pd As String)
        Dim sSQL As String

        Dim cmdGuardar As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "INSERT INTO SOL_CONEXIONES_EMPRESAS (CONEXION_EMPRESA_ID, NOMBRE, TIPO_CONEXION, SERVIDOR, CARPETA_DATOS, EMPRESA, PD)" _
                & " VALUES (" & conexion_empresa_id _
                & ",@nombre" _
                & ",@tipo" _
                & ",@servidor" _
                & ",@carpeta_datos" _
                & ",@empresa" _
                & ",@pd);"

        cmdGuardar.CommandText = sSQL
        cmdGuardar.Connection = modConexion.fbCap
        cmdGuardar.Parameters.AddWithValue("@nombre", nombre)
        cmdGuardar.Parameters.AddWithValue("@tipo", tipo)
        cmdGuardar.Parameters.AddWithValue("@servidor", servidor)
        cmdGuardar.Parameters.AddWithValue("@carpeta_datos", carpeta_datos)
        cmdGuardar.Parameters.AddWithValue("@empresa", empresa)
        cmdGuardar.Parameters.AddWithValue("@pd", pd)
        cmdGuardar.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Rewrites all fields of an existing company connection on fbCap by id; an unknown id changes
    ''' nothing.
    ''' </summary>
    Public Sub ActualizarConexionEmpresaCap(ByVal conexion_empresa_id As Int64, ByVal tipo As String, ByVal nombre As String, _
                                         ByVal servidor As String, ByVal carpeta_datos As String, ByVal empresa As String, ByVal pd As String)
        Dim sSQL As String
        Dim cmdGuardar As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "UPDATE SOL_CONEXIONES_EMPRESAS SET NOMBRE=@nombre" _
                & ", TIPO_CONEXION=@tipo" _
                & ", SERVIDOR=@servidor" _
                & ", CARPETA_DATOS=@carpeta_datos" _
                & ", EMPRESA=@empresa" _
                & ", PD=@pd" _
                & " WHERE CONEXION_EMPRESA_ID=" & conexion_empresa_id

        cmdGuardar.CommandText = sSQL
        cmdGuardar.Connection = modConexion.fbCap
        cmdGuardar.Parameters.AddWithValue("@nombre", nombre)
        cmdGuardar.Parameters.AddWithValue("@tipo", tipo)
        cmdGuardar.Parameters.AddWithValue("@servidor", servidor)
        cmdGuardar.Parameters.AddWithValue("@carpeta_datos", carpeta_datos)
        cmdGuardar.Parameters.AddWithValue("@empresa", empresa)
        cmdGuardar.Parameters.AddWithValue("@pd", pd)
        cmdGuardar.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Same link insert on fbCon without a transaction.
    ''' </summary>
    Public Sub GuardarDoctosLigasVe(ByVal docto_ve_fte_id As Int64, ByVal docto_ve_dest_id As Int64)
        Dim sSQL As String
        Dim cmdInsert As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "INSERT INTO DOCTOS_VE_LIGAS(DOCTO_VE_LIGA_ID,DOCTO_VE_FTE_ID,DOCTO_VE_DEST_ID)" _
                & " VALUES (" & -1 _
                & "," & docto_ve_fte_id _
                & "," & docto_ve_dest_id & ")"
        cmdInsert.CommandText = sSQL
        cmdInsert.Connection = modConexion.fbCon
        cmdInsert.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Generic lookup: returns column elemento_id, as Int64, of the first row in tabla where campo
    ''' equals busca. Column, table and field names are joined into the SQL text while busca is a
    ''' parameter; no row gives 0. ValidarUsuario uses it to detect a repeated user name.
    ''' </summary>
    Public Function GetElementoTablaId(ByVal elemento_id As String, ByVal campo As String, ByVal busca As String, ByVal tabla As String) As Int64
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetElmtoId As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "Select " & elemento_id & " FROM " & tabla & " WHERE " & campo & " =@busca"

        cmdGetElmtoId.Connection = modConexion.fbCon
        cmdGetElmtoId.CommandText = sSQL
        cmdGetElmtoId.Parameters.AddWithValue("@busca", busca)
        dr = cmdGetElmtoId.ExecuteReader
        If dr.Read Then
            If Not dr.GetString(0) Is DBNull.Value Then
                GetElementoTablaId = dr.GetInt64(0)
            Else
                GetElementoTablaId = 0
            End If
        Else
            GetElementoTablaId = 0
        End If

    End Function

    ''' <summary>
    ''' Numeric overload: busca is written into the SQL text as a number.
    ''' </summary>
    Public Function GetElementoTablaId(ByVal elemento_id As String, ByVal campo As String, ByVal busca As Int64, ByVal tabla As String) As Int64
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetElmtoId As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "Select " & elemento_id & " FROM " & tabla & " WHERE " & campo & " =" & busca

        cmdGetElmtoId.Connection = modConexion.fbCon
        cmdGetElmtoId.CommandText = sSQL
        dr = cmdGetElmtoId.ExecuteReader
        If dr.Read Then
            If Not dr.GetString(0) Is DBNull.Value Then
                GetElementoTablaId = dr.GetInt64(0)
            Else
                GetElementoTablaId = 0
            End If
        Else
            GetElementoTablaId = 0
        End If

    End Function

    ''' <summary>
    ''' String lookup run on fbCap.
    ''' </summary>
    Public Function GetElementoTablaIdCap(ByVal elemento_id As String, ByVal campo As String, ByVal busca As String, ByVal tabla As String) As Int64
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetElmtoId As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT " & elemento_id & " FROM " & tabla & " WHERE " & campo & " =@busca"

        cmdGetElmtoId.Connection = modConexion.fbCap
        cmdGetElmtoId.CommandText = sSQL
        cmdGetElmtoId.Parameters.AddWithValue("@busca", busca)
        dr = cmdGetElmtoId.ExecuteReader
        If dr.Read Then
            If Not dr.GetString(0) Is DBNull.Value Then
                GetElementoTablaIdCap = dr.GetInt64(0)
            Else
                GetElementoTablaIdCap = 0
            End If
        Else
            GetElementoTablaIdCap = 0
        End If

    End Function


    ''' <summary>
    ''' String lookup on fbCon joined to fbtrans, so rows written earlier in that transaction are
    ''' visible.
    ''' </summary>
    Public Function GetElementoTablaId(ByVal elemento_id As String, ByVal campo As String, ByVal busca As String, ByVal tabla As String, ByVal fbtrans As FbTransaction) As Int64
        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetElmtoId As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT " & elemento_id & " FROM " & tabla & " WHERE " & campo & " =@busca"

        cmdGetElmtoId.Connection = modConexion.fbCon
        cmdGetElmtoId.Transaction = fbtrans
        cmdGetElmtoId.CommandText = sSQL
        cmdGetElmtoId.Parameters.AddWithValue("@busca", busca)
        dr = cmdGetElmtoId.ExecuteReader
        If dr.Read Then
            If Not dr.GetString(0) Is DBNull.Value Then
                GetElementoTablaId = dr.GetInt64(0)
            Else
                GetElementoTablaId = 0
            End If
        Else
            GetElementoTablaId = 0
        End If

    End Function

    ''' <summary>
    ''' Reloads grdUsuarios on frmAdministradorPortalPedidosWeb with the id, name and status label
    ''' of every web-service user, ordered by name; the grid needs at least three columns in that
    ''' order.
    ''' </summary>
    Public Sub LlenargrdUsuarios()

        Dim sSQL As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGetUsuarios As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT USUARIO_WS_ID, NOMBRE, IIF(ESTATUS='A','Activo','Inactivo')" _
                & " FROM SOL_USUARIOS_WS" _
                & " ORDER BY 2"

        cmdGetUsuarios.Connection = modConexion.fbCon
        cmdGetUsuarios.CommandText = sSQL
        dr = cmdGetUsuarios.ExecuteReader
        With frmAdministradorPortalPedidosWeb.grdUsuarios.Rows
            .Clear()
            While dr.Read
                .Add(dr.GetInt64(0), dr.GetString(1), dr.GetString(2))
            End While
        End With
        cmdGetUsuarios.Dispose()
        dr.Close()
    End Sub

    ''' <summary>
    ''' Reads one company connection on fbCap into seven strings in column order; no row gives "0"
    ''' at index 0 and empty text elsewhere.
    ''' </summary>
    Public Function GetInfoConexionEmpresaCap(ByVal conexion_empresa_id As Int64) As String()
        Dim sSQL As String
        Dim info(6) As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGet As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT CONEXION_EMPRESA_ID, NOMBRE, TIPO_CONEXION, SERVIDOR, CARPETA_DATOS, EMPRESA, PD" _
                & " FROM SOL_CONEXIONES_EMPRESAS" _
                & " WHERE CONEXION_EMPRESA_ID=" & conexion_empresa_id _
                & " ORDER BY 1"

        cmdGet.Connection = modConexion.fbCap
        cmdGet.CommandText = sSQL
        dr = cmdGet.ExecuteReader
        If dr.Read Then
            If Not dr.GetString(0) Is DBNull.Value Then
                info(0) = dr.GetString(0)
                info(1) = dr.GetString(1)
                info(2) = dr.GetString(2)
                info(3) = dr.GetString(3)
                info(4) = dr.GetString(4)
                info(5) = dr.GetString(5)
                info(6) = dr.GetString(6)
            Else
                info(0) = "0"
                info(1) = ""
                info(2) = ""
                info(3) = ""
                info(4) = ""
                info(5) = ""
                info(6) = ""
            End If
        Else
            info(0) = "0"
            info(1) = ""
            info(2) = ""
            info(3) = ""
            info(4) = ""
            info(5) = ""
            info(6) = ""
        End If

        Return info
    End Function

    ''' <summary>
    ''' Fills a CheckedListBox from a query whose columns are text, integer id and a flag; an item
    ''' is checked only when the flag is "S". cont follows the order of Add, which equals the item
    ''' index because the list was cleared first.
    ''' </summary>
    Public Sub LlenarClb(ByVal chkl As CheckedListBox, ByVal sql As String)
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader
        Dim cont As Integer

        Dim cmdFiller As New FirebirdSql.Data.FirebirdClient.FbCommand
        cmdFiller.Connection = modConexion.fbCon
        cmdFiller.CommandText = sql
        dr = cmdFiller.ExecuteReader
        With chkl
            .Items.Clear()
            cont = 0
            While dr.Read
                .Items.Add(New ItemData(dr.GetString(0), dr.GetInt64(1)))
                .SetItemChecked(cont, IIf(dr.GetString(2) = "S", True, False))
                dr.NextResult()
                cont = cont + 1
            End While
        End With

        cmdFiller.Dispose()
        dr.Close()

    End Sub

    ''' <summary>
    ''' Switches frmUsuario between viewing and editing: valor True enables every field and Guardar
    ''' and disables Editar; False does the reverse.
    ''' </summary>
    Public Sub DesbloquearUsuario(ByVal valor As Boolean)
        With frmUsuario
            .tsbEditar.Enabled = Not valor
            .tsbGuardar.Enabled = valor
            .txtNombre.Enabled = valor
            .txtContraseña.Enabled = valor
            .txtConfirmacion.Enabled = valor
            .cmbAlmacen.Enabled = valor
            .cmbCaja.Enabled = valor
            .cmbCajero.Enabled = valor
            .cmbVendedor.Enabled = valor
            .cmbFormaPago.Enabled = valor
            .cmbEstatus.Enabled = valor
        End With
    End Sub

    ''' <summary>
    ''' Checks frmUsuario in order: name present, name not taken (new user only), password present,
    ''' confirmation present, and both equal. The first failure shows its message, moves focus to
    ''' that field and returns False.
    ''' </summary>
    Public Function ValidarUsuario() As Boolean
        With frmUsuario
            If .txtNombre.Text = "" Then
                MsgBox("Indique un nombre de usuario antes de continuar.", MsgBoxStyle.Information)
                .txtNombre.Select()
                Return False
            ElseIf GetElementoTablaId("USUARIO_WS_ID", "NOMBRE", .txtNombre.Text, "SOL_USUARIOS_WS") > 0 And nuevo_usuario = True Then
                MsgBox("Ya existe un usuario con ese nombre.", MsgBoxStyle.Information)
                .txtNombre.Select()
                Return False
            ElseIf .txtContraseña.Text = "" Then
                MsgBox("Indique una contraseña antes de continuar.", MsgBoxStyle.Information)
                .txtContraseña.Select()
                Return False
            ElseIf .txtConfirmacion.Text = "" Then
                MsgBox("Indique la confirmación de la contraseña antes de continuar.", MsgBoxStyle.Information)
                .txtConfirmacion.Select()
                Return False
            ElseIf .txtContraseña.Text <> .txtConfirmacion.Text Then
                MsgBox("la confirmación no coincide con la contraseña.", MsgBoxStyle.Information)
                .txtConfirmacion.Select()
                Return False
            Else
                Return True
            End If
        End With
    End Function

    ''' <summary>
    ''' Reads one portal user into six strings; index 3 is "Agente" for type 'A' and "Cliente" for
    ''' any other type.
    ''' </summary>
    Public Function GetInfoUsuarioEmpresa(ByVal usuario_id As Int64) As String()
        Dim sSQL As String
        Dim info(5) As String
        Dim dr As FirebirdSql.Data.FirebirdClient.FbDataReader

        Dim cmdGet As New FirebirdSql.Data.FirebirdClient.FbCommand
        sSQL = "SELECT USUARIO_ID,NOMBRE, TIPO_USUARIO, IIF(TIPO_USUARIO='A','Agente','Cliente'), VENDEDOR_ID, CLIENTE_ID" _
                & " FROM SOL_USUARIOS_PORTAL" _
                & " WHERE USUARIO_ID=" & usuario_id

        cmdGet.Connection = modConexion.fbCon
        cmdGet.CommandText = sSQL
        dr = cmdGet.ExecuteReader
        If dr.Read Then
            If Not dr.GetString(0) Is DBNull.Value Then
                info(0) = dr.GetString(0)
                info(1) = dr.GetString(1)
                info(2) = dr.GetString(2)
                info(3) = dr.GetString(3)
                info(4) = dr.GetString(4)
                info(5) = dr.GetString(5)
            Else
                info(0) = "0"
                info(1) = ""
                info(2) = ""
                info(3) = ""
                info(4) = ""
                info(5) = ""
            End If
        Else
            info(0) = "0"
            info(1) = ""
            info(2) = ""
            info(3) = ""
            info(4) = ""
            info(5) = ""
        End If

        Return info
    End Function

    ''' <summary>
    ''' Locks the mail settings on the administrator form, leaving only Editar enabled;
    ''' DesbloquearCorreo sets each of these controls to the opposite state.
    ''' </summary>
    Public Sub BloquearCorreo()
        With frmAdministradorPortalPedidosWeb
            .tsbEditarCorreo.Enabled = True
            .tsbGuardarCorreo.Enabled = False
            .txtServidor.Enabled = False
            .txtPuerto.Enabled = False
            .txtCorreo.Enabled = False
            .txtContraseña.Enabled = False
            .txtRemitente.Enabled = False
            .chkUsarSSL.Enabled = False
            .txtAsunto.Enabled = False
            .txtCorreosNotificar.Enabled = False
            .rctNotificacionUsuarioNuevo.Enabled = False
        End With
    End Sub

    Public Sub DesbloquearCorreo()
        With frmAdministradorPortalPedidosWeb
            .tsbEditarCorreo.Enabled = False
            .tsbGuardarCorreo.Enabled = True
            .txtServidor.Enabled = True
            .txtPuerto.Enabled = True
            .txtCorreo.Enabled = True
            .txtContraseña.Enabled = True
            .txtRemitente.Enabled = True
            .chkUsarSSL.Enabled = True
            .txtAsunto.Enabled = True
            .txtCorreosNotificar.Enabled = True
            .rctNotificacionUsuarioNuevo.Enabled = True
        End With
    End Sub

    ''' <summary>
    ''' Loads the mail settings from REGISTRY on fbCap; the SSL box is checked only for "S", and the
    ''' address list and notification text come from VALOR_MEMO.
    ''' </summary>
    Public Sub CargarInfoCorreo()
        With frmAdministradorPortalPedidosWeb
            .txtServidor.Text = GetValorRegistryCap("SOL_SERVIDOR")
            .txtPuerto.Text = GetValorRegistryCap("SOL_PUERTO")
            .txtCorreo.Text = GetValorRegistryCap("SOL_CUENTA_CORREO")
            .txtContraseña.Text = GetValorRegistryCap("SOL_PWD")
            .txtRemitente.Text = GetValorRegistryCap("SOL_REMITENTE")
            .chkUsarSSL.Checked = IIf(GetValorRegistryCap("SOL_USAR_SSL") = "S", True, False)
            .txtAsunto.Text = GetValorRegistryCap("SOL_ASUNTO")
            .txtCorreosNotificar.Text = GetValorMemoRegistryCap("SOL_CORREOS_NOTIFICAR")
            .rctNotificacionUsuarioNuevo.Text = GetValorMemoRegistryCap("SOL_TEXTO_NOTIFICACION")
        End With
    End Sub

    ''' <summary>
    ''' Writes the same settings back, the SSL box as "S" or "N"; each write only updates a row that
    ''' already exists.
    ''' </summary>
    Public Sub GuardarInfoCorreo()
        With frmAdministradorPortalPedidosWeb
            GuardarValorRegistryCap("SOL_SERVIDOR", .txtServidor.Text)
            GuardarValorRegistryCap("SOL_PUERTO", .txtPuerto.Text)
            GuardarValorRegistryCap("SOL_CUENTA_CORREO", .txtCorreo.Text)
            GuardarValorRegistryCap("SOL_PWD", .txtContraseña.Text)
            GuardarValorRegistryCap("SOL_REMITENTE", .txtRemitente.Text)
            GuardarValorRegistryCap("SOL_USAR_SSL", IIf(.chkUsarSSL.Checked, "S", "N"))
            GuardarValorRegistryCap("SOL_ASUNTO", .txtAsunto.Text)
            GuardarValorMemoRegistryCap("SOL_CORREOS_NOTIFICAR", .txtCorreosNotificar.Text)
            GuardarValorMemoRegistryCap("SOL_TEXTO_NOTIFICACION", .rctNotificacionUsuarioNuevo.Text)
        End With
    End Sub

    ''' <summary>
    ''' Turns a registration into a user on fbCap: draws a new id, copies USUARIO and PWD from
    ''' SOL_REGISTROS into SOL_USUARIOS with status 'I', then writes the new id back into the
    ''' registration. Both statements run without an explicit transaction; an unknown registro_id
    ''' inserts and updates nothing.
    ''' </summary>
    Public Sub CrearUsuarioRegistro(ByVal registro_id As Int64)
        Dim sSQL As String
        Dim cmdGuardar As New FirebirdSql.Data.FirebirdClient.FbCommand
        Dim usuario_id As Int64

        usuario_id = GenCatalogoIDCap()
        cmdGuardar.Connection = modConexion.fbCap

        sSQL = "INSERT INTO SOL_USUARIOS(" _
                & "USUARIO_ID, NOMBRE, PD, ESTATUS)" _
                & " SELECT " & usuario_id & ", USUARIO, PWD, 'I'" _
                & " FROM SOL_REGISTROS" _
                & " WHERE REGISTRO_ID=" & registro_id

        cmdGuardar.CommandText = sSQL
        cmdGuardar.ExecuteNonQuery()

        sSQL = "UPDATE SOL_REGISTROS SET USUARIO_ID=" & usuario_id _
                & " WHERE REGISTRO_ID=" & registro_id

        cmdGuardar.CommandText = sSQL
        cmdGuardar.ExecuteNonQuery()

    End Sub

End Module
