Imports DAO
Imports DAO.DataTypeEnum
Imports DAO.UpdateTypeEnum
Imports System.Xml


Partial Module Mdl_Funciones



#Region " XML TRADICIONAL "

    'Registramos un gol del XML en las tablas Gol, RematePuerta y Pelicula de la BD denominada BDTemporada
    Public Sub ActualizarGolTradicional(ByVal bdTmp As Database, _
                                        ByVal iOrd As Short, _
                                        ByVal iCodLV As Integer)


        Dim iNumJug As Short
        Dim sNomJug As String
        Dim strEventNumber As String
        Dim strPlayerRef As String
        Dim sPeriod As String
        Dim iMinTiempoPartido As Short
        Dim iSegTiempoPartido As Short
        Dim iCodLVContrario As Short
        Dim iPlayerRef As Integer
        Dim tmpFld As Short
        Dim tmp As String
        Dim rsGol As Recordset
        Dim rsRematePuerta As Recordset
        Dim rsPelicula As Recordset


        'Comprobamos que el equipo local está en 1 y el visitante en 2
        If iCodLV = 1 Then
            ' Any iCodLV other than 1 is treated as the visitor. The team arrays are indexed with
            ' iCodLV - 1, so only 1 and 2 are valid.
            iCodLVContrario = 2
        Else
            iCodLVContrario = 1
        End If

        ' A required attribute that is missing gives no node, and reading its Value throws. Only
        ' Reason is guarded this way.
        strEventNumber = Trim(XmlJug(iOrd).SelectSingleNode("@EventNumber").Value)

        'Abrimos las tablas Gol y RematePuerta
        tmp = "SELECT * FROM Gol"
        rsGol = bdTmp.OpenRecordset(tmp, RecordsetTypeEnum.dbOpenDynaset)
        rsGol.AddNew()

        tmp = "SELECT * FROM RematePuerta"
        rsRematePuerta = bdTmp.OpenRecordset(tmp, RecordsetTypeEnum.dbOpenDynaset)
        rsRematePuerta.AddNew()

        'Abrimos la tabla Pelicula donde están todas las jugadas
        tmp = "SELECT * FROM Pelicula"
        rsPelicula = bdTmp.OpenRecordset(tmp, RecordsetTypeEnum.dbOpenDynaset)
        rsPelicula.AddNew()

        'Recorremos los campos de la tabla Gol donde están almacenados los goles
        'y los inicializamos a cero o a espacio vacío
        For tmpFld = 1 To rsGol.Fields.Count - 1
            If rsGol.Fields(tmpFld).Type = dbText Or rsGol.Fields(tmpFld).Type = dbMemo Then
                rsGol.Fields(tmpFld).Value = ""
            Else
                rsGol.Fields(tmpFld).Value = 0
            End If
        Next

        'Recorremos los campos de la tabla Remate a Puerta que corresponde a gol
        'y los inicializamos a cero o a espacio vacío
        For tmpFld = 1 To rsRematePuerta.Fields.Count - 1
            If rsRematePuerta.Fields(tmpFld).Type = dbText Or rsRematePuerta.Fields(tmpFld).Type = dbMemo Then
                rsRematePuerta.Fields(tmpFld).Value = ""
            Else
                rsRematePuerta.Fields(tmpFld).Value = 0
            End If
        Next

        'Recorremos los campos de la tabla Pelicula y los inicializamos a cero o a espacio vacío
        For tmpFld = 0 To rsPelicula.Fields.Count - 1
            If rsPelicula.Fields(tmpFld).Type = dbText Or rsPelicula.Fields(tmpFld).Type = dbMemo Then
                rsPelicula.Fields(tmpFld).Value = ""
            Else
                rsPelicula.Fields(tmpFld).Value = 0
            End If
        Next

        'Período
        sPeriod = Trim(XmlJug(iOrd).SelectSingleNode("@Period").Value)

        'Tiempo
        strEventNumber = Trim(XmlJug(iOrd).SelectSingleNode("@Time").Value)
        ' The feed time is in seconds and is stored in a Short, so CShort throws above 32767. The
        ' loop counter tmpFld is reused to hold this value.
        tmpFld = CShort(strEventNumber)
        rsGol("Time").Value = tmpFld 'En Segundos

        'Calculamos el tiempo del partido del estado
        rsGol("IDParte").Value = GetTiempoPartidoDeEstado(bdTmp, sPeriod, tmpFld, _
                                                          iMinTiempoPartido, iSegTiempoPartido)
        rsGol("MinutoPartido").Value = iMinTiempoPartido
        rsGol("SegundoPartido").Value = iSegTiempoPartido

        rsRematePuerta("Time").Value = rsGol("Time").Value
        rsRematePuerta("IDParte").Value = rsGol("IDParte").Value
        rsRematePuerta("MinutoPartido").Value = iMinTiempoPartido
        rsRematePuerta("SegundoPartido").Value = iSegTiempoPartido

        rsPelicula("Parte").Value = rsGol("IDParte").Value
        rsPelicula("Minuto").Value = iMinTiempoPartido
        rsPelicula("Segundo").Value = iSegTiempoPartido

        'Jugador que obtiene el gol
        strPlayerRef = Trim(XmlJug(iOrd).SelectSingleNode("@PlayerRef").Value)
        ' Mid from position 2 drops the first character, so "P12345" becomes 12345. CInt throws if
        ' what is left is empty or not numeric.
        iPlayerRef = CInt(Mid(Trim(strPlayerRef), 2))    'quitamos la P inicial


        'Obtenemos el numero y el nombre del jugador que ha obtenido el gol
        iNumJug = 0
        sNomJug = ""
        ' The string this call returns replaces the XML reference in strPlayerRef. It must hold an
        ' integer, because CInt reads it again for idJG.
        strPlayerRef = Trim(GetNIDGs(bdTmp, iPlayerRef, iNumJug, sNomJug))


        rsGol("NumJugGoleador").Value = iNumJug
        rsRematePuerta("NumJugLanzador").Value = iNumJug
        rsGol("CodLV").Value = iCodLV
        rsRematePuerta("CodLV").Value = iCodLV
        rsGol("EquipoGoleador").Value = strEquipos(iCodLV - 1).sNom
        rsRematePuerta("EquipoLanzador").Value = strEquipos(iCodLV - 1).sNom
        rsPelicula("Equipo").Value = strEquipos(iCodLV - 1).sNom
        rsPelicula("idEquipo").Value = strEquipos(iCodLV - 1).nidGs
        rsPelicula("JG").Value = sNomJug
        rsPelicula("idJG").Value = CInt(strPlayerRef)
        rsPelicula("dorJG").Value = iNumJug

        ' Timeline codes for a goal: importance 3, event 2 (attack), C1 1 and C3 7. C2 is set
        ' below from the goal type.
        rsPelicula("Importancia").Value = 3                 'Es grave porque es gol
        rsPelicula("idEvento").Value = 2                    'Es la jugada de ataque
        rsPelicula("C1").Value = 1                          'Es grave porque es gol
        rsPelicula("C3").Value = 7                          'Es ganador porque es gol

        'Si el tiempo es el del primer tiempo, contamos goles y penaltis de la primera parte
        Select Case rsGol("IDParte").Value
            Case 1
                strGrafico(iCodLV - 1).Goles_1_F = strGrafico(iCodLV - 1).Goles_1_F + 1
                strGrafico(iCodLVContrario - 1).Goles_1_C = strGrafico(iCodLVContrario - 1).Goles_1_C + 1

            Case 2
                strGrafico(iCodLV - 1).Goles_2_F = strGrafico(iCodLV - 1).Goles_2_F + 1
                strGrafico(iCodLVContrario - 1).Goles_2_C = strGrafico(iCodLVContrario - 1).Goles_2_C + 1
        End Select

        'Tipo de gol
        strEventNumber = Trim(XmlJug(iOrd).SelectSingleNode("@Type").Value)

        'Gol en juego, gol de penalti o gol en propia puerta
        Select Case UCase(Trim(strEventNumber))
            Case "GOAL"
                rsGol("IDOrigen").Value = 1
                rsPelicula("C2").Value = 1                          'Es negativo porque es gol

            Case "PENALTY"
                rsGol("IDOrigen").Value = 3
                rsPelicula("C2").Value = 3                          'Es positivo porque como fue gol de penalti es un dato positivo
                ' A scored penalty adds to F and M for the scorer and to C and E for the opponent.
                ' ContarPenaltisFallados adds only to F and C. So F and C count every penalty
                ' handled here, while M and E count only the scored ones.
                strGrafico(iCodLV - 1).Penaltis_F = strGrafico(iCodLV - 1).Penaltis_F + 1
                strGrafico(iCodLV - 1).Penaltis_M = strGrafico(iCodLV - 1).Penaltis_M + 1
                strGrafico(iCodLVContrario - 1).Penaltis_C = strGrafico(iCodLVContrario - 1).Penaltis_C + 1
                strGrafico(iCodLVContrario - 1).Penaltis_E = strGrafico(iCodLVContrario - 1).Penaltis_E + 1

            ' Own goals update the half totals above in the same way as other goals. Only IDOrigen
            ' and C2 differ.
            Case "OWN"
                rsGol("IDOrigen").Value = 5
                rsPelicula("C2").Value = 5                          'Gol en propia puerta

            Case Else
                rsGol("IDOrigen").Value = 1
                rsPelicula("C2").Value = 1                          'Es negativo porque es gol

        End Select

        rsRematePuerta("IDOrigen").Value = rsGol("IDOrigen").Value


        rsGol("IDCaractCorporal").Value = 1
        rsGol("EquipoGoleado").Value = strEquipos(EquipoContrario(iCodLV) - 1).sNom
        rsRematePuerta("IDCaractCorporal").Value = 1
        rsRematePuerta("EquipoReceptor").Value = strEquipos(EquipoContrario(iCodLV) - 1).sNom
        rsRematePuerta("IDResultado").Value = 7       'Gol

        ' Each recordset commits on its own Update. If an exception is raised after the first
        ' Update, the rows already written stay in the table.
        rsGol.Update(dbUpdateRegular, False)
        rsGol.Close()
        rsRematePuerta.Update(dbUpdateRegular, False)
        rsRematePuerta.Close()
        rsPelicula.Update(dbUpdateRegular, False)
        rsPelicula.Close()

    End Sub

    'Registramos una tarjeta del XML en las tablas Tarjeta y Pelicula de la BD denominada BDTemporada
    Public Sub ActualizarTarjetaTradicional(ByVal bdTmp As Database, _
                                            ByVal iOrd As Short, _
                                            ByVal iCodLV As Integer)
        Dim iCodLVContrario As Short
        Dim iNumJug As Short
        Dim sNomJug As String
        Dim strEventNumber As String
        Dim strPlayerRef As String
        Dim sPeriod As String
        Dim iMinTiempoPartido As Short
        Dim iSegTiempoPartido As Short



        Dim iPlayerRef As Integer
        Dim tmpFld As Short
        Dim tmp As String
        Dim rsTarjeta As Recordset
        Dim rsPelicula As Recordset


        'Comprobamos que el equipo local está en 1 y el visitante en 2
        If iCodLV = 1 Then
            iCodLVContrario = 2
        Else
            iCodLVContrario = 1
        End If

        strEventNumber = Trim(XmlJug(iOrd).SelectSingleNode("@EventNumber").Value)

        'Abrimos la tabla Tarjeta
        tmp = "SELECT * FROM Tarjeta"
        rsTarjeta = bdTmp.OpenRecordset(tmp, RecordsetTypeEnum.dbOpenDynaset)
        rsTarjeta.AddNew()

        'Abrimos la tabla Pelicula donde están todas las jugadas
        tmp = "SELECT * FROM Pelicula"
        rsPelicula = bdTmp.OpenRecordset(tmp, RecordsetTypeEnum.dbOpenDynaset)
        rsPelicula.AddNew()


        'Recorremos los campos de la tabla Tarjeta y los inicializamos a cero o a espacio vacío
        For tmpFld = 1 To rsTarjeta.Fields.Count - 1
            If rsTarjeta.Fields(tmpFld).Type = dbText Or rsTarjeta.Fields(tmpFld).Type = dbMemo Then
                rsTarjeta.Fields(tmpFld).Value = ""
            Else
                rsTarjeta.Fields(tmpFld).Value = 0
            End If
        Next

        'Recorremos los campos de la tabla Pelicula y los inicializamos a cero o a espacio vacío
        For tmpFld = 0 To rsPelicula.Fields.Count - 1
            If rsPelicula.Fields(tmpFld).Type = dbText Or rsPelicula.Fields(tmpFld).Type = dbMemo Then
                rsPelicula.Fields(tmpFld).Value = ""
            Else
                rsPelicula.Fields(tmpFld).Value = 0
            End If
        Next

        'Periodo
        sPeriod = Trim(XmlJug(iOrd).SelectSingleNode("@Period").Value)

        'Tiempo
        strEventNumber = Trim(XmlJug(iOrd).SelectSingleNode("@Time").Value)
        tmpFld = CShort(strEventNumber)
        rsTarjeta("Time").Value = tmpFld 'En Segundos

        'Calculamos el tiempo del partido del estado
        rsTarjeta("IDParte").Value = GetTiempoPartidoDeEstado(bdTmp, sPeriod, tmpFld, _
                                                              iMinTiempoPartido, iSegTiempoPartido)


        rsTarjeta("MinutoPartido").Value = iMinTiempoPartido
        rsTarjeta("SegundoPartido").Value = iSegTiempoPartido


        'Jugador amonestado
        strPlayerRef = Trim(XmlJug(iOrd).SelectSingleNode("@PlayerRef").Value)
        iPlayerRef = CInt(Mid(Trim(strPlayerRef), 2))    'quitamos la P inicial

        'Obtenemos el numero y el nombre del jugador que recibe la tarjeta
        iNumJug = 0
        sNomJug = ""
        strPlayerRef = Trim(GetNIDGs(bdTmp, iPlayerRef, iNumJug, sNomJug))

        rsTarjeta("CodLV").Value = iCodLV
        rsTarjeta("Equipo").Value = strEquipos(iCodLV - 1).sNom
        rsTarjeta("NumJug").Value = iNumJug


        'Datos para la Pelicula
        rsPelicula("Parte").Value = rsTarjeta("IDParte").Value
        rsPelicula("Minuto").Value = iMinTiempoPartido
        rsPelicula("Segundo").Value = iSegTiempoPartido
        rsPelicula("Equipo").Value = strEquipos(iCodLV - 1).sNom
        rsPelicula("idEquipo").Value = strEquipos(iCodLV - 1).nidGs
        rsPelicula("JG").Value = sNomJug
        rsPelicula("idJG").Value = CInt(strPlayerRef)
        rsPelicula("dorJG").Value = iNumJug
        ' Timeline codes for a card: importance 2, event 4 (discipline), C2 1 and C3 1. C1 takes
        ' the card colour.
        rsPelicula("Importancia").Value = 2                 'Es moderada porque es tarjeta
        rsPelicula("idEvento").Value = 4                    'Es la jugada disciplinaria
        rsPelicula("C2").Value = 1                          'Es negativo porque es tarjeta
        rsPelicula("C3").Value = 1                          'Es perdedor porque es tarjeta


        'Tarjetas en juego
        strEventNumber = Trim(XmlJug(iOrd).SelectSingleNode("@Card").Value)
        ' Only RED, in any letter case, is a red card. Every other value, including an empty one,
        ' is stored as yellow (1).
        If UCase(strEventNumber) = "RED" Then
            rsTarjeta("CodColor").Value = 2
        Else
            rsTarjeta("CodColor").Value = 1
        End If
        rsTarjeta("CodReceptorTarjeta").Value = 1

        'Motivo de la tarjeta
        Try
            ' Reason is optional. A missing attribute gives no node, reading its Value throws, and
            ' the catch turns that into an empty string, which falls to CodCausa 10 below.
            strEventNumber = Trim(XmlJug(iOrd).SelectSingleNode("@Reason").Value)
        Catch ex As Exception
            strEventNumber = ""
        End Try

        ' C1 takes the colour from the Card attribute before the second-yellow branch below
        ' rewrites CodColor to 1. For a second yellow, the timeline can therefore keep a different
        ' severity from the saved Tarjeta row.
        rsPelicula("C1").Value = rsTarjeta("CodColor").Value       'C1: Gravedad porque es tarjeta
        ' Reasons are matched against the exact strings below after Trim. Several different
        ' reasons share code 8 or code 10, and any unlisted text also gets 10.
        Select Case strEventNumber
            Case "Time wasting"
                rsTarjeta("CodCausa").Value = 7
            Case "Foul"
                rsTarjeta("CodCausa").Value = 1
            Case "Hand"
                rsTarjeta("CodCausa").Value = 4
            Case "Referee abuse"
                rsTarjeta("CodCausa").Value = 8
            Case "Crowd interaction"
                rsTarjeta("CodCausa").Value = 10
            Case "Fight"
                rsTarjeta("CodCausa").Value = 2
            Case "Argument"
                rsTarjeta("CodCausa").Value = 8
            Case "Excessive celebration"
                rsTarjeta("CodCausa").Value = 10
            Case "Dive"
                rsTarjeta("CodCausa").Value = 3
            Case "Other"
                rsTarjeta("CodCausa").Value = 10
            Case Else
                rsTarjeta("CodCausa").Value = 10
        End Select


        'Modificación para tener en cuenta la doble amarilla.
        'Comprobamos si es doble amarilla para tenerla en cuenta como roja

        'Si es doble amarilla, contamos las tarjetas amarillas despues tratamos el valor
        'de la variable CodColor como una roja

        If Trim(XmlJug(iOrd).SelectSingleNode("@CardType").Value) = "SecondYellow" Then

            ' A second yellow is counted twice in the totals, once as a yellow and once as a red,
            ' for the booked team and for its opponent. The Tarjeta row itself is stored as a
            ' yellow (CodColor 1).
            strGrafico(iCodLV - 1).TAmarillas_R = strGrafico(iCodLV - 1).TAmarillas_R + 1
            strGrafico(iCodLVContrario - 1).TAmarillas_P = strGrafico(iCodLVContrario - 1).TAmarillas_P + 1

            strGrafico(iCodLV - 1).TRojas_R = strGrafico(iCodLV - 1).TRojas_R + 1
            strGrafico(iCodLVContrario - 1).TRojas_P = strGrafico(iCodLVContrario - 1).TRojas_P + 1

            'Asignamos que es amarilla
            rsTarjeta("CodColor").Value = 1

            rsTarjeta.Update(dbUpdateRegular, False)
            rsTarjeta.Close()

            ' This call runs only after the yellow row has been updated and closed, so the Tarjeta
            ' row it follows is already in the table.
            Call DuplicarDatosTarjeta(bdTmp, 2, 9)


        Else
            ' This reads back the colour set from the Card attribute just above.
            If rsTarjeta("CodColor").Value = 1 Then
                'Contamos las tarjetas amarillas
                strGrafico(iCodLV - 1).TAmarillas_R = strGrafico(iCodLV - 1).TAmarillas_R + 1
                strGrafico(iCodLVContrario - 1).TAmarillas_P = strGrafico(iCodLVContrario - 1).TAmarillas_P + 1
            Else
                'Contamos las tarjetas rojas
                strGrafico(iCodLV - 1).TRojas_R = strGrafico(iCodLV - 1).TRojas_R + 1
                strGrafico(iCodLVContrario - 1).TRojas_P = strGrafico(iCodLVContrario - 1).TRojas_P + 1
            End If

            rsTarjeta.Update(dbUpdateRegular, False)
            rsTarjeta.Close()
        End If

        rsPelicula.Update(dbUpdateRegular, False)
        rsPelicula.Close()

    End Sub

    Public Sub ContarPenaltisFallados(ByVal iOrd As Short, _
                                      ByVal iCodLV As Integer)
        Dim iCodLVContrario As Short

        'Comprobamos que el equipo local esta en 1 y el visitante en 2
        If iCodLV = 1 Then
            iCodLVContrario = 2
        Else
            iCodLVContrario = 1
        End If


        ' A missed penalty adds to the taker's F and the opponent's C only. No database row or
        ' timeline entry is written for it.
        strGrafico(iCodLV - 1).Penaltis_F = strGrafico(iCodLV - 1).Penaltis_F + 1
        strGrafico(iCodLVContrario - 1).Penaltis_C = strGrafico(iCodLVContrario - 1).Penaltis_C + 1
    End Sub

    Public Sub ActualizarCambioTradicional(ByVal bdTmp As Database, _
                                           ByVal iOrd As Short, _
                                           ByVal iCodLV As Integer)

        Dim iNumJugEntra As Short
        Dim iNumJugSale As Short
        Dim sNomJugEntra As String
        Dim sNomJugSale As String
        Dim strEventNumber As String
        Dim strSubOff As String
        Dim strSubOn As String
        Dim sPeriod As String
        Dim iMinTiempoPartido As Short
        Dim iSegTiempoPartido As Short

        Dim iSubOn As Integer
        Dim iSubOff As Integer
        Dim tmpFld As Short
        Dim tmp As String
        Dim rsAlineacion As Recordset
        Dim rsPelicula As Recordset


        'Actualizamos la BD denominada BDTemporada con la información de SUSTITUCIONES almacenada
        '   en el XML Sustituciones.XML
        strEventNumber = Trim(XmlJug(iOrd).SelectSingleNode("@EventNumber").Value)

        'Abrimos las tablas Cambios y Pelicula
        tmp = "SELECT * FROM Cambios"
        rsAlineacion = bdTmp.OpenRecordset(tmp, RecordsetTypeEnum.dbOpenDynaset)
        rsAlineacion.AddNew()

        'Recorremos los campos de la tabla Cambios y los inicializamos a cero o a espacio vacío
        For tmpFld = 1 To rsAlineacion.Fields.Count - 1
            If rsAlineacion.Fields(tmpFld).Type = dbText Or rsAlineacion.Fields(tmpFld).Type = dbMemo Then
                rsAlineacion.Fields(tmpFld).Value = ""
            Else
                rsAlineacion.Fields(tmpFld).Value = 0
            End If
        Next


        tmp = "SELECT * FROM Pelicula"
        rsPelicula = bdTmp.OpenRecordset(tmp, RecordsetTypeEnum.dbOpenDynaset)
        rsPelicula.AddNew()

        'Recorremos los campos de la tabla Pelicula y los inicializamos a cero o a espacio vacío
        For tmpFld = 1 To rsPelicula.Fields.Count - 1
            If rsPelicula.Fields(tmpFld).Type = dbText Or rsPelicula.Fields(tmpFld).Type = dbMemo Then
                rsPelicula.Fields(tmpFld).Value = ""
            Else
                rsPelicula.Fields(tmpFld).Value = 0
            End If
        Next

        'Periodo
        sPeriod = Trim(XmlJug(iOrd).SelectSingleNode("@Period").Value)

        'Tiempo
        strEventNumber = Trim(XmlJug(iOrd).SelectSingleNode("@Time").Value)
        tmpFld = CShort(strEventNumber)
        rsAlineacion("Time").Value = tmpFld 'En Segundos

        'Calculamos el tiempo del partido por parte
        rsAlineacion("IDParte").Value = GetTiempoPartidoPorParte(CShort(sPeriod), tmpFld, _
                                                                 iMinTiempoPartido, iSegTiempoPartido)

        rsAlineacion("MinutoPartido").Value = iMinTiempoPartido
        rsAlineacion("SegundoPartido").Value = iSegTiempoPartido

        'Jugador saliente
        strSubOff = Trim(XmlJug(iOrd).SelectSingleNode("@SubOff").Value)
        iSubOff = CInt(Mid(Trim(strSubOff), 2))    'quitamos la P inicial


        'Obtenemos el numero y el nombre del jugador que sale de campo
        iNumJugSale = 0
        sNomJugSale = ""
        strSubOff = Trim(GetNIDGs(bdTmp, iSubOff, iNumJugSale, sNomJugSale))

        'Actualizamos la BD con la información de SUSTITUCIONES almacenada
        '   en el XML Sustituciones.XML
        rsAlineacion("NumJugSale").Value = iNumJugSale

        'Datos para la Pelicula
        rsPelicula("Parte").Value = rsAlineacion("IDParte").Value
        rsPelicula("Minuto").Value = iMinTiempoPartido
        rsPelicula("Segundo").Value = iSegTiempoPartido
        rsPelicula("Equipo").Value = strEquipos(iCodLV - 1).sNom
        rsPelicula("idEquipo").Value = strEquipos(iCodLV - 1).nidGs
        rsPelicula("JG").Value = sNomJugSale
        ' The player-data lookup must return an integer string for both players, or CInt throws
        ' before anything is saved.
        rsPelicula("idJG").Value = CInt(strSubOff)
        rsPelicula("dorJG").Value = iNumJugSale
        rsPelicula("Importancia").Value = 2                 'Es moderada porque es sustitución
        rsPelicula("idEvento").Value = 5                    'Es la jugada de sustitución
        ' A substitution writes 0 to all three timeline classifiers.
        rsPelicula("C1").Value = 0
        rsPelicula("C2").Value = 0
        rsPelicula("C3").Value = 0

        'Jugador entrante
        strSubOn = Trim(XmlJug(iOrd).SelectSingleNode("@SubOn").Value)
        iSubOn = CInt(Mid(Trim(strSubOn), 2))    'quitamos la P inicial
        iNumJugEntra = 0
        sNomJugEntra = ""
        strSubOn = Trim(GetNIDGs(bdTmp, iSubOn, iNumJugEntra, sNomJugEntra))

        'Actualizamos la BD con la información de SUSTITUCIONES almacenada en el XML Sustituciones.XML
        rsAlineacion("NumJugEntra").Value = iNumJugEntra
        rsAlineacion("CodLV").Value = iCodLV
        rsAlineacion("Equipo").Value = strEquipos(iCodLV - 1).sNom
        ' The player coming on goes into the JA1 slot, while the player going off takes the JG
        ' slot.
        rsPelicula("JA1").Value = sNomJugEntra
        rsPelicula("idJA1").Value = CInt(strSubOn)
        rsPelicula("dorJA1").Value = iNumJugEntra

        rsAlineacion.Update(dbUpdateRegular, False)
        rsAlineacion.Close()
        rsPelicula.Update(dbUpdateRegular, False)
        rsPelicula.Close()
    End Sub

    ''Insertamos al jugador en la tabla alineación de la BDTemporada
    Public Sub AnadirJugadorAlineacion2(ByVal bdInf As Database, ByVal bdTmp As Database, _
                                        ByVal lIdElvitra As Integer, ByVal sNom As String, _
                                        ByVal lIdEqElvitra As Integer, ByVal iCLV As Short, _
                                        ByRef codDem As Short)

        Dim rsAlineacion As DAO.Recordset
        Dim strBuscar As String
        Dim strNomJug As String

        ' lIdElvitra is an Integer, so its text can be concatenated into the query without quotes.
        strBuscar = "SELECT * FROM Alineacion WHERE idElvitra = " & Trim(CStr(lIdElvitra))
        rsAlineacion = bdTmp.OpenRecordset(strBuscar, RecordsetTypeEnum.dbOpenDynaset)

        If rsAlineacion.EOF = True Then

            rsAlineacion.AddNew()

            'Inicializamos el registro
            Call InicializarRecordset(rsAlineacion)

            rsAlineacion.Fields("idElviTra").Value = lIdElvitra
            strNomJug = ""
            ' strNomJug is reset first. The player name stored below is whatever this call leaves
            ' in it.
            rsAlineacion.Fields("NIDJugador").Value = GetIdGs(lIdElvitra, strNomJug, codDem)
            rsAlineacion("Jugador").Value = strNomJug
            rsAlineacion("CodLV").Value = iCLV
            ' Only iCLV 1 is home (L); any other value is stored as V. The team arrays below still
            ' need iCLV to be 1 or 2.
            If iCLV = 1 Then
                rsAlineacion("LocalVisitante").Value = "L"
            Else
                rsAlineacion("LocalVisitante").Value = "V"
            End If


            rsAlineacion("CodDemarcacion").Value = codDem

            ' Codes 1, 2 and 3 map to goalkeeper, defender and midfielder. Every other value,
            ' including 0, is stored as forward.
            Select Case codDem
                Case 1
                    rsAlineacion("Demarcacion").Value = "Portero"
                Case 2
                    rsAlineacion("Demarcacion").Value = "Defensa"
                Case 3
                    rsAlineacion("Demarcacion").Value = "Centrocampista"
                Case Else
                    rsAlineacion("Demarcacion").Value = "Delantero"
            End Select
            ' The Portero flag is set only for code 1. Otherwise it keeps the value given to it by
            ' InicializarRecordset.
            If codDem = 1 Then
                rsAlineacion("Portero").Value = True
            End If
            rsAlineacion("CodigoEquipo").Value = strEquipos(iCLV - 1).nidGs
            rsAlineacion("NombreEquipo").Value = strEquipos(iCLV - 1).sNom
            rsAlineacion("Puesto").Value = "R"
            rsAlineacion("CodPuesto").Value = 10


            rsAlineacion.Update(dbUpdateRegular, False)

        Else
            If rsAlineacion("NIDJugador").Value < 0 Then
            End If
        End If

        ' The recordset is closed on both paths, whether or not a row was added.
        rsAlineacion.Close()

    End Sub

#End Region


End Module
