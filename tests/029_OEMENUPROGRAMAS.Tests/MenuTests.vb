Imports OE_MENU_PROGRAMAS

Public Class MenuTests

    <Fact>
    Public Sub ElMenuArrancaYCambiaDeSubmenu()
        Dim frm = Menu()
        Boton(frm, "btn_MNTO").PerformClick()
        Assert.True(frmMEN_MNTO.Visible)
        Boton(frm, "btn_BBDD").PerformClick()
        Assert.True(frmMEN_BBDD.Visible)
        Assert.False(frmMEN_MNTO.Visible)
        Assert.Matches("^&SERVIDOR=c:&MODOTRABAJO=2&IDUSER=\d+&NIVELUSER=-?\d+$", sParamUser)
        Assert.Equal("http://localhost:8089", paramGenerales.urlDescargaConfig)
    End Sub

    <Fact>
    Public Sub UnBotonArrancaElProgramaConSusParametros()
        Boton(Menu(), "btn_RES").PerformClick()
        Dim salida = IO.Path.Combine(Temporal, "args.txt")
        IO.File.Delete(salida)
        Programa(IO.Path.Combine(Temporal, "Pgm"), "QUAMETEC", "QUAMETEC", salida)
        Boton(frmMEN_RES, "btn_RES_TAREAS").PerformClick()
        Esperar(5000, Function() IO.File.Exists(salida))
        Assert.Equal("QUAMETEC " & sParamUser & "&OPCION=9", IO.File.ReadAllText(salida))
    End Sub

    <Fact>
    Public Sub UnProgramaYaArrancadoNoArrancaOtraVez()
        Boton(Menu(), "btn_MNTO").PerformClick()
        Dim salida = IO.Path.Combine(Temporal, "evrazo.txt")
        IO.File.Delete(salida)
        Programa(IO.Path.Combine(Temporal, "Pgm"), "EVRAZO", "EVRAZO", salida, 30000)
        Boton(frmMEN_MNTO, "btn_MNTO_TAR").PerformClick()
        Esperar(5000, Function() IO.File.Exists(salida))
        Dim textos = ConMensajes(Sub() Boton(frmMEN_MNTO, "btn_MNTO_TAR").PerformClick())
        Process.GetProcessById(RetVal).Kill()
        Assert.Contains(textos, Function(t) t.Contains("Programa ya arrancado"))
    End Sub

    <Fact>
    Public Sub UnProgramaQueLaSuiteNoTieneDaElAvisoDelMenu()
        Boton(Menu(), "btn_CONSUL").PerformClick()
        Dim textos = ConMensajes(Sub() Boton(frmMEN_CONSUL, "btn_02").PerformClick())
        Assert.Contains(textos, Function(t) t.Contains("NO SE PUEDE CARGAR EL PROGRAMA") AndAlso t.Contains("GSEstadisticas.exe"))
    End Sub

    <Fact>
    Public Sub CopiaLaUltimaVersionAntesDeArrancar()
        Dim frm = Menu()
        Dim web = IO.Path.Combine(Temporal, "web")
        Dim salida = IO.Path.Combine(Temporal, "copiado.txt")
        IO.Directory.CreateDirectory(IO.Path.Combine(web, "garbeto", "pgm"))
        Programa(IO.Path.Combine(web, "garbeto", "pgm"), "PruebaPost", "nueva", salida)
        Programa(IO.Path.Combine(Temporal, "Pgm"), "PruebaPost", "vieja", salida)
        IO.File.Delete(salida)
        Using servidor = Arrancar("/usr/bin/python3", "-m http.server 8089 --bind 127.0.0.1", 8089, web)
            Try
                Boton(frm, "btn_TOOLS").PerformClick()
                frm.chkCopiar.Checked = True
                Dim textos = ConMensajes(Sub() Boton(frmMEN_TOOLS, "btn_02").PerformClick())
                Esperar(5000, Function() IO.File.Exists(salida))
                Assert.Empty(textos)
                Assert.StartsWith("nueva &SERVIDOR=", IO.File.ReadAllText(salida))
            Finally
                frm.chkCopiar.Checked = False
                servidor.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub RegistraLaActividadDelMenuEnSeguridad()
        Menu()
        Dim fila = "MENU-" & UCase(Environment.MachineName)
        Sql("DELETE FROM Seguridad WHERE FinCopia = ?", fila)
        RegistrarActividad(odbcMysql)
        RegistrarActividad(odbcMysql)
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM Seguridad WHERE FinCopia = ? AND InicioCopia LIKE '20%Z'", fila)))
        ' Outside the office's network (the IP lacks IPSOFICINA/IP2G) nothing is written.
        Dim prefijo = paramGenerales.Prefijo_IP
        Sql("DELETE FROM Seguridad WHERE FinCopia = ?", fila)
        paramGenerales.Prefijo_IP = "10.216."
        RegistrarActividad(odbcMysql)
        paramGenerales.Prefijo_IP = prefijo
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM Seguridad WHERE FinCopia = ?", fila)))
    End Sub

    <Fact>
    Public Sub DescargaLosCorreosEnColaAUnFichero()
        Dim frm = Menu()
        Sql("DELETE FROM Noticias WHERE idSeccion IN (50000, 50001, 50005)")
        Sql("INSERT INTO Noticias (idSeccion, Noticia) VALUES (50001, ?)", "a@localhost####Resultado pendiente####Falta el resultado del partido")
        Sql("INSERT INTO Noticias (idSeccion, Noticia) VALUES (50005, ?)", "b@localhost####Aviso de sistemas####Solo para el nivel 99")
        Boton(frm, "btn_TOOLS").PerformClick()
        Dim textos = ConMensajes(Sub() Boton(frmMEN_TOOLS, "btn_01").PerformClick())
        Assert.Single(textos)
        Dim fichero = textos(0).Substring(textos(0).IndexOf("c:\drasara\log\Correos\")).Split(" "c)(0)
        Dim texto = IO.File.ReadAllText(fichero)
        IO.File.Delete(fichero)
        Assert.Contains("Resultado pendiente", texto)
        Assert.Contains("Falta el resultado del partido", texto)
        Assert.DoesNotContain("Aviso de sistemas", texto)
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM Noticias WHERE idSeccion = 50001")))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM Noticias WHERE idSeccion = 50005")))
    End Sub

    ''' <summary>A queued row that is not recipients####subject####body is not written to the file, and stays queued.</summary>
    <Fact>
    Public Sub LaDescargaDejaEnColaLoQueNoEscribe()
        Dim frm = Menu()
        Sql("DELETE FROM Noticias WHERE idSeccion IN (50000, 50001, 50005)")
        Sql("INSERT INTO Noticias (idSeccion, Noticia) VALUES (50001, ?)", "sin formato")
        Boton(frm, "btn_TOOLS").PerformClick()
        Dim textos = ConMensajes(Sub() Boton(frmMEN_TOOLS, "btn_01").PerformClick())
        IO.File.Delete(textos(0).Substring(textos(0).IndexOf("c:\drasara\log\Correos\")).Split(" "c)(0))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM Noticias WHERE idSeccion = 50001 AND Noticia = ?", "sin formato")))
        Sql("DELETE FROM Noticias WHERE idSeccion = 50001")
    End Sub

    <Fact>
    Public Sub ReenviaLosCorreosDeLaOficinaPorSmtp()
        Dim frm = Menu()
        Dim buzon = IO.Path.Combine(Temporal, "buzon.txt")
        IO.File.Delete(buzon)
        Sql("DELETE FROM Noticias WHERE idSeccion IN (50000, 50001, 50005)")
        Sql("INSERT INTO Noticias (idSeccion, Noticia) VALUES (50005, ?)", "jefe@localhost####Aviso de la oficina####Cuerpo del aviso")
        ' A row that is not recipients####subject####body is not sent, and is removed all the same.
        Sql("INSERT INTO Noticias (idSeccion, Noticia) VALUES (50001, ?)", "sin formato")
        Using smtp = ServidorSmtp(buzon)
            Try
                ContadorTiempo = 59
                frm.TimerCorreos.Enabled = True
                Esperar(20000, Function() CInt(Valor("SELECT COUNT(*) FROM Noticias WHERE idSeccion IN (50001, 50005)")) = 0)
                frm.TimerCorreos.Enabled = False
            Finally
                smtp.Kill()
            End Try
        End Using
        Dim correo = IO.File.ReadAllText(buzon)
        Assert.Contains("Subject: Aviso de la oficina", correo)
        Assert.Contains("jefe@localhost", correo)
        Assert.DoesNotContain("sin formato", correo)
        Assert.Equal("", frm.lbl_Correos.Text)
    End Sub

    <Fact>
    Public Sub SubeLaConfiguracionPorFtp()
        Menu()
        Dim raizFtp = IO.Path.Combine(Temporal, "ftp")
        Dim subido = IO.Path.Combine(raizFtp, "Html", "garbeto", "config", "CFG_MYSQL_CONNECTION.Xml")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(subido))
        IO.File.Delete(subido)
        Using ftp = Arrancar("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p 2121 -w -u drasara -P drasara -d " & raizFtp, 2121)
            Try
                Dim frm As New frmFTP
                frm.Show()
                Assert.Equal("localhost:2121", frm.txt_Envio_ftp_Host.Text)
                frm.txt_Fichero.Text = "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml"
                Dim textos = ConMensajes(Sub() frm.btn_Enviar.PerformClick())
                Assert.Contains(textos, Function(t) t.Contains("FICHERO ENVIADO"))
                Assert.Equal(IO.File.ReadAllText("/Drasara/Config/CFG_MYSQL_CONNECTION.Xml"), IO.File.ReadAllText(subido))
                ' A file picked with the Carpeta dialog (a "/" path under Mono) goes up under its own name.
                IO.File.Delete(subido)
                Contestar(Sub() frm.btn_Carpeta.PerformClick(), otra:=Modales(Sub(d)
                                                                                  d.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = "/Drasara/Config/CFG_MYSQL_CONNECTION.Xml"
                                                                                  CType(d.AcceptButton, Button).PerformClick()
                                                                              End Sub))
                textos = ConMensajes(Sub() frm.btn_Enviar.PerformClick())
                Assert.True(IO.File.Exists(subido), frm.txt_Fichero.Text & ": " & String.Join(" ", textos))
                frm.Close()
            Finally
                ftp.Kill()
            End Try
        End Using
        ' With no server the upload gives 1 and says where it failed.
        Dim mensaje = ""
        Assert.Equal(1, New Class_FTP().subirFichero("/Drasara/Config/CFG_MYSQL_CONNECTION.Xml", "localhost:2121/Html", "drasara", "drasara", "x.Xml", True, mensaje))
        Assert.Contains("ftp://localhost:2121/Html/x.Xml", mensaje)
    End Sub
End Class
