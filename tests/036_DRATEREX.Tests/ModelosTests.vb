Imports DRATEREX

''' <summary>The models of the 2024 menu's motor and full-page graphics that GraficosTests leaves out, each chosen in
''' Frm_EligeModelo as the user picks it.</summary>
Public Class ModelosTests

    Private Const MOTOR As String = "/Drasara/Graficos/WelrodorLio_2024/Motor/"

    ''' <summary>Frm_EligeModelo: the models picked in turn, one each time the dialog opens.</summary>
    Private Function Modelos(ParamArray indices() As Integer) As KeyValuePair(Of Type, Action(Of Form))
        Dim cola As New Queue(Of Integer)(indices)
        Return Paso(Of Frm_EligeModelo)(Sub(f)
                                            f.cbModelos.SelectedIndex = cola.Dequeue()
                                            f.btn_aceptar.PerformClick()
                                        End Sub)
    End Function

    ''' <summary>The text frame of a layer (path of layer names) of a saved document.</summary>
    Private Function Marco(fichero As String, capas As String, nombre As String) As XElement
        Dim x = XElement.Load(fichero)
        For Each c In capas.Split("/"c)
            x = x.Elements("Layer").First(Function(l) CStr(l.Attribute("Name")) = c)
        Next
        Return x.Elements("TextFrame").First(Function(t) CStr(t.Attribute("Name")) = nombre)
    End Function

    ''' <summary>2024 menu, motor: Formula 1's model 2 adds the constructors' standings (MR5); motorcycling (OMO MR6,
    ''' and MR1-L-NT/MR4 of MotoGP, Moto2 and Moto3) in its five models: one class alone (MotoGP, Moto2, Moto3 take
    ''' the same path with their own grids), MotoGP with Moto2 (the circuit placed after the GP name), and all three.</summary>
    <Fact>
    Public Sub Motor_2024_genera_los_demas_modelos()
        Dim menu = Entorno.Menu()
        Dim motos = {"Moto_GP_Mod_1", "Moto_2_Mod_1", "Moto 3_Mod_1", "Moto_GP_Moto2_Mod_1_2", "Moto_GP_Moto2_Moto3_Mod_1_2_3"}
        For Each f In motos.Concat({"Formula_1_Mod_2"})
            IO.File.Delete(MOTOR & "Motor_Compe_" & f & ".ai")
        Next
        Dim textos = Guion(Sub() menu.Button1.PerformClick(),
            Fecha(#3/27/2023#),
            Paso(Of frmMenuWelrodorLio2024)(Sub(f)
                                                f.btn_WelrodorLio_ESP_Motor.PerformClick()
                                                f.Close()
                                            End Sub),
            Paso(Of frmWelrodorLio2024_Motor)(Sub(f)
                                                  f.cbDep.SelectedIndex = 0
                                                  f.btn_Cargar.PerformClick()
                                                  f.TextBox1.Text = "Jeddah"
                                                  f.btn_Generar_Modelo1.PerformClick()
                                                  f.cbDep.SelectedIndex = 1
                                                  f.btn_Cargar.PerformClick()
                                                  f.TextBox1.Text = "Portimao"
                                                  For i = 1 To motos.Length
                                                      f.btn_Generar_Modelo1.PerformClick()
                                                  Next
                                                  f.Close()
                                              End Sub),
            Modelos(1, 0, 3, 4, 1, 2))
        Assert.DoesNotContain("ERROR", textos)
        Dim f1 = MOTOR & "Motor_Compe_Formula_1_Mod_2.ai"
        Assert.StartsWith("Halcon Racing" & vbCr & "Norte Motor" & vbCr, Marco(f1, "GRF_COM_7303/CLF_GENERAL_ESC", "CLF_EQU").Attribute("Contents").Value)
        Assert.StartsWith("76" & vbCr & "64" & vbCr, Marco(f1, "GRF_COM_7303/CLF_GENERAL_ESC", "CLF_PUN").Attribute("Contents").Value)
        ' One class: its title and its own race.
        For Each m In {({"Moto_GP_Mod_1", "Moto GP", "Álex Ribera"}), ({"Moto_2_Mod_1", "Moto2", "Pedro Ebro"}), ({"Moto 3_Mod_1", "Moto3", "David Alba"})}
            Dim fic = MOTOR & "Motor_Compe_" & m(0) & ".ai"
            Assert.Equal("GP Portugal. Portimao", Marco(fic, "GRF_COM_7300/CABECERA", "CAB_GPNAME").Attribute("Contents").Value)
            Assert.Equal(m(1), Marco(fic, "GRF_COM_7300/CABECERA", "GRF_TITULO").Attribute("Contents").Value)
            Assert.StartsWith(m(2) & vbCr, Marco(fic, "GRF_COM_7300/CLF_CARRERA", "CLF_JUG").Attribute("Contents").Value)
        Next
        Dim dos = MOTOR & "Motor_Compe_Moto_GP_Moto2_Mod_1_2.ai"
        Assert.Equal("Gran Premio de Portugal", Marco(dos, "GRF_COM_7300/CABECERA", "CAB_GPNAME").Attribute("Contents").Value)
        Assert.Equal("171", Marco(dos, "GRF_COM_7300/CABECERA", "CAB_CIRCUITO").Attribute("Left").Value)
        Assert.StartsWith("Pedro Ebro" & vbCr, Marco(dos, "GRF_COM_7301/CLF_GENERAL", "CLF_JUG").Attribute("Contents").Value)
        Dim tres = MOTOR & "Motor_Compe_Moto_GP_Moto2_Moto3_Mod_1_2_3"
        Assert.StartsWith("David Alba" & vbCr, Marco(tres & ".ai", "GRF_COM_7302/CLF_GENERAL", "CLF_JUG").Attribute("Contents").Value)
        Assert.Equal("PDF", XElement.Load(tres & ".pdf").Attribute("Formato").Value)
    End Sub

    ''' <summary>The full page loaded as the user does it (btn_Cargar), then each model generated in turn.</summary>
    Private Function PaginaCompleta(dia As Date, ParamArray indices() As Integer) As String
        Dim menu = Entorno.Menu()
        Return Guion(Sub() menu.Button1.PerformClick(),
            Fecha(dia),
            Paso(Of frmMenuWelrodorLio2024)(Sub(f)
                                                f.btn_WelrodorLio_ESP_Pagina1.PerformClick()
                                                f.Close()
                                            End Sub),
            Paso(Of frmWelrodorLio2024_ESP_PaginaCompleta)(Sub(f)
                                                               f.btn_Cargar.PerformClick()
                                                               For i = 1 To indices.Length
                                                                   f.btn_Generar_Modelo1.PerformClick()
                                                               Next
                                                               f.Close()
                                                           End Sub),
            Modelos(indices))
    End Function

    ''' <summary>2024 menu, full page, models 4 and 5 (on model 3's data): both add the season's fouls ranking; model 4
    ''' lists 8 players and the next two rounds of the 1st division, model 5 leaves the players' averages out.</summary>
    <Fact>
    Public Sub Pagina_completa_2024_modelos_4_y_5()
        Dim fin = "/Drasara/Graficos/WelrodorLio_2024/Futbol/Pagina_Completa_Mod_"
        For Each m In {"4.ai", "5.ai", "5.pdf"}
            IO.File.Delete(fin & m)
        Next
        Dim textos = PaginaCompleta(#3/5/2023#, 3, 4)
        Assert.Equal(3, textos.Split({"GRÁFICO GENERADO"}, StringSplitOptions.None).Length)
        Assert.DoesNotContain("ERROR", textos)
        Dim datos = "GRF_DATOS_JOR/DATOS"
        ' Standings after round 1: the next two rounds are 2 and 3.
        Assert.Equal("Jornada 2", Marco(fin & "4.ai", "GRF_COM_23/CABECERA", "CAB_JOR_1P").Attribute("Contents").Value)
        Assert.Equal("Jornada 3", Marco(fin & "4.ai", "GRF_COM_23/CABECERA", "CAB_JOR_2P").Attribute("Contents").Value)
        For Each m In {"4.ai", "5.ai"}
            Assert.Equal("Dani Cea" & vbCr & "Iker Bernal" & vbCr, Marco(fin & m, datos, "FAL_JUG").Attribute("Contents").Value)
        Next
        Assert.Equal("2" & vbCr & "1", Marco(fin & "4.ai", datos, "FAL_PRO").Attribute("Contents").Value)
        Assert.Equal("", Marco(fin & "5.ai", datos, "GOL_PRO").Attribute("Contents").Value)
        Assert.Equal("Jornada 1", Marco(fin & "5.ai", "GRF_COM_903/CABECERA", "CAB_JOR").Attribute("Contents").Value)
        Assert.Equal("PDF", XElement.Load(fin & "5.pdf").Attribute("Formato").Value)
    End Sub

    ''' <summary>2024 menu, full page, models 1, 2 and 6 (season 2023, leagues of ten teams): each adds its own set of
    ''' leagues in two columns of results (rows 1-5 and 6 on): 1ª RFEF's groups from Garbeto (models 1 and 6), the
    ''' English and Italian leagues (1, 2, 6), the German and French ones (2, 6), women's 1st (1, 2).</summary>
    <Fact>
    Public Sub Pagina_completa_2024_modelos_con_ligas()
        Dim fin = "/Drasara/Graficos/WelrodorLio_2024/Futbol/Pagina_Completa_Mod_"
        For Each m In {"1", "2", "6"}
            IO.File.Delete(fin & m & ".ai")
        Next
        Dim textos = PaginaCompleta(#3/5/2024#, 0, 1, 5)
        Assert.Equal(4, textos.Split({"GRÁFICO GENERADO"}, StringSplitOptions.None).Length)
        Assert.DoesNotContain("ERROR", textos)
        Dim texto = Function(m As String, capas As String, nombre As String) Marco(fin & m & ".ai", capas, nombre).Attribute("Contents").Value
        For Each m In {"1", "6"}
            Assert.Equal("Arlanza" & vbCr & "Carrión" & vbCr & "Esgueva" & vbCr & "Órbigo" & vbCr & "Sil", texto(m, "GRF_COM_2180/RESULTADOS", "RES_EQUL1"))
            Assert.Equal("2" & vbCr & "0" & vbCr & "2" & vbCr & "1" & vbCr & "0", texto(m, "GRF_COM_2181/RESULTADOS", "RES_RESV1"))
        Next
        For Each m In {"1", "2", "6"}
            Assert.Equal("Jornada 1", texto(m, "GRF_COM_21/CABECERA", "CAB_JOR"))
            Assert.Equal("Brenta FC" & vbCr & "Dora Sporting" & vbCr & "Fiora Virtus" & vbCr & "Isonzo Calcio" & vbCr & "Mincio AC", texto(m, "GRF_COM_21/RESULTADOS", "RES_EQUL1"))
            Assert.Equal("", texto(m, "GRF_COM_21/RESULTADOS", "RES_EQUL6"))
        Next
        For Each m In {"2", "6"}
            Assert.StartsWith("Havel SC" & vbCr & "Ilm Union" & vbCr, texto(m, "GRF_COM_22/CLASIFICACION", "CLF_EQU"))
            Assert.Equal("Blavet Olympique" & vbCr & "Dordogne AS" & vbCr & "Faou SC" & vbCr & "Hérault AC" & vbCr & "Loire Stade", texto(m, "GRF_COM_24/RESULTADOS", "RES_EQUL1"))
        Next
        Assert.Equal("Jornada 1", texto("2", "GRF_COM_903/CABECERA", "CAB_JOR"))
    End Sub

End Class
