Imports DRATEREX

''' <summary>The jobs of DRATEREX.exe, each from the menu the start opens, on the data of db/036 and the feeds served.</summary>
Public Class GraficosTests

    Private Const FUTBOL_2024 As String = "/Drasara/Graficos/WelrodorLio_2024/Futbol/"

    ''' <summary>2024 menu, football: LaLiga's calendar and standings from OMO, standings recalculated in Garbeto
    ''' (QUABEFEN), the template downloaded and filled, saved as AI, EPS and PDF.</summary>
    <Fact>
    Public Sub Futbol_2024_genera_el_grafico_de_la_liga()
        Dim menu = Entorno.Menu()
        Dim fin = FUTBOL_2024 & "Futbol_Compe_Futbol_Compe_LaLiga"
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
        Assert.Contains("GRÁFICOS GENERADOS", textos)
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
        Dim fin = "/Drasara/Graficos/WelrodorLio_2024/Baloncesto/Baloncesto_Compe_Baloncesto_Compe_Liga_ACB.ai"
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

End Class
