' Reads events of types 13 to 16 from an XML match feed and writes the ZP, PX and PY fields of
' matching rows in the Acciones table of an open DAO database. CheckCoordenadasPorteriaRemates
' drives the work. For each qualifying event it gets the team side from GetLV, the attack
' direction, and the enclosing play from GetJugadaRemate. It then hands the XML node to
' ActualizarCoordenadasPorteria, which converts the pitch position through GetCoordenadasGs to
' find the row and fills its fields. The module also builds a match database path from a
' Calendario row and checks whether a table exists in an ADO catalog. It reads the shared module
' state strEquipos, bdMySQL and DiscoBase.
Partial Module Mdl_Funciones
    Public Sub CheckCoordenadasPorteriaRemates(ByVal szLogFile As String, ByVal FileF24 As String, ByVal szBasePar As String, ByVal bdTmp As DAO.Database)
        Dim i As Short
        Dim iZona As Short
        Dim iJug As Short
        Dim iLV As Short
        Dim nNodos As Integer
        Dim iOutcome As Short
        Dim iPeriodo As Short
        Dim nEvento As Integer
        Dim xmlLista As System.Xml.XmlNodeList
        Dim xmlDoc As System.Xml.XmlDocument

        ' If the file cannot be loaded or parsed, a message box reports it and the run ends before
        ' any database work; the path shown there goes through UrlSinClave first.
        Try
            xmlDoc = New System.Xml.XmlDocument
            xmlDoc.Load(FileF24)
        Catch objException As Exception
            MsgBox("No se puede abrir el archivo " & UrlSinClave(FileF24) & ". Err: " & objException.ToString())
            Exit Sub
        End Try

        Try
            xmlLista = xmlDoc.SelectNodes("Games/Game/Event")
            nNodos = xmlLista.Count
            For i = 0 To nNodos - 1
                ' Each event has its own handler. An event that lacks one of the attributes read
                ' here (Attributes returns Nothing, and .Value then throws) or that carries
                ' non-numeric text is logged and skipped, and the loop goes on.
                Try
                    nEvento = CInt(xmlLista.Item(i).Attributes("type_id").Value)
                    iOutcome = CInt(xmlLista.Item(i).Attributes("outcome").Value)
                    iPeriodo = CInt(xmlLista.Item(i).Attributes("period_id").Value)

                    ' Only periods 1 to 4 are handled, the same parts for which GetJugadaRemate
                    ' has minute offsets.
                    If iPeriodo <= 4 Then
                        ' The four type blocks do the same work. The side must be found first
                        ' because GetDireccionAtaque needs it, and the direction it returns later
                        ' decides whether GetCoordenadasGs mirrors the coordinates.
                        If nEvento = 13 Then
                            iLV = GetLV(xmlLista.Item(i).Attributes("team_id").Value)
                            iZona = GetDireccionAtaque(bdTmp, CInt(xmlLista.Item(i).Attributes("period_id").Value), iLV)
                            iJug = GetJugadaRemate(bdTmp, xmlLista.Item(i).Attributes("period_id").Value, xmlLista.Item(i).Attributes("min").Value, xmlLista.Item(i).Attributes("sec").Value)
                            ActualizarCoordenadasPorteria(bdTmp, xmlLista.Item(i), iJug, iZona)
                        End If
                        If nEvento = 14 Then
                            iLV = GetLV(xmlLista.Item(i).Attributes("team_id").Value)
                            iZona = GetDireccionAtaque(bdTmp, CInt(xmlLista.Item(i).Attributes("period_id").Value), iLV)
                            iJug = GetJugadaRemate(bdTmp, xmlLista.Item(i).Attributes("period_id").Value, xmlLista.Item(i).Attributes("min").Value, xmlLista.Item(i).Attributes("sec").Value)
                            ActualizarCoordenadasPorteria(bdTmp, xmlLista.Item(i), iJug, iZona)
                        End If
                        If nEvento = 15 Then
                            iLV = GetLV(xmlLista.Item(i).Attributes("team_id").Value)
                            iZona = GetDireccionAtaque(bdTmp, CInt(xmlLista.Item(i).Attributes("period_id").Value), iLV)
                            iJug = GetJugadaRemate(bdTmp, xmlLista.Item(i).Attributes("period_id").Value, xmlLista.Item(i).Attributes("min").Value, xmlLista.Item(i).Attributes("sec").Value)
                            ActualizarCoordenadasPorteria(bdTmp, xmlLista.Item(i), iJug, iZona)
                        End If
                        If nEvento = 16 Then
                            iLV = GetLV(xmlLista.Item(i).Attributes("team_id").Value)
                            iZona = GetDireccionAtaque(bdTmp, CInt(xmlLista.Item(i).Attributes("period_id").Value), iLV)
                            iJug = GetJugadaRemate(bdTmp, xmlLista.Item(i).Attributes("period_id").Value, xmlLista.Item(i).Attributes("min").Value, xmlLista.Item(i).Attributes("sec").Value)
                            ActualizarCoordenadasPorteria(bdTmp, xmlLista.Item(i), iJug, iZona)
                        End If
                    End If
                Catch objException As Exception
                    WriteLogPartido("Error leyendo el fichero XML " & FileF24 & ". Err: " & objException.ToString(), 1)
                End Try
            Next
        Catch objException As Exception
            WriteLogPartido("Error leyendo el fichero XML " & FileF24 & ". Err: " & objException.ToString(), 1)
        End Try

        xmlDoc = Nothing

    End Sub

    ''' <summary>
    ''' Returns 1 when the id equals strEquipos(0).nidOp and 2 for any other value, including an id
    ''' of neither team. Callers pass the attribute string, which VB converts to Integer, so
    ''' non-numeric text throws at the call.
    ''' </summary>
    Public Function GetLV(ByVal idEqOp As Integer) As Short
        If strEquipos(0).nidOp = idEqOp Then
            GetLV = 1
        Else
            GetLV = 2
        End If
    End Function
    ''' <summary>
    ''' Finds an Acciones row that belongs to play idJug or the play before it and sits at the
    ''' event's converted position, then rewrites ZP, PX and PY according to the event type and
    ''' qualifiers. Only the first matching row changes; when none matches, nothing is written and
    ''' the recordset is only closed.
    ''' </summary>
    Public Sub ActualizarCoordenadasPorteria(bdTmp As DAO.Database, ByVal xmlNodo As System.Xml.XmlNode, ByVal idJug As Short, ByVal iDir As Short)
        Dim flag As Boolean
        Dim iGCx As Short
        Dim iGCy As Short
        Dim iVal As Integer
        Dim iValG As Short
        Dim iValY As Short
        Dim strSelect As String
        Dim rsAcciones As DAO.Recordset

        Dim sVal As String

        flag = GetCoordenadasGs(Trim(xmlNodo.Attributes("x").Value), Trim(xmlNodo.Attributes("y").Value), iGCx, iGCy, iDir)
        ' Cx and Cy must equal exactly what GetCoordenadasGs computed, so any rounding difference
        ' from the stored row leaves the event unmatched. Including idJug - 1 lets a row from the
        ' preceding play match as well.
        strSelect = "SELECT * FROM Acciones WHERE (IDJugada = " & Trim(idJug) & " OR IdJugada = " & Trim(idJug - 1) & ") AND Cx = " & Trim(iGCx) & " AND Cy = " & Trim(iGCy) & " AND (Acc = 18 OR Res = 57)"
        rsAcciones = bdTmp.OpenRecordset(strSelect, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rsAcciones.EOF Then
            rsAcciones.Edit()

            ' Types 13 and 14 pass the qualifier values, in tenths, to
            ' GetZonaPorteriaConCoordenadasElvitra and clear PX and PY.
            If CInt(xmlNodo.Attributes("type_id").Value) = 13 Or CInt(xmlNodo.Attributes("type_id").Value) = 14 Then
                sVal = GetQualifierValue(xmlNodo, 102)
                ' Values are brought to tenths: "48.2" drops its point to become 482, and "48" is
                ' multiplied to 480. A missing or non-numeric qualifier gives 0.
                If IsNumeric(sVal) Then
                    If InStr(sVal, ".") <> 0 Then
                        sVal = Replace(sVal, ".", "")
                        iVal = CInt(sVal)
                    Else
                        iVal = CInt(sVal) * 10
                    End If
                Else
                    iVal = 0
                End If
                iValG = iVal
                sVal = GetQualifierValue(xmlNodo, 103)
                If IsNumeric(sVal) Then
                    If InStr(sVal, ".") <> 0 Then
                        sVal = Replace(sVal, ".", "")
                        iVal = CInt(sVal)
                    Else
                        iVal = CInt(sVal) * 10
                    End If
                Else
                    iVal = 0
                End If
                iValY = iVal
                rsAcciones.Fields.Item("ZP").Value = GetZonaPorteriaConCoordenadasElvitra(iValG, iValY)
                rsAcciones.Fields.Item("Px").Value = 0
                rsAcciones.Fields.Item("Py").Value = 0
            ElseIf (CInt(xmlNodo.Attributes("type_id").Value) = 15 Or CInt(xmlNodo.Attributes("type_id").Value) = 16) And Not GetQualifier(xmlNodo, 82) Then
                sVal = GetQualifierValue(xmlNodo, 102)
                If IsNumeric(sVal) Then
                    If InStr(sVal, ".") <> 0 Then
                        sVal = Replace(sVal, ".", "")
                        iVal = CInt(sVal) - 452
                    Else
                        iVal = CInt(sVal) * 10 - 452
                    End If
                Else
                    iVal = 0
                End If
                ' Example: a qualifier 102 of "48.2" gives 482 - 452 = 30, then 30 * 4500 \ 106 =
                ' 1273 by integer division, so PX = 4500 - 1273 = 3227. A value of exactly 452
                ' tenths gives PX 4500.
                iVal = iVal * 4500 \ 106
                rsAcciones.Fields.Item("PX").Value = 4500 - iVal
                sVal = GetQualifierValue(xmlNodo, 103)
                If IsNumeric(sVal) Then
                    If InStr(sVal, ".") <> 0 Then
                        sVal = Replace(sVal, ".", "")
                        iVal = CInt(sVal)
                    Else
                        iVal = CInt(sVal) * 10
                    End If
                Else
                    iVal = 0
                End If
                ' Example: a qualifier 103 of "20" gives 200, then 200 * 1800 \ 380 = 947, so PY =
                ' 1800 - 947 = 853. A value of 0 gives PY 1800.
                iVal = iVal * 1800 \ 380
                rsAcciones.Fields.Item("PY").Value = 1800 - iVal
                ' ZP is derived from the PX and PY just stored in the record, read back as Short.
                rsAcciones.Fields.Item("Zp").Value = GetZonaPorteria(CShort(rsAcciones.Fields.Item("PX").Value), CShort(rsAcciones.Fields.Item("PY").Value))
            ElseIf CInt(xmlNodo.Attributes("type_id").Value) = 15 And GetQualifier(xmlNodo, 82) And GetQualifier(xmlNodo, 101) Then
                sVal = GetQualifierValue(xmlNodo, 102)
                If IsNumeric(sVal) Then
                    If InStr(sVal, ".") <> 0 Then
                        sVal = Replace(sVal, ".", "")
                        iVal = CInt(sVal) - 452
                    Else
                        iVal = CInt(sVal) * 10 - 452
                    End If
                Else
                    iVal = 0
                End If
                iVal = iVal * 4500 \ 106
                rsAcciones.Fields.Item("PX").Value = 4500 - iVal
                sVal = GetQualifierValue(xmlNodo, 103)
                If IsNumeric(sVal) Then
                    If InStr(sVal, ".") <> 0 Then
                        sVal = Replace(sVal, ".", "")
                        iVal = CInt(sVal)
                    Else
                        iVal = CInt(sVal) * 10
                    End If
                Else
                    iVal = 0
                End If
                iVal = iVal * 1800 \ 380
                rsAcciones.Fields.Item("PY").Value = 1800 - iVal
                rsAcciones.Fields.Item("Zp").Value = GetZonaPorteria(CShort(rsAcciones.Fields.Item("PX").Value), CShort(rsAcciones.Fields.Item("PY").Value))
            Else
                rsAcciones.Fields.Item("ZP").Value = 0
                rsAcciones.Fields.Item("Px").Value = 0
                rsAcciones.Fields.Item("Py").Value = 0
            End If

            ' The edit is committed only here, after one of the branches has filled the fields.
            rsAcciones.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
        End If
        rsAcciones.Close()
    End Sub
    ''' <summary>
    ''' Converts the feed's x and y strings into the grid used by Acciones. x is scaled to 0-9900
    ''' and y to 0-6480, y is flipped so the origin is the top-left corner, and both axes are
    ''' mirrored when iDir is 0. The result is True on every path; non-numeric input becomes 0
    ''' instead.
    ''' </summary>
    Public Function GetCoordenadasGs(ByVal sOCx As String, ByVal sOCy As String, ByRef iGCx As Short, ByRef iGCy As Short, ByVal iDir As Short) As Boolean
        Dim iVal As Integer
        Dim sVal As String
        Dim bRes As Boolean

        '¡Cuidado! EN ELVITRA, EN EL CUADRO GÓL, LA ORIGEN ES EL VÉRTICE INFERIOR IZQUIERDO, EN EL ELLETIA ES EL VÉRTICE SUPERIOR IZQUIERDO
        bRes = True

        '' COORDENADAS X ELVITRA = 0 - 99 (LOCAL - EQUIPO QUE ATACA SIEMPRE HACIA LA IZQUIERDA)
        '' COORDENADAS Y ELVITRA = 0 - 99 (LOCAL - EQUIPO QUE ATACA SIEMPRE HACIA LA IZQUIERDA)

        If InStr(sOCx, ".") <> 0 Then
            ' Only the point is removed, so "50.5" becomes 505 tenths, while a whole "50" is
            ' multiplied to 500 below.
            sVal = Replace(sOCx, ".", "")
            If IsNumeric(sVal) Then
                iVal = CShort(sVal)
            Else
                iVal = 0
            End If
        Else
            If (IsNumeric(sOCx)) Then
                iVal = CShort(sOCx) * 10
            Else
                iVal = 0
            End If
        End If
        ' The product is rounded to hundredths: "50" gives 500 * 990 = 495000, so iGCx = 4950. A
        ' remainder above 50 rounds up, but exactly 50 rounds down, so 505 * 990 = 499950 gives
        ' 4999.
        iVal = iVal * 990
        If iVal Mod 100 > 50 Then
            iGCx = iVal \ 100 + 1
        Else
            iGCx = CShort(iVal \ 100)
        End If
        If InStr(sOCy, ".") <> 0 Then
            sVal = Replace(sOCy, ".", "")
            If IsNumeric(sVal) Then
                iVal = CShort(sVal)
            Else
                iVal = 0
            End If
        Else
            If (IsNumeric(sOCy)) Then
                iVal = CShort(sOCy) * 10
            Else
                iVal = 0
            End If
        End If
        ' Y follows the same scheme with 648: "20" gives 129600, so iGCy is 1296 before the flip.
        iVal = iVal * 648
        If iVal Mod 100 > 50 Then
            iGCy = iVal \ 100 + 1
        Else
            iGCy = CShort(iVal \ 100)
        End If
        ' PASAMOS A NUESTRAS DUNCIONES DE TRANSFORMACION DE COORDENADAS QUE ESTABLECEN COMO ORÍGEN (0, 0) EL VERTICE SUP IZQ
        iGCy = 6480 - iGCy
        ' When iDir is 0, both axes are mirrored, which also undoes the y flip above. For example,
        ' x "10" and y "20" give (990, 5184) normally and (8910, 1296) when iDir is 0.
        If iDir = 0 Then
            iGCx = 9900 - iGCx
            iGCy = 6480 - iGCy
        End If
        GetCoordenadasGs = bRes
    End Function
    ''' <summary>
    ''' Returns the ID of the latest JugadasFlow row in the same part whose time is not after the
    ''' event's, treating the highest ID as the latest, or 0 when no such row exists. The caller
    ''' passes strings, which VB converts to Short on the call.
    ''' </summary>
    Public Function GetJugadaRemate(bdTmp As DAO.Database, ByVal iPar As Short, ByVal iMin As Short, ByVal iSec As Short) As Short
        Dim strSelect As String
        Dim rsAcciones As DAO.Recordset
        Dim iMinuto As Short
        ' The offsets turn a running feed minute into a minute within the part; for example, part
        ' 2, minute 67 becomes 22.
        Select Case iPar
            Case 1
                iMinuto = iMin
            Case 2
                iMinuto = iMin - 45
            Case 3
                iMinuto = iMin - 90
            Case 4
                iMinuto = iMin - 105
            Case Else
                iMinuto = iMin
        End Select
        ' For part 2, minute 67, second 12, the filter keeps rows at minute 22 with a second up to
        ' 12, plus every row before minute 22.
        strSelect = "SELECT ID FROM JugadasFlow WHERE Parte = " & Trim(iPar)
        strSelect = strSelect & " AND (( Minuto = " & Trim(iMinuto) & " AND Segundo <= " & Trim(iSec) & ")"
        strSelect = strSelect & " OR (Minuto < " & Trim(iMinuto) & "))"
        strSelect = strSelect & " ORDER BY ID DESC"

        rsAcciones = bdTmp.OpenRecordset(strSelect, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rsAcciones.EOF Then
            ' ID is narrowed to Short, so an ID above 32767 throws.
            GetJugadaRemate = CShort(rsAcciones.Fields.Item("ID").Value)
        Else
            GetJugadaRemate = 0
        End If
        rsAcciones.Close()
    End Function

    ''' <summary>
    ''' Builds, for example, DiscoBase\Drasara\Partidos\00023\00023_01_05_0012_0345.Mdb from
    ''' idCompe 23, CodFase 1, Jornada 5, idLoc 12 and idVis 345. It returns "" when there is no
    ''' fixture row or the file is missing.
    ''' </summary>
    Public Function GeNbPartidoGs(ByVal idPartidoElvitra As Integer) As String
        Dim dbPartido As String
        Dim rsCalendario As ADODB.Recordset
        Dim sqlBase As String

        sqlBase = "SELECT * FROM Calendario WHERE idCalElvitra = " & Trim(idPartidoElvitra)
        GeNbPartidoGs = ""
        rsCalendario = New ADODB.Recordset
        With rsCalendario
            ' The fixture is read from the shared bdMySQL connection, and the recordset is closed
            ' whether or not a row was found.
            .Open(sqlBase, bdMySQL)
            If Not .EOF Then
                dbPartido = DiscoBase & "\Drasara\Partidos\"
                ' These numeric formats pad with zeros but never truncate, so a longer id simply
                ' widens its part of the name.
                dbPartido = dbPartido & String.Format("{0:00000}", .Fields("idCompe").Value) & "\"
                dbPartido = dbPartido & String.Format("{0:00000}", .Fields("idCompe").Value) & "_"
                dbPartido = dbPartido & String.Format("{0:00}", .Fields("CodFase").Value) & "_"
                dbPartido = dbPartido & String.Format("{0:00}", .Fields("Jornada").Value) & "_"
                dbPartido = dbPartido & String.Format("{0:0000}", .Fields("idLoc").Value) & "_"
                dbPartido = dbPartido & String.Format("{0:0000}", .Fields("idVis").Value) & ".Mdb"
                If My.Computer.FileSystem.FileExists(dbPartido) Then
                    GeNbPartidoGs = dbPartido
                Else
                    GeNbPartidoGs = ""
                End If
            End If
            .Close()
        End With
        rsCalendario = Nothing
    End Function


    ''' <summary>
    ''' Looks for a table name in the ADOX catalog of the given connection. Catalog names are
    ''' trimmed and uppercased but sTabla is compared as passed, so callers must supply it in
    ''' uppercase without surrounding spaces.
    ''' </summary>
    Function Existe_Tabla(ByVal bdTmp As ADODB.Connection, ByVal sTabla As String) As Boolean
        Dim Tt As ADOX.Table
        Dim cat As ADOX.Catalog
        Dim Existe As Boolean
        Existe = False
        cat = New ADOX.Catalog

        cat.ActiveConnection = bdTmp
        ' The loop stops at the first match; an empty catalog leaves the result False.
        For Each Tt In cat.Tables
            If UCase(Trim(Tt.Name)) = sTabla Then
                Existe = True
                Exit For
            End If
        Next
        cat = Nothing
        Existe_Tabla = Existe
    End Function
End Module
