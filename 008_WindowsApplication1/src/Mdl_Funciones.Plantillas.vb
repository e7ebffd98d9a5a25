' Imports a squad feed from XML into a local Access database, stores card bookings for a match,
' fills a match-state recordset with per-period elapsed seconds and both teams' coaches, and
' prepares or registers per-match database files. The routines share module-level state rather
' than passing it: XmlElvitra, XmlEvents, XmlJug and XmlData hold the XML being walked, strEquipos
' holds both teams (index 0 home, 1 away), and strEstado holds the current period and minute.
' ActualizarTarjeta reads its booking node from XmlJug, so XmlJug must be filled first.
' CargarPlantillasElvitra reassigns XmlJug for each team and leaves it Nothing when it finishes.
Partial Module Mdl_Funciones

    ''' <summary>
    ''' Upserts one booking keyed by EventNumber. A new row gets cleared flags and its data copied
    ''' from the node. An existing row only gets Borrado reset to 0, so its other fields are not
    ''' refreshed from the feed. iCodLV is 1-based: 1 selects strEquipos(0) and 2 selects
    ''' strEquipos(1).
    ''' </summary>
    Public Sub ActualizarTarjeta(ByVal bdTmp As DAO.Database, ByVal iOrd As Short, ByVal iCodLV As Integer)
        Dim iPlayer As Integer, iPart As Short
        Dim rsTar As DAO.Recordset
        Dim iCod As Short
        Dim iEventNumber As Integer

        Dim strSql As String
        Dim strTmp As String

        ' XmlJug is module-level and must already hold the booking nodes, with iOrd as an index
        ' into it. CargarPlantillasElvitra sets it to Nothing after each team.
        strTmp = Trim(XmlJug.Item(iOrd).SelectSingleNode("@EventNumber").Value)
        ' CInt throws if the attribute is not numeric, and the booking is then not written.
        iEventNumber = CInt(strTmp)
        ' The event number is concatenated as a converted integer, so the SQL only ever contains
        ' digits.
        strSql = "SELECT * FROM Tarjetas WHERE EventNumber = " & CStr(iEventNumber)
        rsTar = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        ' EOF right after opening the dynaset means no booking with this EventNumber exists yet.
        If rsTar.EOF Then
            rsTar.AddNew()
            rsTar.Fields("Actualizado").Value = 0
            rsTar.Fields("Borrado").Value = 0
            rsTar.Fields("Corregido").Value = 0

            rsTar.Fields("EventNumber").Value = iEventNumber
            rsTar.Fields("Period").Value = Trim(XmlJug(iOrd).SelectSingleNode("@Period").Value)
            strTmp = Trim(XmlJug(iOrd).SelectSingleNode("@Time").Value)
            ' Time is stored as a Short, and CShort throws on values above 32767.
            iPart = CShort(strTmp)
            rsTar.Fields("Time").Value = iPart

            strTmp = Trim(XmlJug(iOrd).SelectSingleNode("@PlayerRef").Value)
            ' Mid(…, 2) drops the first character, so "P1234" becomes 1234. With no digits after
            ' it, CInt throws.
            iPlayer = CInt(Mid(Trim(strTmp), 2))
            rsTar.Fields("PlayerRef").Value = iPlayer
            iCod = 0

            strTmp = ""
            ' iCod and strTmp are reset so that no value from earlier in this method, such as the
            ' PlayerRef text, reaches GetNIDGs.
            rsTar.Fields("NidGs").Value = GetNIDGs(bdTmp, iPlayer, iCod, strTmp)
            rsTar.Fields("CodLV").Value = iCodLV
            ' The team code comes from the 0-based array, so iCodLV = 2 reads strEquipos(1), and
            ' iCodLV = 0 would index -1 and throw.
            rsTar.Fields("CodEq").Value = strEquipos(iCodLV - 1).nidGs
            rsTar.Fields("Card").Value = Trim(XmlJug(iOrd).SelectSingleNode("@Card").Value)
            rsTar.Fields("CardType").Value = Trim(XmlJug(iOrd).SelectSingleNode("@CardType").Value)
            ' This reads back the value just assigned. Only "RED", after trimming and in any case,
            ' gives Color 2. "Yellow", an empty value or anything else gives 1.
            If UCase(Trim(rsTar.Fields("Card").Value)) = "RED" Then
                rsTar.Fields("Color").Value = 2
            Else
                rsTar.Fields("Color").Value = 1
            End If

        Else
            ' Existe
            rsTar.Edit()
            ' Clearing Borrado brings a row marked deleted back when the feed sends the same event
            ' again. Actualizado and Corregido keep their stored values.
            rsTar.Fields("Borrado").Value = 0
        End If
        ' Commits whichever of AddNew or Edit was started above.
        rsTar.Update()
        rsTar.Close()


    End Sub


    ''' <summary>
    ''' Writes elapsed seconds for up to four periods, plus the current period number, from
    ''' strEstado.Period and strEstado.Time in minutes. It then writes home and away team names,
    ''' codes and coaches. It only sets field values and never calls Edit, AddNew or Update, so the
    ''' caller must have rsTmp in edit or add mode and must commit it afterwards.
    ''' </summary>
    Public Sub InicializarTiempoPartesSegunEstado(rsTmp As DAO.Recordset)

        Dim iSegundoIni As Short

        ' UCase makes the match case-insensitive, but nothing is trimmed, so a padded period name
        ' falls to Case Else.
        Select Case UCase(strEstado.Period)
            Case "FULLTIME"
                ' A time of 120 or more is treated as having gone through extra time. The
                ' second-half field becomes (Time - 30) * 60: Time 123 gives iSegundoIni 3 and (90
                ' + 3) * 60 = 5580, both extra halves get 900, and Parte is 4.
                If strEstado.Time >= 120 Then
                    rsTmp.Fields("NSegundos1Parte").Value = 2700
                    iSegundoIni = strEstado.Time - 120
                    rsTmp.Fields("NSegundos2Parte").Value = (90 + iSegundoIni) * 60
                    rsTmp.Fields("NSegundos3Parte").Value = 900
                    rsTmp.Fields("NSegundos4Parte").Value = 900
                    rsTmp.Fields("Parte").Value = 4
                Else
                    rsTmp.Fields("NSegundos1Parte").Value = 2700
                    ' Below 120, (90 + Time - 90) * 60 reduces to Time * 60. For example, Time 94
                    ' gives 5640, and Time 88 gives a negative iSegundoIni but still 5280.
                    iSegundoIni = strEstado.Time - 90
                    rsTmp.Fields("NSegundos2Parte").Value = (90 + iSegundoIni) * 60
                    rsTmp.Fields("NSegundos3Parte").Value = 0
                    rsTmp.Fields("NSegundos4Parte").Value = 0
                    rsTmp.Fields("Parte").Value = 2
                End If
            Case "FIRSTHALF"
                ' Time 30 gives 1800 seconds in the first period.
                rsTmp.Fields("NSegundos1Parte").Value = strEstado.Time * 60
                rsTmp.Fields("NSegundos2Parte").Value = 0
                rsTmp.Fields("NSegundos3Parte").Value = 0
                rsTmp.Fields("NSegundos4Parte").Value = 0
                rsTmp.Fields("Parte").Value = 1
            Case "SECONDHALF"
                rsTmp.Fields("NSegundos1Parte").Value = 2700
                ' Here only the minutes past 45 are counted: Time 60 gives (60 - 45) * 60 = 900.
                rsTmp.Fields("NSegundos2Parte").Value = (strEstado.Time - 45) * 60
                rsTmp.Fields("NSegundos3Parte").Value = 0
                rsTmp.Fields("NSegundos4Parte").Value = 0
                rsTmp.Fields("Parte").Value = 2
            Case "HALFTIME"
                ' Three bands: 105 or more is the break between extra halves, e.g. Time 106 gives
                ' (90 + 1) * 60 = 5460 with Parte 3. From 90 to 104 is the break before extra
                ' time, giving Time * 60. Below 90 is the normal interval, e.g. Time 45 gives 2700
                ' in the first period.
                If strEstado.Time >= 105 Then
                    rsTmp.Fields("NSegundos1Parte").Value = 2700
                    iSegundoIni = strEstado.Time - 105
                    rsTmp.Fields("NSegundos2Parte").Value = (90 + iSegundoIni) * 60
                    rsTmp.Fields("NSegundos3Parte").Value = 900
                    rsTmp.Fields("NSegundos4Parte").Value = 0
                    rsTmp.Fields("Parte").Value = 3
                ElseIf strEstado.Time >= 90 Then
                    rsTmp.Fields("NSegundos1Parte").Value = 2700
                    iSegundoIni = strEstado.Time - 90
                    rsTmp.Fields("NSegundos2Parte").Value = (90 + iSegundoIni) * 60
                    rsTmp.Fields("NSegundos3Parte").Value = 0
                    rsTmp.Fields("NSegundos4Parte").Value = 0
                    rsTmp.Fields("Parte").Value = 2
                Else
                    rsTmp.Fields("NSegundos1Parte").Value = strEstado.Time * 60
                    rsTmp.Fields("NSegundos2Parte").Value = 0
                    rsTmp.Fields("NSegundos3Parte").Value = 0
                    rsTmp.Fields("NSegundos4Parte").Value = 0
                    rsTmp.Fields("Parte").Value = 1
                End If
            Case "EXTRAFIRSTHALF"
                rsTmp.Fields("NSegundos1Parte").Value = 2700
                ' The second period is fixed at 5520 seconds, and the third counts minutes past
                ' 92: Time 100 gives 480.
                rsTmp.Fields("NSegundos2Parte").Value = 5520
                rsTmp.Fields("NSegundos3Parte").Value = (strEstado.Time - 92) * 60
                rsTmp.Fields("NSegundos4Parte").Value = 0
                rsTmp.Fields("Parte").Value = 3
            Case "EXTRASECONDHALF"
                rsTmp.Fields("NSegundos1Parte").Value = 2700
                rsTmp.Fields("NSegundos2Parte").Value = 5520
                rsTmp.Fields("NSegundos3Parte").Value = 900
                ' The fourth period counts minutes past 107: Time 110 gives 180.
                rsTmp.Fields("NSegundos4Parte").Value = (strEstado.Time - 107) * 60
                rsTmp.Fields("Parte").Value = 4
            Case "SHOOTOUT"
                ' The same rules as FULLTIME: 120 or more gives four periods, otherwise two.
                If strEstado.Time >= 120 Then
                    rsTmp.Fields("NSegundos1Parte").Value = 2700
                    iSegundoIni = strEstado.Time - 120
                    rsTmp.Fields("NSegundos2Parte").Value = (90 + iSegundoIni) * 60
                    rsTmp.Fields("NSegundos3Parte").Value = 900
                    rsTmp.Fields("NSegundos4Parte").Value = 900
                    rsTmp.Fields("Parte").Value = 4
                Else
                    rsTmp.Fields("NSegundos1Parte").Value = 2700
                    iSegundoIni = strEstado.Time - 90
                    rsTmp.Fields("NSegundos2Parte").Value = (90 + iSegundoIni) * 60
                    rsTmp.Fields("NSegundos3Parte").Value = 0
                    rsTmp.Fields("NSegundos4Parte").Value = 0
                    rsTmp.Fields("Parte").Value = 2
                End If
            Case "PREMATCH"
                rsTmp.Fields("NSegundos1Parte").Value = 0
                rsTmp.Fields("NSegundos2Parte").Value = 0
                rsTmp.Fields("NSegundos3Parte").Value = 0
                rsTmp.Fields("NSegundos4Parte").Value = 0
                rsTmp.Fields("Parte").Value = 0
            ' Any unrecognised period is handled exactly like PREMATCH, with all zeros and Parte
            ' 0.
            Case Else
                rsTmp.Fields("NSegundos1Parte").Value = 0
                rsTmp.Fields("NSegundos2Parte").Value = 0
                rsTmp.Fields("NSegundos3Parte").Value = 0
                rsTmp.Fields("NSegundos4Parte").Value = 0
                rsTmp.Fields("Parte").Value = 0
        End Select

        Dim strTmp As String
        Dim iL As Short

        ' strTmp is shared by both GetEntrenador calls. Whatever it holds after each call is
        ' written as that side's coach name.
        strTmp = ""
        ' Index 0 fills the home fields and index 1 the visitor fields, so strEquipos must hold at
        ' least two teams.
        For iL = 0 To 1
            If iL = 0 Then
                rsTmp.Fields("EquipoLocal").Value = strEquipos(iL).sNom
                rsTmp.Fields("CodLocal").Value = strEquipos(iL).nidGs
                rsTmp.Fields("CodEntrenadorLocal").Value = GetEntrenador(strEquipos(iL).nidGs, strTmp)
                rsTmp.Fields("EntrenadorLocal").Value = strTmp
            Else
                rsTmp.Fields("EquipoVisitante").Value = strEquipos(iL).sNom
                rsTmp.Fields("CodVisitante").Value = strEquipos(iL).nidGs
                rsTmp.Fields("CodEntrenadorVisitante").Value = GetEntrenador(strEquipos(iL).nidGs, strTmp)
                rsTmp.Fields("EntrenadorVisitante").Value = strTmp
            End If
        Next
    End Sub

    ''' <summary>
    ''' Loads the XML file, then for each Team node with a non-empty uID registers the team and each
    ''' of its players through CheckIfExisteEquipo and CheckIfExisteJugador. If the file cannot be
    ''' loaded, the error is logged and the method returns before any database is opened.
    ''' </summary>
    Public Sub CargarPlantillasElvitra(ByVal szFile As String)
        'Abrimos el archivo XML
        Dim objDao As DaoBase
        Dim bdTmp As DAO.Database

        Dim iCodEq As Integer
        Dim strTmp As String, iPos As Short
        Dim iCodJug As Integer, strNom As String
        Dim strApo As String, strFecTemp As String
        Dim iDorsal As Short, iAlt As Short, iPeso As Short
        Dim lCod As Short

        Dim iL As Short, iEq As Integer, iJug As Short, iTitu As Short
        Dim iTar As Short


        Try
            XmlElvitra = New Xml.XmlDocument()
            XmlElvitra.Load(szFile)
        Catch ex As Exception
            WriteLog("CargarXMLElvitra: No se ha podido cargar el archivo: " & szFile & " Err:" & ex.ToString, 1)
            Exit Sub
        End Try
        objDao = New DaoBase()
        ' The target database path is fixed under DiscoBase.
        bdTmp = objDao.OpenDatabase(DiscoBase & "\Drasara\BasesDatos\PrivoTec.mdb")
        ' The path is relative to the document, so Team nodes must sit under a SoccerFeed root and
        ' its SoccerDocument child.
        XmlEvents = XmlElvitra.SelectNodes("SoccerFeed/SoccerDocument/Team")

        lCod = XmlEvents.Count
        For iL = 0 To lCod - 1

            ' Team uIDs lose their first character before CInt, so "T45" gives 45. Teams with a
            ' blank uID are skipped entirely.
            strTmp = Trim(XmlEvents.Item(iL).SelectSingleNode("@uID").Value)
            If strTmp <> "" Then
                strTmp = Mid(strTmp, 2)
                iCodEq = CInt(strTmp)
                XmlData = XmlEvents.Item(iL).SelectNodes("Name")
                iTitu = XmlData.Count
                ' A team without a Name child is not passed to CheckIfExisteEquipo, but its
                ' players are still imported.
                If iTitu <> 0 Then
                    strTmp = XmlData.Item(0).InnerText
                    Call CheckIfExisteEquipo(bdTmp, iCodEq, strTmp)
                End If
                XmlData = Nothing

                ' XmlJug is the same module variable that ActualizarTarjeta reads. Here it holds
                ' this team's Player nodes.
                XmlJug = XmlEvents.Item(iL).SelectNodes("Player")
                iEq = XmlJug.Count

                For iJug = 0 To iEq - 1
                    strTmp = Trim(XmlJug.Item(iJug).SelectSingleNode("@uID").Value)

                    If strTmp <> "" Then
                        strTmp = Mid(strTmp, 2)
                        iCodJug = CInt(strTmp)

                        XmlData = XmlJug.Item(iJug).SelectNodes("Name")
                        iTitu = XmlData.Count
                        ' The per-player values are reset on every pass so that a stat missing for
                        ' one player does not carry over from the previous one.
                        strNom = ""
                        strApo = ""
                        iPeso = 0
                        iAlt = 0
                        iDorsal = 0
                        If iTitu <> 0 Then
                            ' The Name child supplies the default alias, which a non-empty
                            ' known_name stat later replaces.
                            strApo = Trim(XmlData.Item(0).InnerText)
                        End If

                        strFecTemp = ""
                        XmlData = XmlJug.Item(iJug).SelectNodes("Position")
                        iTitu = XmlData.Count
                        ' Positions map to goalkeeper 1, defender 2, midfielder 3 and forward 4. A
                        ' missing or unknown position also gives 3.
                        iPos = 3
                        If iTitu <> 0 Then
                            strTmp = Trim(XmlData.Item(0).InnerText)
                            Select Case UCase(strTmp)
                                Case "DEFENDER"
                                    iPos = 2
                                Case "MIDFIELDER"
                                    iPos = 3
                                Case "FORWARD"
                                    iPos = 4
                                Case "GOALKEEPER"
                                    iPos = 1
                                Case Else
                                    iPos = 3
                            End Select
                        End If
                        XmlData = Nothing

                        XmlData = XmlJug.Item(iJug).SelectNodes("Stat")
                        iTitu = XmlData.Count
                        For iTar = 0 To iTitu - 1
                            strTmp = Trim(XmlData.Item(iTar).SelectSingleNode("@Type").Value)
                            ' The comparison is case-sensitive. Stat types not listed, and
                            ' real_position, leave every value unchanged.
                            Select Case strTmp
                                Case "birth_date"
                                    strFecTemp = Trim(XmlData.Item(iTar).InnerText)
                                    ' A YYYY-MM-DD value is stored as YYYYMMDD.
                                    strFecTemp = Replace(strFecTemp, "-", "")
                                Case "first_name"
                                    ' Name parts are appended in document order with a single
                                    ' space: first "A" then last "B" gives "A B". If only one part
                                    ' appears, the result keeps a leading space, " A".
                                    strNom = Trim(strNom) & " " & Trim(XmlData.Item(iTar).InnerText)
                                Case "last_name"
                                    strNom = Trim(strNom) & " " & Trim(XmlData.Item(iTar).InnerText)
                                Case "known_name"
                                    If Trim(XmlData.Item(iTar).InnerText) <> "" Then
                                        strApo = Trim(XmlData.Item(iTar).InnerText)
                                    End If
                                Case "weight"
                                    ' Non-numeric text gives 0. Numeric text with decimals is
                                    ' rounded by CShort, so 72.6 becomes 73.
                                    If IsNumeric(Trim(XmlData.Item(iTar).InnerText)) Then
                                        iPeso = CShort(Trim(XmlData.Item(iTar).InnerText))
                                    Else
                                        iPeso = 0
                                    End If
                                Case "height"
                                    If IsNumeric(Trim(XmlData.Item(iTar).InnerText)) Then
                                        iAlt = CShort(Trim(XmlData.Item(iTar).InnerText))
                                    Else
                                        iAlt = 0
                                    End If
                                Case "jersey_num"
                                    If IsNumeric(Trim(XmlData.Item(iTar).InnerText)) Then
                                        iDorsal = CShort(Trim(XmlData.Item(iTar).InnerText))
                                    Else
                                        iDorsal = 0
                                    End If
                                Case "real_position"
                            End Select
                        Next
                        XmlData = Nothing

                        ' Only players with a non-empty uID reach this call.
                        Call CheckIfExisteJugador(bdTmp, iCodEq, iCodJug, strNom, strFecTemp, iDorsal, iPos, strApo, iAlt, iPeso)
                    End If
                Next iJug
                ' XmlJug is cleared after each team, so ActualizarTarjeta cannot use it once this
                ' method has run.
                XmlJug = Nothing
            End If

        Next iL
        XmlEvents = Nothing
        XmlElvitra = Nothing


        objDao.CloseDatabase(bdTmp)
        objDao = Nothing

    End Sub
    ''' <summary>
    ''' Finds the Calendario row for the match in bdOPGS and builds the per-match database path from
    ''' it. When that file exists, it calls CrearBaseSegunModelo with the model file as source and
    ''' that path as target. A missing file or a missing Calendario row leaves the disk untouched.
    ''' </summary>
    Public Function CrearBasePartido_Vaciar(ByVal lIdParElvitra As Integer) As DAO.Database
        Dim rs As DAO.Recordset
        Dim strPath As String

        Dim strSql As String
        strSql = "SELECT * FROM Calendario" & _
                 " WHERE idPartidoElvitra = " & Trim(lIdParElvitra)
        rs = bdOPGS.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        ' With no Calendario row for this idPartidoElvitra, nothing is touched.
        If Not rs.EOF Then

            ' Each code is zero-padded. idCompGs 12, CodFase 1, Jornada 5, CodLocal 34 and
            ' CodVisitante 567 give "00012_01_05_0034_0567.mdb" in folder Partidos\00012. Longer
            ' values are not truncated.
            strPath = String.Format("{0:00000}", rs.Fields("idCompGs").Value) & "_"
            strPath = strPath & String.Format("{0:00}", rs.Fields("CodFase").Value) & "_"
            strPath = strPath & String.Format("{0:00}", rs.Fields("Jornada").Value) & "_"
            strPath = strPath & String.Format("{0:0000}", rs.Fields("CodLocal").Value) & "_"
            strPath = strPath & String.Format("{0:0000}", rs.Fields("CodVisitante").Value) & ".mdb"
            strPath = DiscoBase & "\Drasara\Partidos\" & String.Format("{0:00000}", rs.Fields("idCompGs").Value) & "\" & strPath
            If My.Computer.FileSystem.FileExists(strPath) Then
                CrearBaseSegunModelo(DiscoBase & "\Drasara\BasesDatos\GS_PARTIDO_MODELO_FICHA.mdb", strPath)
            End If

        End If
        rs.Close()

        ' The declared return value is never filled, so callers always receive Nothing.
        Return Nothing
    End Function

    ''' <summary>
    ''' Ensures the index database for competition lCodCSel exists, creating it from a model file if
    ''' missing, and then appends one BasesDeDatos row describing the match in rsCal and its file
    ''' szbase. No duplicate check is made, so each call adds another row.
    ''' </summary>
    Public Sub DarDeAltaPartidoEnBasePartidos(rsCal As DAO.Recordset, szbase As String)
        Dim bdTmp As DAO.Database
        Dim objDao As DaoBase
        Dim rs As DAO.Recordset
        Dim rsAux As DAO.Recordset
        Dim strSql As String
        Dim strPath As String
        Dim iPos As Short


        ' lCodCSel 12 gives "...\BasesDatos\Partidos00012.Mdb".
        strPath = DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", lCodCSel) & ".Mdb"
        If My.Computer.FileSystem.FileExists(strPath) = False Then
            CrearBaseSegunModelo(DiscoBase & "\Drasara\BasesDatos\BaseModeloBasePartidos.mdb", strPath)
        End If

        objDao = New DaoBase()
        bdTmp = objDao.OpenDatabase(strPath)
        strSql = "SELECT * FROM BasesDeDatos"
        rs = bdTmp.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        rs.AddNew()

        strSql = "SELECT * FROM Descripcion"
        ' Only the first Descripcion row of bdCompeticion is used. If that table is empty, the
        ' field is left unset.
        rsAux = bdCompeticion.OpenRecordset(strSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rsAux.EOF Then
            rs.Fields("Descripcion").Value = Trim(rsAux.Fields("Descripcion").Value)
        End If
        rsAux.Close()

        ' CodFase 0 keeps the general Jornada and zeroes JornadaFase. Any other phase does the
        ' reverse.
        If rsCal.Fields("CodFase").Value = 0 Then
            rs.Fields("Jornada").Value = rsCal.Fields("Jornada").Value
            rs.Fields("JornadaFase").Value = 0
        Else
            rs.Fields("Jornada").Value = 0
            rs.Fields("JornadaFase").Value = rsCal.Fields("JornadaFase").Value
        End If

        rs.Fields("CodFase").Value = rsCal.Fields("CodFase").Value
        rs.Fields("CodEliminatoria").Value = 0

        ' Matching is case-insensitive. Example: "D:\Data\Drasara\Partidos\00012\x.mdb" is
        ' stored as "c:\Drasara\Partidos\00012\x.mdb".
        iPos = InStr(UCase(szbase), UCase("\Drasara\Partidos\"))
        If iPos > 0 Then
            rs.Fields("Nombre").Value = "c:" & Mid(szbase, iPos)
        Else
            rs.Fields("Nombre").Value = szbase
        End If

        ' Fixed documenter names and id 99 mark the row as imported rather than entered by hand.
        rs.Fields("Documentador1").Value = "Importado Elvitra"
        rs.Fields("Documentador2").Value = "Importado Elvitra"
        rs.Fields("NidDocumentador1").Value = 99
        rs.Fields("NidDocumentador2").Value = 99

        rs.Fields("EquipoLocal").Value = Trim(rsCal.Fields("Local").Value)
        rs.Fields("EquipoVisitante").Value = Trim(rsCal.Fields("Visitante").Value)
        ' Fecha is cut by position, so an eight-character YYYYMMDD value becomes YYYY/MM/DD. Other
        ' lengths give misplaced slashes.
        rs.Fields("Fecha").Value = Mid(Trim(rsCal.Fields("Fecha").Value), 1, 4) & "/" & Mid(Trim(rsCal.Fields("Fecha").Value), 5, 2) & "/" & Mid(Trim(rsCal.Fields("Fecha").Value), 7, 2)
        ' Today's date is written in the same YYYY/MM/DD form, with month and day padded to two
        ' digits.
        rs.Fields("FechaDocumentacion").Value = String.Format("{0:0000}", Year(Today)) & "/" & String.Format("{0:00}", Month(Today)) & "/" & String.Format("{0:00}", DateAndTime.Day(Today))

        ' A null or blank Grupo is stored as a single space, never as an empty string.
        If IsDBNull(rsCal.Fields("Grupo").Value) = False Then
            If Trim(rsCal.Fields("Grupo").Value) = "" Then
                rs.Fields("Grupo").Value = " "
            Else
                rs.Fields("Grupo").Value = Trim(rsCal.Fields("Grupo").Value)
            End If
        Else
            rs.Fields("Grupo").Value = " "
        End If

        ' Commits the new row. The Partidos database is then closed, while bdCompeticion stays
        ' open.
        rs.Update()
        rs.Close()
        objDao.CloseDatabase(bdTmp)


    End Sub

End Module
