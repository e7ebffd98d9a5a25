' Fills Windows Forms lists from MySQL tables through ADODB (competition lists, competitions,
' matches on a date), and builds a match-report graphic in Illustrator through COM. For a chosen
' match, Obtener_Grafico_As_Conica3 copies a template to a temporary folder and opens it. It then
' calls RellenarCronica to load the lineups, goals, referee and stadium from the stored XML report
' into module fields. It writes those values and the team aliases into named text frames, colours
' the leading bullets, saves an EPS and deletes the temporary copy. The query string sql, the file
' paths and the Illustrator references are not local to these methods, so each call overwrites
' them and calls must not overlap.
Imports System.Xml
Imports Illustrator

Module Modulos_AS_Cronicas
    ''' <summary>
    ''' Used only by RellenarCronica to write the report XML to a temporary file; both are closed
    ''' after each write, so nothing stays open between calls.
    ''' </summary>
    Public stream As System.IO.Stream
    Public streamWriter As System.IO.StreamWriter
    Public streamWriterLog As System.IO.StreamWriter
   
    ''' <summary>
    ''' Cleared and then filled by RellenarCronica, only for nodes present in the report, so no
    ''' value survives from one match to the next.
    ''' </summary>
    Dim sALiLoc As String
    Dim sAliVis As String
    Dim sGoles As String
    Dim sArbitro As String
    Dim sEstadio As String
    Dim sCronica As String

    ''' <summary>
    ''' Loads the lists whose idTipoLista is 4, sorted by name, after a first entry "Todas las
    ''' competiciones" with id 0; CargarCompeticionesLista and CargarCompeticionesChkList read id 0
    ''' as "no list" and show the default competition set instead.
    ''' </summary>
    Public Sub CargarListas(ByVal cbl As System.Windows.Forms.ComboBox)

        sql = "SELECT * FROM Listas WHERE idTipoLista = 4"
        sql = sql & " ORDER BY nbLista"

        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        ' Text and Items are cleared before the refill, so calling this again replaces the entries
        ' instead of appending duplicates.
        cbl.Text = ""
        cbl.Items.Clear()

        cbl.Items.Add(New addListaIntChar("Todas las competiciones", 0, ""))
        Do While Not rs.EOF
            cbl.Items.Add(New addListaIntChar(Trim(rs.Fields("nbLista").Value), rs.Fields("idLista").Value, ""))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

    End Sub
    ''' <summary>
    ''' Lists the matches of one competition on one date, each shown as "Local - Visitante" with
    ''' idCal as its id; the extra string packs idLoc, idVis, nbLoc, nbVis, resLoc and resVis with
    ''' '#', in the same order Obtener_Grafico_As_Conica3 takes them after idCal, e.g.
    ''' "12#34#Betis#Sevilla#2#1".
    ''' </summary>
    Public Sub SeleccionarPartido(ByVal chkl As System.Windows.Forms.CheckedListBox, ByVal idCompe As Integer, ByVal sfecha As String)

        sql = "SELECT  idCal, idLoc, idVis, nbLoc, nbVis, Jornada, CodFase, resLoc, resVis FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(idCompe)
        sql = sql & " AND Fecha = ?"

        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = bdMySQL
        cmd.CommandText = sql
        ' The date is bound to the ? placeholder as an adVarChar of up to 255 characters; a
        ' Nothing date is sent as "".
        cmd.Parameters.Append(cmd.CreateParameter("Fecha", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, If(sfecha, "")))

        Dim rs As New ADODB.Recordset
        rs.Open(cmd)

        chkl.Text = ""
        chkl.Items.Clear()

        Do While Not rs.EOF
            Dim texto As String = Trim(rs.Fields("nbLoc").Value) & " - " & Trim(rs.Fields("nbVis").Value)
            chkl.Items.Add(New addListaIntChar(texto, rs.Fields("idCal").Value, Trim(rs.Fields("idLoc").Value) & "#" & Trim(rs.Fields("idVis").Value) & "#" & Trim(rs.Fields("nbLoc").Value) & "#" & Trim(rs.Fields("nbVis").Value) & "#" & Trim(rs.Fields("resLoc").Value) & "#" & Trim(rs.Fields("resVis").Value)))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

    End Sub
    ''' <summary>
    ''' With idLista 0 it lists competitions with idEstado 0, idDeporte 1, Pais 'ESP' and
    ''' idTipoEquipo 1; otherwise it joins Listas_Items to Competiciones on idItem = idCompe for
    ''' that list. Both are sorted by nbCompe, and each item keeps idCompe as its id.
    ''' </summary>
    Public Sub CargarCompeticionesLista(ByVal cbl As System.Windows.Forms.ComboBox, ByVal idLista As Integer)

        If idLista = 0 Then

            sql = "SELECT  idCompe, nbCompe  FROM Competiciones WHERE idEstado = 0 AND idDeporte = 1 AND Pais='ESP' AND idTipoEquipo = 1"
            sql = sql & " ORDER By nbCompe"
        Else
            sql = "SELECT  LIS.idItem, COM.nbCompe, COM.idCompe FROM Listas_Items LIS, Competiciones COM"
            sql = sql & " WHERE idLista = " & Trim(idLista)
            sql = sql & " AND idItem = idCompe"
            sql = sql & " ORDER By nbCompe"
        End If


        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        cbl.Text = ""
        cbl.Items.Clear()

        Do While Not rs.EOF
            cbl.Items.Add(New addListaIntChar(Trim(rs.Fields("nbCompe").Value), rs.Fields("idCompe").Value, ""))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

    End Sub
    ''' <summary>
    ''' Runs the same two queries as CargarCompeticionesLista, but fills a CheckedListBox so several
    ''' competitions can be ticked.
    ''' </summary>
    Public Sub CargarCompeticionesChkList(ByVal chkList As System.Windows.Forms.CheckedListBox, ByVal idLista As Integer)

        If idLista = 0 Then

            sql = "SELECT  idCompe, nbCompe  FROM Competiciones WHERE idEstado = 0 AND idDeporte = 1 AND Pais='ESP' AND idTipoEquipo = 1"
            sql = sql & " ORDER By nbCompe"
        Else
            sql = "SELECT  LIS.idItem, COM.nbCompe, COM.idCompe FROM Listas_Items LIS, Competiciones COM"
            sql = sql & " WHERE idLista = " & Trim(idLista)
            sql = sql & " AND idItem = idCompe"
            sql = sql & " ORDER By nbCompe"
        End If

        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        chkList.Text = ""
        chkList.Items.Clear()

        Do While Not rs.EOF
            chkList.Items.Add(New addListaIntChar(Trim(rs.Fields("nbCompe").Value), rs.Fields("idCompe").Value, ""))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

    End Sub
    ''' <summary>
    ''' Sets sFicheroOri (the template on the server, under the sport's subfolder), sFicheroDes (the
    ''' copy under DIR_AS_PLANTILLAS_TEMPORALES with "?" replaced by the sport) and sFicheroFin (the
    ''' output under DIR_AS_GRAFICOS). For sDeporte "Futbol" and sFicPlantilla "Tabla", both the
    ''' template and the copy end in "Tabla.ai", and the output path ends in "Futbol\" plus
    ''' sFicFinal. With no return type the result is an Object: False after a message box when the
    ''' template is missing, True after the copy.
    ''' </summary>
    Public Function AS_Preparar_Ficheros(ByVal sFicPlantilla As String, ByVal sFicFinal As String, _
                                         ByVal sDeporte As String)

        Dim sFicDeporte As String = sDeporte & "\"


        Dim sDirDestinoTempo As String
        sDirDestinoTempo = Replace(DIR_AS_PLANTILLAS_TEMPORALES, "?", sDeporte)

        Crear_Directorios("c:", sDirDestinoTempo)

        '--------- EN BASE AL DEPORTE, MIRAMOS EN EL SUBDIRECTORIO DENTRO DL ORIGINAL

        sFicheroOri = Unidad_Servidor & DIR_AS_PLANTILLAS_ORIGINALES & sFicDeporte & sFicPlantilla & ".ai"
        sFicheroFin = "C:" & DIR_AS_GRAFICOS & sFicDeporte & sFicFinal
        sFicheroDes = "C:" & sDirDestinoTempo & sFicPlantilla & ".ai"

        If Not My.Computer.FileSystem.FileExists(sFicheroOri) Then
            MsgBox("NO ENCUENTRA LA PLANTILLA PARA ESTE GRÁFICO" & Chr(13) & Chr(13) & sFicheroOri, MsgBoxStyle.Critical, "")
            Return False
        Else
            FileCopy(sFicheroOri, sFicheroDes)
            Return True
        End If

    End Function

    ''' <summary>
    ''' Only makes sure DIR_AS_TEMPORALES exists, closes rsDatGral and bdPartido, and logs "FIN DEL
    ''' PROCESO"; both must still be open, since ADODB raises an error when an already closed object
    ''' is closed.
    ''' </summary>
    Public Sub Sacar_Grafico_AS_Cronica3(ByVal frmPar As FrmPartidoCro, ByVal idCompe As Integer, ByVal idLoc As Integer, ByVal idVis As Integer)

        Dim sCodiCompe As String = String.Format("{0:00000}", idCompe)

        Crear_Directorios("c:", DIR_AS_TEMPORALES)

        rsDatGral.Close()

        bdPartido.Close()

        frmPar.lstLog.Items.Add(New addLista("FIN DEL PROCESO", 0, 0))
        ' Moving TopIndex to the last item keeps the newest log line in view, and Refresh repaints
        ' the list at once instead of after the method returns.
        frmPar.lstLog.TopIndex = frmPar.lstLog.Items.Count - 1
        frmPar.lstLog.Refresh()

    End Sub
    Public Sub Obtener_Grafico_As_Conica3(ByVal frmPar As FrmPartidoCro, ByVal idCompe As Integer, ByVal idCal As Integer, _
                                           ByVal idLoc As Integer, ByVal idVis As Integer, ByVal nbLoc As String, ByVal nbVis As String, _
                                           ByVal resLoc As String, ByVal resVis As String)

        frmPar.lstLog.Items.Add(New addLista("Generando gráfico 'Cronica'", 0, 0))
        frmPar.lstLog.TopIndex = frmPar.lstLog.Items.Count - 1
        frmPar.lstLog.Refresh()

        ' Uses a fixed template at the root of the originals folder, not a sport subfolder; the
        ' output is named by idCal, so idCal 417 gives CS4_AS_Cronica3_417.eps, and generating the
        ' same match again overwrites it.
        sFicheroOri = Unidad_Servidor & DIR_AS_PLANTILLAS_ORIGINALES & "CS4_AS_Cronica3.ai"
        sFicheroDes = "c:" & DIR_AS_TEMPORALES & "CS4_AS_Cronica3.ai"
        sFicheroFin = "c:" & DIR_AS_GRAFICOS & "\" & "CS4_AS_Cronica3_" & Trim(idCal) & ".eps"

        FileCopy(sFicheroOri, sFicheroDes)

        ' Late-bound COM; the opened copy becomes the active document that the text-filling and
        ' colouring helpers work on through appRef.ActiveDocument.
        appRef = CreateObject("Illustrator.Application")

        documentRef = appRef.Open(sFicheroDes)
        ' On any failure the document is closed without saving, the COM references are dropped,
        ' the temporary copy is deleted and the exception is rethrown; the success path does the
        ' same cleanup after saving.
        Try
        newLayer = appRef.ActiveDocument.Layers(1)

        newLayer.Name = "Partido"

        ' Must run before the ALI_ and TXT_ frames are filled, since it loads the module fields
        ' they read; if the match has no stored report, those fields are left empty.
        RellenarCronica(idCompe, idCal)

        ' Alias type 56 is looked up for the team, with the name from the match row as the
        ' fallback, and the result is upper-cased before it goes into NOM_LOC.
        Dim sNbLoc As String = GetAliasEquipo(idLoc, nbLoc, 56)
        sNbLoc = String.Format(UCase(sNbLoc))
        Call WelrodorLio_Rellenar_Grafico_Textos(sNbLoc, "NOM_LOC")

        Dim sNbVis As String = GetAliasEquipo(idVis, nbVis, 56)
        sNbVis = String.Format(UCase(sNbVis))
        Call WelrodorLio_Rellenar_Grafico_Textos(sNbVis, "NOM_VIS")

        Call WelrodorLio_Rellenar_Grafico_Textos(resLoc, "RES_LOC")
        Call WelrodorLio_Rellenar_Grafico_Textos(resVis, "RES_VIS")

        Call WelrodorLio_Rellenar_Grafico_Textos(sALiLoc, "ALI_LOC")
        Call WelrodorLio_Rellenar_Grafico_Textos(sAliVis, "ALI_VIS")

        ' Each line starts with a "●" bullet and a label; a field that RellenarCronica left as
        ' Nothing concatenates as an empty string, so only the label is shown.
        Call WelrodorLio_Rellenar_Grafico_Textos("● Goles: " & sGoles, "TXT_GOLES")
        Call WelrodorLio_Rellenar_Grafico_Textos("● Arbitro: " & sArbitro, "TXT_ARBITRO")
        Call WelrodorLio_Rellenar_Grafico_Textos("● Estadio: " & sEstadio, "TXT_ESTADIO")

        ' CMYK 0/100/100/0 is a full red, applied only to the bullet characters below.
        newColorCMYK.Cyan = 0
        newColorCMYK.Magenta = 100
        newColorCMYK.Yellow = 100
        newColorCMYK.Black = 0

        ' The colouring helper finds only the first "●" in each frame, which is the bullet these
        ' frames were given at their start.
        Call AS_Cambiar_Color_En_Caracteres("TXT_GOLES", "●", newColorCMYK)
        Call AS_Cambiar_Color_En_Caracteres("TXT_ARBITRO", "●", newColorCMYK)
        Call AS_Cambiar_Color_En_Caracteres("TXT_ESTADIO", "●", newColorCMYK)

        ' The EPS is saved with CMYK PostScript and embedded fonts, and it is compatible with
        ' Illustrator 10.
        new_EPS_Save = New EPSSaveOptions
        new_EPS_Save.CMYKPostScript = True
        new_EPS_Save.EmbedAllFonts = True
        new_EPS_Save.Compatibility = AiCompatibility.aiIllustrator10

        appRef.ActiveDocument.SaveAs(sFicheroFin, new_EPS_Save)
        appRef.ActiveDocument.Close()
        Catch
            Try
                documentRef.Close(AiSaveOptions.aiDoNotSaveChanges)
            Catch ex As Exception
            End Try
            documentRef = Nothing
            appRef = Nothing
            Try
                My.Computer.FileSystem.DeleteFile(sFicheroDes)
            Catch ex As Exception
            End Try
            Throw
        End Try

        documentRef = Nothing
        appRef = Nothing

        Try
            My.Computer.FileSystem.DeleteFile(sFicheroDes)
        Catch ex As Exception
        End Try


        frmPar.lstLog.Items.Add(New addLista("Gráfico generado en .... " & sFicheroFin, 0, 0))
        frmPar.lstLog.Items.Add(New addLista("", 0, 0))
        frmPar.lstLog.TopIndex = frmPar.lstLog.Items.Count - 1
        frmPar.lstLog.Refresh()


    End Sub
    ''' <summary>
    ''' Returns nbDefaultName unless Alias has a row with idTipoItem 2 for this team and this alias
    ''' type; if so, it returns the trimmed nbAlias of the first row. The result is typed as Object.
    ''' </summary>
    Function GetAliasEquipo(ByVal idEquipo As Integer, ByVal nbDefaultName As String, ByVal idAlias As Short)

        Dim sAlias As Object
        Dim sSql As String

        sAlias = nbDefaultName

        sSql = "SELECT nbAlias FROM Alias"
        sSql = sSql & " WHERE idTipoItem = 2"
        sSql = sSql & " AND idItem = " & Trim(idEquipo)
        sSql = sSql & " AND idAlias = " & Trim(idAlias)

        Dim rs As New ADODB.Recordset
        rs.Open(sSql, bdMySQL)

        If Not rs.EOF Then sAlias = Trim(rs.Fields("nbAlias").Value)

        rs.Close()
        rs = Nothing


        Return sAlias

    End Function
    ''' <summary>
    ''' Reads the Noticias row whose idAccion equals idCal and writes its Noticia text to a
    ''' temporary file, with both ids padded to five digits; idCompe 12 and idCal 417 give
    ''' CRO_00012_00417.Xml. It then loads that file into an XmlDocument and walks the children of
    ''' the Partido root.
    ''' </summary>
    Public Sub RellenarCronica(ByVal idCompe As Integer, ByVal idCal As Integer)

        Dim xNodoAli As XmlNodeList
        Dim xNodoAllEqu As XmlNodeList
        Dim xNodoAliEqu As XmlNodeList

        Dim iEqu, iCron As Short


        Dim sFicCronica As String
        Dim xAlineacion As String

        sALiLoc = Nothing
        sAliVis = Nothing
        sGoles = Nothing
        sArbitro = Nothing
        sEstadio = Nothing
        sCronica = Nothing


        sql = "SELECT * FROM Noticias"
        sql = sql & " WHERE idCompe = " & Trim(idCompe)
        sql = sql & " AND  idAccion = " & Trim(idCal)

        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        If Not rs.EOF Then

            sFicCronica = "c:\drasara\tmp\CRO_" & String.Format("{0:00000}", idCompe) & "_" & String.Format("{0:00000}", idCal) & ".Xml"

            stream = System.IO.File.Create(sFicCronica)
            ' The text is written with the system's default ANSI code page before XmlDocument
            ' reads the file back.
            streamWriter = New System.IO.StreamWriter(stream, System.Text.Encoding.Default)

            Dim sXML As String = rs.Fields("Noticia").Value

            streamWriter.Write(sXML)
            streamWriter.Close()
            streamWriter = Nothing
            stream.Close()

            Dim xmlDocumento As New XmlDocument()
            xmlDocumento.Load(sFicCronica)

            xNodoAllEqu = xmlDocumento.SelectNodes("Partido/*")

            For iCron = 0 To xNodoAllEqu.Count - 1

                Select Case xNodoAllEqu.Item(iCron).Name

                    Case "Alineacion"

                        xNodoAli = xNodoAllEqu.Item(iCron).SelectNodes("Equipo")
                        For iEqu = 0 To xNodoAli.Count - 1

                            ' The EqLV attribute selects the team: "L" for local and "V" for
                            ' visitor. Only the first AlineacionTexto of each Equipo is read, and
                            ' a later Equipo with the same letter overwrites the earlier one.
                            xAlineacion = Trim(xNodoAli.Item(iEqu).SelectSingleNode("@EqLV").Value)

                            Select Case xAlineacion

                                Case "L"

                                    xNodoAliEqu = xNodoAli.Item(iEqu).SelectNodes("AlineacionTexto")
                                    sALiLoc = xNodoAliEqu.Item(0).InnerText

                                Case "V"
                                    xNodoAliEqu = xNodoAli.Item(iEqu).SelectNodes("AlineacionTexto")
                                    sAliVis = xNodoAliEqu.Item(0).InnerText
                            End Select

                        Next

                    ' Goles, Arbitro and Estadio take the element's whole InnerText; if an element
                    ' repeats, the last one wins.
                    Case "Goles"

                        sGoles = xNodoAllEqu.Item(iCron).InnerText

                    Case "Arbitro"

                        sArbitro = xNodoAllEqu.Item(iCron).InnerText

                    Case "Estadio"

                        sEstadio = xNodoAllEqu.Item(iCron).InnerText

                    Case "CronicaPartido"

                        ' Titulo and Subtitulo match but store nothing; only Cronica's text is
                        ' kept, in sCronica.
                        xNodoAli = xNodoAllEqu.Item(iCron).SelectNodes("*")
                        For iEqu = 0 To xNodoAli.Count - 1

                            Select Case xNodoAli.Item(iEqu).Name

                                Case "Titulo"

                                Case "Subtitulo"

                                Case "Cronica"
                                    sCronica = xNodoAli.Item(iEqu).InnerText

                            End Select

                        Next

                End Select

            Next iCron

        End If

        rs.Close()
        rs = Nothing

        ''---------- BORRAMOS EL FICHERO XML TEMPORA -------------------------------------
        Try
            ' The Try ignores any failure here, including the case where no report row was found,
            ' no file was written and the path was never set.
            My.Computer.FileSystem.DeleteFile(sFicCronica)
        Catch ex As Exception
        End Try


    End Sub
    ''' <summary>
    ''' Splits sPalabra on spaces and finds the first character of the frame whose trimmed content
    ''' equals the first token. With several tokens it checks that the following characters match
    ''' the remaining tokens one by one, and it colours the whole run only if all match. The match
    ''' is per character, so each token has to be a single character; "● x" checks positions p and
    ''' p+1.
    ''' </summary>
    Public Sub AS_Cambiar_Color_En_Caracteres(ByVal sTextFrames As String, ByVal sPalabra As String, ByVal Color As CMYKColor)


        Dim sBuscar() As String
        Dim sFrase As String
        Dim VTextoFrame As Characters
        Dim VPosFrase, iHasta, iPos As Short
        Dim bEncontrado As Boolean
        Dim iPosPal As Short
        Dim sPalabraTexto As String

        sBuscar = Split(sPalabra, " ")

        VTextoFrame = appRef.ActiveDocument.TextFrames.Item(sTextFrames).TextRange.Characters

        ' Characters are numbered from 1, so -1 marks "not found", and the test VPosFrase > 0
        ' below means a match was found.
        VPosFrase = -1

        For iPos = 1 To VTextoFrame.Count

            sPalabraTexto = Trim(VTextoFrame.Item(1).Contents)

            If Trim(VTextoFrame.Item(iPos).Contents) = sBuscar(0) Then
                VPosFrase = iPos
                Exit For
            End If

        Next


        If VPosFrase > 0 Then

            If sBuscar.Length = 1 Then
                VTextoFrame.Item(VPosFrase).CharacterAttributes.FillColor = Color
                Exit Sub
            End If


            ' For example, 3 tokens found at position 5 give iHasta = 7; the check against Count
            ' keeps the run inside the frame.
            iHasta = VPosFrase + (sBuscar.Length - 1)

            If iHasta <= VTextoFrame.Count Then

                bEncontrado = True
                iPosPal = -1

                For iPos = VPosFrase To iHasta

                    iPosPal = iPosPal + 1

                    If Trim(VTextoFrame.Item(iPos).Contents) <> sBuscar(iPosPal) Then
                        bEncontrado = False
                        Exit For
                    End If

                Next


                If bEncontrado Then
                    iPosPal = -1
                    For iPos = VPosFrase To iHasta
                        VTextoFrame.Item(iPos).CharacterAttributes.FillColor = Color
                    Next
                End If

            End If


        End If


    End Sub

    ''' <summary>
    ''' The extra data is "idCompeElvitra#idSeasonElvitra"; only competitions with idDirectosElvitra = 1 and
    ''' a positive idCompeElvitra are listed.
    ''' </summary>
    Sub CargarCompeticionesPartidosDirecto(ByVal cbl As System.Windows.Forms.ToolStripComboBox)

        sql = "SELECT  idCompe, nbCompe, idCompeElvitra, idSeasonElvitra  FROM Competiciones WHERE idEstado = 0 AND idDeporte = 1 AND idDirectosElvitra = 1 AND idCompeElvitra > 0"
        sql = sql & " ORDER By nbCompe"

        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        cbl.Text = ""
        cbl.Items.Clear()

        Do While Not rs.EOF
            ' Elvitra ids are joined with '#', e.g. "23#7", so a caller can split them back apart
            ' in this order.
            Dim sElvitra As String = Trim(rs.Fields("idCompeElvitra").Value) & "#" & Trim(rs.Fields("idSeasonElvitra").Value)
            cbl.Items.Add(New addListaIntChar(Trim(rs.Fields("nbCompe").Value), rs.Fields("idCompe").Value, sElvitra))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing


    End Sub


End Module
