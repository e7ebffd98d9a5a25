''' <summary>
''' Keeps the in-memory dataset DsBaseDatos in step with the match screen. Player rows in the
''' Alineacion table are filtered by team (CodLV) and CodPuesto and shown as ListBox items; they can
''' also be added, edited, swapped or deleted. The first DatosGenerales row holds the match state,
''' score and playing direction. CargarDatosIniciales copies that row into shared globals such as
''' CodEstadoPartido, Parte, TParte and sEquipos, which the other methods read afterwards.
''' CambiarEstadoPartido derives Parte from a new state and writes both back, PonerLabelEstado shows
''' them on FrmMainFlow, and SituarEquipos and RotarEquipos keep the on-screen sides, Direccion, the
''' sEquipos directions and column D0 in agreement.
''' </summary>
Module FuncJugadores

    ''' <summary>
    ''' Fills Lista with one ELista per Alineacion row of team iLV, with rows and order chosen by
    ''' iTipo. Type 1 keeps CodPuesto up to 2 and type 2 keeps 9 and above. Type 10 and any unlisted
    ''' code keep every row, ordered by CodPuesto then Dorsal, while 30 keeps every row ordered by
    ''' Dorsal only.
    ''' </summary>
    Sub VisualizarJugadores(ByRef Lista As ListBox, ByVal iLV As Short, ByVal iTipo As Short)

        Dim iCont As Short
        Dim i As Short
        Dim sTxt As String
        Dim strSql As String
        Dim strOrder As String

        Dim dT As DataTable
        Dim dRS() As DataRow


        dT = DsBaseDatos.Tables("Alineacion")

        Select Case iTipo
            Case 1
                strSql = "CodLV = " & Trim(CStr(iLV)) & " AND CodPuesto <= 2"
                strOrder = "Dorsal Asc"
            Case 2
                strSql = "CodLV = " & Trim(CStr(iLV)) & " AND CodPuesto >= 9"
                strOrder = "CI DESC, Dorsal Asc"  'se visualizan primero los capitanes
            Case 10
                strSql = "CodLV = " & Trim(CStr(iLV))
                strOrder = "CodPuesto Asc, Dorsal Asc"  'se ordena POR posicion para indicar despues las sustituciones
            Case 30
                strSql = "CodLV = " & Trim(CStr(iLV))
                strOrder = "Dorsal Asc"
            Case Else
                strSql = "CodLV = " & Trim(CStr(iLV))
                strOrder = "CodPuesto Asc, Dorsal Asc"
        End Select

        Lista.Items.Clear()

        ' Select returns rows in the given sort and skips rows marked deleted, so players removed
        ' by EliminarJugador do not appear; with no match it returns an empty array, UBound gives
        ' -1 and the loop body never runs.
        dRS = dT.Select(strSql, strOrder)
        iCont = 0

        For i = 0 To UBound(dRS)
            ' The dorsal is right-aligned to three characters, so dorsal 7 with player Name gives
            ' "  7 Name" and dorsals up to three digits line up in the list.
            sTxt = String.Format("{0, 3}", dRS(i).Item("Dorsal")) & " " & Trim(dRS(i).Item("Jugador"))

            ' For the listed DeporteElegido codes no demarcation tag is added; for every other
            ' code a row with CodDemarcacion 1 gets (P), plus (T) when its CodPuesto is also 1.
            Select Case DeporteElegido
                Case 3, 5, 6, 18, 103, 105, 106, 118
                    '   no aparece la inicial de demarcacion
                Case Else
                    If dRS(i).Item("CodDemarcacion") = 1 Then
                        sTxt = sTxt & "(P)"
                        If dRS(i).Item("CodPuesto") = 1 Then
                            sTxt = sTxt & "(T)"
                        End If
                    End If
            End Select

            ' These suffixes apply in every sport: CodPuesto 10, the code AñadirJugador gives new
            ' players, adds (R), and CodPuesto 20 adds (X).
            If dRS(i).Item("CodPuesto") = 10 Then
                sTxt = sTxt & "(R)"
            End If
            If dRS(i).Item("CodPuesto") = 20 Then
                sTxt = sTxt & "(X)"
            End If

            Lista.Items.Add(New ELista(sTxt, CInt(dRS(i).Item("NIDJugador")), Trim(dRS(i).Item("Jugador"))))
            iCont = iCont + 1

        Next i

    End Sub

    ''' <summary>
    ''' Returns True when team iCodLV already has at least one Alineacion row with dorsal iDor; rows
    ''' marked deleted are not counted because Select skips them.
    ''' </summary>
    Public Function CheckIfDorsal(ByVal iCodLV As Short, ByVal iDor As Short) As Boolean

        Dim strSql As String
        Dim dT As DataTable
        Dim dRS() As DataRow

        dT = DsBaseDatos.Tables("Alineacion")
        strSql = "CodLV = " & Trim(CStr(iCodLV)) & " AND Dorsal = " & Trim(CStr(iDor))
        dRS = dT.Select(strSql)
        If dRS.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Appends a new Alineacion row for team iCodLV: code 1 takes the name and code of
    ''' strEquipos(0), any other code those of strEquipos(1). InicializarRowDS runs first so columns
    ''' not set here start from its values.
    ''' </summary>
    Public Sub AñadirJugador(ByVal iCodLV As Short, ByVal iDor As Short, ByVal sNombre As String, ByVal iDem As Short, ByVal bBaseOL As Boolean)

        Dim dT As DataTable
        dT = DsBaseDatos.Tables("Alineacion")

        Dim dR As DataRow
        dR = dT.NewRow

        InicializarRowDS(dR)

        If iCodLV = 1 Then
            dR("NombreEquipo") = strEquipos(0).Nombre
            dR("CodigoEquipo") = strEquipos(0).lCodEq
        Else
            dR("NombreEquipo") = strEquipos(1).Nombre
            dR("CodigoEquipo") = strEquipos(1).lCodEq
        End If

        ' The row takes the current NIDJugadoresNuevos and the counter then drops by one, so
        ' successive calls get ids one apart; starting from -1, two calls give -1 and then -2.
        dR("NIDJugador") = NIDJugadoresNuevos
        dR("Dorsal") = iDor
        dR("Jugador") = sNombre
        dR("CodLV") = iCodLV
        dR("CodPuesto") = CShort(10)   'se generan como suplentes 
        dR("CodDemarcacion") = iDem

        ' Rows.Add attaches the row in the Added state, after which Select calls such as those in
        ' VisualizarJugadores and CheckIfDorsal see it.
        dT.Rows.Add(dR)

        '   los nuevos jugadores se numeran con negativos

        NIDJugadoresNuevos = NIDJugadoresNuevos - 1

    End Sub

    ''' <summary>
    ''' Like VisualizarJugadores, but the CodPuesto filter comes from the LISTA_ constants in iTipo,
    ''' while order and suffixes come from iFormatoProcedencia. An iTipo matching no constant is
    ''' used as an exact CodPuesto value, so an unmatched 11 keeps only rows with CodPuesto = 11.
    ''' </summary>
    Sub GetJugadores(ByRef Lista As ListBox, ByVal iLV As Short, ByVal iTipo As Short)

        Dim iCont As Short
        Dim i As Short
        Dim sTxt As String
        Dim strSql As String
        Dim strOrder As String
        Dim dT As DataTable
        Dim dRS() As DataRow

        dT = DsBaseDatos.Tables("Alineacion")

        ' Every iFormatoProcedencia case gives the same base filter on team iLV; the CodPuesto
        ' condition is appended below.
        Select Case iFormatoProcedencia
            Case 600
                strSql = "CodLV = " & Trim(CStr(iLV))
            Case 3017
                strSql = "CodLV = " & Trim(CStr(iLV))
            Case Else
                strSql = "CodLV = " & Trim(CStr(iLV))
        End Select

        '   titularidad
        Select Case iTipo
            ' The cases split CodPuesto into bands: below 2, below 10, exactly 2, 3 to 4, 6 to 8,
            ' exactly 9, exactly 10, and above 9. CodPuesto 5 is matched only by the below-10 band
            ' and by LISTA_TODOS.
            Case LISTA_JUGANDO
                strSql = strSql & " AND CodPuesto < 2"
            Case LISTA_JUGANDO_Y_JUGADO
                strSql = strSql & " AND CodPuesto < 10"
            Case LISTA_SUSTITUYENTES
                strSql = strSql & " AND CodPuesto = 2"
            Case LISTA_SUSTITUIDOS
                strSql = strSql & " AND CodPuesto > 2 AND CodPuesto < 5"
            Case LISTA_EXPULSADOS
                strSql = strSql & " AND CodPuesto > 5 AND CodPuesto < 9"
            Case LISTA_LESIONADOS
                strSql = strSql & " AND CodPuesto = 9"
            Case LISTA_RESERVAS
                strSql = strSql & " AND CodPuesto = 10"
            Case LISTA_TODOS_NO_JUGADO
                strSql = strSql & " AND CodPuesto > 9"
            Case LISTA_TODOS
                strSql = strSql
            Case Else
                strSql = strSql & " AND CodPuesto = " & Trim(CStr(iTipo))
        End Select

        ' Formats 600 and 3017 sort by their extra column NFC or C20 descending before Dorsal, and
        ' that same column is shown in brackets after the name below; other formats sort by Dorsal
        ' only.
        Select Case iFormatoProcedencia
            Case 600
                strOrder = "NFC Desc, Dorsal Asc"
            Case 3017
                strOrder = "C20 Desc, Dorsal Asc"
            Case Else
                strOrder = "Dorsal Asc"
        End Select

        Lista.Items.Clear()

        dRS = dT.Select(strSql, strOrder)
        iCont = 0

        For i = 0 To UBound(dRS)
            sTxt = String.Format("{0, 3}", dRS(i).Item("Dorsal")) & " " & Trim(dRS(i).Item("Jugador"))

            ' Only the listed DeporteElegido codes mark CodDemarcacion 1, appending Mensajes(74)
            ' directly with no brackets.
            Select Case DeporteElegido
                Case 2, 4, 7, 8, 17, 102, 104, 107, 108, 117
                    If dRS(i).Item("CodDemarcacion") = 1 Then
                        sTxt = sTxt & Mensajes(74)
                    End If
                Case Else
            End Select

            ' Format 130 names the demarcation, with codes 4 and 5 both showing Mensajes(269);
            ' format 150 tags CodPuesto 10 and 11; 600 and 3017 show the trimmed NFC or C20 value;
            ' any other format adds nothing.
            Select Case iFormatoProcedencia
                Case 130
                    Select Case dRS(i).Item("CodDemarcacion")
                        Case 1
                            sTxt = sTxt & " (" & Mensajes(98) & ")"
                        Case 2
                            sTxt = sTxt & " (" & Mensajes(267) & ")"
                        Case 3
                            sTxt = sTxt & " (" & Mensajes(268) & ")"
                        Case 4
                            sTxt = sTxt & " (" & Mensajes(269) & ")"
                        Case 5
                            sTxt = sTxt & " (" & Mensajes(269) & ")"
                        Case Else
                    End Select
                Case 150
                    Select Case dRS(i).Item("CodPuesto")
                        Case 10
                            sTxt = sTxt & " (" & Mensajes(270) & ")"
                        Case 11
                            sTxt = sTxt & " (" & Mensajes(271) & ")"
                        Case Else
                    End Select
                Case 600
                    sTxt = sTxt & " (" & Trim(dRS(i).Item("NFC")) & ")"
                Case 3017
                    sTxt = sTxt & " (" & Trim(dRS(i).Item("C20")) & ")"
            End Select

            ' Unlike VisualizarJugadores, the third ELista argument is an empty string rather than
            ' the player's name.
            Lista.Items.Add(New ELista(sTxt, CInt(dRS(i).Item("NIDJugador")), ""))

            '   hay que marcar en la lista de la Top13 los porteros titulares

            If iFormatoProcedencia = 404 Or iFormatoProcedencia = 21 Or iFormatoProcedencia = 22 Then
                ' iCont counts items added since the list was cleared, so it is the index of the
                ' item just added and SetSelected marks that one; ListBox.SetSelected throws when
                ' SelectionMode is None.
                If dRS(i).Item("CodPuesto") = 1 Then
                    Lista.SetSelected(iCont, True)
                End If
            End If


            iCont = iCont + 1

        Next i

    End Sub

    ''' <summary>
    ''' Writes iValor into the column named by sSql on the first Alineacion row whose NIDJugador
    ''' equals lNIDJ; with no match nothing changes. The name is used as given, so a column missing
    ''' from Alineacion makes the assignment throw.
    ''' </summary>
    Sub ModificarJugador(ByVal lNIDJ As Integer, ByVal sSql As String, ByRef iValor As Short)

        Dim dT As DataTable
        Dim dRS() As DataRow
        Dim strSql As String

        dT = DsBaseDatos.Tables("Alineacion")
        ' Trim turns the id into text, so a negative id such as -3 gives "NIDJugador = -3", which
        ' also finds players created by AñadirJugador.
        strSql = "NIDJugador = " & Trim(lNIDJ)
        dRS = dT.Select(strSql)

        If dRS.Count > 0 Then
            dRS(0).Item(sSql) = iValor        'reemplaza el valor anterior por el nuevo
        End If

    End Sub

    ''' <summary>
    ''' Renumbers a dorsal in any table. Every row of szTabla whose szColumnaDorsal equals
    ''' iDorsalOld and whose szColumnaEquipo equals szEquipo gets iDorsalNew, so all of that team's
    ''' rows with the old dorsal change, not just the first.
    ''' </summary>
    Sub CambiarDorsalTabla(ByRef szTabla As String, ByRef szColumnaDorsal As String, ByVal iDorsalOld As Short, ByVal iDorsalNew As Short, ByRef szColumnaEquipo As String, szEquipo As String)

        Dim dT As DataTable
        Dim dRS() As DataRow
        Dim strSql As String
        Dim i As Short

        dT = DsBaseDatos.Tables(szTabla)
        strSql = szColumnaDorsal & " =" & Trim(iDorsalOld)
        ' Single quotes inside the team value are doubled, the escape for a string literal in a
        ' DataTable filter, so a team name containing an apostrophe still yields a valid
        ' expression.
        strSql = strSql & " AND " & szColumnaEquipo & " = '" & Replace(szEquipo, "'", "''") & "'"
        dRS = dT.Select(strSql)

        For i = 0 To UBound(dRS)
            dRS(i).Item(szColumnaDorsal) = iDorsalNew        'reemplaza el valor anterior por el nuevo
        Next i

    End Sub


    ''' <summary>
    ''' Affects only the first row with NIDJugador lNIDJ. Delete on a row loaded from the source
    ''' sets it to Deleted and hides it from later Select calls; a row still in the Added state,
    ''' such as one from AñadirJugador, is removed from the table at once.
    ''' </summary>
    Sub EliminarJugador(ByVal lNIDJ As Integer)

        Dim dT As DataTable
        Dim dRS() As DataRow
        Dim strSql As String

        dT = DsBaseDatos.Tables("Alineacion")
        strSql = "NIDJugador = " & Trim(lNIDJ)
        dRS = dT.Select(strSql)

        If dRS.Count > 0 Then
            dRS(0).Delete()        'marca como borrado el registro
        End If

    End Sub

    ''' <summary>
    ''' Exchanges the players between two dorsals of team iCodLV. NIDJugador, Jugador,
    ''' CodDemarcacion and Portero move between the rows, while Dorsal, CodPuesto and every other
    ''' column stay where they are. If dorsal 4 holds player A and dorsal 15 holds player B,
    ''' afterwards B is in the row with dorsal 4 and its CodPuesto, and A in the row with dorsal 15.
    ''' </summary>
    Sub IntercambiarDosales(ByVal iCodLV As Short, _
                                ByVal iDorsalTit As Short, _
                                ByVal iDorsalRes As Short)

        Dim dT As DataTable
        Dim dRS() As DataRow, dRS2() As DataRow
        Dim strSql As String
        Dim lNIDJ As Integer, sJugador As String, iCodDemarcacion As Short, bPortero As Boolean

        dT = DsBaseDatos.Tables("Alineacion")

        strSql = "Dorsal =" & Trim(iDorsalTit) & " AND CodLV = " & Trim(iCodLV)
        dRS2 = dT.Select(strSql)

        strSql = "Dorsal =" & Trim(iDorsalRes) & " AND CodLV = " & Trim(iCodLV)
        dRS = dT.Select(strSql)

        ' Nothing changes unless both dorsals exist for that team; when several rows share a
        ' dorsal only the first of each is used.
        If dRS.Count > 0 And dRS2.Count > 0 Then
            ' The iDorsalRes row's values are kept in locals first because the copy from the other
            ' row overwrites them before they are written back into that row.
            lNIDJ = CInt(dRS(0).Item("NIDJugador"))
            sJugador = CStr(dRS(0).Item("Jugador"))
            iCodDemarcacion = CShort(dRS(0).Item("CodDemarcacion"))
            bPortero = CBool(dRS(0).Item("Portero"))
            dRS(0).Item("NIDJugador") = dRS2(0).Item("NIDJugador")
            dRS(0).Item("Jugador") = dRS2(0).Item("Jugador")
            dRS(0).Item("CodDemarcacion") = dRS2(0).Item("CodDemarcacion")
            dRS(0).Item("Portero") = dRS2(0).Item("Portero")
            dRS2(0).Item("NIDJugador") = lNIDJ
            dRS2(0).Item("Jugador") = sJugador
            dRS2(0).Item("CodDemarcacion") = iCodDemarcacion
            dRS2(0).Item("Portero") = bPortero
        End If

    End Sub

    ''' <summary>
    ''' Sets CodEstadoPartido and, when the DatosGenerales row exists, derives Parte and stores
    ''' both. States 1 and 2 give Parte 1, and 3 to 5 give 2 to 4. States 6 to 8 reload Parte from
    ''' the row and 9 keeps the current global. Any other state gives iEstado minus 5, so state 10
    ''' gives Parte 5.
    ''' </summary>
    Sub CambiarEstadoPartido(ByVal iEstado As Short)

        Dim dT As DataTable
        Dim dRS() As DataRow
        Dim strSql As String

        dT = DsBaseDatos.Tables("DatosGenerales")

        ' The global changes before the row lookup, so it takes the new state even when no
        ' DatosGenerales row exists.
        CodEstadoPartido = iEstado

        ' IDPAR > 0 selects the match row; only the first result is read or written here and in
        ' the other DatosGenerales methods below.
        strSql = "IDPAR > 0"
        dRS = dT.Select(strSql)

        If dRS.Count > 0 Then
            Select Case iEstado
                Case 0
                    Parte = 0
                Case 1
                    Parte = 1
                Case 2
                    Parte = 1
                Case 3
                    Parte = 2
                Case 4
                    Parte = 3
                Case 5
                    Parte = 4
                Case 6
                    Parte = dRS(0).Item("Parte")
                Case 7
                    Parte = dRS(0).Item("Parte")
                Case 8
                    Parte = dRS(0).Item("Parte")
                Case 9
                    '   Partido suspendido, se deja lo que hubiera en parte
                Case Else
                    Parte = iEstado - 5
            End Select
            dRS(0).Item("CodEstadoPartido") = iEstado
            dRS(0).Item("Parte") = Parte
        End If

    End Sub

    ''' <summary>
    ''' Appends a blank line and then a timestamped line to a daily file under
    ''' DiscoBase\drasara\log. Category 2 always writes; any other category, 0 and 1 alike, writes
    ''' only when NivelTrace is nonzero.
    ''' </summary>
    Sub Escribir_Log(ByRef Texto As String, ByVal iCategoria As Short)
        'categoria 0 no escribe nada
        'categoria 1 escribe en modo transmision
        'categoria 2 escribe siempre

        Dim Mes As String, Dia As String, Años As String
        Dim Segundos As String, Minutos As String, Horas As String


        If iCategoria = 2 Or NivelTrace <> 0 Then
            ' Year, month and day are padded to four, two and two digits, giving an eight-digit
            ' date in the file name, so month 3 becomes "03" and each day gets its own file.
            Años = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
            Mes = String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
            Dia = String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

            Segundos = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & _
                             String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & _
                             String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

            ' The log folder is created when missing, because FileOpen in Append mode creates the
            ' file but not its folder.
            If Not My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\" & "log") Then
                MkDir(DiscoBase & "\drasara\" & "log")
            End If
            Try


                ' File number 15 is fixed, and any failure inside the Try is ignored, so a write
                ' error does not reach the caller.
                FileOpen(15, DiscoBase & "\drasara\log\TransmisionGS_" & Años & Mes & Dia & ".log", OpenMode.Append)
                PrintLine(15, " ")
                PrintLine(15, Trim(Segundos) & " " & Texto)
                FileClose(15)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Loads the match from the first DatosGenerales row into the shared globals, then the last
    ''' stored id from Peliculas, then the period timing, and finally sets the online label on
    ''' FrmMainFlow.
    ''' </summary>
    Sub CargarDatosIniciales()

        Dim dRS() As DataRow
        Dim dT As DataTable
        Dim strSql As String
        Dim iCont As Integer
        Dim iRet As Integer

        dT = DsBaseDatos.Tables("DatosGenerales")

        strSql = "IDPAR > 0"
        dRS = dT.Select(strSql)

        If dRS.Count > 0 Then
            iCont = 0
            CodEstadoPartido = dRS(iCont).Item("CodEstadoPartido")
            TipoNarracion = dRS(iCont).Item("TipoNarracion")
            TipoPartido = dRS(iCont).Item("TipoPartido")
            sEquipos(0).Equipo = CStr(dRS(iCont).Item("EquipoLocal"))
            sEquipos(0).iNidEq = CInt(dRS(iCont).Item("CodLocal"))
            sEquipos(1).Equipo = CStr(dRS(iCont).Item("EquipoVisitante"))
            sEquipos(1).iNidEq = CInt(dRS(iCont).Item("CodVisitante"))
            sEquipos(0).NPuntos = CShort(dRS(iCont).Item("PL"))
            sEquipos(1).NPuntos = CShort(dRS(iCont).Item("PV"))
            sEquipos(0).NPuntosCuarto = CShort(dRS(iCont).Item("PLC"))
            sEquipos(1).NPuntosCuarto = CShort(dRS(iCont).Item("PVC"))
            sEquipos(0).Direccion = CShort(dRS(iCont).Item("D0"))
            ' The visitor direction is computed with DirInversa from the same D0 value, so both
            ' teams are derived from that one stored column.
            sEquipos(1).Direccion = DirInversa(CShort(dRS(iCont).Item("D0")))
            CapacidadEstadio = dRS(iCont).Item("Capacidad")

            ' Sports 3 and 103 start both penalty counts at 0; every other sport reads PENL and
            ' PENV.
            Select Case DeporteElegido
                Case 3, 103
                    sEquipos(0).nGolesP = 0
                    sEquipos(1).nGolesP = 0
                Case 4, 104
                    sEquipos(0).nGolesP = CShort(dRS(iCont).Item("PENL"))
                    sEquipos(1).nGolesP = CShort(dRS(iCont).Item("PENV"))
                Case Else
                    sEquipos(0).nGolesP = CShort(dRS(iCont).Item("PENL"))
                    sEquipos(1).nGolesP = CShort(dRS(iCont).Item("PENV"))
            End Select

            Parte = CShort(dRS(iCont).Item("Parte"))
            ' TParte combines the stored minute and second into seconds: minute 12 and second 30
            ' give 12 * 60 + 30 = 750.
            TParte = dRS(iCont).Item("MinutoPartido") * 60 + dRS(iCont).Item("SegundoPartido")

            ' States 0 and 2 restart the clock at 0; every other state keeps the stored time.
            Select Case CodEstadoPartido
                Case 0
                    TParte = 0                    'para que se ponga a 0 al inicio del partido
                Case 2 'descanso
                    TParte = 0
                Case 6, 7, 8, 9
            End Select
        Else
            ' Without the match row the program logs, shows Mensajes(116) and stops through End,
            ' so nothing below runs with unloaded globals.
            WriteLog("CargarDatosIniciales: No existen datos generales!!!")
            MsgBox(Mensajes(116), MsgBoxStyle.Critical, Mensajes(17))
            End
        End If

        Try
            ' UltimoIdMysql stays 0 when no row qualifies or when the first row's JA2 is null or
            ' not numeric; errors are only logged.
            UltimoIdMysql = 0
            dT = DsBaseDatos.Tables("Peliculas")
            strSql = "Borrado  = 0 AND IDEvento = " & 10
            Dim strOrder As String = "JA2 DESC"
            ' Rows with Borrado 0 and IDEvento 10 are sorted by JA2 descending and only the first
            ' is read, so the value comes from the top of that order.
            dRS = dT.Select(strSql, strOrder)
            If dRS.Count > 0 Then
                If Not IsDBNull(dRS(0).Item("JA2")) Then
                    If IsNumeric(dRS(0).Item("JA2")) Then
                        UltimoIdMysql = CLng(dRS(0).Item("JA2"))
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLog("CargarDatosIniciales: Error" & ex.ToString)
        End Try

        ' At state 0 the sport's defaults are chosen and written to P1, P2 and P3 of
        ' DatosGenerales. In any later state they are read back from those columns, so loading a
        ' match already under way uses the stored values rather than the defaults.
        If CodEstadoPartido = 0 Then
            Select Case DeporteElegido
                Case 3, 103
                    ' Times are in seconds, like TParte: 1800 is 30 minutes and 300 is 5 minutes.
                    TiempoParte = 600  '10 minutos
                    NumeroMaximoFaltas = 5
                    TiempoProrroga = 300
                Case 4, 104
                    TiempoParte = 1800
                    NumeroMaximoFaltas = 0
                    TiempoProrroga = 600
                Case Else
                    TiempoParte = 1800
                    NumeroMaximoFaltas = 0
                    TiempoProrroga = 600
            End Select
            iRet = SetColInTabla("DatosGenerales", "P1", "CodCompeticion", CodigoCompeticion, Trim(TiempoParte), 2)
            iRet = SetColInTabla("DatosGenerales", "P2", "CodCompeticion", CodigoCompeticion, Trim(TiempoProrroga), 2)
            iRet = SetColInTabla("DatosGenerales", "P3", "CodCompeticion", CodigoCompeticion, Trim(NumeroMaximoFaltas), 2)

        Else
            TiempoParte = GetColFromTabla("DatosGenerales", "P1", "CodCompeticion", CodigoCompeticion)
            TiempoProrroga = GetColFromTabla("DatosGenerales", "P2", "CodCompeticion", CodigoCompeticion)
            NumeroMaximoFaltas = GetColFromTabla("DatosGenerales", "P3", "CodCompeticion", CodigoCompeticion)
        End If


        If bTransmisionOnLine = False Then
            FrmMainFlow.LabelOnline.Text = Mensajes(299)
        Else
            FrmMainFlow.LabelOnline.Text = Mensajes(300)
        End If


    End Sub

    ''' <summary>
    ''' Stores the home team's direction in D0 of the first DatosGenerales row; RecuperarDireccion
    ''' and CargarDatosIniciales derive both teams from it.
    ''' </summary>
    Sub GuardarDireccion(ByVal iDir As Short)

        Dim dT As DataTable
        Dim dRS() As DataRow
        Dim strSql As String

        dT = DsBaseDatos.Tables("DatosGenerales")
        strSql = "IDPAR > 0"
        dRS = dT.Select(strSql)

        If dRS.Count > 0 Then
            dRS(0).Item("D0") = iDir
        End If
    End Sub

    ''' <summary>
    ''' Restores both team directions from D0, the visitor getting the opposite through
    ''' InvertirDireccion, so D0 = 0 gives home 0 and visitor 1.
    ''' </summary>
    Sub RecuperarDireccion()

        Dim dRS() As DataRow
        Dim dT As DataTable
        Dim strSql As String

        dT = DsBaseDatos.Tables("DatosGenerales")
        strSql = "IDPAR > 0"
        dRS = dT.Select(strSql)

        If dRS.Count > 0 Then
            sEquipos(0).Direccion = dRS(0).Item("D0")
            sEquipos(1).Direccion = InvertirDireccion(dRS(0).Item("D0"))
        End If
    End Sub

    ''' <summary>
    ''' With iDirLocal 1 the home list and label end up left of the visitor's, otherwise to the
    ''' right; positions are swapped only when they are on the wrong side. Direccion is then set to
    ''' match and DarPosesion is called with iEquipoPosesion on the new layout.
    ''' </summary>
    Sub SituarEquipos(ByVal iDirLocal As Short)

        Dim Posit As Point

        If iDirLocal = 1 Then
            '   esta en la mitad izquierda la defensa del equipo que no hace saque de centro
            If FrmMainFlow.ListLocal.Left > FrmMainFlow.ListVisitante.Left Then  'El equipo que no saca tiene la defensa a la izqda.
                ' The labels swap together with the lists so each team's label stays with its
                ' list; Posit holds one location during each exchange.
                Posit = FrmMainFlow.ListLocal.Location
                FrmMainFlow.ListLocal.Location = FrmMainFlow.ListVisitante.Location
                FrmMainFlow.ListVisitante.Location = Posit
                Posit = FrmMainFlow.LabelLocal.Location
                FrmMainFlow.LabelLocal.Location = FrmMainFlow.LabelVisitante.Location
                FrmMainFlow.LabelVisitante.Location = Posit
            Else
                '   ya esta situado el equipo que trasmite a la izda
            End If

            Direccion(1) = 0
            Direccion(0) = 1
        Else

            If FrmMainFlow.ListLocal.Left < FrmMainFlow.ListVisitante.Left Then  'el equipo izqdo tiene la defesa a la derecha 
                Posit = FrmMainFlow.ListLocal.Location
                FrmMainFlow.ListLocal.Location = FrmMainFlow.ListVisitante.Location
                FrmMainFlow.ListVisitante.Location = Posit
                Posit = FrmMainFlow.LabelLocal.Location
                FrmMainFlow.LabelLocal.Location = FrmMainFlow.LabelVisitante.Location
                FrmMainFlow.LabelVisitante.Location = Posit
            Else
                '   ya esta situado el equipo que trasmite a la dcha
            End If


            Direccion(0) = 0
            Direccion(1) = 1
        End If

        DarPosesion(iEquipoPosesion)
    End Sub

    ''' <summary>
    ''' Unlike SituarEquipos, swaps the two sides unconditionally and flips Direccion and both
    ''' sEquipos directions. The new home direction is saved through GuardarDireccion so a later
    ''' RecuperarDireccion sees the new sides.
    ''' </summary>
    Sub RotarEquipos(ByVal iParte As Short)
        '   funcion que gira cuando cambia la parte
        Dim Posit As Point

        Posit = FrmMainFlow.ListLocal.Location
        FrmMainFlow.ListLocal.Location = FrmMainFlow.ListVisitante.Location
        FrmMainFlow.ListVisitante.Location = Posit
        Posit = FrmMainFlow.LabelLocal.Location
        FrmMainFlow.LabelLocal.Location = FrmMainFlow.LabelVisitante.Location
        FrmMainFlow.LabelVisitante.Location = Posit
        DarPosesion(iEquipoPosesion)

        ' Direccion(0) 1 becomes 0 with the visitor at 1, and the reverse, so after this step the
        ' two entries are opposite.
        If Direccion(0) = 1 Then
            Direccion(0) = 0
            Direccion(1) = 1
            sEquipos(0).Direccion = 0
            sEquipos(1).Direccion = 1
        Else
            Direccion(1) = 0
            Direccion(0) = 1
            sEquipos(1).Direccion = 0
            sEquipos(0).Direccion = 1
        End If

        GuardarDireccion(sEquipos(0).Direccion)
    End Sub

    ''' <summary>
    ''' Records a period start or end through the shared sJugada: ResetAccion runs first, then Hch,
    ''' C1 and C2 are filled and the play is saved. Sports 3 and 103 use Hch 9 and GrabarJugada, 4
    ''' and 104 use Hch 13 and BM_GrabarJugada, and the rest Hch 13 and GrabarJugada.
    ''' </summary>
    Sub PeliculaInicioFinPartes(ByVal iCodigoInicioFin As Short)

        ResetAccion()

        Select Case DeporteElegido
            Case 3, 103

                sJugada.Hch = 9
                sJugada.C1 = Parte
                sJugada.C2 = iCodigoInicioFin
                GrabarJugada()

            Case 4, 104

                sJugada.Hch = 13
                sJugada.C1 = Parte
                sJugada.C2 = iCodigoInicioFin
                ' Codes 4 and 5 store C1 as 0 instead of the current Parte, in this branch and the
                ' default one, but not for sports 3 and 103.
                If iCodigoInicioFin = 4 Or iCodigoInicioFin = 5 Then
                    sJugada.C1 = 0
                End If
                BM_GrabarJugada()

            Case Else

                sJugada.Hch = 13
                sJugada.C1 = Parte
                sJugada.C2 = iCodigoInicioFin
                If iCodigoInicioFin = 4 Or iCodigoInicioFin = 5 Then
                    sJugada.C1 = 0
                End If
                GrabarJugada()

        End Select

    End Sub

    ''' <summary>
    ''' Shows the state text and the current Parte on FrmMainFlow. States 4 and 5 show Parte - 2, so
    ''' with the values from CambiarEstadoPartido state 4 (Parte 3) shows 1 and state 5 (Parte 4)
    ''' shows 2.
    ''' </summary>
    Sub PonerLabelEstado(ByVal iCodEstado As Short)

        Select Case iCodEstado
            Case 0
                FrmMainFlow.LabelEstado.Text = Mensajes(400)   'INICIO_PEDE
            Case 7
                FrmMainFlow.LabelEstado.Text = Mensajes(311)   'ALINEACIONES INICIALES"
            Case 2
                FrmMainFlow.LabelEstado.Text = Mensajes(312)   'INICIO_DESC
            Case 8
                FrmMainFlow.LabelEstado.Text = Mensajes(313)   'PRÓRROGA"
            Case 9
                FrmMainFlow.LabelEstado.Text = Mensajes(313)   'PRÓRROGA"

            Case 1, 3, 4, 5

                Select Case DeporteElegido
                    Case 3, 103
                        FrmMainFlow.LabelEstado.Text = Trim(CStr(Parte)) & Mensajes(348)  'PARTE
                    Case 4, 104
                        If iCodEstado < 4 Then
                            FrmMainFlow.LabelEstado.Text = Trim(CStr(Parte)) & Mensajes(540)  'PERIODO
                        Else
                            FrmMainFlow.LabelEstado.Text = Trim(CStr(Parte - 2)) & Mensajes(541)  'PROROGA
                        End If
                    Case Else
                        If iCodEstado < 4 Then
                            FrmMainFlow.LabelEstado.Text = Trim(CStr(Parte)) & Mensajes(540)  'PERIODO
                        Else
                            FrmMainFlow.LabelEstado.Text = Trim(CStr(Parte - 2)) & Mensajes(541)  'PROROGA
                        End If
                End Select
            ' Any unlisted state, including 6, shows Parte - 4: state 10, which
            ' CambiarEstadoPartido maps to Parte 5, shows 1.
            Case Else     'se le suma 4 al código del estado partido 
                FrmMainFlow.LabelEstado.Text = Trim(CStr(Parte - 4)) & Mensajes(349)  'SERIE DE PENALES
        End Select

        ' TxtParte shows the raw Parte whichever label text was chosen above.
        FrmMainFlow.TxtParte.Text = Trim(CStr(Parte))

    End Sub

    ''' <summary>
    ''' Returns 1 for 0 and 0 for any other value, so 1 and also unexpected values such as 2 give 0.
    ''' </summary>
    Function InvertirDireccion(ByVal iDir As Short) As Short

        If iDir = 0 Then
            InvertirDireccion = 1
        Else
            InvertirDireccion = 0
        End If
    End Function

    ''' <summary>
    ''' Resets the shared sBMDef: the flag bD goes to False and all five fields C1 to C5 are set to
    ''' -1 rather than 0.
    ''' </summary>
    Sub BM_Reset_Definido()
        sBMDef.bD = False
        sBMDef.C1 = -1
        sBMDef.C2 = -1
        sBMDef.C3 = -1
        sBMDef.C4 = -1
        sBMDef.C5 = -1
    End Sub

End Module
