' Lets the user pick a competition, then a phase and round as its type requires, tick matches in a
' checked list, and import per-player statistics for each ticked match from a downloaded XML
' match-results feed into the database behind bdMySQL. The combo handlers store the chosen ids in
' form fields and reload the match list. BtnAceptar_Click then splits each ticked item's
' '#'-separated data into the shared sDatos array and calls CargarDatosPartidoF9Automaticamente,
' which reads those form fields instead of taking parameters. The import downloads the feed, saves
' it under DiscoBase, reloads the saved copy and walks each team's lineup. It writes a per-match
' row for every player with minutes played and, when idCompeUnicoSel is 21, also adds to that
' player's season totals.
Imports ADODB
Imports System.Xml
Public Class FrmCargarPartidos
    Dim idCompeSel As Integer
    Dim iFaseSel As Int16
    Dim iJorSel As Int16
    Dim iTipoCompe As Int16
    Dim idCompeUnicoSel As Integer
    Dim idCompeElvitraSel As Integer
    Dim idSeasonElvitraSel As Integer
    Dim idTempSel As Int16

    Dim sPaisL As String
    Dim sPaisV As String
    ''' <summary>
    ''' Fields of the match being imported, filled by BtnAceptar_Click before each import: 0 is the
    ''' local match id, 1 and 2 the home and away team ids, 3/4 and 5/6 home/away value pairs stored
    ''' as NGF/NGC and NGPF/NGPC, 9 the feed's match id and 10 the date.
    ''' </summary>
    Dim sDatos() As String
    Dim idEquipoSel As Integer
    Dim idEquipoElvitraSel As Integer
    Dim idEquipoContrarioSel As Integer
    Dim idPartidoSel As Integer
    Dim idPartidoElvitraSel As Integer
    Dim sPaisSel As String
    Dim OLdRowSel As Int16
    Dim RowSel As Int16
    Dim urlF9 As String
    ''' <summary>
    ''' Parts of the selected competition's indicealfa: unique competition id, season, feed
    ''' competition id and feed season, in that order.
    ''' </summary>
    Dim sCompe() As String
    Dim XmlFileEv As XmlDocument
    Dim XmlEvents As XmlNodeList
    Dim XmlJug As XmlNodeList
    Dim XmlData As XmlNodeList
    ''' <summary>
    ''' Places the form at the screen's top-left and fills the competition combo; the phase, round
    ''' and match frames stay hidden until a competition is chosen.
    ''' </summary>
    Private Sub FrmCargarPartidos_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0
        CargarCompeticiones_TipoEquipo(Me.cbCom, 1, 2)
        Me.Frame3.Visible = False
        Me.Frame5.Visible = False
        Me.Frame4.Visible = False
    End Sub

    Private Sub cbCom_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbCom.SelectedIndexChanged
        If Me.cbCom.SelectedIndex > -1 Then
            idCompeSel = Me.cbCom.SelectedItem.indice
            ' indicealfa must hold at least four '#'-separated parts, or the indexing below
            ' throws.
            sCompe = Split(Me.cbCom.SelectedItem.indicealfa, "#")
            idCompeUnicoSel = sCompe(0)
            idTempSel = sCompe(1)
            idCompeElvitraSel = sCompe(2)
            idSeasonElvitraSel = sCompe(3)
            iTipoCompe = GetTipoCompeticion(idCompeSel)
            ' Type 1 competitions have no phase selector: the phase is fixed at 0 and rounds load
            ' straight away. Other types show the phase combo and wait for a phase before rounds
            ' are loaded.
            If iTipoCompe = 1 Then
                Me.Frame3.Visible = False
                Me.Frame5.Visible = True
                iFaseSel = 0
                ' The round is reset in both branches so a round picked under an earlier
                ' competition is not carried into the new list.
                iJorSel = -1
                Me.cbJor.Text = ""
                LoadJornadas(Me.cbJor, idCompeSel, iFaseSel)
            Else
                Me.Frame3.Visible = True
                Me.Frame4.Visible = False
                iFaseSel = -1
                iJorSel = -1
                Me.CbFase.Text = ""
                LoadFases(Me.CbFase, idCompeSel)
            End If
            Me.Frame4.Visible = True

            ' The match list is reloaded at once with the reset phase and round values, not only
            ' after a round is chosen.
            CargarPartidosCompeticion(Me.LstPartidos, idCompeSel, iFaseSel, iJorSel)
        End If
    End Sub


    Private Sub CbFase_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CbFase.SelectedIndexChanged
        If Me.CbFase.SelectedIndex > -1 Then
            iFaseSel = Me.CbFase.SelectedItem.indice
            Me.Frame5.Visible = True
            LoadJornadas(Me.cbJor, idCompeSel, iFaseSel)
            ' Rounds are reloaded for the new phase, and the match list is refreshed using
            ' whatever iJorSel currently holds.
            CargarPartidosCompeticion(Me.LstPartidos, idCompeSel, iFaseSel, iJorSel)
        End If
    End Sub


    Private Sub cbJor_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbJor.SelectedIndexChanged
        If Me.cbJor.SelectedIndex > -1 Then
            iJorSel = Me.cbJor.SelectedItem.indice
            CargarPartidosCompeticion(Me.LstPartidos, idCompeSel, iFaseSel, iJorSel)
        End If
    End Sub

    Private Sub BtcSalir_Click(sender As System.Object, e As System.EventArgs) Handles BtcSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Imports every ticked match in list order. Nothing is done when no match is ticked.
    ''' </summary>
    Private Sub BtnAceptar_Click(sender As System.Object, e As System.EventArgs) Handles BtnAceptar.Click
        Dim datos As String
        Dim ii As Int16
        If Me.LstPartidos.CheckedItems.Count = 0 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        For ii = 0 To CInt(Me.LstPartidos.CheckedItems.Count) - 1
            datos = Me.LstPartidos.CheckedItems(ii).indicealfa
            sDatos = Split(datos, "#")
            ' idPartidoSel and sDatos are the shared state the import reads, so they must be set
            ' before each call.
            idPartidoSel = sDatos(0)
            idPartidoElvitraSel = sDatos(9)
            ' A failed match only shows a message, and the loop goes on with the next ticked
            ' match.
            If CargarDatosPartidoF9Automaticamente() = False Then
                MsgBox("El partido NO existe en las bases de PRIVABEX. Si se ha hecho en directo o se ha hecho ficha en Elvitra,  prueba a cargar los datos del partido por el procedimiento normal y lo vuelves a intentar", MsgBoxStyle.Information, "Atención")

            End If
        Next ii
        Me.Cursor = Cursors.Default
        MsgBox("Fin de Proceso", MsgBoxStyle.Information, "Atención")
    End Sub
    ''' <summary>
    ''' Returns False when the feed cannot be loaded, has no TeamData nodes, or any step of saving
    ''' or writing throws. Otherwise it returns True, even if no player row was written.
    ''' </summary>
    Function CargarDatosPartidoF9Automaticamente() As Boolean
        Dim i As Int16, j As Int16, k As Int16, tipoEq As Int16, QueryF9 As String
        Dim idJugElvitraSel As Integer
        Dim idJugElvitra As Integer
        Dim Rst As ADODB.Recordset
        Dim Tabla As String, tagE As String, tagN As String, tagP As String, tagS As String, tagCT As String, tagT As String, tagDJ As String
        Dim NameFileEv As String
        Dim usr As String
        ' Audit stamp stored in usrModif: sFechaHoy, a dash, hour and minute as four digits, a
        ' dash and the machine name, cut to 50 characters. At 9:05 the middle part is "0905".
        usr = Mid(sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Trim(Maquina), 1, 50)
        Tabla = ""
        CargarDatosPartidoF9Automaticamente = True
        NameFileEv = "srml-" & Trim(idCompeElvitraSel) & "-" & Trim(idSeasonElvitraSel) & "-f" & sDatos(9) & "-matchresults.xml"

        ' The configured URL template has its placeholders replaced by the feed match id from
        ' sDatos(9), the feed type f9 and the account settings.
        urlF9 = ElvitraURLPartido
        urlF9 = Replace(urlF9, "GGG", sDatos(9))
        urlF9 = Replace(urlF9, "TT", "f9")
        urlF9 = Replace(urlF9, "OMO_USER", OMO_USER)
        urlF9 = Replace(urlF9, "OMO_PASSWORD", OMO_PASSWORD)
        ' The file name is filled from a template. Competition 8, season 99 and match 555 give
        ' srml-8-99-f555-matchresults.xml.
        NameFileEv = "srml-CCC-SSSS-fGGG-matchresults.xml"
        NameFileEv = Replace(NameFileEv, "-CCC", "-" & Trim(idCompeElvitraSel))
        NameFileEv = Replace(NameFileEv, "-SSSS", "-" & Trim(idSeasonElvitraSel))
        NameFileEv = Replace(NameFileEv, "GGG", Trim(sDatos(9)))
        Try
            XmlFileEv = New XmlDocument
            XmlFileEv.Load(urlF9)
        Catch ex As Exception
            MsgBox("CargarDatosPartidoF9Automaticamente: No se ha podido cargar el archivo: " & UrlSinClave(urlF9) & ". Err:" & ex.ToString, MsgBoxStyle.Critical, "Atención")
            Return False
        End Try
        'Cargar el archivo F9 desde la web. Guardarlo primero en físico para poder trabajar con él después
        Dim path As String, FileEv As String
        FileEv = ""
        Try
            ' The competition id is zero-padded to five digits, so 8 gives the folder 00008. The
            ' directories are created from the relative part, and only then is DiscoBase prefixed.
            path = "Drasara\elvitra\Xml\" & String.Format("{0:00000}", idCompeElvitraSel) & "\F9\"
            CrearDirectoriosNecesarios(DiscoBase, path)
            path = DiscoBase & "\" & path
            FileEv = path & NameFileEv
            XmlFileEv.Save(FileEv)
            XmlEvents = Nothing
            'Cargar el archivo físico generado del partido
            XmlFileEv = New XmlDocument
            XmlFileEv.Load(FileEv)
            ' One TeamData node per side. With none, the feed is treated as missing or malformed
            ' and nothing is written.
            XmlEvents = XmlFileEv.SelectNodes("SoccerFeed/SoccerDocument/MatchData/TeamData")
            If XmlEvents.Count = 0 Then
                MsgBox("ERROR. El archivo F9 descargado de este partido no existe o no es correcto: " & FileEv, MsgBoxStyle.Critical, "Atención")
                Return False
            End If

            For i = 0 To XmlEvents.Count - 1
                tagE = Trim(XmlEvents.Item(i).SelectSingleNode("@TeamRef").Value) 'Equipo
                tagCT = Trim(XmlEvents.Item(i).SelectSingleNode("@Side").Value) 'Local o Visitante
                ' Any Side value other than "Home" is handled as the away team, and the home and
                ' away ids from sDatos are swapped to match.
                If tagCT = "Home" Then ' si el equipo es local en al partido
                    tipoEq = 1
                    idEquipoSel = sDatos(1)  'Equipo local en la bbdd
                    idEquipoContrarioSel = sDatos(2)
                Else
                    tipoEq = 2
                    idEquipoSel = sDatos(2)
                    idEquipoContrarioSel = sDatos(1)
                End If
                ' The feed's references carry a one-character prefix before the number, so "t123"
                ' gives 123. Player refs below are handled the same way.
                idEquipoElvitraSel = Mid(tagE, 2)

                XmlJug = XmlEvents.Item(i).SelectNodes("PlayerLineUp/MatchPlayer")
                For j = 0 To XmlJug.Count - 1
                    tagN = Trim(XmlJug.Item(j).SelectSingleNode("@PlayerRef").Value) 'PlayerRef
                    idJugElvitraSel = Mid(tagN, 2)
                    tagS = Trim(XmlJug.Item(j).SelectSingleNode("@Status").Value)
                    tagP = Trim(XmlJug.Item(j).SelectSingleNode("@Position").Value)
                    XmlData = XmlJug.Item(j).SelectNodes("Stat")
                    ' strEst is filled only for stat types the player actually has, so it is reset
                    ' before each player's Stat nodes are read.
                    ResetStrEstadisticasJG()
                    For k = 0 To XmlData.Count - 1
                        tagT = Trim(XmlData.Item(k).SelectSingleNode("@Type").Value) 'Tipo campo
                        ' Stat types not listed here are ignored.
                        Select Case tagT
                            Case "yellow_card"
                                strEst.NTA = Trim(XmlData.Item(k).InnerText) 'Valor campo
                            Case "goals_conceded"
                                ' Goals conceded are kept only for goalkeepers. Other players keep
                                ' whatever the reset left.
                                If tagP = "Goalkeeper" Then strEst.NGC = Trim(XmlData.Item(k).InnerText)
                            Case "saves"
                                strEst.NPA = Trim(XmlData.Item(k).InnerText) 'Valor campo
                            Case "goals"
                                strEst.NGF = Trim(XmlData.Item(k).InnerText) 'Valor campo
                            Case "red_card"
                                strEst.NTR = Trim(XmlData.Item(k).InnerText) 'Valor campo
                            Case "goal_assist"
                                strEst.NAG = Trim(XmlData.Item(k).InnerText)
                            Case "mins_played"
                                strEst.NMJ = Trim(XmlData.Item(k).InnerText)
                                ' Minutes are credited to NMT for starters and to NMS for anyone
                                ' else.
                                If tagS = "Start" Then
                                    strEst.NMT = strEst.NMJ
                                Else
                                    strEst.NMS = strEst.NMJ
                                End If
                        End Select
                    Next k
                    'Buscar el jugador GSM y ponerlo como Protagonista para la carga de la estadistica


                    idJugElvitra = 0
                    ' idJugElvitra is zeroed and then passed with the feed player id. The value it
                    ' holds afterwards is the player id used by the existence check and by both
                    ' tables.
                    tagDJ = GetNByIDsJugador(idJugElvitra, idJugElvitraSel, lNidSelGSM)
                    ' Players with no minutes are skipped. Players already recorded for this match
                    ' are skipped too, so re-importing a match adds nothing twice.
                    If strEst.NMJ <> 0 Then
                        If CheckIfExistePartidoJugador(idCompeUnicoSel, idTempSel, sDatos(0), idJugElvitra) = False Then
                            'Meter los jugadores en palmares_jugadores_partidos
                            If idCompeUnicoSel = 21 Then
                                'Acumular la estadistica para los totales
                                QueryF9 = "SELECT * FROM Palmares_Jugadores WHERE idTipoProtagonista = 6"
                                QueryF9 = QueryF9 & " AND idCompeUnico = " & Trim(idCompeUnicoSel)
                                QueryF9 = QueryF9 & " AND Year = " & Trim(idTempSel)
                                QueryF9 = QueryF9 & " AND idEquipo =" & Trim(idEquipoSel)
                                QueryF9 = QueryF9 & " AND idProtagonista =" & Trim(idJugElvitra)
                                Rst = New ADODB.Recordset

                                ' A dynamic cursor with optimistic locking lets the same recordset
                                ' either edit the found row or add a new one.
                                Rst.Open(QueryF9, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                If Rst.EOF = False Then
                                    Rst.Fields("NPJ").Value = Rst.Fields("NPJ").Value + 1
                                    Rst.Fields("NGF").Value = Rst.Fields("NGF").Value + strEst.NGF
                                    Rst.Fields("NGC").Value = Rst.Fields("NGC").Value + strEst.NGC
                                    Rst.Fields("NTA").Value = Rst.Fields("NTA").Value + strEst.NTA
                                    Rst.Fields("NTR").Value = Rst.Fields("NTR").Value + strEst.NTR
                                    Rst.Fields("NMJ").Value = Rst.Fields("NMJ").Value + strEst.NMJ
                                    Rst.Fields("NMT").Value = Rst.Fields("NMT").Value + strEst.NMT
                                    ' For a starter with 90 minutes, NMT equals NMJ, so the
                                    ' minutes added to NMS are 90 - 90 = 0.
                                    Rst.Fields("NMS").Value = Rst.Fields("NMS").Value + strEst.NMJ - strEst.NMT

                                    ' The NAG column takes saves for goalkeepers and goal assists
                                    ' for everyone else, both when accumulating and when
                                    ' inserting.
                                    If tagP = "Goalkeeper" Then
                                        Rst.Fields("NAG").Value = Rst.Fields("NAG").Value + strEst.NPA
                                    Else
                                        Rst.Fields("NAG").Value = Rst.Fields("NAG").Value + strEst.NAG
                                    End If
                                Else
                                    Rst.AddNew()
                                    Rst.Fields("idTipoProtagonista").Value = 6
                                    Rst.Fields("idProtagonista").Value = idJugElvitra
                                    Rst.Fields("idCompeUnico").Value = idCompeUnicoSel
                                    Rst.Fields("idEquipo").Value = idEquipoSel
                                    Rst.Fields("Year").Value = idTempSel
                                    Rst.Fields("idCompeElvitra").Value = idCompeElvitraSel
                                    Rst.Fields("idEquipoElvitra").Value = idEquipoElvitraSel
                                    Rst.Fields("NPJ").Value = 1
                                    Rst.Fields("NGF").Value = strEst.NGF
                                    Rst.Fields("NGC").Value = strEst.NGC
                                    Rst.Fields("NTA").Value = strEst.NTA
                                    Rst.Fields("NTR").Value = strEst.NTR
                                    Rst.Fields("NMJ").Value = strEst.NMJ
                                    Rst.Fields("NMT").Value = strEst.NMT
                                    Rst.Fields("NMS").Value = strEst.NMJ - strEst.NMT
                                    If tagP = "Goalkeeper" Then
                                        Rst.Fields("NAG").Value = strEst.NPA
                                    Else
                                        Rst.Fields("NAG").Value = strEst.NAG
                                    End If

                                End If
                                ' The audit stamp is written on both the update and the insert
                                ' path.
                                Rst.Fields("usrModif").Value = usr
                                Rst.Update()
                                Rst.Close()
                                Rst = Nothing
                            End If
                            ' The per-match row is keyed by competition, season, match and player.
                            ' When it is missing, it is created with those keys and the player's
                            ' team.
                            QueryF9 = "SELECT * FROM Palmares_Jugadores_Partidos WHERE idTipoProtagonista = 6"
                            QueryF9 = QueryF9 & " AND idCompeUnico = " & Trim(idCompeUnicoSel)
                            QueryF9 = QueryF9 & " AND idTemporada = " & Trim(idTempSel)
                            QueryF9 = QueryF9 & " AND idPartido = " & Trim(idPartidoSel)
                            QueryF9 = QueryF9 & " AND idProtagonista =" & Trim(idJugElvitra)
                            Rst = New ADODB.Recordset
                            Rst.Open(QueryF9, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If Rst.EOF = True Then
                                Rst.AddNew()
                                Rst.Fields("idTipoProtagonista").Value = 6
                                Rst.Fields("idProtagonista").Value = idJugElvitra
                                Rst.Fields("idCompeUnico").Value = idCompeUnicoSel
                                Rst.Fields("idTemporada").Value = idTempSel
                                Rst.Fields("idPartido").Value = idPartidoSel
                                Rst.Fields("idEquipo").Value = idEquipoSel
                            End If
                            Rst.Fields("idPartido").Value = idPartidoSel
                            Rst.Fields("idEquipoContrario").Value = idEquipoContrarioSel
                            Rst.Fields("idLV").Value = tipoEq
                            Rst.Fields("Fecha").Value = sDatos(10)
                            ' Every row written here is given idTipoPartido 2.
                            Rst.Fields("idTipoPartido").Value = 2
                            ' The scores are oriented to the player's side. When sDatos(3)=2 and
                            ' sDatos(4)=1, a home player gets NGF 2 and NGC 1, and an away player
                            ' gets NGF 1 and NGC 2.
                            If tagCT = "Home" Then
                                Rst.Fields("NGF").Value = CInt(sDatos(3))
                                Rst.Fields("NGC").Value = CInt(sDatos(4))
                                Rst.Fields("NGPF").Value = CInt(sDatos(5))
                                Rst.Fields("NGPC").Value = CInt(sDatos(6))
                            Else
                                Rst.Fields("NGF").Value = CInt(sDatos(4))
                                Rst.Fields("NGC").Value = CInt(sDatos(3))
                                Rst.Fields("NGPF").Value = CInt(sDatos(6))
                                Rst.Fields("NGPC").Value = CInt(sDatos(5))
                            End If
                            Rst.Fields("usrModif").Value = usr
                            Rst.Update()
                            Rst.Close()
                            Rst = Nothing
                        End If
                    End If 'Fin nmj <>0
                Next j
            Next i
        Catch ex As Exception
            ' Any error in saving, parsing or writing ends up here, including database errors,
            ' despite the message's wording. Rows updated before the error remain stored.
            MsgBox("CargarDatosPartidoF9: No se ha podido salvar el archivo: " & FileEv & ". Err:" & ex.ToString, MsgBoxStyle.Critical, "Atención")
            If Not Rst Is Nothing Then
                If Rst.State = ObjectStateEnum.adStateOpen Then
                    ' A pending AddNew or edit is cancelled before closing, so the half-filled row
                    ' is not sent to the database.
                    If Rst.EditMode <> EditModeEnum.adEditNone Then Rst.CancelUpdate()
                    Rst.Close()
                End If
                Rst = Nothing
            End If
            CargarDatosPartidoF9Automaticamente = False
        End Try
    End Function


End Class
