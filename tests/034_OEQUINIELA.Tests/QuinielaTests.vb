Imports OE_QUINIELA

''' <summary>The jobs of OE_QUINIELA.exe, each from the form the start opens, on the data of db/034.</summary>
Public Class QuinielaTests

    Private Const FLASH As String = "/Drasara/Flash/34016/"
    Private Const ONLINE As String = "/Drasara/Online/"

    <Fact>
    Public Sub Arranque_abre_la_quiniela_en_su_jornada_activa()
        Dim frm = Recargar()
        Assert.Equal("drasara", User_Mysql)
        Assert.Equal("c:", Unidad_Servidor)
        Assert.Equal(34016, Datos_Compe_Quiniela.idCompe)
        Assert.Equal(1, frm.cb_JornadaQuiniela.SelectedItem.indice)
        Assert.Equal("18-08-2024", frm.txt_Fecha.Text)
        Assert.Equal(1, frm.dgvQUI.RowCount)
        Assert.True(frmQUI_CAL.Visible)
        Assert.Contains(frm.cbTrans.Items.Cast(Of Object), Function(i) i.nombre = "TRANSMISOR34")
    End Sub

    ''' <summary>Pick a league match in the calendar (frmQuiniela_CAL), add it to the coupon, then delete it.</summary>
    <Fact>
    Public Sub Partido_del_calendario_entra_y_sale_del_cupon()
        Dim frm = Recargar()
        Dim cal = frmQUI_CAL
        Elegir(cal.cbCom, 3401)
        cal.cbJor.SelectedIndex = 0
        Assert.Equal(3, cal.dgvCAL.RowCount)

        Assert.Contains("NO TIENE ID DE EQUIPO ELVITRA", Responder(Sub() Clic(cal.dgvCAL, Fila(cal.dgvCAL, "idCal", 3))))
        Assert.Equal("", frm.txt_idLoc.Text)

        Clic(cal.dgvCAL, Fila(cal.dgvCAL, "idCal", 2))
        Assert.Equal("34103", frm.txt_idLoc.Text)
        Assert.Equal("Atletico", frm.txt_nbLoc.Text)
        Assert.Equal("X", frm.cb_Signo.SelectedItem.indice)

        Elegir(frm.cb_Orden, 1)
        Assert.Contains("YA EXISTE UN PARTIDO CON ESTE ORDEN", Responder(Sub() frm.btnAceptar.PerformClick()))
        Elegir(frm.cb_Orden, 2)
        Assert.Contains("PARTIDO DADO DE ALTA", Responder(Sub() frm.btnAceptar.PerformClick()))
        Assert.Equal(9002, Valor("SELECT game_id FROM Quiniela_Calendario WHERE idCompeQuiniela = 34016 AND JornadaQuiniela = 1 AND Orden = 2 AND idLoc = 34103"))
        Assert.Equal(1, Valor("SELECT opcQuiniela FROM Calendario WHERE idCompe = 3401 AND idCal = 2"))
        Assert.Equal("Sevilla", Valor("SELECT nbEquipo FROM Quiniela_Equipos WHERE idEquipo = 34104"))
        Assert.Equal(2, frm.dgvQUI.RowCount)

        Clic(frm.dgvQUI, Fila(frm.dgvQUI, "Orden", 2))
        Responder(Sub() frm.btnEliminar.PerformClick())
        Assert.Equal(0L, Valor("SELECT COUNT(*) FROM Quiniela_Calendario WHERE idCompeQuiniela = 34016 AND Orden = 2"))
        Assert.Equal(0, Valor("SELECT opcQuiniela FROM Calendario WHERE idCompe = 3401 AND idCal = 2"))
    End Sub

    ''' <summary>A competition by dates (type 4): a date loads its matches; choosing all rounds then clears the calendar's fields.</summary>
    <Fact>
    Public Sub Competicion_por_fechas()
        Dim frm = Recargar()
        Dim cal = frmQUI_CAL
        ' (An id below 32768: the calendar grid takes the competition as a Short.)
        Sql("INSERT INTO Competiciones (idCompe, nbCompe, idDeporte, Temporada, idTipoCompe, idTipoEquipo, idEstado) VALUES (9301, 'Copa 9301', 1, 2024, 4, 1, 0)")
        Sql("INSERT INTO Calendario (idCompe, idCal, Fecha, idLoc, idVis, idEstado) VALUES (9301, 1, '20240901', 34101, 34102, 0)")
        Try
            GetType(ComboBox).GetMethod("OnSelectedIndexChanged", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                Invoke(cal.CbDep, {EventArgs.Empty})
            Elegir(cal.cbCom, 9301)
            cal.cbFas.SelectedIndex = 0
            Assert.Equal(1, cal.dgvCAL.RowCount)
            Elegir(frm.cb_JornadaQuiniela, 9999)
            Assert.Equal(-1, cal.cbFas.SelectedIndex)
        Finally
            Sql("DELETE FROM Calendario WHERE idCompe = 9301")
            Sql("DELETE FROM Competiciones WHERE idCompe = 9301")
        End Try
    End Sub

    <Fact>
    Public Sub Signo_manual_y_cambio_de_estado_de_la_jornada()
        Dim frm = Recargar()
        Clic(frm.dgvQUI, 0)
        Assert.Contains("MANTENIMIENTO DE RESULTADOS", Responder(Sub() frm.btnModificar.PerformClick()))
        frm.chk_NoActualizar.Checked = True
        frm.txt_Signo.Text = "2"
        Assert.Contains("PARTIDO MODIFICADO", Responder(Sub() frm.btnModificar.PerformClick()))
        Assert.Equal("271", Valor("SELECT CONCAT(Signo, idEstado, NoActualizar) FROM Quiniela_Calendario WHERE idQuiniela = 34001"))
        ' Every match has its sign, so the round is finished (7) ...
        Assert.Equal(7, Valor("SELECT idEstado FROM Quiniela_Jornadas WHERE idCompeQuiniela = 34016 AND JornadaQuiniela = 1"))
        ' ... and "Cambiar Estado" with "Jornada Finalizada" unticked opens it again.
        frm.chk_Fin.Checked = False
        Responder(Sub() frm.btnCambioEstado.PerformClick())
        Assert.Equal(0, Valor("SELECT idEstado FROM Quiniela_Jornadas WHERE idCompeQuiniela = 34016 AND JornadaQuiniela = 1"))
    End Sub

    ''' <summary>btnGameID is hidden in the designer: its Click is raised as the button would.</summary>
    <Fact>
    Public Sub Casar_ids_de_equipo_Elvitra()
        Recargar()
        Assert.Contains("PROCESO TERMINADO", Responder(Sub() GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                              Invoke(frmQUI_CAL.btnGameID, {EventArgs.Empty})))
        Assert.Equal(186, Valor("SELECT team_id FROM Quiniela_Equipos WHERE idEquipo = 34101"))
        Assert.Equal(178, Valor("SELECT team_id FROM Quiniela_Equipos WHERE idEquipo = 34102"))
    End Sub

    <Fact>
    Public Sub Recaudacion_y_premios_se_graban_y_publican()
        Dim frm = Recargar()
        Borrar_Xml()
        frm.menuFrmREC.PerformClick()
        Dim rec = frmQUI_REC
        rec.txt_Recaudacion.Text = "1000000"
        rec.txt_ParaPremios.Text = "550000,5"
        rec.txt_Bote.Text = "0"
        Assert.Contains("DEBE DE ELEGIR UN TRANSMISOR", Responder(Sub() rec.btnActualizar.PerformClick()))
        Elegir(frm.cbTrans, "c:")
        For i = 0 To 5
            Caja(rec, "Acertantes" & i).Text = CStr(1000 * (5 - i) + 1)
            Caja(rec, "Premios" & i).Text = CStr(10 ^ i) & ",25"
        Next
        Assert.Contains("RECAUDACIÓN Y PREMIOS ACTUALIZADA", Responder(Sub() rec.btnActualizar.PerformClick()))
        Assert.Equal(6L, Valor("SELECT COUNT(*) FROM Quiniela_Cantidades WHERE idCompeQuiniela = 34016 AND JornadaQuiniela = 1"))
        Assert.Equal(100000.25D, CDec(Valor("SELECT Cantidad FROM Quiniela_Cantidades WHERE idCompeQuiniela = 34016 AND JornadaQuiniela = 1 AND idAciertos = 15")))
        Assert.Equal(550000.5D, CDec(Valor("SELECT Premios FROM Quiniela_Jornadas WHERE idCompeQuiniela = 34016 AND JornadaQuiniela = 1")))
        Assert.Contains("<PREMIO ACI=""15"" CAN=""100000,25"" ACE=""1""", IO.File.ReadAllText(FLASH & "QUJ_34016_01.Xml"))
        Assert.True(IO.File.Exists(ONLINE & "QUJ_34016_01.Xml"))
    End Sub

    <Fact>
    Public Sub Actualizar_signos_desde_el_calendario()
        Dim frm = Recargar()
        Assert.Contains("JORNADA ACTUALIZADA", Responder(Sub() frm.btnActualizarSignos.PerformClick()))
        Assert.Equal("1", Valor("SELECT Signo FROM Quiniela_Calendario WHERE idQuiniela = 34001"))
        Assert.Equal("1", frm.dgvQUI.Item("Signo", 0).Value)
    End Sub

    <Fact>
    Public Sub Publicar_el_xml_de_la_quiniela()
        Dim frm = Recargar()
        Borrar_Xml()
        Assert.Contains("DEBE DE ELEGIR UN TRANSMISOR", Responder(Sub() frm.menuBtnXml.PerformClick()))
        Elegir(frm.cbTrans, "c:")
        Responder(Sub() frm.menuBtnXml.PerformClick())
        Assert.Contains("IDL=""34101"" NBL=""REAL MADRID""", IO.File.ReadAllText(FLASH & "QUC_34016.Xml"))
        Assert.True(IO.File.Exists(FLASH & "QUJ_34016_01.Xml"))
        Assert.True(IO.File.Exists(ONLINE & "QUC_34016.Xml"))
    End Sub

    <Fact>
    Public Sub Nueva_temporada_copia_la_competicion()
        Recargar()
        Modulos_sql_Quiniela.CambiarQuiniela()
        Assert.Equal("Quiniela 2025-26|2025|0", Valor("SELECT CONCAT(nbCompe, '|', Temporada, '|', idEstado) FROM Competiciones WHERE idCompe = 34017"))
        Assert.Equal(7, Valor("SELECT idEstado FROM Competiciones WHERE idCompe = 34016"))
        Assert.Equal(34017, Valor("SELECT idCompe FROM Servicios WHERE idServicio = 34001"))
        Assert.Equal("34017", Valor("SELECT nbDescri FROM CompeticionesUID_Detalle WHERE idCompe = 34017"))
        Recargar()
    End Sub

    ''' <summary>The sign rules: 1X2 from the result, the 15th as goals (M for 3 or more), a typed sign checked (none to check while no order is chosen).</summary>
    <Fact>
    Public Sub Reglas_del_signo()
        Dim frm = Recargar()
        Elegir(frm.cb_Orden, 3)
        frm.txt_ResLoc.Text = "2" : frm.txt_ResVis.Text = "2"
        Assert.True(frm.Validar_Signo())
        Assert.Equal("X", frm.txt_Signo.Text)
        Elegir(frm.cb_Orden, 15)
        frm.txt_ResLoc.Text = "3"
        Assert.True(frm.Validar_Signo())
        Assert.Equal("M-2", frm.txt_Signo.Text)
        frm.chk_NoActualizar.Checked = True
        frm.txt_Signo.Text = "3-1"
        Dim bValido As Boolean
        Assert.Contains("'0', '1', '2' o 'M'", Responder(Sub() bValido = frm.Validar_Signo()))
        Assert.False(bValido)
        frm.Limpiar_Campos()
        ' No order chosen yet: leaving a result field with the box ticked runs the check without failing.
        frm.chk_NoActualizar.Checked = True
        Assert.True(frm.Validar_Signo())
        frm.Limpiar_Campos()
    End Sub

    ''' <summary>Takings and prizes: no zero takings, two decimals at most, every category once one is given.</summary>
    <Fact>
    Public Sub Reglas_de_la_recaudacion()
        Recargar()
        Dim rec = frmQUI_REC
        Dim Comprobar = Function() As String
                            Return Responder(Sub() Assert.False(rec.Chequear_Campos_Entrada()))
                        End Function
        rec.Limpiar_Campos()
        rec.txt_Recaudacion.Text = "0" : rec.txt_ParaPremios.Text = "10" : rec.txt_Bote.Text = "0"
        Assert.Contains("NO PUEDE SER CERO", Comprobar())
        rec.txt_Recaudacion.Text = "10,505"
        Assert.Contains("MÁS DE 2 DECIMALES", Comprobar())
        rec.txt_Recaudacion.Text = "10"
        Caja(rec, "Premios5").Text = "5"
        Assert.Contains("DEBE DE INDICAR LOS ACERTANTES DE 15", Comprobar())
        rec.Limpiar_Campos()
    End Sub

    Private Shared Function Caja(rec As frmQuiniela_REC, tag As String) As TextBox
        Return rec.GroupBox_PREMIOS.Controls.OfType(Of TextBox)().First(Function(t) CStr(t.Tag) = tag)
    End Function

    ''' <summary>The round's output folder exists (the library can't make it through "c:\" under Mono); no old files.</summary>
    Private Shared Sub Borrar_Xml()
        IO.Directory.CreateDirectory(FLASH)
        For Each f In {FLASH & "QUC_34016.Xml", FLASH & "QUJ_34016_01.Xml", ONLINE & "QUC_34016.Xml", ONLINE & "QUJ_34016_01.Xml"}
            IO.File.Delete(f)
        Next
    End Sub
End Class
