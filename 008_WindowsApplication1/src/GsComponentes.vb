' Las tres librerías del fabricante que 008 (y 038) crean por su CLSID (GsEstMix.EstMix, GsCrearPOL.CrearBasePol,
' GsPartXml.PartXml), con los miembros que llaman MdlEventos.CargaMySql.vb, mdlEventos.vb y 038 Mdl_Importar.vb /
' Mdl_Actualizaciones.vb. Trabajan con DAO sobre la base del partido (la .mdb hecha con BaseModeloPartidoIntegracion_V6).
Namespace Global.GsEstMix
    Public Class EstMix
        Public DiscoBase As String

        ''' <summary>
        ''' Estadísticas del partido MIX en su base (sBasePartido, la .mdb del partido): rehace las tablas de jugadores
        ''' EquipoLocal/EquipoVisitante y de flujo EquiposFlow/JugadoresFlow desde la alineación (contadores a 0, que
        ''' luego completa ComprobarEventosF24Base por idElvitra) y suma en Equipos y en los jugadores las jugadas, las
        ''' tarjetas (CodColor 1 amarilla, otro roja), los cambios y los remates que ya están en RematePuerta (los de una
        ''' importación anterior del mismo F24: ComprobarEventosF24Base sólo los cuenta por zona).
        ''' </summary>
        Public Sub EstPart(ByVal sBasePartido As String)
            Dim bd As DAO.Database = New DAO.DBEngine().Workspaces(0).OpenDatabase(sBasePartido)
            Try
                RellenarJugadores(bd, "EquipoLocal", 1, False)
                RellenarJugadores(bd, "EquipoVisitante", 2, False)
                RellenarJugadores(bd, "JugadoresFlow", 0, True)

                Dim rsEq As DAO.Recordset = bd.OpenRecordset("SELECT * FROM Equipos ORDER BY CodLV", DAO.RecordsetTypeEnum.dbOpenDynaset)
                Dim rsFl As DAO.Recordset = bd.OpenRecordset("SELECT * FROM EquiposFlow", DAO.RecordsetTypeEnum.dbOpenDynaset)
                Do While Not rsFl.EOF
                    rsFl.Delete()
                    rsFl.MoveNext()
                Loop
                Do While Not rsEq.EOF
                    Dim iCodLV As Integer = rsEq.Fields("CodLV").Value
                    rsEq.Edit()
                    rsEq.Fields("NumJugadas").Value = Contar(bd, "JugadasFlow", "CodigoEquipo = " & iCodLV)
                    rsEq.Fields("NumTarjetasAmarillas").Value = Contar(bd, "Tarjeta", "CodLV = " & iCodLV & " AND CodColor = 1")
                    rsEq.Fields("NumTarjetasRojas").Value = Contar(bd, "Tarjeta", "CodLV = " & iCodLV & " AND CodColor <> 1")
                    rsEq.Fields("NumCambios").Value = Contar(bd, "Cambios", "CodLV = " & iCodLV)
                    For Each sCol As String In REMATES
                        rsEq.Fields(sCol).Value = 0
                    Next
                    rsEq.Update()

                    rsFl.AddNew()
                    Iniciar(rsFl)
                    rsFl.Fields("CodLV").Value = iCodLV
                    rsFl.Fields("idElvitra").Value = rsEq.Fields("idElvitra").Value
                    rsFl.Fields("NombreEquipo").Value = Trim(rsEq.Fields("NombreEquipo").Value & "")
                    rsFl.Update()
                    rsEq.MoveNext()
                Loop
                rsFl.Close()
                rsEq.Close()

                ' Tarjetas de cada jugador, por su dorsal (Tarjeta.NumJug) en la tabla de su equipo.
                Dim rsT As DAO.Recordset = bd.OpenRecordset("SELECT CodLV, NumJug, CodColor FROM Tarjeta", DAO.RecordsetTypeEnum.dbOpenSnapshot)
                Do While Not rsT.EOF
                    Dim sCol As String = If(rsT.Fields("CodColor").Value = 1, "NumTarjetasAmarillas", "NumTarjetasRojas")
                    Dim rsJ As DAO.Recordset = bd.OpenRecordset("SELECT " & sCol & " FROM " & If(rsT.Fields("CodLV").Value = 1, "EquipoLocal", "EquipoVisitante") &
                                                                " WHERE Numero = " & rsT.Fields("NumJug").Value, DAO.RecordsetTypeEnum.dbOpenDynaset)
                    If Not rsJ.EOF Then
                        rsJ.Edit()
                        rsJ.Fields(0).Value = rsJ.Fields(0).Value + 1
                        rsJ.Update()
                    End If
                    rsJ.Close()
                    rsT.MoveNext()
                Loop
                rsT.Close()

                ' Cada remate, al equipo lanzador y a su dorsal (NumJugLanzador) en la tabla de su equipo.
                Dim rsR As DAO.Recordset = bd.OpenRecordset("SELECT E.CodLV, R.NumJugLanzador, R.IDResultado, R.IDOrigen, R.IDCaractCorporal FROM RematePuerta R, Equipos E" &
                                                            " WHERE E.NombreEquipo = R.EquipoLanzador", DAO.RecordsetTypeEnum.dbOpenSnapshot)
                Do While Not rsR.EOF
                    For Each sCol As String In ColumnasRemate(rsR.Fields("IDResultado").Value, rsR.Fields("IDOrigen").Value, rsR.Fields("IDCaractCorporal").Value)
                        Sumar(bd, "Equipos", sCol, "CodLV = " & rsR.Fields("CodLV").Value)
                        Sumar(bd, If(rsR.Fields("CodLV").Value = 1, "EquipoLocal", "EquipoVisitante"), sCol, "Numero = " & rsR.Fields("NumJugLanzador").Value)
                    Next
                    rsR.MoveNext()
                Loop
                rsR.Close()
            Finally
                bd.Close()
            End Try
        End Sub

        ''' <summary>Los contadores de remates de Equipos y de los jugadores, los que suma AnadirRemate (Mdl_Estadisticas).</summary>
        Private Shared ReadOnly REMATES As String() = {"NumRemates", "NumRematesFuera", "NumRematesPoste", "NumRematesPorteria",
            "NumRematesSalvados", "NumRematesOtroResultado", "NumRematesJugadaColectiva", "NumAsistencias", "NumRematesJugadaIndividual",
            "NumRematesPenalty", "NumRematesOtroTipo", "NumRematesFaltaDirecta", "NumRematesRemateFalta", "NumRematesCornerDirecto",
            "NumRematesRemateCorner", "NumRematesSaqueBanda", "NumRematesBalonParado", "NumRematesPieDerecho", "NumRematesPieIzquierdo",
            "NumRematesCabeza", "NumRematesOtros"}

        ''' <summary>
        ''' Los contadores en que cuenta un remate, como en AnadirRemate: el total, su resultado (IDResultado 7 en ninguno), su
        ''' origen (IDOrigen 1 también en asistencias, 5 en ninguno, 7 a 11 también en balón parado) y su parte del cuerpo.
        ''' </summary>
        Private Shared Function ColumnasRemate(ByVal iResultado As Integer, ByVal iOrigen As Integer, ByVal iCuerpo As Integer) As List(Of String)
            Dim l As New List(Of String) From {"NumRemates"}
            Select Case iResultado
                Case 1 : l.Add("NumRematesFuera")
                Case 2 : l.Add("NumRematesPoste")
                Case 3 : l.Add("NumRematesPorteria")
                Case 4 : l.Add("NumRematesSalvados")
                Case 7
                Case Else : l.Add("NumRematesOtroResultado")
            End Select
            Select Case iOrigen
                Case 1 : l.AddRange({"NumRematesJugadaColectiva", "NumAsistencias"})
                Case 2 : l.Add("NumRematesJugadaIndividual")
                Case 3 : l.Add("NumRematesPenalty")
                Case 5
                Case 7 : l.AddRange({"NumRematesFaltaDirecta", "NumRematesBalonParado"})
                Case 8 : l.AddRange({"NumRematesRemateFalta", "NumRematesBalonParado"})
                Case 9 : l.AddRange({"NumRematesCornerDirecto", "NumRematesBalonParado"})
                Case 10 : l.AddRange({"NumRematesRemateCorner", "NumRematesBalonParado"})
                Case 11 : l.AddRange({"NumRematesSaqueBanda", "NumRematesBalonParado"})
                Case Else : l.Add("NumRematesOtroTipo")
            End Select
            Select Case iCuerpo
                Case 1 : l.Add("NumRematesPieDerecho")
                Case 2 : l.Add("NumRematesPieIzquierdo")
                Case 3 : l.Add("NumRematesCabeza")
                Case Else : l.Add("NumRematesOtros")
            End Select
            Return l
        End Function

        ''' <summary>Suma 1 a sCol en la fila de sTabla que cumple sWhere (ninguna: nada).</summary>
        Private Shared Sub Sumar(ByVal bd As DAO.Database, ByVal sTabla As String, ByVal sCol As String, ByVal sWhere As String)
            Dim rs As DAO.Recordset = bd.OpenRecordset("SELECT " & sCol & " FROM " & sTabla & " WHERE " & sWhere, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If Not rs.EOF Then
                rs.Edit()
                rs.Fields(0).Value = rs.Fields(0).Value + 1
                rs.Update()
            End If
            rs.Close()
        End Sub

        ''' <summary>Vacía sTabla y le pone una fila por jugador de la alineación (iCodLV 0: los dos equipos).</summary>
        Private Shared Sub RellenarJugadores(ByVal bd As DAO.Database, ByVal sTabla As String, ByVal iCodLV As Integer, ByVal bFlow As Boolean)
            Dim rs As DAO.Recordset = bd.OpenRecordset("SELECT * FROM " & sTabla, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Do While Not rs.EOF
                rs.Delete()
                rs.MoveNext()
            Loop
            Dim rsAl As DAO.Recordset = bd.OpenRecordset("SELECT idElvitra, NIDJugador, Jugador, NombreEquipo, Dorsal, CodLV FROM Alineacion" &
                                                         If(iCodLV > 0, " WHERE CodLV = " & iCodLV, ""), DAO.RecordsetTypeEnum.dbOpenSnapshot)
            Do While Not rsAl.EOF
                rs.AddNew()
                Iniciar(rs)
                rs.Fields("idElvitra").Value = rsAl.Fields("idElvitra").Value
                rs.Fields("Nombre").Value = Trim(rsAl.Fields("Jugador").Value & "")
                If bFlow Then
                    rs.Fields("CodLV").Value = rsAl.Fields("CodLV").Value
                    rs.Fields("Dorsal").Value = rsAl.Fields("Dorsal").Value
                Else
                    rs.Fields("NIDJugador").Value = rsAl.Fields("NIDJugador").Value
                    rs.Fields("Numero").Value = rsAl.Fields("Dorsal").Value
                    rs.Fields("NombreEquipo").Value = Trim(rsAl.Fields("NombreEquipo").Value & "")
                End If
                rs.Update()
                rsAl.MoveNext()
            Loop
            rsAl.Close()
            rs.Close()
        End Sub

        ''' <summary>Fila nueva sin nulos: texto "" y números 0 (salvo el autonumérico).</summary>
        Friend Shared Sub Iniciar(ByVal rs As DAO.Recordset)
            For i As Integer = 0 To rs.Fields.Count - 1
                If (rs.Fields(i).Attributes And DAO.FieldAttributeEnum.dbAutoIncrField) = 0 Then
                    rs.Fields(i).Value = If(rs.Fields(i).Type = DAO.DataTypeEnum.dbText Or rs.Fields(i).Type = DAO.DataTypeEnum.dbMemo, CObj(""), CObj(0))
                End If
            Next
        End Sub

        Private Shared Function Contar(ByVal bd As DAO.Database, ByVal sTabla As String, ByVal sWhere As String) As Integer
            Dim rs As DAO.Recordset = bd.OpenRecordset("SELECT COUNT(*) FROM " & sTabla & " WHERE " & sWhere, DAO.RecordsetTypeEnum.dbOpenSnapshot)
            Contar = CInt(rs.Fields(0).Value)
            rs.Close()
        End Function
    End Class
End Namespace
Namespace Global.GsCrearPOL
    Public Class CrearBasePol
        ''' <summary>
        ''' Base POL (la base de narración de la que el MIX toma las estadísticas) sBasePol a partir de la base del
        ''' partido sBasePartido: sus tablas y filas copiadas (una base POL que ya existe se vacía y se vuelve a llenar),
        ''' con las estadísticas de GsEstMix calculadas en la copia.
        ''' </summary>
        Public Sub POLObtenerBase(ByVal sBasePartido As String, ByVal sBasePol As String)
            Dim ws As DAO.Workspace = New DAO.DBEngine().Workspaces(0)
            Dim bdPar As DAO.Database = ws.OpenDatabase(sBasePartido)
            Dim bExiste As Boolean = IO.File.Exists(sBasePol)
            Dim bdPol As DAO.Database = If(bExiste, ws.OpenDatabase(sBasePol), ws.CreateDatabase(sBasePol, ";LANGID=0x040A;CP=1252;COUNTRY=0"))
            Try
                For Each tdf As DAO.TableDef In bdPar.TableDefs
                    If InStr(UCase(tdf.Name), "SYS") = 0 Then
                        If Not bExiste Then
                            Dim tdfPol As DAO.TableDef = bdPol.CreateTableDef(tdf.Name)
                            For Each fld As DAO.Field In tdf.Fields
                                Dim fldPol As DAO.Field = tdfPol.CreateField(fld.Name, fld.Type, fld.Size)
                                fldPol.Attributes = fld.Attributes
                                tdfPol.Fields.Append(fldPol)
                            Next
                            bdPol.TableDefs.Append(tdfPol)
                        End If
                        Dim rsPol As DAO.Recordset = bdPol.OpenRecordset("SELECT * FROM " & tdf.Name, DAO.RecordsetTypeEnum.dbOpenDynaset)
                        Do While Not rsPol.EOF
                            rsPol.Delete()
                            rsPol.MoveNext()
                        Loop
                        Dim rs As DAO.Recordset = bdPar.OpenRecordset("SELECT * FROM " & tdf.Name, DAO.RecordsetTypeEnum.dbOpenSnapshot)
                        Do While Not rs.EOF
                            rsPol.AddNew()
                            For i As Integer = 0 To rs.Fields.Count - 1
                                rsPol.Fields(rs.Fields(i).Name).Value = rs.Fields(i).Value
                            Next
                            rsPol.Update()
                            rs.MoveNext()
                        Loop
                        rs.Close()
                        rsPol.Close()
                    End If
                Next
            Finally
                bdPol.Close()
                bdPar.Close()
            End Try
            Call New GsEstMix.EstMix().EstPart(sBasePol)
        End Sub
    End Class
End Namespace
Namespace Global.GsPartXml
    Public Class PartXml
        Public DiscoBase As String
        ''' <summary>
        ''' XML del partido (tipos en sResultados, p. ej. "POP,PF5") desde la base POL. Sólo lo llama mdlEventos.vb, al
        ''' que no llega ningún trabajo (FrmF24 no lo abre nadie): sin escribir, avisa en vez de dar por hechos unos XML.
        ''' </summary>
        Public Sub ConvertirPartidoXml(ByVal sBasePol As String, ByVal sFichero As String, ByVal sResultados As String, ByVal sPeriodos As String, ByVal sFases As String)
            Throw New NotSupportedException("GsPartXml.PartXml.ConvertirPartidoXml no está disponible: " & sBasePol)
        End Sub
    End Class
End Namespace
