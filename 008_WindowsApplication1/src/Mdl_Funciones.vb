Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Xml
Partial Module Mdl_Funciones
    'Para realizar un tratamiento de los archivos XML
    Dim XmlElvitra As XmlDocument
    Dim XmlEvents As XmlNodeList
    Dim XmlJug As XmlNodeList
    Dim XmlData As XmlNodeList
    'Para controlar si se ha incluido el árbito
    Dim bArbitroIncluido As Boolean
    Public Sub CargarXmlElvitra(ByVal szFile As String, ByVal szBase As String)
        Dim bd As DAO.Database
        Dim Rs As DAO.Recordset
        Dim sql As String
        Dim sColumna, sDato, sValor As String
        '21-02-2013 Errores por idElviTra duplicados. Vamos a comprobar lo contrario
        '21/01/2014
        Dim n, nEvtos, i, iCol As Short
        Dim lIdEvento As Integer


        Globales.bd = New DaoBase
        bd = Globales.bd.OpenDatabase(szBase)

        Try
            XmlElvitra = New XmlDocument
            XmlElvitra.Load(szFile)

        Catch ex As Exception
            ' A file that cannot be loaded is logged as an alert, and nothing is imported from it.
            WriteLog("CargarXMlElvitra: No se ha podido cargar el archivo: " & szFile & " Err:" & ex.ToString, 1)
            bd.Close()
            Exit Sub
        End Try

        'CARGAMOS LOS EVENTOS
        XmlEvents = XmlElvitra.SelectNodes("SoccerEventPositions/Event")
        nEvtos = XmlEvents.Count
        For n = 0 To nEvtos - 1
            iCol = XmlEvents.Item(n).Attributes.Count()
            ' The first attribute of each Event element is taken as the event ID, so this relies
            ' on attribute order in the feed, not on the attribute name.
            lIdEvento = CLng(XmlEvents.Item(n).Attributes.Item(0).Value)

            'Creamos el evento de elvitra
            sql = "SELECT * FROM EventosElvitra WHERE ID = " & Trim(lIdEvento)
            Rs = bd.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)
            ' Events are only inserted. An ID already in EventosElvitra keeps its first values even
            ' if a later feed sends different attributes.
            If Rs.EOF = True Then
                'No existe el registro, lo creamos
                Rs.AddNew()
                InicializarRecordset(Rs)
                For i = 0 To iCol - 1
                    'Hacemos el update del registro de maestro de evento                 
                    sColumna = XmlEvents.Item(n).Attributes.Item(i).Name
                    sValor = Trim(XmlEvents.Item(n).Attributes.Item(i).Value)
                    Select Case sColumna
                        'Las coordnadas en Gs se multiplican hasta 1000
                        Case "x", "y", "end_x", "end_y", "z", "end_z"
                            If Not IsNumeric(sValor) Then
                                sValor = "-0,001"
                            End If
                            ' Coordinates are stored multiplied by 1000 so they fit integer
                            ' columns, e.g. 52.4 becomes 52400. A non-numeric value is replaced
                            ' first so that CSng does not fail; under a culture with a comma
                            ' decimal separator it ends as -1.
                            sValor = Trim(CSng(sValor) * 1000)
                        Case Else

                    End Select
                    ' Each XML attribute name is used directly as a column name, so every
                    ' attribute of an Event needs a matching EventosElvitra column or Fields raises
                    ' an error.
                    Rs.Fields(sColumna).Value = Trim(sValor)
                Next
                Rs.Update()
            End If
            Rs.Close()
        Next
        '**********************************
        'Borrado de eventos
        XmlEvents = Nothing
        XmlEvents = XmlElvitra.SelectNodes("SoccerEventPositions/DeletedEvent")
        nEvtos = XmlEvents.Count
        For n = 0 To nEvtos - 1
            iCol = XmlEvents.Item(n).Attributes.Count()
            lIdEvento = CLng(XmlEvents.Item(n).Attributes.Item(0).Value)

            'Marcamos el evento de elvitra como borrado
            sql = "SELECT Borrado FROM EventosElvitra WHERE ID = " & Trim(lIdEvento)
            Rs = bd.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)
            ' A DeletedEvent whose ID was never imported is ignored. Existing rows are flagged
            ' rather than removed.
            If Rs.EOF = False Then
                'Existe el registro               
                Rs.Edit()
                Rs.Fields("Borrado").Value = 1
                Rs.Update()
            End If
            Rs.Close()
        Next
        ''*************************************************
        bd.Close()
    End Sub
    Public Sub WriteLog(ByVal Texto As String, ByVal iCat As Short)

        'CAtegor[ia for Expla, 0 saca todos los log, 1 solo alertas, 2 solo detecciones de eventos]
        Dim sFic As String
        Dim f As Object
        Dim Al As Object

        ' With TraceLevel 0 only category 1 (alerts) is written. Any other level writes every
        ' category.
        Select Case TraceLevel
            Case 0
                If iCat <> 1 Then
                    Exit Sub
                End If
        End Select

        Try
            f = TimeOfDay()
            ' One log file per day, named with sFechaHoy. The folder is created on first use.
            sFic = DiscoBase & "\drasara\log\PrivoTec_" & sFechaHoy & ".log"
            If Not My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\log") Then
                MkDir(DiscoBase & "\drasara\log")
            End If

            ' File number 10 is fixed. Any error while writing is swallowed, so logging never
            ' stops an import.
            FileOpen(10, sFic, OpenMode.Append)
            PrintLine(10, Trim(f) & ": " & Texto)
            FileClose(10)

        Catch ex As Exception
        End Try

    End Sub
  
    Public Sub AnadirJugadorAlineacion(ByVal bdTmp As DAO.Database, ByVal lIdElvitra As Integer, ByVal sNom As String, ByVal iCLV As Short, ByRef codDem As Short)
        Dim Rs As DAO.Recordset
        Dim sql As String
        Dim sValor As String

        ' A player already in Alineacion is left unchanged.
        sql = "SELECT * FROM Alineacion WHERE idElvitra = " & Trim(lIdElvitra)
        Rs = bdTmp.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Rs.EOF = True Then
            'No existe el registro, asignamos la valor
            Rs.AddNew()
            InicializarRecordset(Rs)
            Rs.Fields("idElviTra").Value = lIdElvitra
            'Saco el id de Gs
            sValor = ""
            ' GetIdGs returns the player name in sValor and the position code in codDem, both by
            ' reference.
            Rs.Fields("NIDJugador").Value = GetIdGs(lIdElvitra, sValor, codDem)
            Rs.Fields("Jugador").Value = sValor
            'Local o visitante
            Rs.Fields("CodLV").Value = iCLV
            If iCLV = 1 Then
                Rs.Fields("LocalVisitante").Value = "L"
            Else
                Rs.Fields("LocalVisitante").Value = "V"
            End If

            'Por ahora le ponemos de todo. Planteara el partido con algún programa con las coordenadas
            Rs.Fields("CodDemarcacion").Value = codDem

            ' Codes 1 to 3 map to goalkeeper, defender and midfielder. Any other code, including
            ' 0, becomes forward.
            Select Case codDem
                Case 1
                    Rs.Fields("Demarcacion").Value = "Portero"
                Case 2
                    Rs.Fields("Demarcacion").Value = "Defensa"
                Case 3
                    Rs.Fields("Demarcacion").Value = "Centrocampista"
                Case Else
                    Rs.Fields("Demarcacion").Value = "Delantero"

            End Select

            If codDem = 1 Then
                Rs.Fields("Portero").Value = True
            End If
          
            ' iCLV is 1 for home and 2 for away, so index 0 of strEquipos is the home team.
            Rs.Fields("CodigoEquipo").Value = strEquipos(iCLV - 1).nidGs
            Rs.Fields("NombreEquipo").Value = strEquipos(iCLV - 1).sNom

            ' New players are always added as substitutes (R, code 10).
            Rs.Fields("Puesto").Value = "R" 'Suplente
            Rs.Fields("CodPuesto").Value = 10 'Suplente
         
            Rs.Update()
        Else
            If Rs.Fields("NIDJugador").Value < 0 Then

            End If
        End If
        Rs.Close()
    End Sub
    Public Sub IncluirEquipos(ByVal bdTmp As DAO.Database)
        Dim Rs As DAO.Recordset
        Dim RsG As DAO.Recordset
        Dim sql As String
        Dim c As Integer
        sql = "SELECT * FROM Equipos"
        RsG = bdTmp.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        sql = "SELECT * FROM DatosGenerales"
        Rs = bdTmp.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Rs.EOF = True Then
            'No existe el registro, asignamos la valor
            Rs.AddNew()
        Else
            Rs.Edit()
        End If
        ' Each call adds two new rows, CodLV 1 for home and CodLV 2 for away, whatever rows
        ' Equipos already holds.
        For c = 0 To 1
            RsG.AddNew()
            'Metemos los datos generales
            InicializarRecordset(RsG)
            RsG.Fields("CodLV").Value = c + 1
            If c = 0 Then
                RsG.Fields("Nombre").Value = "Local"
            Else
                RsG.Fields("Nombre").Value = "Visitante"
            End If


            RsG.Fields("NIDEquipo").Value = strEquipos(c).nidGs
            RsG.Fields("NombreEquipo").Value = strEquipos(c).sNom
            RsG.Fields("AliC").Value = 2
            RsG.Update()

        Next
        ' The score is written home first, e.g. "2 - 1". The penalty score uses the same format.
        Rs.Fields("Resultado").Value = Trim(strEquipos(0).Goles) & " - " & Trim(strEquipos(1).Goles)
        Rs.Fields("ResultadoPenaltis").Value = Trim(strEquipos(0).GolesPenaltis) & " - " & Trim(strEquipos(1).GolesPenaltis)
        Rs.Update()
        Rs.Close()
        RsG.Close()
    End Sub
    Public Sub ActualizarGol(ByVal bdTmp As DAO.Database, ByVal iOrd As Short, ByVal iCodLV As Integer)
        Dim iCont As Integer
        Dim iMin, iPart As Short
        Dim Rs As DAO.Recordset
        Dim sql, sAtributo As String
        Dim codDem As Short
        'Para el curruptelea
        Dim lCorr As Integer
        Dim lIdEvento As Integer
        Dim lTiempoPartido As Short
        Dim codName As String

        'IdEvento
        sAtributo = Trim(XmlJug(iOrd).SelectSingleNode("@EventNumber").Value)
        'Buscamos del jugador el nidElviTra
        sql = "SELECT * FROM Gol WHERE EventNumber = " & Trim(CInt(sAtributo))
        Rs = bdTmp.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Rs.EOF = True Then
            'No existe el registro, lo creamos
            Rs.AddNew()

            'Valor de creacion
            Rs.Fields("Enviado").Value = 0
            Rs.Fields("Borrado").Value = 0
            Rs.Fields("Corregido").Value = 0
            Rs.Fields("EventNumber").Value = CInt(sAtributo)
            Rs.Fields("Period").Value = Trim(XmlJug(iOrd).SelectSingleNode("@Period").Value)
            'Top Seg para calcular el cirtirml
            sAtributo = Trim(XmlJug(iOrd).SelectSingleNode("@Time").Value)
            lTiempoPartido = CShort(sAtributo)
            Rs.Fields("Time").Value = lTiempoPartido

            ' GetTiempoPartidoDeEstado returns the Parte value and fills iMin by reference.
            Rs.Fields("Parte").Value = GetTiempoPartidoDeEstado(bdTmp, Rs.Fields("Period").Value, lTiempoPartido, iMin, iPart)
            Rs.Fields("Min").Value = iMin

            sAtributo = Trim(XmlJug(iOrd).SelectSingleNode("@PlayerRef").Value)
            ' The first character of the player reference is dropped before the rest is converted
            ' to an integer.
            iCont = CInt(Mid(Trim(sAtributo), 2))
            Rs.Fields("PlayerRef").Value = iCont

            'IdGs
            codDem = 0
            codName = ""
            ' GetNIDGs fills codDem by reference, and that value is stored in Dor.
            Rs.Fields("NidGs").Value = GetNIDGs(bdTmp, iCont, codDem, codName)
            Rs.Fields("Dor").Value = codDem

            'Propieades propias del gol
            Rs.Fields("CodLV").Value = iCodLV
            Rs.Fields("CodEq").Value = strEquipos(iCodLV - 1).nidGs

            sAtributo = Trim(XmlJug(iOrd).SelectSingleNode("@Type").Value)
            Rs.Fields("Type").Value = sAtributo
            '20240207
            'conversion gol
            ' 1 >> Normal 
            ' 2 >> Cabecera
            ' 3 >> Gol en propia
            ' 4 >> Penalty
            Select Case UCase(Trim(sAtributo))
                ' Only GOAL, PENALTY and OWN are mapped. Any other type is recorded as a normal
                ' goal (1).
                Case "GOAL"
                    Rs.Fields("Tipo").Value = 1
                Case "PENALTY"
                    Rs.Fields("Tipo").Value = 4
                Case "OWN"
                    Rs.Fields("Tipo").Value = 3
                Case Else
                    'Cambiar aquí a 1 lo warning. 260913
                    Rs.Fields("Tipo").Value = 1
            End Select

        Else
            'Está seleccionado como borrado, lo desselecionamos
            Rs.Edit()
            Rs.Fields("Borrado").Value = 0

        End If
        ' This Update commits both the new row and the edit that clears Borrado.
        Rs.Update()
        Rs.Close()
    End Sub
    Public Sub ActualizarEstado(ByVal bdTmp As DAO.Database)
        Dim sql, sEstadoPartido As String
        Dim Rs As DAO.Recordset
        '20150120
        sql = "SELECT * FROM DatosGenerales"
        Rs = bdTmp.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Rs.EOF = True Then
            'No existe el registro, lo creamos
            Rs.AddNew()
            InicializarRecordset(Rs)

            'Inicalizamos los tiempos de los partidos paraprogramar los que no lleguen
            InicializarTiempoPartesSegunEstado(Rs)

        Else
            Rs.Edit()
        End If
        'Grabamos datos del estado del partido
        'Debe haber jugadores y alineaciones. En el vest aparece la alineación
        Select Case UCase(strEstado.Period)

            Case "FULLTIME"
                'Partido Finalizado
                strEstado.Estado = 7
                sEstadoPartido = "Finalizado"
                Select Case strEstado.Parte
                    Case 2 'Finalizado
                        ' A match finished after two periods stores the second half as Min * 60,
                        ' e.g. 94 becomes 5640. The first half is fixed at 2700 seconds (45
                        ' minutes).
                        Rs.Fields("NSegundos2Parte").Value = strEstado.Min * 60
                        Rs.Fields("NSegundos1Parte").Value = 2700 'Por poner unos segundos de sobra.
                    Case 4
                        Rs.Fields("NSegundos2Parte").Value = 2700 'Por poner unos segundos de sobra.
                        Rs.Fields("NSegundos1Parte").Value = 2700 'Por poner unos segundos de sobra.
                        ' 900 seconds is one 15-minute extra-time period. The last period takes
                        ' the final minute count.
                        Rs.Fields("NSegundos3Parte").Value = 900  'Por poner unos segundos de sobra.
                        Rs.Fields("NSegundos4Parte").Value = strEstado.Min * 60
                End Select
            'Dentro de SHOOTOUT pone el resultado de la tanganada y el código 25. Deberia terminar con un FULLTIME. Puesto el valor en FULLTIME

            Case "FIRSTHALF"
                'Primera parte
                strEstado.Estado = 1
                sEstadoPartido = "En juego"
                'Comprobamos que se han metdo todos los goles
                'Los datos pueden llegar antes que la entrada del estado partido
                Rs.Fields("NSegundos1Parte").Value = strEstado.Time * 60

            Case "SECONDHALF"
                'Segunda parte
                strEstado.Estado = 3
                sEstadoPartido = "En juego"
                'Comprobamos que se han metdo todos los goles
                'Los datos pueden llegar antes que la entrada del estado partido

                Rs.Fields("NSegundos2Parte").Value = (strEstado.Time * 60) - Rs.Fields("NSegundos1Parte").Value

            Case "HALFTIME"
                'Descanso
                strEstado.Estado = 2
                sEstadoPartido = "Descanso"
                Select Case strEstado.Parte
                    Case 1 'Descanso del primer tiempo
                        Rs.Fields("NSegundos1Parte").Value = strEstado.Time * 60
                    Case 2 'Descanso del segundo tiempo
                        Rs.Fields("NSegundos2Parte").Value = (strEstado.Time * 60) - Rs.Fields("NSegundos1Parte").Value
                    Case 3 'Descanso del primer tiempo extra. Venimos de un tiempo extra >> La prórroga del descanso debe estar inicializada
                        ' This subtracts both halves already stored, so those fields must hold
                        ' values from earlier feeds or from InicializarTiempoPartesSegunEstado.
                        Rs.Fields("NSegundos3Parte").Value = (strEstado.Time * 60) - Rs.Fields("NSegundos1Parte").Value - Rs.Fields("NSegundos2Parte").Value

                End Select
            Case "EXTRAFIRSTHALF"
                '4
                strEstado.Estado = 4
                sEstadoPartido = "En juego"
                ' Extra-time lengths are derived by subtracting all earlier stored periods from
                ' the total, so the periods must be recorded in order.
                Rs.Fields("NSegundos3Parte").Value = (strEstado.Time * 60) - Rs.Fields("NSegundos1Parte").Value - Rs.Fields("NSegundos2Parte").Value

            Case "EXTRASECONDHALF"
                '5
                strEstado.Estado = 5
                sEstadoPartido = "En juego"
                'Comprobamos que se han metdo todos los goles
                'Los datos pueden llegar antes que la entrada del estado partido
                Rs.Fields("NSegundos4Parte").Value = (strEstado.Time * 60) - Rs.Fields("NSegundos1Parte").Value - Rs.Fields("NSegundos2Parte").Value - Rs.Fields("NSegundos3Parte").Value

            Case "SHOOTOUT"
                'Planteamos la tanda de penaltis como un tiempo mas en la duracion del partido
                'Cuando termine se debe poner el resultado
                'Ojo parce que se manda el marcador y tambien un FULLTIME
                strEstado.Estado = 6
                sEstadoPartido = "En lanzamientos desde el punto de penalti"

                Select Case strEstado.Parte
                    Case 2 'La tanganda se va hasta la 2º prórroga porque hay partido de ida y vuelta. De momento no lo tenemos en cuenta
                        '15-01-13, no se debe acumular el tiempo de la ronda de penaltis en la duración del partido
                        Rs.Fields("NSegundos2Parte").Value = (strEstado.Time * 60) - Rs.Fields("NSegundos1Parte").Value
                    Case 4
                        Rs.Fields("NSegundos4Parte").Value = (strEstado.Time * 60) - Rs.Fields("NSegundos1Parte").Value - Rs.Fields("NSegundos2Parte").Value - Rs.Fields("NSegundos3Parte").Value
                End Select

            Case "PREMATCH"
                strEstado.Estado = 0
                sEstadoPartido = "Sin comenzar"

            Case Else
                strEstado.Estado = 0
                sEstadoPartido = "Sin comenzar"

        End Select
        ' State codes: 0 not started, 1 first half, 2 half time, 3 second half, 4 and 5 extra
        ' time, 6 shootout, 7 finished. Any unknown period counts as not started.
        Rs.Fields("CodEstadoPartido").Value = strEstado.Estado
        Rs.Fields("EstadoPartido").Value = sEstadoPartido

        Rs.Fields("Parte").Value = strEstado.Parte
        Rs.Fields("MinutoPartido").Value = strEstado.Min
        Rs.Fields("SegundoPartido").Value = strEstado.Seg

        ' CInt rounds Time before converting it to seconds, while DuracionPartido below uses Time
        ' as it stands.
        Rs.Fields("NSegundosTotales").Value = CInt(strEstado.Time) * 60

        '20230908
        Rs.Fields("DuracionPartido").Value = strEstado.Time * 60

        Rs.Update()
        Rs.Close()

    End Sub
    Public Sub ActualizarCambio(ByVal bdTmp As DAO.Database, ByVal iOrd As Short, ByVal iCodLV As Integer)
        Dim iCont, lIdEvento As Integer
        Dim sql, sAtributo As String
        Dim iMin As Short
        Dim Rs As DAO.Recordset
        Dim lContOut As Object
        Dim sNom, sAp, codName As String
        Dim lTiempoPartido As Short
        Dim lContOut2, codDem As Short

        'IdEvento
        sAtributo = Trim(XmlJug(iOrd).SelectSingleNode("@EventNumber").Value)

        'Buscamos del jugador el nidElviTra
        sql = "SELECT * FROM Cambios WHERE EventNumber = " & Trim(CInt(sAtributo))
        ' Substitutions are keyed by EventNumber, as goals are. A repeated event only clears
        ' Borrado.
        Rs = bdTmp.OpenRecordset(sql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Rs.EOF = True Then
            'No existe el registro, lo creamos
            Rs.AddNew()
            'Valor de creacion
            Rs.Fields("Actualizado").Value = 0
            Rs.Fields("Borrado").Value = 0
            Rs.Fields("Corregido").Value = 0
            Rs.Fields("EventNumber").Value = CInt(sAtributo)
            Rs.Fields("Period").Value = Trim(XmlJug(iOrd).SelectSingleNode("@Period").Value)

            'Segundo Top Ordinal
            sAtributo = Trim(XmlJug(iOrd).SelectSingleNode("@Time").Value)
            lTiempoPartido = CShort(sAtributo)
            Rs.Fields("Time").Value = lTiempoPartido

            'El jugador que sale (SubOff)
            sAtributo = Trim(XmlJug(iOrd).SelectSingleNode("@SubOff").Value)
            ' SubOff and SubOn use the same reference format as PlayerRef, with the first
            ' character dropped.
            iCont = CInt(Mid(Trim(sAtributo), 2))
            Rs.Fields("SubOff").Value = iCont
            'El idGS de SubOff 
            codDem = 0
            codName = ""
            Rs.Fields("GsSubOff").Value = GetNIDGs(bdTmp, iCont, codDem, codName)

            'EL jugador que entra(SubOn)
            sAtributo = Trim(XmlJug(iOrd).SelectSingleNode("@SubOn").Value)
            iCont = CInt(Mid(Trim(sAtributo), 2))
            Rs.Fields("SubOn").Value = iCont
            'El idGS de SubOn 
            codDem = 0
            codName = ""
            Rs.Fields("GsSubOn").Value = GetNIDGs(bdTmp, iCont, codDem, codName)

            Rs.Fields("CodLV").Value = iCodLV
            '20120613
            Rs.Fields("CodEq").Value = strEquipos(iCodLV - 1).nidGs
        Else
            'Está seleccionado como borrado, lo desselecionamos
            Rs.Edit()
            Rs.Fields("Borrado").Value = 0
        End If

        Rs.Update()
        Rs.Close()
    End Sub

    

End Module
