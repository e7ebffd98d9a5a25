Imports QUAMETEC

''' <summary>The checks and saves of the results screens (tasks, results, web load) on plain input.</summary>
<Collection("QUAMETEC")>
Public Class ResultadosTareasWebTests

    ''' <summary>Slots of the XML queue a save filled for this competition are freed, so later lists can reload.</summary>
    Private Shared Sub Vaciar_Xml(idCompe As Integer)
        For k = 1 To UBound(Array_Xml)
            If Array_Xml(k).iCom = idCompe Then Array_Xml(k).iCom = 0
        Next
    End Sub

    <Fact>
    Public Sub Tareas_lista_cada_evento_una_vez_y_otro_deporte_olvida_la_competicion()
        Recargar()
        Dim f = Menu()
        Dim n As Integer = -1
        Dim compe As String = Nothing
        Dim msgs = Dialogo(Of frmResultados_TAREAS)(Sub() f.Button9.PerformClick(),
            Sub(t)
                Elegir(t.cbTipoRes.ComboBox, 5) ' Todos los Resultados
                t.btnBuscar.PerformClick()
                n = t.dgvPar.Rows.Cast(Of DataGridViewRow).Count(Function(x) CStr(x.Cells("idCompe").Value) = "22001")
                ' A competition picked under football is dropped when another sport is picked.
                Clic(t.dgvDep, Fila(t.dgvDep, "idConcepto", 1))
                GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                    Invoke(t.dgvCom, {New DataGridViewCellEventArgs(0, Fila(t.dgvCom, "idCompe", 22001))})
                Assert.Equal("22001", t.txt_idCompe.Text)
                Clic(t.dgvDep, Fila(t.dgvDep, "idConcepto", 9))
                compe = t.txt_idCompe.Text
            End Sub)
        Assert.True(1 = n, msgs)
        Assert.Equal("", compe)
    End Sub

    <Fact>
    Public Sub Resultados_estado_de_la_prueba_y_desempates_y_parciales()
        Recargar()
        Sql("INSERT INTO Calendario (idCompe, idCal, CodFase, Jornada, Orden, Fecha, Hora, idLoc, idVis, nbLoc, nbVis, ResLoc, ResVis, ResL1, ResV1, idEstado) " &
            "VALUES (22001, 94, 4, 1, 1, '20240110', '1800', 22102, 22101, 'Atlético Sur 22', 'Real Norte 22', 1, 1, 3, 1, 7)")
        Try
            Dim f = Menu()
            Dim estado As Object = Nothing, clf As String = Nothing, malo As Boolean = True, bueno As Boolean = False
            Dim msgs = Dialogo(Of frmResultados_RES)(Sub() f.Button8.PerformClick(),
                Sub(r)
                    ' The state chosen for a stage is what its row shows once saved.
                    Clic(r.dgvDep, Fila(r.dgvDep, "idConcepto", 9))
                    Clic(r.dgvCom, Fila(r.dgvCom, "idCompe", 22009))
                    Elegir(r.cbJornadas, 1)
                    Dim i = Fila(r.dgvPru, "idPrueba", 1)
                    Clic(r.dgvPru, i, r.dgvPru.Columns("idPrueba").Index)
                    Elegir(r.cbEstado, 8)
                    r.btnAceptar.PerformClick()
                    estado = r.dgvPru("idEstado", i).Value
                    ' Second leg 1-1 after a first leg 1-1 (22102 at home): level on goals and away goals, so the
                    ' partials decide: 22101 has 2 now and 1 there, 22102 has 2 now and 3 there.
                    r.txt_idCompe.Text = "22001"
                    clf = r.Comprobar_Resultado_Jornada_Ida(4, 22101, 22102, 1, 1, 2, 2)
                    ' Volleyball 3-0 with sets 25-20, 20-25, 25-20 does not add up; 25-20, 25-18, 25-15 does.
                    r.Partido_Crear_Cajas_Texto(5, "", 5)
                    r.txt_ResLoc.Text = "3" : r.txt_ResVis.Text = "0"
                    For Each sets In {({"25", "20", "25"}, {"20", "25", "20"}), ({"25", "25", "25"}, {"20", "18", "15"})}
                        For s = 1 To 3
                            txt_res_L(s).Text = sets.Item1(s - 1) : txt_res_V(s).Text = sets.Item2(s - 1)
                        Next
                        If sets.Item2(1) = "25" Then malo = r.Chequear_Datos_Voleibol() Else bueno = r.Chequear_Datos_Voleibol()
                    Next
                End Sub)
            Vaciar_Xml(22009)
            Assert.True(8 = CInt(estado), msgs)
            Assert.Equal("8", CStr(Valor("SELECT idEstado FROM CalendarioPruebas WHERE idCompe = 22009 AND idPrueba = 1")))
            Assert.Equal("V", clf)
            Assert.False(malo, msgs)
            Assert.True(bueno, msgs)
        Finally
            Sql("DELETE FROM Calendario WHERE idCompe = 22001 AND idCal = 94")
        End Try
    End Sub

    <Fact>
    Public Sub Web_carreras_no_deja_grabar_una_fila_sin_tiempo_ni_un_nombre_web_de_otra_inicial()
        Recargar()
        Sql("UPDATE Jugadores SET webJugador = 'Pedrito Ruedas' WHERE idJugador = 22201")
        Dim f = Menu()
        Dim grabar As New List(Of Boolean)
        Dim msgs = Dialogo(Of frmWEB)(Sub() f.Button5.PerformClick(),
            Sub(w)
                Dialogo(Of FrmTipoCompe)(Sub() Elegir(w.cbDep.ComboBox, 9), Sub(t) t.btnCarreras.PerformClick())
                Dim c = frmWEB_CIC
                Elegir(c.cbCom, 22009) : Elegir(c.cbJor, 1) : Elegir(c.cbPruUnico, 1)
                For Each texto In {"2" & vbTab & "1" & vbTab & "Pedro Ruedas" & vbTab & "4:00:10",
                                   "2" & vbTab & "1" & vbTab & "Pedro Ruedas" & vbTab & "" & vbTab & "ESP",
                                   "2" & vbTab & "1" & vbTab & "X.Pedrito Ruedas" & vbTab & "4:00:10"}
                    Clipboard.SetText("1" & vbTab & "2" & vbTab & "Juan Pedales" & vbTab & "4:00:00" & vbCrLf & texto)
                    c.btnPegar.PerformClick()
                    c.btnComprobar.PerformClick()
                    grabar.Add(c.btnGrabar.Enabled)
                Next
            End Sub)
        ' Only the first paste (every rider found, every time given) can be saved: the second gives no time
        ' (its country makes the row count), the third names a rider whose web name has another initial.
        Assert.True("True,False,False" = String.Join(",", grabar), String.Join(",", grabar) & " " & msgs)
    End Sub

    <Fact>
    Public Sub Web_carreras_graba_las_pruebas_por_puntos_7_y_181()
        Recargar()
        Sql("INSERT INTO CalendarioPruebas (idCompe, idCal, idPrueba, idPruebaUnico, nbPrueba, Jornada, Fecha, Hora, idEstado) VALUES (22009, 1, 9750, 7, 'Puntos', 1, '20240301', '1200', 0), (22009, 1, 9751, 181, 'Puntos', 1, '20240301', '1200', 0)")
        Sql("INSERT INTO CalendarioPruebasPlantilla (idCompe, idPruebaUnico, idCompeUnico, colPuesto, colDorsal, colNombre, colTiempo) VALUES (22009, 7, 22009, 0, 1, 2, 3), (22009, 181, 22009, 0, 1, 2, 3)")
        Try
            Dim f = Menu()
            Dim msgs = Dialogo(Of frmWEB)(Sub() f.Button5.PerformClick(),
                Sub(w)
                    Dialogo(Of FrmTipoCompe)(Sub() Elegir(w.cbDep.ComboBox, 9), Sub(t) t.btnCarreras.PerformClick())
                    Dim c = frmWEB_CIC
                    Elegir(c.cbCom, 22009) : Elegir(c.cbJor, 1)
                    For Each pru In {7, 181}
                        Elegir(c.cbPruUnico, pru)
                        Clipboard.SetText("1" & vbTab & "2" & vbTab & "Juan Pedales" & vbTab & "25" & vbCrLf & "2" & vbTab & "1" & vbTab & "Pedro Ruedas" & vbTab & "18")
                        c.btnPegar.PerformClick()
                        c.btnComprobar.PerformClick()
                        c.btnGrabar.PerformClick()
                    Next
                End Sub)
            ' Points, stored times ten, under the event's own classification (idClf 1) below 100 and idClf 99 above.
            Assert.True("7:1:22202:250,7:1:22201:180,181:99:22202:250,181:99:22201:180" = $"{Valor("SELECT GROUP_CONCAT(CONCAT_WS(':', idPruebaUnico, idClf, idJugador, ROUND(Puntos)) ORDER BY idPrueba, Puesto) FROM ClasificacionPruebas WHERE idCompe = 22009 AND idPrueba IN (9750, 9751)")}", msgs)
        Finally
            Sql("DELETE FROM ClasificacionPruebas WHERE idCompe = 22009 AND idPrueba IN (9750, 9751)")
            Sql("DELETE FROM CalendarioPruebas WHERE idCompe = 22009 AND idPrueba IN (9750, 9751)")
            Sql("DELETE FROM CalendarioPruebasPlantilla WHERE idCompe = 22009 AND idPruebaUnico IN (7, 181)")
        End Try
    End Sub

    <Fact>
    Public Sub Web_tenis_sin_fecha_elegida_no_deja_pegar()
        Recargar()
        Dim f = Menu()
        Dim antes As Boolean, despues As Boolean = True
        Dim msgs = Dialogo(Of frmWEB)(Sub() f.Button5.PerformClick(),
            Sub(w)
                Elegir(w.cbDep.ComboBox, 12)
                Dim t = frmWEB_TEN
                Elegir(t.cbCom, 22012)
                Elegir(t.cbJor, 1)
                antes = t.btnPegar.Enabled
                t.cbJor.SelectedIndex = -1
                despues = t.btnPegar.Enabled
            End Sub)
        Assert.True(antes, msgs)
        Assert.False(despues, msgs)
    End Sub

End Class
