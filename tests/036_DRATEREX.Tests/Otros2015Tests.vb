Imports DRATEREX

''' <summary>The 2015 menu's basketball and other-sports jobs, each from frmMenu's hidden "2015" button through
''' frmFecha to the menu's button, its data and "Generar", to the graphic the Illustrator stand-in saves.</summary>
Public Class Otros2015Tests

    Private Const GRAFICOS As String = "/Drasara/Graficos/WelrodorLioCS4_2015/"

    ''' <summary>Removes the graphics a test expects and its sport's local templates, so they are downloaded again.</summary>
    Private Shared Sub Borrar(deporte As String, ParamArray ficheros() As String)
        Dim plantillas = "/Drasara/Graficos/Plantillas/Illustrator/WelrodorLioCS4_2015/" & deporte
        If IO.Directory.Exists(plantillas) Then IO.Directory.Delete(plantillas, True)
        For Each f In ficheros
            IO.File.Delete(GRAFICOS & deporte & "/" & f & ".ai")
        Next
    End Sub

    ''' <summary>Picks the item of a combo (of the form or of its tool strip) whose indice is the one given.</summary>
    Private Shared Sub Elegir(cb As Object, indice As Integer)
        cb.SelectedItem = CType(cb.Items, IList).Cast(Of Object)().First(Function(x) CInt(x.indice) = indice)
    End Sub

    ''' <summary>ACB: the standings and the graphic day's round from Garbeto, blue and green models.</summary>
    <Fact>
    Public Sub Acb_2015_genera_los_graficos_azul_y_verde()
        Dim fin = GRAFICOS & "Baloncesto/WelrodorLio_Baloncesto_ACB_Modelo_"
        Borrar("Baloncesto", "WelrodorLio_Baloncesto_ACB_Modelo_Azul", "WelrodorLio_Baloncesto_ACB_Modelo_Verde")
        Dim textos = Menu2015(#3/5/2023#, Function(m) m.btn_WelrodorLio_ESP_ACB,
            Paso(Of frmWelrodorLio2015_Baloncesto)(Sub(f)
                                                       Elegir(f.cbCompes, 36200)
                                                       f.btn_Cargar.PerformClick()
                                                       f.btn_Generar_Grafico.PerformClick()
                                                       f.Close()
                                                   End Sub))
        Assert.Contains("GRÁFICOS GENERADOS", textos)
        Assert.Equal(" JORNADA 2", Texto(fin & "Azul.ai", "CAB_JORNADA"))
        Assert.Equal("Ebro Basket" & vbCr & "Miño Básquet" & vbCr & "Duero Club" & vbCr & "Tajo Baloncesto", Texto(fin & "Verde.ai", "CLF_EQU"))
        Assert.Equal("Tajo Baloncesto" & vbCr & "Miño Básquet", Texto(fin & "Verde.ai", "RES_EQUL").Trim(vbCr(0)))
    End Sub

    ''' <summary>Match sheet: the Euroleague's first match from Calendario (quarters, arena), its referees and the
    ''' OD figures of both teams, players' names shortened; models 1 (figures) and 2 (line-ups).</summary>
    <Fact>
    Public Sub Ficha_de_partido_2015_de_baloncesto()
        Dim fin = GRAFICOS & "Baloncesto/WelrodorLio_Baloncesto_Ficha_Partido_Modelo_"
        Borrar("Baloncesto", "WelrodorLio_Baloncesto_Ficha_Partido_Modelo_1_Azul", "WelrodorLio_Baloncesto_Ficha_Partido_Modelo_2_Verde")
        Dim grafico As frmWelrodorLio2015_BC_Partido = Nothing
        ' db/036's referees again: 018's tests clear every idArbitro from 18000 up.
        Sql("INSERT IGNORE INTO Arbitros (idArbitro, nbArbitro, Pais) VALUES (36801, 'Luis Silbato', 'ESP'), (36802, 'Dino Fischio', 'ITA')")
        Dim textos = Menu2015(#3/3/2023#, Function(m) m.btn_WelrodorLio_BC_Partido,
            Paso(Of frmWelrodorLio2015_BC_Partido)(Sub(f)
                                                       grafico = f
                                                       Elegir(f.cbCompe, 36801)
                                                       Elegir(f.cbPartidos, 1)
                                                       f.btn_Cargar.PerformClick()
                                                       f.btn_Generar_Grafico.PerformClick()
                                                       f.Close()
                                                   End Sub))
        Assert.Contains("GRÁFICOS GENERADOS", textos)
        Assert.Equal("Luis Silbato, Dino Fischio", grafico.txt_Arbitros.Text)
        Assert.Equal("Pabellón del Tormes", grafico.txt_Estadio.Text)
        Assert.Equal("20-18", Texto(fin & "1_Azul.ai", "CTO_RES1"))
        Assert.Equal("Real Tormes", Texto(fin & "1_Azul.ai", "EST_L_EQU"))
        Assert.Equal("P. Ruiz Soto" & vbCr & "I. Gil", Texto(fin & "1_Azul.ai", "JUG_L_JUG"))
        Assert.Equal("Real Tormes: P. Ruiz Soto  (20) -equipo inicial-; I. Gil  8", Texto(fin & "2_Verde.ai", "PAR_ALIL"))
    End Sub

    ''' <summary>Match sheet: a match id the calendar doesn't hold loads nothing, so it is not reported loaded and
    ''' "Generar" stays off.</summary>
    <Fact>
    Public Sub Ficha_de_partido_2015_de_un_partido_que_no_existe()
        Dim generar As Boolean = True
        Dim textos = Menu2015(#3/3/2023#, Function(m) m.btn_WelrodorLio_BC_Partido,
            Paso(Of frmWelrodorLio2015_BC_Partido)(Sub(f)
                                                       Elegir(f.cbCompe, 36801)
                                                       f.txt_idCal.Text = "999"
                                                       f.btn_Cargar.PerformClick()
                                                       generar = f.btn_Generar_Grafico.Enabled
                                                       f.Close()
                                                   End Sub))
        Assert.Contains("NO EXISTE ESTE PARTIDO", textos)
        Assert.DoesNotContain("DATOS CARGADOS", textos)
        Assert.False(generar)
    End Sub

    ''' <summary>Euroleague: the last round played and the next from Garbeto, the standings recalculated (QUABEFEN);
    ''' with no groups, the blue and green models of the whole league.</summary>
    <Fact>
    Public Sub Euroliga_2015_sin_grupos()
        Dim fin = GRAFICOS & "Baloncesto/WelrodorLio_Baloncesto_Euroliga_"
        Borrar("Baloncesto", "WelrodorLio_Baloncesto_Euroliga_Azul", "WelrodorLio_Baloncesto_Euroliga_Verde")
        Dim textos = Menu2015(#3/3/2023#, Function(m) m.btn_WelrodorLio_EuroLiga,
            Paso(Of FrmWelrodorLio2015_Euroliga)(Sub(f)
                                                     f.btn_Cargar.PerformClick()
                                                     f.btn_Generar_Grafico.PerformClick()
                                                     f.Close()
                                                 End Sub))
        Assert.Contains("GRÁFICOS GENERADOS", textos)
        Assert.Equal(" JORNADA 1", Texto(fin & "Azul.ai", "CAB_JORNADA"))
        Assert.Equal("Real Tormes" & vbCr & "Club Sella" & vbCr & "Ladon Atenas" & vbCr & "Olimpia Adige", Texto(fin & "Verde.ai", "CLF_EQU"))
        ' Played before the graphics day: scores shown, no day header.
        Assert.Equal("Ladon Atenas" & vbCr & "Real Tormes" & vbCr, Texto(fin & "Verde.ai", "RES_EQUL"))
        Assert.Equal("75" & vbCr & "88" & vbCr, Texto(fin & "Verde.ai", "RES_RESL"))
    End Sub

    ''' <summary>Basketball groups (hidden button): one group of the championship from Clasificacion and Calendario.</summary>
    <Fact>
    Public Sub Grupo_mundial_2015_de_baloncesto()
        Dim fin = GRAFICOS & "Baloncesto/WelrodorLio_Baloncesto_Mundial_de_Baloncesto_B_verde_1.ai"
        Borrar("Baloncesto", "WelrodorLio_Baloncesto_Mundial_de_Baloncesto_B_verde_1")
        Dim textos = Menu2015(#3/3/2023#, Function(m) m.WelrodorLioBasketClfMundial,
            Paso(Of FrmWelrodorLio2015_BC_ClfMundial)(Sub(f)
                                                          Elegir(f.cbCom, 36830)
                                                          f.CbGrupos.SelectedIndex = 1
                                                          f.btn_Cargar.PerformClick()
                                                          f.btn_Generar_Grafico.PerformClick()
                                                          f.Close()
                                                      End Sub))
        Assert.Contains("GRÁFICOS GENERADOS", textos)
        Assert.Equal("GRUPO B", Texto(fin, "NB_GRUPO_A"))
        Assert.Equal("Serbia" & vbCr & "Letonia" & vbCr & "Francia", Texto(fin, "CLF_A_EQU"))
        Assert.Equal("Francia", Texto(fin, "RES_A_EQUL"))
        Assert.Equal("Letonia - Francia", Texto(fin, "PRO_A_PARTIDO"))
    End Sub

    ''' <summary>Team sports: every group of the competition into the template of its size; a group whose round is
    ''' finished hides its "current round" layer.</summary>
    <Fact>
    Public Sub Varios_2015_grupos_de_baloncesto()
        Dim fin = GRAFICOS & "Varios/WelrodorLio_Varios_Mundial_de_Baloncesto_azul_2.ai"
        Borrar("Varios", "WelrodorLio_Varios_Mundial_de_Baloncesto_azul_2")
        Dim textos = Menu2015(#3/3/2023#, Function(m) m.btn_WelrodorLio_Deportes_Equipos,
            Paso(Of frmWelrodorLio2015_Varios)(Sub(f)
                                                   Elegir(f.cbDep, 3)
                                                   Elegir(f.cbCom, 36830)
                                                   f.btn_Cargar.PerformClick()
                                                   f.btn_Generar_Grafico.PerformClick()
                                                   f.Close()
                                               End Sub))
        Assert.Contains("GRÁFICOS GENERADOS", textos)
        Assert.Equal("España" & vbCr & "Grecia" & vbCr & "Italia", Texto(fin, "CLF_A_EQU"))
        Assert.Equal("GRUPO B", Texto(fin, "NB_GRUPO_B"))
        Assert.Equal("Grecia - España", Texto(fin, "PRO_A_PARTIDO"))
        Dim capa = XElement.Load(fin).Descendants("Layer").First(Function(x) CStr(x.Attribute("Name")) = "ACTUAL_JORNADA_A")
        Assert.Equal("false", CStr(capa.Attribute("Visible")))
    End Sub

    ''' <summary>Formula 1: OMO MR6 calendar, MR1-L-NT race, MR5 constructors, MR4 championship with each race's points;
    ''' then motorcycling, its three classes into their template.</summary>
    <Fact>
    Public Sub Motor_2015_formula_1_y_motociclismo()
        Dim fin = GRAFICOS & "Motor/WelrodorLio_Motor_Formula1_Modelo_3_Verde.ai"
        Borrar("Motor", "WelrodorLio_Motor_Formula1_Modelo_3_Verde", "WelrodorLio_Motor_Motociclismo_Modelo_2_Azul")
        Dim textos = Menu2015(#3/20/2023#, Function(m) m.btn_WelrodorLio_ESP_Motor,
            Paso(Of frmWelrodorLio2015_Motor)(Sub(f)
                                                  For Each deporte In {0, 1}
                                                      f.cbDep.SelectedIndex = deporte
                                                      f.btn_Cargar.PerformClick()
                                                      f.btn_Generar_Modelo1.PerformClick()
                                                  Next
                                                  f.Close()
                                              End Sub))
        Assert.Contains("GRÁFICOS GENERADOS", textos)
        Assert.Equal("Arabia Saudí", Texto(fin, "TITULO_GP"))
        Assert.StartsWith("Fermín Alonso" & vbCr & "Marco Vela" & vbCr, Texto(fin, "RES1_DRIVER"))
        Assert.StartsWith("1.33.56:736" & vbCr, Texto(fin, "RES1_COMPLETO"))
        Assert.StartsWith("Halcon Racing" & vbCr & "Norte Motor" & vbCr, Texto(fin, "CONST_EQUIPO"))
        Assert.StartsWith("Marco Vela" & vbCr & "Fermín Alonso" & vbCr, Texto(fin, "CLF_DRIVER"))
        Assert.StartsWith("P. Ebro" & vbCr, Texto(GRAFICOS & "Motor/WelrodorLio_Motor_Motociclismo_Modelo_2_Azul.ai", "RES2_PILOTO"))
    End Sub

    ''' <summary>Formula 1 of 2021 from Garbeto (db 36950, dates year-first): a run race's calendar header is blank,
    ''' the race still to run shows its day and month.</summary>
    <Fact>
    Public Sub Motor_2015_formula_1_cargado_de_garbeto_pone_la_fecha_de_la_proxima_carrera()
        Dim cab As String() = Nothing
        Dim textos = Menu2015(#4/20/2021#, Function(m) m.btn_WelrodorLio_ESP_Motor,
            Paso(Of frmWelrodorLio2015_Motor)(Sub(f)
                                                  f.cbDep.SelectedIndex = 0
                                                  f.Btn_Cargar_Garbeto.PerformClick()
                                                  cab = {f.dgvCAL.Columns("J1").HeaderText, f.dgvCAL.Columns("J3").HeaderText}
                                                  f.Close()
                                              End Sub))
        Assert.Contains("DATOS CARGADOS", textos)
        Assert.Equal({"", "2 de mayo"}, cab)
    End Sub

    ''' <summary>Cycling: the graphics day's stage picked from the calendar, its stage, general, mountain and points
    ''' classifications; gaps to the leader as times, riders of other countries with their country.</summary>
    <Fact>
    Public Sub Ciclismo_2015_etapa()
        Dim fin = GRAFICOS & "Ciclismo/WelrodorLio_Ciclismo_Modelo_"
        Borrar("Ciclismo", "WelrodorLio_Ciclismo_Modelo_1_Verde", "WelrodorLio_Ciclismo_Modelo_3_Azul")
        Dim textos = Menu2015(#8/27/2023#, Function(m) m.btn_WelrodorLio_ESP_Ciclismo,
            Paso(Of frmWelrodorLio2015_Ciclismo)(Sub(f)
                                                     Elegir(f.cbCom, 36850)
                                                     f.btn_Cargar.PerformClick()
                                                     f.btn_Generar.PerformClick()
                                                     f.Close()
                                                 End Sub))
        Assert.Contains("GRÁFICOS GENERADOS", textos)
        Assert.Equal("4h. 10m. 00s." & vbCr & "m.t." & vbCr & "a 1m. 05s.", Texto(fin & "1_Verde.ai", "ETA_MARCA"))
        Assert.Equal("LOI / FRA" & vbCr & "MAR" & vbCr & "MAR", Texto(fin & "1_Verde.ai", "ETA_EQU"))
        Assert.Equal("15 puntos", Texto(fin & "1_Verde.ai", "MON_MARCA"))
        Assert.Equal(" Etapa 2", Texto(fin & "3_Azul.ai", "CAB_JORNADA"))
        Assert.Equal("Ortuella - Ortuella", Texto(fin & "3_Azul.ai", "CLF_PRO_DES"))
    End Sub

    ''' <summary>Medal table: countries by golds, silvers and bronzes, renumbered, in the 10, 20 and 30-row models.</summary>
    <Fact>
    Public Sub Medallero_2015()
        Dim fin = GRAFICOS & "Medallero/Medallero_Verde_20_blanco.ai"
        Borrar("Medallero", "Medallero_Verde_20_blanco")
        Dim textos = Menu2015(#3/3/2023#, Function(m) m.btn_WelrodorLio_ESP_Medallero,
            Paso(Of frmWelrodorLio2015_Medallero)(Sub(f)
                                                      f.txt_idCompeElvitra.Text = "36870"
                                                      f.btn_Cargar.PerformClick()
                                                      f.btn_Generar.PerformClick()
                                                      f.Close()
                                                  End Sub))
        Assert.Contains("GRÁFICOS GENERADOS", textos)
        Assert.Equal("Noruega" & vbCr & "Países Bajos" & vbCr & "Jamaica", Texto(fin, "CLFG_PAIS"))
        Assert.Equal("1" & vbCr & "2" & vbCr & "3", Texto(fin, "CLFG_PUESTO"))
        Assert.Equal("4" & vbCr & "5" & vbCr & "5", Texto(fin, "CLFG_TOTAL"))
    End Sub

End Class
