Imports DRATEREX

''' <summary>The football jobs of the 2015 menu (frmMenu's hidden "2015" button), each through frmFecha and its menu button
''' to the data load and "Generar", read back from what the Illustrator stand-in saved under WelrodorLioCS4_2015.</summary>
Public Class Futbol2015Tests

    Private Const FUTBOL_2015 As String = "/Drasara/Graficos/WelrodorLioCS4_2015/Futbol/"

    Private Shared Function Borrar(ParamArray ficheros() As String) As String()
        For Each f In ficheros
            IO.File.Delete(f)
        Next
        Return ficheros
    End Function

    ''' <summary>1st, 2nd division and women's league: the three OMO calendars and standings, the template downloaded and
    ''' filled; the backgrounds of the rows the league lacks are removed.</summary>
    <Fact>
    Public Sub Futbol_2015_primera_segunda_y_femenina()
        Dim ficheros = Borrar(FUTBOL_2015 & "WelrodorLio_Futbol_Primera_Segunda_Femenina_Verde_2021.ai",
                              "/Drasara/Graficos/Plantillas/Illustrator/WelrodorLioCS4_2015/Futbol/WelrodorLio_Plantilla_Futbol_Primera_Segunda_Femenina_Verde_2021.ai",
                              FUTBOL_2015 & "WelrodorLio_Futbol_Liga_Femenina_Azul_2021.ai")
        Dim fin = ficheros(0)
        Dim textos = Menu2015(#3/5/2023#, Function(f) f.btn_WelrodorLio_ESP_Futbol,
            Paso(Of frmWelrodorLio2015_ESP)(Sub(f)
                                                f.btn_Cargar.PerformClick()
                                                f.btn_Generar_Grafico.PerformClick()
                                                f.Close()
                                            End Sub))
        Assert.Contains("GRÁFICO GENERADO", textos)
        Assert.DoesNotContain("NO SE HA PODIDO", textos)
        Assert.Equal("JORNADA 2", Texto(ficheros(2), "CAB_JORNADA"))   ' every variant's template is served
        Assert.Equal("J2", Texto(fin, "CAB_JORNADA_1"))
        Assert.Equal("Club Atlético Arlanza", Texto(fin, "CLF1_EQU").Split(CChar(vbCr))(0))
        Assert.Equal({"J2", "Club Atlético Arlanza"}, {Texto(fin, "CAB_JORNADA_2"), Texto(fin, "CLF2_EQU").Split(CChar(vbCr))(0)})   ' the 2nd division too
        Assert.Equal("3" & vbCr & "1" & vbCr & "1" & vbCr & "0", Texto(fin, "CLF3_PUN"))
        ' Four teams: the row backgrounds from the fifth on go, the first missing one ends the removal.
        Assert.Equal({"CLF1_FONDO4"}, XElement.Load(fin).Descendants("PathItem").Select(Function(x) CStr(x.Attribute("Name"))))
    End Sub

    ''' <summary>Foreign leagues: the four default leagues loaded from OMO; the English one (4th slot) into its template.</summary>
    <Fact>
    Public Sub Futbol_2015_ligas_extranjeras()
        Dim fin = Borrar(FUTBOL_2015 & "WelrodorLio_Futbol_Liga_Inglesa_Verde.ai", FUTBOL_2015 & "WelrodorLio_Futbol_Liga_Alemana_Azul.ai")(0)
        Dim textos = Menu2015(#3/5/2023#, Function(f) f.btn_WelrodorLio_EXT,
            Paso(Of frmWelrodorLio2015_EXT)(Sub(f)
                                                f.btn_Cargar.PerformClick()
                                                f.btn_Generar_Grafico.PerformClick()
                                                f.Close()
                                            End Sub))
        Assert.Contains("GRÁFICO GENERADO", textos)
        Assert.Equal("JORNADA 2", Texto(fin, "CAB_JORNADA"))
        Assert.Equal("Premier League ", Texto(fin, "CAB_COMPE"))
        Assert.Equal("Aire United" & vbCr & "Cam Town" & vbCr & "Dee Athletic" & vbCr & "Bure Rovers", Texto(fin, "CLF1_EQU"))
        Assert.Equal("Bure Rovers" & vbCr & vbCr & "Dee Athletic" & vbCr, Texto(fin, "RES1_EQUL"))
        Assert.Equal("Bundesliga ", Texto(FUTBOL_2015 & "WelrodorLio_Futbol_Liga_Alemana_Azul.ai", "CAB_COMPE"))   ' each league's template is served
    End Sub

    ''' <summary>Groups of 4 (Champions): the Europa League's groups from OMO into the 8-slot templates.</summary>
    <Fact>
    Public Sub Futbol_2015_grupos_champions()
        Dim fin = Borrar(FUTBOL_2015 & "WelrodorLio_Futbol_Europa_League_Grupos_2_Azul.ai")(0)
        Dim textos = Menu2015(#9/7/2022#, Function(f) f.btn_WelrodorLio_Champions,
            Paso(Of frmWelrodorLio2015_Champions)(Sub(f)
                                                      f.txt_idCompeElvitra.Text = "6"
                                                      f.txt_idSeasonElvitra.Text = "2022"
                                                      f.btn_Cargar.PerformClick()
                                                      f.btn_Generar_Grafico.PerformClick()
                                                      f.Close()
                                                  End Sub))
        Assert.Contains("GRÁFICOS GENERADOS", textos)
        Assert.DoesNotContain("ERROR", textos)
        Assert.Equal("GRUPO B", Texto(fin, "NB_GRUPO_B"))
        Assert.Equal("Europa League", Texto(fin, "CAB_COMPE"))
        Assert.Equal("Cea Club de Fútbol - Cam Town" & vbCr & "Deporte Duratón - Dee Athletic", Texto(fin, "ACT_B_PARTIDO"))
        ' Two groups checked: the template's further slots (GRUPO_C) go.
        Assert.Equal({"DATOS", "GRUPO_A", "GRUPO_B"}, XElement.Load(fin).Descendants("Layer").Select(Function(x) CStr(x.Attribute("Name"))).Where(Function(n) Not n.Contains("_JORNADA_") AndAlso Not n.StartsWith("RESULTADOS_")))
    End Sub

    ''' <summary>Euro/World groups: two groups checked, the 2-group template.</summary>
    <Fact>
    Public Sub Futbol_2015_grupos_eurocopa()
        Dim fin = Borrar(FUTBOL_2015 & "WelrodorLio_Futbol_Europa_League_2Grupos_Azul.ai")(0)
        Dim textos = Menu2015(#9/7/2022#, Function(f) f.btn_WelrodorLio_Eurocopa,
            Paso(Of frmWelrodorLio2015_Eurocopa)(Sub(f)
                                                     f.txt_idCompeElvitra.Text = "6"
                                                     f.txt_idSeasonElvitra.Text = "2022"
                                                     f.btn_Cargar.PerformClick()
                                                     f.btn_Generar_Grafico.PerformClick()
                                                     f.Close()
                                                 End Sub))
        Assert.Contains("GRÁFICOS GENERADOS", textos)
        Assert.Equal("GRUPO B", Texto(fin, "NB_GRUPO_B"))
        Assert.Equal("Cam Town" & vbCr & "Deporte Duratón" & vbCr & "Dee Athletic" & vbCr & "Cea Club de Fútbol", Texto(fin, "CLF_B_EQU"))
    End Sub

    ''' <summary>World Cup 2018 (hidden button): the groups' standings, then the played matches into the frames named by their id,
    ''' both on the one document Illustrator has open.</summary>
    <Fact>
    Public Sub Futbol_2015_mundial_2018()
        Dim fin = Borrar(FUTBOL_2015 & "WelrodorLio_Especial_Futbol_Mundial_2018.ai",
                         "/Drasara/Graficos/Plantillas/Illustrator/WelrodorLioCS4_2015/Futbol/WelrodorLio_Plantilla_Futbol_Mundial_2018.ai")(0)
        Dim textos = Menu2015(#9/7/2022#, Function(f) f.Button1,
            Paso(Of Frm_Mundial)(Sub(f)
                                     f.txt_idCompeElvitra.Text = "6"
                                     f.txt_idSeasonElvitra.Text = "2022"
                                     f.btn_Cargar.PerformClick()
                                     f.btn_Generar_Grafico.PerformClick()
                                     f.Close()
                                 End Sub))
        Assert.Contains("GRÁFICOS GENERADOS", textos)
        Assert.Equal("Cam Town" & vbCr & "Deporte Duratón" & vbCr & "Dee Athletic" & vbCr & "Cea Club de Fútbol", Texto(fin, "CLF_B_EQU"))
        Assert.Equal("1", Texto(fin, "CLF_JOR"))
        Assert.Equal({"Club Atlético Arlanza" & vbCr & "Aire United", "Real Bernesga" & vbCr & "Bure Rovers"}, {Texto(fin, "PAR_ID_360601"), Texto(fin, "PAR_ID_360602")})
    End Sub

    ''' <summary>World Cup 2018: a blank competition id, then one whose standings can't be downloaded (no feed): each load
    ''' says it could not load the standings, and "Generar" stays off.</summary>
    <Fact>
    Public Sub Futbol_2015_mundial_2018_sin_clasificacion()
        Dim generar As New List(Of Boolean)
        Dim textos = Menu2015(#9/7/2022#, Function(f) f.Button1,
            Paso(Of Frm_Mundial)(Sub(f)
                                     f.txt_idSeasonElvitra.Text = "2022"
                                     For Each id In {"", "7"}
                                         f.txt_idCompeElvitra.Text = id
                                         f.btn_Cargar.PerformClick()
                                         generar.Add(f.btn_Generar_Grafico.Enabled)
                                     Next
                                     f.Close()
                                 End Sub))
        Assert.Equal(2, textos.Split({"NO SE HA PODIDO CARGAR LA CLASIFICACIÓN"}, StringSplitOptions.None).Length - 1)
        Assert.DoesNotContain("DATOS CARGADOS", textos)
        Assert.Equal({False, False}, generar)
    End Sub

    ''' <summary>Match graphics: loading the chosen match's players again lists each player once, in his team's list.</summary>
    <Fact>
    Public Sub Futbol_2015_partido_jugadores_cargados_dos_veces()
        Dim listas As New List(Of Integer)
        Menu2015(#3/4/2023#, Function(f) f.Button2,
            Paso(Of FormWelrodorLio2015_FB_Partido)(Sub(f)
                                                        f.TxtIdCompe.Text = "23"
                                                        f.TxtIdSeason.Text = "2022"
                                                        f.btn_Cargar.PerformClick()
                                                        f.cbPartidos.SelectedIndex = 0
                                                        f.BtnJug.PerformClick()
                                                        f.BtnJug.PerformClick()
                                                        listas.AddRange({f.LstJugadores1.Items.Count, f.LstJugadores2.Items.Count})
                                                        f.Close()
                                                    End Sub))
        Assert.Equal({3, 2}, listas)
    End Sub

    ''' <summary>Match graphics: the graphic day's matches from OMO F1, the chosen one's F9 team figures into the teams' template.</summary>
    <Fact>
    Public Sub Futbol_2015_partido()
        ' The match's name in the file comes with the feed's or Garbeto's team names, as the sport last loaded leaves it.
        Borrar(IO.Directory.GetFiles(FUTBOL_2015, "WelrodorLio_Plantilla_Futbol_Partido_*"))
        Dim textos = Menu2015(#2/25/2023#, Function(f) f.Button2,
            Paso(Of FormWelrodorLio2015_FB_Partido)(Sub(f)
                                                        f.TxtIdCompe.Text = "23"
                                                        f.TxtIdSeason.Text = "2022"
                                                        f.btn_Cargar.PerformClick()
                                                        f.cbPartidos.SelectedIndex = 0
                                                        f.BtnJug.PerformClick()
                                                        f.BtnJugSel.PerformClick()
                                                        f.btn_Generar_Grafico.PerformClick()
                                                        f.Close()
                                                    End Sub))
        Assert.Contains("GRÁFICOS GENERADOS", textos)
        Dim fin = IO.Directory.GetFiles(FUTBOL_2015, "*Arlanza-_Real Bernesga_Equipos.ai").Single()
        Assert.Single(IO.Directory.GetFiles(FUTBOL_2015, "*Arlanza-_Real Bernesga_Jugadores_0.ai"))
        Assert.Equal({"2", "0", "60%", "40%"}, {Texto(fin, "RESL"), Texto(fin, "RESV"), Texto(fin, "POS_L"), Texto(fin, "POS_V")})
    End Sub
End Class
