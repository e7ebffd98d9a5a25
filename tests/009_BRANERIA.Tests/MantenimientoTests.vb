Imports BRANERIA

''' <summary>Job 2 (maintenance of FrmMain) and the checks of the data typed in its forms.</summary>
Public Class MantenimientoTests

    <Fact>
    Public Sub FechaCorrecta_RechazaElDiaCeroDeFebreroYUnAnioConLetras()
        Assert.True(Fecha_Correcta("FECHA", "29-02-2020", "DMA", 10, "-", False))
        Assert.False(Fecha_Correcta("FECHA", "00-02-2020", "DMA", 10, "-", False))
        Assert.False(Fecha_Correcta("FECHA", "29-02-2O20", "DMA", 10, "-", False))
    End Sub

    <Fact>
    Public Sub Main_LlegaAlOctavoCampeonato()
        Menu()
        ' Seven more active championships (98600-98606): the eighth button is 98606's.
        Sql("DELETE FROM Competiciones WHERE idCompe BETWEEN 98600 AND 98606")
        For id = 98600 To 98606
            Sql("INSERT INTO Competiciones (idCompe, nbCompe, nbCompeOficial, idDeporte, Temporada, Division, idEstado, FechaInicio, FechaFin) " &
                "VALUES (" & id & ", 'CAMPEONATO " & id & "', '" & id & "', 999, 2020, 1, 0, '20200724', '20200808')")
        Next
        Dim visto = False
        Try
            Dim m = Guion(Sub() BRANERIA.My.MyProject.Forms.FrmMain.ShowDialog(), Acceso(),
                          Paso(Of FrmMain)(Function(f)
                                               If bActivateMain OrElse Application.OpenForms.OfType(Of FrmAcceso)().Any() Then Return False
                                               Dim b = f.FrameCamp.Controls.OfType(Of Button)().Concat(f.FrameCamp.Controls.Cast(Of Control)().SelectMany(Function(c) c.Controls.OfType(Of Button)())).
                                                   First(Function(x) CStr(x.Tag) = "98606")
                                               ' Scrolled to, as a user does where the buttons' frame scrolls.
                                               If TypeOf b.Parent Is ScrollableControl Then DirectCast(b.Parent, ScrollableControl).ScrollControlIntoView(b)
                                               visto = f.FrameCamp.ClientRectangle.Contains(f.FrameCamp.RectangleToClient(b.RectangleToScreen(b.ClientRectangle)))
                                               f.Close()
                                               Return True
                                           End Function))
            Assert.True(visto, m)
        Finally
            Sql("DELETE FROM Competiciones WHERE idCompe BETWEEN 98600 AND 98606")
        End Try
    End Sub

    <Fact>
    Public Sub Categorias_CambiaSoloLaOpcionYNoCierraSinCategoriaElegida()
        Menu()
        Sql("DELETE FROM Conceptos WHERE idTipo = 41 AND idConcepto = 98600")
        Sql("INSERT INTO Conceptos (idTipo, idConcepto, nbConcepto, Where_In) VALUES (41, 98600, 'Categoria 98600', '1')")
        Try
            Dim m = Guion(Sub() BRANERIA.My.MyProject.Forms.FrmMain.ShowDialog(), Acceso(),
                          Paso(Of FrmMain)(Function(f)
                                               If bActivateMain OrElse Application.OpenForms.OfType(Of FrmAcceso)().Any() Then Return False
                                               f.btnCat.PerformClick()
                                               f.Close()
                                               Return True
                                           End Function),
                          Paso(Of FrmCategorias)(Function(f)
                                                     ' An id typed, no category chosen in the list.
                                                     f.txtIdCat.Text = "98600" : f.opcMod2.Checked = True
                                                     f.btnModificar.PerformClick()
                                                     ' The category chosen: only its option changes, its name stays.
                                                     f.lstCat.SelectedIndex = f.lstCat.Items.Cast(Of Object).ToList().FindIndex(Function(x) CInt(x.indice) = 98600)
                                                     f.opcMod2.Checked = True
                                                     f.btnModificar.PerformClick()
                                                     f.Close()
                                                     Return True
                                                 End Function))
            Assert.Contains("NO HA SELECCIONADO NINGUNA CATEGORÍA", m)
            Assert.True("2" = CStr(Valor("SELECT Where_In FROM Conceptos WHERE idTipo = 41 AND idConcepto = 98600")), m)
        Finally
            Sql("DELETE FROM Conceptos WHERE idTipo = 41 AND idConcepto = 98600")
        End Try
    End Sub

    <Fact>
    Public Sub Records_ElClicEnUnRecordDeOtraModalidadCargaEseRecord()
        Menu()
        ' Three records of event 9001 (ids 9500001-9500003), no modality chosen: the clicked row's modality (1) leaves two rows.
        Sql("DELETE FROM Noticias WHERE idSeccion = 7004 AND idDeporte = 9001")
        For Each r In {"9500001, 2, 9001, 'Ana'", "9500002, 1, 9001, 'Taro'", "9500003, 1, 9002, 'Kenji'"}
            Sql("INSERT INTO Noticias (idNoticia, TipoProtagonista, idAccion, SubTitulo, idSeccion, idCompe, idDeporte) VALUES (" & r & ", 7004, 9001, 9001)")
        Next
        Sql("UPDATE Noticias SET Noticia = CONCAT('""Deportista""=""', SubTitulo, '""##""idPaisIso""=""9001""') WHERE idNoticia BETWEEN 9500001 AND 9500003")
        Dim jugador = "", id = ""
        Try
            Dim m = Guion(Sub() BRANERIA.My.MyProject.Forms.FrmMain.ShowDialog(), Acceso(),
                          Paso(Of FrmMain)(Function(f)
                                               If bActivateMain OrElse Application.OpenForms.OfType(Of FrmAcceso)().Any() Then Return False
                                               f.btnRec.PerformClick()
                                               f.Close()
                                               Return True
                                           End Function),
                          Paso(Of FrmRecords)(Function(f)
                                                  f.cbDep.SelectedIndex = f.cbDep.Items.Cast(Of Object).ToList().FindIndex(Function(x) CInt(x.indice) = 9001)
                                                  ' Taro's row, clicked as the grid raises it.
                                                  Dim fila = f.dgvRec.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(9).Value) = "9500002").Index
                                                  f.dgvRec.CurrentCell = f.dgvRec.Item(0, fila)
                                                  GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                                                      Invoke(f.dgvRec, {New DataGridViewCellEventArgs(0, fila)})
                                                  jugador = f.txtJug.Text : id = f.txtIdRec.Text
                                                  f.Close()
                                                  Return True
                                              End Function))
            Assert.True(jugador = "Taro" AndAlso id = "9500002", jugador & " " & id & " | " & m)
        Finally
            Sql("DELETE FROM Noticias WHERE idNoticia BETWEEN 9500001 AND 9500003")
        End Try
    End Sub

    <Fact>
    Public Sub Competiciones_AnadirSinElegirNoCierraLaVentana()
        Menu()
        Dim antes = CStr(Valor("SELECT InfoAdicional FROM Competiciones WHERE idCompe = 9001"))
        Dim m = Guion(Sub() Menu().btnCompe.PerformClick(),
                      Paso(Of FrmCompeticiones)(Function(f)
                                                    If f.cbDep.Items.Count = 0 Then Return False
                                                    f.btnAñadir.PerformClick()
                                                    f.Close()
                                                    Return True
                                                End Function))
        Assert.True(antes = CStr(Valor("SELECT InfoAdicional FROM Competiciones WHERE idCompe = 9001")), m)
    End Sub

End Class
