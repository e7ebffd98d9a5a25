''' <summary>
''' Copies match files and send data between local disk and a MySQL database over the shared ODBC
''' connection odbcMysql. SalvarFicheroAEnviar reads a file as UTF-8 text and writes two linked
''' rows: the body in Envios_Ficheros, then a header row in Envios_Resultados built from the
''' module-level strDatosEnvio, which callers fill before the call and clear with
''' ResetStrArchivoEnviar. GetArchivoFromBase and SalvaPartidoEnLaBase work in opposite directions
''' on the same Noticias row, keyed by section 10000, competition, match and revision.
''' GetArchivoFromBase restores the stored match file to disk, and SalvaPartidoEnLaBase uploads the
''' local file. The module-level stream and streamWriter are used only while GetArchivoFromBase
''' writes its temporary file.
''' </summary>
Module Mdl_Envios
    ''' <summary>
    ''' Opened and closed inside GetArchivoFromBase. Because it is module-level, that method's Catch
    ''' can close it after a failed write, and it keeps its last, already closed stream between
    ''' calls.
    ''' </summary>
    Private stream As System.IO.Stream
    Private streamWriter As System.IO.StreamWriter

    ''' <summary>
    ''' Per-send values that SalvarFicheroAEnviar writes into the header text. nbServicio goes
    ''' instead into the Horainicio and HoraUltimoMal columns.
    ''' </summary>
    Structure STR_DATOS_ENVIO
        Dim Archivo As String
        Dim ArchivoCopia As String
        Dim nbServicio As String
        Dim SiglasServicio As String
        Dim SiglasServicioEnHeader As String
        Dim idCompe As Integer
        Dim idLoc As Integer
        Dim idVis As Integer
        Dim idTabla As Integer
        Dim idCompeUnico As Integer
        Dim idTemp As Integer
        Dim idDep As Short
        Dim FG As String
        Dim FN As String
        Dim ClaveArchivo As String
        Dim ValdeGameId As String
        Dim ValdeMatchDay As String
    End Structure
    ''' <summary>
    ''' The single shared instance read by SalvarFicheroAEnviar. Set its fields before each call;
    ''' ResetStrArchivoEnviar blanks it so values from one send are not carried into the next
    ''' header.
    ''' </summary>
    Public strDatosEnvio As STR_DATOS_ENVIO
    ''' <summary>
    ''' Written as idCliente on every header row. It is a public variable, not a constant, so other
    ''' code can change it before a send.
    ''' </summary>
    Public ID_CLIENTE_TRANSMISOR As Integer = 1000

    ''' <summary>
    ''' Returns 0 with a confirmation in sMensaje, or -5300 with the exception text when reading the
    ''' file or either insert fails. idMaquina is used only in the send key. odbcMysql must already
    ''' be open.
    ''' </summary>
    Public Function SalvarFicheroAEnviar(ByVal idMaquina As String, ByVal szFile As String, ByRef sMensaje As String) As Integer
        Dim iRetorno As Integer = 0
        Try
            sMensaje = ""
            Dim strSql As String
            ' Read before any SQL runs, so a missing or unreadable file fails with no row written.
            ' An empty file also fails, because GetFileInString3 indexes the first byte.
            Dim szfichEnviado As String = GetFileInString3(szFile)
            Dim intAfectados As Integer
            Dim szCabeceraHeader As String
            strSql = ""
            ' The clock is read once, so the send key and FechaEnvio come from the same instant.
            Dim dtAhora As DateTime = My.Computer.Clock.LocalTime
            Dim sCreated As String = String.Format("{0:0000}", dtAhora.Year)
            sCreated = sCreated & String.Format("{0:00}", dtAhora.Month)
            sCreated = sCreated & String.Format("{0:00}", dtAhora.Day)
            Dim shora As String = String.Format("{0:00}", dtAhora.Hour)
            shora = shora & String.Format("{0:00}", dtAhora.Minute)
            shora = shora & String.Format("{0:00}", dtAhora.Second)
            shora = shora & String.Format("{0:000}", dtAhora.Millisecond)
            ' CInt below would throw on a non-numeric id, so such an id is replaced by 0. For
            ' example, "7" becomes "007". An id above 999 gives more than three digits, and a
            ' negative id keeps its sign.
            If IsNumeric(idMaquina) = False Then idMaquina = CStr(0)
            ' The send key is the date (8 digits), then the time down to milliseconds (9 digits),
            ' then idMaquina in three digits. The same key is stored with the file body and, as TipoEnvio,
            ' with the header row, which is what links the two rows.
            Dim idEnvio As String = sCreated & shora & String.Format("{0:000}", CInt(idMaquina))
            ' sCreated is rebuilt for FechaEnvio as yyyy-MM-ddTHH:mm:ss in local time, without
            ' milliseconds or a zone offset.
            sCreated = String.Format("{0:0000}", dtAhora.Year)
            sCreated = sCreated & "-" & String.Format("{0:00}", dtAhora.Month)
            sCreated = sCreated & "-" & String.Format("{0:00}", dtAhora.Day)
            sCreated = sCreated & "T" & String.Format("{0:00}", dtAhora.Hour)
            sCreated = sCreated & ":" & String.Format("{0:00}", dtAhora.Minute)
            sCreated = sCreated & ":" & String.Format("{0:00}", dtAhora.Second)

            ' The file body is inserted first, so a failure here means the header row is never
            ' written. A failed insert is logged and rethrown, so the function returns -5300 with
            ' the error in sMensaje.
            strSql = "INSERT INTO Envios_Ficheros ("
            strSql = strSql & "idFicheroEnviado"
            strSql = strSql & ",FicheroEnviado"
            strSql = strSql & ") VALUES ("
            strSql = strSql & "'" & FormatMysqlText(Trim(idEnvio)) & "'"
            ' The file text is trimmed, so leading and trailing whitespace, including a final
            ' newline, is not stored.
            strSql = strSql & ",'" & FormatMysqlText(Trim(szfichEnviado)) & "'"
            strSql = strSql & ")"
            Dim MyCommand2 As Odbc.OdbcCommand
            Try
                MyCommand2 = New Odbc.OdbcCommand(strSql, odbcMysql)
                intAfectados = MyCommand2.ExecuteNonQuery()
                MyCommand2 = Nothing
            Catch ex As Exception
                MyCommand2 = Nothing
                WriteLog("sql = " & Trim(strSql) & ", Err: " & ex.ToString)
                ' Rethrowing sends control to the outer Catch, which returns -5300. The logged
                ' line holds the whole SQL, including the file text.
                Throw
            End Try

            'Mount the new Header:

            szCabeceraHeader = ""
            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "SS"
            szCabeceraHeader = szCabeceraHeader & """="""

            ' SiglasServicio and SiglasServicioEnHeader are not trimmed, unlike every later value.
            szCabeceraHeader = szCabeceraHeader & strDatosEnvio.SiglasServicio
            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "###"

            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "SSH"
            szCabeceraHeader = szCabeceraHeader & """="""
            szCabeceraHeader = szCabeceraHeader & strDatosEnvio.SiglasServicioEnHeader
            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "###"

            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "idC"
            szCabeceraHeader = szCabeceraHeader & """="""
            ' Trim on an Integer returns its decimal text, so after a reset this writes
            ' "idC"="0"###.
            szCabeceraHeader = szCabeceraHeader & Trim(strDatosEnvio.idCompe)
            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "###"

            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "idU"
            szCabeceraHeader = szCabeceraHeader & """="""
            szCabeceraHeader = szCabeceraHeader & Trim(strDatosEnvio.idCompeUnico)
            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "###"

            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "idS"
            szCabeceraHeader = szCabeceraHeader & """="""
            szCabeceraHeader = szCabeceraHeader & Trim(strDatosEnvio.idTemp)
            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "###"

            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "idD"
            szCabeceraHeader = szCabeceraHeader & """="""
            szCabeceraHeader = szCabeceraHeader & Trim(strDatosEnvio.idDep)
            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "###"

            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "idL"
            szCabeceraHeader = szCabeceraHeader & """="""
            szCabeceraHeader = szCabeceraHeader & Trim(strDatosEnvio.idLoc)
            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "###"

            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "idV"
            szCabeceraHeader = szCabeceraHeader & """="""
            szCabeceraHeader = szCabeceraHeader & Trim(strDatosEnvio.idVis)
            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "###"

            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "idT"
            szCabeceraHeader = szCabeceraHeader & """="""
            szCabeceraHeader = szCabeceraHeader & Trim(strDatosEnvio.idTabla)
            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "###"

            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "FG"
            szCabeceraHeader = szCabeceraHeader & """="""
            szCabeceraHeader = szCabeceraHeader & Trim(strDatosEnvio.FG)
            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "###"

            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "FN"
            szCabeceraHeader = szCabeceraHeader & """="""
            szCabeceraHeader = szCabeceraHeader & Trim(strDatosEnvio.FN)
            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "###"

            'NUEVAS VARIABLES:
            szCabeceraHeader = szCabeceraHeader & """"
            ' A string field left as Nothing or reset to empty gives an empty value, for example
            ' "VG"=""###.
            szCabeceraHeader = szCabeceraHeader & "VG"
            szCabeceraHeader = szCabeceraHeader & """="""
            szCabeceraHeader = szCabeceraHeader & Trim(strDatosEnvio.ValdeGameId)
            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "###"

            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "VD"
            szCabeceraHeader = szCabeceraHeader & """="""
            szCabeceraHeader = szCabeceraHeader & Trim(strDatosEnvio.ValdeMatchDay)
            szCabeceraHeader = szCabeceraHeader & """"
            szCabeceraHeader = szCabeceraHeader & "###"
            'FIN NUEVAS VARIABLES

            strSql = "INSERT INTO  Envios_Resultados ("
            strSql = strSql & "idCliente"
            strSql = strSql & ",FechaEnvio"
            strSql = strSql & ",idServicio"
            strSql = strSql & ",Servicio"
            strSql = strSql & ",TipoEnvio"
            strSql = strSql & ",Horainicio"
            strSql = strSql & ",HoraUltimoMal"
            strSql = strSql & ",Maquina"
            strSql = strSql & ",Programa"

            strSql = strSql & ") VALUES ("
            strSql = strSql & Trim(ID_CLIENTE_TRANSMISOR)
            strSql = strSql & ",'" & FormatMysqlText(Trim(sCreated)) & "'"
            strSql = strSql & ",0"
            strSql = strSql & ",'" & FormatMysqlText(szCabeceraHeader) & "'"
            strSql = strSql & ",'" & FormatMysqlText(idEnvio) & "'"
            ' nbServicio is split at 20 characters. For a 25-character name, characters 1 to 20 go
            ' to Horainicio and 21 to 25 to HoraUltimoMal. A name of 20 or fewer characters, or
            ' Nothing, is written whole, with an empty second column.
            If Len(strDatosEnvio.nbServicio) > 20 Then
                strSql = strSql & ",'" & FormatMysqlText(Mid(strDatosEnvio.nbServicio, 1, 20)) & "'"
                strSql = strSql & ",'" & FormatMysqlText(Mid(strDatosEnvio.nbServicio, 20 + 1)) & "'"
            Else
                strSql = strSql & ",'" & FormatMysqlText(strDatosEnvio.nbServicio) & "'"
                strSql = strSql & ",''"
            End If
            ' If building this value throws, an empty string is written instead so the insert
            ' still runs.
            Try
                strSql = strSql & ",'" & FormatMysqlText(Maquina) & "'"
            Catch excm As Exception
                strSql = strSql & ",''"
            End Try
            ' ProductName comes from the executing application's assembly information, with the
            ' same empty fallback.
            Try
                strSql = strSql & ",'" & FormatMysqlText(My.Application.Info.ProductName) & "'"
            Catch ex As Exception
                strSql = strSql & ",''"
            End Try
            strSql = strSql & ")"
            Try
                MyCommand2 = New Odbc.OdbcCommand(strSql, odbcMysql)
                intAfectados = MyCommand2.ExecuteNonQuery()
                MyCommand2 = Nothing
            Catch ex As Exception
                MyCommand2 = Nothing
                WriteLog("sql = " & Trim(strSql) & ", Err: " & ex.ToString)
                Throw
            End Try
            ' Set only after both inserts succeed.
            sMensaje = "FICHEROS GENERADOS Y GUARDADOS EN LA BASE DE DATOS PARA SU ENVIO"
        Catch ex As Exception
            sMensaje = ex.ToString
            iRetorno = -5300
        End Try
        Return iRetorno

    End Function

    ''' <summary>
    ''' Decodes with Encoding.Default rather than UTF-8 and makes no byte order mark check, so its
    ''' text can differ from GetFileInString3 for the same file.
    ''' </summary>
    Private Function GetFileInString2(ByVal szfile As String) As String
        Dim l_Encoding As System.Text.Encoding = System.Text.Encoding.Default
        Dim ReadByteArr As Byte() = My.Computer.FileSystem.ReadAllBytes(szfile)
        GetFileInString2 = ""
        GetFileInString2 = l_Encoding.GetString(ReadByteArr)

    End Function

    ''' <summary>
    ''' Decodes the whole file as UTF-8. An empty file throws when ReadByteArr(0) is read, and
    ''' callers rely on that exception reaching their Catch.
    ''' </summary>
    Public Function GetFileInString3(ByVal szfile As String) As String

        Dim l_Encoding As System.Text.Encoding = System.Text.Encoding.UTF8
        Dim ReadByteArr As Byte() = My.Computer.FileSystem.ReadAllBytes(szfile)
        ' GetChars does not skip a byte order mark, so a file starting with EF BB BF yields U+FEFF
        ' as its first character.
        Dim UnicodeText As New String(l_Encoding.GetChars(ReadByteArr))
        ' check preamble

        'quitamos el BOM
        If ReadByteArr(0) = 239 Then
            ' Mid is 1-based, so Mid(text, 2) drops exactly one character.
            UnicodeText = Mid(UnicodeText, 2)
        End If

        Return UnicodeText
    End Function
    ''' <summary>
    ''' Sets all 17 fields to empty or 0. A header built right after this carries "0" for every id
    ''' and empty text for every string field.
    ''' </summary>
    Public Sub ResetStrArchivoEnviar()
        strDatosEnvio.Archivo = ""
        strDatosEnvio.ArchivoCopia = ""
        strDatosEnvio.ClaveArchivo = ""
        strDatosEnvio.FG = ""
        strDatosEnvio.FN = ""
        strDatosEnvio.idCompe = 0
        strDatosEnvio.idCompeUnico = 0
        strDatosEnvio.idDep = 0
        strDatosEnvio.idLoc = 0
        strDatosEnvio.idTabla = 0
        strDatosEnvio.idTemp = 0
        strDatosEnvio.idVis = 0
        strDatosEnvio.nbServicio = ""
        strDatosEnvio.SiglasServicio = ""
        strDatosEnvio.SiglasServicioEnHeader = ""
        strDatosEnvio.ValdeMatchDay = ""
        strDatosEnvio.ValdeGameId = ""
    End Sub

    ''' <summary>
    ''' Makes nbBasepartido hold the newest available copy of the match file. It backs up the local
    ''' file, downloads the stored copy from Noticias into a temp file, compares save times, and
    ''' copies the stored copy over the local file when needed. Returns 1 when a local file should
    ''' be usable afterwards. Returns 0 when there is none or the query fails. bPreguntas decides
    ''' whether the user is asked before a test copy is deleted or a newer local file is replaced.
    ''' </summary>
    Public Function GetArchivoFromBase(ByVal nbBasepartido As String, ByVal idCompe As Integer, ByVal idCalendario As Integer, ByVal iTipoArchivo As Integer, ByVal bPreguntas As Boolean) As Integer

        Dim strSql As String
        Dim FechaLocalArchivo As String = ""
        Dim Ahora As Date = My.Computer.Clock.LocalTime
        ' Used first to name the backup. It is later overwritten with FechaCreacion from the
        ' database.
        FechaLocalArchivo = String.Format("{0:0000}", Ahora.Year) & "_" & String.Format("{0:00}", Ahora.Month) & "_" & String.Format("{0:00}", Ahora.Day)
        FechaLocalArchivo = FechaLocalArchivo & "_" & String.Format("{0:00}", Ahora.Hour) & "_" & String.Format("{0:00}", Ahora.Minute) & "_" & String.Format("{0:00}", Ahora.Second)
        Dim sFechamod As String = ""
        Dim sBaseHorasTemp As String
        Dim dFechaModificacion As Date
        Dim iRetorno As Integer = 0
        Dim ExisteBaseEnLocal As Boolean
        Dim ExisteBaseparaSalvar As Boolean
        Dim nbBaseTemp As String
        Dim sRespuesta As MsgBoxResult
        Dim iRespuesta As Short
        If My.Computer.FileSystem.FileExists(nbBasepartido) Then
            ' Inserts _yyyy_MM_dd_HH_mm_ss before ".Xml". Replace is case-sensitive and changes
            ' every ".Xml" in the path, so a path spelled ".xml" keeps its name.
            nbBaseTemp = Replace(nbBasepartido, ".Xml", "_" & FechaLocalArchivo & ".Xml")
            Try
                ' A failed backup is ignored and does not stop the load.
                My.Computer.FileSystem.CopyFile(nbBasepartido, nbBaseTemp, True)
            Catch ex As Exception

            End Try
        End If
        ' Receives the downloaded copy. Any leftover is deleted first because File.OpenWrite does
        ' not truncate, so a shorter download would otherwise keep old bytes at the end.
        nbBaseTemp = Replace(nbBasepartido, ".Xml", "temp.Xml")
        Try
            My.Computer.FileSystem.DeleteFile(nbBaseTemp)
        Catch ex As Exception

        End Try

        If My.Computer.FileSystem.FileExists(nbBasepartido) Then
            ' A positive result is taken to mean the local file is a test copy, which is discarded
            ' rather than compared.
            iRespuesta = CShort(ComprobarSiEsDePruebas())
            If iRespuesta > 0 Then
                If bPreguntas Then
                    ' Answering No runs End, which terminates the whole program at once.
                    sRespuesta = MsgBox("EXISTE UN VERSION DE PRUEBAS DE ESTE PARTIDO EN ESTE ORDENADOR, SI CONTINUAS SE BORRARA. ¿QUIERES CONTINUAR?", MsgBoxStyle.YesNo, "ATENCION")
                    If sRespuesta = MsgBoxResult.Yes Then

                        Try
                            ' The local file now counts as absent, so any stored copy is copied in
                            ' without a date comparison. A failed delete is ignored, and
                            ' ExisteBaseEnLocal stays False anyway.
                            My.Computer.FileSystem.DeleteFile(nbBasepartido)
                            ExisteBaseEnLocal = False
                        Catch ex As Exception

                        End Try
                    Else
                        End
                    End If

                Else
                    Try
                        My.Computer.FileSystem.DeleteFile(nbBasepartido)
                        ExisteBaseEnLocal = False
                    Catch ex As Exception

                    End Try

                End If

            Else
                ' The local save time is taken in UTC and formatted like the FechaCreacion that
                ' SalvaPartidoEnLaBase writes from GmtTime, so the two can be compared as strings.
                dFechaModificacion = My.Computer.FileSystem.GetFileInfo(nbBasepartido).LastWriteTimeUtc
                sFechamod = String.Format("{0:0000}", dFechaModificacion.Year)
                sFechamod = sFechamod & "-" & String.Format("{0:00}", dFechaModificacion.Month)
                sFechamod = sFechamod & "-" & String.Format("{0:00}", dFechaModificacion.Day)
                sFechamod = sFechamod & "T" & String.Format("{0:00}", dFechaModificacion.Hour)
                sFechamod = sFechamod & ":" & String.Format("{0:00}", dFechaModificacion.Minute)
                sFechamod = sFechamod & ":" & String.Format("{0:00}", dFechaModificacion.Second)
                ExisteBaseEnLocal = True
            End If

        Else
            ExisteBaseEnLocal = False
        End If

        ' The same Noticias key that SalvaPartidoEnLaBase uses: section 10000, competition, match
        ' in idAccion and file type in idRevision.
        strSql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(10000)
        strSql = strSql & " AND idCompe = " & Trim(idCompe)
        strSql = strSql & " AND idAccion = " & Trim(idCalendario)
        strSql = strSql & " AND idRevision = " & Trim(iTipoArchivo)
        Dim Depor_Adapter As Odbc.OdbcDataAdapter
        Dim RecordsDepor_DataTable As DataTable


        RecordsDepor_DataTable = New DataTable
        Try
            Depor_Adapter = New Odbc.OdbcDataAdapter(strSql, odbcMysql)
            Depor_Adapter.Fill(RecordsDepor_DataTable)
            Depor_Adapter.Dispose()
        Catch ex As Exception
            WriteLog(ex.ToString)
            ' On a query failure the method jumps to the end and returns 0. By then the backup has
            ' been made and the temp file deleted, but the local file is untouched.
            GoTo buscaErrores
        End Try
        Depor_Adapter = Nothing

        Try
            If RecordsDepor_DataTable.Rows.Count > 0 Then
                ' FechaLocalArchivo now holds the stored save time. If several rows match, only
                ' the first is used.
                FechaLocalArchivo = Trim(RecordsDepor_DataTable.Rows(0).Item("FechaCreacion"))
                stream = System.IO.File.OpenWrite(nbBaseTemp)
                ' A StreamWriter with Encoding.UTF8 writes a byte order mark, which
                ' GetFileInString3 strips when the file is read back.
                streamWriter = New System.IO.StreamWriter(stream, System.Text.Encoding.UTF8)
                sBaseHorasTemp = RecordsDepor_DataTable.Rows(0).Item("Noticia")
                streamWriter.Write(sBaseHorasTemp)
                streamWriter.Close()
                streamWriter = Nothing
                stream.Close()
                ExisteBaseparaSalvar = True
            Else

                ExisteBaseparaSalvar = False

            End If
            RecordsDepor_DataTable = Nothing
        Catch ex As Exception
            ' A failure while reading the row or writing the temp file counts as no stored copy.
            ' It also marks the connection closed, so SalvaPartidoEnLaBase reopens it.
            ExisteBaseparaSalvar = False
            If stream IsNot Nothing Then stream.Close()
            MsgBox("ERROR ACCEDIENDO A LA BASE DE DATOS. NO SE PUEDE RECUPERAR BASE DEL PARTIDO SI EXISTIERA. ERROR: " & ex.ToString, MsgBoxStyle.Critical, "ATENCION")
            bMySqlConnection = False
        End Try


        If ExisteBaseparaSalvar Then
            'if hay copia en local y copia en bbdd comprobar fecha modificacion de fichero
            If ExisteBaseEnLocal Then
                ' Both values are fixed-width yyyy-MM-ddTHH:mm:ss, so a string comparison orders
                ' them by time. For example, a stored "…T10:05:00" against a local "…T10:04:59"
                ' means the stored copy is newer and is copied over. Equal times also take the
                ' stored copy.
                If FechaLocalArchivo >= sFechamod Then
                    Try
                        My.Computer.FileSystem.CopyFile(nbBaseTemp, nbBasepartido, True)
                        iRetorno = 1
                    Catch SaliedoebBDD As Exception
                        ' A failed copy still returns 1, because the older local file remains
                        ' usable.
                        MsgBox("NO SE PUEDE COPIAR LA BASE, SI NO QUIERES CONTINUAR CON LA COPIA ANTIGUA SAL DEL PROGRAMA: ERROR " & SaliedoebBDD.ToString, MsgBoxStyle.Critical, "ATENCION")
                        iRetorno = 1
                    End Try

                Else
                    ' The local copy is newer. With prompts the user chooses; without prompts the
                    ' stored copy replaces it anyway.
                    If bPreguntas Then

                        sRespuesta = MsgBox("EN TU ORDENADOR TIENES UNA COPIA MAS RECIENTE DEL PARTIDO QUE LA SALVADA EN LA BASE DE DATOS. En tu ordenador fecha UTC de salvado: " & sFechamod & ", en la base fecha UTC de salvado " & FechaLocalArchivo & ". ¿QUIERES CONSERVAR LA COPIA MAS RECIENTE (ESTA EN TU ORDENADOR)?", MsgBoxStyle.YesNo, "ATENCION")
                        ' No means use the database copy. Yes keeps the newer local file and still
                        ' returns 1.
                        If sRespuesta = MsgBoxResult.No Then
                            'salvo la copia de la BD en local
                            Try
                                My.Computer.FileSystem.CopyFile(nbBaseTemp, nbBasepartido, True)
                                iRetorno = 1
                            Catch SaliedoebBDD As Exception
                                MsgBox("NO SE PUEDE COPIAR LA BASE, SI NO QUIERES CONTINUAR CON LA COPIA ANTIGUA SAL DEL PROGRAMA: ERROR " & SaliedoebBDD.ToString, MsgBoxStyle.Critical, "ATENCION")
                                iRetorno = 1
                            End Try

                        Else

                            iRetorno = 1
                        End If

                    Else

                        'salvo la copia de la BD en local
                        Try
                            My.Computer.FileSystem.CopyFile(nbBaseTemp, nbBasepartido, True)
                            iRetorno = 1
                        Catch SaliedoebBDD As Exception
                            MsgBox("NO SE PUEDE COPIAR LA BASE, SI NO QUIERES CONTINUAR CON LA COPIA ANTIGUA SAL DEL PROGRAMA: ERROR " & SaliedoebBDD.ToString, MsgBoxStyle.Critical, "ATENCION")
                            iRetorno = 1
                        End Try


                    End If
                End If

            Else
                'salvo la copia de la BD en local
                Try
                    ' There is no local file, so the stored copy becomes the local file. If this
                    ' copy fails there is nothing to open, hence 0.
                    My.Computer.FileSystem.CopyFile(nbBaseTemp, nbBasepartido, True)
                    iRetorno = 1
                Catch SaliedoebBDD As Exception
                    MsgBox("NO SE PUEDE COPIAR LA BASE, SI NO QUIERES CREAR UNA NUEVA SAL DEL PROGRAMA: ERROR " & SaliedoebBDD.ToString, MsgBoxStyle.Critical, "ATENCION")
                    iRetorno = 0
                End Try
            End If
            Try
                ' The temp file is removed whether or not the copy succeeded.
                My.Computer.FileSystem.DeleteFile(nbBaseTemp)
            Catch ex As Exception

            End Try
        Else
            ' With no stored copy, the result depends only on whether a local file was found and
            ' kept.
            If ExisteBaseEnLocal Then
                iRetorno = 1

            Else
                iRetorno = 0
            End If
        End If
buscaErrores:
        Return iRetorno
    End Function

    ''' <summary>
    ''' Uploads the local match file NombreBasePartido to its Noticias row, updating the row if the
    ''' query finds one and inserting otherwise. Returns True only when that statement runs. Every
    ''' failure path returns False, and most show a message box. It also returns False at once when
    ''' bEntornoPruebas is 100.
    ''' </summary>
    Public Function SalvaPartidoEnLaBase() As Boolean
        Dim strSql As String
        Dim fechahora As String
        Dim basepartido As String
        If bEntornoPruebas = 100 Then Exit Function
        Try
            Dim intentos As Integer = 0
            Dim ExitSalvado As Boolean = False
            Dim ErrorSalvado As String = ""
            ' UTC time, which GetArchivoFromBase compares against the local file's
            ' LastWriteTimeUtc.
            Dim Ahora As Date = My.Computer.Clock.GmtTime
            fechahora = String.Format("{0:0000}", Ahora.Year)
            fechahora = fechahora & "-" & String.Format("{0:00}", Ahora.Month)
            fechahora = fechahora & "-" & String.Format("{0:00}", Ahora.Day)
            fechahora = fechahora & "T" & String.Format("{0:00}", Ahora.Hour)
            fechahora = fechahora & ":" & String.Format("{0:00}", Ahora.Minute)
            fechahora = fechahora & ":" & String.Format("{0:00}", Ahora.Second)
            ' Read before connecting. A missing or empty file throws, and the outer Catch shows
            ' the error.
            basepartido = GetFileInString3(NombreBasePartido)
            ' Reopens the connection if an earlier failure marked it closed.
            If bMySqlConnection = False Then bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_Mysql)
            Dim Depor_Adapter As Odbc.OdbcDataAdapter
            Dim RecordsDepor_DataTable As DataTable
            Dim MyCommand2 As Odbc.OdbcCommand
            Dim Afectados As Integer
            If bMySqlConnection Then
                ' Only the SELECT is retried. Each failure reopens the connection and counts one
                ' attempt, and Continue Do rechecks ExitSalvado, so after 11 failures the loop
                ' ends without building a statement.
                Do Until ExitSalvado
                    strSql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(10000)
                    strSql = strSql & " AND idCompe = " & Trim(CodigoCompeticion)
                    strSql = strSql & " AND idAccion= " & Trim(IDPartido)
                    strSql = strSql & " AND idRevision= " & Trim(TipoNarracion)
                    Depor_Adapter = Nothing
                    RecordsDepor_DataTable = New DataTable
                    Try
                        Depor_Adapter = New Odbc.OdbcDataAdapter(strSql, odbcMysql)
                        Depor_Adapter.Fill(RecordsDepor_DataTable)
                        Depor_Adapter = Nothing
                    Catch ex As Exception
                        bMySqlConnection = False
                        ErrorSalvado = ex.ToString
                        bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_Mysql)
                        intentos = intentos + 1
                        If intentos > 10 Then
                            ExitSalvado = True
                        End If
                        Continue Do
                    End Try
                    If ExitSalvado = False Then

                        ' UPDATE or INSERT is chosen by whether the SELECT returned a row for this
                        ' key.
                        If RecordsDepor_DataTable.Rows.Count > 0 Then
                            strSql = "UPDATE  Noticias SET "
                            strSql = strSql & "FechaCreacion='" & FormatMysqlText(fechahora) & "'"
                            ' usrModif is the machine name and the UTC timestamp joined by "-".
                            strSql = strSql & ",usrModif='" & FormatMysqlText(Maquina & "-" & fechahora) & "'"
                            strSql = strSql & ",Noticia='" & FormatMysqlText(basepartido) & "'"
                            strSql = strSql & " WHERE idSeccion = " & Trim(10000)
                            strSql = strSql & " AND idCompe = " & Trim(CodigoCompeticion)
                            strSql = strSql & " AND idAccion= " & Trim(IDPartido)
                            strSql = strSql & " AND idRevision= " & Trim(TipoNarracion)
                        Else
                            strSql = "INSERT INTO Noticias ("
                            strSql = strSql & "idSeccion"
                            strSql = strSql & ",idAccion"
                            strSql = strSql & ",idCompe"
                            strSql = strSql & ",idDeporte"
                            strSql = strSql & ",usrAlta"
                            strSql = strSql & ",idRevision"
                            strSql = strSql & ",FechaRevision"
                            strSql = strSql & ",Noticia"
                            strSql = strSql & ",FechaCreacion"
                            strSql = strSql & ",usrModif"
                            strSql = strSql & ") VALUES ("
                            strSql = strSql & Trim(10000)
                            strSql = strSql & "," & Trim(IDPartido)
                            strSql = strSql & "," & Trim(CodigoCompeticion)
                            strSql = strSql & "," & Trim(DeporteElegido)
                            strSql = strSql & ",'" & FormatMysqlText(Maquina & "-" & fechahora) & "'"
                            strSql = strSql & "," & Trim(TipoNarracion)
                            ' FechaRevision receives the first 25 characters of NombrePartido, not
                            ' a date.
                            strSql = strSql & ",'" & FormatMysqlText(Mid(NombrePartido, 1, 25)) & "'"
                            strSql = strSql & ",'" & FormatMysqlText(basepartido) & "'"
                            strSql = strSql & ",'" & FormatMysqlText(fechahora) & "'"
                            strSql = strSql & ",'" & FormatMysqlText(Maquina & "-" & fechahora) & "'"
                            strSql = strSql & ")"
                        End If
                        Try
                            MyCommand2 = New Odbc.OdbcCommand(strSql, odbcMysql)
                            Afectados = MyCommand2.ExecuteNonQuery()
                            MyCommand2 = Nothing
                            ' Set before ExitSalvado ends the loop. This is the only place the
                            ' function returns True.
                            SalvaPartidoEnLaBase = True
                        Catch ex As Exception
                            MyCommand2 = Nothing
                            WriteLog("sql = " & Trim(strSql) & ", Err: " & ex.ToString)
                            ' A failed UPDATE or INSERT is logged and shown. It is not retried.
                            MsgBox("Error salvando el partido en la base central. Toda la info. esta se ha guardado en local pero no en la base de datos Central. Error: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
                            Exit Function
                        End Try
                        ExitSalvado = True
                    End If
                Loop
                ' Reached only after 11 failed SELECTs. The function returns False and the local
                ' file is left as it was.
                If intentos > 10 Then
                    MsgBox("Error salvando el partido en la base central. Toda la info. esta se ha guardado en local pero no en la base de datos Central. Soluciona el problema, vuelve a entrar en esta máquina y no se perdera nada . Error: " & ErrorSalvado, MsgBoxStyle.Critical, "Atención")
                    Exit Function
                End If
            Else
                ' The first reconnect attempt failed. No retry is made on this path.
                MsgBox("NO SE PUEDE SALVAR EL PARTIDO EN LA BASE DE DATOS, queda copia en local.", MsgBoxStyle.Critical, "Atención")
            End If
        Catch ex As Exception
            ' Catches file read errors and anything else outside the inner handlers. The result
            ' stays False.
            MsgBox(ex.ToString)
        End Try

    End Function

End Module
