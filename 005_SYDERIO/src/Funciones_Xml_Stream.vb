' Builds news XML files from the database tables read through ADODB recordsets on bdMySQL, writes
' them to the news folder on Unidad_Servidor and copies them to the online folder on
' Unidad_OnLine, showing a message box when a copy fails. A single news item is exported to its
' own dated file, which is then copied under a per-client name for every client with service 1.
' For every client with service 2, all of the day's news is rebuilt into one file per client and
' one file per client and language. A separate export writes the most recent items per language
' for a list of sports and, when any were written, a companion file giving the highest news id per
' language. The procedures share streamWriter, stream, rsNot, sql and sLinea, which are not
' declared in them, so each closes its writer and recordset before another procedure reassigns
' them.
Imports System.Text
Imports System.IO

Module Funciones_Xml_Stream

    ''' <summary>
    ''' Writes the item iNoticia to NOT_09999_ followed by today's day, month and year and the id,
    ''' e.g. id 123 ends in _00123.Xml, overwriting any earlier file of that name because append is
    ''' False. It then copies the file once for each service-1 client and regenerates the daily
    ''' files of each service-2 client, so callers pass only the id.
    ''' </summary>
    Public Sub Xml_Noticias_Stream(iNoticia As Integer)

        Dim idNot As Integer
        Dim rsEnvios As ADODB.Recordset
        Dim szFichero As String
        Dim szFicheroOnline As String
        Dim szFecha As String

        ' Format$ with "00" or "00000" pads to at least that many digits and never truncates, so
        ' an id of 1234567 keeps all seven digits in the name.
        szFichero = "NOT_09999_"
        szFichero = szFichero & Format$(My.Computer.Clock.LocalTime.Day, "00") & "_"
        szFichero = szFichero & Format$(My.Computer.Clock.LocalTime.Month, "00") & "_"
        szFichero = szFichero & Format$(My.Computer.Clock.LocalTime.Year, "0000") & "_"
        szFichero = szFichero & Format$(iNoticia, "00000")
        szFichero = szFichero & ".Xml"
        ' streamWriter is shared, so it must be closed before the daily procedures called at the
        ' end assign their own writer to it.
        streamWriter = New System.IO.StreamWriter(Unidad_Servidor & "\Drasara\Noticias\" & szFichero, False, System.Text.Encoding.UTF8)

        Grabar_Log_Tiempo("abre xml " & szFichero)

        sLinea = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>"
        streamWriter.WriteLine(sLinea)

        ' The ifnull expression is first and has no alias, so the body is later read by index as
        ' Fields(0); it must stay the first column. A null Noticia becomes an empty string here.
        sql = "SELECT ifnull(Noticia, '')"
        sql = sql & ", idNoticia"
        sql = sql & ", idSeccion"
        sql = sql & ", idAccion"
        sql = sql & ", idRevision"
        sql = sql & ", Titulo"
        sql = sql & ", SubTitulo"
        sql = sql & ", Prioridad"
        sql = sql & ", FechaCreacion"
        sql = sql & ", HoraCreacion"
        sql = sql & ", FechaRevision"
        sql = sql & ", HoraRevision"
        sql = sql & ", idDeporte"
        sql = sql & ", idCompe"
        sql = sql & ", TipoProtagonista"
        sql = sql & ", usrAlta"
        sql = sql & ", usrModif"
        sql = sql & ", usrBaja"
        sql = sql & ", idIdioma"
        sql = sql & " FROM Noticias"
        ' Trim$ turns the integer into text; the id is numeric, so it is not quoted.
        sql = sql & " WHERE idNoticia = " & Trim$(iNoticia)

        rsNot = New ADODB.Recordset
        rsNot.Open(sql, bdMySQL)
        ' When no row matches, the file holds only the declaration and the closing news-item tag,
        ' and the copy loop below still runs.
        If Not rsNot.EOF Then
            ' Attribute values are the trimmed column values written as they are; here created
            ' holds only FechaCreacion, while the daily files add a T and the time.
            sLinea = "<news-item id=" & Chr(34) & Trim$(rsNot.Fields("idNoticia").Value) & Chr(34)
            sLinea = sLinea & " id-accion=" & Chr(34) & Trim$(rsNot.Fields("idAccion").Value) & Chr(34)
            sLinea = sLinea & " id-section=" & Chr(34) & Trim$(rsNot.Fields("idSeccion").Value) & Chr(34)
            sLinea = sLinea & " id-revision=" & Chr(34) & Trim$(rsNot.Fields("idRevision").Value) & Chr(34)
            sLinea = sLinea & " priority=" & Chr(34) & Trim$(rsNot.Fields("Prioridad").Value) & Chr(34)
            sLinea = sLinea & " created=" & Chr(34) & Trim$(rsNot.Fields("FechaCreacion").Value) & Chr(34)
            sLinea = sLinea & " revised=" & Chr(34) & Trim$(rsNot.Fields("FechaRevision").Value) & Chr(34)
            sLinea = sLinea & " id-sport=" & Chr(34) & Trim$(rsNot.Fields("idDeporte").Value) & Chr(34)
            sLinea = sLinea & " id-competicion=" & Chr(34) & Trim$(rsNot.Fields("idCompe").Value) & Chr(34)
            sLinea = sLinea & " id-language=" & Chr(34) & Trim$(rsNot.Fields("idIdioma").Value) & Chr(34)
            sLinea = sLinea & ">"
            streamWriter.WriteLine(sLinea)

            sLinea = "<Protagonistas tipo-protagonista=" & Chr(34) & Trim$(rsNot.Fields("TipoProtagonista").Value) & Chr(34) & ">"
            streamWriter.WriteLine(Chr(9) & sLinea)

            ' Every protagonist of the item, read from idProtagonista and nbProtagonista, becomes
            ' an empty Protagonista element inside Protagonistas.
            sql = "SELECT * FROM Noticias_Protagonistas"
            sql = sql & " WHERE idNoticia = " & Trim$(rsNot.Fields("idNoticia").Value)

            rsEnvios = New ADODB.Recordset
            rsEnvios.Open(sql, bdMySQL)
            Do While Not rsEnvios.EOF()
                sLinea = "<Protagonista id-protagonista=" & Chr(34) & Trim$(rsEnvios.Fields("idProtagonista").Value) & Chr(34)
                ' The name sits inside a quoted attribute, so SecurityElement.Escape turns &, <,
                ' >, " and ' into entities to keep the line well formed.
                sLinea = sLinea & " DES=" & Chr(34) & System.Security.SecurityElement.Escape(Trim$(rsEnvios.Fields("nbProtagonista").Value)) & Chr(34)
                sLinea = sLinea & ">"
                sLinea = sLinea & "</Protagonista>"
                streamWriter.WriteLine(Chr(9) & Chr(9) & sLinea)
                rsEnvios.MoveNext()
            Loop

            sLinea = "</Protagonistas>"
            streamWriter.WriteLine(Chr(9) & sLinea)

            ' FN and FG both carry the local file name, not the per-client online name used in the
            ' copy below.
            sLinea = "<DG ID=" & Chr(34) & "09999" & Chr(34)
            sLinea = sLinea & " DES=" & Chr(34) & "Mirarix  Noticias" & Chr(34)
            sLinea = sLinea & " FN=" & Chr(34) & szFichero & Chr(34)
            sLinea = sLinea & " FG=" & Chr(34) & szFichero & Chr(34)
            sLinea = sLinea & "></DG>"
            streamWriter.WriteLine(Chr(9) & sLinea)

            ' Title, subtitle and body go inside CDATA sections unescaped, so their markup is kept
            ' as text.
            sLinea = "<headline><![CDATA[" & Trim$(rsNot.Fields("Titulo").Value) & "]]></headline>"
            streamWriter.WriteLine(Chr(9) & sLinea)

            sLinea = "<subheadline><![CDATA[" & Trim$(rsNot.Fields("SubTitulo").Value) & "]]></subheadline>"
            streamWriter.WriteLine(Chr(9) & sLinea)

            sLinea = "<body><![CDATA[" & Trim$(rsNot.Fields(0).Value) & "]]></body>"
            streamWriter.WriteLine(Chr(9) & sLinea)

            ' The protagonist recordset is opened only inside this branch, so it is closed here
            ' too.
            rsEnvios.Close()
        End If
        rsNot.Close()

        sLinea = "</news-item>"
        streamWriter.WriteLine(sLinea)
        ' Flushing and closing releases the file, which FileCopy then reads in full, and frees the
        ' shared writer for the daily procedures.
        streamWriter.Flush()
        'Se cierra el stream y el archivo
        streamWriter.Close()
        streamWriter = Nothing

        Grabar_Log_Tiempo("cierra xml " & szFichero)

        ' The online id keeps the last four digits of the news id and adds 90000, e.g. 123456
        ' gives 3456 + 90000 = 93456 and 42 gives 90042, so any non-negative id maps into 90000 to
        ' 99999.
        idNot = iNoticia Mod 10000
        idNot += 90000

        ' Selects the clients linked to this item through Noticias_ClientesNoticias whose row in
        ' Noticias_Clientes has idServicios 1.
        sql = "SELECT Noticias_ClientesNoticias.idClienteMaster "
        sql = sql & " FROM Noticias_ClientesNoticias, Noticias_Clientes "
        sql = sql & " WHERE idNoticia = " & Trim$(iNoticia)
        sql = sql & "   AND Noticias_ClientesNoticias.idClienteMaster = Noticias_Clientes.idClienteMaster "
        sql = sql & "   AND Noticias_Clientes.idServicios = 1"

        rsEnvios = New ADODB.Recordset
        rsEnvios.Open(sql, bdMySQL)
        Do While Not rsEnvios.EOF()
            ' The online name drops the year and adds the client id, e.g. client 7 and news 123456
            ' give NOT_09999_DD_MM_00007_93456.Xml, with DD and MM today's day and month.
            szFicheroOnline = "NOT_09999_"
            szFicheroOnline = szFicheroOnline & Format$(My.Computer.Clock.LocalTime.Day, "00") & "_"
            szFicheroOnline = szFicheroOnline & Format$(My.Computer.Clock.LocalTime.Month, "00") & "_"
            szFicheroOnline = szFicheroOnline & Format$(rsEnvios.Fields("idClienteMaster").Value, "00000") & "_"
            szFicheroOnline = szFicheroOnline & Format$(idNot, "00000")
            szFicheroOnline = szFicheroOnline & ".Xml"

            ' A failed copy shows a blocking message; once it is dismissed the loop goes on with
            ' the next client.
            Try
                'copiamos al sevidor
                Grabar_Log_Tiempo("copia xml al online " & szFicheroOnline)
                FileCopy(Unidad_Servidor & "\Drasara\Noticias\" & szFichero, Unidad_OnLine & "\Drasara\OnLine\" & szFicheroOnline)

            Catch ex As Exception
                MsgBox("No se ha podido copiar el archivo: " & Unidad_Servidor & "\Drasara\Noticias\" & szFichero & " al directorio: " & Unidad_OnLine & "\Drasara\OnLine\" & szFicheroOnline & _
                   " Intentalo más tarde o desde otra máquina. Razon del error: " & ex.ToString)
            End Try

            rsEnvios.MoveNext()
        Loop
        rsEnvios.Close()

        ' Same join as above, but for clients with idServicios 2, who get the daily files instead
        ' of a per-item copy.
        sql = "SELECT Noticias_ClientesNoticias.idClienteMaster "
        sql = sql & " FROM Noticias_ClientesNoticias, Noticias_Clientes"
        sql = sql & " WHERE idNoticia = " & Trim$(iNoticia)
        sql = sql & "   AND Noticias_ClientesNoticias.idClienteMaster = Noticias_Clientes.idClienteMaster "
        sql = sql & "   AND Noticias_Clientes.idServicios = 2"

        rsEnvios = New ADODB.Recordset
        rsEnvios.Open(sql, bdMySQL)
        Dim szFecha2, szFecha3 As String
        ' szFecha is year, month and day run together as eight digits, e.g. day 7 of month 3 ends
        ' in 0307; the daily queries compare it as text with FechaCreacion.
        szFecha = Format$(My.Computer.Clock.LocalTime.Year, "0000")
        szFecha2 = Format$(My.Computer.Clock.LocalTime.Month, "00")
        szFecha3 = Format$(My.Computer.Clock.LocalTime.Day, "00")
        szFecha = szFecha & szFecha2 & szFecha3
        Do While Not rsEnvios.EOF()
            ' Both calls rebuild the client's files from every news item created today, not just
            ' this one, and each reassigns rsNot, streamWriter and stream.
            Xml_Noticias_Dia_Stream(szFecha, rsEnvios.Fields("idClienteMaster").Value)
            Xml_Noticias_Dia_Stream_Idiomas(szFecha, rsEnvios.Fields("idClienteMaster").Value)
            rsEnvios.MoveNext()
        Loop
        rsEnvios.Close()

    End Sub


    ''' <summary>
    ''' Rebuilds the file of all news linked to idCliente and created on szFecha, in id order, named
    ''' NOD_09999_ plus the client id in five digits; the name has no date, so each run replaces the
    ''' last. When the client has no news on that date, no file is written or copied and any earlier
    ''' file stays in place. szFecha must be in the same text form as FechaCreacion, since the match
    ''' is a plain string equality.
    ''' </summary>
    Public Sub Xml_Noticias_Dia_Stream(szFecha As String, idCliente As Integer)

        Dim rsEnvios As ADODB.Recordset
        Dim szFicheroOnline, szFichero As String
        Dim szFechaRev As String

        szFichero = "NOD_09999_"
        szFichero = szFichero & Format$(idCliente, "00000")
        szFichero = szFichero & ".Xml"
        szFicheroOnline = szFichero

        sql = "SELECT ifnull(Noticia, '')"
        sql = sql & ", Noticias.idNoticia"
        sql = sql & ", idSeccion"
        sql = sql & ", idAccion"
        sql = sql & ", idRevision"
        sql = sql & ", Titulo"
        sql = sql & ", SubTitulo"
        sql = sql & ", Prioridad"
        sql = sql & ", FechaCreacion"
        sql = sql & ", HoraCreacion"
        sql = sql & ", FechaRevision"
        sql = sql & ", HoraRevision"
        sql = sql & ", idDeporte"
        sql = sql & ", idCompe"
        sql = sql & ", TipoProtagonista"
        sql = sql & ", usrAlta"
        sql = sql & ", usrModif"
        sql = sql & ", usrBaja"
        sql = sql & ", idIdioma"
        ' Joins news with the client link table; idNoticia is qualified because both tables have
        ' that column.
        sql = sql & " FROM  Noticias, Noticias_ClientesNoticias "
        sql = sql & " WHERE Noticias_ClientesNoticias.idClienteMaster = " & Trim$(idCliente)
        sql = sql & "   AND Noticias.idNoticia = Noticias_ClientesNoticias.idNoticia "
        ' Doubles backslashes and single quotes in szFecha so it cannot end the quoted literal
        ' early.
        sql = sql & "   AND FechaCreacion = '" & Replace(Replace(szFecha, "\", "\\"), "'", "''") & "'"
        sql = sql & " ORDER BY Noticias.idNoticia"

        rsNot = New ADODB.Recordset
        rsNot.Open(sql, bdMySQL)
        If Not rsNot.EOF Then

            ' File.OpenWrite does not truncate an existing file, so the old file is deleted first;
            ' otherwise a shorter new content would leave old bytes after it. A failed delete is
            ' ignored and the write goes over the old file.
            If My.Computer.FileSystem.FileExists(Unidad_Servidor & "\Drasara\Noticias\" & szFichero) Then
                Try
                    My.Computer.FileSystem.DeleteFile(Unidad_Servidor & "\Drasara\Noticias\" & szFichero)
                Catch ex As Exception
                End Try

            End If
            Grabar_Log_Tiempo("abre xml " & szFichero)

            ' The shared stream is closed after the writer that wraps it.
            stream = System.IO.File.OpenWrite(Unidad_Servidor & "\Drasara\Noticias\" & szFichero)
            streamWriter = New System.IO.StreamWriter(stream, System.Text.Encoding.UTF8)

            sLinea = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>"
            streamWriter.WriteLine(sLinea)

            sLinea = "<Mirarix>"
            streamWriter.WriteLine(sLinea)

            sLinea = "<DG ID=" & Chr(34) & "09999" & Chr(34)
            sLinea = sLinea & " DES=" & Chr(34) & "Mirarix Noticias" & Chr(34)
            sLinea = sLinea & " FN=" & Chr(34) & szFichero & Chr(34)
            sLinea = sLinea & " FG=" & Chr(34) & szFichero & Chr(34)
            sLinea = sLinea & "></DG>"
            streamWriter.WriteLine(Chr(9) & sLinea)

            ' Every row matched FechaCreacion = szFecha, so the first row's date stands for the
            ' whole file.
            sLinea = "<news "
            sLinea = sLinea & " FEC=" & Chr(34) & Trim$(rsNot.Fields("FechaCreacion").Value) & Chr(34)
            sLinea = sLinea & ">"
            streamWriter.WriteLine(Chr(9) & sLinea)

            Do While Not rsNot.EOF()

                sLinea = "<news-item id=" & Chr(34) & Trim$(rsNot.Fields("idNoticia").Value) & Chr(34)
                sLinea = sLinea & " id-accion=" & Chr(34) & Trim$(rsNot.Fields("idAccion").Value) & Chr(34)
                sLinea = sLinea & " id-section=" & Chr(34) & Trim$(rsNot.Fields("idSeccion").Value) & Chr(34)
                sLinea = sLinea & " id-revision=" & Chr(34) & Trim$(rsNot.Fields("idRevision").Value) & Chr(34)
                sLinea = sLinea & " priority=" & Chr(34) & Trim$(rsNot.Fields("Prioridad").Value) & Chr(34)
                ' created joins the creation date and time with a T between them.
                sLinea = sLinea & " created=" & Chr(34) & Trim$(rsNot.Fields("FechaCreacion").Value) & "T" & Trim$(rsNot.Fields("HoraCreacion").Value) & Chr(34)
                ' revised gets the date plus T only when the date is neither null nor blank, then
                ' the time when it is not null: a null date with time 10:15 gives "10:15", both
                ' null give "", and a date with a null time ends in T.
                If Not IsDBNull(rsNot.Fields("FechaRevision").Value) Then
                    If Trim$(rsNot.Fields("FechaRevision").Value) = "" Then
                        szFechaRev = ""
                    Else
                        szFechaRev = Trim$(rsNot.Fields("FechaRevision").Value) & "T"
                    End If
                Else
                    szFechaRev = ""
                End If
                If Not IsDBNull(rsNot.Fields("HoraRevision").Value) Then
                    szFechaRev = szFechaRev & Trim$(rsNot.Fields("HoraRevision").Value)
                End If
                sLinea = sLinea & " revised=" & Chr(34) & szFechaRev & Chr(34)
                sLinea = sLinea & " id-sport=" & Chr(34) & Trim$(rsNot.Fields("idDeporte").Value) & Chr(34)
                sLinea = sLinea & " id-competicion=" & Chr(34) & Trim$(rsNot.Fields("idCompe").Value) & Chr(34)
                sLinea = sLinea & " id-language=" & Chr(34) & Trim$(rsNot.Fields("idIdioma").Value) & Chr(34)
                sLinea = sLinea & ">"
                streamWriter.WriteLine(Chr(9) & Chr(9) & sLinea)

                sLinea = "<Protagonistas tipo-protagonista=" & Chr(34) & Trim$(rsNot.Fields("TipoProtagonista").Value) & Chr(34) & ">"
                streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & sLinea)

                ' The protagonist recordset is opened anew for each item and closed at the end of
                ' that iteration.
                sql = "SELECT * FROM Noticias_Protagonistas"
                sql = sql & " WHERE idNoticia = " & Trim$(rsNot.Fields("idNoticia").Value)

                rsEnvios = New ADODB.Recordset
                rsEnvios.Open(sql, bdMySQL)
                Do While Not rsEnvios.EOF()
                    sLinea = "<Protagonista id-protagonista=" & Chr(34) & Trim$(rsEnvios.Fields("idProtagonista").Value) & Chr(34)
                    sLinea = sLinea & " DES=" & Chr(34) & System.Security.SecurityElement.Escape(Trim$(rsEnvios.Fields("nbProtagonista").Value)) & Chr(34)
                    sLinea = sLinea & ">"
                    sLinea = sLinea & "</Protagonista>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                    rsEnvios.MoveNext()
                Loop

                sLinea = "</Protagonistas>"
                streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & sLinea)

                sLinea = "<headline><![CDATA[" & Trim$(rsNot.Fields("Titulo").Value) & "]]></headline>"
                streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & sLinea)

                sLinea = "<subheadline><![CDATA[" & Trim$(rsNot.Fields("SubTitulo").Value) & "]]></subheadline>"
                streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & sLinea)

                sLinea = "<body><![CDATA[" & Trim$(rsNot.Fields(0).Value) & "]]></body>"
                streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & sLinea)

                sLinea = "</news-item>"
                streamWriter.WriteLine(Chr(9) & Chr(9) & sLinea)

                ' Closed before MoveNext so the next item can open rsEnvios again.
                rsEnvios.Close()

                rsNot.MoveNext()

            Loop
            rsNot.Close()

            sLinea = "</news>"
            streamWriter.WriteLine(Chr(9) & sLinea)

            sLinea = "</Mirarix>"
            streamWriter.WriteLine(sLinea)

            ' Closing the writer also closes the stream it wraps, so the later stream.Close has
            ' nothing left to release.
            streamWriter.Flush()
            'Se cierra el stream y el archivo
            streamWriter.Close()
            streamWriter = Nothing

            stream.Close()

            Grabar_Log_Tiempo("cierra xml " & szFichero)


            'copiamos al sevidor
            Try
                ' The online copy keeps the local name and is written only when the file was
                ' rebuilt in this call.
                FileCopy(Unidad_Servidor & "\Drasara\Noticias\" & szFichero, Unidad_OnLine & "\Drasara\OnLine\" & szFicheroOnline)
                Grabar_Log_Tiempo("copia xml al online " & szFicheroOnline)
            Catch ex As Exception
                MsgBox("No se ha podido copiar el archivo: " & Unidad_Servidor & "\Drasara\Noticias\" & szFichero & " al directorio: " & Unidad_OnLine & "\Drasara\OnLine\" & szFicheroOnline & _
                   " Intentalo más tarde o desde otra máquina. Razon del error: " & ex.ToString)
            End Try

        Else
            ' No rows: only the recordset is closed, and no file is touched on either drive.
            rsNot.Close()
        End If

    End Sub
    ''' <summary>
    ''' For each language in strIdiomas, writes NOX_09999_ plus the client id in five digits and the
    ''' language id in two, e.g. client 12 and language 3 give NOX_09999_00012_03.Xml, holding that
    ''' client's news in that language created on szFecha. A language with no such news gets no new
    ''' file, and any earlier file for it is left unchanged.
    ''' </summary>
    Public Sub Xml_Noticias_Dia_Stream_Idiomas(szFecha As String, idCliente As Integer)

        Dim rsEnvios As ADODB.Recordset
        Dim szFicheroOnline, szFichero As String
        Dim szFechaRev As String
        Dim bRegistros As Boolean
        Dim i As Int32 = 0
        bRegistros = False
        ' j runs from 0 to UBound(strIdiomas) - 1, so the element at the upper bound is never
        ' visited.
        For j As Int16 = i To UBound(strIdiomas) - 1 Step 1
            szFichero = "NOX_09999_"
            szFichero = szFichero & Format$(idCliente, "00000")
            szFichero = szFichero & "_"
            szFichero = szFichero & Format$(strIdiomas(j).idIdioma, "00")
            szFichero = szFichero & ".Xml"
            szFicheroOnline = szFichero

            sql = "SELECT ifnull(Noticia, '')"
            sql = sql & ", Noticias.idNoticia"
            sql = sql & ", idSeccion"
            sql = sql & ", idAccion"
            sql = sql & ", idRevision"
            sql = sql & ", Titulo"
            sql = sql & ", SubTitulo"
            sql = sql & ", Prioridad"
            sql = sql & ", FechaCreacion"
            sql = sql & ", HoraCreacion"
            sql = sql & ", FechaRevision"
            sql = sql & ", HoraRevision"
            sql = sql & ", idDeporte"
            sql = sql & ", idCompe"
            sql = sql & ", TipoProtagonista"
            sql = sql & ", usrAlta"
            sql = sql & ", usrModif"
            sql = sql & ", usrBaja"
            sql = sql & ", idIdioma"
            sql = sql & " FROM  Noticias, Noticias_ClientesNoticias "
            sql = sql & " WHERE Noticias_ClientesNoticias.idClienteMaster = " & Trim$(idCliente)
            sql = sql & "   AND Noticias.idNoticia = Noticias_ClientesNoticias.idNoticia "
            sql = sql & "   AND FechaCreacion = '" & Replace(Replace(szFecha, "\", "\\"), "'", "''") & "'"
            ' Adds the language filter to the same client and date query used for the daily file.
            sql = sql & "   AND idIdioma = " & strIdiomas(j).idIdioma.ToString
            sql = sql & " ORDER BY Noticias.idNoticia"

            rsNot = New ADODB.Recordset
            rsNot.Open(sql, bdMySQL)
            If Not rsNot.EOF Then

                ' Deleted first for the same reason as in the daily file: File.OpenWrite leaves
                ' old bytes beyond the new end.
                If My.Computer.FileSystem.FileExists(Unidad_Servidor & "\Drasara\Noticias\" & szFichero) Then
                    Try
                        My.Computer.FileSystem.DeleteFile(Unidad_Servidor & "\Drasara\Noticias\" & szFichero)
                    Catch ex As Exception
                    End Try

                End If
                Grabar_Log_Tiempo("abre xml " & szFichero)

                stream = System.IO.File.OpenWrite(Unidad_Servidor & "\Drasara\Noticias\" & szFichero)
                streamWriter = New System.IO.StreamWriter(stream, System.Text.Encoding.UTF8)

                sLinea = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>"
                streamWriter.WriteLine(sLinea)

                sLinea = "<Mirarix>"
                streamWriter.WriteLine(sLinea)

                sLinea = "<DG ID=" & Chr(34) & "09999" & Chr(34)
                sLinea = sLinea & " DES=" & Chr(34) & "Mirarix Noticias" & Chr(34)
                sLinea = sLinea & " FN=" & Chr(34) & szFichero & Chr(34)
                sLinea = sLinea & " FG=" & Chr(34) & szFichero & Chr(34)
                sLinea = sLinea & "></DG>"
                streamWriter.WriteLine(Chr(9) & sLinea)

                sLinea = "<news "
                sLinea = sLinea & " FEC=" & Chr(34) & Trim$(rsNot.Fields("FechaCreacion").Value) & Chr(34)
                sLinea = sLinea & ">"
                streamWriter.WriteLine(Chr(9) & sLinea)
                ' Reset for each language and set once an item is written; the copy below depends
                ' on it.
                bRegistros = False
                Do While Not rsNot.EOF()
                    bRegistros = True
                    sLinea = "<news-item id=" & Chr(34) & Trim$(rsNot.Fields("idNoticia").Value) & Chr(34)
                    sLinea = sLinea & " id-accion=" & Chr(34) & Trim$(rsNot.Fields("idAccion").Value) & Chr(34)
                    sLinea = sLinea & " id-section=" & Chr(34) & Trim$(rsNot.Fields("idSeccion").Value) & Chr(34)
                    sLinea = sLinea & " id-revision=" & Chr(34) & Trim$(rsNot.Fields("idRevision").Value) & Chr(34)
                    sLinea = sLinea & " priority=" & Chr(34) & Trim$(rsNot.Fields("Prioridad").Value) & Chr(34)
                    sLinea = sLinea & " created=" & Chr(34) & Trim$(rsNot.Fields("FechaCreacion").Value) & "T" & Trim$(rsNot.Fields("HoraCreacion").Value) & Chr(34)
                    If Not IsDBNull(rsNot.Fields("FechaRevision").Value) Then
                        If Trim$(rsNot.Fields("FechaRevision").Value) = "" Then
                            szFechaRev = ""
                        Else
                            szFechaRev = Trim$(rsNot.Fields("FechaRevision").Value) & "T"
                        End If
                    Else
                        szFechaRev = ""
                    End If
                    If Not IsDBNull(rsNot.Fields("HoraRevision").Value) Then
                        szFechaRev = szFechaRev & Trim$(rsNot.Fields("HoraRevision").Value)
                    End If
                    sLinea = sLinea & " revised=" & Chr(34) & szFechaRev & Chr(34)
                    sLinea = sLinea & " id-sport=" & Chr(34) & Trim$(rsNot.Fields("idDeporte").Value) & Chr(34)
                    sLinea = sLinea & " id-competicion=" & Chr(34) & Trim$(rsNot.Fields("idCompe").Value) & Chr(34)
                    sLinea = sLinea & " id-language=" & Chr(34) & Trim$(rsNot.Fields("idIdioma").Value) & Chr(34)
                    sLinea = sLinea & ">"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & sLinea)

                    sLinea = "<Protagonistas tipo-protagonista=" & Chr(34) & Trim$(rsNot.Fields("TipoProtagonista").Value) & Chr(34) & ">"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & sLinea)

                    sql = "SELECT * FROM Noticias_Protagonistas"
                    sql = sql & " WHERE idNoticia = " & Trim$(rsNot.Fields("idNoticia").Value)

                    rsEnvios = New ADODB.Recordset
                    rsEnvios.Open(sql, bdMySQL)
                    Do While Not rsEnvios.EOF()
                        sLinea = "<Protagonista id-protagonista=" & Chr(34) & Trim$(rsEnvios.Fields("idProtagonista").Value) & Chr(34)
                        sLinea = sLinea & " DES=" & Chr(34) & System.Security.SecurityElement.Escape(Trim$(rsEnvios.Fields("nbProtagonista").Value)) & Chr(34)
                        sLinea = sLinea & ">"
                        sLinea = sLinea & "</Protagonista>"
                        streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & Chr(9) & sLinea)
                        rsEnvios.MoveNext()
                    Loop

                    sLinea = "</Protagonistas>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & sLinea)

                    sLinea = "<headline><![CDATA[" & Trim$(rsNot.Fields("Titulo").Value) & "]]></headline>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & sLinea)

                    sLinea = "<subheadline><![CDATA[" & Trim$(rsNot.Fields("SubTitulo").Value) & "]]></subheadline>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & sLinea)

                    sLinea = "<body><![CDATA[" & Trim$(rsNot.Fields(0).Value) & "]]></body>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & Chr(9) & sLinea)

                    sLinea = "</news-item>"
                    streamWriter.WriteLine(Chr(9) & Chr(9) & sLinea)

                    rsEnvios.Close()

                    rsNot.MoveNext()

                Loop
                rsNot.Close()

                sLinea = "</news>"
                streamWriter.WriteLine(Chr(9) & sLinea)

                sLinea = "</Mirarix>"
                streamWriter.WriteLine(sLinea)

                streamWriter.Flush()
                'Se cierra el stream y el archivo
                streamWriter.Close()
                streamWriter = Nothing

                stream.Close()

                Grabar_Log_Tiempo("cierra xml " & szFichero)


                'copiamos al sevidor
                If bRegistros Then
                    ' Copied only when at least one news-item element was written for this
                    ' language.
                    Try
                        FileCopy(Unidad_Servidor & "\Drasara\Noticias\" & szFichero, Unidad_OnLine & "\Drasara\OnLine\" & szFicheroOnline)
                        Grabar_Log_Tiempo("copia xml al online " & szFicheroOnline)
                    Catch ex As Exception
                        MsgBox("No se ha podido copiar el archivo: " & Unidad_Servidor & "\Drasara\Noticias\" & szFichero & " al directorio: " & Unidad_OnLine & "\Drasara\OnLine\" & szFicheroOnline & _
                           " Intentalo más tarde o desde otra máquina. Razon del error: " & ex.ToString)
                    End Try
                End If
            Else
                ' No news in this language: the recordset is closed and the loop goes on to the
                ' next language.
                rsNot.Close()
            End If
        Next

    End Sub

    ''' <summary>
    ''' For each language, writes M07_ plus lCodC and the language id with the newest news of the
    ''' current year for the sports in sDeps linked to client 101, leaving out idAccion 2. sDeps
    ''' goes into an SQL IN list as given, so it must be a comma-separated list of ids such as 1,5.
    ''' Each language file is rewritten locally but copied only when it got an item; the version
    ''' file is produced once if any language did, and bMsg adds a confirmation box.
    ''' </summary>
    Public Sub Xml_Noticias_GEO_MOBILE_Stream(ByVal txtChapu As TextBox, ByVal sDeps As String, ByVal lCodC As Integer, _
                                ByVal sDesComp As String, ByVal bMsg As Boolean)

        Dim szFichero As String
        Dim szFicheroOnline As String
        Dim sLinea As String
        Dim bRegistros As Boolean
        Dim bIdioma As Boolean
        bRegistros = False
        Dim i As Int32 = 0
        For j As Int16 = i To UBound(strIdiomas) - 1 Step 1
            bIdioma = False
            ' Local and online names are the same, e.g. lCodC 45 and language 2 give
            ' M07_00045_02.Xml.
            szFichero = "M07_" & Format$(lCodC, "00000") & "_" & Format$(strIdiomas(j).idIdioma, "00") & ".Xml"
            szFicheroOnline = "M07_" & Format$(lCodC, "00000") & "_" & Format$(strIdiomas(j).idIdioma, "00") & ".Xml"

            ' Opened in overwrite mode, so a language with no items still gets a local file
            ' holding only the header and the DG element.
            streamWriter = New System.IO.StreamWriter(Unidad_Servidor & "\Drasara\Noticias\" & szFichero,
    False, System.Text.Encoding.UTF8)
            Grabar_Log_Tiempo("abre xml " & szFichero)
            'Escribe una linea de texto
            sLinea = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>"
            streamWriter.WriteLine(sLinea)

            streamWriter.WriteLine("<Noticias>")

            ' Unlike the daily files, the DG element here takes its ID and DES from lCodC and
            ' sDesComp.
            sLinea = "<DG ID=" & Chr(34) & Trim$(lCodC) & Chr(34)
            sLinea = sLinea & " DES=" & Chr(34) & Trim$(sDesComp) & Chr(34)
            sLinea = sLinea & " FN=" & Chr(34) & szFichero & Chr(34)
            sLinea = sLinea & " FG=" & Chr(34) & szFichero & Chr(34)
            sLinea = sLinea & "></DG>"
            streamWriter.WriteLine(Chr(9) & sLinea)

            sql = "SELECT ifnull(Noticia, '')"
            sql = sql & " , Titulo"
            sql = sql & " , Noticias.idNoticia"
            sql = sql & " , FechaCreacion"
            sql = sql & " FROM Noticias, Noticias_ClientesNoticias"
            sql = sql & " WHERE idDeporte IN (" & Trim$(sDeps) & ")"
            ' The year filter compares the first four characters of FechaCreacion with the current
            ' year, so it relies on the date text starting with the year.
            sql = sql & "   AND SUBSTRING(FechaCreacion,1,4) = '" & Trim$(My.Computer.Clock.LocalTime.Year) & "'"
            sql = sql & "   AND idIdioma = " & Trim$(strIdiomas(j).idIdioma)
            sql = sql & "   AND idAccion <> 2 "
            sql = sql & "   AND Noticias.idNoticia = Noticias_ClientesNoticias.idNoticia"
            ' The client is fixed at 101; the same value is passed to
            ' GenerarFicheroVersionNoticias at the end.
            sql = sql & "   AND Noticias_ClientesNoticias.idClienteMaster = " & Trim$(101)
            ' Newest first, so the cap on the item count keeps the most recent items.
            sql = sql & " ORDER BY FechaCreacion DESC, HoraCreacion DESC"

            Dim iCont As Int16
            Dim szNot As String
            Dim szTit As String

            rsNot = New ADODB.Recordset
            rsNot.Open(sql, bdMySQL)
            ' The count restarts at zero for each language file.
            iCont = 0
            Do While Not rsNot.EOF()
                szNot = ""
                szTit = ""


                ' Fields(0) is the ifnull body, so it is never null here.
                szNot = Trim$(rsNot.Fields(0).Value)
                ' A null or blank title leaves szTit empty.
                If Not IsDBNull(rsNot.Fields("Titulo").Value) Then
                    If Trim$(rsNot.Fields("Titulo").Value) <> "" Then
                        szTit = Trim$(rsNot.Fields("Titulo").Value)
                    End If
                End If

                ' A row whose body and title are both empty is skipped and does not count toward
                ' the cap.
                If Trim$(szNot) = "" And Trim$(szTit) = "" Then
                Else
                    bRegistros = True
                    bIdioma = True
                    streamWriter.WriteLine(Chr(9) & "<Noticia>")
                    streamWriter.WriteLine(Chr(9) & Chr(9) & "<nn>" & Trim$(rsNot.Fields("idNoticia").Value) & "</nn>")
                    streamWriter.WriteLine(Chr(9) & Chr(9) & "<tipo></tipo>")
                    streamWriter.WriteLine(Chr(9) & Chr(9) & "<img></img>")
                    streamWriter.WriteLine(Chr(9) & Chr(9) & "<fecha>" & Trim$(rsNot.Fields("FechaCreacion").Value) & "</fecha>")
                    ' The title and body are written without CDATA; after the cleanup in
                    ' Xml_Limpiar_Noticia their markup characters are escaped.
                    streamWriter.WriteLine(Chr(9) & Chr(9) & "<header>" & System.Security.SecurityElement.Escape(Xml_Limpiar_Noticia(szTit)) & "</header>")
                    streamWriter.WriteLine(Chr(9) & Chr(9) & "<texto>" & System.Security.SecurityElement.Escape(Xml_Limpiar_Noticia(Trim$(szNot))) & "</texto>")
                    streamWriter.WriteLine(Chr(9) & "</Noticia>")
                    ' The count rises after each item is written and the loop stops once it passes
                    ' 20, so a file holds at most 21 items.
                    iCont = iCont + 1
                    If iCont > 20 Then
                        Exit Do
                    End If
                End If
                rsNot.MoveNext()
            Loop

            rsNot.Close()

            streamWriter.WriteLine("</Noticias>")

            streamWriter.Flush()
            'Se cierra el stream y el archivo
            streamWriter.Close()
            streamWriter = Nothing

            Grabar_Log_Tiempo("cierra xml " & szFichero)


            'copiamos al sevidor
            If bIdioma Then
                Try

                    FileCopy(Unidad_Servidor & "\Drasara\Noticias\" & szFichero, Unidad_OnLine & "\Drasara\OnLine\" & szFicheroOnline)
                    Grabar_Log_Tiempo("copia xml al online " & szFicheroOnline)

                Catch ex As Exception
                    MsgBox("No se ha podido copiar el archivo: " & Unidad_Servidor & "\Drasara\Noticias\" & szFichero & " al directorio: " & Unidad_OnLine & "\Drasara\OnLine\" & szFicheroOnline & _
                           " Intentalo más tarde o desde otra máquina. Razon del error: " & ex.ToString)
                End Try
            End If
        Next j
        ' bRegistros spans all languages, so the version file is written once if any language had
        ' an item.
        If bRegistros Then
            Grabar_Log_Tiempo("Entra en GenerarFicheroVersionNoticias")
            GenerarFicheroVersionNoticias(lCodC, sDeps, 101)
            Grabar_Log_Tiempo("Sale de GenerarFicheroVersionNoticias")
        End If

        If bMsg Then
            ' Shown only after every language file and the version file are done.
            MsgBox("XML GENERADO")
        End If
    End Sub
    ''' <summary>
    ''' Removes the exact lowercase tags &lt;p&gt;, &lt;/p&gt;, &lt;b&gt; and &lt;/b&gt;; Replace
    ''' compares exactly, so uppercase forms or tags with attributes are kept. Double spaces are
    ''' replaced in one pass, so a run of four spaces becomes two and a run of three becomes two.
    ''' </summary>
    Public Function Xml_Limpiar_Noticia(ByVal sNot As String) As String

        Dim sNotAux As String

        'Para que el item esté completo se borrará <p> y </p> del 
        'principio y el final respectivamente

        sNotAux = Replace(sNot, "<p>", "")
        sNotAux = Replace(sNotAux, "</p>", "")
        sNotAux = Replace(sNotAux, "<b>", "")
        sNotAux = Replace(sNotAux, "</b>", "")

        'QUITO LOS CONSECUTIVOS
        sNotAux = Replace(sNotAux, "  ", " ")

        ' Removes every carriage return in the text.
        sNotAux = Replace(sNotAux, vbCr, "")
        sNotAux = Replace(sNotAux, vbNewLine, "")

        Return sNotAux
    End Function
    ''' <summary>
    ''' Writes CVN_ plus idCompFichero in five digits, with one IDM element per language giving, as
    ''' NV, the highest news id linked to idCli for the sports in sDeps, leaving out idAccion 2. It
    ''' uses the numbered-file functions FileOpen and PrintLine instead of a StreamWriter, then
    ''' copies the file to the online folder under the same name.
    ''' </summary>
    Public Sub GenerarFicheroVersionNoticias(ByVal idCompFichero As Integer, ByVal sDeps As String, ByVal idCli As Integer)

        Dim rsPre As ADODB.Recordset
        Dim rsIdiomas As ADODB.Recordset
        Dim sqlUlt As String

        Dim szFichero As String
        Dim szFicheroOnline As String
        Dim szCad As String

        szFichero = "CVN_" & Format$(idCompFichero, "00000") & ".Xml"
        szFicheroOnline = "CVN_" & Format$(idCompFichero, "00000") & ".Xml"

        ' File number 1 is used, so no other file may be open under that number; OpenMode.Output
        ' creates the file or empties an existing one.
        FileOpen(1, Unidad_Servidor & "\Drasara\Noticias\" & szFichero, OpenMode.Output)

        PrintLine(1, Chr(239) & Chr(187) & Chr(191) & "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding =" & Chr(34) & "UTF-8" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>")
        PrintLine(1, "<Versiones>")

        ' sLinea here is the shared variable, not a local one.
        sLinea = "<DG ID=" & Chr(34) & Trim$(idCompFichero) & Chr(34)
        sLinea = sLinea & " DES=" & Chr(34) & ANSI_To_UTF8("Control de versión de noticias", True) & Chr(34)
        sLinea = sLinea & " FN=" & Chr(34) & szFichero & Chr(34)
        sLinea = sLinea & " FG=" & Chr(34) & szFichero & Chr(34)
        sLinea = sLinea & "></DG>"
        PrintLine(1, Chr(9) & sLinea)

        'Vemos en que idiomas hay noticias de fútbol
        sql = "SELECT DISTINCT idIdioma FROM Noticias WHERE idDeporte IN (" & Trim$(sDeps) & ") ORDER By idIdioma"

        ' The language list covers all news with these sports regardless of client or action, so
        ' some languages find no row below and get no IDM element.
        rsIdiomas = New ADODB.Recordset
        rsIdiomas.Open(sql, bdMySQL)

        Do While Not rsIdiomas.EOF()

            sqlUlt = "SELECT Noticias.idNoticia"
            sqlUlt = sqlUlt & " FROM Noticias, Noticias_ClientesNoticias"
            sqlUlt = sqlUlt & " WHERE idDeporte IN (" & Trim$(sDeps) & ")"
            sqlUlt = sqlUlt & "   AND idIdioma = " & Trim$(rsIdiomas.Fields("idIdioma").Value)
            sqlUlt = sqlUlt & "   AND idAccion <> 2 "
            sqlUlt = sqlUlt & "   AND Noticias.idNoticia = Noticias_ClientesNoticias.idNoticia"
            sqlUlt = sqlUlt & "   AND Noticias_ClientesNoticias.idClienteMaster = " & Trim$(idCli)
            ' Sorted by id descending, so the first row, the only one read, holds the highest id.
            sqlUlt = sqlUlt & " ORDER BY Noticias.idNoticia DESC"

            rsPre = New ADODB.Recordset
            rsPre.Open(sqlUlt, bdMySQL)
            If Not rsPre.EOF() Then

                ' E.g. language 3 with highest id 5120 gives <IDM ID="3" NV="5120"></IDM>.
                szCad = "<IDM ID=" & Chr(34) & Trim$(rsIdiomas.Fields("idIdioma").Value) & Chr(34)
                szCad = szCad & " NV=" & Chr(34) & Trim$(rsPre.Fields("idNoticia").Value) & Chr(34) & "></IDM>"

                PrintLine(1, Chr(9) & szCad)

            End If
            ' Closed on every pass, whether or not a row was found.
            rsPre.Close()
            rsIdiomas.MoveNext()
        Loop
        rsIdiomas.Close()

        PrintLine(1, "</Versiones>")

        ' The file is closed before FileCopy reads it, so the copy holds the whole content.
        FileClose(1)
        Try

            ' Unlike the other copies, a successful copy here writes no log line.
            FileCopy(Unidad_Servidor & "\Drasara\Noticias\" & szFichero, Unidad_OnLine & "\Drasara\OnLine\" & szFicheroOnline)
        Catch ex As Exception
            MsgBox("No se ha podido copiar el archivo: " & Unidad_Servidor & "\Drasara\Noticias\" & szFichero & " al directorio: " & Unidad_OnLine & "\Drasara\OnLine\" & szFicheroOnline & _
                   " Intentalo más tarde o desde otra máquina. Razon del error: " & ex.ToString)
        End Try


    End Sub


End Module
