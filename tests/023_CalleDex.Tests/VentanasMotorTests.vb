Imports CalleDex

''' <summary>
''' Ventanas de la narración de motor que leen y escriben lo de la carrera: la clasificación corregida (FrmClfGlobal),
''' los puntos por puesto (FrmPuntos), el log del día (FrmLogEnvios), los idiomas que se generan (FrmIdmNarracion) y
''' la corrección de un comentario (FrmDaytona).
''' </summary>
Partial Public Class CalleDexTests

    Private Shared Sub TablasMotor()
        Menu()
        DsBaseDatos.Tables.Clear()
        AnadirTablasMotor()
    End Sub

    <Fact>
    Public Sub ClfGlobal_GuardaLaDiferenciaEnVueltasYAceptaAlLiderSinTiempo()
        TablasMotor()
        strPrueba.IdClf = 1 : strPrueba.IdSubPrb = 0
        Dim t = DsBaseDatos.Tables("Clasificacion")
        For Each p In {New With {.id = 1, .tipo = 1, .dif = ""}, New With {.id = 2, .tipo = 5, .dif = "2"}, New With {.id = 3, .tipo = 4, .dif = "75"}}
            Dim r = t.NewRow()
            InicializarRowDS(r)
            r("NIDJugador") = p.id : r("Jugador") = "Piloto " & p.id : r("Puesto") = p.id
            r("IdPrb") = 1 : r("TipoDif") = p.tipo : r("Diferencia") = p.dif
            t.Rows.Add(r)
        Next
        Dim frm As New FrmClfGlobal
        Dim msgs = Guion(Sub()
                             frm.Show()
                             Esperar(10)
                             frm.BtnAceptar.PerformClick()
                             Esperar(5)
                         End Sub)
        If frm.Visible Then frm.Close()
        Assert.True(msgs = "", msgs)
        ' El líder sigue sin diferencia; las vueltas (TipoDif 5) y los segundos (4) vuelven como estaban.
        Assert.Equal({1, 5, 4}, t.Rows.Cast(Of Data.DataRow).Select(Function(r) CInt(r("TipoDif"))).ToArray())
        Assert.Equal({"", "2", "75"}, t.Rows.Cast(Of Data.DataRow).Select(Function(r) CStr(r("Diferencia"))).ToArray())
        Assert.Equal("2 " & MensajesMotor(148), t.Rows(1)("TextoDiferencia"))
    End Sub

    <Fact>
    Public Sub Puntos_MuestraYGuardaLaTablaDePuntosPorPuesto()
        TablasMotor()
        Dim t = DsBaseDatos.Tables("TablaPuntosCarrera")
        t.Rows.Add(1, "25") : t.Rows.Add(2, "18")
        Dim frm As New FrmPuntos
        Dim leido As String = Nothing
        Guion(Sub()
                  frm.Show()
                  Esperar(5)
                  leido = CStr(frm.dgP(1, 0).Value)
                  frm.dgP(1, 1).Value = "20"
                  frm.BtnActP.PerformClick()
              End Sub)
        frm.Close()
        Assert.Equal("25", leido)
        Assert.Equal(20, GetPuntosPuesto("TablaPuntosCarrera", 2))   ' lo que suma la clasificación general
    End Sub

    <Fact>
    Public Sub LogEnvios_MuestraElLogDeHoy()
        Menu()
        Dim disco = DiscoBase
        DiscoBase = "c:"
        Dim texto As String
        Try
            WriteLog("Linea de log de hoy 023")
            Dim frm As New FrmLogEnvios
            frm.Show()
            Esperar(10)
            texto = frm.RichTextBox1.Text
            frm.Close()
        Finally
            DiscoBase = disco
        End Try
        Assert.Contains("Linea de log de hoy 023", texto)
    End Sub

    <Fact>
    Public Sub IdmNarracion_AnadirConservaLosIdiomasYaConfigurados()
        Menu()
        Dim idiomas = strIdiomasNarracion, n = NumeroIdiomas, jornada = szJornada
        Try
            ReDim strIdiomasNarracion(10)
            strIdiomasNarracion(0).sidIdioma = "0" : strIdiomasNarracion(0).Fichero = "PC1_23001_03.Xml"
            NumeroIdiomas = 2 : szJornada = "3"
            Dim frm As New FrmIdmNarracion
            frm.Show()
            Esperar(5)
            Marcar(frm.CbIdiomas, "Ingles")
            frm.BtnAnadir.PerformClick()
            frm.Close()
            ' El idioma añadido va al hueco 1; el castellano que ya se generaba sigue con su fichero.
            Assert.Equal("0", strIdiomasNarracion(0).sidIdioma)
            Assert.Equal("PC1_23001_03.Xml", strIdiomasNarracion(0).Fichero)
            Assert.Equal("1", strIdiomasNarracion(1).sidIdioma)
        Finally
            strIdiomasNarracion = idiomas : NumeroIdiomas = n : szJornada = jornada
        End Try
    End Sub

    <Fact>
    Public Sub Daytona_ModificarUnComentarioLoCambiaSinAnadirOtro()
        Limpiar(23003)
        Dim textos As String() = Nothing
        Carrera("Indycar 023", "10-03-2024",
                Transmisor("TRANSMISOR23"),
                Paso(Of FrmTipoPartido)(Sub(f)
                                            Marcar(f.CbMaquinas, "Carrera")
                                            f.CmdAceptar.PerformClick()
                                        End Sub),
                Paso(Of FrmDaytona)(Sub(f)
                                        Esperar(20)
                                        f.TimerDaytona.Enabled = False
                                        f.TxtComentario.Text = "Vuelta 1 de Indy 023"
                                        f.BtnSalvar.PerformClick()
                                        f.MnEliminar.PerformClick()   ' FrmNJugada: Modificar el último hecho
                                        f.TxtComentario.Text &= " corregida"
                                        f.BtnSalvar.PerformClick()
                                        textos = DsBaseDatos.Tables("Pelicula").Select("Borrado = 0 AND Comentario LIKE 'Vuelta 1 de Indy 023*'").
                                            Select(Function(r) CStr(r("Comentario"))).ToArray()
                                        Terminar(f)
                                    End Sub),
                Paso(Of FrmNJugada)(Sub(f)
                                        f.DG1.CurrentCell = f.DG1.Rows(0).Cells(0)
                                        f.CmdModificar.PerformClick()
                                    End Sub))
        Assert.Equal({"Vuelta 1 de Indy 023 corregida"}, textos)
    End Sub
End Class
