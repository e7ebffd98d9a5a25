' Sets up and starts a sports results carousel (basketball or handball) from a single form, with
' all state kept in the shared varibles_Publices module. Load records the machine, the Windows
' user, today's date as yyyymmdd and the command line, then raises bActivateMain so that the first
' Activated event runs the one-time setup. That setup reads command-line options or defaults,
' opens MySQL, works out the user level and working mode through dialogs, fills the two machine
' grids and loads the competition grid. In the competition grid, the chkCom column marks rows for
' the manual carousel and XML export, and the chkAuto column marks rows for the automatic
' carousel. btnComenzar copies the grid rows into the shared arrays and opens frmCarrusel_CRR
' modally, and btnXml writes XML for each row with chkCom ticked.
Imports ADODB

Public Class frmCarrusel

    '********************************************************************************************************
    Private Sub frmCarrusel_BC_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated

        ' Activated fires every time the form regains focus. bActivateMain is set True only in
        ' Load and is cleared on the next line, so this setup runs once per Load.
        If varibles_Publices.bActivateMain = False Then
            Exit Sub
        End If
        varibles_Publices.bActivateMain = False
        ' Defaults are set before the options are parsed. A level of -1 means no NIVELUSER option
        ' was given, and that later triggers the level lookup.
        varibles_Publices.iModoTrabajo = MODO_TRABAJO_EN_SERVIDOR
        varibles_Publices.bMySQLAbierta = False
        varibles_Publices.Nivel_Usuario = -1
        '-------------------------------------------------------------------------------
        Dim sOpcion As String = ""
        '-------------------------------------------------------------------------------
        If Trim(varibles_Publices.LineaComandos) <> "" Then

            ' Options are separated by "&". The loop starts at index 1, so the text before the
            ' first "&" is ignored. For example "x&SERVIDOR=F:&NIVELUSER=3" gives Unidad_Servidor
            ' "F:" and level 3.
            Dim Mi_Linea_comando() As String = Split(varibles_Publices.LineaComandos, "&")
            Dim Mi_Linea_campos() As String
            Dim i As Integer
            Dim sCampo As String
            Dim sResto As String

            For i = 1 To UBound(Mi_Linea_comando)

                ' Each piece must contain "=", otherwise Mi_Linea_campos(1) is out of range and an
                ' exception is thrown.
                Mi_Linea_campos = Split(Mi_Linea_comando(i), "=")

                ' Only the key is uppercased, so "servidor=F:" matches; the value keeps its case
                ' and is only trimmed. Keys that match no Case are ignored.
                sCampo = UCase(Mi_Linea_campos(0))
                sResto = Trim(Mi_Linea_campos(1))

                Select Case sCampo

                    Case "SERVIDOR"
                        '------------------------------------------------- SERVIDOR
                        varibles_Publices.Unidad_Servidor = Trim(sResto)
                    Case "MODOTRABAJO"
                        '------------------------------------------------- MODOTRABAJO
                        varibles_Publices.iModoTrabajo = Trim(sResto)
                    Case "IDUSER"
                        '------------------------------------------------- USUARIO.ID
                        varibles_Publices.Nid_Usuario = Trim(sResto)
                    Case "NIVELUSER"
                        '------------------------------------------------- USUARIO.NIVEL
                        varibles_Publices.Nivel_Usuario = Trim(sResto)
                    Case "OPCION"
                        '------------------------------------------------- OPCION PARA SACAR LOS FICHEROS
                        sOpcion = Trim(sResto)
                    Case "DEPORTE"
                        '------------------------------------------------- DEPORTE
                        varibles_Publices.CodigoDeporte = Trim(sResto)
                End Select
            Next i

            Abrir_BBDD_MySQL()

        Else
            '-------------------------------------------------------------------------------
            varibles_Publices.Nom_Usuario = Leer_Nombre_Usuario()
            '-------------------------------------------------------------------------------
            varibles_Publices.Nid_Usuario = 0
            ' Without options, the setup falls back to drive "c:", user id 0 and the men's
            ' basketball code, and takes the user name from Windows.
            varibles_Publices.Unidad_Servidor = "c:"
            varibles_Publices.CodigoDeporte = DEP_BC_MAS
            Abrir_BBDD_MySQL()
        End If

        '-------------------------------------------------------------------------------------------- CODIGO PARA LOS TRANSMISORES
        '-------------------------------------------------------------------------------------------------------------------

        If varibles_Publices.Nivel_Usuario = -1 Then

            ' Reached only when no level came from the command line. Level 99 (territory user)
            ' goes straight to FrmModo. Any other level is forced to 1 and FrmAcceso is shown, and
            ' FrmAcceso may change the level. If the level becomes 99 there, FrmModo is shown as
            ' well.
            varibles_Publices.Nivel_Usuario = Get_Nivel_Usuario()

            If varibles_Publices.Nivel_Usuario = 99 Then
                '-------------------------------------------------------------------------------------- USUARIO DE TERRITORIO
                FrmModo.ShowDialog()
            Else
                '----------------------------------------------------- USUARIO DEL SERVIDOR + USUARIO DE DESARROLLO
                varibles_Publices.Nivel_Usuario = 1
                Abrir_BBDD_MySQL()
                '--------------------------------------------------------------------------------------------------
                FrmAcceso.ShowDialog()
                '--------------------------------------------------------------------------------------------------

                Select Case varibles_Publices.Nivel_Usuario
                    Case 99
                        FrmModo.ShowDialog()
                End Select
            End If
            '---------------------------------------------------------------------------------------- TODAVÍA NO ME DA OK
            If varibles_Publices.iModoTrabajo <> MODO_TRABAJO_EN_SERVIDOR Then
                '----------------------------------------------------------------------------- MISMA VERSION QUE EL SERVIDOR
                Cerrar_BBDD_MySQL()
            End If
            '-------------------------------------------------------------------------------- AQUÍ YA ME HA DADO UN VALOR DEFINITIVO
            Abrir_BBDD_MySQL()
            '-------------------------------------------------------------------------------------------------------------------
            Select Case varibles_Publices.iModoTrabajo
                ' Local mode always works on drive C:. Server mode asks sacar_Unidad_Servidor for
                ' the drive, and a blank answer ends the whole application with End.
                Case MODO_TRABAJO_EN_LOCAL
                    '------------------------------------------------------------------------------------------- CUANDO ES TERRITORIO
                    varibles_Publices.Unidad_Servidor = "C:"
                Case MODO_TRABAJO_EN_SERVIDOR
                    '----------------------------------------------------------------------------- CUANDO ES TRABAJO CON SERVIDOR
                    varibles_Publices.Unidad_Servidor = sacar_Unidad_Servidor()
                    If Trim(varibles_Publices.Unidad_Servidor) = "" Then
                        End
                    End If
            End Select
        End If
        '---------------------------------------------------------------------------- CONEXIÓN ODBC (COMPETICIONES, MÁQUINAS)
        Abrir_BBDD_MySQL_ODBC("W", Environment.Is64BitProcess, varibles_Publices.User_MySQL)
        '------------------------------------------------------------------------------------------------------------------
        '---------------------------------------------------------------------------------------- MOSTRAR LAS BASES DE DATOS
        StatusStripCAL.Items(0).Text = "Servidor MySQL"
        ' Items 0 and 2 are fixed captions. Items 1 and 3 show the MySQL user and the server drive
        ' that were just settled.
        StatusStripCAL.Items(1).Text = varibles_Publices.User_MySQL
        StatusStripCAL.Items(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items(3).Text = varibles_Publices.Unidad_Servidor
        '------------------------------------------------------------------------------------------------------------------
        Sacar_Maquinas_Transmisor(dgvTrans)
        ' The same routine fills both grids. A dgvTrans row sets the transmitter (Unidad_Online),
        ' and a dgvFic row sets the machine where the live match leaves files for the automatic
        ' carousel (Unidad_FicherosCRR).
        Sacar_Maquinas_Transmisor(dgvFic)
        '------------------------------------------------------------------------------------------------------------------
        If varibles_Publices.Nivel_Usuario = 99 Then
            ' For territory users the transmitter is chosen automatically: the first row whose
            ' Maquina value equals this machine's name, ignoring case, wins. If no row matches, no
            ' transmitter is selected.
            Dim i As Short
            For i = 0 To dgvTrans.RowCount - 1
                If UCase(dgvTrans.Item("Maquina", i).Value) = UCase(varibles_Publices.Maquina) Then

                    varibles_Publices.iRowTrans = i
                    txtTransmisor.Text = dgvTrans.Item("Maquina", varibles_Publices.iRowTrans).Value

                    varibles_Publices.Unidad_Online = dgvTrans.Item("nbTransmisor", varibles_Publices.iRowTrans).Value
                    ' Any transmitter name containing "REMOTO" selects the directory "REMOTO";
                    ' every other name uses \Drasara\Online\. Unlike a manual click, Unidad_Online
                    ' keeps the grid value here.
                    varibles_Publices.DirectorioOnline = If(InStr(UCase(varibles_Publices.Unidad_Online), "REMOTO") > 0, "REMOTO", "\Drasara\Online\")
                    varibles_Publices.Unidad_Carrusel = varibles_Publices.Unidad_Online
                    Exit For
                End If
            Next
        End If
        '------------------------------------------------------------------------------------------------------------------
        Select Case varibles_Publices.CodigoDeporte
            ' Both basketball codes set the title and pass the sport code to Cargar_Array_Estados,
            ' while handball passes Nothing. Any other code leaves the title and the states
            ' untouched.
            Case Is = DEP_BC_MAS, DEP_BC_FEM
                Me.Text = "BALONCESTO CARRUSEL. COMPETICIONES"
                Cargar_Array_Estados(varibles_Publices.CodigoDeporte)
            Case Is = DEP_BM_MAS, DEP_BM_FEM
                Me.Text = "BALONMANO CARRUSEL. COMPETICIONES"
                Cargar_Array_Estados(Nothing)
        End Select

        ' Competitions load last, once the sport, the connections and the date are all in place.
        Sacar_Competiciones()

    End Sub
    '********************************************************************************************************
    Private Sub frmCarrusel_BC_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        '---------------------------------------------------------------------------------- POSICIÓN DEL FORMULARIO
        Me.Top = 0
        ' The form sits at the top of the screen, centred horizontally in the primary screen's
        ' working area; the division result is rounded when it is assigned to Left.
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2
        '-------------------------------------------------------------------------------- FICHERO DE ERRORES PARA LOG
        FileOpen(10, "C:\Drasara\Log\OE_CARRUSEL_OTROS_DEPORTES_MYSQL.log", OpenMode.Append)
        PrintLine(10, "load 1")
        FileClose(10)
        '-------------------------------------------------------------------------------------------- ATAJO DE BASKET
        varibles_Publices.CodigoDeporte = DEP_BC_MAS
        varibles_Publices.bCheckCom = False
        varibles_Publices.bCheckAuto = False
        varibles_Publices.iActualizar_Access = 2
        Cargar_Titulos_Fases()
        '-------------------------------------------------------------------------------------------- NOMBRE DE LA MÁQUINA
        varibles_Publices.Maquina = Leer_Nombre_Maquina()
        varibles_Publices.Usuario_Win = Leer_Nombre_Usuario()
        '********************************************************************************************************
        varibles_Publices.sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        varibles_Publices.sFechaHoy = varibles_Publices.sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        varibles_Publices.sFechaHoy = varibles_Publices.sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        varibles_Publices.sFechaCarrusel = varibles_Publices.sFechaHoy
        '-------------------------------------------------------------------------------- TABLA DE CONVERSIÓN CON LETRAS
        varibles_Publices.T_LETRAS = {"", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
        '--------------------------------------------------------------------------------------- PARA QUE SE ACTIVE EL MAIN
        varibles_Publices.LineaComandos = Command()
        varibles_Publices.bActivateMain = True
        varibles_Publices.bMySQLAbierta = False
        '-------------------------------------------------------------------------------------------------- FECHA DE HOY
        txtFecha.Text = Mid(varibles_Publices.sFechaCarrusel, 7, 2) & "-" & Mid(varibles_Publices.sFechaCarrusel, 5, 2) & "-" & Mid(varibles_Publices.sFechaCarrusel, 1, 4)

        ' No transmitter is selected until Activated picks one or the user clicks a dgvTrans row.
        varibles_Publices.Unidad_Online = ""

    End Sub
    '********************************************************************************************************
    Private Sub BtnFecha_Click(sender As Object, e As EventArgs) Handles BtnFecha.Click

        ' Shows or hides the calendar. BringToFront puts it above the grids that share its area.
        If MonthCalendar1.Visible = True Then
            MonthCalendar1.Visible = False
        Else
            MonthCalendar1.Visible = True
            MonthCalendar1.BringToFront()
        End If
    End Sub
    '********************************************************************************************************
    Private Sub MonthCalendar1_DateChanged(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateChanged

    End Sub
    '********************************************************************************************************
    Private Sub MonthCalendar1_DateSelected(sender As Object, e As DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        '----------------------------------------------------------------------------------------------------------------
        txtFecha.Text = MonthCalendar1.SelectionStart.ToString("dd-MM-yyyy", System.Globalization.CultureInfo.InvariantCulture)
        ' Uses DateSelected rather than DateChanged, so only a confirmed pick acts. The invariant
        ' dd-MM-yyyy text is reordered into yyyymmdd (characters 7–10, then 4–5, then 1–2), and
        ' the competitions are then reloaded.
        varibles_Publices.sFechaCarrusel = Mid(txtFecha.Text, 7, 4) & Mid(txtFecha.Text, 4, 2) & Mid(txtFecha.Text, 1, 2)
        MonthCalendar1.Visible = False
        '------------------------------------------------------------------------------------------------------ SACAR EPART
        Sacar_Competiciones()
    End Sub
    '********************************************************************************************************
    Private Sub btnTrans_Click(sender As System.Object, e As System.EventArgs) Handles btnTrans.Click
        '--------------------------------------------------------------------------------------- OCULTAR EL LISTADO DE LONA
        If dgvTrans.Visible = True Then
            ' Shows or hides the transmitter list.
            dgvTrans.Visible = False
        Else
            dgvTrans.Visible = True
        End If
    End Sub
    '********************************************************************************************************
    Private Sub btnMaquinaCRR_Click(sender As System.Object, e As System.EventArgs) Handles btnMaquinaCRR.Click
        '--------------------------------------------------------------------------------------- OCULTAR EL LISTADO DE LONA
        If dgvFic.Visible = True Then
            ' Shows or hides the list of machines that hold the live-match files.
            dgvFic.Visible = False
        Else
            dgvFic.Visible = True
        End If
    End Sub
    '********************************************************************************************************
    Private Sub dgvTrans_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTrans.CellClick
        ''--------------------------------------------------------------------------------------------------- DONDE CLICO
        varibles_Publices.iRowTrans = e.RowIndex
        ''----------------------------------------------------------------------------------------------- TENGO UN ERROR
        If varibles_Publices.iRowTrans >= 0 Then
            ''------------------------------------------------------------------------- OCULTAR EL LISTADO DE COMPETICIONES
            dgvTrans.Visible = False
            '----------------------------------------------------------------------------------------- SACAR EL DIRECTORIO
            varibles_Publices.Unidad_Online = dgvTrans.Item("nbTransmisor", varibles_Publices.iRowTrans).Value
            ' For a remote transmitter, Unidad_Online is replaced by the current milliseconds mod
            ' 100 as text, in the range 0–99; at 437 ms it becomes "37". This branch leaves
            ' txtTransmisor and Unidad_Carrusel unchanged.
            If InStr(UCase(varibles_Publices.Unidad_Online), "REMOTO") > 0 Then
                varibles_Publices.DirectorioOnline = "REMOTO"
                varibles_Publices.Unidad_Online = Trim(My.Computer.Clock.LocalTime.Millisecond Mod 100)
            Else
                Dim sCadena As String = My.Computer.Name
                ' If the transmitter name contains this computer's name, files are written to the
                ' local drive "c:" instead.
                If InStr(UCase(varibles_Publices.Unidad_Online), UCase(sCadena)) > 0 Then
                    varibles_Publices.Unidad_Online = "c:"
                End If
                varibles_Publices.DirectorioOnline = "\Drasara\Online\"
                txtTransmisor.Text = dgvTrans.Item("Maquina", varibles_Publices.iRowTrans).Value

                varibles_Publices.Unidad_Carrusel = varibles_Publices.Unidad_Online
            End If


        End If
    End Sub
    '********************************************************************************************************
    Private Sub dgvTrans_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTrans.CellContentClick

    End Sub
    '********************************************************************************************************
    Private Sub dgvFic_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvFic.CellClick

        ' A header click gives RowIndex -1 and is ignored. Otherwise the chosen machine's
        ' transmitter value becomes the folder root that btnComenzar checks.
        If e.RowIndex >= 0 Then
            dgvFic.Visible = False
            varibles_Publices.Unidad_FicherosCRR = dgvFic.Item("nbTransmisor", e.RowIndex).Value
            txtFicherosCRR.Text = dgvFic.Item("Maquina", e.RowIndex).Value
        End If

    End Sub
    '********************************************************************************************************
    Private Sub dgvFic_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvFic.CellContentClick

    End Sub
    '********************************************************************************************************
    Private Sub dgvCompe_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCompe.CellClick
        Dim sNomCol As String
        Dim iRows As Integer = e.RowIndex
        Dim iColumn As Integer = e.ColumnIndex
        ' iRowCompe is stored before the header check, so a header click leaves it at -1.
        varibles_Publices.iRowCompe = iRows

        If iRows = -1 Then
            Exit Sub
        End If
        '------------------------------------------------------------------------------------------------------------------
        sNomCol = dgvCompe.Columns(iColumn).Name
        '------------------------------------------------------------------------------------------------------------------
        If sNomCol = "chkCom" OrElse sNomCol = "chkAuto" Then
            ' A click on any cell in a checkbox column flips its value here, in CellClick.
            dgvCompe.Item(iColumn, iRows).Value = Not dgvCompe.Item(iColumn, iRows).Value
        End If
        '------------------------------------------------------------------------------------------------------------------
        If (sNomCol = "chkCom" OrElse sNomCol = "chkAuto") AndAlso dgvCompe.Item(iColumn, iRows).Value = False Then
            dgvCompe.Item(iColumn, iRows).Style.BackColor = Color.White
        Else
            Select Case dgvCompe.Columns(iColumn).Name
                Case "chkCom"
                    dgvCompe.Item(iColumn, iRows).Style.BackColor = Color.LightSkyBlue
                Case "chkAuto"
                    dgvCompe.Item(iColumn, iRows).Style.BackColor = Color.GreenYellow
                Case Else
            End Select
        End If
        '------------------------------------------------------------------------------------------------------------------
        dgvCompe.ClearSelection()
        '------------------------------------------------------------------------------------------------------------------

    End Sub
    '********************************************************************************************************
    Private Sub dgvCompe_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCompe.CellContentClick

    End Sub
    '********************************************************************************************************
    Private Sub btnComenzar_Click(sender As System.Object, e As System.EventArgs) Handles btnComenzar.Click
        '------------------------------------------- INICIALIZAR VALORES
        Dim i As Short
        ' Every Array_Xml entry is zeroed first so that rows left over from a longer earlier grid
        ' are cleared; Array_Xml_Auto is not reset here.
        For i = 0 To UBound(varibles_Publices.Array_Xml)
            varibles_Publices.Array_Xml(i).iCom = 0
            varibles_Publices.Array_Xml(i).iJor = 0
            varibles_Publices.Array_Xml(i).iFas = 0
            varibles_Publices.Array_Xml(i).bDto = False
        Next
        '------------------------------------------- PASAR LOS DATOS DEL GRID AL ARRAY
        For i = 0 To dgvCompe.RowCount - 1
            ' Every grid row is copied into the same index of both arrays, ticked or not. Both
            ' arrays need at least RowCount entries.
            varibles_Publices.Array_Xml(i).iCom = Trim(dgvCompe.Item("idCompe", i).Value)
            varibles_Publices.Array_Xml(i).iFas = Trim(dgvCompe.Item("codFase", i).Value)
            varibles_Publices.Array_Xml(i).iJor = Trim(dgvCompe.Item("Jornada", i).Value)
            '----------------------------------------------- COMPETICIONES DEL CARRUSEL AUTOMÁTICO
            varibles_Publices.Array_Xml_Auto(i).iCom = Trim(dgvCompe.Item("idCompe", i).Value)
            varibles_Publices.Array_Xml_Auto(i).iFas = Trim(dgvCompe.Item("codFase", i).Value)
            varibles_Publices.Array_Xml_Auto(i).iJor = Trim(dgvCompe.Item("Jornada", i).Value)
        Next
        '--------------------------------------------------------------------- PARA MYSQL
        varibles_Publices.bchkAuto = Comprobar_Competiciones_Marcadas("chkAuto")
        If varibles_Publices.bchkAuto = True Then
            If Trim(txtFicherosCRR.Text) = "" Then
                MsgBox("DEBES DE INDICAR LA MÁQUINA DONDE DEJA LOS FICHEROS EL PARTIDO EN DIRECTO PARA EL CARRUSEL AUTOMÁTICO", MsgBoxStyle.Exclamation, "")
                Exit Sub
            Else
                '-----------------------------------------------------------------------------------------------------------------------------
                BorrarRecorriendoDirectorios(varibles_Publices.Unidad_FicherosCRR & "\Drasara\Carrusel\OnLine\", 0)
            End If
        End If

        ' A transmitter is required to start either carousel.
        If Trim(txtTransmisor.Text) = "" Then
            MsgBox("DEBES DE INDICAR DONDE SE ENCUENTRA EL TRANSMISOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        '--------------------------------------- DESACTIVAR EL CARRUSEL HASTA QUE LLEGUE AL DIRECTO

        varibles_Publices.bSoloDirectos = False

        varibles_Publices.bchkCom = Comprobar_Competiciones_Marcadas("chkCom")

        ' With no chkCom rows ticked the user is asked to confirm, and the default button is No.
        If varibles_Publices.bchkCom = False Then
            varibles_Publices.SiNo = MsgBox("NO SE HA MARCADO NINGUNA COMPETICIÓN PARA HACER EL CARRUSEL MANUAL" & vbCr & vbCr & _
                                            "¿ DESEAS CONTINUAR ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "")
            If varibles_Publices.SiNo = MsgBoxResult.No Then Exit Sub
        End If

        ' Reached only after a Yes answer. Starting is refused when neither carousel has a ticked
        ' row.
        If varibles_Publices.bchkAuto = False And varibles_Publices.bchkCom = False Then
            MsgBox("DEBE DE ELEGIR SI SE HACE CARRUSEL MANUAL y/o CARRUSEL AUTOMÁTICO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        '-----------------------------------------------------------------------------------------------------------------------------
        varibles_Publices.frmCRR_BC_CRR = New frmCarrusel_CRR
        varibles_Publices.frmCRR_BC_CRR.ShowDialog()
        varibles_Publices.frmCRR_BC_CRR = Nothing

    End Sub
    '********************************************************************************************************
    Sub Sacar_Competiciones()

        Dim LRows As Short
        Dim bExistenDirectos As Boolean

        Me.Cursor = Cursors.WaitCursor
        ' Reloads the grid, then ticks and colours chkAuto for each row whose competition, phase
        ' and matchday have matches in play. Rows without live matches are not recoloured, because
        ' the grid has just been reloaded.
        Cargar_Competiciones_DataGrid_MySql(dgvCompe)

        For LRows = 0 To dgvCompe.RowCount - 1
            '------------------------------------------------------------ AUTOMÁTICO, SOLO DIRECTOS
            bExistenDirectos = Buscar_Partidos_en_Directo(dgvCompe.Item("idCompe", LRows).Value, dgvCompe.Item("codFase", LRows).Value, dgvCompe.Item("Jornada", LRows).Value)
            dgvCompe.Item("chkAuto", LRows).Value = bExistenDirectos
            If bExistenDirectos = True Then
                dgvCompe.Item("chkAuto", LRows).Style.BackColor = Color.GreenYellow
            End If
        Next

        dgvCompe.ClearSelection()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnXml_Click(sender As Object, e As EventArgs) Handles btnXml.Click
        '------------------------------------------------------------------------------------ GENERAR EL FICHERO XML CARRUSEL
        Dim i As Short

        ' XML export needs a transmitter and at least one chkCom row ticked.
        If Trim(txtTransmisor.Text) = "" Then
            MsgBox("DEBES DE INDICAR DONDE SE ENCUENTRA EL TRANSMISOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If Comprobar_Competiciones_Marcadas("chkCom") = False Then
            MsgBox("NO SE HA MARCADO NINGUNA COMPETICIÓN PARA SACAR LOS FICHEROS XML", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        ' Creates the generator in a shared variable for the duration of the loop and clears it
        ' afterwards; the message names Unidad_Online as the destination.
        varibles_Publices.OE_DLL_XML_MYSQL = New OE_DLL_XML_MYSQL.Generar

        For i = 0 To dgvCompe.RowCount - 1
            If dgvCompe.Item("chkCom", i).Value = True Then
                Sacar_Xml_Carrusel_MySQL(dgvCompe.Item("idCompe", i).Value, dgvCompe.Item("codFase", i).Value, dgvCompe.Item("Jornada", i).Value)
            End If
        Next

        varibles_Publices.OE_DLL_XML_MYSQL = Nothing

        MsgBox("FICHEROS GENERADOS EN:" & vbCr & vbCr & _
               varibles_Publices.Unidad_Online, MsgBoxStyle.Information, "")
    End Sub


    Function Comprobar_Competiciones_Marcadas(sCol As String) As Boolean

        Dim i As Short

        ' Returns True at the first row whose column sCol is ticked, and False for an empty grid
        ' or when no row is ticked.
        Comprobar_Competiciones_Marcadas = False
        For i = 0 To dgvCompe.RowCount - 1
            If dgvCompe.Item(sCol, i).Value = True Then
                Comprobar_Competiciones_Marcadas = True
                Exit Function
            End If
        Next
    End Function

    Private Sub Timer_Ficheros_CRR_Tick(sender As Object, e As EventArgs) Handles Timer_Ficheros_CRR.Tick

        ' Each tick of the timer walks the online directory through Recorrer_Directorio_onLine.
        Recorrer_Directorio_onLine()

    End Sub
End Class
