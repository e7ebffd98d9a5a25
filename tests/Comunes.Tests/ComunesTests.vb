Imports System.Data.Odbc

''' <summary>
''' The rules the shared pieces hold. Working folder: out/Pgm, where ./run.sh setup links C: to / so that
''' C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml is the configuration it lays; MariaDB as it loads it.
''' </summary>
Public Class ComunesTests

    Public Sub New()
        Environment.CurrentDirectory = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "out", "Pgm"))
    End Sub

    <Fact>
    Public Sub FrmModo_DejaElModoElegidoEnIModoTrabajo()
        iModoTrabajo = 2
        Using f As New FrmModo
            f.Show()
            Assert.True(f.OptServidor.Checked)
            f.OptLocal.Checked = True
            f.BtnAceptar.PerformClick()
        End Using
        Assert.Equal(1S, iModoTrabajo)

        ' Closed with no choice made, a mode that was neither 1 nor 2 becomes Servidor.
        iModoTrabajo = 0
        Using f As New FrmModo
            f.Show()
            f.Close()
        End Using
        Assert.Equal(2S, iModoTrabajo)
    End Sub

    <Fact>
    Public Sub Abrir_BBDD_MySQL_AbreConLaConexionDeLaConfiguracion()
        iModoTrabajo = 2
        Abrir_BBDD_MySQL()
        Assert.Equal(1, bdMySQL.State)
        Assert.Equal("drasara", User_MySQL)
        Cerrar_BBDD_MySQL()
        Assert.Null(bdMySQL)

        ' The stored string names rallalin_allsports: the database asked for takes its place.
        Assert.Contains("DATABASE=optaesp_allsports;", Sacar_String_Conexion("", "", "optaesp_allsports", 4))
        ' With no working mode there is no string to read.
        iModoTrabajo = 0
        Assert.Equal("", Sacar_String_Conexion("", "", "rallalin_allsports", 4))
    End Sub

    <Fact>
    Public Sub FrmAcceso_DaElNivelDelUsuarioIdentificado()
        Dim sMensaje As String = ""
        iModoTrabajo = 2
        Using cn As New OdbcConnection(Sacar_String_Conexion_XML("W", ""))
            cn.Open()
            Using cmd As New OdbcCommand("REPLACE INTO Usuarios (nbUsuario, Password, Nivel) VALUES ('prueba_comunes', 'clave', 99)", cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Nivel_Usuario = 1

        Using f As New FrmAcceso
            Assert.False(f.Identificar_Usuario("prueba_comunes", "otra", sMensaje))
            Assert.Equal("Contraseña incorrecta", sMensaje)
            Assert.Equal(1S, Nivel_Usuario)
            Assert.True(f.Identificar_Usuario("prueba_comunes", "clave", sMensaje))
        End Using
        Assert.Equal(99S, Nivel_Usuario)
        Assert.Equal("prueba_comunes", Nom_Usuario)
        Assert.NotEqual("", Nid_Usuario)
    End Sub

    <Fact>
    Public Sub ELista_GuardaValoresYMuestraElNombre()
        Dim l As New ELista("Liga", 7, "LIG")
        Assert.Equal(7, l.Indice)
        Assert.Equal("LIG", l.IndiceAlfa)
        Assert.Equal("Liga", l.ToString())

        Using cb As New ComboBox
            cb.Items.Add(New ELista("Copa", 3))
            cb.SelectedIndex = 0
            Assert.Equal("Copa", cb.Text)
            Assert.Equal(3, CType(cb.SelectedItem, ELista).Indice)
        End Using
    End Sub

    <Fact>
    Public Sub ArrayControles_ReuneLosControlesDelPrefijo()
        Using f As New Form, p As New Panel
            Dim t0 As New TextBox With {.Name = "Txt_0"}, t1 As New TextBox With {.Name = "_Txt_1"}
            p.Controls.Add(t1)
            f.Controls.AddRange({t0, p, New Label With {.Name = "Txt_2"}, New TextBox With {.Name = "TxtOtro"}})

            Dim a As New ArrayControles(Of TextBox)("Txt_", f)
            Assert.Same(t1, a(1))
            Assert.Equal(0, a.Index(t0))
            Assert.Equal({t0, t1}, a.ToArray())
        End Using
    End Sub

End Class
