Imports CalleDex

''' <summary>
''' El XML de la etapa de ciclismo (LISTACLF y Peliculas) con nombres que llevan &amp;, comillas o &lt;, con una
''' clasificación borrada y con un hecho que trae la hora UTC pero no su desfase; el DG (motor y ciclismo) sin datos
''' generales.
''' </summary>
Partial Public Class CalleDexTests

    Private Shared Function Fila(t As Data.DataTable, ParamArray valores() As Object) As Data.DataRow
        Dim r = t.NewRow()
        InicializarRowDS(r)
        For i = 0 To valores.Length - 1 Step 2
            r(CStr(valores(i))) = valores(i + 1)
        Next
        t.Rows.Add(r)
        Return r
    End Function

    <Fact>
    Public Sub Ciclismo_XmlDeClasificacionesYPeliculaBienFormadoSinLaClasificacionBorrada()
        Menu()
        DsBaseDatos.Tables.Clear()
        AnadirTablasCiclismo()
        Fila(DsBaseDatos.Tables("Itos"), "ID", 1, "Tipo", 1, "Km", 10, "Descripcion", "Sprint Caja & Rural", "Borrado", 0)
        Fila(DsBaseDatos.Tables("Itos"), "ID", 2, "Tipo", 1, "Km", 20, "Descripcion", "Puerto borrado", "Borrado", 1)
        Fila(DsBaseDatos.Tables("Clasificacion"), "IdClf", 1, "NIDJugador", 7, "Nombre", "O'Neil ""Junior""", "Puesto", 1,
             "NombreEquipo", "Caja <Rural> & Seguros", "Dorsal", 7, "Borrado", 0)
        Dim hecho = Fila(DsBaseDatos.Tables("Pelicula"), "ID", 1, "IDEvento", 99, "Vuelta", 5, "UTC", "2026-01-01T10:00:00")
        hecho("UTCOffset") = DBNull.Value
        Dim fichero = IO.Path.Combine(IO.Path.GetTempPath(), "ciclismo_023_xml.Xml")
        streamWriter = New IO.StreamWriter(fichero, False, Text.Encoding.UTF8)
        Try
            streamWriter.WriteLine("<Partido>")
            Xml_Datos_ItosCiclismo_s()
            Xml_PeliculaCiclismo_s("0")
            streamWriter.WriteLine("</Partido>")
        Finally
            streamWriter.Close()
            streamWriter = Nothing
        End Try
        Dim xml As New Xml.XmlDocument
        xml.Load(fichero)
        Dim clfs = xml.SelectNodes("Partido/LISTACLF/CLF")
        Assert.Equal(1, clfs.Count)
        Assert.Equal("Sprint Caja & Rural", clfs(0).Attributes("DES").Value)
        Assert.Equal("O'Neil ""Junior""", xml.SelectSingleNode("Partido/LISTACLF/CLF/CRR/@NB").Value)
        Assert.Equal("Caja <Rural> & Seguros", xml.SelectSingleNode("Partido/LISTACLF/CLF/CRR/@EQ").Value)
        Assert.Equal("", xml.SelectSingleNode("Partido/Peliculas/Pelicula/@TUTC").Value)
        ' Un minuto 60 no es una hora válida.
        Assert.Equal("", CheckSiHoraValida("12:60"))
        Assert.Equal("12:59", CheckSiHoraValida("12:59"))
    End Sub
    <Fact>
    Public Sub DatosGenerales_SinFilaDeDeporteElDGVacioNoCortaElXmlYSeRellenaElEnvio()
        Menu()
        Dim fichero = IO.Path.Combine(IO.Path.GetTempPath(), "dg_023_xml.Xml")
        For Each ciclismo In {False, True}
            DsBaseDatos.Tables.Clear()
            If ciclismo Then AnadirTablasCiclismo() Else AnadirTablasMotor()
            streamWriter = New IO.StreamWriter(fichero, False, Text.Encoding.UTF8)
            Try
                If ciclismo Then Xml_Datos_GeneralesCiclismo_s("0") Else Xml_Datos_Generales()
            Finally
                streamWriter.Close()
                streamWriter = Nothing
            End Try
            Assert.Equal(CShort(DeporteElegido), strDatosEnvio.idDep)
        Next
    End Sub
    <Fact>
    Public Sub ClfGeneral_QuienNoPuntuaEnLaCarreraConservaSusPuntosGuardados()
        Menu()
        DsBaseDatos.Tables.Clear()
        AnadirTablasMotor()
        Dim compe = CodigoCompeticion
        Try
            ' A lidera con 50 puntos y B tiene 40; B gana la carrera (5 puntos) y A no la acaba.
            For Each id In {2390601, 2390602}
                Sql("INSERT INTO Jugadores (idJugador, nbJugador) VALUES (?, ?)", id, "Piloto " & id)
                Sql("INSERT INTO Equipos (idEquipo, nbEquipo) VALUES (?, ?)", id, "Equipo " & id)
                Sql("INSERT INTO ClasificacionPruebas (idCompe, idPruebaUnico, Jornada, idJugador, idEquipo, Puesto, Puntos) VALUES (23906, 101, 1, ?, ?, ?, ?)",
                    id, id, id - 2390600, If(id = 2390601, 50, 40))
            Next
            CodigoCompeticion = 23906
            CargarClfGenerales()
            DsBaseDatos.Tables("TablaPuntosCarrera").Rows.Add(1, "5")
            Fila(DsBaseDatos.Tables("Clasificacion"), "NIDJugador", 2390602, "Puesto", 1, "IdPrb", 1, "IdSubPrb", 0, "CodigoEquipo", 2390602)
            strPrueba.IdClf = 1 : strPrueba.IdSubPrb = 0 : strPrueba.Estado = 1
            CalcularClasificacionGeneral()
        Finally
            CodigoCompeticion = compe
            Sql("DELETE FROM ClasificacionPruebas WHERE idCompe = 23906")
            Sql("DELETE FROM Jugadores WHERE idJugador IN (2390601, 2390602)")
            Sql("DELETE FROM Equipos WHERE idEquipo IN (2390601, 2390602)")
        End Try
        Dim a = DsBaseDatos.Tables("ClasificacionGeneral").Select("idJugador = 2390601")(0)
        Assert.Equal(50, CInt(a("PuntosTotal")))
        Assert.Equal(1, CInt(a("PuestoNuevo")))
        Dim eqA = DsBaseDatos.Tables("ClasificacionGeneralMarcas").Select("idEquipo = 2390601")(0)
        Assert.Equal(1, CInt(eqA("PuestoNuevo")))
    End Sub
End Class
