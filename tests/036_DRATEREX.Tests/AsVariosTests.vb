Imports DRATEREX

''' <summary>The AS menu's page sending and third division, and the hidden VARIOS utilities on an open document.</summary>
Public Class AsVariosTests

    Private Const AS_FUTBOL As String = "/Drasara/Graficos/AsCS4/Futbol/"

    ''' <summary>AS menu, paper 2022-23: FrmAs2022_futbol sends nothing itself; its page (AsCS4\Futbol) goes to the
    ''' client through frmFTP (frmAs_ESP's Button1), the file chosen by its path, to the FTP server of Clientes 1396; the page
    ''' holds the pools and the next round.</summary>
    <Fact>
    Public Sub As_2022_pagina_enviada_por_ftp()
        Dim menu = Entorno.Menu()
        Dim ftp = IO.Path.Combine(IO.Path.GetTempPath(), "036ftp_as2022")
        IO.Directory.CreateDirectory(IO.Path.Combine(ftp, "as"))
        IO.File.Delete(IO.Path.Combine(ftp, "as", "AS_Futbol_Grafico_1.ai"))
        IO.File.Delete(AS_FUTBOL & "AS_Futbol_Grafico_1.ai")
        Using servidor = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p 2136 -w -u drasara -P drasara -d """ & ftp & """") With {.UseShellExecute = False, .RedirectStandardError = True})
            Threading.Thread.Sleep(1500)
            Dim textos = Guion(Sub() menu.btn_As.PerformClick(),
                Fecha(#2/26/2023#),
                Paso(Of frmMenuAs)(Sub(f)
                                       f.Button3.PerformClick()
                                       f.btn_Española_1D.PerformClick()
                                       f.Close()
                                   End Sub),
                Paso(Of FrmAs2022_futbol)(Sub(f)
                                              f.txt_idSeasonElvitra.Text = "2022"
                                              f.btn_Cargar.PerformClick()
                                              f.btn_Generar_Modelo1.PerformClick()
                                              f.Close()
                                          End Sub),
                Paso(Of frmAs_ESP)(Sub(f)
                                       Pulsar(f.Button1)
                                       f.Close()
                                   End Sub),
                Paso(Of frmFTP)(Sub(f)
                                    f.txt_Fichero.Text = "C:\Drasara\Graficos\AsCS4\Futbol\AS_Futbol_Grafico_1.ai"
                                    f.btn_Enviar.PerformClick()
                                    f.Close()
                                End Sub))
            servidor.Kill()
            Assert.Contains("GRÁFICOS GENERADOS", textos)
            Assert.Contains("FICHERO ENVIADO", textos)
        End Using
        Assert.Equal(IO.File.ReadAllBytes(AS_FUTBOL & "AS_Futbol_Grafico_1.ai"), IO.File.ReadAllBytes(IO.Path.Combine(ftp, "as", "AS_Futbol_Grafico_1.ai")))
        ' The page's pools block and next round, read from the grids' nbEqV and nbTV columns.
        Assert.Equal({"Bernesga", "1", "Deporte Duratón-Club Atlético Arlanza", "Canal Norte"},
                     {"QUI_ACT_EQU_V_0", "QUI_ACT_SIG_0", "PARTIDO_1", "PROX_JORNADA_TV_0"}.Select(Function(m) Texto(AS_FUTBOL & "AS_Futbol_Grafico_1.ai", m)))
    End Sub

    ''' <summary>AS menu, third division (hidden Button2): the groups of the chosen list, each group's standings
    ''' recalculated in Garbeto (QUABEFEN), the template downloaded and filled.</summary>
    <Fact>
    Public Sub As_tercera_division_genera_la_clasificacion_del_grupo()
        Dim menu = Entorno.Menu()
        Dim fin = AS_FUTBOL & "CS4_AS_Clasificacion_Tercera_36601.ai"
        IO.File.Delete(fin)
        IO.File.Delete("/Drasara/Graficos/Plantillas/Illustrator/AsCS4/Futbol/CS4_AS_Plantilla_Clasificacion_Tercera_Division.ai")
        Dim grupos As New List(Of String)
        Guion(Sub() menu.btn_As.PerformClick(),
            Fecha(#2/26/2023#),
            Paso(Of frmMenuAs)(Sub(f)
                                   Pulsar(f.Button2)
                                   f.Close()
                               End Sub),
            Paso(Of FrmAS_Clasificaciones)(Sub(f)
                                               f.cb1.SelectedIndex = f.cb1.Items.Cast(Of Object)().ToList().FindIndex(Function(x) x.Indice = 36600)
                                               grupos.AddRange(f.ChkListCom.Items.Cast(Of Object)().Select(Function(x) CStr(x.Nombre)))
                                               f.ChkListCom.SetItemChecked(0, True)
                                               f.btnGenerar.PerformClick()
                                               f.Close()
                                           End Sub))
        Assert.Equal({"Tercera División Grupo 1"}, grupos)
        Assert.Equal("1" & vbCr & "2" & vbCr & "3" & vbCr & "4", Texto(fin, "CLF_PTO"))
        Assert.Equal("Cea Club de Fútbol" & vbCr & "Real Bernesga" & vbCr & "Club Atlético Arlanza" & vbCr & "Deporte Duratón", Texto(fin, "CLF_EQU"))
        Assert.Equal("3" & vbCr & "2" & vbCr & "1" & vbCr & "0", Texto(fin, "CLF_PF"))
        Assert.Equal("3" & vbCr & "1" & vbCr & "-1" & vbCr & "-3", Texto(fin, "CLF_DIF"))
    End Sub

    ''' <summary>Hidden VARIOS (frmVariosEps): each Illustrator utility on the document the user has open in Illustrator
    ''' (the stand-in's ILLUSTRATOR_DOCUMENTO), a groups template: backgrounds, a group in DATOS CUADRO/FONDOS, the paragraphs of RES_JUG, everything
    ''' recoloured red, copied group layers renamed, group D's backgrounds resized.</summary>
    <Fact>
    Public Sub Varios_utilidades_sobre_el_documento_abierto()
        Dim menu = Entorno.Menu()
        Dim plantilla = IO.Path.Combine(IO.Path.GetTempPath(), "036_Plantilla_Varios.ai")
        Dim documento = <Document Formato="AI">
                            <Layer Name="DATOS CUADRO"><Layer Name="FONDOS"/><TextFrame Name="RES_JUG" Contents=<%= "Uno" & vbCr & "Dos" & vbCr & "Tres" %>/></Layer>
                            <Layer Name="FIJOS"><Layer Name="GRUPO_D"><Layer Name="FONDOS">
                                <%= From t In {70, 80, 90, 100} Select <PathItem Name="FONDO" Top=<%= t %> Height="8"/> %>
                            </Layer></Layer></Layer>
                            <Layer Name="DATOS"><Layer Name="GRUPO_D"><Layer Name="CLASIFICACION"/></Layer>
                                <Layer Name="GRUPO_E"><Layer Name="CLASIFICACION copia"><TextFrame Name="CLF_H_EQU"/></Layer></Layer></Layer>
                        </Document>
        documento.Save(plantilla)
        Environment.SetEnvironmentVariable("ILLUSTRATOR_DOCUMENTO", plantilla)   ' the document the user keeps open in Illustrator

        Dim textos = Guion(Sub() Pulsar(menu.btn_Varios),
            Paso(Of frmVariosEps)(Sub(f)
                                      For Each b In {f.Button1, f.Button2, f.Button3, f.Button4, f.Button5, f.Button6}
                                          b.PerformClick()
                                      Next
                                      f.Close()
                                  End Sub))
        Environment.SetEnvironmentVariable("ILLUSTRATOR_DOCUMENTO", Nothing)
        Dim doc = New Illustrator.Application().ActiveDocument
        doc.Close()
        Assert.Equal(plantilla, doc.FullName)

        Assert.Contains("LAYERS = 4", textos)
        Assert.Contains("GRUPOS = 2", textos)
        Assert.Contains("numero 3", textos)
        Assert.Contains("FIN", textos)
        ' Crear fondos: 22 red-stroked bars, 11 points apart, from y 34.688 down.
        Dim barras = doc.Layers("CLASIFICACION").GroupItems("CLF_FONDOS").GroupItems("CLF_FONDOS1").PathItems.Cast(Of Illustrator.PathItem)().ToList()
        Assert.Equal(22, barras.Count)
        Assert.True(barras.All(Function(p) p.Stroked AndAlso p.StrokeColor.ToString() = "RGB 255,0,0"))
        Assert.Equal({34.688, -196.312}, {Math.Round(barras.Max(Function(p) p.Top), 3), Math.Round(barras.Min(Function(p) p.Top), 3)})
        Assert.Equal(1, doc.Layers("DATOS CUADRO").Layers("FONDOS").GroupItems.Count)
        ' Cambiar de color: every text and every path red.
        Assert.True(doc.TextFrames.Cast(Of Illustrator.TextFrame)().All(Function(t) t.TextRange.CharacterAttributes.FillColor.ToString() = "RGB 255,0,0"))
        Assert.True(doc.PathItems.Cast(Of Illustrator.PathItem)().All(Function(p) p.FillColor.ToString() = "RGB 255,0,0"))
        ' Cambiar de grupos: the copy's layer and frame take group E's names.
        Assert.Equal("CLF_E_EQU", doc.Layers("DATOS").Layers("GRUPO_E").Layers("CLASIFICACION ").TextFrames(1).Name)
        ' Alto de fondos (group D): 5.17 high, 6 points apart under the fourth.
        Dim fondos = doc.Layers("FIJOS").Layers("GRUPO_D").Layers("FONDOS").PathItems.Cast(Of Illustrator.PathItem)()
        Assert.Equal({82.0, 88.0, 94.0, 100.0}, fondos.Select(Function(p) p.Top))
        Assert.True(fondos.All(Function(p) p.Height = 5.17))
    End Sub

End Class
