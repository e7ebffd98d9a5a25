Imports System.Data.Odbc
Imports OE_Narracion

''' <summary>
''' La ventana de narración abierta como la abre el arranque (out/Pgm como carpeta de trabajo, ./run.sh setup
''' antes); cada test parte de la competición 16901 sin comentarios salvo el 16901 ("GOL###...").
''' </summary>
Public Class NarracionTests

    Private Const CADENA As String = "DRIVER={MariaDB Unicode};SERVER=localhost;DATABASE=rallalin_allsports;UID=drasara;PWD=drasara"
    Private ReadOnly frm As FrmNarracion

    Public Sub New()
        Ejecutar("DELETE FROM Comentarios WHERE idCompe = 16901")
        Ejecutar("INSERT INTO Comentarios (idCom, idCompe, Jornada, idPruebaUnico, Vuelta, idIdioma, idEstado, nbCom, usrAlta, usrModif) " &
                 "VALUES (16901, 16901, 4, 16902, 20, '2', 0, 'GOL###texto viejo', 'redaccion', '')")
        frm = OE_Narracion.My.MyProject.Forms.FrmNarracion
        If Not frm.Visible Then
            Environment.CurrentDirectory = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "out", "Pgm"))
            frm.Show()
        End If
    End Sub

    <Fact>
    Public Sub ElArranqueAbreMySqlYElTransmisorDaSuDirectorio()
        Assert.True(bConexionMySql)
        Assert.Equal("No selección", frm.CbMaquinas.Items(0).Nombre)
        Dim items = frm.CbMaquinas.Items.Cast(Of ELista)().ToList()
        Assert.DoesNotContain(items, Function(m) m.Nombre = "REDACCION16")       'sólo transmisores
        frm.CbMaquinas.SelectedItem = items.First(Function(m) m.Indice = 16001)
        Assert.Equal("c:\drasara\online", frm.LblDirectorio.Text)
        Assert.Contains("Inicio", IO.File.ReadAllText("/Drasara/log/OE_Narracion_" & FechaHoy & ".log"))
    End Sub

    <Fact>
    Public Sub PlantillaDelEquipoEnLaCompeticion()
        frm.TxtCompe.Text = "16001" : frm.TxtEquipo.Text = "16001"
        frm.BtnPlantilla.PerformClick()
        Dim nombres = frm.LstPlantilla.Items.Cast(Of ELista)().Select(Function(j) j.IndiceAlfa).ToList()
        Assert.Equal(3, nombres.Count)                                           'el de otro equipo no
        Assert.Contains("Narra Siete", nombres)
        Assert.Contains(frm.LstPlantilla.Items.Cast(Of ELista)(), Function(j) j.Nombre.EndsWith(" Narra Siete"))
    End Sub

    <Fact>
    Public Sub AnadirGrabaUnComentarioNuevoFirmado()
        frm.TxtCompe.Text = "16901" : frm.TxtJornada.Text = "4" : frm.TxtPrueba.Text = "16902" : frm.TxtVuelta.Text = "21" : frm.TxtIdioma.Text = "2"
        frm.TxtComentario.Text = " Sale primero "
        frm.BtnAnadir.PerformClick()
        Assert.Equal(1L, Valor("SELECT COUNT(*) FROM Comentarios WHERE idCompe = 16901 AND Jornada = 4 AND idPruebaUnico = 16902 AND Vuelta = 21 " &
                               "AND idIdioma = '2' AND idEstado = 0 AND nbCom = 'Sale primero' AND usrModif = '' AND usrAlta = '" & FechaHoy & "-" & Nom_Usuario & "-" & szMaquina & "'"))
        Assert.Equal("", frm.TxtComentario.Text)
    End Sub

    <Fact>
    Public Sub ModificarMarcaElViejoYCopiaSusClavesYSuPrefijo()
        frm.TxtCompe.Text = "1" : frm.TxtJornada.Text = "1"                     'las claves salen del viejo
        frm.TxtIdCom.Text = "16901" : frm.TxtComentario.Text = "texto nuevo"
        frm.BtnModificar.PerformClick()
        Assert.Equal(999, Valor("SELECT idEstado FROM Comentarios WHERE idCom = 16901"))
        Assert.Equal(FechaHoy & "-" & Nom_Usuario & "-" & szMaquina, Valor("SELECT usrModif FROM Comentarios WHERE idCom = 16901"))
        Assert.Equal(1L, Valor("SELECT COUNT(*) FROM Comentarios WHERE idCompe = 16901 AND idCom <> 16901 AND Jornada = 4 AND idPruebaUnico = 16902 " &
                               "AND Vuelta = 20 AND idIdioma = '2' AND idEstado = 0 AND nbCom = 'GOL###texto nuevo'"))
    End Sub

    <Fact>
    Public Sub ModificarSinTextoBorraYConOtroIdNoEscribe()
        frm.TxtIdCom.Text = "16999" : frm.TxtComentario.Text = "nada"           'no existe
        frm.BtnModificar.PerformClick()
        frm.TxtIdCom.Text = "16901" : frm.TxtComentario.Text = ""
        frm.BtnModificar.PerformClick()
        Assert.Equal(999, Valor("SELECT idEstado FROM Comentarios WHERE idCom = 16901"))
        Assert.Equal(1L, Valor("SELECT COUNT(*) FROM Comentarios WHERE idCompe = 16901"))
        Assert.Equal(0L, Valor("SELECT COUNT(*) FROM Comentarios WHERE idCom = 16999"))
    End Sub

    <Fact>
    Public Sub DiscoPorNombreDirectorioQueNoHayYCaracteresXml()
        Assert.Equal("c:", GetDiscoFromMaquinaMySql(0, "NARRACION16", "DiscoDat"))
        Assert.Equal("", GetDirectorioFuncionMySql("NoHay16"))
        Assert.Equal("a &amp; b &lt;c&gt; &apos;d&apos; &quot;e&quot;", FormatearCaracteresRaros("a & b <c> 'd' ""e"""))
    End Sub

    Private Shared Sub Ejecutar(texto As String)
        Using cn As New OdbcConnection(CADENA)
            cn.Open()
            Using cmd As New OdbcCommand(texto, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Shared Function Valor(texto As String) As Object
        Using cn As New OdbcConnection(CADENA)
            cn.Open()
            Using cmd As New OdbcCommand(texto, cn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

End Class
