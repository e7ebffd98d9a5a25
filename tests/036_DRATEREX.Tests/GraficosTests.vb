Imports DRATEREX

''' <summary>The jobs of DRATEREX.exe, each from the menu the start opens, on the data of db/036 and the feeds served.</summary>
Public Class GraficosTests

    Private Const FUTBOL_2024 As String = "/Drasara/Graficos/WelrodorLio_2024/Futbol/"

    ''' <summary>2024 menu, football: LaLiga's calendar and standings from OMO, standings recalculated in Garbeto
    ''' (QUABEFEN), the template downloaded and filled, saved as AI, EPS and PDF.</summary>
    <Fact>
    Public Sub Futbol_2024_genera_el_grafico_de_la_liga()
        Dim menu = Entorno.Menu()
        Dim fin = FUTBOL_2024 & "Futbol_Compe_LaLiga"
        For Each ext In {".ai", ".eps", ".pdf"}
            IO.File.Delete(fin & ext)
        Next
        IO.File.Delete("/Drasara/Graficos/Plantillas/Illustrator/WelrodorLio_2024/Futbol/Plantilla_Futbol_Compe_23.ai")
        Dim grafico As frmWelrodorLio2024_ESP = Nothing

        Dim textos = Guion(Sub() menu.Button1.PerformClick(),
            Fecha(#3/5/2023#),
            Paso(Of frmMenuWelrodorLio2024)(Sub(f)
                                                f.btn_WelrodorLio_ESP_Futbol.PerformClick()
                                                f.Close()
                                            End Sub),
            Paso(Of frmWelrodorLio2024_ESP)(Sub(f)
                                                grafico = f
                                                f.txt_Com2.Text = "0"
                                                f.txt_Com3.Text = "0"
                                                f.btn_Cargar.PerformClick()
                                                f.txt_ComDescri1.Text = "LaLiga"
                                                f.btn_CargarClf.PerformClick()
                                                f.chkLst1.SetItemChecked(0, True)
                                                f.btn_Generar_Grafico.PerformClick()
                                                f.Close()
                                            End Sub))

        Assert.Contains("GRÁFICO GENERADO", textos)
        Assert.Equal("2022", grafico.txt_idSeasonElvitra.Text)
        Assert.Equal("2", grafico.txt_Jor1.Text)
        Assert.Equal(4L, Valor("SELECT COUNT(*) FROM ClasificacionFin WHERE idCompe = 36023"))
        Assert.Equal("Jornada 2", Texto(fin & ".ai", "CAB_JORNADA"))
        Assert.Equal("Club Atlético Arlanza" & vbCr & "Real Bernesga" & vbCr & "Deporte Duratón" & vbCr & "Cea Club de Fútbol", Texto(fin & ".ai", "CLF_EQU"))
        Assert.Equal("3" & vbCr & "3" & vbCr & "1" & vbCr & "1", Texto(fin & ".ai", "CLF_PU"))
        Assert.Equal("Real Bernesga" & vbCr & "Deporte Duratón", Texto(fin & ".ai", "RES_EQUL"))
        Assert.Equal("3", Texto(fin & ".ai", "RES_RESL_1"))
        Assert.Equal("EPS", XElement.Load(fin & ".eps").Attribute("Formato").Value)
        Assert.Equal("PDF", XElement.Load(fin & ".pdf").Attribute("Formato").Value)
    End Sub

    ''' <summary>AS menu, 1st division: the standings from OMO F3 checked against the F24 figures of PartidosFutbol,
    ''' written to the txt with the columns of Graficos_Equivalencias and sent by FTP to the client (frmFTP).</summary>
    <Fact>
    Public Sub As_clasificacion_primera_txt_y_envio_ftp()
        Dim menu = Entorno.Menu()
        Dim txt = "/Drasara/Graficos/AsCS4/Futbol/01_CLASIFICACION_EQUIPOS_PRIMERA.txt"
        IO.File.Delete(txt)
        Dim ftp = IO.Path.Combine(IO.Path.GetTempPath(), "036ftp")
        IO.Directory.CreateDirectory(IO.Path.Combine(ftp, "as"))
        IO.File.Delete(IO.Path.Combine(ftp, "as", "01_CLASIFICACION_EQUIPOS_PRIMERA.txt"))
        Using servidor = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p 2136 -w -u drasara -P drasara -d """ & ftp & """") With {.UseShellExecute = False, .RedirectStandardError = True})
            Threading.Thread.Sleep(1500)
            Dim textos = Guion(Sub() menu.btn_As.PerformClick(),
                Fecha(#3/5/2023#),
                Paso(Of frmMenuAs)(Sub(f)
                                       f.btn_Española_1D.PerformClick()
                                       f.Close()
                                   End Sub),
                Paso(Of frmAs_ESP)(Sub(f)
                                       f.txt_idSeasonElvitra.Text = "2022"
                                       f.btnComenzar.PerformClick()
                                       f.chkPDF.Checked = False
                                       f.btn_Generar.PerformClick()
                                       f.Close()
                                   End Sub),
                Paso(Of frmFTP)(Sub(f)
                                    f.btn_Enviar.PerformClick()
                                    f.Close()
                                End Sub))
            servidor.Kill()
            Assert.Contains("FICHERO TXT GENERADO", textos)
            Assert.Contains("FICHERO ENVIADO", textos)
        End Using
        Dim lineas = IO.File.ReadAllLines(txt)
        Assert.Equal(4, lineas.Length)
        Assert.Equal("1" & vbTab & "Club Atlético Arlanza" & vbTab & "3" & vbTab & "1" & vbTab & "2" & vbTab, lineas(0))
        Assert.Equal(lineas, IO.File.ReadAllLines(IO.Path.Combine(ftp, "as", "01_CLASIFICACION_EQUIPOS_PRIMERA.txt")))
    End Sub

    ''' <summary>2024 menu, foreign leagues: the English league's round and standings from OMO, filled into its template.</summary>
    <Fact>
    Public Sub Ligas_extranjeras_2024_genera_el_grafico()
        Dim menu = Entorno.Menu()
        Dim fin = FUTBOL_2024 & "Futbol_Compe_Liga_Inglesa"
        IO.File.Delete(fin & ".ai")
        Dim textos = Guion(Sub() menu.Button1.PerformClick(),
            Fecha(#3/5/2023#),
            Paso(Of frmMenuWelrodorLio2024)(Sub(f)
                                                f.btn_WelrodorLio_EXT.PerformClick()
                                                f.Close()
                                            End Sub),
            Paso(Of FrmWelrodorLio2024_LigasEXT)(Sub(f)
                                                     f.cbCompes.SelectedIndex = 0
                                                     f.txt_elvitraSeason.Text = "2022"
                                                     f.btn_Cargar.PerformClick()
                                                     f.txt_nbCompe.Text = "Liga Inglesa"
                                                     f.btn_Generar_Grafico.PerformClick()
                                                     f.Close()
                                                 End Sub))
        Assert.Contains("GRÁFICO GENERADO", textos)
        Assert.Equal("Jornada 2", Texto(fin & ".ai", "CAB_JORNADA"))
        Assert.Equal("Aire United" & vbCr & "Cam Town" & vbCr & "Dee Athletic" & vbCr & "Bure Rovers", Texto(fin & ".ai", "CLF_EQU"))
        Assert.Equal("Bure Rovers" & vbCr & "Dee Athletic", Texto(fin & ".ai", "RES_EQUL"))
    End Sub

    ''' <summary>2024 menu, groups of 4: the Europa League groups from OMO F3/F1, each checked group into its layer.</summary>
    <Fact>
    Public Sub Grupos_2024_genera_el_grafico_de_la_europa_league()
        Dim menu = Entorno.Menu()
        Dim fin = FUTBOL_2024 & "Futbol_Compe_Europa_League_Grupos_2.ai"
        IO.File.Delete(fin)
        Dim textos = Guion(Sub() menu.Button1.PerformClick(),
            Fecha(#9/7/2022#),
            Paso(Of frmMenuWelrodorLio2024)(Sub(f)
                                                f.btn_WelrodorLio_Champions.PerformClick()
                                                f.Close()
                                            End Sub),
            Paso(Of frmWelrodorLio_2024_Grupos)(Sub(f)
                                                    f.txt_idSeasonElvitra.Text = "2022"
                                                    f.cbCompe.SelectedIndex = 1
                                                    f.btn_Cargar.PerformClick()
                                                    f.btn_Generar_Grafico.PerformClick()
                                                    f.Close()
                                                End Sub))
        Assert.Contains("GRÁFICOS GENERADOS" & vbCr & vbCr & "C:\Drasara\Graficos\WelrodorLio_2024\Futbol", textos)
        Dim grupoB = XElement.Load(fin).Descendants("Layer").First(Function(x) CStr(x.Attribute("Name")) = "GRF_GRU_2")
        Dim marco = Function(n As String) grupoB.Elements("TextFrame").First(Function(x) CStr(x.Attribute("Name")) = n).Attribute("Contents").Value
        Assert.Equal("GRUPO B", marco("GRU_NAME"))
        Assert.Equal("Cam Town" & vbCr & "Deporte Duratón" & vbCr & "Dee Athletic" & vbCr & "Cea Club de Fútbol", marco("CLF_EQU"))
        Assert.Equal("Cam Town" & vbCr & "Dee Athletic", marco("PRO_EQUL"))
        Assert.Equal("1" & vbCr & "2", marco("RES_RESL"))
    End Sub

    ''' <summary>2024 menu, basketball: the ACB's standings and the graphic day's round from Garbeto, win percentage added.</summary>
    <Fact>
    Public Sub Baloncesto_2024_genera_el_grafico_de_la_acb()
        Dim menu = Entorno.Menu()
        Dim fin = "/Drasara/Graficos/WelrodorLio_2024/Baloncesto/Baloncesto_Compe_Liga_ACB.ai"
        IO.File.Delete(fin)
        Dim textos = Guion(Sub() menu.Button1.PerformClick(),
            Fecha(#3/5/2023#),
            Paso(Of frmMenuWelrodorLio2024)(Sub(f)
                                                f.btn_WelrodorLio_ESP_ACB.PerformClick()
                                                f.Close()
                                            End Sub),
            Paso(Of frmWelrodorLio2024_Baloncesto)(Sub(f)
                                                       f.cbCompes.SelectedIndex = 0
                                                       f.btn_Cargar.PerformClick()
                                                       f.btn_Generar_Grafico.PerformClick()
                                                       f.Close()
                                                   End Sub))
        Assert.Contains("GRÁFICOS GENERADOS", textos)
        Assert.Equal("Jornada 2", Texto(fin, "CAB_JORNADA"))
        Assert.Equal("Ebro Basket" & vbCr & "Miño Básquet" & vbCr & "Duero Club" & vbCr & "Tajo Baloncesto", Texto(fin, "CLF_EQU"))
        Assert.Equal("100" & vbCr & "100" & vbCr & "0" & vbCr & "0", Texto(fin, "CLF_PU"))
        Assert.Equal("Tajo Baloncesto" & vbCr & "Miño Básquet", Texto(fin, "RES_EQUL"))
        Assert.Equal("91", Texto(fin, "RES_RESL_1"))
    End Sub

    ''' <summary>2024 menu, full page (model 3): the leagues, pools, round figures and rankings from OMO and
    ''' PartidosFutbol, the model chosen in Frm_EligeModelo, filled into its template.</summary>
    <Fact>
    Public Sub Pagina_completa_2024_genera_el_modelo_3()
        Dim menu = Entorno.Menu()
        Dim fin = FUTBOL_2024 & "Pagina_Completa_Mod_3"
        IO.File.Delete(fin & ".ai")
        Dim textos = Guion(Sub() menu.Button1.PerformClick(),
            Fecha(#3/5/2023#),
            Paso(Of frmMenuWelrodorLio2024)(Sub(f)
                                                f.btn_WelrodorLio_ESP_Pagina1.PerformClick()
                                                f.Close()
                                            End Sub),
            Paso(Of frmWelrodorLio2024_ESP_PaginaCompleta)(Sub(f)
                                                               f.btn_Cargar.PerformClick()
                                                               f.btn_Generar_Modelo1.PerformClick()
                                                               f.Close()
                                                           End Sub),
            Paso(Of Frm_EligeModelo)(Sub(f)
                                         f.cbModelos.SelectedIndex = 2
                                         f.btn_aceptar.PerformClick()
                                     End Sub))
        Assert.Contains("GRÁFICO GENERADO", textos)
        ' Round 2's figures from PartidosFutbol against round 1's, the season rankings of F15.
        Assert.Equal("21", Texto(fin & ".ai", "JOR_REMATES"))
        Assert.Equal("J1", Texto(fin & ".ai", "REMATES_MAX_JOR"))
        Assert.Equal("36", Texto(fin & ".ai", "REMATES_MAX_NUM"))
        Assert.Equal("3" & vbCr & "2", Texto(fin & ".ai", "GOL_NUM"))
        Assert.Equal("Pablo Portero" & vbCr & "Luis Guante" & vbCr, Texto(fin & ".ai", "PAR_JUG"))
        Assert.Equal("EPS", XElement.Load(fin & ".eps").Attribute("Formato").Value)
    End Sub

    ''' <summary>2024 menu, motor (Formula 1, model 1): OMO MR6/MR1-L-NT/MR5/MR4 and each run race's MR1-L-NT,
    ''' the model chosen in Frm_EligeModelo, race and championship into the template.</summary>
    <Fact>
    Public Sub Motor_2024_genera_el_grafico_de_formula_1()
        Dim menu = Entorno.Menu()
        Dim fin = "/Drasara/Graficos/WelrodorLio_2024/Motor/Motor_Compe_Formula_1_Mod_1"
        IO.File.Delete(fin & ".ai")
        Dim grafico As frmWelrodorLio2024_Motor = Nothing
        Dim textos = Guion(Sub() menu.Button1.PerformClick(),
            Fecha(#3/20/2023#),
            Paso(Of frmMenuWelrodorLio2024)(Sub(f)
                                                f.btn_WelrodorLio_ESP_Motor.PerformClick()
                                                f.Close()
                                            End Sub),
            Paso(Of frmWelrodorLio2024_Motor)(Sub(f)
                                                  grafico = f
                                                  f.cbDep.SelectedIndex = 0
                                                  f.btn_Cargar.PerformClick()
                                                  f.TextBox1.Text = "Jeddah"
                                                  f.btn_Generar_Modelo1.PerformClick()
                                                  f.Close()
                                              End Sub),
            Paso(Of Frm_EligeModelo)(Sub(f)
                                         f.cbModelos.SelectedIndex = 0
                                         f.btn_aceptar.PerformClick()
                                     End Sub))
        Assert.Contains("GRÁFICOS GENERADOS" & vbCr & vbCr & "C:\Drasara\Graficos\WelrodorLio_2024\Motor", textos)
        ' Each run race's points (the per-race MR1-L-NT feeds) beside the championship.
        Assert.Equal({"25", "18"}, {grafico.dgvCLF1("J1", 0).Value, grafico.dgvCLF1("J2", 0).Value})
        Assert.Equal("GP Arabia Saudí", Texto(fin & ".ai", "CAB_GPNAME"))
        Dim capa = Function(n As String) XElement.Load(fin & ".ai").Descendants("Layer").First(Function(x) CStr(x.Attribute("Name")) = n).
                                          Elements("TextFrame").First(Function(x) CStr(x.Attribute("Name")) = "CLF_JUG").Attribute("Contents").Value
        Assert.StartsWith("Fermín Alonso" & vbCr & "Marco Vela" & vbCr, capa("CLF_CARRERA"))
        Assert.StartsWith("Marco Vela" & vbCr & "Fermín Alonso" & vbCr, capa("CLF_GENERAL"))
    End Sub

    ''' <summary>2024 menu, motor: Formula 1 shows the other-data panel (average speed, fastest lap, next GP).</summary>
    <Fact>
    Public Sub Motor_2024_formula_1_muestra_los_otros_datos()
        Dim menu = Entorno.Menu()
        Dim otros As Boolean = False
        Guion(Sub() menu.Button1.PerformClick(),
            Fecha(#3/20/2023#),
            Paso(Of frmMenuWelrodorLio2024)(Sub(f)
                                                f.btn_WelrodorLio_ESP_Motor.PerformClick()
                                                f.Close()
                                            End Sub),
            Paso(Of frmWelrodorLio2024_Motor)(Sub(f)
                                                  f.cbDep.SelectedIndex = 0
                                                  otros = f.GroupBoxOTROS.Visible
                                                  f.Close()
                                              End Sub))
        Assert.True(otros)
    End Sub

    ''' <summary>AS menu, paper 2022-23: LaLiga's standings (F3), round (F1), cards (F9), scorers (F15, F30) and the
    ''' pools, filled into the AS template.</summary>
    <Fact>
    Public Sub As_2022_genera_el_grafico_de_la_liga()
        Dim menu = Entorno.Menu()
        Dim fin = "/Drasara/Graficos/AsCS4/Futbol/AS_Futbol_Grafico_1.ai"
        IO.File.Delete(fin)
        Dim textos = Guion(Sub() menu.btn_As.PerformClick(),
            Fecha(#2/26/2023#),
            Paso(Of frmMenuAs)(Sub(f)
                                   f.Button3.PerformClick()
                                   f.Close()
                               End Sub),
            Paso(Of FrmAs2022_futbol)(Sub(f)
                                          f.txt_idSeasonElvitra.Text = "2022"
                                          f.btn_Cargar.PerformClick()
                                          f.btn_Generar_Modelo1.PerformClick()
                                          f.Close()
                                      End Sub))
        Assert.Contains("GRÁFICOS GENERADOS", textos)
        Assert.Equal("2ª Jornada", Texto(fin, "PROX_JORNADA_NUM"))
        Assert.Equal("Real Bernesga-Cea Club de Fútbol", Texto(fin, "PARTIDO_0"))
        Assert.Equal("2-0", Texto(fin, "CUADRO_RES_2_4"))
        Assert.Equal("Iker Bernal", Texto(fin, "GOL_JUGADOR_1"))
        Assert.Equal("1", Texto(fin, "GOL_GOLES_PD_1"))
        ' Sent off in round 1 (F9) and the fifth yellow card of the season (F30): out of the next match.
        Assert.Equal("Roja: Mario Lanza (Real Bernesga). Amarilla: Arlanza Uno (Club Atlético Arlanza),  Duratón Cuatro (Deporte Duratón)", Texto(fin, "TEXTO_SE_PIERDEN"))
        Assert.Equal(4, XElement.Load("/Drasara/tarjetas.xml").Elements("Tarjetas").Count())
    End Sub

    ''' <summary>AS 2022-23: a pools team name the editor cleared goes to the graphic blank; the rest of the pools is
    ''' still filled.</summary>
    <Fact>
    Public Sub As_2022_genera_la_quiniela_con_un_nombre_borrado()
        Dim menu = Entorno.Menu()
        Dim fin = "/Drasara/Graficos/AsCS4/Futbol/AS_Futbol_Grafico_1.ai"
        IO.File.Delete(fin)
        Dim visitante As String = Nothing
        Dim textos = Guion(Sub() menu.btn_As.PerformClick(),
            Fecha(#2/26/2023#),
            Paso(Of frmMenuAs)(Sub(f)
                                   f.Button3.PerformClick()
                                   f.Close()
                               End Sub),
            Paso(Of FrmAs2022_futbol)(Sub(f)
                                          f.txt_idSeasonElvitra.Text = "2022"
                                          f.btn_Cargar.PerformClick()
                                          visitante = CStr(f.dgvQUI("nbEqV", 0).Value)
                                          f.dgvQUI("nbEqL", 0).Value = DBNull.Value
                                          f.btn_Generar_Modelo1.PerformClick()
                                          f.Close()
                                      End Sub))
        Assert.DoesNotContain("InvalidCast", textos)
        Assert.Equal("", Texto(fin, "QUI_ACT_EQU_L_0"))
        Assert.Equal(visitante, Texto(fin, "QUI_ACT_EQU_V_0"))
    End Sub

End Class
