''' <summary>
''' modMSP's helpers that no window of this program calls: folios, series and lotes kept as XML,
''' and the supplier, policy and discrete-article lookups on the connection that a login opens.
''' </summary>
Public Class ModMSPTests

    ''' <summary>fbCon and fbCap opened as the login opens them, on the database that setup.sh made.</summary>
    Private Shared Sub Conectar()
        SERVIDOR_CON = "localhost"
        CARPETA_CON = CARPETA_DATOS
        EMPRESA_CON = "EMPRESA"
        USUARIO_CON = "SYSDBA"
        CONTRASEÑA_CON = CONTRASEÑA
        modConexion.Conectar()
    End Sub

    ''' <summary>A grid of lote, unidades and fecha, with the new-row line after the rows.</summary>
    Private Shared Function Rejilla(ParamArray filas As String()()) As DataGridView
        Dim grd As New DataGridView
        grd.Columns.Add("lote", "lote")
        grd.Columns.Add("unidades", "unidades")
        grd.Columns.Add("fecha", "fecha")
        For Each fila In filas
            grd.Rows.Add(fila)
        Next
        Return grd
    End Function

    <Fact>
    Public Sub DeFolioDejaIgualUnFolioYaDeNueveCaracteres()
        Assert.Equal("A00000012", modMSP.DeFolio("A00000012"))
    End Sub

    <Fact>
    Public Sub SeriesYLotesSeAgreganYEditanEnSuXml()
        Dim series = modMSP.AgregarSerie("S2", "<series><serie posicion=""0"" clave=""S1"" /></series>")
        Assert.True(modMSP.ExisteSerie(series, "S1"))
        Assert.True(modMSP.ExisteSerie(series, "S2"))

        ' Lotes as AgregarLotesCelda writes them: the first is renamed, the second is new.
        Dim lotes = "<lotes><lote posicion=""0"" lote=""L1"" unidades=""5"" caducidad=""01/02/2027"" /></lotes>"
        Dim grd = Rejilla({"L9", "5", "01/02/2027"}, {"L2", "3", "01/03/2027"})
        For Each resultado In {modMSP.AgregarLotesGrd(grd, lotes), modMSP.AgregarSeriesLotesGrd(grd, lotes, "L")}
            Dim documento As New System.Xml.XmlDocument
            documento.LoadXml(resultado)
            Assert.Equal({"L9", "L2"}, documento.SelectNodes("/lotes/lote").Cast(Of System.Xml.XmlElement).Select(Function(e) e.GetAttribute("lote")))
            Assert.Equal(2, documento.DocumentElement.ChildNodes.Count)
        Next
    End Sub

    <Fact>
    Public Sub ConsultasDeProveedorPolizaYArticuloDiscreto()
        Conectar()
        Ejecutar("INSERT INTO PROVEEDORES VALUES (601, 'XAXX010101000', 701)")
        Ejecutar("INSERT INTO TIPOS_POLIZAS_DET VALUES (801, 2026, 3, 4)")
        Try
            Assert.Equal(701L, modMSP.GetCondPagoId("xaxx010101000"))

            ' The 25th of March, as mm/dd/yyyy.
            Assert.Equal(4, modMSP.GetSigPoliza(801, "03/25/2026", 0, True))
            modMSP.GetSigPoliza(801, "03/25/2026", 9, False)
            Assert.Equal(9, modMSP.GetSigPoliza(801, "03/25/2026", 0, True))

            ' A serie and a lote not yet in the catalog are created, and then found.
            Dim transaccion = modConexion.fbCon.BeginTransaction()
            Dim serie = modMSP.GetArticuloDiscretoId(901, "S-1", "S", "", transaccion)
            Dim lote = modMSP.GetArticuloDiscretoId(901, "L-1", "L", "25/03/2027", transaccion)
            transaccion.Commit()
            Assert.NotEqual(serie, lote)
            transaccion = modConexion.fbCon.BeginTransaction()
            Assert.Equal(serie, modMSP.GetArticuloDiscretoId(901, "S-1", "S", "", transaccion))
            Assert.Equal(lote, modMSP.GetArticuloDiscretoId(901, "L-1", "L", "25/03/2027", transaccion))
            transaccion.Commit()
            Assert.Equal(New Date(2027, 3, 25), Ejecutar("SELECT FECHA FROM ARTICULOS_DISCRETOS WHERE ART_DISCRETO_ID = @p0", lote))
        Finally
            Ejecutar("DELETE FROM PROVEEDORES WHERE PROVEEDOR_ID = 601")
            Ejecutar("DELETE FROM TIPOS_POLIZAS_DET WHERE TIPO_POLIZA_ID = 801")
            Ejecutar("DELETE FROM ARTICULOS_DISCRETOS WHERE ARTICULO_ID = 901")
        End Try
    End Sub
End Class
