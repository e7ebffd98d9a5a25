' Reads a season of tournaments from an XML file and links each one to a competition row in the
' MySQL table Competiciones through ADODB. CargarTorneosDeXml walks the tournament elements and
' their competition children, keeps the ones that match the requested sex and singles/doubles
' category, and passes each one to AnadirTorneALista. AnadirTorneALista may drop tournaments that
' are already linked, which it checks with CheckIfCasadoMySql, and adds the rest to the grid.
' CargarTorneosGarbeto fills a second grid from the database, and CasarTorneo stores a chosen XML
' id on a chosen competition row. The two PonerCabeceras methods set column order, which must
' match the positional cells each loader adds.
Imports System.Xml

Module Mdl_CasarTorneos

    ''' <summary>
    ''' These fields live at module level, so every call to CargarTorneosDeXml replaces them.
    ''' </summary>
    Dim XmlFileEv As XmlDocument
    Dim XmlEvents As XmlNodeList
    Dim XmlTor As XmlNodeList

    'Recorre Xml de Torneos de ab para generar la lista de torneos.
    Public Sub CargarTorneosDeXml(ByVal DgTmp As DataGridView, ByVal szNombreXmlAB As String, ByVal iCat As Int16, ByVal iSex As Int16)

        Dim i As Int16
        Dim l As Integer

        Dim sNombreTorAb As String
        Dim sTorLocAb As String
        Dim sFecha_Ab As String
        ' Holds the type attribute split on "/", one division label per sex, in order.
        Dim aTipos() As String
        Dim iTorAb As Int16
        Dim iNumDiv As Int16
        Dim iNumSexos As Int16 'Depende del formato. 1 Mas/Fem/Mix  2 Mas/Fem
        Dim iIdTorAB As Integer
        Dim sSex As String
        Dim sPartes As String
        Dim sDiv As String
        Dim sCatTor As String


        ' The grid is cleared first, so if the load fails the grid stays empty.
        DgTmp.Rows.Clear()
        Try
            XmlFileEv = New XmlDocument ' Creamos xmlDocument
            FuncionesComunes.WriteLog("Info: Starting to process the file " & szNombreXmlAB)
            XmlFileEv.Load(szNombreXmlAB) ' Inicializamos el Xml

        Catch ex As Exception
            ' The message goes into the shared MensajeError before it is shown; the Sub then
            ' returns without reading anything.
            FuncionesComunes.WriteLog("CargarTorneosDeXml: No se ha podido cargar el archivo: " & szNombreXmlAB & " Err:" & ex.ToString)
            MensajeError = "It is not possible to download the file: " & szNombreXmlAB & ". Err: " & ex.ToString
            MsgBox(MensajeError, vbCritical, "Atención")
            Exit Sub
        End Try

        'Sacamos la info del xml de torneos de Elvitra
        Try

            ' The path is relative to the document, so only tournament elements directly under a
            ' root season element are read; any other root yields zero tournaments and an empty
            ' grid.
            XmlEvents = XmlFileEv.SelectNodes("season/tournament")
            iTorAb = XmlEvents.Count

            For l = 0 To iTorAb - 1
                ' A missing attribute makes SelectSingleNode return Nothing and .Value throw; the
                ' outer Catch then ends the whole loop, and rows already added stay in the grid.
                sCatTor = Trim(XmlEvents.Item(l).SelectSingleNode("@type").Value)
                aTipos = Split(sCatTor, "/")
                ' Example: type "A/B" gives aTipos ("A","B") and iNumSexos 2; type "A" gives
                ' iNumSexos 1.
                iNumSexos = UBound(aTipos) + 1

                sNombreTorAb = Trim(XmlEvents.Item(l).SelectSingleNode("@name").Value)
                sTorLocAb = Trim(XmlEvents.Item(l).SelectSingleNode("@location").Value)
                sFecha_Ab = Trim(XmlEvents.Item(l).SelectSingleNode("@end_date").Value)

                'Recorremos nodo de Torneos:
                XmlTor = XmlEvents.Item(l).SelectNodes("competition")
                iNumDiv = XmlTor.Count

                For i = 0 To iNumDiv - 1
                    sSex = Trim(XmlTor.Item(i).SelectSingleNode("@sex").Value) 'Mens tambien vale para ATP Futuros
                    sPartes = Trim(XmlTor.Item(i).SelectSingleNode("@name").Value) 'Singles o Doubles
                    ' The trimmed text is converted to Integer; a non-numeric id throws and ends
                    ' the loop in the outer Catch.
                    iIdTorAB = Trim(XmlTor.Item(i).SelectSingleNode("@id").Value)

                    ' The sex match ignores case; iSex 1, 2 and 3 select MENS, WOMENS and MIXED,
                    ' and any other sex value is skipped.
                    Select Case UCase(sSex)
                        Case "MENS"
                            If iSex = 1 Then
                                ' InStr returns a position, and a non-zero position counts as
                                ' True; any name that does not contain SINGLES is treated as
                                ' doubles.
                                If InStr(UCase(sPartes), "SINGLES") Then
                                    If iCat = 1 Then ' 1 es Torneos de Individuales
                                        sDiv = aTipos(0)
                                        AnadirTorneALista(DgTmp, iIdTorAB, sNombreTorAb, sTorLocAb, sFecha_Ab, sDiv)
                                    End If
                                Else
                                    sDiv = aTipos(0)
                                    If iCat = 2 Then ' 2 es Torneos de Dobles
                                        AnadirTorneALista(DgTmp, iIdTorAB, sNombreTorAb, sTorLocAb, sFecha_Ab, sDiv)
                                    End If
                                End If
                            End If
                        Case "WOMENS"
                            If iSex = 2 Then
                                If InStr(UCase(sPartes), "SINGLES") Then
                                    If iCat = 1 Then ' 1 es Torneos de Individuales
                                        ' A women's competition takes the second type part when
                                        ' there are two; for "X/Y" sDiv is "Y", and for "X" alone
                                        ' it is "X".
                                        If (iNumSexos = 1) Then
                                            sDiv = aTipos(0)
                                        Else
                                            sDiv = aTipos(1)
                                        End If
                                        AnadirTorneALista(DgTmp, iIdTorAB, sNombreTorAb, sTorLocAb, sFecha_Ab, sDiv)
                                    End If
                                Else
                                    If iCat = 2 Then ' 2 es Torneos de Dobles
                                        If (iNumSexos = 1) Then
                                            sDiv = aTipos(0)
                                        Else
                                            sDiv = aTipos(1)
                                        End If
                                        AnadirTorneALista(DgTmp, iIdTorAB, sNombreTorAb, sTorLocAb, sFecha_Ab, sDiv)
                                    End If
                                End If
                            End If
                        Case "MIXED"
                            ' Mixed ignores iCat, so it is listed for both singles and doubles
                            ' requests when iSex is 3.
                            sDiv = aTipos(0)
                            If iSex = 3 Then AnadirTorneALista(DgTmp, iIdTorAB, sNombreTorAb, sTorLocAb, sFecha_Ab, sDiv)
                    End Select
                Next
            Next

        Catch ex As Exception
            MsgBox(ex.ToString, vbCritical, "Atención")
        End Try

    End Sub

    'Mete en grid la info sacada del Xml
    Public Sub AnadirTorneALista(ByVal dgtmp As DataGridView, ByVal lIdT As Int32, ByVal NbTorneo As String, ByVal NbLoc As String, ByVal sFec As String, ByVal sTipo As String)

        Dim DgTmpFila As DataGridViewRow
        Dim curCelda As DataGridViewCell
        Dim bYaCasado As Boolean

        ' For 1201 the link check uses the shared idDeporteSel and iCatSel, not values from the
        ' caller. For 1200, or any other value, bYaCasado stays False and every row is added.
        Select Case FormatoProcedencia
            Case 1201
                bYaCasado = CheckIfCasadoMySql(lIdT, idDeporteSel, iCatSel)

            Case 1200
                bYaCasado = False

        End Select

        ' Linked ids are skipped, so the grid lists only tournaments that still need matching.
        If bYaCasado = False Then
            DgTmpFila = New DataGridViewRow

            ' Cells are added in the same order as the columns set by PonerCabecerasElvitra; the feed
            ' id must stay last so it lands in the "ID" column.
            curCelda = New DataGridViewTextBoxCell : curCelda.Value = Trim(NbTorneo)
            DgTmpFila.Cells.Add(curCelda)

            curCelda = New DataGridViewTextBoxCell : curCelda.Value = Trim(NbLoc)
            DgTmpFila.Cells.Add(curCelda)

            curCelda = New DataGridViewTextBoxCell : curCelda.Value = Trim(sFec)
            DgTmpFila.Cells.Add(curCelda)

            curCelda = New DataGridViewTextBoxCell : curCelda.Value = Trim(sTipo)
            DgTmpFila.Cells.Add(curCelda)

            ' Trim turns the integer id into text, so the ID cell holds a string.
            curCelda = New DataGridViewTextBoxCell : curCelda.Value = Trim(lIdT)
            DgTmpFila.Cells.Add(curCelda)

            dgtmp.Rows.Add(DgTmpFila)
        End If
    End Sub

    'Pone las cabeceras del grid
    Public Sub PonerCabecerasElvitra(ByVal DgTmp As DataGridView)

        ' Setting ColumnCount creates the five columns whose order AnadirTorneALista's cells
        ' follow.
        DgTmp.ColumnCount = 5
        DgTmp.ReadOnly = True
        DgTmp.Columns(0).HeaderText = "Nombre"
        DgTmp.Columns(0).Width = 140
        DgTmp.Columns(1).HeaderText = "Sitio celebración"
        DgTmp.Columns(1).Width = 120
        DgTmp.Columns(2).HeaderText = "Fecha Fin"
        DgTmp.Columns(2).Width = 72
        DgTmp.Columns(3).HeaderText = "TipoTorneo"
        DgTmp.Columns(3).Width = 130
        DgTmp.Columns(4).HeaderText = "ID"
        DgTmp.Columns(4).Width = 50

        ' Hiding the new-row placeholder means Rows contains only data rows.
        DgTmp.AllowUserToAddRows = False
        DgTmp.RowHeadersVisible = False

    End Sub

    ''' <summary>
    ''' Sets four columns in the same order as the cells from CargarTorneosGarbeto: name, end date,
    ''' idCompe, and the linked XML id (empty if none).
    ''' </summary>
    Public Sub PonerCabecerasGarbeto(ByVal DgTmp As DataGridView)

        DgTmp.ReadOnly = True
        DgTmp.ColumnCount = 4

        DgTmp.Columns(0).HeaderText = "Nombre"
        DgTmp.Columns(0).Width = 250
        DgTmp.Columns(1).HeaderText = "Fecha Fin"
        DgTmp.Columns(1).Width = 75
        DgTmp.Columns(2).HeaderText = "ID Garbeto"
        DgTmp.Columns(2).Width = 60
        DgTmp.Columns(3).HeaderText = "ID Elvitra/AB"
        DgTmp.Columns(3).Width = 60

        DgTmp.AllowUserToAddRows = False
        DgTmp.RowHeadersVisible = False

    End Sub

    'Recorre lista de torneos de garbeto para llenar el grid
    Public Sub CargarTorneosGarbeto(ByVal DgTmp As DataGridView, ByVal iDep As Int16, ByVal iCat As Int16)

        Dim sSql As String
        Dim hRs As New ADODB.Recordset
        Dim DgTmpFila As DataGridViewRow
        Dim curCelda As DataGridViewCell

        DgTmp.Rows.Clear()
        ' Only competitions with idEstado = 0 for this sport and division are listed. Sorting by
        ' idCompeElvitra puts rows with a NULL or the lowest feed id first.
        sSql = "SELECT * FROM Competiciones WHERE idDeporte = " & Trim(iDep) & " AND " & _
               "Division = " & Trim(iCat) & " AND idEstado = 0 ORDER BY idCompeElvitra, nbCompe"
        ' With no cursor arguments this opens the default read-only cursor on the shared
        ' connection bdMySqlM, which must already be open.
        hRs.Open(sSql, bdMySqlM)

        While hRs.EOF = False
            DgTmpFila = New DataGridViewRow
            curCelda = New DataGridViewTextBoxCell : curCelda.Value = Trim(hRs.Fields("nbCompe").Value)
            DgTmpFila.Cells.Add(curCelda)
            ' NULL FechaFin and NULL idCompeElvitra are shown as empty strings, so an empty last
            ' cell marks an unlinked competition.
            curCelda = New DataGridViewTextBoxCell : curCelda.Value = If(IsDBNull(hRs.Fields("FechaFin").Value), "", Trim(hRs.Fields("FechaFin").Value))
            DgTmpFila.Cells.Add(curCelda)
            curCelda = New DataGridViewTextBoxCell : curCelda.Value = Trim(hRs.Fields("idCompe").Value)
            DgTmpFila.Cells.Add(curCelda)
            curCelda = New DataGridViewTextBoxCell : curCelda.Value = If(IsDBNull(hRs.Fields("idCompeElvitra").Value), "", Trim(hRs.Fields("idCompeElvitra").Value))
            DgTmpFila.Cells.Add(curCelda)
            DgTmp.Rows.Add(DgTmpFila)
            ' Without MoveNext the loop would never reach EOF.
            hRs.MoveNext()
        End While
        hRs.Close()
        hRs = Nothing

    End Sub

    'Una los torneos de acuerdo al enfrentamiento de los grids
    Public Sub CasarTorneo(ByVal iIdGarbeto As Integer, ByVal iIdAbelson As Integer)

        Dim sSql As String
        Dim hRs As ADODB.Recordset

        Try
            ' iIdGarbeto is the idCompe of the database row, and iIdAbelson is the XML competition
            ' id to store on it.
            sSql = "SELECT * FROM Competiciones WHERE idCompe = " & Trim(iIdGarbeto)
            hRs = New ADODB.Recordset
            ' The dynamic cursor with optimistic locking allows the field to be changed and saved
            ' in place.
            hRs.Open(sSql, bdMySqlM, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' An unknown idCompe changes nothing and raises no message; an existing idCompeElvitra is
            ' overwritten without a check.
            If hRs.EOF = False Then
                hRs.Fields("idCompeElvitra").Value = iIdAbelson
                ' Once saved, CheckIfCasadoMySql finds this id, so a later 1201 load hides the
                ' tournament.
                hRs.Update()
            End If
            hRs.Close()
            hRs = Nothing
        Catch ex As Exception
            ' The error is only shown and not rethrown, so the caller cannot tell whether the link
            ' was saved.
            MsgBox("ERROR: " & ex.ToString, vbCritical, "ATENCIÓN")
        End Try

    End Sub

    'Revisa si lIDT (el indicado p/el Xml) ya está en la lista de casados. MySql Default.
    Public Function CheckIfCasadoMySql(ByVal lIdT As Integer, ByVal idDep As Int16, ByVal iCat As Int16) As Boolean

        Dim hRs As New ADODB.Recordset
        Dim sSql As String


        ' Matches on sport, division and XML id without filtering on idEstado, so a linked
        ' competition in any state still counts; several matching rows also return True.
        sSql = "SELECT idCompe FROM Competiciones WHERE " & _
               "idDeporte = " & Trim(idDep) & " AND " & _
                "Division = " & Trim(iCat) & " AND idCompeElvitra = " & Trim(lIdT)
        ' There is no Try here, so a query error passes up through AnadirTorneALista to the outer
        ' Catch in CargarTorneosDeXml.
        hRs.Open(sSql, bdMySqlM)

        If hRs.EOF = True Then
            CheckIfCasadoMySql = False
        Else
            CheckIfCasadoMySql = True
        End If
        hRs.Close()
        hRs = Nothing

    End Function

End Module
