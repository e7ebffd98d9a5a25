' Reads and formats race data from the shared DsBaseDatos dataset, and loads text tables from XML
' configuration files. Each lookup filters a table (Clasificacion, Evolucion or Pruebas) by
' player, test or lap with DataTable.Select and uses only the first matching row, so duplicate
' rows are ignored. Time differences become 0:MM:SS.mmm strings according to the row's TipoDif
' code: GetDiferencia formats a single result and GetStringDiferencia formats each lap for the
' evolution lists. LoadTextosMarcador fills TextosNarracion, which GetTextoFromTextos reads, so it
' must run first for that language. EnviarPartido drives saving and XML export through module-wide
' flags.
Imports System.Xml

Partial Module Mdl_XML
    ''' <summary>
    ''' Returns the formatted gap for one player in one test and sub-test, or an empty string when
    ''' no Clasificacion row matches; the TipoDif column chooses the unit in which Diferencia is
    ''' read.
    ''' </summary>
    Public Function GetDiferencia(ByVal lNidJ As Integer, ByVal iPrbId As Short, ByVal iSubPrbId As Short) As String
        Dim sDesdeDs As String
        Dim sFilterDataset As String
        Dim sADiferencia As String
        Dim hora As Integer
        Dim wtable As DataTable = DsBaseDatos.Tables("Clasificacion")

        sADiferencia = ""

        sDesdeDs = "NIDJugador = " & Trim(lNidJ) & " AND IdPrb = " & Trim(iPrbId) & " AND idSubPrb = " & Trim(iSubPrbId)
        Dim filas() As DataRow = wtable.Select(sDesdeDs)
        If filas.Count > 0 Then
            ' Unknown TipoDif values fall to Case Else and give a single space, as type 0 does.
            Dim iTipoDiff As Object = filas(0)("TipoDif")
            Select Case iTipoDiff
                Case 0
                    sADiferencia = " "
                Case 1
                    ' For type 1 only the leader shows a time (their total); every other position
                    ' shows zero.
                    If filas(0)("Puesto") = 1 Then
                        ' "hora" holds whole minutes. Example: TotalMilesimas 125432 gives 2
                        ' minutes, (125432 - 120000) \ 1000 = 5 seconds and 432 ms, so the result
                        ' is "0:02:05.432".
                        hora = CInt(Trim(filas(0)("TotalMilesimas"))) \ 60000
                        sADiferencia = "0:" & String.Format("{0:00}", hora) & ":" & String.Format("{0:00}", (CInt(Trim(filas(0)("TotalMilesimas")) - ((hora * 60000))) \ 1000)) & "." & String.Format("{0:000}", (CInt(Trim(filas(0)("TotalMilesimas"))) Mod 1000))
                    Else
                        sADiferencia = "0:00:00.000"
                    End If
                Case 2
                    If filas(0)("Puesto") = 1 Then
                        hora = CInt(Trim(filas(0)("TotalMilesimas"))) \ 60000
                        sADiferencia = "0:" & String.Format("{0:00}", hora) & ":" & String.Format("{0:00}", (CInt(Trim(filas(0)("TotalMilesimas")) - ((hora * 60000))) \ 1000)) & "." & String.Format("{0:000}", (CInt(Trim(filas(0)("TotalMilesimas"))) Mod 1000))
                    Else
                        ' Non-leaders in type 2 show Diferencia, read as milliseconds and split
                        ' the same way as the leader's total.
                        hora = CInt(Trim(filas(0)("Diferencia"))) \ 60000
                        sADiferencia = "0:" & String.Format("{0:00}", hora) & ":" & String.Format("{0:00}", (CInt(Trim(filas(0)("Diferencia")) - ((hora * 60000))) \ 1000)) & "." & String.Format("{0:000}", (CInt(Trim(filas(0)("Diferencia"))) Mod 1000))

                    End If
                Case 3
                    ' Type 3 reads Diferencia as hundredths of a second, so it is scaled by 100
                    ' into milliseconds. Example: 12.34 becomes 1234, giving "0:00:01.234".
                    ' Minutes are always printed as 00.
                    sADiferencia = "0:00:" & String.Format("{0:00}", (CInt(Trim(filas(0)("Diferencia") * 100)) \ 1000)) & "." & String.Format("{0:000}", (CInt(Trim(filas(0)("Diferencia") * 100)) Mod 1000))
                Case 4
                    ' Type 4 reads Diferencia as whole seconds. Example: 125 gives "0:02:05.000".
                    sADiferencia = "0:" & String.Format("{0:00}", CInt(Trim(filas(0)("Diferencia"))) \ 60) & ":" & String.Format("{0:00}", CInt(Trim(filas(0)("Diferencia"))) Mod 60) & ".000"
                Case 5
                    ' Type 5 shows the raw value followed by engine message 148 instead of a time.
                    sADiferencia = Trim(filas(0)("Diferencia")) & " " & MensajesMotor(148)
                Case Else
                    sADiferencia = " "
            End Select
        End If

        Return sADiferencia
    End Function
    ''' <summary>
    ''' Returns the stored TotalTiempo text and passes the tyre type back through iTipoNeumatico.
    ''' With no matching row, the result is a single space and the tyre type is 0.
    ''' </summary>
    Public Function GetTiempoTotalFormateado(ByVal lNidJ As Integer, ByVal iPrbId As Short, ByVal iSubPrbId As Short, ByRef iTipoNeumatico As Short) As String
        Dim sFilterDataset As String
        Dim sTiempo As String
        Dim wTable As DataTable = DsBaseDatos.Tables("Clasificacion")

        sTiempo = " "
        iTipoNeumatico = 0

        sFilterDataset = "SELECT * FROM Clasificacion WHERE NIDJugador = " & Trim(lNidJ) & " AND IdPrb = " & Trim(iPrbId) & " AND idSubPrb = " & Trim(iSubPrbId)

        sFilterDataset = "NIDJugador = " & Trim(lNidJ) & " AND IdPrb = " & Trim(iPrbId) & " AND idSubPrb = " & Trim(iSubPrbId)

        Dim filas() As DataRow = wTable.Select(sFilterDataset)
        If filas.Count <> 0 Then
            If Not (IsDBNull(filas(0)("TotalTiempo"))) Then
                sTiempo = Trim(filas(0)("TotalTiempo"))
            Else
                ' A row with a null time gets a placeholder, so callers can tell a missing time
                ' apart from a missing row.
                sTiempo = "--:--.---"
            End If
            ' A null or non-numeric TipoNeumatico leaves the tyre type at 0 instead of failing the
            ' call.
            Try
                iTipoNeumatico = CType(filas(0)("TipoNeumatico"), Short)
            Catch ex As Exception
                iTipoNeumatico = 0
            End Try

        End If
        Return sTiempo
    End Function

    ''' <summary>
    ''' Builds three parallel comma-separated lists (positions, gaps, pit entries), one entry per
    ''' lap from 0 through iVueltaActual inclusive, using Evolucion rows.
    ''' </summary>
    Public Sub GetStringsEvolucion(ByVal idPrb As Integer, ByVal lNidJ As Integer, ByVal iVueltaActual As Short, ByVal iTotalVueltas As Short, ByRef sPtos As String, ByRef sDiff As String, ByRef sNEBoxes As String)
        Dim iVuelta As Short
        Dim sFilterDataset As String
        Dim wTable As DataTable = DsBaseDatos.Tables("Evolucion")

        sPtos = ""
        sDiff = ""
        sNEBoxes = ""

        For iVuelta = 0 To iVueltaActual
            sFilterDataset = "NIDJugador = " & Trim(lNidJ) & " AND NVuelta = " & Trim(iVuelta) & " AND IdPrb = " & Trim(idPrb)
            Dim filas() As DataRow = wTable.Select(sFilterDataset)
            ' A lap with no row adds nothing to any of the three lists, so the lists stay aligned
            ' with each other but not with lap numbers.
            If filas.Count = 0 Then
                Continue For
            End If
            ' A position of -1 adds an empty entry, for example "1,,3".
            If filas(0)("Puesto") = -1 Then
                sPtos = sPtos & ","
            Else
                sPtos = sPtos & "," & Trim(filas(0)("Puesto"))
            End If
            If IsDBNull(filas(0)("Diferencia")) Then
                ' With no Diferencia, gap types 2 to 4 are remapped to 6, which
                ' GetStringDiferencia turns into "--". Types 0, 1 and 5 are passed through with an
                ' empty value.
                sDiff = sDiff & "," & GetStringDiferencia(If(filas(0)("TipoDif") >= 2 AndAlso filas(0)("TipoDif") <= 4, 6, filas(0)("TipoDif")), "", filas(0)("Puesto"))
            Else

                sDiff = sDiff & "," & GetStringDiferencia(filas(0)("TipoDif"), Trim(filas(0)("Diferencia")), filas(0)("Puesto"))
            End If
            If Not (IsDBNull(filas(0)("NEntradasBoxes"))) Then
                sNEBoxes = sNEBoxes & "," & Trim(filas(0)("NEntradasBoxes"))
            Else
                ' A missing pit-entry count is written as 0, so this list never has empty entries.
                sNEBoxes = sNEBoxes & ",0"
            End If
        Next


        ' Each piece was added with a leading comma, and Mid(...,2) drops the first one. An empty
        ' list stays empty.
        sPtos = Mid(sPtos, 2)
        sDiff = Mid(sDiff, 2)
        sNEBoxes = Mid(sNEBoxes, 2)

    End Sub

    ''' <summary>
    ''' Formats one gap value given as text for the per-lap lists. Unlike GetDiferencia, the leader
    ''' in type 1 gets a blank, and unknown types give "--".
    ''' </summary>
    Public Function GetStringDiferencia(ByVal iTipoDiff As Short, ByVal szDiff As String, ByVal iPuesto As Short) As String
        Dim sADiferencia As String
        Dim hora As Integer

        sADiferencia = ""

        Select Case iTipoDiff
            Case 0
                sADiferencia = " "
            Case 1
                If iPuesto = 1 Then
                    sADiferencia = " "
                Else
                    sADiferencia = "0:00:00.000"
                End If
            Case 2
                ' Type 2 treats szDiff as milliseconds and prints no minutes. Example: "5432"
                ' gives "0:00:05.432", and 125432 gives "0:00:125.432".
                sADiferencia = "0:00:" & String.Format("{0:00}", (CInt(szDiff)) \ 1000) & "." & String.Format("{0:000}", CInt(Trim(szDiff)) Mod 1000)
            Case 3
                ' Type 3 scales hundredths to milliseconds as in GetDiferencia. szDiff must parse
                ' as a Double or the conversion throws.
                sADiferencia = "0:00" & ":" & String.Format("{0:00}", CInt(CDbl(szDiff) * 100) \ 1000) & "." & String.Format("{0:000}", CInt(Trim(CDbl(szDiff) * 100)) Mod 1000)
            Case 4
                ' Type 4 treats szDiff as whole seconds. Example: "75" gives "0:01:15.000".
                sADiferencia = "0:" & String.Format("{0:00}", CInt(Trim(szDiff)) \ 60) & ":" & String.Format("{0:00}", CInt(Trim(szDiff)) Mod 60) & ".000"
            Case 5
                sADiferencia = Trim(szDiff) & " " & MensajesMotor(148)
            Case Else
                sADiferencia = "--"
        End Select


        Return sADiferencia
    End Function

    ''' <summary>
    ''' Writes sHora into column sCol of the test's Pruebas row only when that cell is blank, so the
    ''' first recorded time is kept on later calls.
    ''' </summary>
    Public Sub ActualizaHoraPrueba(ByVal iPrb As Short, ByVal sCol As String, ByVal sHora As String)
        Dim wtable As DataTable = DsBaseDatos.Tables("Pruebas")

        Dim sFilterDataset As String

        ' Any exception, such as an unknown column name, is swallowed and the row is left
        ' unchanged.
        Try

            sFilterDataset = "SELECT " & sCol & " FROM Pruebas WHERE IdPrb = " & Trim(iPrb)

            sFilterDataset = "IdPrb = " & Trim(iPrb)

            Dim filas() As DataRow = wtable.Select(sFilterDataset)
            If filas.Count > 0 Then
                If Trim(filas(0)(sCol) = "") Then
                    filas(0)(sCol) = sHora
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the start time from column HRI&lt;turn&gt; and passes the end time from
    ''' HF&lt;turn&gt; back through sHFin. Example: iTurno 2 reads HRI2 and HF2. Both are empty when
    ''' the test is not found.
    ''' </summary>
    Public Function GetHoras(ByVal idPrb As Short, ByVal iTurno As Short, ByRef sHFin As String) As String
        Dim sHIni As String
        Dim sFilterDataset As String
        Dim wTable As DataTable = DsBaseDatos.Tables("Pruebas")

        sHIni = ""
        sHFin = ""

        sFilterDataset = "IdPrb = " & Trim(idPrb)

        Dim filas() As DataRow = wTable.Select(sFilterDataset)
        If filas.Count <> 0 Then

            sHFin = Trim(filas(0)("HF" & Trim(iTurno)))
            sHIni = Trim(filas(0)("HRI" & Trim(iTurno)))
        End If

        Return sHIni

    End Function


    ''' <summary>
    ''' Adds one TextosNarracion row (language, text id, text) for each child of Idiomas/PELI in the
    ''' language's motor text file. Rows already in the table are not removed.
    ''' </summary>
    Public Sub LoadTextosMarcador(ByVal idIdioma As String)
        Dim wRow As DataRow
        Dim wTable As DataTable = DsBaseDatos.Tables("TextosNarracion")
        Dim Id As String
        Dim sFich As String
        Dim sIDText As String
        Dim sDes As String
        Dim xmlDoc As XmlDocument
        Dim xmlNodeList As XmlNodeList
        Dim i As Short

        sFich = ""


        Try
            xmlDoc = New XmlDocument
            xmlDoc.XmlResolver = Nothing

            sFich = "GS_TEXTOS_MOTOR_" & Trim(idIdioma) & ".Xml"
            ' Called before the path is built and checked.
            CopiarFicherosFrases(idIdioma)

            sFich = DiscoBase & "\Drasara\Config\" & sFich
            ' A missing file only shows a warning here; the Load below then throws, and the catch
            ' logs the error and leaves without adding rows.
            If Not My.Computer.FileSystem.FileExists(sFich) Then
                MsgBox("No existe el fichero de textos : " & sFich & ". No se podran generar archivos de comentarios del correspondiente idioma.", vbCritical, "Atención")
            End If
            xmlDoc.Load(sFich)

        Catch ex As Exception
            WriteLog("Cargar textos calendario : " & sFich & " Err:" & ex.ToString)
            Exit Sub
        End Try

        xmlNodeList = xmlDoc.SelectNodes("Idiomas/PELI/*")
        i = xmlNodeList.Count
        For i = 0 To xmlNodeList.Count - 1

            Id = xmlNodeList.Item(0).Name

            ' A node without ID or DES makes SelectSingleNode return Nothing. The resulting
            ' exception is outside the Try, so it reaches the caller with earlier rows already
            ' added.
            sIDText = Trim(xmlNodeList.Item(i).SelectSingleNode("@ID").Value)
            sDes = Trim(xmlNodeList.Item(i).SelectSingleNode("@DES").Value)

            wRow = wTable.NewRow
            wRow("IDIdioma") = idIdioma
            wRow("IDTexto") = sIDText
            wRow("Texto") = sDes
            wTable.Rows.Add(wRow)
        Next

        xmlNodeList = Nothing
        xmlDoc = Nothing


    End Sub

    ''' <summary>
    ''' Builds the narration text for an event row. For event 6 the row's own Comentario is used;
    ''' for any other event, a template is looked up by language and key.
    ''' </summary>
    Public Function GetTextoFromTextos(ByVal idIdioma As String, ByVal wRow As DataRow) As String
        Dim Id As String
        Dim sFilterDataSet As String
        Dim sTexto As String
        Dim sClave As String
        Dim wTable As DataTable = DsBaseDatos.Tables("TextosNarracion")

        sTexto = ""

        If wRow("IdEvento") <> 6 Then

            Id = ""
            ' Key is the event id and C1, each padded to two digits. Example: IdEvento 3 and C1 7
            ' give "0307".
            sClave = String.Format("{0:00}", wRow("IdEvento")) & String.Format("{0:00}", wRow("C1"))

            sFilterDataSet = "IDIdioma = " & Trim(idIdioma) & " AND IDTexto ='" & Trim(sClave) & "'"
            Dim filas() As DataRow = wTable.Select(sFilterDataSet)
            If filas.Count > 0 Then
                sTexto = Trim(filas(0)("Texto"))
                If Not IsDBNull(wRow("Jg")) Then
                    ' The placeholders &JUG, &JA1 and &JA2 are replaced by the row's values, or
                    ' removed when the value is null.
                    sTexto = Replace(sTexto, "&JUG", Trim(CStr(wRow("Jg"))))
                Else
                    sTexto = Replace(sTexto, "&JUG", "")
                End If
                If Not IsDBNull(wRow("JA1")) Then
                    sTexto = Replace(sTexto, "&JA1", Trim(wRow("JA1")))
                Else
                    sTexto = Replace(sTexto, "&JA1", "")
                End If
                If Not IsDBNull(wRow("JA2")) Then
                    sTexto = Replace(sTexto, "&JA2", Trim(wRow("JA2")))
                Else
                    sTexto = Replace(sTexto, "&JA2", "")
                End If
            Else
                sTexto = ""
            End If
            Id = sTexto

        Else
            Id = FormatearCaracteresRaros(Trim(wRow("Comentario")))
        End If
        Return Id
    End Function


    ''' <summary>
    ''' Returns the Estado of the test's first Pruebas row, or 0 when the test is not found.
    ''' </summary>
    Public Function GetEstadoPrueba(ByVal idPrb As Short) As Short
        Dim sFilterDataSet As String
        Dim wTable As DataTable = DsBaseDatos.Tables("Pruebas")
        sFilterDataSet = "SELECT Estado FROM Pruebas WHERE IdPrb = " & Trim(idPrb)

        sFilterDataSet = "IdPrb = " & Trim(idPrb)

        Dim filas() As DataRow = wTable.Select(sFilterDataSet)
        If filas.Count > 0 Then
            Return filas(0).Item("Estado")
        Else
            Return 0
        End If

    End Function


    ''' <summary>
    ''' Loads menu phrases from the shared text file into FrasesMenu, keeping only entries whose DEP
    ''' is the chosen sport or 0. DEP 0 marks phrases used by every sport.
    ''' </summary>
    Public Sub LoadFrasesMenu()
        Dim wRow As DataRow
        Dim wTable As DataTable = DsBaseDatos.Tables("FrasesMenu")
        Dim Id As Integer
        Dim sFich As String
        Dim sValor As String
        Dim Dep As Short
        Dim xmlDoc As XmlDocument
        Dim xmlNodeList As XmlNodeList
        Dim i As Short

        ' Sets the module-wide FicheroTextos path, which LoadABRPilotos also sets to the same
        ' file.
        FicheroTextos = DiscoBase & "\Drasara\Config\GS_IDM_00025_00000.Xml"

        Try
            xmlDoc = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(FicheroTextos)

            xmlNodeList = xmlDoc.SelectNodes("Idiomas/Frases/*")
            Id = xmlNodeList.Count
            sFich = "SELECT * FROM FrasesMenu"
            For i = 0 To Id - 1
                ' A DEP that is not numeric throws, which ends the whole load, logs the error and
                ' keeps the rows added so far.
                Dep = Trim(xmlNodeList.Item(i).SelectSingleNode("@DEP").Value)
                If (DeporteElegido = Dep Or Dep = 0) Then
                    wRow = wTable.NewRow
                    wRow("ID") = CInt(Trim(xmlNodeList.Item(i).SelectSingleNode("@ID").Value))
                    wRow("IdDeporte") = CShort(Trim(xmlNodeList.Item(i).SelectSingleNode("@DEP").Value))
                    wRow("IdMenu") = CShort(Trim(xmlNodeList.Item(i).SelectSingleNode("@IDMENU").Value))
                    wRow("IdEvento") = CShort(Trim(xmlNodeList.Item(i).SelectSingleNode("@IDE").Value))
                    wRow("C1") = CShort(Trim(xmlNodeList.Item(i).SelectSingleNode("@C1").Value))
                    wRow("Texto") = Trim(xmlNodeList.Item(i).SelectSingleNode("@DES").Value)

                    wTable.Rows.Add(wRow)
                End If
            Next

            xmlNodeList = Nothing
            xmlDoc = Nothing

        Catch ex As Exception
            ' Any failure, including a missing file or a missing attribute, is only logged.
            WriteLog("Cargar frases menu : " & FicheroTextos & " Err:" & ex.ToString)
        End Try
    End Sub


    Public Sub LoadABRPilotos()
        Dim Id As Integer
        Dim sFich As String
        Dim sValor As String
        Dim xmlDoc As XmlDocument
        Dim xmlNodeList As XmlNodeList
        Dim i As Short
        Dim lNidJ As Integer
        Dim wTable As DataTable = DsBaseDatos.Tables("Pilotos")

        FicheroTextos = DiscoBase & "\Drasara\Config\GS_IDM_00025_00000.Xml"

        Try
            xmlDoc = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(FicheroTextos)

            xmlNodeList = xmlDoc.SelectNodes("Idiomas/Abreviaturas" & Trim(DeporteElegido) & "/*")
            Id = xmlNodeList.Count
            For i = 0 To Id - 1
                lNidJ = Trim(xmlNodeList.Item(i).SelectSingleNode("@ID").Value)
                sFich = "NIDJugador = " & Trim(lNidJ)
                Dim filas() As DataRow = wTable.Select(sFich)
                ' IDs with no matching pilot are skipped.
                If filas.Count > 0 Then
                    filas(0)("Abreviatura") = Trim(xmlNodeList.Item(i).SelectSingleNode("@ABR").Value)
                End If

            Next

            xmlNodeList = Nothing
            xmlDoc = Nothing

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Finishes a match. In narration type 2 it saves state, loads commentary files and stores the
    ''' match (only when bEntornoPruebas is 0). It then runs any requested XML exports when online
    ''' transmission is on.
    ''' </summary>
    Public Sub EnviarPartido()
        If TipoNarracion = 2 Then
            GuardarEstado()
            CargarEnBaseArchivosComentarios()
            If bEntornoPruebas = 0 Then
                SalvaPartidoEnLaBase()
            End If
        End If
        NumeroArchivosTransmitir = 0
        If bTransmisionOnLine = True Then
            If bGenerarClf = True Then
                ' Each flag is cleared before its conversion runs, so a request is handled once
                ' per call even if the conversion throws.
                bGenerarClf = False
                ConvertirCarreraXml(ArchivoXml)
            End If
            If bGenerarPelicula = True Then
                bGenerarPelicula = False
                ConvertirComentariosXml(ArchivoXmlComentarios)
                ' Resets the time counter after the commentary XML is produced.
                TDesdeEnvio = 0
            End If
        End If
    End Sub

End Module
