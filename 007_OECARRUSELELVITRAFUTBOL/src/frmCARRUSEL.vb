' Runs a timed import cycle for football result feeds and shows the competitions and their matches
' in two overlapping grids. On load it copies the configured competitions, builds the grid headers
' and fills dgvCom from MySQL, which in turn fills Array_Xml with each competition's service
' flags. Comenzar checks the transmitter and then runs the first sweep. Each sweep, whether
' started by the button or by TimerCal, downloads feeds, moves files from the reception folder
' into the processing folder, loads them into the database, mails any queued messages and writes
' the output XML. The timer is turned off while a sweep runs and turned back on when the sweep
' ends, even after an error, so sweeps never overlap.
Imports ADODB
Imports OE_CARRUSEL_ELVITRA_FUTBOL.Modulos_Chequear
Imports OE_CARRUSEL_ELVITRA_FUTBOL.Modulos_MIRARIX
Imports OE_CARRUSEL_ELVITRA_FUTBOL.Modulos_Correo
Imports OE_CARRUSEL_ELVITRA_FUTBOL.Modulos_Xml
Imports OE_CARRUSEL_ELVITRA_FUTBOL.Modulos_Log
Imports OE_CARRUSEL_ELVITRA_FUTBOL.Modulos_Carrusel_F26
Imports OE_CARRUSEL_ELVITRA_FUTBOL.Modulos_Carrusel_F26_CargaXml
Imports OE_CARRUSEL_ELVITRA_FUTBOL.Modulos_Carrusel_F26_BD
Imports OE_CARRUSEL_ELVITRA_FUTBOL.Mdl_OMO

''' <summary>
''' Much of the state, such as Array_Compe, Array_Xml, estr_Correo, T_PARAM and sql, is shared with
''' the imported modules rather than held by the form, so the order of calls here decides what those
''' modules see.
''' </summary>
Public Class frmCarrusel

    Private Sub frmCarrusel_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' This also runs when Comenzar closes the form because the transmitter is not running. The
        ' two blank lines separate one session from the next in the log.
        Grabar_Log_Goleadores("............................................ BOTÓN SALIR PULSADO")
        Grabar_Log_Goleadores("")
        Grabar_Log_Goleadores("")
    End Sub

    Private Sub frmCarrusel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        ' The form sits at the top of the screen and is centred across the working area: with a
        ' width of 1920 and a form of 1200, Left is (1920 - 1200) / 2 = 360.
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2

        btnCambioTransmisor.Text = Maquina_Transmisor
        btnCambioXmlOrigen.Text = Maquina_XmlOrigen
        btnCambioTiempo.Text = "Actualiza cada " & Trim(Intervalo) & " segundos"

        ' bSacarXml starts as True, so output XML is written unless Comenzar later asks and the
        ' user says no.
        Crear_Directorios_Carrusel_Local()
        bSacarXml = True
        Unidad_BBDD_Carrusel = Unidad_Servidor

        '-------- PARA CARGAR DESDE LA BB.DD
        TimerCal.Interval = (Intervalo * 1000)

        ' dgvCom is given exactly the same bounds as dgvPar, so it hides the match grid until
        ' Comenzar hides it.
        dgvCom.Left = dgvPar.Left
        dgvCom.Top = dgvPar.Top
        dgvCom.Height = dgvPar.Height
        dgvCom.Width = dgvPar.Width

        StatusStripCAL.Items.Item(0).Text = "Servidor MySQL"
        StatusStripCAL.Items.Item(1).Text = User_MySQL
        StatusStripCAL.Items.Item(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items.Item(3).Text = Unidad_Servidor
        ' UCase makes the check match both "c:" and "C:". The same local-drive test controls the
        ' XML prompt and the 400-file limit.
        If UCase(Unidad_Servidor) = "C:" Then StatusStripCAL.Items.Item(3).Text = "Local"

        ' Array_Compe gets the same upper bound as Array_Compe_Config and is then filled entry by
        ' entry, so both arrays have the same number of competitions.
        ReDim Array_Compe(UBound(Array_Compe_Config))

        For i = 0 To UBound(Array_Compe_Config)
            Array_Compe(i) = Array_Compe_Config(i)
        Next

        ' The headers are built before the data load. The load clears dgvPar and uses the dgvCom
        ' rows to fill Array_Xml.
        Sacar_Cabeceras_Grid_Compe(dgvCom)
        Sacar_Partidos_Competicion_Cabeceras(dgvPar)
        Sacar_Competiciones_MySQL(dgvCom)

    End Sub


    Private Sub btnCambioTiempo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCambioTiempo.Click

        ' The three configuration buttons open the same modal frmConfiguracion and differ only in
        ' the code they store in iFormatoProcedencia first. After the dialog closes, each button
        ' reads its global value again to update its caption.
        iFormatoProcedencia = 3017
        Dim MyForm As New frmConfiguracion
        MyForm.ShowDialog()
        MyForm = Nothing

        btnCambioTiempo.Text = "Actualiza cada " & Trim(Intervalo) & "''"


    End Sub

    Private Sub btnCambioTransmisor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCambioTransmisor.Click

        iFormatoProcedencia = 3014
        Dim MyForm As New frmConfiguracion
        MyForm.ShowDialog()
        MyForm = Nothing

        btnCambioTransmisor.Text = Maquina_Transmisor

    End Sub

    Private Sub btnCambioXmlOrigen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCambioXmlOrigen.Click

        iFormatoProcedencia = 3015
        Dim MyForm As New frmConfiguracion
        MyForm.ShowDialog()
        MyForm = Nothing
        btnCambioXmlOrigen.Text = Maquina_XmlOrigen

    End Sub

    Private Sub btnComenzar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnComenzar.Click

        ' Hiding dgvCom shows dgvPar, which has the same position and size.
        dgvCom.Visible = False

        '----------  XML-S CARRUSEL
        ' para que pida confirmación al sacar los xml del carrusel cuando arranque
        bSacarXml = True
        ' The question is asked only when the server drive is local. Against a remote drive
        ' bSacarXml stays True and XML is always written.
        If UCase(Unidad_Servidor) = "C:" Then
            Dim res As Object = MsgBox("¿ DESEA SACAR LOS XML ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If res = MsgBoxResult.No Then
                bSacarXml = False
            End If
        End If

        '----------- PARA BORRAR LOS LOGS CADA VEZ QUE SE QUIERE GENERAR
        Crear_Directorios_Log(frmCRR.dgvCom)

        '---------- COMPRUEBA SI EL TRANSMISOR HA ARRANCADO ANTES DE COMENZAR -----------
        Select Case Nivel_Usuario
            ' Users with level 99 or 100 skip the transmitter check. For everyone else a stopped
            ' transmitter closes the form before any sweep starts.
            Case 99, 100

            Case Else
                If Comprobar_Transmisor_Arrancado(False) = False Then
                    MsgBox("DEBES DE ARRANCAR EL TRANSMISOR ANTES DE COMENZAR", MsgBoxStyle.Critical)
                    Me.Close()
                    Exit Sub
                End If

        End Select


        ' The button and picture swap happens before the first sweep, which runs on the UI thread.
        ' That sweep ends by enabling TimerCal, and that starts the periodic cycle.
        Boton_Comenzar_Pulsado()

        EliminarArchivosAntiguosCarrusel()

        F26_Recorrer_Directorio_XmlOrigen()

    End Sub

    Private Sub btnDetener_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDetener.Click
        ' Detener can only be clicked between sweeps, because each sweep disables it while it
        ' runs. Disabling the timer here therefore stops the cycle before the next tick.
        Boton_Detener_Pulsado()
        TimerCal.Enabled = False
    End Sub

    Private Sub TimerCal_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCal.Tick
        ' The sweep disables the timer at its start and enables it again at its end. The interval
        ' is therefore counted from the end of one sweep to the start of the next, not from tick
        ' to tick.
        F26_Recorrer_Directorio_XmlOrigen()
    End Sub

    Private Sub btnXmlCarrusel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnXmlCarrusel.Click
        ' Saca el CRF de las competiciones con servicio de carrusel, como tras una pasada con cambios
        For i = 0 To UBound(Array_Xml)
            ' Entries filled by Comprobar_Servicios_Competiciones sit together from index 0, and
            ' every later entry was reset to iCom = 0. The first zero therefore marks the end of
            ' the list.
            If Array_Xml(i).iCom = 0 Then Exit For
            If Array_Xml(i).bCrf Then Array_Xml(i).iCrr += 1
        Next
        Sacar_Ficheros_Xml(lstXmlGen)
    End Sub

    Private Sub chkNoActualizar_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkNoActualizar.CheckedChanged
        ' Kept in step with the checkbox on every change, so a sweep uses whatever is ticked at
        ' the moment it runs.
        bNoActualizarFinalizados = chkNoActualizar.Checked
    End Sub

    Sub Boton_Comenzar_Pulsado()

        Grabar_Log_Goleadores("............................................ BOTÓN ACTUALIZAR PULSADO")

        btnDetener.Visible = True
        btnComenzar.Visible = False

        btnCambioTransmisor.Enabled = False

        PictureBox1.Visible = False
        PictureBox2.Visible = True
        ' Refresh paints the new state at once, because the work that follows runs on the UI
        ' thread and would delay normal painting.
        Me.Refresh()

    End Sub
    Sub Boton_Detener_Pulsado()

        Grabar_Log_Goleadores("............................................ BOTÓN DETENER PULSADO")

        btnDetener.Visible = False
        btnComenzar.Visible = True
        ' The transmitter button is locked only while running, so the transmitter can be changed
        ' only while stopped.
        btnCambioTransmisor.Enabled = True
        PictureBox1.Visible = True
        PictureBox2.Visible = False
        Me.Refresh()

    End Sub

    Sub Sacar_Competiciones_MySQL(ByVal dgv As DataGridView)

        Dim rsMySQL As Recordset
        Dim i As Int32
        Dim sCompe As String

        sCompe = ""
        ' Builds a comma list of ids for the IN clause: ids 5, 12 and 40 give "5,12,40".
        For i = 0 To UBound(Array_Compe)
            If Trim(sCompe) <> "" Then sCompe = sCompe & ","
            sCompe = sCompe & Trim(Array_Compe(i).iCom)
        Next

        sql = "SELECT * FROM Competiciones"
        sql = sql & " WHERE idCompe IN (" & Trim(sCompe) & ")"
        ' Rows come back in name order. Array_Xml indexes follow this row order, not the order of
        ' Array_Compe.
        sql = sql & " ORDER BY nbCompe"

        rsMySQL = New Recordset
        rsMySQL.Open(sql, bdMySQL)

        dgv.Rows.Clear()
        While Not rsMySQL.EOF

            dgv.Rows.Add()

            ' Every row starts active, with -1 for jornada and fase, 1 for CLF and "0" for the
            ' phase type. A competition whose team list is empty is then marked inactive.
            dgv.Item(COL_COM_ACT, dgv.Rows.Count - 1).Value = True
            dgv.Item(COL_COM_BTNPAR, dgv.Rows.Count - 1).Value = "ver"
            dgv.Item(COL_COM_IDCOMPE, dgv.Rows.Count - 1).Value = Trim(rsMySQL("idCompe").Value)
            dgv.Item(COL_COM_DESCOMPE, dgv.Rows.Count - 1).Value = Trim(rsMySQL("nbCompe").Value)
            dgv.Item(COL_COM_JOR, dgv.Rows.Count - 1).Value = -1
            dgv.Item(COL_COM_FAS, dgv.Rows.Count - 1).Value = -1
            dgv.Item(COL_COM_IDCOMPEOP, dgv.Rows.Count - 1).Value = Trim(rsMySQL("idCompeElvitra").Value)
            dgv.Item(COL_COM_IDSEASON, dgv.Rows.Count - 1).Value = Trim(rsMySQL("idSeasonElvitra").Value)
            dgv.Item(COL_COM_CLF, dgv.Rows.Count - 1).Value = 1
            dgv.Item(COL_COM_IDUNICO, dgv.Rows.Count - 1).Value = Trim(rsMySQL("idCompeUnico").Value)
            dgv.Item(COL_COM_IDTIPOEQU, dgv.Rows.Count - 1).Value = Trim(rsMySQL("idTipoEquipo").Value)
            ' This runs a second query for each row while the outer recordset is still open.
            dgv.Item(COL_COM_LSTEQU, dgv.Rows.Count - 1).Value = Sacar_Equipos_Competicion(rsMySQL("idCompe").Value)

            If Trim(dgv.Item(COL_COM_LSTEQU, dgv.Rows.Count - 1).Value) = "" Then
                dgv.Item(COL_COM_ACT, dgv.Rows.Count - 1).Value = False
            End If

            dgv.Item(COL_COM_TIPOFAS, dgv.Rows.Count - 1).Value = "0"

            rsMySQL.MoveNext()
        End While
        rsMySQL.Close()
        rsMySQL = Nothing


        ' The match grid is emptied because no competition is selected after a reload.
        dgvPar.Rows.Clear()
        dgv.ClearSelection()

        ' This must run after dgvCom is filled, because it reads the competition ids from the grid
        ' rows.
        Comprobar_Servicios_Competiciones()

    End Sub

    Sub Comprobar_Servicios_Competiciones()
        Dim i As Int32
        Dim rsMySQL As Recordset

        Dim bFcl As Boolean
        Dim bRcd As Boolean
        Dim bFcf As Boolean
        Dim bClf As Boolean
        Dim bStanding As Boolean

        ' Every entry is reset first, so entries beyond the number of grid rows keep iCom = 0.
        ' btnXmlCarrusel relies on that value to find the end of the list.
        For i = 0 To UBound(Array_Xml)
            Array_Xml(i).iCom = 0
            Array_Xml(i).bCrr = False
            Array_Xml(i).bCrf = False
            Array_Xml(i).bClf = False
            Array_Xml(i).bCnf = False
            Array_Xml(i).bDcg = False
        Next

        For i = 0 To dgvCom.Rows.Count - 1

            ' One query per grid row. Each product code sets one flag: CRF or CR1 sets bCrf, CSF
            ' or CGF sets bClf, CNF or CNC sets bCnf, and DCG sets bDcg. bCrr is only cleared
            ' here.
            sql = "SELECT DISTINCT SiglasProducto FROM Servicios"
            sql = sql & " WHERE idCompe = " & Trim(CInt(dgvCom.Item(COL_COM_IDCOMPE, i).Value))
            sql = sql & "   AND SiglasProducto IN ('CRF', 'CR1','CSF','CNF','CNC', 'CGF', 'DCG')"

            rsMySQL = New Recordset
            rsMySQL.Open(sql, bdMySQL)

            bStanding = False
            bFcf = False
            bFcl = False
            bClf = False
            bRcd = False
            While Not rsMySQL.EOF
                If rsMySQL("SiglasProducto").Value = "CRF" Then bFcf = True
                If rsMySQL("SiglasProducto").Value = "CR1" Then bFcf = True
                If rsMySQL("SiglasProducto").Value = "CSF" Then bFcl = True
                If rsMySQL("SiglasProducto").Value = "CGF" Then bFcl = True
                If rsMySQL("SiglasProducto").Value = "CNF" Then bClf = True
                If rsMySQL("SiglasProducto").Value = "CNC" Then bClf = True
                If rsMySQL("SiglasProducto").Value = "DCG" Then bRcd = True
                rsMySQL.MoveNext()
            End While
            rsMySQL.Close()
            rsMySQL = Nothing

            ' Array_Xml(i) matches grid row i, so Array_Xml must have at least as many entries as
            ' dgvCom has rows.
            Array_Xml(i).iCom = dgvCom.Item(COL_COM_IDCOMPE, i).Value
            Array_Xml(i).bCrf = bFcf
            Array_Xml(i).bClf = bFcl
            Array_Xml(i).bCnf = bClf
            Array_Xml(i).bDcg = bRcd
        Next


    End Sub

    Function Sacar_Equipos_Competicion(ByVal iCompe As Int32) As String

        Dim rsMySQL As Recordset
        Dim sCompe, sEquipo As String
        Dim Val_Codigo As String

        Val_Codigo = String.Format("{0:00000}", iCompe)

        sEquipo = ""
        sCompe = ""

        sql = "SELECT TEM.idEquipo"
        sql = sql & ", idEquipoElvitra"
        sql = sql & " FROM EquiposTemporadas TEM"
        ' The left join keeps every team row of the competition, even one with no matching row in
        ' Equipos.
        sql = sql & " LEFT OUTER JOIN Equipos   EQU  ON TEM.idEquipo = EQU.idEquipo"

        sql = sql & " WHERE idCompe = " & Trim(iCompe)

        rsMySQL = New Recordset
        rsMySQL.Open(sql, bdMySQL)

        While Not rsMySQL.EOF

            If Trim(sEquipo) <> "" Then sEquipo = sEquipo & "|"

            ' The result has the form idEquipo,idEquipoElvitra pairs joined by "|", e.g.
            ' "12,345|13,678". An empty string means no teams.
            sEquipo = sEquipo & Trim(rsMySQL("idEquipo").Value) & "," & Trim(rsMySQL("idEquipoElvitra").Value)

            rsMySQL.MoveNext()
        End While
        rsMySQL.Close()
        rsMySQL = Nothing

        ' The result is returned by assigning to the function name.
        Sacar_Equipos_Competicion = sEquipo

    End Function


    Sub F26_Recorrer_Directorio_XmlOrigen()

        Dim ires_BuscarF26 As Boolean
        Dim sMensaje As String
        Dim Val_Buscar_Mes As String
        Dim Val_Buscar_Dia As String
        Dim i As Int32

        ' Builds today's date as a four-digit year, two-digit month and two-digit day. It is
        ' passed with -2 and -3 to Sumar_Restar_a_la_Fecha, and the -3 result is the cutoff used
        ' when reception files are sorted.
        Val_Buscar_Mes = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        Val_Buscar_Mes = Val_Buscar_Mes & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        Val_Buscar_Dia = String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        sFechaCarruselMenosDos = Sumar_Restar_a_la_Fecha(Val_Buscar_Mes & Val_Buscar_Dia, -2)
        sFechaCarruselMenosTres = Sumar_Restar_a_la_Fecha(Val_Buscar_Mes & Val_Buscar_Dia, -3)

        Try
            PictureBox1.Visible = False
            PictureBox2.Visible = True
            Grabar_Log_Goleadores("TIMER DESACTIVADO")
            ' The timer and Detener are off for the whole sweep, so no tick or stop request can
            ' start while files are being moved or loaded.
            TimerCal.Enabled = False
            btnDetener.Enabled = False

            For i = 0 To UBound(Array_Xml)
                ' The per-competition counters start from zero on every sweep, so they count only
                ' what this sweep processes.
                Array_Xml(i).iCal = 0
                Array_Xml(i).iCrr = 0
                Array_Xml(i).iClf = 0
                Array_Xml(i).iDcg = 0
                Array_Xml(i).iQui = 0
            Next

            ' The mail queue is emptied so that only messages raised during this sweep are sent.
            For i = 0 To UBound(estr_Correo)
                estr_Correo(i).sAsunto = ""
                estr_Correo(i).sMensaje = ""
            Next

            '' ==================  LEE TODOS LOS XML DE LA RECEPCION ======================
            BajarF26Elvitra(bdMySQL, ires_BuscarF26)

            '' ==================  RECORRE EL DIRECTORIO DE CARRUSEL RECEPCION Y COPIA LOS XML A LA CARPETA A PROCESAR =====================================
            F26_Recorrer_Directorio_Recepcion()

            '' ==================  RECORRE EL DIRECTORIO DE XMLS A PROCESAR Y LO CARGA EN LA BBDD =====================================
            F26_Recorrer_Directorio_A_Procesar()

            ' One call with no subject sends every mail queued in estr_Correo during the sweep.
            For i = 0 To UBound(estr_Correo)
                If estr_Correo(i).sAsunto <> "" Then
                    Enviar_Correo("", "")
                    Exit For
                End If
            Next

            '-------------------------  PARA SACAR LOS XML DONDE TOQUE  -------------------------------------
            Sacar_Ficheros_Xml(lstXmlGen)

            ' These lines are reached only when every step succeeds; the Catch block turns the
            ' timer and Detener back on itself.
            TimerCal.Enabled = True
            btnDetener.Enabled = True
            Grabar_Log_Goleadores("TIMER ACTIVADO ....  " & sParametrosLog)

            Me.Refresh()

        Catch ex As Exception

            ' The check looks for this text in the exception message. For a lost MySQL connection
            ' it mails the error and then closes and reopens the connection, so the next tick can
            ' try again.
            If InStr(ex.Message.ToString, "server has gone away") > 0 Then
                sMensaje = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString & "<BR><BR><BR>"
                sMensaje = sMensaje & "SE HA PERDIDO LA CONEXIÓN CON LA BB.DD. <BR><BR>"
                sMensaje = sMensaje & "SE INTENTA ABRIR LA  BB.DD. SI PERSISTE EL ERROR CERRAR EL PROGRAMA Y VOLVER A ARRANCARLO <BR><BR>"
                sMensaje = sMensaje & "SI DESPUÉS DE VOLVERLO A ARRANCAR SIGUE SIN RESPONDER ESPERAR UNOS MINUTOS Y/O LLAMAR POR TELÉFONO <BR>"
                Enviar_Correo("[Carrusel elvitra] Error al procesar los F26", sMensaje)
                Cerrar_BBDD_MySQL()
                Abrir_BBDD_MySQL()
            Else
                ' Any other error is mailed with a request to check that the program is still
                ' updating. The connection is not reopened in this case.
                sMensaje = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString & "<BR><BR><BR>"
                sMensaje = sMensaje & "COMPRUEBA QUE EL CARRUSEL SIGUE FUNCIONANDO Y NO HA DEJADO DE ACTUALIZAR"
                Enviar_Correo("[Carrusel elvitra] Error al procesar los F26", sMensaje)
            End If

            ' The Catch block turns the timer back on as well, so one failed sweep does not stop
            ' the cycle.
            btnDetener.Enabled = True
            TimerCal.Enabled = True

            Grabar_Log_Goleadores("")
            Grabar_Log_Goleadores("ERROR. " & ex.Message.ToString)
            Grabar_Log_Goleadores("")
            Grabar_Log_Goleadores("TIMER ACTIVADO ............... DESPUES DE UN ERROR")
            Grabar_Log_Goleadores("")
            Me.Refresh()

        End Try


    End Sub
    Sub F26_Recorrer_Directorio_Recepcion()

        Dim Dir_Path As String
        Dim Dir_Name As String
        Dim bGrabar As Boolean

        Dim Val_Quitar_Cabecera As Integer
        Dim Val_Contar_File As Integer
        Dim Val_Total_Files As Integer

        Val_Contar_File = 0
        ' At most 400 files are listed per sweep when the server drive is local; otherwise the
        ' limit is 99999. The count rises before the check, so the 401st name ends the listing
        ' with exactly 400 names added.
        Val_Total_Files = 400

        If Unidad_Servidor <> "C:" Then Val_Total_Files = 99999

        Val_Contar_File = 0

        Dim sNombreFichero As String

        Dim Dir_Ini_Recepcion As String
        Dim i As Int32
        Dim iCompeElvitra As String
        Dim sFechaF26_Codificada As String

        Dir_Ini_Recepcion = Unidad_XmlOrigen & "\Drasara\F26\"
        ' Only names that contain "football_results" and end in ".xml" are listed. Dir with
        ' FileAttribute.Normal lists files in this folder only.
        Dir_Path = Dir_Ini_Recepcion & "*football_results*.xml"
        lstFicFeeds.Items.Clear()


        Dir_Name = Dir(Dir_Path, FileAttribute.Normal)
        While Dir_Name <> ""
            If Dir_Name <> "." And Dir_Name <> ".." Then

                'F26_Gbm279bolkdi60si1bp867bh_201210262200_-_-_-_football_results.xml    antiguo
                'temporada Elvitra
                'F26_2117345_2012_futbol_results.xml  si tiene más o un . quiere decir que no es la original         
                Val_Contar_File = Val_Contar_File + 1

                If Val_Contar_File > Val_Total_Files Then Exit While
                lstFicFeeds.Items.Add(Dir_Name)
            End If
            Dir_Name = Dir()
        End While

        ' lstFicFeeds is cleared before this sweep, so it holds only names read from the
        ' reception folder. The FileExists check below skips any name that is not in the
        ' reception folder.
        For i = 0 To lstFicFeeds.Items.Count - 1

            ' Every branch leaves the competition in T_PARAM(1), the date-like field in T_PARAM(2)
            ' and the prefix in T_PREFIX(0). A name such as "ABC_football_results.23.XY.xml", with
            ' no F26_ start, goes to the last branch and gives "23", "XY" and "ABC".
            If Mid(lstFicFeeds.Items(i).ToString, 1, 4) = "F26_" Then
                T_PARAM = Split(lstFicFeeds.Items(i).ToString, ".")
                Val_Quitar_Cabecera = T_PARAM.Length
                ' A name that starts with F26_ and has exactly one dot is rebuilt as
                ' "<third>_football_results.<second>.<third>.xml". For example,
                ' "F26_23_AB_football_results.xml" becomes "AB_football_results.23.AB.xml", which
                ' gives competition "23", field "AB" and prefix "AB".
                If Val_Quitar_Cabecera = 2 Then
                    T_PARAM = Split(lstFicFeeds.Items(i).ToString, "_")
                    sNombreFichero = T_PARAM(2) & "_football_results."
                    sNombreFichero = sNombreFichero & Trim(CInt(T_PARAM(1)))
                    sNombreFichero = sNombreFichero & "." & T_PARAM(2) & ".xml"
                    T_PARAM = Split(sNombreFichero, ".")
                    T_PREFIX = Split(T_PARAM(0), "_")
                    ' CInt accepts ids above 32767. Nothing in this loop catches a conversion
                    ' error, so such an exception ends the sweep and reaches the handler in
                    ' F26_Recorrer_Directorio_XmlOrigen. Padding gives six digits, e.g.
                    ' 23 becomes "000023".
                    iCompeElvitra = String.Format("{0:000000}", CInt(T_PARAM(1)))
                Else
                    T_PARAM = Split(lstFicFeeds.Items(i).ToString, ".")
                    ' An F26_ name with more dots keeps characters 5 to 12 and 20 to 35 of its
                    ' first dot field, followed by its second and third dot fields.
                    sNombreFichero = Mid(T_PARAM(0), 5, 8) & Mid(T_PARAM(0), 20, 16) & "." & T_PARAM(1) & "." & T_PARAM(2) & ".xml"
                    T_PARAM = Split(sNombreFichero, ".")
                    T_PREFIX = Split(T_PARAM(0), "_")
                    iCompeElvitra = String.Format("{0:000000}", CInt(T_PARAM(1)))
                End If
            Else
                T_PARAM = Split(lstFicFeeds.Items(i).ToString, ".")
                T_PREFIX = Split(T_PARAM(0), "_")
                iCompeElvitra = String.Format("{0:000000}", CInt(T_PARAM(1)))
            End If

            bGrabar = True
            ' This is a string comparison, so it orders dates correctly only when both values have
            ' the same fixed-width digit layout. Files below the cutoff are discarded without
            ' checking the competition.
            If T_PARAM(2) < sFechaCarruselMenosTres Then bGrabar = False
            If bGrabar = True Then
                bGrabar = False
                For j = 0 To UBound(Array_Compe)
                    If Array_Compe(j).bSel = True Then
                        ' Matching uses the raw text from the file name, not the padded
                        ' iCompeElvitra. "23" and "000023" therefore do not match. Only competitions
                        ' with bSel set can be kept.
                        If Trim(Array_Compe(j).iComElvitra) = T_PARAM(1) Then
                            bGrabar = True
                            Exit For
                        End If
                    End If
                Next

            End If

            ' The moved name is built as F26_<six-digit competition>_<date
            ' field>_FR<prefix>_FC<carousel date>_T<hhmmss>_football_results.xml, in lower case as the
            ' "*.xml" that F26_Recorrer_Directorio_A_Procesar lists.
            ' F26_Recorrer_Directorio_A_Procesar reads the competition back from the second "_"
            ' field, so that field must stay first after "F26_" and must contain no underscore.
            sFechaF26_Codificada = "F26_" & iCompeElvitra & "_" & T_PARAM(2)
            sFechaF26_Codificada = sFechaF26_Codificada & "_FR" & T_PREFIX(0)
            sFechaF26_Codificada = sFechaF26_Codificada & "_FC" & sFechaCarrusel & "_T"
            ' The time is stamped to the second. Because the move overwrites, two source files
            ' that map to the same name within the same second leave only the later file.
            sFechaF26_Codificada = sFechaF26_Codificada & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
            sFechaF26_Codificada = sFechaF26_Codificada & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
            sFechaF26_Codificada = sFechaF26_Codificada & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
            sFechaF26_Codificada = sFechaF26_Codificada & "_football_results"
            sFechaF26_Codificada = sFechaF26_Codificada & ".xml"

            If bGrabar = False Then

                ' A discarded file goes to a subfolder named after its padded competition and is
                ' logged. A kept file goes to the F26 root, which is the folder
                ' F26_Recorrer_Directorio_A_Procesar lists.
                Crear_SubDirectorios_F26_Local("Descartados", iCompeElvitra)

                sFechaF26_Codificada = Unidad_Carrusel_Feeds & "\Drasara\Carrusel\F26\Descartados\" & iCompeElvitra & "\" & sFechaF26_Codificada
                Grabar_Log_Descartados(sFechaF26_Codificada)

            Else

                sFechaF26_Codificada = Unidad_Carrusel_Feeds & "\Drasara\Carrusel\F26\" & sFechaF26_Codificada

            End If

            Try

                ' A failed move is silently ignored and leaves the file in the reception folder,
                ' so it is listed again on the next sweep.
                If My.Computer.FileSystem.FileExists(Dir_Ini_Recepcion & lstFicFeeds.Items(i).ToString) Then
                    My.Computer.FileSystem.MoveFile(Dir_Ini_Recepcion & lstFicFeeds.Items(i).ToString, sFechaF26_Codificada, True)
                End If

            Catch ex As Exception

            End Try

        Next

    End Sub

    Sub F26_Recorrer_Directorio_A_Procesar()

        Dim lCod_Error As Int32
        Dim Dir_Path As String
        Dim Dir_Name As String
        Dim Val_Contar_File As Integer
        Dim Val_Total_Files As Integer
        Dim iCompeElvitra As String
        Dim Dir_Ini_A_Procesar As String
        Dim Dir_Fin_Movido As String

        Val_Contar_File = 0
        Val_Total_Files = 99999

        Val_Contar_File = 0

        Dir_Ini_A_Procesar = Unidad_Carrusel_Feeds & "\Drasara\Carrusel\F26\"

        ' This lists every XML file directly in the F26 root. The Procesados, Erroneos and
        ' Descartados subfolders are not searched.
        Dir_Path = Dir_Ini_A_Procesar & "*.xml"

        Dir_Name = Dir(Dir_Path, FileAttribute.Normal)
        lstFicFeeds.Items.Clear()
        While Dir_Name <> ""
            If Dir_Name <> "." And Dir_Name <> ".." Then
                Val_Contar_File = Val_Contar_File + 1
                If Val_Contar_File > Val_Total_Files Then Exit While
                lstFicFeeds.Items.Add(Dir_Name)
            End If
            Dir_Name = Dir()
        End While

        For i = 0 To lstFicFeeds.Items.Count - 1

            ' The file is read before its name is parsed. The competition is taken from the second
            ' "_" field of the name written by the reception step.
            lCod_Error = Leer_Xml_F26(Unidad_Carrusel_Feeds & "\Drasara\Carrusel\F26\" & lstFicFeeds.Items(i).ToString)

            T_PARAM = Split(lstFicFeeds.Items(i).ToString, "_")
            iCompeElvitra = T_PARAM(1)

            Select Case lCod_Error

                Case RET_XML_OK

                    'ok RECEPCION CORRECTO
                    Crear_SubDirectorios_F26_Local("Procesados", iCompeElvitra)
                    ' A file that loaded correctly is moved to Procesados under its competition,
                    ' and Actualizar_Partidos_Carrusel runs only if the move succeeds. If the move
                    ' throws, the update is skipped and the file stays in the root, where it is
                    ' read again on the next sweep.
                    Dir_Fin_Movido = Unidad_Carrusel_Feeds & "\Drasara\Carrusel\F26\Procesados\" & iCompeElvitra & "\" & lstFicFeeds.Items(i).ToString
                    Try

                        My.Computer.FileSystem.MoveFile(Unidad_Carrusel_Feeds & "\Drasara\Carrusel\F26\" & lstFicFeeds.Items(i).ToString, Dir_Fin_Movido, True)

                        Actualizar_Partidos_Carrusel()

                    Catch ex As Exception

                    End Try

                Case RET_XML_ERROR

                    'error leer Xml
                    Crear_SubDirectorios_F26_Local("Erroneos", iCompeElvitra)
                    ' A file that fails to read goes to Erroneos under its competition. For any
                    ' return code other than RET_XML_OK or RET_XML_ERROR the file is left in place
                    ' and read again on the next sweep.
                    Dir_Fin_Movido = Unidad_Carrusel_Feeds & "\Drasara\Carrusel\F26\Erroneos\" & iCompeElvitra & "\" & lstFicFeeds.Items(i).ToString
                    Try

                        My.Computer.FileSystem.MoveFile(Unidad_Carrusel_Feeds & "\Drasara\Carrusel\F26\" & lstFicFeeds.Items(i).ToString, Dir_Fin_Movido, True)

                    Catch ex As Exception

                    End Try

            End Select

        Next

    End Sub

    Sub Sacar_Partidos_Competicion_Cabeceras(ByVal dataGrid As DataGridView)

        Dim i As Integer

        ' VB arrays are sized by upper bound, so this holds COL_PAR_NUM_COLUMNAS + 1 columns, and
        ' every COL_PAR_* index used below must fall within that range.
        Dim columns(COL_PAR_NUM_COLUMNAS) As DataGridViewColumn

        If dataGrid.ColumnCount > 0 Then

            For i = 0 To dataGrid.ColumnCount - 1
                ' Old columns are removed by their "c<n>" names, so calling this again rebuilds
                ' the grid instead of adding a second set of columns.
                dataGrid.Columns.Remove("c" & Trim(i))
            Next

        End If

        '-------------- CABECERAS PARTIDO --------------
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        ' The match grid is read-only, with no row headers and no user adding, deleting or
        ' reordering.
        dataGrid.ReadOnly = True

        For i = 0 To COL_PAR_NUM_COLUMNAS
            columns(i) = New DataGridViewTextBoxColumn()
            columns(i).Name = "c" & Trim(i)
            columns(i).HeaderText = ""
            columns(i).Width = 100
        Next
        dataGrid.Columns.AddRange(columns)

        dataGrid.Columns(COL_PAR_ACT).HeaderText = ""
        dataGrid.Columns(COL_PAR_HOR).HeaderText = "Última actualización"
        dataGrid.Columns(COL_PAR_LOC).HeaderText = "Local"
        dataGrid.Columns(COL_PAR_VIS).HeaderText = "Visitante"
        dataGrid.Columns(COL_PAR_RES).HeaderText = "Resultado"
        dataGrid.Columns(COL_PAR_EST).HeaderText = "Estado"
        dataGrid.Columns(COL_PAR_IDEST).HeaderText = "id Estado"
        dataGrid.Columns(COL_PAR_BTNEST).HeaderText = ""
        dataGrid.Columns(COL_PAR_IDCAL).HeaderText = "idCal"
        dataGrid.Columns(COL_PAR_IDCALOP).HeaderText = "idCalElvitra"
        dataGrid.Columns(COL_PAR_IDCOMPE).HeaderText = "idCompe"
        dataGrid.Columns(COL_PAR_IDCOMPEOP).HeaderText = "idCompeElvitra"
        dataGrid.Columns(COL_PAR_IDSEASON).HeaderText = "idSeason"
        dataGrid.Columns(COL_PAR_FEC).HeaderText = "Fecha"
        dataGrid.Columns(COL_PAR_JOR).HeaderText = "Jornada"
        dataGrid.Columns(COL_PAR_CODFAS).HeaderText = "Fase"
        dataGrid.Columns(COL_PAR_IDLOC).HeaderText = "id Loc"
        dataGrid.Columns(COL_PAR_IDVIS).HeaderText = "id Vis"
        dataGrid.Columns(COL_PAR_IDLOCOP).HeaderText = "id Loc Elvitra"
        dataGrid.Columns(COL_PAR_IDVISOP).HeaderText = "id Vis Elvitra"
        dataGrid.Columns(COL_PAR_CAMRES).HeaderText = "R"
        dataGrid.Columns(COL_PAR_CAMEST).HeaderText = "E"
        dataGrid.Columns(COL_PAR_RESL).HeaderText = "Goles Loc"
        dataGrid.Columns(COL_PAR_RESV).HeaderText = "Goles Vis"
        dataGrid.Columns(COL_PAR_PENL).HeaderText = "Penaltis Loc"
        dataGrid.Columns(COL_PAR_PENV).HeaderText = "Penaltis Vis"

        dataGrid.Columns(COL_PAR_ACT).Width = 80
        dataGrid.Columns(COL_PAR_CAMRES).Width = 20
        dataGrid.Columns(COL_PAR_CAMEST).Width = 20

        dataGrid.Columns(COL_PAR_HOR).Width = 140
        dataGrid.Columns(COL_PAR_EST).Width = 60

        dataGrid.Columns(COL_PAR_BTNEST).Width = 150

        For i = 0 To dataGrid.ColumnCount - 1
            ' Every column is centred first, and then the team names and the two hidden change
            ' markers are given their own alignment.
            dataGrid.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next

        dataGrid.Columns(COL_PAR_LOC).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dataGrid.Columns(COL_PAR_VIS).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        dataGrid.Columns(COL_PAR_CAMRES).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
        dataGrid.Columns(COL_PAR_CAMEST).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        '----- PARA QUE NO SE VEA
        dataGrid.Columns(COL_PAR_ACT).Visible = False
        dataGrid.Columns(COL_PAR_CAMEST).Visible = False
        dataGrid.Columns(COL_PAR_CAMRES).Visible = False

    End Sub

End Class
