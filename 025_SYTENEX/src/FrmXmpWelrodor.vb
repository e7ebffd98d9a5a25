Imports ADODB

''' <summary>
''' One form serves several export and loading jobs, chosen by iFormatoProcedencia both at load and
''' on click.
''' </summary>
Public Class FrmXmpWelrodor

    Dim GeneradorXml As OE_DLL_XML_TOOLS.Generar      'LLamada a la clase xml
    Dim FechaHoy As String
    Dim sEquipos As String    'PARA GUARDAR LOS EQUIPOS DE UNA COMPETICION QUE YA HAN JUGADO
    Dim idCompeSdel As Integer

    ''' <summary>
    ''' These are idCompeUnico values pasted as is into an SQL IN clause, so the text must stay a
    ''' comma-separated list of numbers.
    ''' </summary>
    Dim CompeticionesWelrodor = "130,197, 198, 199, 200, 201, 213, 238, 239, 269, 270, 240, 506, 528, 1281, 1339, 1340, 41, 526, 662, 272, 277, 1376"

    ''' <summary>
    ''' This is the generation order for mode 1002, compared against the indicealfa of checked
    ''' items. Codes that no checked item carries never match and are passed over. Checked
    ''' competitions missing from this list run after these.
    ''' </summary>
    Dim OrdenVeldaTropeticiones() As String = {"199", "238", "200", "197", "198", "201", "213", "239", "240", "506", "528", "1281", "269", "270", "1340", "1339", _
                                                 "29", "130", "41", "284", "526", "662", "272", "277", "1376"}

    ''' <summary>
    ''' Each iFormatoProcedencia value shows only the frames its job needs and fills Lst1 from a
    ''' different source.
    ''' </summary>
    Private Sub FrmXmpWelrodor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0
        Frame9.Visible = False

        Select Case iFormatoProcedencia
            Case 1002 'Exportacion con un fichero por competicion
                Frame6.Visible = False   'ListaAExportar
                Frame5.Visible = False   'Log proceso
                Frame7.Visible = True   'Carga solo equipos y jugadores que han jugadoen una fecha

                GetCompeticionesFichas(Lst1)
                ChkEst.Checked = False

                CargarMaquinasMySql(CbTransmisor, "")
                If FechaHoy <> "" Then DT1.Value = My.Computer.Clock.LocalTime

            Case 1003 'Gestion de proceso de actualizacion de datos de equipos y jugadores
                Frame7.Visible = False   'Frame filtro competiciones
                Frame2.Visible = False   'tipo de archivos
                Frame3.Visible = False   'Actualizar o no datos desde estadisticas
                Frame4.Visible = False   'Maquinas donde esta el transmisor
                Frame5.Visible = False   'Log proceso
                Frame6.Visible = True
                ' Frame2 is hidden in this mode, so Frame6 takes its place.
                Frame6.Top = Frame2.Top
                Frame6.Left = Frame2.Left

                CargarCompeticioneWelrodor(Lst1)
                btnXml.Text = "Generar listados"

            Case 1004 ' Proceso de generar archivos de calendarios con un fichero por competicion
                Frame7.Visible = False   'Frame filtro competiciones
                Frame2.Visible = False   'tipo de archivos
                Frame3.Visible = False   'Actualizar o no datos desde estadisticas
                Frame4.Visible = True   'Maquinas donde esta el transmisor
                Frame5.Visible = False   'Log proceso
                Frame6.Visible = False   'ListaAExportar
                Frame1.Visible = True    'Listados

                CargarMaquinasMySql(CbTransmisor, "")
                CargarCompeticioneDeporte(Lst1, 11)

            Case 1005 'Exportación de jugadores pero para alguna lista en concreo
                Frame1.Text = "Elige una ó varias listas"
                Frame7.Visible = False   'Frame filtro competiciones
                Frame2.Visible = False   'tipo de archivos
                Frame3.Visible = False   'Actualizar o no datos desde estadisticas
                Frame4.Visible = True   'Maquinas donde esta el transmisor
                Frame5.Visible = False   'Log proceso
                Frame6.Visible = False   'ListaAExportar
                Frame1.Visible = True    'Listados
                CargarMaquinasMySql(CbTransmisor, "")
                CargarListas(Lst1)

            Case 1006 'Proceso de carga de trayectorias de los jugadores de las competiciones de POR
                Frame1.Text = "Elige competiciones"
                Frame7.Visible = False   'Frame filtro competiciones
                Frame2.Visible = False   'tipo de archivos
                Frame3.Visible = False   'Actualizar o no datos desde estadisticas
                Frame4.Visible = False   'Maquinas donde esta el transmisor
                Frame5.Visible = False   'Log proceso
                Frame6.Visible = False   'ListaAExportar
                Frame1.Visible = True    'Listados
                btnXml.Text = "Cargar de Gsm"
                btnXml.Visible = True
                CargarCompeticioneWelrodor(Lst1)

            Case 1007 'Proceso de carga de trayectorias de los jugadores de todos los equios en las competiciones de POR
                Frame1.Text = "Elige competiciones"
                Frame7.Visible = False   'Frame filtro competiciones
                Frame2.Visible = False   'tipo de archivos
                Frame3.Visible = False   'Actualizar o no datos desde estadisticas
                Frame4.Visible = False   'Maquinas donde esta el transmisor
                Frame5.Visible = False   'Log proceso
                Frame6.Visible = False   'ListaAExportar
                Frame1.Visible = True    'Listados
                btnXml.Text = "Cargar de Gsm"
                ' Stays hidden until a team in ChkLst2 is chosen.
                btnXml.Visible = False
                CargarCompeticioneWelrodor(Lst1)

        End Select

    End Sub

    Private Sub btnXml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXml.Click
        ' Indices run from 0 to 30, so at most 31 checked competitions can be ordered. Unused
        ' slots stay 0.
        Dim ArrayCompe(30) As Integer   'para ordernar las competiciones
        Dim i As Integer, j As Short, log As Integer, n As Short   'para ordernar las competiciones
        Dim k, y As Short
        Dim sCompeticiones As String
        Dim FechaSelec As String
        Dim RegistoLog As String
        Dim idCompe As Integer
        Dim nbCompe As String
        Dim LT() As String
        Dim idSeasonGsm As Integer
        Dim idCompeGsm As Integer

        Select Case iFormatoProcedencia '1002 = carga de ficheros. 1003=  Actualizar historial de jugadores
            Case 1002

                ' ChkListas alone is enough to continue, because the list files need no
                ' competition.
                If Lst1.SelectedItems.Count = 0 And ChkListas.Checked = False Then
                    MsgBox("Hay que elegir alguna competición", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If

                ' CheckTransmisor sets UnidadOnline and DirectorioOnline, which every Generar_Xml
                ' call below reads, so it must run before any generation.
                If CheckTransmisor() = False Then Exit Sub

                If ChkFchEq.Checked = False And ChkFchJg.Checked = False And ChkListas.Checked = False Then
                    MsgBox("No has elegido ningun tipo de archivo Xml a generar", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If

                ' FechaHoy is eight digits in aaaammdd form, with the year padded to four digits
                ' and the month and day to two. An empty FechaHoy means all dates.
                If ChkB1.Checked = False Then
                    FechaHoy = String.Format("{0:0000}", DT1.Value.Date.Year)           'aaaa
                    FechaHoy = FechaHoy + String.Format("{0:00}", DT1.Value.Date.Month) 'mm
                    FechaHoy = FechaHoy + String.Format("{0:00}", DT1.Value.Date.Day)   'dd
                Else
                    FechaHoy = ""
                End If


                Frame5.Visible = True 'log proceso
                TxtLog.Clear()
                btnXml.Enabled = False
                Me.Cursor = Cursors.WaitCursor


                ' First pass. It walks OrdenVeldaTropeticiones in its fixed order and copies
                ' each checked competition whose indicealfa matches. Generation therefore follows
                ' that order, not the alphabetical order of Lst1.
                k = 0
                For j = 0 To OrdenVeldaTropeticiones.Count - 1
                    For n = 0 To Lst1.CheckedItems.Count - 1
                        If OrdenVeldaTropeticiones(j) = Lst1.CheckedItems(n).indicealfa Then
                            ArrayCompe(k) = Lst1.CheckedItems(n).indice
                            k += 1
                        End If
                    Next
                Next

                ' y stops one slot short, so the search covers ArrayCompe(0) to ArrayCompe(29),
                ' and any checked competition not found there is appended after the ordered ones.
                ' For example, checked items with unique codes 238, 5000 and 199 run in the order
                ' 199, 238, then 5000.
                y = (UBound(ArrayCompe) - 1)
                For n = 0 To Lst1.CheckedItems.Count - 1
                    For j = 0 To (y)
                        If ArrayCompe(j) = Lst1.CheckedItems(n).indice Then
                            Exit For
                        End If
                    Next j
                    If j > y Then
                        ArrayCompe(k) = Lst1.CheckedItems(n).indice
                        k = k + 1
                    End If

                Next n


                GeneradorXml = New OE_DLL_XML_TOOLS.Generar

                ' This loops CheckedItems.Count times over ArrayCompe, so it relies on the two
                ' passes above having placed every checked competition.
                For n = 0 To Lst1.CheckedItems.Count - 1
                    log = ArrayCompe(n)
                    RegistoLog = ""

                    sCompeticiones = "COM=" + Trim(CStr(log))

                    'consulto los equipos que han jugado partidos en la fecha seleccionada
                    If FechaHoy = "" Then
                        'genero para todos los equipos
                        sEquipos = GetTodosLosEquiposCompeticion(log)
                    Else
                        ' Only teams that played on FechaHoy get files. With ChkB1 checked,
                        ' FechaHoy is empty and every team of the competition is used instead.
                        sEquipos = GetEquiposHanJugadoMySql(log, FechaHoy)
                    End If

                    ' A competition with no teams for the chosen date is logged and skipped
                    ' entirely: no statistics refresh and no team or player files.
                    If sEquipos = "" Then
                        TxtLog.AppendText("ERROR: No hay equipos que hayan jugado en la fecha seleccionada. Competición: " + Trim(CStr(log)) + vbCrLf)

                    Else   'VA TOCANDO LOS PARAMETROS DE LLAMADA

                        ' This is the parameter string for Generar_Xml. For example, competition
                        ' 12 becomes "COM=12&EQUIPOS=" followed by sEquipos as returned.
                        sCompeticiones = sCompeticiones + "&EQUIPOS=" + sEquipos

                        'actualizar estadisticas previa a la generacion de ficheros. 

                        If ChkEst.Checked = False Then
                            ' ChkEst reads "No actualizar estadisticas", so the refresh runs only
                            ' while it is unchecked. It always runs before both file generators.
                            TxtLog.AppendText("Se inicia el proceso de actualizar estadisticas de la competicion." + Trim(CStr(log)) + ". Equipos: " + sEquipos + vbCrLf)
                            ActualizarEstadisticasDeUnaCompeticionVariosEquipos(bdMySql, log, sEquipos)
                            TxtLog.AppendText("Proceso de actualización de estadisticas finalizado." + vbCrLf)
                        End If

                        'Equipos
                        If ChkFchEq.Checked = True Then
                            TxtLog.AppendText("Generando archivos de equipos. Competición: " + Trim(CStr(log)) + vbCrLf)
                            TxtLog.Refresh()

                            i = GeneradorXml.Generar_Xml(bdMySql, "FCE", Unidad_Servidor, Unidad_Servidor, "\drasara\Flash\", _
                                                          UnidadOnline, DirectorioOnline, sCompeticiones, RegistoLog)    'nueva estructura
                            TxtLog.AppendText("-- Generados los archivos de equipos. Competición: " + Trim(CStr(log)) + vbCrLf)
                            TxtLog.Refresh()
                        End If

                        'jugadores
                        If ChkFchJg.Checked = True Then
                            TxtLog.AppendText("Generando archivos de jugadores. Competición: " + Trim(CStr(log)))
                            TxtLog.Refresh()

                            i = GeneradorXml.Generar_Xml(bdMySql, "FCJ", Unidad_Servidor, Unidad_Servidor, "\drasara\Flash\", _
                                                          UnidadOnline, DirectorioOnline, sCompeticiones, RegistoLog)    'nueva estructura
                            TxtLog.AppendText("-- Generados los archivos de jugadores. Competición: " + Trim(CStr(log)) + vbCrLf)
                            TxtLog.Refresh()
                        End If
                    End If
                Next n

                ' The player-list files do not depend on the checked competitions. They are built
                ' once, after the competition loop, with the fixed code 9998 and the list ids from
                ' GetListasFromServicios.
                If ChkListas.Checked = True Then
                    RegistoLog = ""
                    sCompeticiones = "COM=9998"
                    sCompeticiones = sCompeticiones + "&idLista=" + GetListasFromServicios()
                    TxtLog.AppendText("Generando Listas de jugadores: " + sCompeticiones)
                    TxtLog.Refresh()

                    i = GeneradorXml.Generar_Xml(bdMySql, "FCL", Unidad_Servidor, Unidad_Servidor, "\drasara\Flash\", _
                                                  UnidadOnline, DirectorioOnline, sCompeticiones, RegistoLog)    'nueva estructura
                    TxtLog.AppendText("-- Generados los archivos de listas  de jugadores. " + vbCrLf)
                    TxtLog.Refresh()
                End If

                GeneradorXml = Nothing
                Me.Cursor = Cursors.Default
                MsgBox("Fin de proceso, ficheros generados en " + Unidad_Servidor + "\drasara\Flash\" + vbCrLf + "Directorio Online: " + UnidadOnline & DirectorioOnline,
                       MsgBoxStyle.Information, "Atención")

                ' Clears the file-type choices and reloads Lst1, which drops every check, so the
                ' next run starts from a fresh selection.
                ChkFchEq.Checked = False
                ChkFchJg.Checked = False
                ChkListas.Checked = False
                GetCompeticionesFichas(Lst1)
                Frame5.Visible = False 'log proceso
                TxtLog.Clear()
                btnXml.Enabled = True


            Case 1004 ' eso es calendarios de jornadas

                If Lst1.SelectedItems.Count = 0 Then
                    MsgBox("Hay que elegir alguna competición", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If

                If CheckTransmisor() = False Then Exit Sub

                GeneradorXml = New OE_DLL_XML_TOOLS.Generar
                Me.Cursor = Cursors.WaitCursor

                ' One calendar call is made per checked competition, using idCompe straight from
                ' the list with no reordering.
                For n = 0 To Lst1.CheckedItems.Count - 1
                    log = Lst1.CheckedItems(n).indice
                    RegistoLog = ""

                    sCompeticiones = "COM=" + Trim(CStr(log))

                    i = GeneradorXml.Generar_Xml(bdMySql, "FCP", Unidad_Servidor, Unidad_Servidor, "\drasara\Flash\", _
UnidadOnline, DirectorioOnline, sCompeticiones, RegistoLog)    'nueva estructua
                Next n

                GeneradorXml = Nothing
                Me.Cursor = Cursors.Default
                MsgBox("Fin de proceso, ficheros generados en " + Unidad_Servidor + "\drasara\Flash\codigo_competicion" +
                       vbCrLf + "Directorio Online: " + UnidadOnline & DirectorioOnline, MsgBoxStyle.Information, "Atención")
                CargarCompeticioneDeporte(Lst1, 11)

            Case 1005 ' Creo el Listado de Jugadores por Listas Personalizadas. 

                GeneradorXml = New OE_DLL_XML_TOOLS.Generar
                If Lst1.SelectedItems.Count = 0 Then
                    MsgBox("Hay que elegir alguna Lista", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If

                If CheckTransmisor() = False Then Exit Sub

                Frame5.Visible = True 'log proceso
                TxtLog.Clear()
                btnXml.Enabled = False
                Me.Cursor = Cursors.WaitCursor

                sCompeticiones = ""
                For n = 0 To Lst1.CheckedItems.Count - 1
                    If sCompeticiones = "" Then
                        sCompeticiones = Trim(CStr(Lst1.CheckedItems(n).indice))
                    Else
                        sCompeticiones = sCompeticiones + "," + Trim(CStr(Lst1.CheckedItems(n).indice))
                    End If
                Next n

                RegistoLog = ""
                ' All chosen lists go in a single call. For example, lists 3 and 7 give
                ' "COM=9998&idLista=3,7".
                sCompeticiones = "COM=9998&idLista=" + sCompeticiones
                TxtLog.AppendText("Generando Listas de jugadores: " + sCompeticiones)
                TxtLog.Refresh()
                i = GeneradorXml.Generar_Xml(bdMySql, "FCL", Unidad_Servidor, Unidad_Servidor, "\drasara\Flash\", _
                                             UnidadOnline, DirectorioOnline, sCompeticiones, RegistoLog)    'nueva estructura
                TxtLog.AppendText("-- Generados los archivos de listas  de jugadores. " + vbCrLf)
                TxtLog.Refresh()

                Me.Cursor = Cursors.Default
                btnXml.Enabled = True
                MsgBox("Fin de proceso, ficheros generados en " + Unidad_Servidor + "\Drasara\Flash\09999\FICHAS_JUGADORES\Listas" + vbCrLf + "Directorio Online: " + UnidadOnline & DirectorioOnline, MsgBoxStyle.Information, "Atención")

            Case 1003 '1003 = Actualizar historial de jugadores y equios
                If Lst1.SelectedItems.Count = 0 Then
                    MsgBox("Hay que elegir alguna competición", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If
                If RbFechaEq.Checked = False And RbFechaSel.Checked = False Then
                    MsgBox("Hay que elegir tipo de actualización", MsgBoxStyle.Critical, "Atención")
                    Exit Sub
                End If

                Me.Cursor = Cursors.WaitCursor
                For n = 0 To Lst1.CheckedItems.Count - 1
                    log = Lst1.CheckedItems(n).indice
                    ' FechaSelec names the date column handed to
                    ' BusquedaDeJugadoresNoActualizados: team history checks use
                    ' FechaActualizacionPalmares, and national-team checks use
                    ' FechaActualizacionSeleccion.
                    If RbFechaEq.Checked = True Then
                        FechaSelec = "FechaActualizacionPalmares"
                    Else
                        FechaSelec = "FechaActualizacionSeleccion"
                    End If
                    BusquedaDeJugadoresNoActualizados(log, FechaSelec, "")
                Next n

                Me.Cursor = Cursors.Default

            Case 1006 '  carga de trayectorias de los jugadores (De Gsm a los ficheros de drasara)
                '--- busco idSeason de la competicion y llamo a la funcion para generar trayectorias

                Me.Cursor = Cursors.WaitCursor
                Frame5.Visible = True 'log proceso

                For n = 0 To Lst1.CheckedItems.Count - 1
                    ' -1 marks a competition without a season from GetidSeasonGSM. Such
                    ' competitions are logged and skipped.
                    idSeasonGsm = -1
                    nbCompe = ""
                    idCompe = Lst1.CheckedItems(n).indice
                    idSeasonGsm = GetidSeasonGSM(idCompe)
                    nbCompe = Lst1.CheckedItems(n).nombre

                    If idSeasonGsm > -1 Then
                        TxtLog.AppendText("Cargando las trayectorias de la competición " + nbCompe)
                        TxtLog.Refresh()
                        GSM_CargarTrayectorisCompeticion(idSeasonGsm)
                        TxtLog.AppendText("Cargadas las trayectorias de la competición " + nbCompe)
                        TxtLog.Refresh()

                    Else
                        nbCompe = "No se puede cargar de Gsm la competición: --" + nbCompe + "--  porque no tiene idSeason de GSM. ASIGNASELO"
                        TxtLog.AppendText(nbCompe)
                        TxtLog.Refresh()
                    End If
                Next n
                nbCompe = " El proceso de carga de trayectorias de GSM ha finalizado"
                Me.Cursor = Cursors.Default

                MsgBox(nbCompe, MsgBoxStyle.Information, "ATENCIÓN")

            Case 1007 '  carga de trayectorias de los jugadores (solo los equipos de POR. De Gsm a los ficheros de drasara)
                Me.Cursor = Cursors.WaitCursor
                Frame5.Visible = True 'log proceso

                For n = 0 To ChkLst2.CheckedItems.Count - 1
                    idSeasonGsm = -1
                    nbCompe = ""
                    ' indicealfa here is "idEquipoElvitra,idEquipoGSM" as built by
                    ' CargarEquiposCompeticiones, so LT(0) is idEquipoElvitra and LT(1) is
                    ' idEquipoGSM.
                    LT = Split(ChkLst2.CheckedItems(n).indicealfa, ",")
                    idCompeGsm = CInt(LT(1))  'el id del equipo en GSM
                    idCompe = LT(0)

                    ' A team reaches the else branch only when its stored idEquipoGSM is negative.
                    If idCompeGsm > -1 Then    'hay que pasarle un equipo con del id delequipo en Gsm idCompeGsm y idCompeDrasara

                        TxtLog.AppendText("Cargando las trayectorias. equipo: " + Trim(ChkLst2.CheckedItems(n).nombre) + vbCrLf)
                        TxtLog.Refresh()
                        Gsm_Cargar_Historial_Jugadores_Equipo(9999, idCompeGsm, idCompe) '9999 temporada pero lo tengo que usar porque el equipo idComppeGsm es el equpo del codigo de gsm y el idCompe es el de drasara
                    Else
                        TxtLog.AppendText("El equipo: " + Trim(ChkLst2.CheckedItems(n).nombre) + " no tiene Id de GSM." + vbCrLf)
                        TxtLog.Refresh()

                    End If

                Next n
                nbCompe = " El proceso de carga de trayectorias de GSM ha finalizado"
                Me.Cursor = Cursors.Default

                MsgBox(nbCompe, MsgBoxStyle.Information, "ATENCIÓN")


        End Select
    End Sub

    ''' <summary>
    ''' Fills the list with competitions whose idCompeUnico is in CompeticionesWelrodor and whose
    ''' idEstado is 0, sorted by name.
    ''' </summary>
    Public Sub CargarCompeticioneWelrodor(ByVal LstC As ListBox)
        Dim RsCompe As Recordset
        Dim sSql As String

        sSql = "SELECT idCompe, nbCompe, idCompeUnico, idCompeElvitra "
        sSql = sSql + " FROM Competiciones"
        sSql = sSql + " WHERE idCompeUnico IN (" + CompeticionesWelrodor + ")"

        sSql = sSql + "   AND idEstado = 0" 'Competiciones con estado NO TRPRANS

        sSql = sSql + " ORDER BY nbCompe"

        RsCompe = New Recordset
        LstC.Items.Clear()
        RsCompe.Open(sSql, bdMySql)
        While Not RsCompe.EOF
            LstC.Items.Add(New ELista(Trim(RsCompe("nbCompe").Value), _
                                     RsCompe("idCompe").Value, Trim(RsCompe("idCompeUnico").Value)))
            RsCompe.MoveNext()
        End While
        RsCompe.Close()
        RsCompe = Nothing

    End Sub

    ''' <summary>
    ''' Validates the transmitter choice and, as a side effect, sets the global UnidadOnline and
    ''' DirectorioOnline used by the Generar_Xml calls that follow. Returns False only when nothing
    ''' is selected.
    ''' </summary>
    Public Function CheckTransmisor() As Boolean
        Dim maquina As String
        Dim idxser As Integer

        'necesito el nombre de maquina donde carga el traqnsmisor
        If CbTransmisor.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un transmisor.", MsgBoxStyle.Critical, "Atención")
            Return (False)
        Else
            maquina = CbTransmisor.SelectedItem.nombre
            idxser = CbTransmisor.SelectedItem.indice
            UnidadOnline = CbTransmisor.SelectedItem.indicealfa

            ' An indice below 0 or equal to 999 means no online target, and both online paths are
            ' cleared.
            If idxser < 0 Or idxser = 999 Then
                UnidadOnline = ""
                DirectorioOnline = ""
                Return (True)
            Else

                ' A remote target gets DirectorioOnline "REMOTO" and UnidadOnline set to the
                ' current millisecond mod 100 as text, so a value from 0 to 99. For example,
                ' millisecond 457 gives "57".
                If InStr(UCase(UnidadOnline), "REMOTO") > 0 Then
                    DirectorioOnline = "REMOTO"
                    UnidadOnline = Trim(CStr(My.Computer.Clock.LocalTime.Millisecond Mod 100))
                    Return (True)
                End If


                ' Any other target uses indicealfa as the drive with the fixed OnLine folder, and
                ' the directories are created before returning.
                DirectorioOnline = "\Drasara\OnLine\"
                maquina = My.Computer.Name
                If InStr(UCase(UnidadOnline), UCase(maquina)) > 0 Then 'Cuando son servidores de paso. Sino la responsabilidad de su creacion es inetrna
                    maquina = "c:"
                End If
                CrearDirectoriosNecesarios(UnidadOnline, DirectorioOnline)
                Return (True)

            End If

        End If

    End Function

   
    Private Sub ChkB1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkB1.CheckedChanged
        If ChkB1.Checked = True Then
            DT1.Visible = False
        Else
            DT1.Visible = True
        End If
    End Sub

    'carga aqui porque no dispongo de idDeporte
    Public Sub CargarCompeticioneDeporte(ByVal LstC As ListBox, ByVal idDep As Short)
        Dim RsCompe As Recordset
        Dim sSql As String
        Dim tempor As String
        ' Unlike the other loaders, this one has no idEstado filter and no ORDER BY. Each entry
        ' shows the name followed by its season in parentheses.
        sSql = "SELECT idCompe, nbCompe, idCompeUnico, idCompeElvitra, Temporada "
        sSql = sSql + "FROM Competiciones "
        sSql = sSql + "WHERE idDeporte = " + Trim(CStr(idDep))
        RsCompe = New Recordset
        LstC.Items.Clear()
        RsCompe.Open(sSql, bdMySql)
        While Not RsCompe.EOF
            tempor = Trim(RsCompe("Temporada").Value)
            LstC.Items.Add(New ELista(Trim(RsCompe("nbCompe").Value) + "(" + tempor + ")", _
                                    RsCompe("idCompe").Value, Trim(RsCompe("idCompeUnico").Value)))
            RsCompe.MoveNext()
        End While
        RsCompe.Close()
        RsCompe = Nothing

    End Sub

    Public Sub CargarListas(ByVal LstC As ListBox)
        Dim RsCompe As Recordset
        Dim sSql As String

        ' Only lists of type 1 are offered for export.
        sSql = "SELECT * FROM Listas WHERE idTipoLista =1 ORDER BY nbLista"

        RsCompe = New Recordset

        LstC.Items.Clear()
        RsCompe.Open(sSql, bdMySql)
        While Not RsCompe.EOF
            LstC.Items.Add(New ELista(Trim(RsCompe("nbLista").Value), RsCompe("idLista").Value, ""))

            RsCompe.MoveNext()
        End While
        RsCompe.Close()
        RsCompe = Nothing

    End Sub
    ''' <summary>
    ''' sCompe is a comma-separated list of idCompe values, and DISTINCT keeps a team playing in
    ''' several of them to one row. Each item carries "idEquipoElvitra,idEquipoGSM" for the 1007
    ''' branch.
    ''' </summary>
    Public Sub CargarEquiposCompeticiones(ByVal LstE As CheckedListBox, ByVal sCompe As String)
        Dim RsEquipos As Recordset
        Dim sSql As String

        sSql = "SELECT DISTINCT (EQT.idEquipo), EQ.nbEquipo, EQ.idEquipoGSM, EQ.idEquipoElvitra FROM EquiposTemporadas EQT, Equipos EQ"
        sSql = sSql + " WHERE EQT.idEquipo = EQ.idEquipo"

        sSql = sSql + " AND EQT.idCompe IN (" + sCompe + ")"

        sSql = sSql + " ORDER By nbEquipo"

        RsEquipos = New Recordset
        LstE.Items.Clear()

        RsEquipos.Open(sSql, bdMySql)
        While Not RsEquipos.EOF

            Dim c As String = Trim(RsEquipos("idEquipoElvitra").Value) + "," + Trim(RsEquipos("idEquipoGSM").Value)
            LstE.Items.Add(New ELista(Trim(RsEquipos("nbEquipo").Value), RsEquipos("idEquipo").Value, c))
            RsEquipos.MoveNext()
        End While
        RsEquipos.Close()
        RsEquipos = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the team list from every competition checked so far, on each selection change. With
    ''' none checked, the previous team list stays as it was.
    ''' </summary>
    Private Sub Lst1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lst1.SelectedIndexChanged
        'solo si es carga de equios jugadores de pors cargamos los equipos para elegirlos para genear solo un equipo
        Dim n As Short   'para ordernar las competiciones
        Dim sCompe As String          'para alinear varias compe y sacar sus equipos

        Select Case iFormatoProcedencia

            Case 1007
                Frame9.Visible = True
                Frame9.Top = Frame1.Top
                Frame9.Left = Frame2.Left
                sCompe = ""
                For n = 0 To Lst1.CheckedItems.Count - 1
                    If sCompe = "" Then
                        sCompe = Trim(CStr(Lst1.CheckedItems(n).indice))
                    Else
                        sCompe = sCompe + "," + Trim(CStr(Lst1.CheckedItems(n).indice))
                    End If
                Next n

                If sCompe <> "" Then CargarEquiposCompeticiones(ChkLst2, sCompe)

        End Select

    End Sub

    ''' <summary>
    ''' In mode 1007 the button starts hidden and appears once a team in ChkLst2 is touched.
    ''' </summary>
    Private Sub ChkLst2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkLst2.SelectedIndexChanged
        btnXml.Visible = True

    End Sub

    ''' <summary>
    ''' Two steps: first collect the ids of every type 3 list, then offer the competitions whose
    ''' idCompeUnico appears as an item in those lists and whose idEstado is 0.
    ''' </summary>
    Public Sub GetCompeticionesFichas(ByVal LstC As ListBox)
        Dim RsCompe As Recordset
        Dim sSql As String
        Dim Listas As String

        Listas = ""
        sSql = "SELECT * FROM Listas"
        sSql = sSql + " WHERE idTipoLista = 3"

        RsCompe = New Recordset

        RsCompe.Open(sSql, bdMySql)
        While Not RsCompe.EOF
            If Listas = "" Then
                Listas = Trim(RsCompe("idLista").Value)
            Else
                Listas = Listas + "," + Trim(RsCompe("idLista").Value)
            End If
            RsCompe.MoveNext()
        End While
        RsCompe.Close()
        RsCompe = Nothing

        If Listas = "" Then
            LstC.Items.Clear()
            Exit Sub
        End If

        sSql = "SELECT DISTINCT(LIT.idItem), COM.nbCompe, COM.idCompe, COM.idCompeUnico, COM.idCompeElvitra  FROM Listas_Items LIT, Competiciones COM"
        sSql = sSql + " WHERE idLista IN (" + Listas + ")"
        sSql = sSql + " AND COM.idCompeUnico = LIT.idItem"
        sSql = sSql + "   AND COM.idEstado = 0" ' Competiciones en estado NO TRPRANS
        sSql = sSql + "   ORDER BY nbCompe"

        LstC.Items.Clear()

        RsCompe = New Recordset
        RsCompe.Open(sSql, bdMySql)
        While Not RsCompe.EOF
            LstC.Items.Add(New ELista(Trim(RsCompe("nbCompe").Value), _
                                     RsCompe("idCompe").Value, Trim(RsCompe("idCompeUnico").Value)))

            RsCompe.MoveNext()
        End While
        RsCompe.Close()
        RsCompe = Nothing

    End Sub
End Class
