Imports DRATEREX

''' <summary>The 2015 menu's UEFA Nations League and full page, reached as Futbol2015Tests reaches the hidden menu
''' (frmMenu's "2015" button, frmFecha, the menu's button), loaded and generated, read back from what the Illustrator
''' stand-in saved under WelrodorLioCS4_2015.</summary>
Public Class Paginas2015Tests

    Private Const FUTBOL_2015 As String = "/Drasara/Graficos/WelrodorLioCS4_2015/Futbol/"

    ''' <summary>UEFA Nations League: league A's groups (A1-A4; B1 is left out) from the OMO feeds of competition 941;
    ''' four groups checked fill the 4-group templates, one the 1-group ones.</summary>
    <Fact>
    Public Sub Futbol_2015_uefa_nations()
        Dim fin4 = FUTBOL_2015 & "WelrodorLio_Futbol_UEFA_Liga_de_Naciones_ A_Azul.ai"
        Dim fin1 = FUTBOL_2015 & "WelrodorLio_Futbol_UEFA_Liga_de_Naciones_1_ A_Verde.ai"
        IO.File.Delete(fin4)
        IO.File.Delete(fin1)
        Dim grupos As String() = Nothing
        Dim textos = Menu2015(#6/6/2022#, Function(f) f.WelrodorLioFutbolUEFAN,
            Paso(Of frmWelrodorLio2015_UEFAN)(Sub(f)
                                                  f.cbLiga.SelectedIndex = 0
                                                  f.btn_Cargar.PerformClick()
                                                  grupos = f.lstGrupos.Items.Cast(Of Object).Select(Function(g) CStr(g.indice)).ToArray()
                                                  f.btn_Generar_Grafico.PerformClick()
                                                  For i = 1 To 3
                                                      f.lstGrupos.SetItemChecked(i, False)
                                                  Next
                                                  f.btn_Generar_Grafico.PerformClick()
                                                  f.Close()
                                              End Sub))
        Assert.Contains("GRÁFICOS GENERADOS", textos)
        Assert.Equal({"A1", "A2", "A3", "A4"}, grupos)
        Assert.Equal("A4", Texto(fin4, "GRUPO_D_DES"))
        Assert.Equal("Dee Athletic" & vbCr & "Deporte Duratón", Texto(fin4, "CLF_D_EQU"))
        Assert.Equal("Deporte Duratón", Texto(fin4, "RES_D_EQUL"))
        Assert.Equal("Deporte Duratón", Texto(fin4, "PRO_D_EQUV"))
        Assert.Equal("1", Texto(fin4, "CLF_JOR"))
        Assert.Equal("Club Atlético Arlanza" & vbCr & "Aire United", Texto(fin1, "CLF_A_EQU"))
    End Sub

    ''' <summary>UEFA Nations League for a season the feeds don't hold: the standings can't be loaded, so the load is
    ''' not reported done and "Generar" stays off.</summary>
    <Fact>
    Public Sub Futbol_2015_uefa_nations_sin_clasificacion()
        Dim generar As Boolean = True
        Dim textos = Menu2015(#6/6/2022#, Function(f) f.WelrodorLioFutbolUEFAN,
            Paso(Of frmWelrodorLio2015_UEFAN)(Sub(f)
                                                  f.cbLiga.SelectedIndex = 0
                                                  f.txt_idSeasonElvitra.Text = "1999"
                                                  f.btn_Cargar.PerformClick()
                                                  generar = f.btn_Generar_Grafico.Enabled
                                                  f.Close()
                                              End Sub))
        Assert.Contains("NO SE HA PODIDO CARGAR LA CLASIFICACIÓN", textos)
        Assert.DoesNotContain("DATOS CARGADOS", textos)
        Assert.False(generar)
    End Sub

    ''' <summary>Full page (OMO F9): the leagues' standings and results, 1ª RFEF, pools, round figures and rankings
    ''' loaded; "Generar" fills the three models (women's league, European cups, Portugal).</summary>
    <Fact>
    Public Sub Futbol_2015_pagina_completa()
        Dim fin = FUTBOL_2015 & "WelrodorLio_Futbol_Pagina_Completa_Modelo_10_Verde_"
        For Each m In {"LF", "CH", "LP"}
            IO.File.Delete(fin & m & "_2021.ai")
        Next
        Dim textos = Menu2015(#3/5/2023#, Function(f) f.btn_WelrodorLio_ESP_Pagina1,
            Paso(Of frmWelrodorLio2015_ESP_PaginaCompleta)(Sub(f)
                                                               f.btn_Cargar.PerformClick()
                                                               f.btn_Generar_Modelo1.PerformClick()
                                                               f.Close()
                                                           End Sub))
        Assert.Contains("GRÁFICOS GENERADOS", textos)
        Assert.DoesNotContain("NO SE", textos)
        Dim lf = fin & "LF_2021.ai"
        Assert.Equal("Arlanza-Bernesga" & vbCr & "Cea-Duratón" & vbCr & "Aire-Bure", Texto(lf, "QUI_PARTIDO"))
        Assert.Equal(" " & vbCr & "X" & vbCr & " ", Texto(lf, "QUI_SIGNOX"))
        Assert.Equal("Arlanza Femenino" & vbCr & "Cea Femenino" & vbCr & "Duratón Femenino" & vbCr & "Bernesga Femenino", Texto(lf, "LFE_CLF1_EQU"))
        Assert.StartsWith("Arlanza" & vbCr & "Carrión" & vbCr, Texto(lf, "LRFEF_G1_RES1_EQUL"))
        ' Round 2's figures beside the other rounds' best and worst (round 1).
        Assert.Equal(String.Join(vbCr, Enumerable.Repeat("1", 6)), Texto(lf, "CIFRAS_MAX_JOR"))
        Assert.Equal("15", Texto(lf, "REM_EQU_JOR_TOT_PRIMERO"))
        Assert.Equal("Real Bernesga" & vbCr & "Cea Club de Fútbol", Texto(lf, "REM_EQU_JOR_EQU"))
        Assert.Equal("Aire United" & vbCr & "Cam Town" & vbCr & "Dee Athletic" & vbCr & "Bure Rovers", Texto(fin & "LP_2021.ai", "POR_CLF1_EQU"))
        Dim ch = fin & "CH_2021.ai"
        Assert.Equal("2", Texto(ch, "LEU_JOR_PRO"))
        ' Champions round 2: each group numbers its own matches; the day and month come from the group's last match.
        Assert.Equal({"Cea Club de Fútbol", "Real Bernesga", "14", "MARZO"}, {"CHA_NB_EQUL_GA2", "CHA_NB_EQUL_GB1", "CHA_FECHA_DIA_GA", "CHA_FECHA_MES_GA"}.Select(Function(m) Texto(ch, m)))
        ' Europa, then the Conference: only the matches with a Spanish club, numbered on (the others come first in the grids).
        Assert.Equal({"Deporte Duratón", "Dee Athletic", "Cam Town", "Real Bernesga"}, {"LEU_NB_EQUL_1", "LEU_NB_EQUV_1", "LEU_NB_EQUL_2", "LEU_NB_EQUV_2"}.Select(Function(m) Texto(ch, m)))
    End Sub
End Class
