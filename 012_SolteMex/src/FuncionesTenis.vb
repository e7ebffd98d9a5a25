Module FuncionesTenis

    ''' <summary>
    ''' This returns 1 for the team in strEquipos(0), 2 for strEquipos(1), and -1 for any other id.
    ''' If both slots hold the same id, 1 wins.
    ''' </summary>
    Public Function GetCodLV(ByVal lNidEq As Integer) As Short
        If lNidEq = strEquipos(0).lCodEq Then
            GetCodLV = 1
        ElseIf lNidEq = strEquipos(1).lCodEq Then
            GetCodLV = 2
        Else
            GetCodLV = -1
        End If
    End Function

    ''' <summary>
    ''' Only type 0 resets anything; types 1 to 4 leave strEvento untouched. Numeric fields use -1
    ''' as "unset", except C5, which goes back to 0.
    ''' </summary>
    Sub LimpiarEvento(ByVal iTipoLimpieza As Short)
        Select Case iTipoLimpieza
            'Limpia todo
            Case 0
                'TipoAccion
                strEvento.iEv = -1
                'Servidor
                strEvento.NidEqSirve = -1
                strEvento.NidJugSirve = -1
                strEvento.NServicio = -1
                strEvento.TServicio = -1
                strEvento.ResServicio(0) = -1
                strEvento.ResServicio(1) = -1
                strEvento.CxServicio = -1
                strEvento.CyServicio = -1

                'Ganador
                strEvento.NidEqGana = -1
                strEvento.NidJugGana = -1
                strEvento.Zona = -1
                strEvento.TGolpe = -1
                strEvento.RTanto = -1
                strEvento.CxGOrigen = -1
                strEvento.CyGOrigen = -1
                strEvento.CxGResultado = -1
                strEvento.CyGResultado = -1
                'Perdedor
                strEvento.NidEqPierde = -1
                strEvento.NidJugPierde = -1
                strEvento.NbEqGana = ""
                strEvento.NbEqPierde = ""
                strEvento.NbEqSirve = ""
                strEvento.NbJugGana = ""
                strEvento.NbJugPierde = ""
                strEvento.NbJugSirve = ""

                strEvento.NidEqSube = -1
                strEvento.Comentario = ""
                strEvento.C5 = 0
            Case 1

            Case 2

            Case 3

            Case 4

        End Select
    End Sub


    ''' <summary>
    ''' Any value other than 1 maps to 1, so 2 gives 1, 1 gives 2, and -1 also gives 1.
    ''' </summary>
    Function EquipoContrario(ByVal iCodLV As Short) As Short
        If iCodLV = 1 Then
            EquipoContrario = 2
        Else
            EquipoContrario = 1
        End If
    End Function

    ''' <summary>
    ''' Estado is written to every row of iSet in both statistics tables. NumJuegos and SetEnJuego
    ''' are copied to all started DatosGenerales rows whatever iSet is. An empty Select leaves
    ''' UBound at -1, so the loops do nothing.
    ''' </summary>
    Sub GuardarEstadoSet(ByVal iEstado As Short, ByVal iSet As Short)
        Dim iCtr As Short
        Dim rows As DataRow()

        'Guardamos el estado de los set en el DS. Al hacer la actualización de la bd
        'se guarda también el estado
        'Puede ser 0 = Partido no empezado
        '1= Jugando
        '2=Cerrado

        With DsBaseDatos.Tables("Estadisticas")
            rows = .Select("ID =" & Trim(iSet))
            For iCtr = 0 To UBound(rows)
                rows(iCtr)("Estado") = iEstado
            Next
        End With

        With DsBaseDatos.Tables("EstadisticasEquipos")
            rows = .Select("ID =" & Trim(iSet))
            For iCtr = 0 To UBound(rows)
                rows(iCtr)("Estado") = iEstado
            Next
        End With

        With DsBaseDatos.Tables("DatosGenerales")
            rows = .Select("EstadoPartido > -1")
            For iCtr = 0 To UBound(rows)
                rows(iCtr)("NumJuegos") = NumJuegos
                rows(iCtr)("SetEnJuego") = CurrentSet
            Next
        End With

    End Sub
    ''' <summary>
    ''' TipoPartido falls back to 0 when no DatosGenerales row has a state.
    ''' </summary>
    Sub GetDatosBasicos()
        'Funcion llamada desde los listados. Carga unas variables con los datos necesarios paraq mpf
        Dim iCtr As Integer
        Dim iCtrLocal, iCtrVisitante As Short
        Dim QRows As DataRow()
        Dim wFilter As String
        Dim wSort As String


        '====Datos Generales
        With DsBaseDatos.Tables("DatosGenerales")
            wFilter = "EstadoPartido > -1"
            QRows = .Select(wFilter)
            If QRows.Count > 0 Then
                TipoPartido = QRows(0).Item("TipoPartido")
            Else 'es la alineacion, mostramos...    'Toca guardar datos
                TipoPartido = 0
            End If
        End With

        '====Datos de los equipos
        With DsBaseDatos.Tables("Equipos")
            wFilter = "CodLV > 0"
            wSort = "CodLV"
            QRows = .Select(wFilter, wSort)
            ' Teams are placed by row position after sorting by CodLV, so a lone team with CodLV 2
            ' would land in slot 0.
            For iCtr = 0 To UBound(QRows)
                strEquipos(iCtr).lCodEq = QRows(iCtr).Item("NidEquipo")
                strEquipos(iCtr).Nombre = Trim(QRows(iCtr).Item("Equipo"))
            Next
        End With


        '====Datos de la Alineación
        With DsBaseDatos.Tables("Alineacion")
            wFilter = "CodLV > 0"
            wSort = "CodLV, NIDJugador"
            QRows = .Select(wFilter, wSort)
            iCtrLocal = 0
            iCtrVisitante = 0
            For iCtr = 0 To UBound(QRows)
                ' Each team has its own player counter. Players fill slots 0, 1, and so on in
                ' ascending NIDJugador order, and any CodLV other than 1 uses the visitor counter.
                If QRows(iCtr).Item("CodlV") = 1 Then
                    strEquipos(QRows(iCtr).Item("CodlV") - 1).sJugadores(iCtrLocal).NidJug = QRows(iCtr).Item("NidJugador")
                    strEquipos(QRows(iCtr).Item("CodlV") - 1).sJugadores(iCtrLocal).Nombre = Trim(QRows(iCtr).Item("Nombre"))

                    iCtrLocal = iCtrLocal + 1
                Else
                    strEquipos(QRows(iCtr).Item("CodlV") - 1).sJugadores(iCtrVisitante).NidJug = QRows(iCtr).Item("NidJugador")
                    strEquipos(QRows(iCtr).Item("CodlV") - 1).sJugadores(iCtrVisitante).Nombre = Trim(QRows(iCtr).Item("Nombre"))
                    iCtrVisitante = iCtrVisitante + 1
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' An lCEq of 0 lists both teams sorted by CodLV; otherwise only that team, in serve order.
    ''' Items are appended, so the list must be cleared beforehand to avoid duplicates.
    ''' </summary>
    Sub ListarJugadores(ByVal LstControl As ListBox, ByVal lCEq As Integer)
        'lcEq = 0 -> Ambos equipos
        'lcEq <> 0 ->Nid del equipo
        Dim iCtr As Short
        Dim QRows As DataRow()
        Dim wFilter As String
        Dim wSort As String

        'Cargamos los jugadores.
        With DsBaseDatos.Tables("Alineacion")
            If lCEq = 0 Then
                wFilter = "NIDEquipo > 0"
                wSort = "CodLV"
            Else
                wFilter = "NIDEquipo =" & Trim(lCEq)
                wSort = "OrdenServicio"
            End If

            QRows = .Select(wFilter, wSort)
            For iCtr = 0 To UBound(QRows)
                LstControl.Items.Add(New ELista(Trim(QRows(iCtr).Item("Nombre")), QRows(iCtr).Item("NIDJugador"), ""))
            Next
        End With
    End Sub
    Sub CargarDatosIniciales()
        'Funcion llamada al entrar a la alineación. Carga en las variables globales
        'los datos del partido elegido
        Dim iCtr As Short
        Dim iCtrLocal, iCtrVisitante As Short
        Dim iFila As Short
        Dim QRows As DataRow()
        Dim wFilter As String
        Dim wSort As String
        Dim e As Exception

        '====Datos Generales
        With DsBaseDatos.Tables("DatosGenerales")
            wFilter = "idDeporte > -1"
            QRows = .Select(wFilter)
            If QRows.Count > 0 Then
                'Datos Globales del Partido
                EstadoPartido = QRows(0).Item("EstadoPartido")
                OrdenServicio = QRows(0).Item("Servicio")
                ' Two players means TipoPartido 1, which GetJugadorSirviendo rotates over two
                ' serve positions; any other count rotates over four.
                If QRows(0).Item("NumJugadores") = 2 Then
                    TipoPartido = 1
                Else
                    TipoPartido = 2
                End If

                NumJuegos = QRows(0).Item("NumJuegos")
                CurrentSet = QRows(0).Item("SetEnJuego")
                NumeroSets = QRows(0).Item("NumSets")

                ' strMarcador holds five sets, indexed 0 to 4. Clamping keeps CurrentSet - 1
                ' inside that range.
                If CurrentSet > 5 Then CurrentSet = 5
            End If
            ' This also runs when no DatosGenerales row was found. QRows(0) then throws, and the
            ' format falls back to 1, as it does when the column is absent.
            Try
                FormatoPartido = QRows(0).Item("FormatoPartido")
            Catch e
                FormatoPartido = FORMATO_PARTIDO_TRADICIONAL

            End Try
            ' Only format 2 sets the tiebreak target, to 5. Every other format keeps whatever
            ' NumTantosTiebreak already held.
            Select Case FormatoPartido
                Case 0
                Case FORMATO_PARTIDO_TRADICIONAL
                Case FORMATO_PARTIDO_FAST4
                    NumTantosTiebreak = 5
                Case 3


            End Select
        End With

        'Cargamos los datos generales de marcador
        For iCtr = 0 To 4
            strMarcador(iCtr).EstadoSet = 0
            strMarcador(iCtr).Local = 0
            strMarcador(iCtr).Visitante = 0
            strMarcador(iCtr).JuegoLocal = 0
            strMarcador(iCtr).JuegoVisitante = 0
            strMarcador(iCtr).TJugado = 0
            strMarcador(iCtr).TInicio = -1
            strMarcador(iCtr).NTanto = 0
        Next
        With DsBaseDatos.Tables("Marcador")
            wFilter = "Set > -1"
            wSort = "Set"
            QRows = .Select(wFilter, wSort)
            ' Rows are placed by their order after sorting by Set, not by their Set value. A gap
            ' in Set numbers shifts later sets into lower slots, and more than five rows overrun
            ' the five slots.
            iCtr = 0
            For iFila = 0 To UBound(QRows)
                strMarcador(iCtr).EstadoSet = QRows(iFila).Item("EstadoSet")
                strMarcador(iCtr).Local = QRows(iFila).Item("Local")
                strMarcador(iCtr).Visitante = QRows(iFila).Item("Visitante")
                strMarcador(iCtr).JuegoLocal = QRows(iFila).Item("JuegoLocal")
                strMarcador(iCtr).JuegoVisitante = QRows(iFila).Item("JuegoVisitante")
                strMarcador(iCtr).NTanto = QRows(iFila).Item("Tanto")
                ' Both fields take the stored duration. TJugado is then added to new elapsed time
                ' in ActualizarMarcadorEnBD, so a reloaded match keeps counting from where it
                ' stopped.
                strMarcador(iCtr).TJugado = QRows(iFila).Item("TDuracion")
                strMarcador(iCtr).TDuracion = QRows(iFila).Item("TDuracion")
                iCtr = iCtr + 1
            Next
        End With


        '====Datos de los equipos
        With DsBaseDatos.Tables("Equipos")
            wFilter = "CodLV > 0"
            wSort = "CodLV"
            QRows = .Select(wFilter, wSort)
            ' The slot is CodLV - 1: CodLV 1 fills strEquipos(0) and CodLV 2 fills strEquipos(1).
            ' Those are the two slots GetCodLV and the scoring code compare against.
            For iFila = 0 To UBound(QRows)
                strEquipos(QRows(iFila).Item("CodLV") - 1).lCodEq = QRows(iFila).Item("NidEquipo")
                strEquipos(QRows(iFila).Item("CodLV") - 1).Nombre = QRows(iFila).Item("Equipo")
            Next
        End With


        '====Datos de la Alineación
        With DsBaseDatos.Tables("Alineacion")
            wFilter = "CodLV > 0"
            wSort = "CodLV, NIDJugador DESC"
            QRows = .Select(wFilter, wSort)
            iCtr = 0
            iCtrVisitante = 0
            iCtrVisitante = 0


            ' In TipoPartido 1, iCtr stays 0, so each team's rows all write slot 0. Rows are
            ' sorted by NIDJugador descending, so the lowest id is written last and kept. In
            ' TipoPartido 2, each team fills slots 0, 1, and so on.
            For iFila = 0 To UBound(QRows)
                'clvLocal=1, clvVisit=2
                If TipoPartido = 2 Then
                    If (QRows(iFila).Item("CodLV") = 1) Then 'Equipo Local
                        iCtr = iCtrLocal
                        iCtrLocal = iCtrLocal + 1
                    Else
                        iCtr = iCtrVisitante
                        iCtrVisitante = iCtrVisitante + 1
                    End If
                End If

                strEquipos(QRows(iFila).Item("CodLV") - 1).sJugadores(iCtr).NidJug = QRows(iFila).Item("NIDJugador")
                strEquipos(QRows(iFila).Item("CodLV") - 1).sJugadores(iCtr).Nombre = Trim(QRows(iFila).Item("Nombre"))
            Next
        End With


    End Sub

    ''' <summary>
    ''' With Incrementar, the order advances cyclically. In TipoPartido 1 it goes 1 to 2 and 2 to 1;
    ''' otherwise it goes 1 to 2 to 3 to 4 and back to 1. An order of 0 becomes 1.
    ''' </summary>
    Function GetJugadorSirviendo(ByVal iOrdenServicio As Short, ByVal Incrementar As Boolean) As Short
        Dim iValorRetorno As Short

        Dim rows As DataRow()
        '=== Lo incrementamos siempre.
        If Incrementar Then
            If TipoPartido = 1 Then
                iValorRetorno = ((iOrdenServicio Mod 2) + 1)
            Else
                iValorRetorno = ((iOrdenServicio Mod 4) + 1)
            End If

        Else
            iValorRetorno = iOrdenServicio
        End If

        ' strServicio is always overwritten here. If no Alineacion row has this OrdenServicio, it
        ' is set to -1 and "", and later lookups that use iCodLV - 1 see slot -2.
        With DsBaseDatos.Tables("Alineacion")
            rows = .Select("OrdenServicio = " & Trim(iValorRetorno))
            If rows.Count > 0 Then
                strServicio.iCodLV = rows(0).Item("CodLV")
                strServicio.NidEq = rows(0).Item("NidEquipo")
                strServicio.NidJug = rows(0).Item("NIDJugador")
                strServicio.NbJug = Trim(rows(0).Item("Nombre"))
            Else
                strServicio.iCodLV = -1
                strServicio.NidEq = -1
                strServicio.NidJug = -1
                strServicio.NbJug = ""
            End If
        End With
        ' The caller must store the returned order. The function does not change OrdenServicio
        ' itself.
        GetJugadorSirviendo = iValorRetorno
    End Function
    Sub ActualizarMarcadorNormal(ByVal iValor As Short)
        'Actualiza el  marcador en caso de que el resultado sea un tanto (y no una falta como quiebro o tdp)
        'Actualiza todos los datos del DS, y, opcionalmente, la tabla de estadisticas y juegos.

        Dim lTiempo As Int32
        Dim iStrTabla, iStrSelect, iStrWhere As String
        Dim bBreakPoint As Boolean

        'Primero, comprobamos si es un juego de BREAKPOINT.
        'Lo comprobamos exprofeso. Las estadisticas se graban despues
        'para asegurarse de tener el nuemro de juego actualizado
        bBreakPoint = CheckIfPuntoBreak()


        If strEvento.NidEqGana = strEquipos(0).lCodEq Then
            'Miramos a ver si el tanto fue el juego
            If strMarcador(CurrentSet - 1).JuegoLocal >= 30 Then
                ' Points go 0, 15, 30, 40, 50, 60 and so on: +15 below 30 and +10 from 30 up. So
                ' 30 becomes 40, and 40 becomes 50 for advantage.
                strMarcador(CurrentSet - 1).JuegoLocal = strMarcador(CurrentSet - 1).JuegoLocal + (iValor * 10)
            Else
                strMarcador(CurrentSet - 1).JuegoLocal = strMarcador(CurrentSet - 1).JuegoLocal + (iValor * 15)
            End If


            '== Actualizamos el DS con el juego. 
            'iValor siempre debe ser 1 . Si no es asi, hay error.
            '  Se hace aqui porque es el valor correcto, sin modificar. para actualizar juegos 
            GrabarDatosJuego(bBreakPoint)

            ' A game is won at 50 or more with a lead of at least 20, which is two points. For
            ' example, 50-30 wins, 50-40 is advantage, 50-50 is back to deuce, and 70-50 wins.
            If strMarcador(CurrentSet - 1).JuegoLocal >= 50 And _
               strMarcador(CurrentSet - 1).JuegoLocal >= strMarcador(CurrentSet - 1).JuegoVisitante + 20 Then

                strMarcador(CurrentSet - 1).Local = strMarcador(CurrentSet - 1).Local + 1

                'Reiniciamos los juegos a 0.
                strMarcador(CurrentSet - 1).JuegoLocal = 0
                strMarcador(CurrentSet - 1).JuegoVisitante = 0


                'Nueva 14/04 : Actualizamos estadisticas
                If strEvento.NidEqGana <> strEvento.NidEqSirve Then
                    strEvento.C5 = 1
                    iValor = 1
                    iStrSelect = "BREAKOK, NumJuegos"
                    iValor = iValor + 2
                    iStrWhere = " NidJugador = " & Trim(strEvento.NidJugGana) & " AND ID = " & Trim(CurrentSet)
                    ActualizarTablaEstadisticas(iStrSelect, iStrWhere, 1)
                Else
                    strEvento.C5 = 0
                    iStrSelect = "NumJuegos"
                    iStrWhere = "NidJugador = " & Trim(strEvento.NidJugGana) & " AND ID = " & Trim(CurrentSet)
                    ActualizarTablaEstadisticas(iStrSelect, iStrWhere, 1)
                End If

                'Siempre el BREAKTOT
                iStrSelect = "BREAKTOT"
                iValor = iValor + 1

                ' BREAKTOT goes to the first player slot of the team opposite strServicio, for the
                ' current set. It adds the number of break points that team had in this game. For
                ' example, a receiver who had three break points adds 3, whether or not the game
                ' was broken.
                iStrWhere = "NidJugador = " & _
                        Trim(strEquipos(EquipoContrario(strServicio.iCodLV) - 1).sJugadores(0).NidJug) _
                        & " AND ID = " & Trim(CurrentSet)

                'Buscamos en la base de datos, los break a favor del equipo que saca
                '(por si hubiera estado editando el marcador
                If strServicio.NidEq = strEquipos(0).lCodEq Then
                    ActualizarTablaEstadisticas(iStrSelect, iStrWhere, CShort(strMarcador(CurrentSet - 1).TBreakVisitante))
                Else
                    ActualizarTablaEstadisticas(iStrSelect, iStrWhere, CShort(strMarcador(CurrentSet - 1).TBreakLocal))
                End If

                'Reiniciamos los tiebreak a 0
                strMarcador(CurrentSet - 1).TBreakLocal = 0
                strMarcador(CurrentSet - 1).TBreakVisitante = 0

                'Nueva. Si es primer set, no tiebreak y no tienen todos los juegos a 0,
                'los reiniciamos tb
                strMarcador(CurrentSet - 1).JuegoLocal = 0
                strMarcador(CurrentSet - 1).JuegoVisitante = 0
                strMarcador(CurrentSet - 1).NTanto = 0

                'Pasamos el servicio al otro jugador
                OrdenServicio = GetJugadorSirviendo(OrdenServicio, True)

                'Miramos a ver si es el SET
                If strMarcador(CurrentSet - 1).Local >= 6 And _
                    strMarcador(CurrentSet - 1).Local >= strMarcador(CurrentSet - 1).Visitante + 2 Then

                    strMarcador(CurrentSet - 1).EstadoSet = 2
                    ' This is written while CurrentSet still points at the set just closed, so
                    ' that set's Marcador row receives the final games and duration.
                    ActualizarMarcadorEnBD()

                    'iValor 2 bloquea el SET atomaticamente
                    GuardarEstadoSet(2, CurrentSet)

                    'Miramos a ver si estabamos jugando el quinto set
                    If CurrentSet < 5 Then

                        'Si no era el quinto set, metemos el nuevo set
                        CurrentSet = CurrentSet + 1

                        'Actualizamos el tiempo de inicio del siguiente set
                        lTiempo = My.Computer.Clock.TickCount \ 1000
                        iStrTabla = "SELECT TInicio FROM Marcador WHERE Set = " & Trim(CurrentSet)
                        iStrWhere = "Set = " & Trim(CurrentSet)
                        ActualizarTabla("Marcador", "TInicio", Trim(lTiempo), iStrWhere)
                        strMarcador(CurrentSet - 1).TInicio = lTiempo

                        'Guardamos como el estado del set(local, de forma interna)
                        strMarcador(CurrentSet - 1).EstadoSet = 1
                        GuardarEstadoSet(1, CurrentSet)
                        ' ID 0 holds the match totals in the statistics tables. It is marked as
                        ' playing together with the new set.
                        GuardarEstadoSet(1, 0)

                    End If
                End If


                'Comprobamos si se genera el XML
                If TipoEnvio = 2 Then
                    'Grabamos en la BD los datos del marcador, para añadirlos al XML
                    ActualizarMarcadorEnBD()
                    GenerarCarrusel()
                End If
            End If
        Else 'Gana el equipo Visitante
            'Miramos a ver si el tanto fue el juego
            If strMarcador(CurrentSet - 1).JuegoVisitante >= 30 Then
                strMarcador(CurrentSet - 1).JuegoVisitante = strMarcador(CurrentSet - 1).JuegoVisitante + (iValor * 10)
            Else
                strMarcador(CurrentSet - 1).JuegoVisitante = strMarcador(CurrentSet - 1).JuegoVisitante + (iValor * 15)
            End If
            '== Actualizamos el DS con el juego. 
            'iValor siempre debe ser 1 . Si no es asi, hay error.
            '  Se hace aqui porque es el valor correcto, sin modificar. para actualizar juegos 
            GrabarDatosJuego(bBreakPoint)

            ' Same rule as the local side: 50 or more with a lead of 20 or more. For example,
            ' visitor 50 against local 30 closes the game.
            If strMarcador(CurrentSet - 1).JuegoVisitante >= 50 And _
               strMarcador(CurrentSet - 1).JuegoVisitante >= strMarcador(CurrentSet - 1).JuegoLocal + 20 Then

                strMarcador(CurrentSet - 1).Visitante = strMarcador(CurrentSet - 1).Visitante + 1

                'Nueva 14/04 : Actualizamos estadisticas
                If strEvento.NidEqGana <> strEvento.NidEqSirve Then
                    strEvento.C5 = 1
                    iStrSelect = "BREAKOK, NumJuegos"
                    iStrWhere = "NidJugador = " & Trim(strEvento.NidJugGana) & " AND ID = " & Trim(CurrentSet)
                    ActualizarTablaEstadisticas(iStrSelect, iStrWhere, 1)
                Else
                    strEvento.C5 = 0
                    iStrSelect = "NumJuegos"
                    iStrWhere = "NidJugador = " & Trim(strEvento.NidJugGana) & " AND ID = " & Trim(CurrentSet)
                    ActualizarTablaEstadisticas(iStrSelect, iStrWhere, 1)
                End If

                'Siempre el BREAKTOT
                iStrSelect = "BREAKTOT"
                iStrWhere = "NidJugador = " & _
                        Trim(strEquipos(EquipoContrario(strServicio.iCodLV) - 1).sJugadores(0).NidJug) _
                        & " AND ID = " & Trim(CurrentSet)

                'Buscamos en la base de datos, los break a favor del equipo que saca
                '(por si hubiera estado editando el marcador
                If strServicio.NidEq = strEquipos(0).lCodEq Then
                    ActualizarTablaEstadisticas(iStrSelect, iStrWhere, CShort(strMarcador(CurrentSet - 1).TBreakVisitante))
                Else
                    ActualizarTablaEstadisticas(iStrSelect, iStrWhere, CShort(strMarcador(CurrentSet - 1).TBreakLocal))
                End If

                'Reiniciamos los tiebreak a 0
                strMarcador(CurrentSet - 1).TBreakLocal = 0
                strMarcador(CurrentSet - 1).TBreakVisitante = 0

                'Nueva. Si es primer set, no tiebreak y no tienen todos los juegos a 0,
                'los reiniciamos tb
                strMarcador(CurrentSet - 1).JuegoLocal = 0
                strMarcador(CurrentSet - 1).JuegoVisitante = 0
                strMarcador(CurrentSet - 1).NTanto = 0

                'Pasamos el servicio al otro jugador
                OrdenServicio = GetJugadorSirviendo(OrdenServicio, True)

                'Miramos a ver si es el SET
                If strMarcador(CurrentSet - 1).Visitante >= 6 And _
                    strMarcador(CurrentSet - 1).Visitante >= strMarcador(CurrentSet - 1).Local + 2 Then

                    strMarcador(CurrentSet - 1).EstadoSet = 2
                    ActualizarMarcadorEnBD()

                    'iValor 2 bloquea el SET atomaticamente
                    GuardarEstadoSet(2, CurrentSet)

                    'Miramos a ver si estabamos jugando el quinto set
                    If CurrentSet < 5 Then
                        'Si no era el quinto set, metemos el nuevo set
                        CurrentSet = CurrentSet + 1

                        'Actualizamos el tiempo de inicio del siguiente set
                        lTiempo = My.Computer.Clock.TickCount \ 1000
                        iStrWhere = "Set = " & Trim(CurrentSet)
                        ActualizarTabla("Marcador", "TInicio", Trim(lTiempo), iStrWhere)
                        strMarcador(CurrentSet - 1).TInicio = lTiempo


                        'Guardamos como el estado del set(local, de forma interna)
                        strMarcador(CurrentSet - 1).EstadoSet = 1
                        GuardarEstadoSet(1, CurrentSet)
                        GuardarEstadoSet(1, 0)
                    End If
                End If

                'Comprobamos si se genera el XML
                If TipoEnvio = 2 Then
                    'Grabamos en la BD los datos del marcador, para añadirlos al XML
                    ActualizarMarcadorEnBD()
                    GenerarCarrusel()
                End If
            End If


        End If
    End Sub

    Function CheckIfPuntoBreak() As Boolean
        'Actualiza el tiebreak
        'Actualiza el Juego
        'Actualiza  el punto de break en el caso de ser un punto de break
        '=================================================
        'Actualizamos los puntos de break
        If strEquipos(EquipoContrario(strServicio.iCodLV) - 1).lCodEq = strEquipos(0).lCodEq Then
            ' The receiving side has a break point when it has 40 or more and leads by at least
            ' 10. That covers 40-0, 40-15, 40-30 and advantage 50-40, but not 40-40. Each one adds
            ' 1 to TBreakLocal for this game.
            If strMarcador(CurrentSet - 1).JuegoLocal >= 40 And _
                strMarcador(CurrentSet - 1).JuegoLocal >= strMarcador(CurrentSet - 1).JuegoVisitante + 10 Then
                strMarcador(CurrentSet - 1).TBreakLocal = strMarcador(CurrentSet - 1).TBreakLocal + 1
                CheckIfPuntoBreak = True
            End If
        Else
            ' Mirror of the local check, counted in TBreakVisitante. The function returns False
            ' when neither branch sets it.
            If strMarcador(CurrentSet - 1).JuegoVisitante >= 40 And _
                strMarcador(CurrentSet - 1).JuegoVisitante >= strMarcador(CurrentSet - 1).JuegoLocal + 10 Then
                strMarcador(CurrentSet - 1).TBreakVisitante = strMarcador(CurrentSet - 1).TBreakVisitante + 1
                CheckIfPuntoBreak = True
            End If
        End If

    End Function
    Function CheckIfPuntoBreakFAST4() As Boolean
        'Actualiza el tiebreak
        'Actualiza el Juego
        'Actualiza  el punto de break en el caso de ser un punto de break
        '=================================================
        'Actualizamos los puntos de break
        If strEquipos(EquipoContrario(strServicio.iCodLV) - 1).lCodEq = strEquipos(0).lCodEq Then
            ' In the FAST4 count, points go up by one and a game ends at 4 with no advantage. So a
            ' receiver on exactly 3 has a break point, including at 3-3.
            If strMarcador(CurrentSet - 1).JuegoLocal = 3 Then
                strMarcador(CurrentSet - 1).TBreakLocal = strMarcador(CurrentSet - 1).TBreakLocal + 1
                CheckIfPuntoBreakFAST4 = True
            End If
        Else
            If strMarcador(CurrentSet - 1).JuegoVisitante = 3 Then
                strMarcador(CurrentSet - 1).TBreakVisitante = strMarcador(CurrentSet - 1).TBreakVisitante + 1
                CheckIfPuntoBreakFAST4 = True
            End If
        End If
    End Function

    Sub ActualizarMarcadorEnBD()
        'para actualizar el portico, meteremos el tiempo
        Dim lTiempo, lTDuracion As Int32


        Dim rows() As DataRow
        Dim wrow As DataRow
        With DsBaseDatos.Tables("Marcador")
            'Antes de modificar, miramos si el set existe
            rows = .Select("Set = " & Trim(CurrentSet))
            ' The first save for a set creates its Marcador row, starting the clock now with a
            ' duration of 0.
            If rows.Count = 0 Then
                'Si hemos entrado aqui es que es el primer punto qe marcamos en el set
                'X tanto , si venimos de la tabla inicial, no habia modificación en el local
                '    cuando con visitante gana un set
                wrow = .NewRow
                'inicializamos los campos
                InicializarRowDS(wrow)
                wrow.Item("Set") = CurrentSet
                wrow.Item("EstadoSet") = strMarcador(CurrentSet - 1).EstadoSet
                wrow.Item("Local") = strMarcador(CurrentSet - 1).Local
                wrow.Item("JuegoLocal") = strMarcador(CurrentSet - 1).JuegoLocal

                wrow.Item("Visitante") = strMarcador(CurrentSet - 1).Visitante
                wrow.Item("JuegoVisitante") = strMarcador(CurrentSet - 1).JuegoVisitante
                'Para hacer los cambios de dia
                '24 horas=86400 segundos
                lTiempo = My.Computer.Clock.TickCount \ 1000
                wrow.Item("TInicio") = lTiempo
                wrow.Item("TDuracion") = 0
                strMarcador(CurrentSet - 1).TDuracion = wrow.Item("TDuracion")

                .Rows.Add(wrow)
            Else
                rows(0).Item("EstadoSet") = strMarcador(CurrentSet - 1).EstadoSet
                rows(0).Item("Local") = strMarcador(CurrentSet - 1).Local
                rows(0).Item("JuegoLocal") = strMarcador(CurrentSet - 1).JuegoLocal
                rows(0).Item("Visitante") = strMarcador(CurrentSet - 1).Visitante
                rows(0).Item("JuegoVisitante") = strMarcador(CurrentSet - 1).JuegoVisitante

                '24 horas=86400 segundos
                lTiempo = My.Computer.Clock.TickCount \ 1000
                'pasamos el tick a segundos.
                lTDuracion = rows(0).Item("TInicio")
                ' A current tick below TInicio is treated as a wrap over one day. For example,
                ' TInicio 86000 and now 200 give 86400 + 200 - 86000 = 600 seconds, plus TJugado.
                If lTiempo < rows(0).Item("TInicio") Then
                    rows(0).Item("TDuracion") = 86400 + lTiempo - rows(0).Item("TInicio") + strMarcador(CurrentSet - 1).TJugado
                Else
                    ' Duration is the seconds since this set's TInicio plus TJugado. TJugado
                    ' carries the time already stored when the match was loaded.
                    rows(0).Item("TDuracion") = lTiempo - rows(0).Item("TInicio") + strMarcador(CurrentSet - 1).TJugado
                End If
                lTDuracion = rows(0).Item("TDuracion")

                strMarcador(CurrentSet - 1).TDuracion = rows(0).Item("TDuracion")
            End If
        End With

        With DsBaseDatos.Tables("DatosGenerales")
            'Tenemos que actualizar el SET en juego y los JUEGOS
            rows = .Select("idDeporte > 0")
            If rows.Count > 0 Then
                rows(0).Item("SetEnJuego") = CurrentSet
                rows(0).Item("NumJuegos") = NumJuegos
            End If
        End With

    End Sub

    ''' <summary>
    ''' Tiebreak points count one by one. GrabarDatosJuego runs before the point is added, so the
    ''' Juegos row holds the score before this point, unlike the normal-game path.
    ''' </summary>
    Sub ActualizarMarcadorTieBreak(ByVal iValor As Short)
        'No hay que compribar lo puntos de BP, porque no hay BP, ya
        'que es tie break
        Dim lTiempo As Int32
        Dim iStrWhere As String


        'Grabamos el juego...

        GrabarDatosJuego(False)

        If strEvento.NidEqGana = strEquipos(0).lCodEq Then
            strMarcador(CurrentSet - 1).JuegoLocal = strMarcador(CurrentSet - 1).JuegoLocal + 1

            ' The tiebreak ends at NumTantosTiebreak points or more with a two-point lead. With 5,
            ' 5-3 wins, 5-4 continues and 6-4 wins. Winning it adds one game and always closes the
            ' set.
            If strMarcador(CurrentSet - 1).JuegoLocal >= NumTantosTiebreak And _
                    strMarcador(CurrentSet - 1).JuegoLocal >= strMarcador(CurrentSet - 1).JuegoVisitante + 2 Then


                'El tie break se ha acabado
                strMarcador(CurrentSet - 1).Local = strMarcador(CurrentSet - 1).Local + 1
                'reiniciamos los tiebreak a 0
                strMarcador(CurrentSet - 1).JuegoLocal = 0
                strMarcador(CurrentSet - 1).JuegoVisitante = 0

                'Cambiamos el servicio
                strServicio.iCodLV = EquipoContrario(strServicio.iCodLV)
                strServicio.NidEq = strEquipos(strServicio.iCodLV - 1).lCodEq

                'En qeu estado queda el set?...
                '2 cerrado
                '1 inicio
                strMarcador(CurrentSet - 1).EstadoSet = 2

                'Iniciamos el set...
                GuardarEstadoSet(2, CurrentSet)

                'Grabamos en la BD los datos del marcador, para añadirlos al XML
                ActualizarMarcadorEnBD()

                'Miramos a ver si es el quinto set,

                If CurrentSet < 5 Then
                    'Para ver si estabamos jugando el quinto set
                    TipoJuego = 1
                    FrmPartido.LbTipoJuego.Text = Mensajes(92)
                    'Si no era el quinto set, metemos el nuevo set
                    CurrentSet = CurrentSet + 1

                    'Actualizamos el tiempo de inicio del siguiente set
                    lTiempo = My.Computer.Clock.TickCount \ 1000
                    iStrWhere = "Set = " & Trim(CurrentSet)
                    ActualizarTabla("Marcador", "TInicio", Trim(lTiempo), iStrWhere)
                    strMarcador(CurrentSet - 1).TInicio = lTiempo


                    'Guardamos como el estado del set(local, de forma interna)
                    strMarcador(CurrentSet - 1).EstadoSet = 1
                    GuardarEstadoSet(1, CurrentSet)
                    GuardarEstadoSet(1, 0)

                    'Pasamos el servicio al otro jugador
                    OrdenServicio = GetJugadorSirviendo(OrdenServicio, True)

                End If
            ElseIf strMarcador(CurrentSet - 1).NTanto Mod 2 = 1 Then
                OrdenServicioTieBreak = GetJugadorSirviendo(OrdenServicioTieBreak, True)
            End If
        Else
            strMarcador(CurrentSet - 1).JuegoVisitante = strMarcador(CurrentSet - 1).JuegoVisitante + 1

            If strMarcador(CurrentSet - 1).JuegoVisitante >= NumTantosTiebreak And _
                    strMarcador(CurrentSet - 1).JuegoVisitante >= strMarcador(CurrentSet - 1).JuegoLocal + 2 Then


                'El tie break se ha acabado
                strMarcador(CurrentSet - 1).Visitante = strMarcador(CurrentSet - 1).Visitante + 1
                strMarcador(CurrentSet - 1).JuegoVisitante = 0
                strMarcador(CurrentSet - 1).JuegoLocal = 0

                'Cambiamos el servicio
                strServicio.iCodLV = EquipoContrario(strServicio.iCodLV)
                strServicio.NidEq = strEquipos(strServicio.iCodLV - 1).lCodEq

                'En qeu estado queda el set?...
                '2 cerrado
                '1 inicio
                strMarcador(CurrentSet - 1).EstadoSet = 2

                'Grabamos en la BD los datos del marcador, para añadirlos al XML
                ActualizarMarcadorEnBD()

                'Iniciamos el set...
                GuardarEstadoSet(2, CurrentSet)

                'Miramos a ver si es el quinto set,

                If CurrentSet < 5 Then
                    'Para ver si estabamos jugando el quinto set
                    TipoJuego = 1
                    FrmPartido.LbTipoJuego.Text = Mensajes(92)
                    'Si no era el quinto set, metemos el nuevo set
                    CurrentSet = CurrentSet + 1

                    'Actualizamos el tiempo de inicio del siguiente set
                    lTiempo = My.Computer.Clock.TickCount \ 1000
                    iStrWhere = "Set = " & Trim(CurrentSet)
                    ActualizarTabla("Marcador", "TInicio", Trim(lTiempo), iStrWhere)
                    strMarcador(CurrentSet - 1).TInicio = lTiempo


                    'Guardamos como el estado del set(local, de forma interna)
                    strMarcador(CurrentSet - 1).EstadoSet = 1
                    GuardarEstadoSet(1, CurrentSet)
                    GuardarEstadoSet(1, 0)

                    'Pasamos el servicio al otro jugador
                    OrdenServicio = GetJugadorSirviendo(OrdenServicio, True)
                End If
            ElseIf strMarcador(CurrentSet - 1).NTanto Mod 2 = 1 Then
                OrdenServicioTieBreak = GetJugadorSirviendo(OrdenServicioTieBreak, True)
            End If

        End If

    End Sub

    Sub ActualizarMarcadorTieBreakFAST4(ByVal iValor As Short)
        'No hay que compribar lo puntos de BP, porque no hay BP, ya
        'que es tie break
        Dim lTiempo As Int32
        Dim iStrWhere As String


        'Grabamos el juego...

        GrabarDatosJuego(False)

        If strEvento.NidEqGana = strEquipos(0).lCodEq Then
            strMarcador(CurrentSet - 1).JuegoLocal = strMarcador(CurrentSet - 1).JuegoLocal + 1

            ' FAST4 tiebreak has no two-point margin. The first side to reach NumTantosTiebreak
            ' takes it, so with 5, 5-4 wins.
            If strMarcador(CurrentSet - 1).JuegoLocal >= NumTantosTiebreak Then

                'El tie break se ha acabado
                strMarcador(CurrentSet - 1).Local = strMarcador(CurrentSet - 1).Local + 1
                'reiniciamos los tiebreak a 0
                strMarcador(CurrentSet - 1).JuegoLocal = 0
                strMarcador(CurrentSet - 1).JuegoVisitante = 0

                'Cambiamos el servicio
                strServicio.iCodLV = EquipoContrario(strServicio.iCodLV)
                strServicio.NidEq = strEquipos(strServicio.iCodLV - 1).lCodEq

                'En qeu estado queda el set?...
                '2 cerrado
                '1 inicio
                strMarcador(CurrentSet - 1).EstadoSet = 2

                'Iniciamos el set...
                GuardarEstadoSet(2, CurrentSet)

                'Grabamos en la BD los datos del marcador, para añadirlos al XML
                ActualizarMarcadorEnBD()

                'Miramos a ver si es el quinto set,

                If CurrentSet < 5 Then
                    'Para ver si estabamos jugando el quinto set
                    TipoJuego = 1
                    FrmPartido.LbTipoJuego.Text = Mensajes(92)
                    'Si no era el quinto set, metemos el nuevo set
                    CurrentSet = CurrentSet + 1

                    'Actualizamos el tiempo de inicio del siguiente set
                    lTiempo = My.Computer.Clock.TickCount \ 1000
                    iStrWhere = "Set = " & Trim(CurrentSet)
                    ActualizarTabla("Marcador", "TInicio", Trim(lTiempo), iStrWhere)
                    strMarcador(CurrentSet - 1).TInicio = lTiempo


                    'Guardamos como el estado del set(local, de forma interna)
                    strMarcador(CurrentSet - 1).EstadoSet = 1
                    GuardarEstadoSet(1, CurrentSet)
                    GuardarEstadoSet(1, 0)

                    'Pasamos el servicio al otro jugador
                    OrdenServicio = GetJugadorSirviendo(OrdenServicio, True)

                End If
            ElseIf strMarcador(CurrentSet - 1).NTanto Mod 2 = 1 Then
                OrdenServicioTieBreak = GetJugadorSirviendo(OrdenServicioTieBreak, True)
            End If
        Else
            strMarcador(CurrentSet - 1).JuegoVisitante = strMarcador(CurrentSet - 1).JuegoVisitante + 1

            ' Same sudden-death rule as the local branch: reaching NumTantosTiebreak alone closes
            ' the tiebreak and the set.
            If strMarcador(CurrentSet - 1).JuegoVisitante >= NumTantosTiebreak Then


                'El tie break se ha acabado
                strMarcador(CurrentSet - 1).Visitante = strMarcador(CurrentSet - 1).Visitante + 1
                strMarcador(CurrentSet - 1).JuegoVisitante = 0
                strMarcador(CurrentSet - 1).JuegoLocal = 0

                'Cambiamos el servicio
                strServicio.iCodLV = EquipoContrario(strServicio.iCodLV)
                strServicio.NidEq = strEquipos(strServicio.iCodLV - 1).lCodEq

                'En qeu estado queda el set?...
                '2 cerrado
                '1 inicio
                strMarcador(CurrentSet - 1).EstadoSet = 2

                'Grabamos en la BD los datos del marcador, para añadirlos al XML
                ActualizarMarcadorEnBD()

                'Iniciamos el set...
                GuardarEstadoSet(2, CurrentSet)

                'Miramos a ver si es el quinto set,

                If CurrentSet < 5 Then
                    'Para ver si estabamos jugando el quinto set
                    TipoJuego = 1
                    FrmPartido.LbTipoJuego.Text = Mensajes(92)
                    'Si no era el quinto set, metemos el nuevo set
                    CurrentSet = CurrentSet + 1

                    'Actualizamos el tiempo de inicio del siguiente set
                    lTiempo = My.Computer.Clock.TickCount \ 1000
                    iStrWhere = "Set = " & Trim(CurrentSet)
                    ActualizarTabla("Marcador", "TInicio", Trim(lTiempo), iStrWhere)
                    strMarcador(CurrentSet - 1).TInicio = lTiempo


                    'Guardamos como el estado del set(local, de forma interna)
                    strMarcador(CurrentSet - 1).EstadoSet = 1
                    GuardarEstadoSet(1, CurrentSet)
                    GuardarEstadoSet(1, 0)

                    'Pasamos el servicio al otro jugador
                    OrdenServicio = GetJugadorSirviendo(OrdenServicio, True)
                End If
            ElseIf strMarcador(CurrentSet - 1).NTanto Mod 2 = 1 Then
                OrdenServicioTieBreak = GetJugadorSirviendo(OrdenServicioTieBreak, True)
            End If

        End If

    End Sub

    ''' <summary>
    ''' iValor is the step for every counter: +1 records a point and -1 removes it. Undoing
    ''' therefore reverses exactly what was added, as long as strEvento holds the same values as
    ''' when the point was recorded.
    ''' </summary>
    Sub ActualizarEstadistica(ByVal iValor As Short)
        'Vamos a dejar de usar todo lo de datos reales
        'vamos solo a los previsionales.

        'Codigo servicio sacado...
        'tipo golpeo
        Dim iStrSelect, iStrWhere As String

        '(1) Servicio y segundo Servicio
        iStrSelect = Mensajes(94 + strEvento.TServicio)

        ' SER1OK counts only first serves, while SER1TOT counts every serve. For example, 60 first
        ' serves out of 80 later gives SER1POR = 75.
        If strEvento.NServicio = 1 Then
            '(2) Ptos servicio
            iStrSelect = iStrSelect + ",SER1OK"
        End If
        'El contador de servicios se incrementa siempre
        '(3) tota servicios
        iStrSelect = iStrSelect + ",SER1TOT"

        '(4) Doble Falta. Resultado 9
        If strEvento.RTanto = 9 Then
            iStrSelect = iStrSelect + ", DOBLEF"
        End If
        '(5) ACES. Resultado 8
        If strEvento.RTanto = 8 Then
            iStrSelect = iStrSelect + ",ACES"
        End If

        iStrWhere = "NidJugador = " & Trim(strEvento.NidJugSirve) & " AND ID = " & Trim(CurrentSet)

        'Puede que haya que actualizar tambien estadisticas de puntos, 
        'en funcion d si los ha ganado el mismo equipo que saca o no
        ActualizarTablaEstadisticas(iStrSelect, iStrWhere, iValor)


        ' Zone statistics are kept only for zones 1 to 3. Any other Zona, including the -1 left by
        ' LimpiarEvento, is skipped.
        If strEvento.Zona > 0 And strEvento.Zona <= 3 Then
            '(6) Porcentaje tipo zona
            iStrSelect = Mensajes(101 + strEvento.Zona)
            iStrWhere = "NidJugador = " & Trim(strEvento.NidJugGana) & " AND ID = " & Trim(CurrentSet)
            ActualizarTablaEstadisticas(iStrSelect, iStrWhere, iValor)
        End If

        'Tipo golpeo
        iStrSelect = Mensajes(107 + strEvento.TGolpe)
        iStrWhere = "NidJugador = " & Trim(strEvento.NidJugGana) & " AND ID = " & Trim(CurrentSet)
        ActualizarTablaEstadisticas(iStrSelect, iStrWhere, iValor)

        'Resultado
        iStrSelect = Mensajes(121 + strEvento.RTanto)
        iStrWhere = "NidJugador = " & Trim(strEvento.NidJugGana) & " AND ID = " & Trim(CurrentSet)
        ActualizarTablaEstadisticas(iStrSelect, iStrWhere, iValor)

        'PUNTOS. Se local si gana el que saca y Visitante si
        '(7) primer servicio si sube a la red
        '(9) GANSER1TOT
        If strEvento.NidEqGana = strEvento.NidEqSirve Then
            If strEvento.NServicio = 1 Then
                iStrSelect = "GANSER1OK, GANSER1TOT"
            Else
                iStrSelect = "GANSER2OK, GANSER2TOT"
            End If

            iStrWhere = "NidJugador = " & Trim(strEvento.NidJugGana) & " AND ID = " & Trim(CurrentSet)
            ActualizarTablaEstadisticas(iStrSelect, iStrWhere, iValor)
        Else 'Si no, solo deberiamos sumar los puntos totales
            If strEvento.NServicio = 1 Then
                iStrSelect = "GANSER1TOT"
            Else
                iStrSelect = "GANSER2TOT"
            End If
            iStrWhere = "NidJugador = " & Trim(strEvento.NidJugPierde) & " AND ID = " & Trim(CurrentSet)
            ActualizarTablaEstadisticas(iStrSelect, iStrWhere, iValor)
        End If

        '(8) GOLPES GANADORES
        If strEvento.RTanto = 3 Or _
           strEvento.RTanto = 8 Or _
           strEvento.RTanto = 7 Or _
           strEvento.RTanto = 4 Then

            iStrSelect = "GOLPESG"
            iStrWhere = "NidJugador = " & Trim(strEvento.NidJugGana) & " AND ID = " & Trim(CurrentSet)
            ActualizarTablaEstadisticas(iStrSelect, iStrWhere, iValor)
        End If

        '(13) Error en el no forzado
        'NO hay que sumarle los que cometemos por resto
        'Redefinido:
        '1-No se suman los restos.
        '2 - No se suman las dobles faltas

        'Grabamos al que falla el puntazo
        If strEvento.RTanto = 1 Or _
           strEvento.RTanto = 2 Or _
           strEvento.RTanto = 9 Then
            'No contabiliza los resto contra nosotros que fallamos
            If strEvento.ResOri <> 5 Then
                iStrSelect = "ERRORNF"
                iStrWhere = "NidJugador = " & Trim(strEvento.NidJugPierde) & " AND ID = " & Trim(CurrentSet)
                ActualizarTablaEstadisticas(iStrSelect, iStrWhere, iValor)
            End If
        End If

        '(14)+(22) resto ganado ganado

        If strEvento.NidEqSirve <> strEvento.NidEqGana Then
            iStrSelect = "RESTOSGOK,  RESTOSGTOT"
            'Aqui sumamos. El resto lo hemos ganado
            iStrWhere = "NidJugador = " & Trim(strEvento.NidJugGana) & " AND ID = " & Trim(CurrentSet)
            ActualizarTablaEstadisticas(iStrSelect, iStrWhere, iValor)
        Else
            iStrSelect = "RESTOSGTOT"

            iStrWhere = "NidJugador = " & Trim(strEvento.NidJugPierde) & " AND ID = " & Trim(CurrentSet)
            ActualizarTablaEstadisticas(iStrSelect, iStrWhere, iValor)
        End If

        '(16) NSREDTOT en tanto Sube a la red  Red =,nedjuga,neqjuega
        'Porcentaje de veces que sube a la red y gana.

        'Condiciones para que realmente hay subido a la red
        If strEvento.NidEqSube > 0 Then

            'Si estuviera subido a la red pero no ha ganado el punto
            'incrementamos el indicador del total de veces que sube a la red
            If strEvento.NidEqSube <> strEvento.NidEqGana Then
                iStrSelect = "NSREDTOT"
                iStrWhere = "NidJugador = " & Trim(strEvento.NidJugPierde) & " AND ID = " & Trim(CurrentSet)
                ActualizarTablaEstadisticas(iStrSelect, iStrWhere, iValor)
            Else
                iStrSelect = "NSREDTOT, NSREDOK"
                iStrWhere = "NidJugador = " & Trim(strEvento.NidJugGana) & " AND ID = " & Trim(CurrentSet)
                ActualizarTablaEstadisticas(iStrSelect, iStrWhere, iValor)
            End If
        End If

        '(13) Puntos ganados
        iStrSelect = "PUNTOSG"
        iStrWhere = "NidJugador = " & Trim(strEvento.NidJugGana) & " AND ID = " & Trim(CurrentSet)
        ActualizarTablaEstadisticas(iStrSelect, iStrWhere, iValor)

    End Sub

    ''' <summary>
    ''' Each comma-separated column in szSel gets iVal added, on the first matching row only. No
    ''' matching row means nothing changes, and an unknown column name throws.
    ''' </summary>
    Sub ActualizarTablaEstadisticas(ByVal szSel As String, ByVal szWhere As String, ByVal iVal As Short)
        'Funcion general, para poder grabar varios campos de la tabla.
        Dim iCtr As Short
        Dim aSelect() As String
        Dim rows() As DataRow
        With DsBaseDatos.Tables("Estadisticas")
            aSelect = Split(szSel, ",")
            rows = .Select(szWhere)
            If rows.Count > 0 Then
                For iCtr = 0 To UBound(aSelect)
                    ' Names are trimmed, so "A, B" and "A,B" update the same columns.
                    rows(0).Item(Trim(aSelect(iCtr))) = rows(0).Item(Trim(aSelect(iCtr))) + iVal
                Next
            End If
        End With

    End Sub
    Sub GrabarJugada()

        Dim wRow As DataRow
        Dim rows() As DataRow

        Dim iID As Integer
        Dim iSetGuardado As Short


        'Si venimos de atendido y hemos puesto un nuevo marcador,
        'cambiamos el equ sirviendo a partir de ese momento
        If CurrentSet > 1 AndAlso strMarcador(CurrentSet - 1).Local = 0 AndAlso strMarcador(CurrentSet - 1).Visitante = 0 AndAlso strMarcador(CurrentSet - 1).JuegoLocal = 0 AndAlso strMarcador(CurrentSet - 1).JuegoVisitante = 0 Then
            iSetGuardado = CurrentSet - 2
        Else
            iSetGuardado = CurrentSet - 1

        End If

        'Saco el ID mayor de la tabla de peliculas
        With DsBaseDatos.Tables("Pelicula")
            'lo ordenamos por id descendiente
            rows = .Select("ID > 0", "ID DESC")

            ' The new ID is the highest existing ID plus 1, so an empty table starts at 1.
            ' RecuperarJugadas relies on a serve and its point having consecutive IDs.
            If rows.Count > 0 Then
                iID = rows(0).Item("ID")
            Else
                iID = 0
            End If
            iID = iID + 1

            wRow = .NewRow

            InicializarRowDS(wRow)
            wRow.Item("ID") = iID

            wRow.Item("Borrado") = 0
            wRow.Item("NJ") = NumJuegos
            wRow.Item("TJ") = 0


            If CurrentSet = 0 Then 'set 0 es ponderado
                wRow.Item("GL") = 0
                wRow.Item("GV") = 0
                wRow.Item("PL") = 0
                wRow.Item("PV") = 0
                wRow.Item("SET") = 0
            Else
                wRow.Item("GL") = strMarcador(iSetGuardado).Local
                wRow.Item("GV") = strMarcador(iSetGuardado).Visitante
                wRow.Item("PL") = strMarcador(iSetGuardado).JuegoLocal
                wRow.Item("PV") = strMarcador(iSetGuardado).JuegoVisitante
                'Se le suma uno, porque en la variable se guarda de 0 a 4
                wRow.Item("SET") = iSetGuardado + 1
            End If

            wRow.Item("C1") = strEvento.NServicio
            wRow.Item("C2") = strEvento.TServicio
            ' NServicio must be 1 or 2 here. The -1 left by LimpiarEvento would index
            ' ResServicio(-2).
            wRow.Item("C3") = strEvento.ResServicio(strEvento.NServicio - 1)

            wRow.Item("C4") = -1


            ' RTanto 6, 8 and 9 are written as a single CodAcc 2 row. For 6 and 8, Eq1 is the
            ' server; for 9, Eq1 is the winner. RecuperarJugadas picks the server from the same
            ' columns.
            Select Case strEvento.RTanto
                Case 6, 8
                    wRow.Item("NidEq1") = strEvento.NidEqSirve
                    wRow.Item("NbEq1") = strEvento.NbEqSirve

                    wRow.Item("NidJug1") = strEvento.NidJugSirve
                    wRow.Item("NbJug1") = strEvento.NbJugSirve

                    ' This origin is a fixed pair of values rather than strEvento's coordinates.
                    wRow.Item("CxGOrigen") = X_SERVICIO
                    wRow.Item("CyGOrigen") = Y_SERVICIO

                    wRow.Item("CxGResultado") = strEvento.CxGResultado
                    wRow.Item("CyGResultado") = strEvento.CyGResultado

                    wRow.Item("CodAcc") = EVENTO_TANTO_SAQUE

                    ' C3 is overwritten with RTanto. RecuperarJugadas reads this C3 back as the
                    ' serve result for CodAcc 2 rows.
                    wRow.Item("C3") = strEvento.RTanto

                    wRow.Item("NidEq2") = strEvento.NidEqPierde
                    wRow.Item("NbEq2") = strEvento.NbEqPierde

                    wRow.Item("NidJug2") = strEvento.NidJugPierde
                    wRow.Item("NbJug2") = strEvento.NbJugPierde

                    wRow.Item("Comentario") = ""


                    wRow.Item("NidEqSube") = -1
                    wRow.Item("C5") = 0
                    .Rows.Add(wRow)
                Case 9

                    wRow.Item("NidEq1") = strEvento.NidEqGana
                    wRow.Item("NbEq1") = strEvento.NbEqGana

                    wRow.Item("NidJug1") = strEvento.NidJugGana
                    wRow.Item("NbJug1") = strEvento.NbJugGana

                    wRow.Item("CxGOrigen") = -1
                    wRow.Item("CyGOrigen") = -1

                    wRow.Item("CxGResultado") = -1
                    wRow.Item("CyGResultado") = -1

                    wRow.Item("CodAcc") = EVENTO_TANTO_SAQUE

                    wRow.Item("C3") = strEvento.RTanto

                    wRow.Item("C5") = strEvento.C5

                    wRow.Item("NidEq2") = strEvento.NidEqPierde
                    wRow.Item("NbEq2") = strEvento.NbEqPierde

                    wRow.Item("NidJug2") = strEvento.NidJugPierde
                    wRow.Item("NbJug2") = strEvento.NbJugPierde
                    wRow.Item("NidEqSube") = -1

                    wRow.Item("Comentario") = ""

                    .Rows.Add(wRow)
                ' In point rows (CodAcc 1), C1 and C2 hold TGolpe and Zona instead of the serve
                ' data. RecuperarJugadas reads them that way.
                Case Else
                    wRow.Item("CodAcc") = EVENTO_TANTO
                    wRow.Item("Borrado") = 0
                    wRow.Item("NJ") = NumJuegos
                    wRow.Item("TJ") = 0
                    If CurrentSet = 0 Then 'set 0 es ponderado
                        wRow.Item("GL") = 0
                        wRow.Item("GV") = 0
                        wRow.Item("PL") = 0
                        wRow.Item("PV") = 0
                        wRow.Item("SET") = 0
                    Else
                        wRow.Item("GL") = strMarcador(iSetGuardado).Local
                        wRow.Item("GV") = strMarcador(iSetGuardado).Visitante
                        wRow.Item("PL") = strMarcador(iSetGuardado).JuegoLocal
                        wRow.Item("PV") = strMarcador(iSetGuardado).JuegoVisitante
                        'Se le suma uno, porque en la variable se guarda de 0 a 4
                        wRow.Item("SET") = iSetGuardado + 1
                    End If

                    'Nuevas modificaciones 22/8. Finalm llamamos C1 a Tdgolpeo,
                    'Porque vamos a quitar las zonas de gloogle, y el C3
                    '17/2/12 al dar resto, la bola sube a la red, y saca de un lado diferente, lo que aumenta el número de golpeos en revés
                    '   que no se producen, por tanto, nos lo llevamos para el front
                    wRow.Item("C1") = strEvento.TGolpe
                    'Fin nuevas modificaciones

                    wRow.Item("C2") = strEvento.Zona
                    wRow.Item("C3") = strEvento.RTanto
                    wRow.Item("C5") = strEvento.C5

                    ' C4 stays -1 when nobody came to the net, is 1 when the side at the net won,
                    ' and 2 when it lost.
                    If strEvento.NidEqSube = strEvento.NidEqGana Then
                        wRow.Item("C4") = 1
                    End If
                    If strEvento.NidEqSube = strEvento.NidEqPierde Then
                        wRow.Item("C4") = 2
                    End If
                    wRow.Item("NidEq1") = strEvento.NidEqGana
                    wRow.Item("NbEq1") = strEvento.NbEqGana

                    wRow.Item("NidJug1") = strEvento.NidJugGana
                    wRow.Item("NbJug1") = strEvento.NbJugGana

                    wRow.Item("CxGOrigen") = strEvento.CxGOrigen
                    wRow.Item("CyGOrigen") = strEvento.CyGOrigen

                    wRow.Item("CxGResultado") = strEvento.CxGResultado
                    wRow.Item("CyGResultado") = strEvento.CyGResultado

                    wRow.Item("NidEq2") = strEvento.NidEqPierde
                    wRow.Item("NbEq2") = strEvento.NbEqPierde

                    wRow.Item("NidJug2") = strEvento.NidJugPierde
                    wRow.Item("NbJug2") = strEvento.NbJugPierde

                    wRow.Item("NidEqSube") = strEvento.NidEqSube

                    wRow.Item("Comentario") = ""

                    .Rows.Add(wRow)
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Only closed sets (EstadoSet above 1) count, and drawn sets count for neither side. A side
    ''' wins with three or more sets, or with a lead of two or more. For example, 2-0 returns 1, 2-1
    ''' returns 0 and 3-2 returns 1. The result is 0 for no winner, 1 for local and 2 for visitor.
    ''' </summary>
    Function CalcularGanador() As Integer
        'Esta funcion la usamos para saber cual es el equipo que ha ganado
        'el partido, para poner el flag en NjUG2 en la tabla de
        'NidJug1 GANA

        Dim iCtr As Integer
        Dim iLocales, iVisit As Integer
        Dim iRetorno As Integer

        iRetorno = 0
        iLocales = 0
        iVisit = 0
        For iCtr = 1 To 5
            If strMarcador(iCtr - 1).EstadoSet > 1 Then
                If strMarcador(iCtr - 1).Local > strMarcador(iCtr - 1).Visitante Then
                    iLocales = iLocales + 1
                End If
                If strMarcador(iCtr - 1).Visitante > strMarcador(iCtr - 1).Local Then
                    iVisit = iVisit + 1
                End If
            End If
        Next

        'Si es a 3 sets..
        If iLocales > iVisit And iLocales > 2 Or iLocales > iVisit And (iLocales - iVisit) >= 2 Then
            iRetorno = 1
        End If
        If iVisit > iLocales And iVisit > 2 Or iVisit > iLocales And (iVisit - iLocales) >= 2 Then
            iRetorno = 2
        End If
        CalcularGanador = iRetorno

    End Function


    ''' <summary>
    ''' Only the x coordinate decides the zone: above 2910 gives 3, below 952 gives 1, and 952 to
    ''' 2910 inclusive gives 2.
    ''' </summary>
    Function VerZonaGolpeo(ByVal iCx As Integer, ByVal iCy As Integer) As Integer
        'En cada pista tenemamos tres zonas de golpeo-
        'Zona 1.  Revés (que es hacia el fondo de la pista)
        'Zona 2 Central
        'Zona 3. Drive ( saliendo de la pista)

        'los valores son
        '952 123
        '2237 570
        '2910 815
        'En el servicio 2.billca:    2955;1181;1000;10;10;0;1;5;0;0;2;1;;;;;;;;2;-1;;;;;5;;;;
        'El servicio 1 vienen a 0?????    1650;1890;1000;1;1;0;0;0;0;0;2;1;;;;;;0;0;8;;;;;6;;;;
        '724; 1320 Puede verse la zona d servicio en los ficheros
        'Tenis-Servicio1 y tenis-servicio2

        If iCx > 2910 Then
            VerZonaGolpeo = 3
        Else
            If iCx < 952 Then
                VerZonaGolpeo = 1
            Else
                VerZonaGolpeo = 2
            End If
        End If

    End Function
    Sub GrabarOtroTiposJugada(ByVal idPelicula As Integer)
        'Metemos el tipo de la jugada como tipo 4 (comentario)
        Dim iID, iSetGuardado As Integer
        Dim wRow As DataRow
        Dim rows() As DataRow

        ' iSetGuardado is computed only once the match has a state. For state 0 it stays 0, and
        ' SET is forced to 0 further down anyway.
        If EstadoPartido <> 0 Then 'Eestado<> 0



            'Si venimos de atendido y hemos puesto un nuevo marcador,
            'cambiamos el equ sirviendo a partir de ese momento
            If CurrentSet > 1 And strMarcador(CurrentSet - 1).Local = 0 And strMarcador(CurrentSet - 1).Visitante = 0 And strMarcador(CurrentSet - 1).JuegoLocal = 0 And strMarcador(CurrentSet - 1).JuegoVisitante = 0 Then
                iSetGuardado = CurrentSet - 2
            Else
                iSetGuardado = CurrentSet - 1

            End If
        End If


        With DsBaseDatos.Tables("Pelicula")
            'Llegados aqui, hay que verificar:
            '-Si se ha entrado en ventana de comentarios, esta variable no es cero
            '!!!!!Si es asi, Miramos a ver si ese ID existe. Si es asi, actualizamos el comentario
            '- si no existe, realizamos lo mismo que podemos hacer si no hay comentario

            If idPelicula <> 0 Then
                'Hay que actualizar el comentario. Esto ocurrira cuando escribimos y jugada. 
                'Antes de seguir escribiendo o cerrar ventana, hacemos clic en algun control. Al haber perdido 
                'el foco, se grabara el comentario
                rows = .Select("ID = " & Trim(idPelicula))
                If rows.Count > 0 Then
                    rows(0).Item("Comentario") = Trim(strEvento.Comentario)
                End If

            Else
                'Saco el ID mayor de la tabla de peliculas
                'lo ordenamos por id descendiente
                rows = .Select("ID > 0", "ID DESC")

                If rows.Count > 0 Then
                    iID = rows(0).Item("ID")
                Else
                    iID = 0
                End If
                'meto el maximo siguiente
                iID = iID + 1

                wRow = .NewRow
                InicializarRowDS(wRow)
                wRow.Item("ID") = iID
                wRow.Item("CodAcc") = strEvento.iEv
                wRow.Item("Borrado") = 0
                wRow.Item("NJ") = NumJuegos
                wRow.Item("TJ") = 0
                'La acción 4, puede ocurrir en cualquier instante durante el partido
                'Pero no se puede añdir en el momento 0
                If CurrentSet = 0 Then 'set 0 es ponderado
                    wRow.Item("GL") = 0
                    wRow.Item("GV") = 0
                    wRow.Item("PL") = 0
                    wRow.Item("PV") = 0
                    wRow.Item("SET") = 0
                ElseIf CurrentSet > 1 And strMarcador(CurrentSet - 1).Local = 0 And strMarcador(CurrentSet - 1).Visitante = 0 And strMarcador(CurrentSet - 1).JuegoLocal = 0 And strMarcador(CurrentSet - 1).JuegoVisitante = 0 Then
                    'Si est en el set 2 y el marcador es 0-0,0-0,   obtenemos del set anterior

                    wRow.Item("GL") = strMarcador(CurrentSet - 2).Local
                    wRow.Item("GV") = strMarcador(CurrentSet - 2).Visitante
                    wRow.Item("PL") = strMarcador(CurrentSet - 2).JuegoLocal
                    wRow.Item("PV") = strMarcador(CurrentSet - 2).JuegoVisitante
                    'Se le suma uno, porque en la variable se guarda de 0 a 4
                    wRow.Item("SET") = iSetGuardado + 1

                Else
                    wRow.Item("GL") = strMarcador(CurrentSet - 1).Local
                    wRow.Item("GV") = strMarcador(CurrentSet - 1).Visitante
                    wRow.Item("PL") = strMarcador(CurrentSet - 1).JuegoLocal
                    wRow.Item("PV") = strMarcador(CurrentSet - 1).JuegoVisitante
                    'Se le suma uno, porque en la variable se guarda de 0 a 4
                    wRow.Item("SET") = iSetGuardado + 1
                End If
                ' States 7 and 0 have no score to attach, so SET is stored as 0 whatever was
                ' computed above.
                If EstadoPartido = 7 Or EstadoPartido = 0 Then
                    'Si es susp elect o partido sin comenzar no tiene datos de marcador
                    wRow.Item("SET") = 0
                End If

                wRow.Item("NidEq1") = strEvento.NidEqGana
                wRow.Item("NbEq1") = strEvento.NbEqGana

                wRow.Item("NidJug1") = strEvento.NidJugGana
                wRow.Item("NbJug1") = strEvento.NbJugGana

                wRow.Item("CxGOrigen") = -1
                wRow.Item("CyGOrigen") = -1

                wRow.Item("CxGResultado") = -1
                wRow.Item("CyGResultado") = -1

                wRow.Item("NidEq2") = strEvento.NidEqPierde
                wRow.Item("NbEq2") = strEvento.NbEqPierde

                wRow.Item("NidJug2") = strEvento.NidJugPierde
                wRow.Item("NbJug2") = strEvento.NbJugPierde
                wRow.Item("NidEqSube") = -1

                wRow.Item("C1") = strEvento.TGolpe
                wRow.Item("C2") = strEvento.Zona
                wRow.Item("C3") = strEvento.RTanto
                ' In rows written here, C4 holds IdiomaDoc rather than the net flag used by point
                ' rows.
                wRow.Item("C4") = IdiomaDoc
                wRow.Item("C5") = 0
                wRow.Item("Comentario") = Trim(strEvento.Comentario)
                .Rows.Add(wRow)


            End If
        End With

    End Sub
    ''' <summary>
    ''' Rows with ID 0 are the per-player totals. Columns 5 onward are zeroed, then refilled from
    ''' every set row of the same player whose Estado is not 0, so sets not yet started are left
    ''' out.
    ''' </summary>
    Sub ActualizarTotales()
        Dim I, j, k, L As Integer
        Dim rows() As DataRow
        Dim rowsGen() As DataRow
        Dim owdt As DataTable

        'Percentaje 1
        With DsBaseDatos.Tables("Estadisticas")

            'Vamos a poner los totales a 0.
            rows = .Select("ID=0")
            For I = 0 To UBound(rows)
                For j = 5 To rows(I).Table.Columns.Count - 1
                    rows(I).Item(j) = 0 'PorCompletado
                Next
            Next

            'Totalizamos los datos de los ID unitarios
            rowsGen = .Select("ID=0")

            'Sumamos todos los de las los ID=0
            For I = 0 To UBound(rowsGen)
                rows = .Select("ID <> 0 AND Estado <> 0 AND NidJugador = " & Trim(rowsGen(I).Item("NidJugador")))
                For j = 0 To UBound(rows)
                    For k = 5 To rowsGen(I).Table.Columns.Count - 1
                        rowsGen(I).Item(k) = rowsGen(I).Item(k) + rows(j).Item(k)
                    Next
                Next
            Next

            'Calculamos los porcentajes de los ID=0
            rows = .Select("CodLV > 0")
            ' Percentages use integer division: 2 of 3 gives 66. A zero total gives 0 instead of
            ' dividing.
            For I = 0 To UBound(rows)
                If rows(I).Item("SER1TOT") > 0 Then
                    rows(I).Item("SER1POR") = (rows(I).Item("SER1OK") * 100) \ rows(I).Item("SER1TOT")
                Else
                    rows(I).Item("SER1POR") = 0
                End If

                If rows(I).Item("GANSER1TOT") > 0 Then 'NidJug=A VER EN QUE INDICE ESTA
                    rows(I).Item("GANSER1POR") = (rows(I).Item("GANSER1OK") * 100) \ rows(I).Item("GANSER1TOT")
                Else
                    rows(I).Item("GANSER1POR") = 0
                End If

                If rows(I).Item("GANSER2TOT") > 0 Then 'NidJug=A VER EN QUE INDICE ESTA
                    rows(I).Item("GANSER2POR") = (rows(I).Item("GANSER2OK") * 100) \ rows(I).Item("GANSER2TOT")
                Else
                    rows(I).Item("GANSER2POR") = 0
                End If

                If rows(I).Item("RESTOSGTOT") > 0 Then 'NidJug=A VER EN QUE INDICE ESTA
                    rows(I).Item("RESTOSGPOR") = (rows(I).Item("RESTOSGOK") * 100) \ rows(I).Item("RESTOSGTOT")
                Else
                    rows(I).Item("RESTOSGPOR") = 0
                End If

                If rows(I).Item("BREAKTOT") > 0 Then 'NidJug=A VER EN QUE INDICE ESTA
                    rows(I).Item("BREAKPOR") = (rows(I).Item("BREAKOK") * 100) \ rows(I).Item("BREAKTOT")
                Else
                    rows(I).Item("BREAKPOR") = 0
                End If

                If rows(I).Item("NSREDTOT") > 0 Then 'NidJug=A VER EN QUE INDICE ESTA
                    rows(I).Item("NSREDPOR") = (rows(I).Item("NSREDOK") * 100) \ rows(I).Item("NSREDTOT")
                Else
                    rows(I).Item("NSREDPOR") = 0
                End If

            Next
        End With

        '== Estadisticas equipos.=======
        With DsBaseDatos.Tables("EstadisticasEquipos")
            'Primero hemos de borrar los datos del total y
            rows = .Select("CodLV > 0")
            ' Team rows are zeroed before summing, so repeated calls do not accumulate.
            For I = 0 To UBound(rows)
                For j = 5 To rows(I).Table.Columns.Count - 1
                    rows(I).Item(j) = 0 'PorCompletado
                Next
            Next


            'Volvemos a sumar los datos del total y
            'Totalizamos los datos de los ID unitarios
            'Sumamos todos los de las los ID=0
            owdt = DsBaseDatos.Tables("Estadisticas")

            ' IDs 0 to 5 cover the totals row and the five sets. Team row ID 0 is built from the
            ' players' ID 0 totals computed above.
            For L = 0 To 5
                rows = .Select("ID=" & Trim(L))
                For I = 0 To UBound(rows)
                    rowsGen = owdt.Select("NidEquipo = " & Trim(rows(I).Item("NidEquipo")) & " AND ID =" & _
                                            Trim(rows(I).Item("ID")))

                    For j = 0 To UBound(rowsGen)
                        ' Columns are matched by position, not name: column k of a player row in
                        ' Estadisticas is added into column k of the team row. Both tables must
                        ' keep the same column order from index 5 onward, or totals land in the
                        ' wrong fields.
                        For k = 5 To rows(I).Table.Columns.Count - 1
                            rows(I).Item(k) = rows(I).Item(k) + rowsGen(j).Item(k)
                        Next
                    Next
                Next
            Next


            'Calculamos los porcentajes de los ID=0
            rows = .Select("CodLV > 0")
            For I = 0 To UBound(rows)
                If rows(I).Item("SER1TOT") > 0 Then
                    rows(I).Item("SER1POR") = (rows(I).Item("SER1OK") * 100) \ rows(I).Item("SER1TOT")
                Else
                    rows(I).Item("SER1POR") = 0
                End If

                If rows(I).Item("GANSER1TOT") > 0 Then 'NidJug=A VER EN QUE INDICE ESTA
                    rows(I).Item("GANSER1POR") = (rows(I).Item("GANSER1OK") * 100) \ rows(I).Item("GANSER1TOT")
                Else
                    rows(I).Item("GANSER1POR") = 0
                End If

                If rows(I).Item("GANSER2TOT") > 0 Then 'NidJug=A VER EN QUE INDICE ESTA
                    rows(I).Item("GANSER2POR") = (rows(I).Item("GANSER2OK") * 100) \ rows(I).Item("GANSER2TOT")
                Else
                    rows(I).Item("GANSER2POR") = 0
                End If

                If rows(I).Item("RESTOSGTOT") > 0 Then 'NidJug=A VER EN QUE INDICE ESTA
                    rows(I).Item("RESTOSGPOR") = (rows(I).Item("RESTOSGOK") * 100) \ rows(I).Item("RESTOSGTOT")
                Else
                    rows(I).Item("RESTOSGPOR") = 0
                End If

                If rows(I).Item("BREAKTOT") > 0 Then 'NidJug=A VER EN QUE INDICE ESTA
                    rows(I).Item("BREAKPOR") = (rows(I).Item("BREAKOK") * 100) \ rows(I).Item("BREAKTOT")
                Else
                    rows(I).Item("BREAKPOR") = 0
                End If

                If rows(I).Item("NSREDTOT") > 0 Then 'NidJug=A VER EN QUE INDICE ESTA
                    rows(I).Item("NSREDPOR") = (rows(I).Item("NSREDOK") * 100) \ rows(I).Item("NSREDTOT")
                Else
                    rows(I).Item("NSREDPOR") = 0
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' The value is written to every Equipos row with this id.
    ''' </summary>
    Sub ActualizarPtos(ByVal lNidEq As Integer, ByVal sCol As String, ByVal iValue As Short)
        Dim rows() As DataRow

        Dim wFilter As String
        Dim x As Short
        With DsBaseDatos.Tables("Equipos")

            'Busco donde guardo los Ptos...en el local o en el visit
            wFilter = "NIDEquipo = " & Trim(lNidEq)
            rows = .Select(wFilter)
            For x = 0 To UBound(rows)
                rows(x).Item(sCol) = iValue
            Next
        End With


    End Sub
    ''' <summary>
    ''' This reads the first matching team row, and returns -1 when the team id is not in Equipos.
    ''' </summary>
    Function GetPtos(ByVal lNidEq As Integer, ByVal sCol As String) As Short
        Dim rows() As DataRow
        Dim wFilter As String
        With DsBaseDatos.Tables("Equipos")

            'Busco donde guardo los Ptos...en el local o en el visit
            wFilter = "NIDEquipo = " & Trim(lNidEq)
            rows = .Select(wFilter)
            If rows.Count > 0 Then
                GetPtos = rows(0).Item(sCol)
            Else
                GetPtos = CShort(-1)
            End If
        End With

    End Function
    Sub RecuperarJugadas(ByVal wRow As DataRow)
        Dim rows() As DataRow


        'Ambos recuperas una jugada encima, pero el de gana normalmente, recupera la jugada anterior
        'Esta funcion es la misma que en FrmLanzaPeli_Click
        With DsBaseDatos.Tables("Pelicula")
            ' Undoing a CodAcc 1 point needs the row with ID - 1 to be its serve (CodAcc 3).
            ' Otherwise the message is shown and nothing is subtracted or flagged.
            Select Case wRow.Item("CodAcc")
                Case EVENTO_TANTO 'Codigo de acc (punto ganador ya marcado)
                    strEvento.TGolpe = wRow.Item("C1")
                    strEvento.Zona = wRow.Item("C2")
                    strEvento.RTanto = wRow.Item("C3")
                    strEvento.NidEqGana = wRow.Item("NidEq1")
                    strEvento.NbEqGana = wRow.Item("NbEq1")

                    strEvento.NidJugGana = wRow.Item("NidJug1")
                    strEvento.NbJugGana = wRow.Item("NbJug1")

                    strEvento.NidEqPierde = wRow.Item("NidEq2")
                    strEvento.NbEqPierde = wRow.Item("NbEq2")

                    strEvento.NidJugPierde = wRow.Item("NidJug2")
                    strEvento.NbJugPierde = wRow.Item("NbJug2")

                    strEvento.NidEqSube = wRow.Item("NidEqSube")

                    strEvento.CxGResultado = wRow.Item("CxGResultado")
                    strEvento.CyGResultado = wRow.Item("CyGResultado")

                    strEvento.CxGOrigen = wRow.Item("CxGOrigen")
                    strEvento.CyGOrigen = wRow.Item("CyGOrigen")

                    rows = .Select("ID = " & Trim(wRow.Item("ID") - 1))
                    If rows.Count > 0 Then
                        If rows(0).Item("CodAcc") <> EVENTO_SAQUE Then
                            MsgBox(Mensajes(316), MsgBoxStyle.Critical, Mensajes(14))
                            Exit Sub
                        End If
                        strEvento.NServicio = rows(0).Item("C1")
                        strEvento.TServicio = rows(0).Item("C2")
                        ' ResServicio is indexed by NServicio - 1, so the stored C1 must be 1 or
                        ' 2.
                        strEvento.ResServicio(strEvento.NServicio - 1) = rows(0).Item("C3")
                        strEvento.NidEqSirve = rows(0).Item("NidEq1")
                        strEvento.NbEqSirve = rows(0).Item("NbEq1")
                        strEvento.NidJugSirve = rows(0).Item("NidJug1")
                        strEvento.NbJugSirve = rows(0).Item("NbJug1")
                        strEvento.CxServicio = rows(0).Item("CxGResultado")
                        strEvento.CyServicio = rows(0).Item("CyGResultado")

                        ' Statistics are subtracted with -1, and only the serve row is flagged as
                        ' deleted here. wRow's own Borrado is not changed.
                        ActualizarEstadistica(-1)
                        rows(0).Item("Borrado") = 1

                    End If

                Case EVENTO_SAQUE 'Codigo de acc (Servicio a ubicar, él es el que tiene la última jugada)
                    ''Antes de poner el servicio, miremos si la jugada anterior

                    strEvento.NServicio = wRow.Item("C1")
                    strEvento.TServicio = wRow.Item("C2")
                    strEvento.ResServicio(strEvento.NServicio - 1) = wRow.Item("C3")
                    strEvento.NidEqSirve = wRow.Item("NidEq1")
                    strEvento.NbEqSirve = wRow.Item("NbEq1")
                    strEvento.NidJugSirve = wRow.Item("NidJug1")
                    strEvento.NbJugSirve = wRow.Item("NbJug1")
                    strEvento.CxServicio = wRow.Item("CxGResultado")
                    strEvento.CyServicio = wRow.Item("CyGResultado")

                    ' Undoing from a serve needs the row with ID + 1 to be its point (CodAcc 1).
                    ' If there is no next row, strEvento keeps only the serve data and no
                    ' statistics are removed.
                    rows = .Select("ID = " & Trim(wRow.Item("ID") + 1))
                    If rows.Count > 0 Then
                        If rows(0).Item("CodAcc") <> EVENTO_TANTO Then
                            MsgBox(Mensajes(316), MsgBoxStyle.Critical, Mensajes(14))
                            Exit Sub
                        End If
                        strEvento.TGolpe = rows(0).Item("C1")
                        strEvento.Zona = rows(0).Item("C2")
                        strEvento.RTanto = rows(0).Item("C3")

                        strEvento.NidEqGana = rows(0).Item("NidEq1")
                        strEvento.NbEqGana = rows(0).Item("NbEq1")

                        strEvento.NidJugGana = rows(0).Item("NidJug1")
                        strEvento.NbJugGana = rows(0).Item("NbJug1")

                        strEvento.NidEqPierde = rows(0).Item("NidEq2")
                        strEvento.NbEqPierde = rows(0).Item("NbEq2")

                        strEvento.NidJugPierde = rows(0).Item("NidJug2")
                        strEvento.NbJugPierde = rows(0).Item("NbJug2")

                        strEvento.NidEqSube = rows(0).Item("NidEqSube")
                        strEvento.CxGResultado = rows(0).Item("CxGResultado")
                        strEvento.CyGResultado = rows(0).Item("CyGResultado")

                        strEvento.CxGOrigen = rows(0).Item("CxGOrigen")
                        strEvento.CyGOrigen = rows(0).Item("CyGOrigen")
                        ActualizarEstadistica(-1)

                        rows(0).Item("Borrado") = 1
                    End If
                ' CodAcc 2 rows carry both serve and point in one row, so there is no neighbouring
                ' row to read or flag.
                Case EVENTO_TANTO_SAQUE 'El que ganó el punto, pero al le pasamos fantasmitas de servicio porque no tenemos esos datos).
                    strEvento.RTanto = wRow.Item("C3")
                    strEvento.NidEqGana = wRow.Item("NidEq1")
                    strEvento.NbEqGana = wRow.Item("NbEq1")

                    strEvento.NidJugGana = wRow.Item("NidJug1")
                    strEvento.NbJugGana = wRow.Item("NbJug1")

                    strEvento.NidEqPierde = wRow.Item("NidEq2")
                    strEvento.NbEqPierde = wRow.Item("NbEq2")

                    strEvento.NidJugPierde = wRow.Item("NidJug2")
                    strEvento.NbJugPierde = wRow.Item("NbJug2")

                    strEvento.NidEqSube = wRow.Item("NidEqSube")
                    strEvento.CxGResultado = wRow.Item("CxGResultado")
                    strEvento.CyGResultado = wRow.Item("CyGResultado")

                    strEvento.CxGOrigen = wRow.Item("CxGOrigen")
                    strEvento.CyGOrigen = wRow.Item("CyGOrigen")

                    strEvento.NServicio = wRow.Item("C1")
                    strEvento.TServicio = wRow.Item("C2")
                    strEvento.ResServicio(strEvento.NServicio - 1) = wRow.Item("C3")
                    ' The server is taken from Eq1 or Eq2 according to the stored result, matching
                    ' how GrabarJugada filled them. For 8 and 6 the server is in Eq1; for 9 it is
                    ' in Eq2.
                    Select Case CShort(strEvento.ResServicio(strEvento.NServicio - 1))
                        Case 8 'ACE
                            strEvento.TGolpe = 11
                            strEvento.Zona = 1
                            strEvento.NidEqSirve = wRow.Item("NidEq1")
                            strEvento.NbEqSirve = wRow.Item("NbEq1")

                            strEvento.NidJugSirve = wRow.Item("NidJug1")
                            strEvento.NbJugSirve = wRow.Item("NbJug1")

                        Case 7 'Resto ganado
                            strEvento.NidEqSirve = wRow.Item("NidEq2")
                            strEvento.NbEqSirve = wRow.Item("NbEq2")

                            strEvento.NidJugSirve = wRow.Item("NidJug2")
                            strEvento.NbJugSirve = wRow.Item("NbJug2")
                        Case 6 'DOBLE FALTA
                            strEvento.TGolpe = 11
                            strEvento.Zona = 1
                            strEvento.NidEqSirve = wRow.Item("NidEq1")
                            strEvento.NbEqSirve = wRow.Item("NbEq1")

                            strEvento.NidJugSirve = wRow.Item("NidJug1")
                            strEvento.NbJugSirve = wRow.Item("NbJug1")

                        Case 9 ' Col Jugado
                            strEvento.TGolpe = 11
                            strEvento.Zona = 1
                            strEvento.NidEqSirve = wRow.Item("NidEq2")
                            strEvento.NbEqSirve = wRow.Item("NbEq2")

                            strEvento.NidJugSirve = wRow.Item("NidJug2")
                            strEvento.NbJugSirve = wRow.Item("NbJug2")
                    End Select

                    strEvento.CxServicio = wRow.Item("CxGResultado")
                    strEvento.CyServicio = wRow.Item("CyGResultado")

                    ActualizarEstadistica(-1)
            End Select
        End With
    End Sub
    ''' <summary>
    ''' The Juegos key is set, game in the set and NTanto. A second call with the same key
    ''' overwrites that row instead of adding one.
    ''' </summary>
    Sub GrabarDatosJuego(ByVal bBreakPoint As Boolean)
        'Solo almacena en la tabla Juego

        Dim rows() As DataRow
        Dim wrow As DataRow
        Dim wDsOwd As DataTable
        Dim iJugSet As Integer
        Dim iJugTot As Integer
        Dim wFilter As String
        Dim iCtr As Short

        'Sacamos el numero de juego del partido.
        iJugTot = 0
        ' The loop includes the current set's games, so iJugTot is the match-wide number of the
        ' game being played. For example, set 1 at 6-4 and set 2 at 2-1 give 10 + 3 + 1 = 14, with
        ' iJugSet 4.
        For iCtr = 0 To CurrentSet - 1
            iJugTot = iJugTot + strMarcador(iCtr).Local + strMarcador(iCtr).Visitante
        Next

        iJugTot = iJugTot + 1
        iJugSet = strMarcador(CurrentSet - 1).Local + strMarcador(CurrentSet - 1).Visitante + 1


        wDsOwd = DsBaseDatos.Tables("Juegos")
        wFilter = "Set = " & Trim(CurrentSet)
        wFilter = wFilter & " AND JuegoSet  = " & Trim(iJugSet)
        wFilter = wFilter & " AND NTanto = " & Trim(strMarcador(CurrentSet - 1).NTanto)

        rows = wDsOwd.Select(wFilter)
        If rows.Count = 0 Then
            wrow = wDsOwd.NewRow
            'value added previously, because the event calls some values
            InicializarRowDS(wrow)
            wrow.Item("Set") = CurrentSet
            wrow.Item("JuegoSet") = iJugSet
            wrow.Item("JuegoPartido") = iJugTot
            wrow.Item("NTanto") = strMarcador(CurrentSet - 1).NTanto
            wrow.Item("JGL") = strMarcador(CurrentSet - 1).Local
            wrow.Item("JGV") = strMarcador(CurrentSet - 1).Visitante
            wrow.Item("PGL") = strMarcador(CurrentSet - 1).JuegoLocal
            wrow.Item("PGV") = strMarcador(CurrentSet - 1).JuegoVisitante
            wrow.Item("IDJUGSER") = strEvento.NidJugSirve
            'Para conocer el origen del punto....X GANO, BREAK...
            'Es el Nid del equipo que gana el punto
            wrow.Item("IDEQGAN") = strEvento.NidEqGana
            wrow.Item("TipoResultado") = strEvento.RTanto
            If TipoJuego = 1 Then
                wrow.Item("TieBreak") = 0
            Else
                wrow.Item("TieBreak") = 1
            End If
            If bBreakPoint Then
                wrow.Item("BreakPoint") = 1
            Else
                wrow.Item("BreakPoint") = 0
            End If
            wDsOwd.Rows.Add(wrow)
        Else 'Actualizamos el juego. row(0), porq existe, no hay riesgoq se cambie
            'por campos en diferentes registros
            rows(0).Item("JGL") = strMarcador(CurrentSet - 1).Local
            rows(0).Item("JGV") = strMarcador(CurrentSet - 1).Visitante
            rows(0).Item("PGL") = strMarcador(CurrentSet - 1).JuegoLocal
            rows(0).Item("PGV") = strMarcador(CurrentSet - 1).JuegoVisitante
            rows(0).Item("IDJUGSER") = strEvento.NidJugSirve
            'Para conocer el origen del punto....X GANO, BREAK...
            'Es el Nid del equipo que gana el punto
            rows(0).Item("IDEQGAN") = strEvento.NidEqGana
            rows(0).Item("TipoResultado") = strEvento.RTanto
            If TipoJuego = 1 Then
                rows(0).Item("TieBreak") = 0
            Else
                rows(0).Item("TieBreak") = 1
            End If
            If bBreakPoint Then
                rows(0).Item("BreakPoint") = 1
            Else
                rows(0).Item("BreakPoint") = 0
            End If
        End If
    End Sub

    Sub ActualizarMarcadorNormalFAST4(ByVal iValor As Short)
        'Actualiza el  marcador en caso de que el resultado sea un tanto (y no una falta como quiebro o tdp)
        'Actualiza todos los datos del DS, y, opcionalmente, la tabla de estadisticas y juegos.

        Dim lTiempo As Int32
        Dim iStrSelect, iStrWhere As String
        Dim bBreakPoint As Boolean

        'Primero, comprobamos si es un juego de BREAKPOINT.
        'Lo comprobamos exprofeso. Las estadisticas se graban despues
        'para asegurarse de tener el nuemro de juego actualizado
        bBreakPoint = CheckIfPuntoBreakFAST4()


        ' FAST4 adds iValor straight to the point count, with no 15/10 scale. Games and sets are
        ' both won at 4.
        If strEvento.NidEqGana = strEquipos(0).lCodEq Then
            'Miramos a ver si el tanto fue el juego

            strMarcador(CurrentSet - 1).JuegoLocal = strMarcador(CurrentSet - 1).JuegoLocal + iValor

            '== Actualizamos el DS con el juego. 
            '  Se hace aqui porque es el valor correcto, sin modificar. para actualizar juegos 
            GrabarDatosJuego(bBreakPoint)

            'iValor En la variabñe iVAlor esta el resultado conseguinente de la paleta:
            'deje pasar   1 actualiza el iVal sumandole +1, no +5, ya que cada juego solo da 1 punto
            'ace  1 
            'golpe ganador 1
            'volea 1
            'volea que pasa 1
            'tiro fuera -1
            'toca la red -1
            'doble falta -1

            If strMarcador(CurrentSet - 1).JuegoLocal = 4 Then
                strMarcador(CurrentSet - 1).Local = strMarcador(CurrentSet - 1).Local + 1

                'Reiniciamos los juegos a 0.
                strMarcador(CurrentSet - 1).JuegoLocal = 0
                strMarcador(CurrentSet - 1).JuegoVisitante = 0


                'Nueva 14/04 : Actualizamos estadisticas
                If strEvento.NidEqGana <> strEvento.NidEqSirve Then
                    strEvento.C5 = 1
                    iValor = 1
                    iStrSelect = "BREAKOK, NumJuegos"
                    iStrWhere = "NidJugador = " & Trim(strEvento.NidJugGana) & " AND ID = " & Trim(CurrentSet)
                    ActualizarTablaEstadisticas(iStrSelect, iStrWhere, 1)
                Else
                    strEvento.C5 = 0

                    iValor = 1
                    iStrSelect = "NumJuegos"
                    iStrWhere = "NidJugador = " & Trim(strEvento.NidJugGana) & " AND ID = " & Trim(CurrentSet)
                    ActualizarTablaEstadisticas(iStrSelect, iStrWhere, 1)
                End If


                'Siempre el BREAKTOT
                iStrSelect = "BREAKTOT"


                iStrWhere = "NidJugador = " & _
                        Trim(strEquipos(EquipoContrario(strServicio.iCodLV) - 1).sJugadores(0).NidJug) _
                        & " AND ID = " & Trim(CurrentSet)

                'Buscamos en la base de datos, los break a favor del equipo que saca
                '(por si hubiera estado editando el marcador
                If strServicio.NidEq = strEquipos(0).lCodEq Then
                    ActualizarTablaEstadisticas(iStrSelect, iStrWhere, CShort(strMarcador(CurrentSet - 1).TBreakVisitante))
                Else
                    ActualizarTablaEstadisticas(iStrSelect, iStrWhere, CShort(strMarcador(CurrentSet - 1).TBreakLocal))
                End If

                'Reiniciamos los tiebreak a 0
                strMarcador(CurrentSet - 1).TBreakLocal = 0
                strMarcador(CurrentSet - 1).TBreakVisitante = 0

                'Nueva. Si es primer set, no tiebreak y no tienen todos los juegos a 0,
                'los reiniciamos tb
                strMarcador(CurrentSet - 1).JuegoLocal = 0
                strMarcador(CurrentSet - 1).JuegoVisitante = 0
                strMarcador(CurrentSet - 1).NTanto = 0

                'Pasamos el servicio al otro jugador
                OrdenServicio = GetJugadorSirviendo(OrdenServicio, True)

                'En fast4 el set es a 4

                If strMarcador(CurrentSet - 1).Local >= 4 Then
                    strMarcador(CurrentSet - 1).EstadoSet = 2
                    'Grabamos en la BD los datos del marcador, para añadirlos al XML
                    ActualizarMarcadorEnBD()

                    GuardarEstadoSet(2, CurrentSet)


                    'Miramos a ver si estabamos jugando el quinto set
                    If CurrentSet < 5 Then

                        'Si no era el quinto set, metemos el nuevo set
                        CurrentSet = CurrentSet + 1

                        'Actualizamos el tiempo de inicio del siguiente set
                        lTiempo = My.Computer.Clock.TickCount \ 1000
                        iStrWhere = "Set = " & Trim(CurrentSet)
                        ActualizarTabla("Marcador", "TInicio", Trim(lTiempo), iStrWhere)
                        strMarcador(CurrentSet - 1).TInicio = lTiempo

                        'Guardamos como el estado del set(local, de forma interna)
                        strMarcador(CurrentSet - 1).EstadoSet = 1
                        GuardarEstadoSet(1, CurrentSet)
                        GuardarEstadoSet(1, 0)

                    End If
                End If


                'Comprobamos si se genera el XML
                If TipoEnvio = 2 Then
                    'Grabamos en la BD los datos del marcador, para añadirlos al XML
                    ActualizarMarcadorEnBD()
                    GenerarCarrusel()
                End If
            End If
        Else 'Gana el equipo Visitante
            'Miramos a ver si el tanto fue el juego
            strMarcador(CurrentSet - 1).JuegoVisitante = strMarcador(CurrentSet - 1).JuegoVisitante + iValor

            '== Actualizamos el DS con el juego. 
            '  Se hace aqui porque es el valor correcto, sin modificar. para actualizar juegos 
            GrabarDatosJuego(bBreakPoint)

            If strMarcador(CurrentSet - 1).JuegoVisitante >= 4 Then

                strMarcador(CurrentSet - 1).Visitante = strMarcador(CurrentSet - 1).Visitante + 1

                'Nueva 14/04 : Actualizamos estadisticas
                If strEvento.NidEqGana <> strEvento.NidEqSirve Then
                    strEvento.C5 = 1
                    iStrSelect = "BREAKOK, NumJuegos"
                    iStrWhere = "NidJugador = " & Trim(strEvento.NidJugGana) & " AND ID = " & Trim(CurrentSet)
                    ActualizarTablaEstadisticas(iStrSelect, iStrWhere, 1)
                Else
                    strEvento.C5 = 0
                    iStrSelect = "NumJuegos"
                    iStrWhere = "NidJugador = " & Trim(strEvento.NidJugGana) & " AND ID = " & Trim(CurrentSet)
                    ActualizarTablaEstadisticas(iStrSelect, iStrWhere, 1)
                End If

                'Siempre el BREAKTOT
                iStrSelect = "BREAKTOT"
                iStrWhere = "NidJugador = " & _
                        Trim(strEquipos(EquipoContrario(strServicio.iCodLV) - 1).sJugadores(0).NidJug) _
                        & " AND ID = " & Trim(CurrentSet)

                'Buscamos en la base de datos, los break a favor del equipo que saca
                '(por si hubiera estado editando el marcador
                If strServicio.NidEq = strEquipos(0).lCodEq Then
                    ActualizarTablaEstadisticas(iStrSelect, iStrWhere, CShort(strMarcador(CurrentSet - 1).TBreakVisitante))
                Else
                    ActualizarTablaEstadisticas(iStrSelect, iStrWhere, CShort(strMarcador(CurrentSet - 1).TBreakLocal))
                End If

                'Reiniciamos los tiebreak a 0
                strMarcador(CurrentSet - 1).TBreakLocal = 0
                strMarcador(CurrentSet - 1).TBreakVisitante = 0

                'Nueva. Si es primer set, no tiebreak y no tienen todos los juegos a 0,
                '       los reiniciamos tb
                strMarcador(CurrentSet - 1).JuegoLocal = 0
                strMarcador(CurrentSet - 1).JuegoVisitante = 0
                strMarcador(CurrentSet - 1).NTanto = 0

                'Pasamos el servicio al otro jugador
                OrdenServicio = GetJugadorSirviendo(OrdenServicio, True)

                'En fast4 el set es a 4

                If strMarcador(CurrentSet - 1).Visitante >= 4 Then

                    strMarcador(CurrentSet - 1).EstadoSet = 2

                    'Grabamos en la BD los datos del marcador, para añadirlos al XML
                    ActualizarMarcadorEnBD()

                    'iValor 2 bloquea el SET atomaticamente
                    GuardarEstadoSet(2, CurrentSet)

                    'Miramos a ver si estabamos jugando el quinto set
                    If CurrentSet < 5 Then
                        'Si no era el quinto set, metemos el nuevo set
                        CurrentSet = CurrentSet + 1

                        'Actualizamos el tiempo de inicio del siguiente set
                        lTiempo = My.Computer.Clock.TickCount \ 1000
                        iStrWhere = "Set = " & Trim(CurrentSet)
                        ActualizarTabla("Marcador", "TInicio", Trim(lTiempo), iStrWhere)
                        strMarcador(CurrentSet - 1).TInicio = lTiempo


                        'Guardamos como el estado del set(local, de forma interna)
                        strMarcador(CurrentSet - 1).EstadoSet = 1
                        GuardarEstadoSet(1, CurrentSet)
                        GuardarEstadoSet(1, 0)
                    End If
                End If

                'Comprobamos si se genera el XML
                If TipoEnvio = 2 Then
                    'Grabamos en la BD los datos del marcador, para añadirlos al XML
                    ActualizarMarcadorEnBD()
                    GenerarCarrusel()
                End If
            End If


        End If
    End Sub
End Module
