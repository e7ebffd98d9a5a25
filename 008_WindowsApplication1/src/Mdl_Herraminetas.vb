''' <summary>
''' Scans a competition's match databases and, for each match not marked finished, reloads its event
''' feed. ComprobarPartidosCompeticiones opens the competition database, stores it and the code in
''' the module-level bdCompeticion and lCodCSel, then walks the match files in that competition's
''' folder. Each match file is opened only long enough to read its DatosGenerales status and IDPAR.
''' The competition's Calendario table then maps that IDPAR to an external game id, which builds the
''' feed address and output file name passed to CargarFicheroEventos.
''' </summary>
Module Mdl_Herraminetas


    Public Sub ComprobarPartidosCompeticiones(iCodC As Integer, idSeason As Integer)

        Dim dbCompeticion As DAO.Database
        Dim dbPartido As String
        Dim diPartido As DaoBase
        Dim dbPart As DAO.Database
        Dim diPart As DaoBase
        Dim sNbPartido As String

        Dim IDCAL As Integer
        Dim idCalElvitra As Integer
        Dim PartidoAbierto As Boolean
        Dim sNbXmlEventos As String

        Dim rst As DAO.Recordset
        Dim strSQL As String

        Dim iTotalEventos As Integer

        Dim FBD As New FolderBrowserDialog

        Dim recurse As Microsoft.VisualBasic.FileIO.SearchOption

        recurse = Nothing

        DiscoBase = "n:"
        lCodCSel = iCodC

        ' The code is zero-padded to five digits, e.g. 42 gives
        ' n:\Drasara\BasesDatos\00042.mdb.
        dbPartido = DiscoBase & "\Drasara\BasesDatos\" & String.Format("{0:00000}", iCodC) & ".mdb"
        diPartido = New DaoBase
        dbCompeticion = diPartido.OpenDatabase(dbPartido)

        bdCompeticion = dbCompeticion

        PartidoAbierto = False
        IDCAL = 0

        Dim strNbFil As String

        Dim sNbFichero As String

        ' Each ? matches exactly one character, so only names shaped like
        ' 00042_xx_xx_xxxx_xxxx.mdb are picked up.
        strNbFil = String.Format("{0:00000}", iCodC) & "_??_??_????_????.mdb"

        ' The value 3 is FileIO.SearchOption.SearchAllSubDirectories, so match files in subfolders
        ' are included too.
        For Each sNbFichero In My.Computer.FileSystem.GetFiles(DiscoBase & "\Drasara\Partidos\" & String.Format("{0:00000}", iCodC), 3, strNbFil)

            sNbPartido = sNbFichero
            diPart = New DaoBase
            dbPart = diPart.OpenDatabase(sNbPartido)

            strSQL = "SELECT * FROM DatosGenerales"


            rst = dbPart.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

            ' Reset for each file so that an open match found earlier does not trigger a download
            ' for this one.
            PartidoAbierto = False

            ' A match counts as open in three cases: a status other than 7, a null status, or an
            ' empty DatosGenerales table. In the empty case there is no IDPAR to read, so IDCAL
            ' becomes 0.
            If Not rst.EOF = True Then
                If IsDBNull(rst.Fields("CodEstadoPartido").Value) = False Then
                    If rst.Fields("CodEstadoPartido").Value <> 7 Then ' 7 es el estado Finalizado
                        WriteLog(" ******************************", 1)
                        WriteLog(" **********************************   Partido sin finalizar: " & sNbPartido, 1)
                        WriteLog(" ******************************", 1)

                        IDCAL = rst.Fields("IDPAR").Value

                        PartidoAbierto = True
                    End If
                Else
                    WriteLog(" ******************************", 1)
                    WriteLog(" **********************************   Partido sin finalizar: " & sNbPartido, 1)
                    WriteLog(" ******************************", 1)

                    IDCAL = rst.Fields("IDPAR").Value

                    PartidoAbierto = True
                End If
            Else
                WriteLog(" ******************************", 1)
                WriteLog(" **********************************   Partido sin finalizar: " & sNbPartido, 1)
                WriteLog(" ******************************", 1)

                IDCAL = 0

                PartidoAbierto = True
            End If

            ' The match database is closed before the Calendario query, so only the competition
            ' database stays open between files.
            rst.Close()
            dbPart.Close()
            diPart = Nothing

            If PartidoAbierto = True Then

                ' For example, IDPAR 15 gives WHERE idCal = 15. If Calendario has no such row,
                ' nothing is loaded for this match.
                strSQL = "SELECT * FROM Calendario WHERE idCal = " & Trim(IDCAL)
                rst = dbCompeticion.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)

                If Not rst.EOF = True Then

                    idCalElvitra = rst.Fields("idCalElvitra").Value

                    sNbXmlElvitra = "http://omo.akamai.elvitra.net/?game_id=GGG&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
                    ' Each placeholder is replaced together with its "=", so game id 812 turns
                    ' game_id=GGG into game_id=812, and feed_type becomes F24.
                    sNbXmlElvitra = Replace(sNbXmlElvitra, "=GGG", "=" & Trim(idCalElvitra))
                    sNbXmlElvitra = Replace(sNbXmlElvitra, "=TT", "=" & Trim("F24"))

                    sNbXmlElvitra = Replace(sNbXmlElvitra, "OMO_USER", OMO_USER)
                    sNbXmlElvitra = Replace(sNbXmlElvitra, "OMO_PASSWORD", OMO_PASSWORD)

                    ' For game id 812 this gives f24-21-2012-812-eventdetails.xml.
                    sNbXmlEventos = "f24-" & Trim(21) & "-" & Trim(2012) & "-" & Trim(idCalElvitra) & "-eventdetails.xml"

                    iTotalEventos = CargarFicheroEventos(sNbXmlElvitra, sNbXmlEventos, 1)

                End If
                ' This sits inside the open-match branch because the recordset is only reopened
                ' there.
                rst.Close()

            End If

        Next sNbFichero

    End Sub

End Module
