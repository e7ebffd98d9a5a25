' Builds the match's XML export and the short carousel result record from the in-memory tables of
' DsBaseDatos and module-level match state. GenerarPeliculaXml opens the shared module-level
' streamWriter, writes the XML declaration and the Partido root, and calls the Xml_ section
' writers in a fixed order: general data, result, statistics, movie and deleted actions, then
' score evolution. It then closes the file and either queues it for remote sending or copies it to
' DirectorioOnline. Every Xml_ writer assumes streamWriter is already open, so they only work
' between that open and close. GenerarCarrusel either writes a one-line .crr file or updates the
' remote Calendario row, using the set-count and winner helpers that appear further down.
Option Strict Off
Option Explicit On
Module Funciones_Xml
    ' Funciones/Utilidades de generacion del archivo xml para MiraRix
    Sub GenerarArhivosXml()
        '1- Salvamos el archivo de datos
        Call SalvarCopiaPartido()

        '4 - Si se exporta para Garbeto 4.0 hay que generar un fichero de movimientos xml
        If (GarbetoFormat = 1) Then
            ' The movements XML is built only when GarbetoFormat is 1.
            GenerarPeliculaXml()
        End If
    End Sub
    ''' <summary>
    ''' Every step inside the Try writes through the module-level streamWriter, so an exception
    ''' thrown by any Xml_ section writer also lands in the Catch below, which leaves a partially
    ''' written file on disk.
    ''' </summary>
    Sub GenerarPeliculaXml()
        '
        ' GENERACION DE LA PELICULA - GARBETO
        ' Creamos el fichero XML de acuerdo con el Nuevo formato de GARBETO
        '
        Dim sMsg, sMsg1 As String
        Dim iMsg As Integer

        '1- Abrimos el archivo streamWriter
        Try
            ' Passing False as the second argument overwrites any earlier file instead of
            ' appending to it. Encoding.UTF8 makes the writer put a byte-order mark before the
            ' declaration.
            streamWriter = New System.IO.StreamWriter(ArchivoXml, False, System.Text.Encoding.UTF8)
            'Escribimos la cabecera
            sMsg = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>" 'Cabecera del documento xml
            streamWriter.WriteLine(sMsg)
            'Abrimos la etiqueta PARTIDO 
            sMsg = "<Partido>"
            streamWriter.WriteLine(sMsg)
            '2 - Datos Generales del partido
            Call Xml_Datos_Generales(NombreArchivoXml)
            '3 - Resultado
            Call Xml_Resultado()
            '4 - Estadisticas
            Call Xml_Estadisticas()
            '6 - Pelicula y AEs
            Call Xml_Pelicula()
            '7 - Evolucion
            Call Xml_Evolucion()
            '8- Cerramos el ultimo elemento xml
            sMsg = "</Partido>"
            streamWriter.WriteLine(sMsg)
            ' Flush and Close must happen before the copy or remote queue further down, because
            ' those steps read the file from disk and would otherwise see incomplete content.
            streamWriter.Flush()
            streamWriter.Close()
            streamWriter = Nothing
        Catch ex As Exception
            ' A failure is logged, the writer is closed and the copy or remote queue below is
            ' skipped.
            sMsg = "ERROR: GenerarPeliculaXml: No se puede abrir el archivo XML:" & ArchivoXml & ex.ToString
            ' The full exception text is logged, not just its message, so the log shows which
            ' section writer failed.
            WriteLog(sMsg)
            ' The writer can still be Nothing here if the constructor itself threw, which is why
            ' it is checked before being closed.
            If streamWriter IsNot Nothing Then
                streamWriter.Close()
                streamWriter = Nothing
            End If
            Exit Sub
        End Try
        ' Copiamos el archivo xml de la pelicula en el directorioOnLine
        If bTransmisionOnLine Then
            ' UCase makes the "REMOTO" test case-insensitive. Any directory value containing that
            ' word sends the file through the remote queue instead of a file copy.
            If InStr(UCase(DirectorioOnline), "REMOTO") > 0 Then
                Dim szMsg As String = ""
                ' Enviar archivo TDP por E-Mail
                iMsg = SalvarFicheroAEnviar(idTransmisor, ArchivoXml, szMsg)
                ' A non-zero return from SalvarFicheroAEnviar means the queueing failed. szMsg is
                ' passed in to receive the error text, which is then shown in the dialog.
                If (iMsg <> 0) Then
                    szMsg = "ERROR al guardar en Envios Remotos el archivo " & ArchivoXml & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & szMsg
                    MsgBox(szMsg, MsgBoxStyle.Critical, "Atencion")
                End If
            Else
                If DirectorioOnline <> "" Then
                    Try
                        ' The True argument overwrites a file of the same name that is already in
                        ' the online directory.
                        My.Computer.FileSystem.CopyFile(ArchivoXml, DirectorioOnline & "\" & NombreArchivoXml, True)
                        ' NCopias(1) counts successful copies and NCopias(2) counts failed ones.
                        ' Both counters are only incremented here and never reset in this module.
                        NCopias(1) = NCopias(1) + 1
                    Catch ex As Exception
                        sMsg = Mensajes(325) & "." & Mensajes(326) & ": " & ArchivoXml _
                                & ", " & Mensajes(327) & ": " & DirectorioOnline & ": " & NombreArchivoXml
                        sMsg1 = "ER: " & ex.ToString
                        MsgBox(sMsg, MsgBoxStyle.Critical, Mensajes(14))
                        ' A failed copy shows a dialog built from the Mensajes texts, and the full
                        ' exception goes only to the log.
                        NCopias(2) = NCopias(2) + 1
                        WriteLog(sMsg1)
                    End Try
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the Peliculas element with one Pelicula per action row, followed by the AEs element
    ''' listing deleted actions by ID. Both lists are sorted by ID.
    ''' </summary>
    Sub Xml_Pelicula()
        Dim sMsg As String
        Dim oRows() As DataRow
        Dim sDBField, sCondition As String
        Dim oTable As DataTable
        Dim i As Short

        oTable = DsBaseDatos.Tables("Pelicula")
        ' CREAR EL XML PARA LAS PELICULAS
        sMsg = "<Peliculas>"
        streamWriter.WriteLine(sMsg)
        ' When PredefinedPhrases is 1, every row that is not deleted is exported. Otherwise only
        ' rows with CodAcc = 5 are exported.
        If PredefinedPhrases = 1 Then
            sCondition = "Borrado = 0"
        Else
            sCondition = "Borrado = 0 AND CodAcc = 5"
        End If
        sDBField = "ID"
        oRows = oTable.Select(sCondition, sDBField)
        ' Select returns an empty array when nothing matches, and UBound of an empty array is -1,
        ' so the loop body is skipped and an empty Peliculas element is written.
        For i = 0 To UBound(oRows)
            sMsg = "<Pelicula ID= " & Chr(34) & Trim(oRows(i).Item("ID")) & Chr(34) & " "
            sMsg = sMsg & "ACC=" & Chr(34) & Trim(oRows(i).Item("CodAcc")) & Chr(34) & " "
            sMsg = sMsg & "SET=" & Chr(34) & Trim(oRows(i).Item("SET")) & Chr(34) & " "
            sMsg = sMsg & "NJ=" & Chr(34) & Trim(oRows(i).Item("NJ")) & Chr(34) & " "
            sMsg = sMsg & "GL=" & Chr(34) & Trim(oRows(i).Item("GL")) & Chr(34) & " "
            sMsg = sMsg & "GV=" & Chr(34) & Trim(oRows(i).Item("GV")) & Chr(34) & " "
            sMsg = sMsg & "PL=" & Chr(34) & Trim(oRows(i).Item("PL")) & Chr(34) & " "
            sMsg = sMsg & "PV=" & Chr(34) & Trim(oRows(i).Item("PV")) & Chr(34) & " "
            ' Team columns hold team ids. GetCodLV turns each into the team's local/visitor code
            ' before it is written as CLVEQ1 or CLVEQ2.
            sMsg = sMsg & "CLVEQ1=" & Chr(34) & Trim(GetCodLV(oRows(i).Item("NidEq1"))) & Chr(34) & " "
            sMsg = sMsg & "NIDJG1=" & Chr(34) & Trim(oRows(i).Item("NidJug1")) & Chr(34) & " "
            sMsg = sMsg & "NBJG1=" & Chr(34) & ANSI_To_UTF8(Trim(oRows(i).Item("NbJug1"))) & Chr(34) & " "
            sMsg = sMsg & "CLVEQ2=" & Chr(34) & Trim(GetCodLV(oRows(i).Item("NidEq2"))) & Chr(34) & " "
            sMsg = sMsg & "NIDJG2=" & Chr(34) & Trim(oRows(i).Item("NidJug2")) & Chr(34) & " "
            sMsg = sMsg & "NBJG2=" & Chr(34) & ANSI_To_UTF8(Trim(oRows(i).Item("NbJug2"))) & Chr(34) & " "
            sMsg = sMsg & "CXO=" & Chr(34) & Trim(oRows(i).Item("CxGOrigen")) & Chr(34) & " "
            sMsg = sMsg & "CYO=" & Chr(34) & Trim(oRows(i).Item("CyGOrigen")) & Chr(34) & " "
            sMsg = sMsg & "CXR=" & Chr(34) & Trim(oRows(i).Item("CxGResultado")) & Chr(34) & " "
            sMsg = sMsg & "CYR=" & Chr(34) & Trim(oRows(i).Item("CyGResultado")) & Chr(34) & " "
            sMsg = sMsg & "C1=" & Chr(34) & Trim(oRows(i).Item("C1")) & Chr(34) & " "
            sMsg = sMsg & "C2=" & Chr(34) & Trim(oRows(i).Item("C2")) & Chr(34) & " "
            sMsg = sMsg & "C3=" & Chr(34) & Trim(oRows(i).Item("C3")) & Chr(34) & " "
            ' La constante C5 solo se grabo en TDP4.3 queda mejor el control de errores po si acaso
            Try
                ' Reading a column that does not exist throws, so tables without C5 fall into the
                ' Catch and get the value "0".
                sMsg = sMsg & "C4=" & Chr(34) & Trim(oRows(i).Item("C5")) & Chr(34) & " "
            Catch ex As Exception
                sMsg = sMsg & "C4=" & Chr(34) & "0" & Chr(34) & " " ' Cuando no existe la columna C5
            End Try
            ' The attribute names do not match the column names here: the attribute called C4
            ' carries column C5, and IDM carries column C4. Keep this mapping when changing the
            ' column layout.
            sMsg = sMsg & "IDM=" & Chr(34) & Trim(oRows(i).Item("C4")) & Chr(34) & " "
            ' For EVENTO_TWITTER rows, COM is written empty and the comment goes into a CDATA
            ' child element. That text is only trimmed and is not passed through ANSI_To_UTF8.
            If (oRows(i).Item("CodAcc") = EVENTO_TWITTER) Then
                sMsg = sMsg & "COM=" & Chr(34) & Chr(34)
                sMsg = sMsg & " >"
                streamWriter.WriteLine(sMsg)
                sMsg = "<![CDATA[" & Trim(oRows(i).Item("Comentario")) & "]]>"
                streamWriter.WriteLine(sMsg)
                sMsg = "</Pelicula>"
                streamWriter.WriteLine(sMsg)
            Else
                ' For all other rows, the comment is converted with ANSI_To_UTF8 and written as
                ' the COM attribute, and the element gets an explicit close tag.
                sMsg = sMsg & "COM=" & Chr(34) & ANSI_To_UTF8(Trim(oRows(i).Item("Comentario"))) & Chr(34) & ">"
                streamWriter.WriteLine(sMsg)
                sMsg = "</Pelicula>"
                streamWriter.WriteLine(sMsg)
            End If
        Next
        sMsg = "</Peliculas>"
        streamWriter.WriteLine(sMsg)
        '
        ' Las ACCIONES ELIMINADAS VOLVERAN DE NUEVO EN EL MOVIMIENTO, para que no rompan la visualizacion
        ' Debe haber una etiqeta AEs por que si no en la importacon se rompe
        '
        sCondition = "Borrado = 1"
        ' Ordenar por ID 
        sDBField = "ID"
        sMsg = "<AEs>"
        streamWriter.WriteLine(sMsg)
        ' Deleted rows (Borrado = 1) are written as empty Ae elements that carry only their ID.
        oRows = oTable.Select(sCondition, sDBField)
        For i = 0 To UBound(oRows)
            sMsg = "<Ae ID=" & Chr(34) & Trim(oRows(i).Item("ID")) & Chr(34) & "></Ae>"
            streamWriter.WriteLine(sMsg)
        Next
        sMsg = "</AEs>"
        streamWriter.WriteLine(sMsg)

    End Sub
    ''' <summary>
    ''' Writes the RESULTADO element with one RES line per side. ID "1" is the local side, taken
    ''' from strEquipos(0) and the CodLV=1 row in Equipos. ID "2" is the visitor side, taken from
    ''' strEquipos(1) and CodLV=2.
    ''' </summary>
    Sub Xml_Resultado()
        Dim sMsg, sVal As String
        Dim i As Integer
        sMsg = "<RESULTADO>"
        streamWriter.WriteLine(sMsg)
        '
        ' LOCAL
        '
        sMsg = "<RES  ID= " & Chr(34) & "1" & Chr(34) & " " ' Local
        ' CurrentSet is 1-based while strMarcador is 0-based. For example, CurrentSet 3 reads
        ' strMarcador(2).JuegoLocal. A CurrentSet of 0 writes PTOS "0" instead of indexing the
        ' array.
        If (CurrentSet <> 0) Then
            sMsg = sMsg & "PTOS=" & Chr(34) & Trim(strMarcador(CurrentSet - 1).JuegoLocal) & Chr(34) & " "
        Else
            sMsg = sMsg & "PTOS=" & Chr(34) & "0" & Chr(34) & " "
        End If
        ' SET1 to SET5 read strMarcador(0) to strMarcador(4), so the array needs at least five
        ' entries. A set whose EstadoSet is 0 is written as an empty value instead of a score.
        For i = 1 To 5
            If strMarcador(i - 1).EstadoSet = 0 Then
                sMsg = sMsg & "SET" & Trim(i) & "=" & Chr(34) & Chr(34) & " "
            Else
                sMsg = sMsg & "SET" & Trim(i) & "=" & Chr(34) & Trim(strMarcador(i - 1).Local) & Chr(34) & " "
            End If
        Next i
        ' SERV is "1" only for the side whose code equals strServicio.iCodLV. The same test
        ' decides whether the server's id and name are written or replaced by "0" and an empty
        ' name.
        If (strServicio.iCodLV = 1) Then
            sMsg = sMsg & "SERV=" & Chr(34) & "1" & Chr(34) & " "
        Else
            sMsg = sMsg & "SERV=" & Chr(34) & "0" & Chr(34) & " "
        End If
        ' GetColFromTabla returns "" when no Equipos row has CodLV=1, so CLF, PAIS and PAISCOI
        ' then come out empty instead of raising an error.
        sMsg = sMsg & "CLF=" & Chr(34) & Trim(GetColFromTabla("Equipos", "Clf", "CodLV=1")) & Chr(34) & " "
        sMsg = sMsg & "PAIS=" & Chr(34) & Trim(GetColFromTabla("Equipos", "Pais", "CodLV=1")) & Chr(34) & " "
        sMsg = sMsg & "PAISCOI=" & Chr(34) & Trim(GetColFromTabla("Equipos", "PaisCOI", "CodLV=1")) & Chr(34) & " "
        sMsg = sMsg & "NID=" & Chr(34) & Trim(strEquipos(0).lCodEq) & Chr(34) & " "
        sMsg = sMsg & "EQ=" & Chr(34) & ANSI_To_UTF8(Trim(strEquipos(0).Nombre)) & Chr(34) & " "
        ' Only the first two entries of sJugadores are exported, as JUG1 and JUG2.
        sMsg = sMsg & "NIDJUG1=" & Chr(34) & Trim(CStr(strEquipos(0).sJugadores(0).NidJug)) & Chr(34) & " "
        sMsg = sMsg & "JUG1=" & Chr(34) & ANSI_To_UTF8(Trim(strEquipos(0).sJugadores(0).Nombre)) & Chr(34) & " "
        sMsg = sMsg & "NIDJUG2=" & Chr(34) & Trim(CStr(strEquipos(0).sJugadores(1).NidJug)) & Chr(34) & " "
        sMsg = sMsg & "JUG2=" & Chr(34) & ANSI_To_UTF8(Trim(strEquipos(0).sJugadores(1).Nombre)) & Chr(34) & " "
        If (strServicio.iCodLV = 1) Then
            sMsg = sMsg & "NIDJUDSRV=" & Chr(34) & Trim(strServicio.NidJug) & Chr(34) & " "
            sMsg = sMsg & "NBJUDSRV=" & Chr(34) & ANSI_To_UTF8(Trim(strServicio.NbJug)) & Chr(34) & " "
        Else
            sMsg = sMsg & "NIDJUDSRV=" & Chr(34) & "0" & Chr(34) & " "
            sMsg = sMsg & "NBJUDSRV=" & Chr(34) & Chr(34) & " "
        End If
        sVal = GetColFromTabla("Equipos", "PAP", "CodLV=1")
        ' A stored "-1" is written as an empty PAP. The "" that GetColFromTabla returns for a
        ' missing row or column also ends up empty, through the Else branch.
        If sVal = "-1" Then
            sMsg = sMsg & "PAP=" & Chr(34) & Chr(34) & " "
        Else
            sMsg = sMsg & "PAP=" & Chr(34) & Trim(sVal) & Chr(34) & " "
        End If
        sVal = GetColFromTabla("Equipos", "PCC", "CodLV=1")
        If sVal = "-1" Then
            sMsg = sMsg & "PCC=" & Chr(34) & Chr(34) & " "
        Else
            sMsg = sMsg & "PCC=" & Chr(34) & Trim(sVal) & Chr(34) & " "
        End If
        sMsg = sMsg & " />"
        streamWriter.WriteLine(sMsg)
        '
        ' VISITANTE
        '
        sMsg = "<RES  ID= " & Chr(34) & "2" & Chr(34) & " " ' Visitante
        ' This block mirrors the local one, but reads JuegoVisitante and Visitante and tests
        ' iCodLV = 2.
        If (CurrentSet <> 0) Then
            sMsg = sMsg & "PTOS=" & Chr(34) & Trim(strMarcador(CurrentSet - 1).JuegoVisitante) & Chr(34) & " "
        Else
            sMsg = sMsg & "PTOS=" & Chr(34) & "0" & Chr(34) & " "
        End If
        For i = 1 To 5
            If strMarcador(i - 1).EstadoSet = 0 Then
                sMsg = sMsg & "SET" & Trim(i) & "=" & Chr(34) & Chr(34) & " "
            Else
                sMsg = sMsg & "SET" & Trim(i) & "=" & Chr(34) & Trim(strMarcador(i - 1).Visitante) & Chr(34) & " "
            End If
        Next i
        ' If iCodLV is neither 1 nor 2, both RES lines get SERV "0" and an empty server.
        If (strServicio.iCodLV = 2) Then
            sMsg = sMsg & "SERV=" & Chr(34) & "1" & Chr(34) & " "
        Else
            sMsg = sMsg & "SERV=" & Chr(34) & "0" & Chr(34) & " "
        End If
        sMsg = sMsg & "CLF=" & Chr(34) & Trim(GetColFromTabla("Equipos", "Clf", "CodLV=2")) & Chr(34) & " "
        sMsg = sMsg & "PAIS=" & Chr(34) & Trim(GetColFromTabla("Equipos", "Pais", "CodLV=2")) & Chr(34) & " "
        sMsg = sMsg & "PAISCOI=" & Chr(34) & Trim(GetColFromTabla("Equipos", "PaisCOI", "CodLV=2")) & Chr(34) & " "
        sMsg = sMsg & "NID=" & Chr(34) & Trim(strEquipos(1).lCodEq) & Chr(34) & " "
        sMsg = sMsg & "EQ=" & Chr(34) & ANSI_To_UTF8(Trim(strEquipos(1).Nombre)) & Chr(34) & " "
        sMsg = sMsg & "NIDJUG1=" & Chr(34) & Trim(CStr(strEquipos(1).sJugadores(0).NidJug)) & Chr(34) & " "
        sMsg = sMsg & "JUG1=" & Chr(34) & ANSI_To_UTF8(Trim(strEquipos(1).sJugadores(0).Nombre)) & Chr(34) & " "
        sMsg = sMsg & "NIDJUG2=" & Chr(34) & Trim(CStr(strEquipos(1).sJugadores(1).NidJug)) & Chr(34) & " "
        sMsg = sMsg & "JUG2=" & Chr(34) & ANSI_To_UTF8(Trim(strEquipos(1).sJugadores(1).Nombre)) & Chr(34) & " "
        If (strServicio.iCodLV = 2) Then
            sMsg = sMsg & "NIDJUDSRV=" & Chr(34) & Trim(strServicio.NidJug) & Chr(34) & " "
            sMsg = sMsg & "NBJUDSRV=" & Chr(34) & ANSI_To_UTF8(Trim(strServicio.NbJug)) & Chr(34) & " "
        Else
            sMsg = sMsg & "NIDJUDSRV=" & Chr(34) & "0" & Chr(34) & " "
            sMsg = sMsg & "NBJUDSRV=" & Chr(34) & Chr(34) & " "
        End If
        sVal = GetColFromTabla("Equipos", "PAP", "CodLV=2")
        If sVal = "-1" Then
            sMsg = sMsg & "PAP=" & Chr(34) & Chr(34) & " "
        Else
            sMsg = sMsg & "PAP=" & Chr(34) & Trim(sVal) & Chr(34) & " "
        End If
        sVal = GetColFromTabla("Equipos", "PCC", "CodLV=2")
        If sVal = "-1" Then
            sMsg = sMsg & "PCC=" & Chr(34) & Chr(34) & " "
        Else
            sMsg = sMsg & "PCC=" & Chr(34) & Trim(sVal) & Chr(34) & " "
        End If
        sMsg = sMsg & " />"
        streamWriter.WriteLine(sMsg)
        '
        sMsg = "</RESULTADO>"
        streamWriter.WriteLine(sMsg)
    End Sub
    ''' <summary>
    ''' Returns the trimmed value of szCol from the first row of szTabla that matches sCond. It
    ''' returns "" when no row matches or when anything throws, for example a missing table or
    ''' column, an invalid filter, or a DBNull cell that cannot convert to a string.
    ''' </summary>
    Function GetColFromTabla(ByVal szTabla As String, ByVal szCol As String, ByVal sCond As String) As String
        Dim oRows() As DataRow
        Dim sCondition As String
        Dim oTable As DataTable

        Try
            oTable = DsBaseDatos.Tables(szTabla)
            sCondition = sCond
            oRows = oTable.Select(sCondition)
            ' If several rows match, only the first one in Select order is used.
            If oRows.Count > 0 Then
                GetColFromTabla = Trim(oRows(0).Item(szCol))
            Else
                GetColFromTabla = ""
            End If
        Catch ex As Exception
            GetColFromTabla = ""
        End Try

    End Function
    ''' <summary>
    ''' Returns the duration of set iSet from the Marcador table as a string. The value is empty
    ''' when the set has no row, a null duration or a duration of 0.
    ''' </summary>
    Function GetDuracionSet(ByVal iSet As Integer) As String
        Dim oRows() As DataRow
        Dim sCondition As String
        Dim oTable As DataTable

        oTable = DsBaseDatos.Tables("Marcador")
        sCondition = "Set = " & Trim(iSet)
        oRows = oTable.Select(sCondition)
        If oRows.Count > 0 Then
            If IsDBNull(oRows(0).Item("TDuracion")) Then
                GetDuracionSet = ""
            Else
                If oRows(0).Item("TDuracion") = 0 Then
                    GetDuracionSet = ""
                Else
                    ' Integer division by 60 drops the remainder: 150 gives "2" and 59 gives "0".
                    ' Note that 59 produces "0", while 0 produces an empty string.
                    GetDuracionSet = Trim(oRows(0).Item("TDuracion") \ 60)
                End If
            End If
        Else
            GetDuracionSet = ""
        End If

    End Function
    ''' <summary>
    ''' Returns the highest Set number whose EstadoSet is above 0. It returns 0 when no such row
    ''' exists or when its Set is null.
    ''' </summary>
    Function GetUltimoSetJugado() As Short
        Dim oRows() As DataRow
        Dim sDBField, sCondition As String
        Dim oTable As DataTable

        oTable = DsBaseDatos.Tables("Marcador")
        sCondition = "EstadoSet > 0"
        sDBField = "Set DESC"

        ' Sorting by "Set DESC" puts the highest-numbered started set first, so only row 0 needs
        ' to be read.
        oRows = oTable.Select(sCondition, sDBField)
        If oRows.Count > 0 Then
            If IsDBNull(oRows(0).Item("Set")) Then
                GetUltimoSetJugado = 0
            Else
                GetUltimoSetJugado = oRows(0).Item("Set")
            End If
        Else
            GetUltimoSetJugado = 0
        End If

    End Function
    ''' <summary>
    ''' Writes the ESTADISTICAS element with one ESTA block per side (j = 1 local, j = 2 visitor).
    ''' Each block holds one SET line for every EstadisticasEquipos row of that side whose Estado is
    ''' not 0.
    ''' </summary>
    Sub Xml_Estadisticas()
        Dim sMsg As String
        Dim oRows() As DataRow
        Dim sDBField, sCondition As String
        Dim oTable As DataTable

        Dim i, ind, j As Short
        '
        ' Abrimos la etiqueta que nos indica que a continuacion hay informacion Xml de las
        ' estadisticas de los Equipos
        oTable = DsBaseDatos.Tables("EstadisticasEquipos")
        sMsg = "<ESTADISTICAS>"
        streamWriter.WriteLine(sMsg)
        For j = 1 To 2
            sMsg = "<ESTA ID=" & Chr(34) & Trim(CStr(j)) & Chr(34) & ">"
            streamWriter.WriteLine(sMsg)
            sCondition = "Estado <> 0 AND CodLV = " & Trim(CStr(j))
            sDBField = "ID"
            ' Select is called without a sort argument, so rows are written in the order the table
            ' returns them.
            oRows = oTable.Select(sCondition)
            For i = 0 To UBound(oRows)
                sMsg = "<SET ID=" & Chr(34) & Trim(oRows(i).Item("ID")) & Chr(34) & " "
                ' Columns 5 through 29 (25 columns) are written by position, with each column name
                ' used as the attribute name. The table must have at least 30 columns, and
                ' inserting or reordering columns changes which attributes are written.
                For ind = 5 To 29
                    sMsg = sMsg & oTable.Columns(ind).ColumnName & "=" & Chr(34) & Trim(oRows(i).Item(ind)) & Chr(34) & " "
                Next
                sMsg = sMsg & "/>"
                streamWriter.WriteLine(sMsg)
            Next
            sMsg = "</ESTA>"
            streamWriter.WriteLine(sMsg)
        Next

        sMsg = "</ESTADISTICAS>"
        streamWriter.WriteLine(sMsg)

    End Sub
    ''' <summary>
    ''' Writes the single DG element from the first DatosGenerales row that has a sport set, then
    ''' fills strDatosEnvio with the data used for sending. sFileXml is written both as FN and as
    ''' FG.
    ''' </summary>
    Sub Xml_Datos_Generales(ByVal sFileXml As String)
        Dim sMsg, sWk As String
        Dim oRows() As DataRow
        Dim sCondition As String
        Dim oTable As DataTable
        Dim i As Short
        oTable = DsBaseDatos.Tables("DatosGenerales")
        sCondition = "idDeporte > 0" ' Que este definido el deporte en el maestro de datos generales
        ' When no row matches, the output is an empty "<DG />" element and strDatosEnvio only
        ' receives the service fields.
        oRows = oTable.Select(sCondition)
        sMsg = "<DG "
        If oRows.Count > 0 Then
            ' The competition code is zero-padded to five digits, so 12 becomes "00012". Jornada
            ' and CodFase are padded to two digits.
            sMsg = sMsg & "ID=" & Chr(34) & String.Format("{0:00000}", oRows(0).Item("CodCompeticion")) & Chr(34) & " "
            sMsg = sMsg & "Desc=" & Chr(34) & ANSI_To_UTF8(oRows(0).Item("Descripcion")) & Chr(34) & " "
            sMsg = sMsg & "DES=" & Chr(34) & ANSI_To_UTF8(oRows(0).Item("Descripcion")) & Chr(34) & " "
            sMsg = sMsg & "Jn=" & Chr(34) & String.Format("{0:00}", oRows(0).Item("Jornada")) & Chr(34) & " "
            ' A phase of 0 is written as an empty Fa instead of "00".
            If oRows(0).Item("CodFase") <> 0 Then
                sWk = String.Format("{0:00}", oRows(0).Item("CodFase"))
            Else
                sWk = ""
            End If
            sMsg = sMsg & "Fa=" & Chr(34) & sWk & Chr(34) & " "
            If Not IsDBNull(oRows(0).Item("Grupo")) Then
                sMsg = sMsg & "Gr=" & Chr(34) & Trim(oRows(0).Item("Grupo")) & Chr(34) & " "
            Else
                sMsg = sMsg & "Gr=" & Chr(34) & Chr(34) & " "
            End If
            ' OrElse is needed here: it skips the Trim when the value is DBNull, which would
            ' otherwise throw.
            If IsDBNull(oRows(0).Item("Fecha")) OrElse Trim(oRows(0).Item("Fecha")) = "" Then
                sMsg = sMsg & "FEC=" & Chr(34) & Chr(34) & " "
            Else
                sMsg = sMsg & "FEC=" & Chr(34) & Trim(oRows(0).Item("Fecha")) & Chr(34) & " "
            End If
            If IsDBNull(oRows(0).Item("Hora")) OrElse Trim(oRows(0).Item("Hora")) = "" Then
                sMsg = sMsg & "HOR=" & Chr(34) & Chr(34) & " "
            Else
                sMsg = sMsg & "HOR=" & Chr(34) & Trim(oRows(0).Item("Hora")) & Chr(34) & " "
            End If
            If IsDBNull(oRows(0).Item("HRI")) OrElse Trim(oRows(0).Item("HRI")) = "" Then
                sMsg = sMsg & "HRI=" & Chr(34) & Chr(34) & " "
            Else
                ' HRI is expected as four characters and is split into hours and minutes, so
                ' "1930" becomes "19:30".
                sMsg = sMsg & "HRI=" & Chr(34) & Mid(oRows(0).Item("HRI"), 1, 2) & ":" & Mid(oRows(0).Item("HRI"), 3, 2) & Chr(34) & " "
            End If
            sMsg = sMsg & "DEP=" & Chr(34) & Trim(oRows(0).Item("IdDeporte")) & Chr(34) & " "
            sMsg = sMsg & "TCOM=" & Chr(34) & Trim(oRows(0).Item("TipoCompeticion")) & Chr(34) & " "
            sMsg = sMsg & "IDPAR=" & Chr(34) & Trim(oRows(0).Item("IDPAR")) & Chr(34) & " "
            sMsg = sMsg & "EST=" & Chr(34) & Trim(oRows(0).Item("EstadoPartido")) & Chr(34) & " "
            ' TSET1 to TSET5 always appear. Each one holds the GetDuracionSet value, or is empty
            ' when that set has no recorded duration.
            For i = 1 To 5
                sMsg = sMsg & "TSET" & Trim(i) & "=" & Chr(34) & GetDuracionSet(i) & Chr(34) & " "
            Next i
            sMsg = sMsg & "TPIS=" & Chr(34) & Trim(oRows(0).Item("TPista")) & Chr(34) & " "
            sMsg = sMsg & "TVTO=" & Chr(34) & Trim(oRows(0).Item("TViento")) & Chr(34) & " "
            sMsg = sMsg & "TMPRTR=" & Chr(34) & Trim(oRows(0).Item("Temperatura")) & Chr(34) & " "
            sMsg = sMsg & "TATM=" & Chr(34) & Trim(oRows(0).Item("TAtmosferico")) & Chr(34) & " "
            sMsg = sMsg & "FN=" & Chr(34) & sFileXml & Chr(34) & " "
            sMsg = sMsg & "FG=" & Chr(34) & sFileXml & Chr(34) & " "
            sMsg = sMsg & "FR=" & Chr(34) & Trim(oRows(0).Item("FinR")) & Chr(34) & " "
            sMsg = sMsg & "NS=" & Chr(34) & Trim(oRows(0).Item("NumSets")) & Chr(34) & " "
            ' These fields sit in a Try because idUnico and Temporada may not exist as columns. A
            ' missing column writes "-1" for both.
            Try
                sMsg = sMsg & "IDUNICO=" & Chr(34) & Trim(oRows(0).Item("idUnico")) & Chr(34) & " "
                sMsg = sMsg & "TEMP=" & Chr(34) & Trim(oRows(0).Item("Temporada")) & Chr(34) & " "
            Catch ex As Exception
                sMsg = sMsg & "IDUNICO=" & Chr(34) & "-1" & Chr(34) & " "
                sMsg = sMsg & "TEMP=" & Chr(34) & "-1" & Chr(34) & " "
            End Try
            ' A missing CTVs column writes an empty CTVS instead of stopping the export.
            Try
                sMsg = sMsg & "CTVS=" & Chr(34) & Trim(oRows(0).Item("CTVs")) & Chr(34) & " "
            Catch ex As Exception
                sMsg = sMsg & "CTVS=" & Chr(34) & Chr(34) & " "
            End Try
        End If
        sMsg = sMsg & "/>"
        streamWriter.WriteLine(sMsg)
        '
        ' Datos para el envio del xml jugado
        ResetStrArchivoEnviar()
        strDatosEnvio.SiglasServicio = "POB"
        strDatosEnvio.nbServicio = sFileXml
        strDatosEnvio.SiglasServicioEnHeader = "POB"
        ' Exiting here leaves the competition, sport and game fields as ResetStrArchivoEnviar set
        ' them, while the service fields above are already filled.
        If oRows.Count = 0 Then Exit Sub
        strDatosEnvio.idCompe = oRows(0).Item("CodCompeticion") 'Codigo de competicion
        Try
            strDatosEnvio.idCompeUnico = Trim(oRows(0).Item("idUnico"))  'Codigo competicon unico
            strDatosEnvio.idTemp = Trim(oRows(0).Item("Temporada")) 'Temporada
        Catch ex As Exception
            ' Se mantienen los valores de ResetStrArchivoEnviar
        End Try
        strDatosEnvio.idDep = Trim(oRows(0).Item("IdDeporte")) 'Codigo del deporte
        strDatosEnvio.idLoc = 0 'Local
        strDatosEnvio.idVis = 0 'Visitante
        strDatosEnvio.idTabla = 0 'Tabla 
        strDatosEnvio.FG = sFileXml
        strDatosEnvio.FN = sFileXml
        ' The game id is the two codes concatenated without padding, so competition 12 and match
        ' 345 give "12345".
        strDatosEnvio.ValdeGameId = Trim(oRows(0).Item("CodCompeticion")) & Trim(oRows(0).Item("IDPAR"))
        strDatosEnvio.ValdeMatchDay = Trim(oRows(0).Item("Jornada")) 'Codigo de jornada

    End Sub
    ''' <summary>
    ''' Loads the generation definition file into XmlElvitra and returns True on success. On any
    ''' failure it logs the problem, sets ElvitraFormat to 0 and returns False. On success
    ''' ElvitraFormat is left unchanged.
    ''' </summary>
    Function AbrirXmlDeAtributoDeGeneracion() As Boolean
        Dim sXmlFileName, sMsg As String
        '
        ' Miramos donde tenemos los archivos de configuacion del programa
        sXmlFileName = DiscoBase & "\Drasara\Config\DEF_00012.Xml"
        If (My.Computer.FileSystem.FileExists(sXmlFileName) = False) Then
            sMsg = "ERROR el archivo: " & sXmlFileName & " no existe, no se puede generar el formato Elvitra PO2..."
            WriteLog(sMsg)
            ' A missing definition file sets ElvitraFormat to 0 and returns False, the same as a
            ' failed load below.
            ElvitraFormat = 0
            AbrirXmlDeAtributoDeGeneracion = False
            Exit Function
        End If
        ' Si existe, lo abrimos 
        XmlElvitra = New System.Xml.XmlDocument()
        Try
            ' XmlElvitra has already been replaced by a new document at this point, so a failed
            ' Load leaves it holding an empty document rather than the previous one.
            XmlElvitra.Load(sXmlFileName)
            AbrirXmlDeAtributoDeGeneracion = True
            Exit Function
        Catch ex As Exception
            sMsg = "ERROR loading the file: " & sXmlFileName & ex.ToString
            WriteLog(sMsg)
            ElvitraFormat = 0
            AbrirXmlDeAtributoDeGeneracion = False
            Exit Function
        End Try

    End Function
    ''' <summary>
    ''' Publishes the current match score for the carousel. A carousel directory containing "REMOTO"
    ''' (case-insensitive) updates the remote database instead. Any other value writes a single-line
    ''' .crr file in DirectorioDePartidos and copies it into DirectorioCarrusel when that is set.
    ''' </summary>
    Sub GenerarCarrusel()
        Dim sMsg, sReg, sResultado, sFecha As String
        Dim oRows() As DataRow
        Dim sDBField, sCondition As String
        Dim oTable As DataTable
        Dim i As Short

        If InStr(UCase(DirectorioCarrusel), "REMOTO") > 0 Then
            ActualizarCarruselEnLaBase()
        Else
            ' The fixed-width part of the record is: "#", a 3-digit sport, "#0101", then 5-digit
            ' competition, 5-digit match, 2-digit state, 2-digit current set, two "00" fields,
            ' 2-digit local sets, 2-digit visitor sets, and two 5-digit zero point fields. For
            ' example, sport 5 starts the record with "#005#0101".
            sReg = "#" & Format(DeporteElegido, "000") & "#0101"
            sReg = sReg & String.Format("{0:00000}", CodigoCompeticion)
            sReg = sReg & String.Format("{0:00000}", IDPartido)
            sReg = sReg & String.Format("{0:00}", EstadoPartido)
            sReg = sReg & String.Format("{0:00}", CurrentSet)
            sReg = sReg & "00"
            sReg = sReg & "00"
            ' GetResultadoEnSets returns four digits, with local sets first. For example, "0201"
            ' splits into "02" and "01".
            sResultado = GetResultadoEnSets()
            sReg = sReg & Mid(sResultado, 1, 2)
            sReg = sReg & Mid(sResultado, 3, 2)
            sReg = sReg & "00000" 'Puntos Localt
            sReg = sReg & "00000" 'Puntos Visit
            ' After the comma comes a comma-separated tail: the winner letter, current set, set
            ' counts, then the local and visitor games for each started or finished set in Set
            ' order. Every value in the tail ends with a comma.
            sReg = sReg & ","
            sReg = sReg & GetGanador() & ","
            sReg = sReg & String.Format("{0:00}", CurrentSet) & ","
            sReg = sReg & Mid(sResultado, 1, 2) & ","
            sReg = sReg & Mid(sResultado, 3, 2) & ","
            oTable = DsBaseDatos.Tables("Marcador")
            sCondition = "EstadoSet <= 2 AND EstadoSet > 0"
            sDBField = "Set"
            oRows = oTable.Select(sCondition, sDBField)
            For i = 0 To UBound(oRows)
                sReg = sReg & String.Format("{0:00}", oRows(i).Item("Local")) & ","
                sReg = sReg & String.Format("{0:00}", oRows(i).Item("Visitante")) & ","
            Next
            ' Local clock time is used for the file name, while ActualizarCarruselEnLaBase uses
            ' GMT.
            Dim dtAhora As DateTime = My.Computer.Clock.LocalTime
            sFecha = String.Format("{0:0000}", dtAhora.Year) & "_" & _
                     String.Format("{0:00}", dtAhora.Month) & "_" & _
                     String.Format("{0:00}", dtAhora.Day)
            ' The name is built as "CRR_" plus the 5-digit competition, the date as yyyy_MM_dd and
            ' again as yyyyMMdd, a 4-digit phase and 4-digit round, "_0000_0000", then HHmmss and
            ' ".crr". Because the name includes the second, each call normally creates a new file.
            NombreArchivoCarrusel = "CRR_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & sFecha
            sFecha = String.Format("{0:0000}", dtAhora.Year) & _
                     String.Format("{0:00}", dtAhora.Month) & _
                     String.Format("{0:00}", dtAhora.Day)
            NombreArchivoCarrusel = NombreArchivoCarrusel & "_" & sFecha & "_" & String.Format("{0:0000}", CodigoFase) & String.Format("{0:0000}", Jornada) & "_0000_0000"
            NombreArchivoCarrusel = NombreArchivoCarrusel & "_" & String.Format("{0:00}", dtAhora.Hour) & _
                                        String.Format("{0:00}", dtAhora.Minute) & _
                                        String.Format("{0:00}", dtAhora.Second) & ".crr"
            ' DirectorioDePartidos is concatenated without adding a separator, so it must already
            ' end with one.
            ArchivoCarrusel = DirectorioDePartidos & NombreArchivoCarrusel
            Try
                ' File number 6 is opened in Output mode, which replaces any existing content. A
                ' failure is only logged, and the copy below is still attempted.
                FileOpen(6, ArchivoCarrusel, OpenMode.Output)
                PrintLine(6, sReg)
                FileClose(6)
            Catch ex As Exception
                sMsg = "ERROR: GenerarCarrusel: No se puede abrir el archivo de carrusel:" & ArchivoCarrusel & ex.ToString
                WriteLog(sMsg)
            End Try
            If DirectorioCarrusel <> "" Then
                Try
                    FileCopy(ArchivoCarrusel, DirectorioCarrusel & "\" & NombreArchivoCarrusel)
                Catch ex As Exception
                    sMsg = "ERROR copiando archivo Carrusel: " & ex.ToString
                    WriteLog(sMsg)
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Counts the finished sets (EstadoSet = 2) won by each side and returns them as two 2-digit
    ''' numbers, local first. For example, 2 local and 1 visitor gives "0201".
    ''' </summary>
    Function GetResultadoEnSets() As String
        Dim i As Short
        Dim oRows() As DataRow
        Dim sCondition As String
        Dim luLocal, uVis As Short
        Dim oTable As DataTable

        oTable = DsBaseDatos.Tables("Marcador")
        sCondition = "EstadoSet = 2"
        oRows = oTable.Select(sCondition)
        luLocal = 0
        uVis = 0
        For i = 0 To UBound(oRows)
            ' Only a strictly higher local score counts for the local side. Any other finished
            ' set, including a tie, is counted for the visitor.
            If oRows(i).Item("Local") > oRows(i).Item("Visitante") Then
                luLocal = luLocal + 1
            Else
                uVis = uVis + 1
            End If
        Next
        GetResultadoEnSets = String.Format("{0:00}", luLocal) & String.Format("{0:00}", uVis)
    End Function
    ''' <summary>
    ''' Returns "L" when the CodLV 1 team has Clf 1, "V" when any other team row has Clf 1, and a
    ''' single space when no team has Clf 1.
    ''' </summary>
    Function GetGanador() As String
        Dim oRows() As DataRow
        Dim sDBField, sCondition As String
        Dim oTable As DataTable
        Dim i As Short

        GetGanador = " "
        oTable = DsBaseDatos.Tables("Equipos")
        sCondition = "CodLV > 0"
        sDBField = "CodLV"
        ' Rows are sorted by CodLV and later rows overwrite the result. So if both teams have Clf
        ' 1, the higher CodLV wins and "V" is returned.
        oRows = oTable.Select(sCondition, sDBField)
        For i = 0 To UBound(oRows)
            If oRows(i).Item("CodLV") = 1 Then
                If oRows(i).Item("Clf") = 1 Then
                    GetGanador = "L"
                End If
            Else
                If oRows(i).Item("Clf") = 1 Then
                    GetGanador = "V"
                End If
            End If
        Next

    End Function
    ''' <summary>
    ''' Writes the EVM element with one EV line for every Juegos row with Set above -1, ordered by
    ''' set, game within the set, and point number.
    ''' </summary>
    Sub Xml_Evolucion()
        Dim sMsg As String
        Dim oRows() As DataRow
        Dim sDBField, sCondition As String
        Dim oTable As DataTable
        Dim i As Short

        oTable = DsBaseDatos.Tables("Juegos")
        sCondition = "Set > -1"
        sDBField = "Set, JuegoSet, NTanto"
        oRows = oTable.Select(sCondition, sDBField)
        '
        ' Abrimos la etiqueta que nos indica que a continuacion hay informacion Xml de la 
        ' evolucion del marcador
        sMsg = "<EVM>"
        streamWriter.WriteLine(sMsg)
        For i = 0 To UBound(oRows)
            sMsg = "<EV "
            sMsg = sMsg & "SET=" & Chr(34) & Trim(oRows(i).Item("Set")) & Chr(34) & " "
            sMsg = sMsg & "NJSET=" & Chr(34) & Trim(oRows(i).Item("JuegoSet")) & Chr(34) & " "
            ' The attribute names do not match the column names: NJ carries JuegoPartido, GL/GV
            ' carry JGL/JGV, and PL/PV carry PGL/PGV.
            sMsg = sMsg & "NJ=" & Chr(34) & Trim(oRows(i).Item("JuegoPartido")) & Chr(34) & " "
            sMsg = sMsg & "GL=" & Chr(34) & Trim(oRows(i).Item("JGL")) & Chr(34) & " "
            sMsg = sMsg & "GV=" & Chr(34) & Trim(oRows(i).Item("JGV")) & Chr(34) & " "
            sMsg = sMsg & "PL=" & Chr(34) & Trim(oRows(i).Item("PGL")) & Chr(34) & " "
            sMsg = sMsg & "PV=" & Chr(34) & Trim(oRows(i).Item("PGV")) & Chr(34) & " "
            sMsg = sMsg & "IDJUGSER=" & Chr(34) & Trim(oRows(i).Item("IDJUGSER")) & Chr(34) & " "
            sMsg = sMsg & "IDEQGAN=" & Chr(34) & Trim(oRows(i).Item("IDEQGAN")) & Chr(34) & " "
            sMsg = sMsg & "TB=" & Chr(34) & Trim(oRows(i).Item("TieBreak")) & Chr(34) & " "
            sMsg = sMsg & "RST=" & Chr(34) & Trim(oRows(i).Item("TipoResultado")) & Chr(34) & " "
            sMsg = sMsg & "PBREAK=" & Chr(34) & Trim(oRows(i).Item("BreakPoint")) & Chr(34) & " "
            sMsg = sMsg & " />"
            streamWriter.WriteLine(sMsg)
        Next
        sMsg = "</EVM>"
        streamWriter.WriteLine(sMsg)

    End Sub
    ''' <summary>
    ''' Updates the match's Calendario row with the state, set counts, per-set scores, the winner
    ''' once the match state is 7, and a GMT finish timestamp. It first opens the MySQL connection
    ''' if needed.
    ''' </summary>
    Sub ActualizarCarruselEnLaBase()
        Dim sMsg, sVal, sFecha As String
        Dim oRows() As DataRow
        Dim sDBField, sCondition As String
        Dim oTable As DataTable
        Dim i As Short

        ' If AbrirBaseMySql does not set bConexionMySql, the block below is skipped and nothing is
        ' updated or reported.
        If Not bConexionMySql Then
            Call AbrirBaseMySql()
        End If
        If bConexionMySql Then      'Conseguimos abrirla
            sMsg = "UPDATE Calendario"
            sMsg = sMsg & " SET"
            sMsg = sMsg & " idEstado=" & Trim(CStr(EstadoPartido))
            sVal = GetResultadoEnSets()
            ' CInt turns the 2-digit counts back into numbers, so "02" is written as 2.
            sMsg = sMsg & ",ResLoc=" & Trim(CInt(Mid(sVal, 1, 2)))
            sMsg = sMsg & ",ResVis=" & Trim(CInt(Mid(sVal, 3, 2)))
            sMsg = sMsg & ",Servicio=0"
            oTable = DsBaseDatos.Tables("Marcador")
            sCondition = "EstadoSet <= 2 AND EstadoSet > 0"
            sDBField = "Set"
            ' Scores are numbered by position in the sorted result, not by Set value. The lowest
            ' started set becomes ResL1/ResV1, and unstarted sets produce no columns, so their
            ' stored values are left as they are.
            oRows = oTable.Select(sCondition, sDBField)
            For i = 0 To UBound(oRows)
                sMsg = sMsg & ",ResL" & Trim(CStr(i + 1)) & "=" & Trim(CStr(CInt(oRows(i).Item("Local"))))
                sMsg = sMsg & ",ResV" & Trim(CStr(i + 1)) & "=" & Trim(CStr(CInt(oRows(i).Item("Visitante"))))
            Next
            ' Clf is only written when EstadoPartido is 7. If GetGanador returns its single space,
            ' Trim reduces it to an empty value in the statement.
            If EstadoPartido = 7 Then
                sMsg = sMsg & ",Clf=" & Trim(GetGanador())
            End If
            Dim dtAhora As DateTime = My.Computer.Clock.GmtTime
            ' The timestamp is built as yyyy-MM-ddTHH:mm:ss from GMT time. The same string is also
            ' appended to usrModif after "CRR_Remoto-".
            sFecha = String.Format("{0:0000}", dtAhora.Year) & "-" & String.Format("{0:00}", dtAhora.Month) & "-" & String.Format("{0:00}", dtAhora.Day) & "T" & String.Format("{0:00}", dtAhora.Hour) & ":" & String.Format("{0:00}", dtAhora.Minute) & ":" & String.Format("{0:00}", dtAhora.Second)
            sMsg = sMsg & ",FechaFinUTC=" & Chr(39) & sFecha & Chr(39)
            sMsg = sMsg & ",usrModif=" & Chr(39) & "CRR_Remoto-" & sFecha & Chr(39)
            sMsg = sMsg & " WHERE idCompe = " & Trim(CStr(CodigoCompeticion))
            sMsg = sMsg & " AND idCal = " & Trim(CStr(IDPartido))
            Try
                bdMySql.Execute(sMsg)
            Catch ex As Exception
                ' A failed update marks the connection as closed, so the next call tries
                ' AbrirBaseMySql again. The failure itself is not logged.
                bConexionMySql = False
            End Try
        End If
    End Sub
End Module
