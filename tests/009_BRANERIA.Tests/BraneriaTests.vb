Imports BRANERIA

Public Class BraneriaTests

    <Fact>
    Public Sub Arranque_EligeElCampeonatoYDescargaLosIdiomas()
        Dim frm = Menu()
        Assert.Equal(9001, iCodCampeonato)
        Assert.Equal("JUEGOS OLIMPICOS TOKIO", frm.Label1.Text)
        Assert.Equal(99, Nivel_Usuario)
        Assert.True(IO.Directory.Exists("/Drasara/Flash/09001"))
        Assert.True(IO.File.Exists("/Drasara/Config/IDM_OLIMPICOS_PAISES_00.Xml"))
        ' Job 3: the export of the texts to the folder of the day.
        Dim dia = Now.ToString("yyyyMMdd")
        Assert.Contains("JPN", IO.File.ReadAllText("/Drasara/Config/" & dia & "/IDM_OLIMPICOS_PAISES_00.Xml"))
    End Sub

    <Fact>
    Public Sub TodosLosXml_EscribeYEncolaMedalleroAgendaYCalendario()
        Menu()
        Dim antes = Encolados("JOM")
        Dim m = Guion(Sub() Menu().BtnXmls.PerformClick(), Transmisor())
        Assert.Contains("XML GENERADOS", m)
        Dim jom = IO.File.ReadAllText("/Drasara/Flash/09001/JOM_09001.Xml")
        Assert.Contains("<DEP ID=""9001"" DES=""Natación"">", jom)
        Assert.True(IO.File.Exists("/Drasara/Flash/09001/JOD_09001.Xml"))
        Assert.True(IO.File.Exists("/Drasara/Flash/09001/JOA_09001.Xml"))
        Assert.True(Encolados("JOM") > antes)
    End Sub

    <Fact>
    Public Sub Biografias_EscribeElFT2()
        Menu()
        Dim m = Guion(Sub() Menu().Button1.PerformClick(), Transmisor())
        Assert.Contains("FICHERO XML GENERADO", m)
        Assert.NotEmpty(IO.Directory.GetFiles("/Drasara/Flash/09001", "FT2_*"))
    End Sub

    <Fact>
    Public Sub Medallero_SumaUnOroYGeneraElXml()
        Menu()
        Sql("DELETE FROM ClasificacionPruebas WHERE idCompe = 9001 AND idClf = 10001")
        Dim m = Guion(Sub() Menu().btnMedallero.PerformClick(),
                      Paso(Of FrmMedallero)(Function(f)
                                                For i = 0 To f.cbPais.Items.Count - 1
                                                    If f.cbPais.Items(i).indice = 9001 Then f.cbPais.SelectedIndex = i
                                                Next
                                                f.btnSumar.PerformClick()
                                                f.btnSumar.PerformClick()
                                                f.btnRestar.PerformClick()
                                                f.btnXml.PerformClick()
                                                f.Close()
                                                Return True
                                            End Function), Transmisor())
        Assert.True(1 = CInt(Valor("SELECT Tiempo_hor FROM ClasificacionPruebas WHERE idCompe = 9001 AND idClf = 10001 AND idEquipo = 9001")), m)
        Assert.Contains("ORO=""1""", IO.File.ReadAllText("/Drasara/Flash/09001/JOM_09001.Xml"))
    End Sub

    <Fact>
    Public Sub MedalleroHistorico_EscribeElJOG()
        Menu()
        IO.File.Delete("/Drasara/Flash/09001/JOG_09001.Xml")
        Dim m = Guion(Sub() Menu().Button3.PerformClick(),
                      Paso(Of FrmMedalleroHistorico)(Function(f)
                                                         If f.cbVista.Items.Count = 0 Then Return False
                                                         f.cbVista.SelectedIndex = 0
                                                         f.btnXml.PerformClick()
                                                         f.Close()
                                                         Return True
                                                     End Function), Transmisor())
        Assert.Contains("Archivo JOG9001.Xml generado.", m)
        Assert.Contains("<MIRARIX>", IO.File.ReadAllText("/Drasara/Flash/09001/JOG_09001.Xml"))
    End Sub

End Class
