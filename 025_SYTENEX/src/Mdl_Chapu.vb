''' <summary>
''' Repair routines over players' cumulative rows in Palmares_Jugadores, meaning rows with
''' idTipoProtagonista 6, idCompeUnico -2 and Year -1, for players listed in competition 1126.
''' </summary>
Module Mdl_Chapu

    ''' <summary>
    ''' For each player in competition 1126, compares InternacionalNro with the NPJ total from
    ''' GetSumEstadisticaJugador and adds the difference to the player's cumulative row for that
    ''' team. Example: InternacionalNro 40 and a total of 35 give dif 5, which is added to NPJ or
    ''' stored as NPJ 5 in a new row.
    ''' </summary>
    Sub ArreglarInternacionalidades()
        Dim rs, rsJuga As ADODB.Recordset
        Dim NumPartidos As Integer
        Dim sql As String
        Dim Mangar As Boolean
        Dim dif As Integer
        Dim sNombre, sUsr As String

        ' This stamp is saved in usrModif. It holds today's date, the time as two-digit hour and
        ' minute (9:05 gives "09:05") and the machine name, cut by Mid to the first 50 characters.
        sUsr = Mid(Mdl_Globales.sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Trim(Mdl_Globales.Maquina), 1, 50)
        sNombre = ""

        sql = "SELECT JUG_TEM.idJugador, JUG_TEM.idEquipo, JUG.InternacionalNro " _
             & "FROM JugadoresTemporadas JUG_TEM, Jugadores JUG"
        sql = sql & " WHERE JUG_TEM.idCompe = 1126"
        sql = sql & " AND JUG_TEM.idJugador = JUG.idJugador"
        ''WARNING SOLOOO PARAAAAAAAAA EL CASO 1982 YA QUE EN 1986 PLAYERS HA SIDO INTRODUCIDO PRIMERO POR DATOS (0 PARTIDOS EN PALMARES_JUGADOR
        ''QUE ESTA INTRODUCIDO) LUEGO POR XML CON LOS PARTIDOS DEL MUNDIAL Y DESPUES POR XML CON LOS PARTIDOS JUGADOS POR EL EQUIPO QUE HACE CASO OMISION
        ''EL MUNDIAL PONE PARTIDOS CON CASO OMISION Y DEJA LUEGO EL ACUMULADO DE MUNDIAL PUES CASO OMISION NO LO MODIFICA

        rs = New ADODB.Recordset
        rs.Open(sql, Mdl_Globales.bdMySQL)
        While rs.EOF = False

            '' WARNING NO P[UEDE CONTAR LOS PARTIDOS DE INTERNACIONAL ACUMULAD SI HAY AMISTOSO con OFICIAL en la misma temporada
            NumPartidos = Mdl_PartidosSeleccion.GetSumEstadisticaJugador(CInt(rs.Fields("idJugador").Value), "NPJ")
            Mangar = False
            ' Players whose totals already match are left untouched.
            If NumPartidos <> rs.Fields("InternacionalNro").Value Then
                dif = rs.Fields("InternacionalNro").Value - NumPartidos
                'WARNING COMO SOLO LO HAGO PARA EL 1126 puedo mirar Palmares_Jugadores
                sql = "SELECT * FROM Palmares_Jugadores WHERE idTipoProtagonista = 6"
                sql = sql & " AND idProtagonista = " & Trim(rs.Fields("idJugador").Value)
                sql = sql & " AND idEquipo = " & Trim(rs.Fields("idEquipo").Value)
                sql = sql & " AND idCompeUnico = " & Trim(CStr(-2))
                sql = sql & " AND Year = " & Trim(CStr(-1))

                rsJuga = New ADODB.Recordset
                rsJuga.Open(sql, Mdl_Globales.bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If rsJuga.EOF = True Then
                    ' A new row cannot hold a negative count. Instead the user is warned, the id
                    ' goes into the log list and Mangar stops the save below.
                    If dif < 0 Then
                        'alomejor ya no esta internacional y no ha habido modificaciones
                        MsgBox("Nº de partidos negativos a AÑADIR: ID: " & Trim(rs.Fields("idJugador").Value), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Atención")
                        'no añado
                        sNombre = sNombre & ", " & Trim(rs.Fields("idJugador").Value)
                        Mangar = True
                    Else
                        ' In the new row NGF is 0 and the other figures are -1, the value
                        ' ContarRegistros treats as having no data when it sums.
                        rsJuga.AddNew()
                        rsJuga.Fields("idTipoProtagonista").Value = 6
                        rsJuga.Fields("idCompeUnico").Value = -2
                        rsJuga.Fields("idProtagonista").Value = rs.Fields("idJugador").Value
                        rsJuga.Fields("Year").Value = -1
                        rsJuga.Fields("Pais").Value = "ZZZ"
                        rsJuga.Fields("idEquipo").Value = rs.Fields("idEquipo").Value
                        rsJuga.Fields("NPJ").Value = dif
                        rsJuga.Fields("NGF").Value = 0
                        rsJuga.Fields("NGC").Value = -1
                        rsJuga.Fields("NTA").Value = -1
                        rsJuga.Fields("NTR").Value = -1
                        rsJuga.Fields("NMJ").Value = -1
                        rsJuga.Fields("NMT").Value = -1
                        rsJuga.Fields("NMS").Value = -1
                        rsJuga.Fields("NAG").Value = -1

                    End If
                Else
                    'aumento al acumular
                    rsJuga.Fields("NPJ").Value = If(rsJuga.Fields("NPJ").Value = -1, 0, rsJuga.Fields("NPJ").Value) + dif
                End If
                ' When a row already exists, dif is added even when negative, so NPJ can go down.
                ' If several rows match, only the first one read is changed.
                If Mangar = False Then
                    rsJuga.Fields("usrModif").Value = sUsr
                    rsJuga.Update()
                End If
                rsJuga.Close()
                rsJuga = Nothing


            End If

            rs.MoveNext()
        End While

        rs.Close()
        rs = Nothing

        ' sNombre lists the skipped ids, each led by ", ", and is empty when none were skipped.
        Mdl_Comunes.WriteLog(sNombre)

    End Sub
    ''' <summary>
    ''' Moves every cumulative row stored under another team to the player's team in competition
    ''' 1126. A player listed with more than one team in 1126 has his rows moved on each pass, so
    ''' the team read last is kept.
    ''' </summary>
    Sub ArreglarRegistrosConEquipoMalo()
        Dim rs, rsJuga As ADODB.Recordset
        Dim NumRegs As Short
        Dim sql As String
        Dim sNombre As String
        Dim sUsr As String

        sUsr = Mid(Mdl_Globales.sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Trim(Mdl_Globales.Maquina), 1, 50)
        sNombre = ""

        sql = "SELECT JUG_TEM.idJugador, JUG_TEM.idEquipo, JUG.InternacionalNro, JUG.nbJugador FROM JugadoresTemporadas JUG_TEM, Jugadores JUG"
        sql = sql & " WHERE JUG_TEM.idCompe = 1126"
        sql = sql & " AND JUG_TEM.idJugador = JUG.idJugador"
        ''WARNING SOLOOO PARAAAAAAAAA EL CASO 1982 YA QUE EN 1986 PLAYERS HA SIDO INTRODUCIDO PRIMERO POR DATOS (0 PARTIDOS EN PALMARES_JUGADOR
        ''QUE ESTA INTRODUCIDO) LUEGO POR XML CON LOS PARTIDOS DEL MUNDIAL Y DESPUES POR XML CON LOS PARTIDOS JUGADOS POR EL EQUIPO QUE HACE CASO OMISION
        ''EL MUNDIAL PONE PARTIDOS CON CASO OMISION Y DEJA LUEGO EL ACUMULADO DE MUNDIAL PUES CASO OMISION NO LO MODIFICA

        rs = New ADODB.Recordset
        rs.Open(sql, Mdl_Globales.bdMySQL)
        While rs.EOF = False

            '' WARNING NO P[UEDE CONTAR LOS PARTIDOS DE INTERNACIONAL ACUMULAD SI HAY AMISTOSO con OFICIAL en la misma temporada
            'WARNING COMO SOLO LO HAGO PARA EL 1126 puedo mirar Palmares_Jugadores
            sql = "SELECT * FROM Palmares_Jugadores WHERE idTipoProtagonista = 6"
            sql = sql & " AND idProtagonista = " & Trim(rs.Fields("idJugador").Value)
            sql = sql & " AND idEquipo <> " & Trim(rs.Fields("idEquipo").Value)
            sql = sql & " AND idCompeUnico = " & Trim(CStr(-2))
            sql = sql & " AND Year = " & Trim(CStr(-1))

            rsJuga = New ADODB.Recordset
            rsJuga.Open(sql, Mdl_Globales.bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            NumRegs = 0
            ' Rows moved here join any row already under that team, leaving duplicates that
            ' ContarRegistros merges.
            While rsJuga.EOF = False
                NumRegs = NumRegs + 1
                rsJuga.Fields("idEquipo").Value = rs.Fields("idEquipo").Value
                rsJuga.Update()
                rsJuga.MoveNext()
            End While

            rsJuga.Close()
            rsJuga = Nothing
            ' Only players with more than one moved row are logged.
            If NumRegs > 1 Then
                sNombre = sNombre & ", " & Trim(rs.Fields("idJugador").Value) & "-" & Trim(rs.Fields("nbJugador").Value)
            End If

            rs.MoveNext()
        End While

        rs.Close()
        rs = Nothing

        Mdl_Comunes.WriteLog(sNombre)

    End Sub

    'WARNING ESTO PARA CERRAR LA MALDITA NUMERACION DE LOS PARTIDOS DE UNA SELECCION, YA QUE ESTA PUEDE SER MENOR QUE LA DE SUS JUGADORES
Sub ContarRegistros()
    ' Merges the cumulative rows a player holds under his 1126 team into one. NPJ, NGF, NGC, NTA
    ' and NTR are summed over the rows, the first row gets the totals and the others are deleted.
    ' A figure under 0 counts as no data: NPJ of 3, -1 and 4 gives 7, and -1 in every row leaves
    ' -1. NMJ, NMT, NMS, NAG and NPA are not summed, so the first row keeps its own values.
    Dim rs, rsJuga As ADODB.Recordset
    Dim NumRegs As Short
    Dim NumPartidos, NumGoals As Integer
    Dim NumPartidosGGC As Integer
    Dim NumPartidosTA As Integer
    Dim NumPartidosTR As Integer
    Dim sql As String
    Dim sNombre As String
    Dim sUsr As String

    sUsr = Mid(Mdl_Globales.sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Trim(Mdl_Globales.Maquina), 1, 50)
    sNombre = ""

    sql = "SELECT JUG_TEM.idJugador, JUG_TEM.idEquipo, JUG.InternacionalNro, JUG.nbJugador FROM JugadoresTemporadas JUG_TEM, Jugadores JUG"
    sql = sql & " WHERE JUG_TEM.idCompe = 1126"
    sql = sql & " AND JUG_TEM.idJugador = JUG.idJugador"
    ''WARNING SOLOOO PARAAAAAAAAA EL CASO 1982 YA QUE EN 1986 PLAYERS HA SIDO INTRODUCIDO PRIMERO POR DATOS (0 PARTIDOS EN PALMARES_JUGADOR
    ''QUE ESTA INTRODUCIDO) LUEGO POR XML CON LOS PARTIDOS DEL MUNDIAL Y DESPUES POR XML CON LOS PARTIDOS JUGADOS POR EL EQUIPO QUE HACE CASO OMISION
    ''EL MUNDIAL PONE PARTIDOS CON CASO OMISION Y DEJA LUEGO EL ACUMULADO DE MUNDIAL PUES CASO OMISION NO LO MODIFICA

    rs = New ADODB.Recordset
    rs.Open(sql, Mdl_Globales.bdMySQL)
    While rs.EOF = False
        'WARNING COMO SOLO LO HAGO PARA EL 1126 puedo mirar Palmares_Jugadores
        sql = "SELECT * FROM Palmares_Jugadores WHERE idTipoProtagonista = 6"
        sql = sql & " AND idProtagonista = " & Trim(rs.Fields("idJugador").Value)
        sql = sql & " AND idEquipo = " & Trim(rs.Fields("idEquipo").Value)
        sql = sql & " AND idCompeUnico = " & Trim(CStr(-2))
        sql = sql & " AND Year = " & Trim(CStr(-1))

        rsJuga = New ADODB.Recordset
        rsJuga.Open(sql, Mdl_Globales.bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        NumRegs = 0
        ' Each total starts at -1 so that a figure with no usable value in any row stays -1 rather
        ' than becoming 0.
        NumPartidos = -1
        NumGoals = -1
        NumPartidosTA = -1
        NumPartidosTR = -1

        ''sumar partidos con totales ya que si no, deja de contar partidos si temporada no estaba seleccionada y además
        ''te jode luego al sacar el acumulado
        NumPartidosGGC = -1
        While rsJuga.EOF = False
            NumRegs = NumRegs + 1
            If rsJuga.Fields("NPJ").Value > -1 Then
                If NumPartidos = -1 Then
                    NumPartidos = rsJuga.Fields("NPJ").Value
                Else
                    NumPartidos = NumPartidos + rsJuga.Fields("NPJ").Value
                End If
            End If
            If rsJuga.Fields("NGF").Value > -1 Then
                If NumGoals = -1 Then
                    NumGoals = rsJuga.Fields("NGF").Value
                Else
                    NumGoals = NumGoals + rsJuga.Fields("NGF").Value
                End If
            End If
            If rsJuga.Fields("NTA").Value > -1 Then
                If NumPartidosTA = -1 Then
                    NumPartidosTA = rsJuga.Fields("NTA").Value
                Else
                    NumPartidosTA = NumPartidosTA + rsJuga.Fields("NTA").Value
                End If
            End If
            If rsJuga.Fields("NTR").Value > -1 Then
                If NumPartidosTR = -1 Then
                    NumPartidosTR = rsJuga.Fields("NTR").Value
                Else
                    NumPartidosTR = NumPartidosTR + rsJuga.Fields("NTR").Value
                End If
            End If
            If rsJuga.Fields("NGC").Value > -1 Then
                If NumPartidosGGC = -1 Then
                    NumPartidosGGC = rsJuga.Fields("NGC").Value
                Else
                    NumPartidosGGC = NumPartidosGGC + rsJuga.Fields("NGC").Value
                End If
            End If
            rsJuga.MoveNext()
        End While
        ' With a single row nothing is changed or logged.
        If NumRegs > 1 Then
            ' Going back to the first row relies on the scrollable dynamic cursor opened above.
            rsJuga.MoveFirst()
            rsJuga.Fields("NPJ").Value = NumPartidos
            rsJuga.Fields("NGF").Value = NumGoals
            rsJuga.Fields("NGC").Value = NumPartidosGGC
            rsJuga.Fields("NTA").Value = NumPartidosTA
            rsJuga.Fields("NTR").Value = NumPartidosTR
            rsJuga.Update()
            rsJuga.MoveNext()
            While rsJuga.EOF = False
                ' Every row after the first is deleted from the database.
                rsJuga.Delete(ADODB.AffectEnum.adAffectCurrent)
                rsJuga.MoveNext()
            End While
            sNombre = sNombre & ", " & Trim(rs.Fields("idJugador").Value) & "-" & Trim(rs.Fields("nbJugador").Value)

        End If
        rsJuga.Close()
        rsJuga = Nothing

        rs.MoveNext()
    End While
    rs.Close()
    rs = Nothing

    Mdl_Comunes.WriteLog(sNombre)

End Sub

'WARNING 16/11/15 ESTO ES PORQUE EN CL mete como pdos jug a los que mete en EQUJUGA...

Sub ArreglarAmistososDeGSM(ByVal idCompe As Integer)
    ' For each team in EquiposTemporadas for idCompe, deletes that team's Palmares_Jugadores rows
    ' with idCompeUnico 21 whose usrModif contains "-DeGSM" anywhere. Other rows with idCompeUnico
    ' 21 are kept. A team listed twice only runs a second delete that finds nothing.
    Dim rs As ADODB.Recordset
    Dim sql As String


    sql = "SELECT * FROM EquiposTemporadas WHERE idCompe = " & Trim(idCompe)

    rs = New ADODB.Recordset
    rs.Open(sql, Mdl_Globales.bdMySQL)
    While rs.EOF = False

        sql = "DELETE FROM Palmares_Jugadores " _
                & " WHERE idCompeUnico = 21"
        sql = sql & " AND idEquipo =" & Trim(rs.Fields("idEquipo").Value) _
                & " AND usrModif LIKE '%-DeGSM%'"
        ' The DELETE runs at once on the connection, with no confirmation from this routine.
        bdMySQL.Execute(sql)

        rs.MoveNext()
    End While

    rs.Close()
    rs = Nothing

End Sub

Sub ArreglarParadasEquiposJugadores()
    ' Fills saves figures left at -1. Team rows copy NPAR into NPA, and player rows for
    ' idDemarcacion 1 copy NAG into NPA. Only rows with NPA -1 are touched, so a second run
    ' changes only rows still at -1. Where the copied value is itself -1, the row stays -1, and
    ' players with any other idDemarcacion keep -1.
    Dim rs As ADODB.Recordset
    Dim sql As String
    Dim sNombre, sUsr As String


    sUsr = Mid(Mdl_Globales.sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Trim(Mdl_Globales.Maquina), 1, 50)
    sNombre = ""


    sql = "SELECT * FROM Palmares_Estadisticas_Equipos WHERE NPA = -1"

    rs = New ADODB.Recordset
    rs.Open(sql, Mdl_Globales.bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
    While rs.EOF = False

        rs.Fields("NPA").Value = rs.Fields("NPAR").Value

        rs.Update()
        rs.MoveNext()
    End While
    rs.Close()
    rs = Nothing


    sql = "SELECT PAL_JUG.* FROM Palmares_Jugadores PAL_JUG, Jugadores JUG"
    sql = sql & " WHERE JUG.idDemarcacion = 1 "
    sql = sql & " AND PAL_JUG.idProtagonista = JUG.idJugador"
    sql = sql & " AND NPA = -1"

    rs = New ADODB.Recordset
    rs.Open(sql, Mdl_Globales.bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
    While rs.EOF = False

        rs.Fields("NPA").Value = rs.Fields("NAG").Value

        rs.Update()
        rs.MoveNext()
    End While
    rs.Close()
    rs = Nothing


End Sub

End Module
