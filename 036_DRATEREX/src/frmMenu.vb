''' <summary>
''' The main menu window. Load sets up shared state (process bitness, machine and user names, lookup
''' tables, today's date and the date used for graphics) and arms the bActivateMain flag. The first
''' Paint after that finds the server drive and user level, then opens the MySQL ODBC connection,
''' fills the status bar and reads configuration from that drive. Each menu button opens another
''' form modally, and some show FrmFecha first. Closing the window closes the connection if it was
''' opened, then ends the whole application.
''' </summary>
Public Class frmMenu

    Private Sub frmMenu_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim atextopar() As String
        Dim aResul() As String
        Dim i As Integer

        ' Paint fires many times, but the flag is cleared at once, so this setup runs only once,
        ' including the repaint forced by Me.Refresh below.
        If bActivateMain = True Then
            bActivateMain = False

            iModoTrabajo = MODO_TRABAJO_EN_SERVIDOR
            bMySqlConnection = False

            Unidad_Servidor = "c:"
            LineaComandos = Command()

            Nivel_Usuario = Get_Nivel_Usuario()

            If (Nivel_Usuario = USUARIO_NIVEL_DESARROLLADOR) Then
                FrmModo.ShowDialog()
                bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", CBool(bX64), User_MySQL)

            Else
                ' Parameters come as KEY=value pairs joined by "&", for example
                ' "SERVIDOR=x:&NIVELUSER=3". Keys are matched without regard to case, values are
                ' trimmed, and unknown keys are ignored. CShort throws if MODOTRABAJO or NIVELUSER
                ' is not numeric.
                If Trim(LineaComandos) <> "" Then       ' Mirar si trae parámetros de inicio
                    atextopar = Split(LineaComandos, "&")       ' Separar los parámetros de inicio SEPARADOR &
                    For i = 0 To UBound(atextopar)
                        aResul = Split(atextopar(i), "=")       ' Separar Parámetro y valor SEPARADOR =
                        Select Case UCase(aResul(0))
                            Case "SERVIDOR" : Unidad_Servidor = Trim(aResul(1))

                            Case "MODOTRABAJO" : iModoTrabajo = CShort(Trim(aResul(1)))
                            Case "IDUSER" : Nid_Usuario = Trim(aResul(1))
                            Case "NIVELUSER" : Nivel_Usuario = CShort(Trim(aResul(1)))
                            Case "OPCION" : Trim(aResul(1))

                        End Select
                    Next
                Else
                    ' With no parameters, the drive is looked up here instead of keeping the "c:"
                    ' default.
                    Unidad_Servidor = Sacar_Unidad_Servidor()
                End If
                bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", CBool(bX64), User_MySQL)

            End If


            Me.Refresh()
            StatusStripCAL.Items(0).Text = "Servidor MySQL"
            StatusStripCAL.Items(1).Text = User_MySQL
            StatusStripCAL.Items(2).Text = "Servidor GARBETO "
            StatusStripCAL.Items(3).Text = Unidad_Servidor
            ' The comparison ignores case, so both "c:" and "C:" are shown as Local.
            If UCase(Unidad_Servidor) = "C:" Then
                StatusStripCAL.Items(3).Text = "Local"
            End If


            OMO_Sacar_Configuracion()

            ' /// Ajustamos patch de ODBC...
            LeerConfiguracionGeneral(Unidad_Servidor & "\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")

            Nivel_Usuario = Nivel_Usuario

            Crear_Directorios("c:", DIR_GRAFICOS_TEMPORALES_XML)

            ' StatusStripCAL4 keeps its designer text, and only the process bitness found in Load
            ' is appended.
            If bX64 = True Then
                StatusStripCAL4.Text = StatusStripCAL4.Text & "-64b"
            Else
                StatusStripCAL4.Text = StatusStripCAL4.Text & "-32b"
            End If

        End If

    End Sub

    Private Sub frmMenu_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Errors while closing are swallowed so the program still reaches End, which stops the
        ' application and not just this form.
        If bMySqlConnection = True Then
            Try
                Cerrar_BBDD_MySQL_ODBC()
            Catch objException As Exception
            End Try
        End If
        End
    End Sub

    Private Sub frmMenu_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim Contador As String
        Dim dDiaSemana As Short

        Me.Top = 0
        ' Centres the window horizontally on the primary screen's working area and pins it to the
        ' top edge.
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2
        bX64 = (Environment.Is64BitProcess)
        Maquina = Leer_Nombre_Maquina()
        Usuario_Win = Leer_Nombre_Usuario()

        Cargar_Titulos_Fases()


        ' sFechaHoy is built as a zero-padded year, month and day string, and Contador as hour and
        ' minute, for example "0245" at 02:45.
        sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        Contador = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        Contador = Contador & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)

        ' Every table leaves index 0 empty, so a 1-based number indexes it directly: month 1 gives
        ' T_MESES(1) "Enero".
        T_LETRAS = New Object() {"", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}


        T_DIAS = New Object() {"", "Lunes", "Martes", "Miércoles", "Jueves", "Viernes", "Sábado", "Domingo"}
        T_DIAS_ABR = New Object() {" ", "L", "M", "X", "J", "V", "S", "D"}
        T_DIAS_ABR_CAT = New Object() {"", "dl.", "dm.", "dc.", "dj.", "dv.", "ds.", "dg."}
        T_MESES = New Object() {"", "Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", "Septiembre", "Octubre", "Noviembre", "Diciembre"}
        T_MESES_ABR = New Object() {"", "Ene", "Feb", "Mar", "Abr", "May", "Jun", "Jul", "Ago", "Sep", "Oct", "Nov", "Dic"}
        T_MESES_ABR_CAT = New Object() {"", "Gen.", "Feb.", "Mar.", "Abr.", "Mai.", "Jun.", "Jul.", "Ago.", "Set.", "Oct.", "Nov.", "Des."}
        t_NUM_FEM = New Object() {"", "Primera", "Segunda", "Tercera", "Cuarta", "Quinta", "Sexta", "Séptima", "Octava", "Novena", "Décima", "Undécima", "Duodécima", "Decimotercera", "Decimocuarta", "Decimoquinta", "Decimosexta", "Decimoséptima", "Decimoctava", "Decimonovena", "Vigésima", "Vigesimoprimera"}

        ' With Monday as the first day, Weekday returns 1 for Monday through 7 for Sunday, which
        ' matches T_DIAS.
        dDiaSemana = Weekday(Date.Today, FirstDayOfWeek.Monday)

        ' PAra continuar con el día anterior aunque hayan pasado las doce de la noche...
        sFechaGrafico = sFechaHoy
        ' Both sides are four-digit zero-padded strings, so comparing them as text orders them
        ' like times. "0245" is before "0300", so the graphics date falls back one day.
        If Contador < "0300" Then
            ' Day - 1 on the first of a month gives day 0, which DateSerial rolls back to the last
            ' day of the previous month.
            sFechaGrafico = DateSerial(My.Computer.Clock.LocalTime.Year, My.Computer.Clock.LocalTime.Month, My.Computer.Clock.LocalTime.Day - 1)
            sFechaGrafico = Formatear_Fechas(sFechaGrafico, "D/M/A", "AMD")

        End If

        ' This arms the one-time startup in frmMenu_Paint.
        bActivateMain = True
        Arrancar_Illustrator()


    End Sub


    Private Sub btn_WelrodorLio_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio.Click

    End Sub

    Private Sub btn_As_Click(sender As Object, e As EventArgs) Handles btn_As.Click
        ' FrmFecha is shown modally, so the next form opens only after it closes.
        FrmFecha.ShowDialog()

        Dim Nuevo_Formulario As New frmMenuAs
        Nuevo_Formulario.ShowDialog()

    End Sub

    Private Sub btn_Xml_Click(sender As Object, e As EventArgs) Handles btn_Xml.Click

    End Sub

    Private Sub btn_Varios_Click(sender As Object, e As EventArgs) Handles btn_Varios.Click
        Dim Nuevo_Formulario As New frmVariosEps
        Nuevo_Formulario.ShowDialog()

    End Sub

    Private Sub btn_WelrodorLio2015_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio2015.Click
        FrmFecha.ShowDialog()

        Dim Nuevo_Formulario As New frmMenuWelrodorLio2015
        Nuevo_Formulario.ShowDialog()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        FrmFecha.ShowDialog()

        Dim Nuevo_Formulario As New frmMenuWelrodorLio2024
        Nuevo_Formulario.ShowDialog()

    End Sub
End Class
