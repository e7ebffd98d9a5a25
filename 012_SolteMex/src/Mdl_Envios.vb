' Moves match and send files between local disk and a MySQL database through ADO recordsets, with
' a connection flag that is cleared on errors so the next call tries to open the connection again.
' SalvarFicheroAEnviar reads a generated file and stores it in Envios_Ficheros under a key built
' from the local time and machine id. It also adds a row to Envios_Resultados whose Servicio text
' comes from the shared strDatosEnvio, so callers must fill that structure first and may clear it
' with ResetStrArchivoEnviar. GetArchivoFromBase and SalvaPartidoEnLaBase read and write the match
' file in the Noticias table under section 10000, using fixed-width UTC timestamp strings to
' decide whether the disk copy or the database copy wins.
Imports System.IO
Imports System.Text
Imports ADODB

Module Mdl_Envios
    '-------------------------
    'modulo para operaciones comunes a los varios tipos de envios
    '-------------------------

    'para tener una ruta comun y valores por defecto
    Dim stream As System.IO.Stream
    Dim streamWriter As StreamWriter

    'para poder tener datos del servicio a enviar en modulo comun para todos los formularios de envios
    Structure STR_DATOS_ENVIO
        Dim Archivo As String      'donde guardamos la ruta/URL de los ficheros de las EDA-ficheros
        Dim ArchivoCopia As String      'donde guardamos la ruta/URL de los ficheros de las EDA-ficheros
        ''' <summary>
        ''' SalvarFicheroAEnviar splits this value: the first 20 characters go to Horainicio and
        ''' anything after them goes to HoraUltimoMal.
        ''' </summary>
        Dim nbServicio As String
        Dim SiglasServicio As String
        ''' <summary>
        ''' Written as the "SSH" pair of the Servicio string. Unlike SiglasServicio it is not
        ''' trimmed there, and neither is SS.
        ''' </summary>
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
    ''' Shared by every send form: the caller sets these fields before SalvarFicheroAEnviar, which
    ''' copies them into the Servicio column of Envios_Resultados.
    ''' </summary>
    Public strDatosEnvio As STR_DATOS_ENVIO

    'Para evitar definir los ids de cliente en muchos lugares, los definimos aqui.
    Public ID_CLIENTE_TRANSMISOR As Integer = 1000

    ''' <summary>
    ''' Returns 0 on success and -5300 when any step throws, with the error text put in sMensaje. If
    ''' the connection still cannot be opened, it only shows a message box and returns 0 with
    ''' sMensaje left as it came in.
    ''' </summary>
    Public Function SalvarFicheroAEnviar(idMaquina As String, szFile As String, ByRef sMensaje As String) As Integer

        Dim Resultado As Integer


        Dim rCp As Recordset

        If bConexionMySql = False Then
            AbrirBaseMySql()

        End If

        If bConexionMySql Then

            Resultado = 0


            Try
                'ponemos todo vacio para si no hubiera error en proceso poner error.

                sMensaje = ""

                ' The whole file is decoded with the system default code page, and that text is
                ' stored in the FicheroEnviado column.
                Dim szNoticia As String = GetFileInString2(szFile)

                Dim querySql As String = ""

                Dim sfechaenvio As String
                Dim sHoraenvio As String

                Dim sClaveArchivoEnviado As String

                'voy añadiendo nuevo fichero


                Dim dtAhora As DateTime = My.Computer.Clock.LocalTime
                ' The key is 8 date digits, then 9 time digits including milliseconds, then the
                ' machine id padded to 3 digits. That makes 20 characters, and machine "7" gives a
                ' key ending in "007". An id above 999 makes the key longer.
                sfechaenvio = String.Format("{0:0000}", dtAhora.Year)
                sfechaenvio = sfechaenvio & String.Format("{0:00}", dtAhora.Month)
                sfechaenvio = sfechaenvio & String.Format("{0:00}", dtAhora.Day)

                sHoraenvio = String.Format("{0:00}", dtAhora.Hour)
                sHoraenvio = sHoraenvio & String.Format("{0:00}", dtAhora.Minute)
                sHoraenvio = sHoraenvio & String.Format("{0:00}", dtAhora.Second)
                sHoraenvio = sHoraenvio & String.Format("{0:000}", dtAhora.Millisecond)

                ' A non-numeric id is replaced by 0 so the CInt call below cannot throw, and the
                ' key then ends in "000".
                If Not IsNumeric(idMaquina) Then
                    idMaquina = 0
                End If

                sClaveArchivoEnviado = sfechaenvio & sHoraenvio & String.Format("{0:000}", CInt(idMaquina))


                '------------------------------------------------------------------
                'TIMSTAMP PARA SERVICIO HTTP
                '------------------------------------------------------------------

                sfechaenvio = String.Format("{0:0000}", dtAhora.Year)
                ' The same variable is reused for a local-time stamp shaped like
                ' yyyy-MM-ddTHH:mm:ss, without milliseconds, which goes into FechaEnvio.
                sfechaenvio = sfechaenvio & "-" & String.Format("{0:00}", dtAhora.Month)
                sfechaenvio = sfechaenvio & "-" & String.Format("{0:00}", dtAhora.Day)
                sfechaenvio = sfechaenvio & "T" & String.Format("{0:00}", dtAhora.Hour)
                sfechaenvio = sfechaenvio & ":" & String.Format("{0:00}", dtAhora.Minute)
                sfechaenvio = sfechaenvio & ":" & String.Format("{0:00}", dtAhora.Second)

                'metemos en tabla de  hist de envios
                rCp = New Recordset
                ' A row is added only when the key is not already present. Two calls from the same
                ' machine in the same millisecond keep the first file's content.
                querySql = "SELECT *  FROM Envios_Ficheros WHERE idFicheroEnviado = '" & Trim(sClaveArchivoEnviado) & "'"
                rCp.Open(querySql, bdMySql, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                If rCp.EOF Then
                    rCp.AddNew()
                    rCp.Fields("idFicheroEnviado").Value = sClaveArchivoEnviado
                    rCp.Fields("FicheroEnviado").Value = szNoticia
                    rCp.Update()
                End If
                rCp.Close()
                rCp = Nothing

                'metemos registro en tabla de envios para imagen
                Dim sSerivicoEnVision As String
                ' Each pair is written as "name"="value" and the pairs are joined with ###. For
                ' example, SiglasServicio "ABC" and idCompe 5 start the text as
                ' "SS"="ABC"###"SSH"=""###"idC"="5".
                sSerivicoEnVision = "" & Chr(34) & "SS" & Chr(34) & "=" & Chr(34) & strDatosEnvio.SiglasServicio & Chr(34)
                sSerivicoEnVision = sSerivicoEnVision & "###" & Chr(34) & "SSH" & Chr(34) & "=" & Chr(34) & strDatosEnvio.SiglasServicioEnHeader & Chr(34)
                sSerivicoEnVision = sSerivicoEnVision & "###" & Chr(34) & "idC" & Chr(34) & "=" & Chr(34) & Trim(CStr(strDatosEnvio.idCompe)) & Chr(34)
                sSerivicoEnVision = sSerivicoEnVision & "###" & Chr(34) & "idU" & Chr(34) & "=" & Chr(34) & Trim(CStr(strDatosEnvio.idCompeUnico)) & Chr(34)
                sSerivicoEnVision = sSerivicoEnVision & "###" & Chr(34) & "idS" & Chr(34) & "=" & Chr(34) & Trim(CStr(strDatosEnvio.idTemp)) & Chr(34)
                sSerivicoEnVision = sSerivicoEnVision & "###" & Chr(34) & "idD" & Chr(34) & "=" & Chr(34) & Trim(CStr(strDatosEnvio.idDep)) & Chr(34)
                sSerivicoEnVision = sSerivicoEnVision & "###" & Chr(34) & "idL" & Chr(34) & "=" & Chr(34) & Trim(CStr(strDatosEnvio.idLoc)) & Chr(34)
                sSerivicoEnVision = sSerivicoEnVision & "###" & Chr(34) & "idV" & Chr(34) & "=" & Chr(34) & Trim(CStr(strDatosEnvio.idVis)) & Chr(34)
                sSerivicoEnVision = sSerivicoEnVision & "###" & Chr(34) & "idT" & Chr(34) & "=" & Chr(34) & Trim(CStr(strDatosEnvio.idTabla)) & Chr(34)
                sSerivicoEnVision = sSerivicoEnVision & "###" & Chr(34) & "FG" & Chr(34) & "=" & Chr(34) & Trim(strDatosEnvio.FG) & Chr(34)
                sSerivicoEnVision = sSerivicoEnVision & "###" & Chr(34) & "FN" & Chr(34) & "=" & Chr(34) & Trim(strDatosEnvio.FN) & Chr(34)
                sSerivicoEnVision = sSerivicoEnVision & "###" & Chr(34) & "VG" & Chr(34) & "=" & Chr(34) & Trim(strDatosEnvio.ValdeGameId) & Chr(34)
                sSerivicoEnVision = sSerivicoEnVision & "###" & Chr(34) & "VD" & Chr(34) & "=" & Chr(34) & Trim(strDatosEnvio.ValdeMatchDay) & Chr(34)

                'MetioendoRegistro  Envios
                rCp = New Recordset

                ' TipoEnvio holds the same key as idFicheroEnviado, which links this row to the
                ' stored file. The lookup is limited to the transmitter client id.
                querySql = "SELECT *  FROM Envios_Resultados WHERE idCliente = " & Trim(CStr(ID_CLIENTE_TRANSMISOR))
                querySql = querySql & " AND TipoEnvio ='" & Trim(sClaveArchivoEnviado) & "'"

                rCp.Open(querySql, bdMySql, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rCp.EOF Then

                    rCp.AddNew()
                    rCp.Fields("idCliente").Value = ID_CLIENTE_TRANSMISOR
                    rCp.Fields("FechaEnvio").Value = sfechaenvio
                    rCp.Fields("idServicio").Value = 0
                    rCp.Fields("Servicio").Value = sSerivicoEnVision
                    rCp.Fields("TipoEnvio").Value = sClaveArchivoEnviado

                    ' A 25-character name puts 20 characters in Horainicio and the last 5 in
                    ' HoraUltimoMal. A name of 20 characters or fewer goes entirely into
                    ' Horainicio, and HoraUltimoMal is set to empty.
                    If Len(strDatosEnvio.nbServicio) > 20 Then
                        rCp.Fields("Horainicio").Value = Mid(strDatosEnvio.nbServicio, 1, 20)
                        rCp.Fields("HoraUltimoMal").Value = Mid(strDatosEnvio.nbServicio, 21)
                    Else
                        rCp.Fields("Horainicio").Value = strDatosEnvio.nbServicio
                        rCp.Fields("HoraUltimoMal").Value = ""
                    End If

                    ' Each lookup is wrapped separately, so if Maquina or the product name cannot
                    ' be read, an empty string is stored and the insert still goes ahead.
                    Try
                        rCp.Fields("Maquina").Value = Maquina
                    Catch ex As Exception
                        rCp.Fields("Maquina").Value = ""
                    End Try
                    Try
                        rCp.Fields("Programa").Value = My.Application.Info.ProductName
                    Catch ex As Exception
                        rCp.Fields("Programa").Value = ""
                    End Try

                    rCp.Update()
                End If
                rCp.Close()
                rCp = Nothing


                sMensaje = "FICHEROS GENERADOS Y GUARDADOS EN LA BASE DE DATOS PARA SU ENVIO"


            Catch ex As Exception
                ' Clearing the flag makes the next call run AbrirBaseMySql again. The recordset is
                ' closed only if it exists and is still open.
                bConexionMySql = False
                sMensaje = ex.ToString
                MsgBox(ex.ToString)
                Resultado = -5300
                If rCp IsNot Nothing AndAlso rCp.State <> ObjectStateEnum.adStateClosed Then rCp.Close()

            End Try
        Else
            MsgBox("NO SE HA PODIDIO SALVAR EL FICHERO POB DE PARTIDO EN LA BASE PARA SER TRANSMITIDO, Si el error contunua, el directo no se esta enviado a los clientes", MsgBoxStyle.Critical, "Atención")
        End If
        Return Resultado

    End Function


    ''' <summary>
    ''' Reads every byte of the file and decodes it with the default code page. Read errors are not
    ''' caught here and reach the caller.
    ''' </summary>
    Private Function GetFileInString2(ByVal szfile As String) As String
        Dim iso As Encoding = Encoding.Default

        Dim bytesFile() As Byte
        bytesFile = My.Computer.FileSystem.ReadAllBytes(szfile)

        'paso a string
        Return iso.GetString(bytesFile)


    End Function


    ''' <summary>
    ''' Sets all 17 fields of strDatosEnvio to an empty string or zero, so values from an earlier
    ''' send do not end up in the next Servicio string.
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
    ''' Returns 1 when a usable match file is left at nbBasepartido, whether that is the kept local
    ''' copy or one copied from the database, and 0 when there is none. A failed copy still returns
    ''' 1 whenever a local copy was kept. iTipoArchivo is matched against idRevision.
    ''' </summary>
    Public Function GetArchivoFromBase(nbBasepartido As String, idCompe As Integer, idCalendario As Integer, iTipoArchivo As Integer, bPreguntas As Boolean) As Integer

        'idTipoarchivo = - 1 para el pob de partido
        'tratar preguntas si se pueden ocultar x defecto


        Dim Resultado As Integer
        Dim negocio_local As String

        Resultado = 0
        ' "partido.Xml" becomes "partidotemp.Xml". The replacement only matches ".Xml" written
        ' with exactly that casing.
        negocio_local = Replace(nbBasepartido, ".Xml", "temp.Xml", 1, -1)

        ' Any old temp file is removed first so that an earlier download cannot be taken for this
        ' one. The error raised when the file is missing is ignored.
        Try
            My.Computer.FileSystem.DeleteFile(negocio_local)
        Catch ex As Exception
            'nada, ya no habia temporal.
        End Try

        'traemos el partido creado o modificado

        'Adaptación par abase de pruebas y producción. Sobreescribimos si la base de datos es la más moderna
        Dim Mas_reciente As Boolean
        Dim fechaEnBase As String = ""
        Dim fechaEnDisco As String = ""

        If FileIO.FileSystem.FileExists(nbBasepartido) = True Then
            ' A positive result means a test version is on disk. With prompts, Yes deletes it and
            ' No ends the program through End. Without prompts it is deleted silently. In both
            ' cases Mas_reciente is False, so a database copy will overwrite without any date
            ' comparison.
            Dim existeComoPrueba As Short = ComprobarSiEsDePruebas()
            If existeComoPrueba > 0 Then
                If bPreguntas Then

                    Dim retval As MsgBoxResult
                    retval = MsgBox("EXISTE UN VERSION DE PRUEBAS DE ESTE PARTIDO EN ESTE ORDENADOR, SI CONTINUAS SE BORRARA. ¿QUIERES CONTINUAR?", MsgBoxStyle.YesNo, "ATENCION")

                    If (retval = MsgBoxResult.Yes) Then
                        Try
                            My.Computer.FileSystem.DeleteFile(nbBasepartido)
                            Mas_reciente = False
                        Catch ex As Exception

                        End Try
                    Else
                        End 'terminamos el programa
                    End If
                Else
                    My.Computer.FileSystem.DeleteFile(nbBasepartido)
                    Mas_reciente = False
                End If
            Else
                'Miramos si el que tenemos en disco es mas reciente o no
                Dim dFechaBD As Date
                ' The last write time is formatted in UTC as yyyy-MM-ddTHH:mm:ss, the same shape
                ' SalvaPartidoEnLaBase stores in FechaCreacion. Because every part is zero-padded,
                ' comparing the strings orders them the same way as comparing the times.
                dFechaBD = My.Computer.FileSystem.GetFileInfo(nbBasepartido).LastWriteTimeUtc
                fechaEnDisco = String.Format("{0:0000}", dFechaBD.Year)
                fechaEnDisco = fechaEnDisco & "-" & String.Format("{0:00}", dFechaBD.Month)
                fechaEnDisco = fechaEnDisco & "-" & String.Format("{0:00}", dFechaBD.Day)
                fechaEnDisco = fechaEnDisco & "T" & String.Format("{0:00}", dFechaBD.Hour)
                fechaEnDisco = fechaEnDisco & ":" & String.Format("{0:00}", dFechaBD.Minute)
                fechaEnDisco = fechaEnDisco & ":" & String.Format("{0:00}", dFechaBD.Second)
                Mas_reciente = True
            End If
        Else
            Mas_reciente = False

        End If


        'miro si en la base hay uno mas reciente
        Dim szQuery As String
        ' Section 10000 of Noticias holds match files. idAccion is matched against the calendar
        ' id, and idRevision against the file type, which is -1 for the match file according to
        ' the original comment.
        szQuery = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(CStr(10000))
        szQuery = szQuery & " AND idCompe = " & Trim(CStr(idCompe))
        szQuery = szQuery & " AND idAccion = " & Trim(CStr(idCalendario))
        szQuery = szQuery & " AND idRevision = " & Trim(CStr(iTipoArchivo))

        Dim rCp As Recordset = New Recordset

        Dim fichTrans As Boolean
        Dim csInfo As String

        Try
            rCp.Open(szQuery, bdMySql, CursorTypeEnum.adOpenUnspecified, LockTypeEnum.adLockUnspecified)


            ' The Noticia text of the first matching row is written to the temp file with the
            ' default encoding, and its FechaCreacion is kept for the date comparison.
            If Not rCp.EOF Then
                fechaEnBase = Trim(rCp.Fields("FechaCreacion").Value)

                stream = File.OpenWrite(negocio_local)
                streamWriter = New StreamWriter(stream, Encoding.Default)
                csInfo = rCp.Fields("Noticia").Value
                streamWriter.Write(csInfo)
                streamWriter.Close()
                streamWriter = Nothing
                stream.Close()
                fichTrans = True
            Else
                fichTrans = False

            End If
            rCp.Close()
            rCp = Nothing

        Catch ex As Exception
            ' Without a download, the result depends only on whether a local copy was kept. The
            ' connection flag is cleared so the next access opens the connection again.
            fichTrans = False
            If stream IsNot Nothing Then stream.Close()
            MsgBox("ERROR ACCEDIENDO A LA BASE DE DATOS. NO SE PUEDE RECUPERAR BASE DEL PARTIDO SI EXISTIERA. ERROR: " & ex.ToString, MsgBoxStyle.Critical, "ATENCION")
            bConexionMySql = False
        End Try

        If fichTrans Then
            'si hay que traer uno más reciente de la base
            If Mas_reciente Then

                ' Equal stamps favour the database. For example, a database time of "T10:00:05"
                ' against a disk time of "T10:00:04" compares greater, so the database copy is
                ' copied over the disk file.
                If fechaEnBase >= fechaEnDisco Then
                    Try
                        My.Computer.FileSystem.CopyFile(negocio_local, nbBasepartido, True)
                        Resultado = 1
                    Catch ex As Exception
                        MsgBox("NO SE PUEDE COPIAR LA BASE, SI NO QUIERES CONTINUAR CON LA COPIA ANTIGUA SAL DEL PROGRAMA: ERROR " + ex.ToString, MsgBoxStyle.Critical, "ATENCION")
                        Resultado = 1
                    End Try
                Else
                    ' The disk copy is newer here. With prompts, answering No replaces it with the
                    ' database copy and Yes keeps it. Without prompts the database copy always
                    ' overwrites it.
                    If bPreguntas Then
                        Dim retval As MsgBoxResult
                        retval = MsgBox("EN TU ORDENADOR TIENES UNA COPIA MAS RECIENTE DEL PARTIDO QUE LA SALVADA EN LA BASE DE DATOS. En tu ordenador fecha UTC de salvado: " & fechaEnDisco & ", en la base fecha UTC de salvado " & fechaEnBase & ". ¿QUIERES CONSERVAR LA COPIA MAS RECIENTE (ESTA EN TU ORDENADOR)?", MsgBoxStyle.YesNo, "ATENCION")

                        If (retval = MsgBoxResult.No) Then
                            Try
                                My.Computer.FileSystem.CopyFile(negocio_local, nbBasepartido, True)
                                Resultado = 1
                            Catch ex As Exception
                                MsgBox("NO SE PUEDE COPIAR LA BASE, SI NO QUIERES CONTINUAR CON LA COPIA ANTIGUA SAL DEL PROGRAMA: ERROR " + ex.ToString, MsgBoxStyle.Critical, "ATENCION")
                                Resultado = 1
                            End Try

                        Else
                            Resultado = 1
                        End If
                    Else
                        Try
                            My.Computer.FileSystem.CopyFile(negocio_local, nbBasepartido, True)
                            Resultado = 1
                        Catch ex As Exception
                            MsgBox("NO SE PUEDE COPIAR LA BASE, SI NO QUIERES CONTINUAR CON LA COPIA ANTIGUA SAL DEL PROGRAMA: ERROR " + ex.ToString, MsgBoxStyle.Critical, "ATENCION")
                            Resultado = 1
                        End Try
                    End If
                End If
            Else
                'comtemplamos el caso en el que no exista el fichero en local
                Try
                    ' Covers both a missing local file and a test version that was just deleted.
                    ' If this copy fails, no file is left, so the result is 0.
                    My.Computer.FileSystem.CopyFile(negocio_local, nbBasepartido, True)
                    Resultado = 1
                Catch ex As Exception
                    MsgBox("NO SE PUEDE COPIAR LA BASE, SI NO QUIERES CREAR UNA NUEVA SAL DEL PROGRAMA: ERROR " + ex.ToString, MsgBoxStyle.Critical, "ATENCION")
                    Resultado = 0
                End Try

            End If
        Else
            ' No database row was found, or the read failed, so success depends only on whether a
            ' local file was kept.
            If Mas_reciente Then
                'tenemos una version en local buena, así que todo sigue normal.
                Resultado = 1
            Else
                Resultado = 0
            End If
        End If

        Return Resultado
    End Function


    ''' <summary>
    ''' Writes the match to XML, reads the file back, and inserts or updates its Noticias row, keyed
    ''' by section 10000, competition and match id. It returns True only after Update succeeds. The
    ''' lookup does not filter on idRevision, while new rows get revision 0.
    ''' </summary>
    Function SalvaPartidoEnLaBase() As Boolean

        Dim rsBusqueda As Recordset
        Dim szContenidobase As String

        Dim Resultado As Boolean
        Dim szFechaGmt As String

        ' The GMT stamp uses the same fixed-width format that GetArchivoFromBase compares against
        ' the disk file's UTC write time.
        Dim dtAhora As DateTime = My.Computer.Clock.GmtTime
        szFechaGmt = String.Format("{0:0000}", dtAhora.Year)
        szFechaGmt = szFechaGmt & "-" & String.Format("{0:00}", dtAhora.Month)
        szFechaGmt = szFechaGmt & "-" & String.Format("{0:00}", dtAhora.Day)
        szFechaGmt = szFechaGmt & "T" & String.Format("{0:00}", dtAhora.Hour)
        szFechaGmt = szFechaGmt & ":" & String.Format("{0:00}", dtAhora.Minute)
        szFechaGmt = szFechaGmt & ":" & String.Format("{0:00}", dtAhora.Second)

        ''Salvamos el partido
        writeBaseToXml()

        ' The file is read before the connection is checked and outside any Try, so a read error
        ' reaches the caller.
        szContenidobase = GetFileInString2(NombreBasePartido)


        If bConexionMySql = False Then
            AbrirBaseMySql()
        End If

        Dim strInsert As String

        If bConexionMySql Then

            strInsert = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(CStr(10000))
            strInsert = strInsert & " AND idCompe = " & Trim(CStr(CodigoCompeticion))
            strInsert = strInsert & " AND idAccion= " & Trim(CStr(IDPartido))


            rsBusqueda = New Recordset
            Try
                ' SI EXISTE EL PARTIDO, si se ha hecho backup manual

                rsBusqueda.Open(strInsert, bdMySql, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                ' Fields that identify the row are set only when it is created. FechaRevision
                ' receives the first 25 characters of NombrePartido.
                If rsBusqueda.EOF Then

                    'NO EXISTE PARTIDO, raro en principio pero posible
                    rsBusqueda.AddNew()

                    rsBusqueda.Fields("idSeccion").Value = 10000
                    rsBusqueda.Fields("idAccion").Value = IDPartido
                    rsBusqueda.Fields("idCompe").Value = CodigoCompeticion
                    rsBusqueda.Fields("idDeporte").Value = DeporteElegido
                    rsBusqueda.Fields("usrAlta").Value = Maquina & "-" & szFechaGmt
                    rsBusqueda.Fields("idRevision").Value = 0
                    rsBusqueda.Fields("FechaRevision").Value = Mid(NombrePartido, 1, 25)

                End If
                'comunes
                rsBusqueda.Fields("Noticia").Value = szContenidobase
                ' These fields are set on both insert and update, so FechaCreacion always holds
                ' the time of the most recent save, and that time is what GetArchivoFromBase
                ' compares.
                rsBusqueda.Fields("FechaCreacion").Value = szFechaGmt
                rsBusqueda.Fields("usrModif").Value = Maquina & "-" & szFechaGmt

                rsBusqueda.Update()
                Resultado = True
                rsBusqueda.Close()


            Catch ex As Exception
                ' The result stays False and the connection flag is cleared, so the next save
                ' opens the connection again. The XML file written above stays on disk.
                MsgBox("NO SE PUEDE SALVAR EL PARTIDO EN LA BASE DE DATOS, queda copia en local err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
                If rsBusqueda.State <> ObjectStateEnum.adStateClosed Then rsBusqueda.Close()
                bConexionMySql = False
            End Try

        Else
            ' The connection could not be opened, so the result is False and only the local XML
            ' file holds the match.
            MsgBox("NO SE PUEDE SALVAR EL PARTIDO EN LA BASE DE DATOS, queda copia en local.", MsgBoxStyle.Critical, "Atención")

        End If

        Return Resultado

    End Function

End Module
