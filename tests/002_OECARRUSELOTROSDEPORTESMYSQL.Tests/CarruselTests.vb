Imports OE_CARRUSEL_OTROS_DEPORTES_MYSQL

''' <summary>The jobs of OE_CARRUSEL_OTROS_DEPORTES_MYSQL.exe, each from the form the start opens, on the data of db/002.</summary>
Public Class CarruselTests

    <Fact>
    Public Sub Arranque_lista_las_competiciones_del_dia()
        Dim frm = Recargar()
        Assert.Equal("BALONCESTO CARRUSEL. COMPETICIONES", frm.Text)
        Assert.Equal("drasara", frm.StatusStripCAL.Items(1).Text)
        Assert.Equal("c:", frm.StatusStripCAL.Items(3).Text)
        Assert.Equal("\Drasara\Online\", DirectorioAlArrancar)
        Assert.Contains("load 1", IO.File.ReadAllText("C:\Drasara\Log\OE_CARRUSEL_OTROS_DEPORTES_MYSQL.log"))
        Assert.Equal({"2001", "2002"}, Enumerable.Range(0, frm.dgvCompe.RowCount).Select(Function(i) CStr(frm.dgvCompe.Item("idCompe", i).Value)))
        Assert.True(frm.dgvCompe.Item("chkAuto", 0).Value)
        Assert.Contains(Array_Estados_Deporte, Function(e) e.iId = 3 AndAlso e.sDes = "PRÓRROGA")

        ' Another day from the calendar: the play-off's first game, not followed live.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        frm.MonthCalendar1.SetDate(New Date(2024, 5, 1))
        GetType(MonthCalendar).GetMethod("OnDateSelected", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(frm.MonthCalendar1, {New DateRangeEventArgs(New Date(2024, 5, 1), New Date(2024, 5, 1))})
        Assert.Equal("20240501", sFechaCarrusel)
        Assert.Equal(1, frm.dgvCompe.RowCount)
        Assert.False(frm.dgvCompe.Item("chkAuto", 0).Value)

        ' Handball, as the menu's second button starts it (the next test starts basketball again).
        frm.Dispose()
        frm = Carrusel(4)
        Assert.Equal("BALONMANO CARRUSEL. COMPETICIONES", frm.Text)
        Assert.Equal("2004", CStr(frm.dgvCompe.Item("idCompe", 0).Value))
        Assert.DoesNotContain(Array_Estados_Deporte, Function(e) e.iId = 3 AndAlso e.sDes <> "")
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub Elegir_transmisor_y_maquina_de_los_CRR()
        Dim frm = Recargar()
        Elegir_Maquinas(frm)
        Assert.Equal("CARRUSEL", frm.txtTransmisor.Text)
        Assert.Equal("c:", Unidad_Online)
        Assert.Equal("\Drasara\Online\", DirectorioOnline)
        Assert.Equal("CARRUSEL", frm.txtFicherosCRR.Text)
        Assert.Equal("c:", Unidad_FicherosCRR)
    End Sub

    <Fact>
    Public Sub Xml_CRF_de_las_competiciones_marcadas()
        Dim frm = Recargar()
        frm.txtTransmisor.Text = ""
        Assert.Contains("DEBES DE INDICAR DONDE SE ENCUENTRA EL TRANSMISOR", Responder(Sub() frm.btnXml.PerformClick()))
        Elegir_Maquinas(frm)
        Assert.Contains("NO SE HA MARCADO NINGUNA COMPETICIÓN", Responder(Sub() frm.btnXml.PerformClick()))
        IO.File.Delete("/Drasara/Online/CRR_02001.Xml")
        Clic(frm.dgvCompe, 0, frm.dgvCompe.Columns("nbCompe").Index)  ' a text cell: no tick, no crash
        Clic(frm.dgvCompe, 0, frm.dgvCompe.Columns("chkCom").Index)
        Assert.Contains("FICHEROS GENERADOS EN", Responder(Sub() frm.btnXml.PerformClick()))
        Assert.Contains("Leones", IO.File.ReadAllText("/Drasara/Flash/02001/CRR_02001.Xml"))
        Assert.True(IO.File.Exists("/Drasara/Online/CRR_02001.Xml"))
        Clic(frm.dgvCompe, 0, frm.dgvCompe.Columns("chkCom").Index)
    End Sub

    ''' <summary>Comenzar opens the follow-up window; each pass of its timer enters the CRR files of the live matches.</summary>
    <Fact>
    Public Sub Carrusel_automatico_entra_los_ficheros_CRR()
        Dim frm = Recargar()
        frm.txtFicherosCRR.Text = ""
        Assert.Contains("DEBES DE INDICAR LA MÁQUINA DONDE DEJA LOS FICHEROS", Responder(Sub() frm.btnComenzar.PerformClick()))
        Elegir_Maquinas(frm)
        Crr("CRR_09999_ayer.crr", "01", 9999, 1, 7, 4, 10, 1, 0, 0, 0)
        IO.File.SetLastWriteTime(ONLINE_CRR & "CRR_09999_ayer.crr", Today.AddDays(-1))
        Dim log As New List(Of String), puntos As String = "", temporizador As Boolean

        Dim texto = Responder(Sub() frm.btnComenzar.PerformClick(),
                              Sub(crrFrm)
                                  temporizador = frm.Timer_Ficheros_CRR.Enabled
                                  Crr("CRR_02001_001.crr", "01", 2001, 1, 7, 4, 10, 85, 80, 20, 18)
                                  Crr("CRR_02002_003.crr", "01", 2002, 3, 7, 4, 10, 90, 70, 25, 15)
                                  Recorrer_Directorio_onLine()
                                  log.AddRange(crrFrm.lstLog_AUTO.Items.Cast(Of String))
                                  puntos = crrFrm.dgvPartidos.Item(5, 0).Value & "-" & crrFrm.dgvPartidos.Item(5, 1).Value
                              End Sub)
        Assert.Contains("¿ DESEAS CONTINUAR ?", texto)
        Assert.True(temporizador)
        Assert.False(frm.Timer_Ficheros_CRR.Enabled)
        Assert.False(IO.File.Exists(ONLINE_CRR & "CRR_09999_ayer.crr"))

        ' League match: result, minute (part 4, minute 10 = 40), partial of the part, state, who and where.
        Assert.Equal("85|80|7|40|20|18|", Valor("SELECT CONCAT_WS('|', ResLoc, ResVis, idEstado, Minuto, ResL4, ResV4, Clf) FROM Calendario WHERE idCompe = 2001 AND idCal = 1"))
        Assert.Matches("^\d{8}-\d{4}-CRR-BC-AUTO-1-", CStr(Valor("SELECT usrModifResul FROM Calendario WHERE idCompe = 2001 AND idCal = 1")))
        Assert.Equal("85-80", puntos)
        Assert.False(IO.File.Exists(ONLINE_CRR & "CRR_02001_001.crr"))
        Assert.True(IO.File.Exists("/Drasara/Carrusel/Log/CRR_02001_001.crr"))
        Assert.Contains(log, Function(l) l.Contains("CAMBIO-RESULTADO-Leones-Osos"))
        Assert.Contains(log, Function(l) l.Contains("XML-CRF-02001-OK"))
        Assert.Contains("RL=""90"" RV=""70"" EST=""7""", IO.File.ReadAllText("/Drasara/Flash/02002/CRR_02002.Xml"))

        ' Play-off best of 3 wins: game 3 gives Halcones their third, the series is theirs and games 4 and 5 are dropped.
        Assert.Equal("L", Valor("SELECT Clf FROM Calendario WHERE idCompe = 2002 AND idCal = 3"))
        Assert.Equal(2L, Valor("SELECT COUNT(*) FROM Calendario WHERE idCompe = 2002 AND idCal IN (4, 5) AND idEstado = 100"))
    End Sub

    ''' <summary>Files that don't enter stay for the next pass; a state line changes only the state; a failed XML goes to the day's log.</summary>
    <Fact>
    Public Sub Ficheros_CRR_que_no_entran_y_errores_de_los_xml()
        Dim frm = Recargar()
        Elegir_Maquinas(frm)
        Unidad_Online = "c:\NoExiste"
        Dim sLog = "/Drasara/Carrusel/Log/CRR_SEQ_" & Format(Today, "yyyy_MM_dd") & ".log"
        IO.File.Delete(sLog)
        Dim log As New List(Of String)
        Responder(Sub() frm.btnComenzar.PerformClick(),
                  Sub(crrFrm)
                      Crr("CRR_02001_099.crr", "01", 2001, 99, 7, 4, 10, 85, 80, 20, 18)
                      Crr("CRR_02001_002.crr", "02", 2001, 2, 1, 1, 5, 50, 40, 10, 8)
                      IO.File.WriteAllText(ONLINE_CRR & "CRR_02001_mal.crr", "#003#010102001000010XX0410" & vbCrLf)
                      IO.File.WriteAllText(ONLINE_CRR & "CRR_02001_liq.crr", "#003#020102001000010704100000085000800002000018" & vbCrLf)
                      Recorrer_Directorio_onLine()
                      log.AddRange(crrFrm.lstLog_AUTO.Items.Cast(Of String))
                  End Sub)
        Assert.Contains(log, Function(l) l.Contains("NO ENCUENTRA EL PARTIDO DE LA COMPETICIÓN: 2001 CON IDCAL: 99"))
        Assert.Contains(log, Function(l) l.Contains("CAMBIO-ESTADO-Lobos-Linces"))
        Assert.Equal("1|0|0", Valor("SELECT CONCAT_WS('|', idEstado, ResLoc, Minuto) FROM Calendario WHERE idCompe = 2001 AND idCal = 2"))
        Assert.Equal({"CRR_02001_099.crr", "CRR_02001_liq.crr", "CRR_02001_mal.crr"}, IO.Directory.GetFiles(ONLINE_CRR).Select(Function(f) IO.Path.GetFileName(f)).OrderBy(Function(f) f))
        Assert.Equal("0", CStr(Valor("SELECT idEstado FROM Calendario WHERE idCompe = 2001 AND idCal = 1")))
        Assert.Contains("-XML-CRF-02001-ERROR -2003", IO.File.ReadAllText(sLog))
        ' The file that failed is in the log, and closed: the live match can write it again.
        Assert.Contains("CRR_02001_mal.crr", IO.File.ReadAllText(sLog))
        IO.File.WriteAllText(ONLINE_CRR & "CRR_02001_mal.crr", "#003#010102001000010XX0410" & vbCrLf)
    End Sub

    ''' <summary>Who goes through a knockout tie: one match, or the second leg against the finished first (2002's game 1, 80-70).</summary>
    <Fact>
    Public Sub Reglas_de_la_eliminatoria()
        Recargar()
        Assert.Equal({"L", "V", "?"}, {Poner_Clasificado_Eliminatoria(3, 1), Poner_Clasificado_Eliminatoria(1, 3), Poner_Clasificado_Eliminatoria(2, 2)})
        ' Second leg 2016 (home) - 2015: aggregate 160-150, 145-150; level 152-152, 2015 scored more away (72 to 70).
        Assert.Equal("L", Comprobar_Resultado_Jornada_Ida(2002, 1, 2016, 2015, 90, 70, 0, 0))
        Assert.Equal("V", Comprobar_Resultado_Jornada_Ida(2002, 1, 2016, 2015, 75, 70, 0, 0))
        Assert.Equal("V", Comprobar_Resultado_Jornada_Ida(2002, 1, 2016, 2015, 82, 72, 0, 0))
        Assert.Equal("?", Comprobar_Resultado_Jornada_Ida(2002, 1, 2015, 2016, 82, 72, 0, 0))
    End Sub
End Class
