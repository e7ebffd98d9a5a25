Imports DRATEREX

''' <summary>The 2024 motor graphic loaded from Garbeto instead of the OMO feeds, frmFTP's notice mail, and loads
''' that follow the user's round or run again.</summary>
Public Class CargasTests

    ''' <summary>2024 menu, motor, "Cargar Garbeto": Formula 1 of 2021 (db 36950) read from Calendario, ClasificacionPruebas,
    ''' Jugadores and Equipos (the cancelled race, state 100, left out; the sprint added to the race's points; gaps, laps
    ''' and retirements as times), the standings with each run race's points, filled into the model 1 template.</summary>
    <Fact>
    Public Sub Motor_2024_cargado_de_garbeto_genera_el_grafico_de_formula_1()
        Dim menu = Entorno.Menu()
        Dim fin = "/Drasara/Graficos/WelrodorLio_2024/Motor/Motor_Compe_Formula_1_Mod_1.ai"
        IO.File.Delete(fin)
        Dim lider As Object() = Nothing
        Dim textos = Guion(Sub() menu.Button1.PerformClick(),
            Fecha(#4/20/2021#),
            Paso(Of frmMenuWelrodorLio2024)(Sub(f)
                                                f.btn_WelrodorLio_ESP_Motor.PerformClick()
                                                f.Close()
                                            End Sub),
            Paso(Of frmWelrodorLio2024_Motor)(Sub(f)
                                                  f.cbDep.SelectedIndex = 0
                                                  f.Btn_Cargar_Garbeto.PerformClick()
                                                  lider = {f.dgvCLF1("J1", 0).Value, f.dgvCLF1("J2", 0).Value, f.dgvCLF1("J3", 0).Value,
                                                           f.dgvCLF1.Columns("J2").HeaderText, f.dgvCAL.Columns("J3").HeaderText}
                                                  f.btn_Generar_Modelo1.PerformClick()
                                                  f.Close()
                                              End Sub),
            Paso(Of Frm_EligeModelo)(Sub(f)
                                         f.cbModelos.SelectedIndex = 0
                                         f.btn_aceptar.PerformClick()
                                     End Sub))
        Assert.Contains("DATOS CARGADOS", textos)
        Assert.DoesNotContain("Err:", textos)
        Assert.Contains("GRÁFICOS GENERADOS", textos)
        ' The leader's points per race (the third still to run) and the next race's date under its column.
        Assert.Equal({"18", "28", "", "Emilia Romaña", "2 de mayo"}, lider)
        Assert.Equal("GP Emilia Romaña", Texto(fin, "CAB_GPNAME"))
        Assert.Equal("Circuito Imola", Texto(fin, "CAB_CIRCUITO"))
        Dim capa = Function(c As String, marco As String) XElement.Load(fin).Descendants("Layer").First(Function(x) CStr(x.Attribute("Name")) = c).
                                                          Elements("TextFrame").First(Function(x) CStr(x.Attribute("Name")) = marco).Attribute("Contents").Value.Split(ChrW(13))
        Assert.Equal({"ALO", "VEL", "SAN", "RIB", "PAZ", "MOR", "LUN", "GIL", "SOL", "REY"}, capa("CLF_CARRERA", "CLF_JUG"))
        Assert.Equal({"1:32:03.897", "+0.745s", "+16.203s", "+27.103s"}, capa("CLF_CARRERA", "CLF_TPO").Take(4))
        Assert.Equal({"1 Vuelta", "Abn(50)"}, capa("CLF_CARRERA", "CLF_TPO").Skip(8))
        Assert.Equal({"28", "18", "15"}, capa("CLF_CARRERA", "CLF_PUN").Take(3))
        Assert.Equal({"Halcón GP", "Halcón GP", "Norte F1"}, capa("CLF_CARRERA", "CLF_EQU").Take(3))
        Assert.Equal({"ALO", "VEL", "SAN"}, capa("CLF_GENERAL", "CLF_JUG").Take(3))
        Assert.Equal({"46", "43", "27"}, capa("CLF_GENERAL", "CLF_PUN").Take(3))
    End Sub

    ''' <summary>AS menu, frmFTP (frmAs_ESP's Button1, shown at level 100 only) with its notice mail: off for the menu's
    ''' level 99 until the user ticks it; after the upload the mail goes over SMTP with STARTTLS (ParametrosMail3) to the
    ''' client's emailErrorAdd (Clientes 1396) and, in mode 2, to the config's TO addresses.</summary>
    <Fact>
    Public Sub Ftp_envia_el_correo_de_aviso()
        Dim menu = Entorno.Menu()
        Dim tmp = IO.Path.Combine(IO.Path.GetTempPath(), "036correo")
        Dim buzon = IO.Path.Combine(tmp, "buzon.txt")
        IO.Directory.CreateDirectory(IO.Path.Combine(tmp, "as"))
        IO.File.Delete(buzon)
        IO.Directory.CreateDirectory("/Drasara/Graficos/AsCS4/Futbol")   ' the AS graphics' folder, made by the first graphic
        IO.File.WriteAllText("/Drasara/Graficos/AsCS4/Futbol/32_CLASIFICACION_EQUIPOS_PRIMERA.txt", "1" & vbTab & "Club Atlético Arlanza")
        Dim marcado As Boolean = True
        Dim ftp = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p 2136 -w -u drasara -P drasara -d """ & tmp & """") With {.UseShellExecute = False, .RedirectStandardError = True})
        Dim smtp = Servidor_Smtp(tmp, buzon)
        ' The level the menu passes (NIVELUSER=99): frmMenu reads the test host's own command line, leaving Get_Nivel_Usuario's.
        Dim nivel = Nivel_Usuario
        Nivel_Usuario = 99
        Try
            Dim textos = Guion(Sub() menu.btn_As.PerformClick(),
                Fecha(#3/5/2023#),
                Paso(Of frmMenuAs)(Sub(f)
                                       f.btn_Española_1D.PerformClick()
                                       f.Close()
                                   End Sub),
                Paso(Of frmAs_ESP)(Sub(f)
                                       Pulsar(f.Button1)
                                       f.Close()
                                   End Sub),
                Paso(Of frmFTP)(Sub(f)
                                    marcado = f.chk_emailErrorAdd.Checked
                                    f.chk_emailErrorAdd.Checked = True
                                    f.btn_Enviar.PerformClick()
                                    f.Close()
                                End Sub))
            Assert.Contains("FICHERO ENVIADO", textos)
            Assert.Contains("Mensaje de correo enviado. Direcciones: as@localhost", textos)
        Finally
            Nivel_Usuario = nivel
            smtp.Kill()
            ftp.Kill()
        End Try
        Assert.False(marcado)
        Assert.Equal({"menu@localhost", "as@localhost avisos@localhost", "Fichero para gráfico Liga BBVA", "Hola,", "", "Acabamos de subir al servidor FTP el fichero:",
                      "", "32_CLASIFICACION_EQUIPOS_PRIMERA.txt", "", "Un saludo"}, IO.File.ReadAllLines(buzon))
    End Sub

    ''' <summary>AS menu, paper 2022-23 loaded twice, each round typed by the user: round 1 (a straight red in its first
    ''' match; the next round left empty takes 2), then round 2, whose one finished match has no bookings: the second cards
    ''' text lists none of round 1's.</summary>
    <Fact>
    Public Sub As_2022_cargado_de_nuevo_solo_lista_las_tarjetas_de_su_jornada()
        Dim menu = Entorno.Menu()
        Dim tarjetas As New List(Of String)
        Guion(Sub() menu.btn_As.PerformClick(),
            Fecha(#2/26/2023#),
            Paso(Of frmMenuAs)(Sub(f)
                                   f.Button3.PerformClick()
                                   f.Close()
                               End Sub),
            Paso(Of FrmAs2022_futbol)(Sub(f)
                                          f.txt_idSeasonElvitra.Text = "2022"
                                          f.txt_Jor1.Text = "1"
                                          f.btn_Cargar.PerformClick()
                                          tarjetas.AddRange({f.txt_ProxJor1.Text, f.TxtAmarillas.Text})
                                          f.txt_Jor1.Text = "2"
                                          f.txt_ProxJor1.Text = "3"
                                          f.btn_Cargar.PerformClick()
                                          tarjetas.Add(f.TxtAmarillas.Text)
                                          f.Close()
                                      End Sub))
        Assert.Equal("2", tarjetas(0))
        Assert.StartsWith("Roja: Mario Lanza (", tarjetas(1))
        Assert.Equal("Roja. Amarilla", tarjetas(2))
    End Sub

    ''' <summary>2024 menu, full page, 1st division's round typed by the user and its next round left empty: the load
    ''' takes the round after it as the next one.</summary>
    <Fact>
    Public Sub Pagina_completa_2024_con_la_jornada_escrita_por_el_usuario()
        Dim menu = Entorno.Menu()
        Dim jornadas As String() = Nothing
        Dim textos = Guion(Sub() menu.Button1.PerformClick(),
            Fecha(#3/5/2023#),
            Paso(Of frmMenuWelrodorLio2024)(Sub(f)
                                                f.btn_WelrodorLio_ESP_Pagina1.PerformClick()
                                                f.Close()
                                            End Sub),
            Paso(Of frmWelrodorLio2024_ESP_PaginaCompleta)(Sub(f)
                                                               f.txt_Jor1.Text = "1"
                                                               f.btn_Cargar.PerformClick()
                                                               jornadas = {f.txt_Jor1.Text, f.txt_ProxJor1.Text, CStr(f.dgvPRO1.RowCount)}
                                                               f.Close()
                                                           End Sub))
        Assert.Contains("DATOS CARGADOS", textos)
        Assert.Equal({"1", "2", "2"}, jornadas)
    End Sub

    ''' <summary>SMTP server on localhost:25 (python3-aiosmtpd) with STARTTLS and the user of ParametrosMail3, as the code's
    ''' SmtpClient (EnableSsl, default port) asks; its certificate made once in carpeta and trusted by Mono (cert-sync). Each mail
    ''' is appended to buzon as sender, recipients, subject and body, one per line.</summary>
    Private Shared Function Servidor_Smtp(carpeta As String, buzon As String) As Process
        For Each orden In {"test -f smtp.pem || openssl req -x509 -newkey rsa:2048 -nodes -keyout smtp.key -out smtp.pem -days 3650 -subj /O=DRATEREX/CN=localhost -addext subjectAltName=DNS:localhost",
                           "cert-sync --user smtp.pem"}
            Using p = Process.Start(New ProcessStartInfo("sh", "-c """ & orden & " > /dev/null 2>&1""") With {.UseShellExecute = False, .WorkingDirectory = carpeta})
                p.WaitForExit()
            End Using
        Next
        IO.File.WriteAllText(IO.Path.Combine(carpeta, "smtp.py"), String.Join(vbLf,
            "import ssl, sys, time, email, email.policy",
            "from aiosmtpd.controller import Controller",
            "from aiosmtpd.smtp import AuthResult",
            "class Buzon:",
            "    async def handle_DATA(self, server, session, envelope):",
            "        m = email.message_from_bytes(envelope.content, policy=email.policy.default)",
            "        open(sys.argv[1], 'a').write('\n'.join([envelope.mail_from, ' '.join(envelope.rcpt_tos), m['subject'], m.get_content()]))",
            "        return '250 OK'",
            "ctx = ssl.create_default_context(ssl.Purpose.CLIENT_AUTH)",
            "ctx.load_cert_chain('smtp.pem', 'smtp.key')",
            "ctx.set_ciphers('DEFAULT:@SECLEVEL=0')  # Mono's TLS client offers only older signature algorithms",
            "Controller(Buzon(), hostname='127.0.0.1', port=25, tls_context=ctx,",
            "           authenticator=lambda s, se, e, m, d: AuthResult(success=(d.login, d.password) == (b'drasara', b'drasara'))).start()",
            "time.sleep(600)", ""))
        Dim smtp = Process.Start(New ProcessStartInfo("/usr/bin/python3", "smtp.py " & buzon) With {.UseShellExecute = False, .WorkingDirectory = carpeta})
        For i = 1 To 100
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", 25)
                End Using
                Exit For
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Return smtp
    End Function

End Class
