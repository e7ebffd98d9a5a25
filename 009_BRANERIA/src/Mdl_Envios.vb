''' <summary>
''' Stores a generated file for sending and records the send in a database, using send metadata that
''' callers place in the shared strDatosEnvio structure before calling SalvarFicheroAEnviar.
''' SalvarFicheroAEnviar reads the file as UTF-8 text through GetFileInString3 and builds an
''' identifier from the current time plus the machine number. It then runs two parameterised ODBC
''' inserts in order, first the file contents and then a result row keyed by that identifier.
''' ResetStrArchivoEnviar empties the shared structure between sends.
''' </summary>
Module Mdl_Envios
    ''' <summary>
    ''' Module-level state shared by every caller: SalvarFicheroAEnviar only reads it, so each field
    ''' must be set before the call, and ResetStrArchivoEnviar puts every field back to "" or 0.
    ''' </summary>
    Public strDatosEnvio As STR_DATOS_ENVIO
    Structure STR_DATOS_ENVIO
        Public Archivo As String
        Public ArchivoCopia As String
        Public nbServicio As String
        Public SiglasServicio As String
        Public SiglasServicioEnHeader As String
        Public idCompe As Int32
        Public idLoc As Int32
        Public idVis As Int32
        Public idTabla As Int32
        Public idCompeUnico As Int32
        Public idTemp As Int32
        Public idDep As Int16
        Public FG As String
        Public FN As String
        Public ClaveArchivo As String
        Public ValdeGameId As String
        Public ValdeMatchDay As String
    End Structure

    ''' <summary>
    ''' Written into the SQL text as the idCliente value rather than passed as a parameter; Trim
    ''' turns 1000 into "1000".
    ''' </summary>
    Public ID_CLIENTE_TRANSMISOR As Integer = 1000

    ''' <summary>
    ''' Returns 0 with a success text in sMensaje, or -5300 with the exception text. ODBC binds "?"
    ''' markers by position, so each lstValores entry must be added in the same order as its marker.
    ''' </summary>
    Public Function SalvarFicheroAEnviar(ByVal idMaquina As String, ByVal szFile As String, ByRef sMensaje As String) As Integer
        Dim lError As Integer = 0
        Dim sSql As String
        Try
            sMensaje = ""

            Dim sFechaEnvio As String
            Dim sTimeStamp As String
            ' An empty file makes GetFileInString3 fail on its first-byte check, which ends up as
            ' -5300.
            Dim sFichero As String = GetFileInString3(szFile)
            sSql = ""

            '-- idfichero
            Dim idFichero As String
            ' The clock is read once, so idFichero and FechaEnvio cannot fall on different
            ' seconds.
            Dim dtAhora As DateTime = My.Computer.Clock.LocalTime
            sFechaEnvio = String.Format("{0:0000}", dtAhora.Year)
            sFechaEnvio = sFechaEnvio & String.Format("{0:00}", dtAhora.Month)
            sFechaEnvio = sFechaEnvio & String.Format("{0:00}", dtAhora.Day)
            sTimeStamp = String.Format("{0:00}", dtAhora.Hour)
            sTimeStamp = sTimeStamp & String.Format("{0:00}", dtAhora.Minute)
            sTimeStamp = sTimeStamp & String.Format("{0:00}", dtAhora.Second)
            sTimeStamp = sTimeStamp & String.Format("{0:000}", dtAhora.Millisecond)

            ' A non-numeric machine id becomes 0 and produces the suffix "000".
            If Not IsNumeric(idMaquina) Then
                idMaquina = 0
            End If

            ' Builds 8 date digits, 9 time digits and the machine number padded to 3 digits, so
            ' machine "7" gives a 20-character id ending in "007". A machine number of 1000 or
            ' more makes the id longer.
            idFichero = sFechaEnvio & sTimeStamp & String.Format("{0:000}", CInt(idMaquina))

            ' FechaEnvio is the same instant as idFichero, without milliseconds.
            sFechaEnvio = String.Format("{0:0000}", dtAhora.Year)
            sFechaEnvio = sFechaEnvio & "-" & String.Format("{0:00}", dtAhora.Month)
            sFechaEnvio = sFechaEnvio & "-" & String.Format("{0:00}", dtAhora.Day)

            sFechaEnvio = sFechaEnvio & "T" & String.Format("{0:00}", dtAhora.Hour)
            sFechaEnvio = sFechaEnvio & ":" & String.Format("{0:00}", dtAhora.Minute)
            sFechaEnvio = sFechaEnvio & ":" & String.Format("{0:00}", dtAhora.Second)

            Dim lstValores As New List(Of String)
            sSql = "INSERT INTO Envios_Ficheros ("
            sSql = sSql & "idFicheroEnviado"
            sSql = sSql & ",FicheroEnviado"
            sSql = sSql & ") VALUES ("
            sSql = sSql & "?"
            lstValores.Add(Trim(idFichero))
            sSql = sSql & ",?"
            lstValores.Add(Trim(sFichero))
            sSql = sSql & ")"

            Try

                Dim cmd As New Odbc.OdbcCommand(sSql, odbcMysql)
                For Each sValor As String In lstValores
                    ' Null values are bound as empty strings so that no parameter is sent as null.
                    cmd.Parameters.AddWithValue("?", If(sValor, ""))
                Next
                cmd.ExecuteNonQuery()

            Catch ex As Exception
                WriteLog("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                ' On a SQL failure the error is logged and rethrown, so the function returns -5300
                ' with the error in sMensaje. The second insert is not attempted.
                Throw
            End Try

            ' Builds pairs like "SS"="AB" joined by ###, in a fixed key order. Trim converts each
            ' numeric id to text, so a reset structure yields values of "0".
            Dim KeyField As String
            ' 'Siglas Servicio
            KeyField = """SS""=""" & strDatosEnvio.SiglasServicio & """"

            ' 'Siglas Servicio (Header 3 letras)
            KeyField = KeyField & "###""SSH""=""" & strDatosEnvio.SiglasServicioEnHeader & """"

            ' 'Id de la Competición
            KeyField = KeyField & "###""idC""=""" & Trim(strDatosEnvio.idCompe) & """"

            ''Id Competición Unico
            KeyField = KeyField & "###""idU""=""" & Trim(strDatosEnvio.idCompeUnico) & """"

            ''Id de la temporada
            KeyField = KeyField & "###""idS""=""" & Trim(strDatosEnvio.idTemp) & """"

            ' 'Id de la Deporte
            KeyField = KeyField & "###""idD""=""" & Trim(strDatosEnvio.idDep) & """"

            ' 'Id de la Local
            KeyField = KeyField & "###""idL""=""" & Trim(strDatosEnvio.idLoc) & """"

            ' 'Id de la Visitante
            KeyField = KeyField & "###""idV""=""" & Trim(strDatosEnvio.idVis) & """"

            ' 'Id de la Tabla (1. Tabla de Resultado, 2.Tabla de Clasificacíon y 3.Tabla de Fases)
            KeyField = KeyField & "###""idT""=""" & Trim(strDatosEnvio.idTabla) & """"

            ' 'Identificador de la fase de grupo (niva uno letras)
            KeyField = KeyField & "###""FG""=""" & Trim(strDatosEnvio.FG) & """"

            ' 'Identificador de la fase de nivel (nivel dos letras)
            KeyField = KeyField & "###""FN""=""" & Trim(strDatosEnvio.FN) & """"

            ''Indentificador de la Jornada valdegame
            KeyField = KeyField & "###""VG""=""" & Trim(strDatosEnvio.ValdeGameId) & """"

            ' ''Indentificador de la Jornada valdematchday 
            KeyField = KeyField & "###""VD""=""" & Trim(strDatosEnvio.ValdeMatchDay) & """"

            lstValores = New List(Of String)
            sSql = "INSERT INTO  Envios_Resultados ("
            sSql = sSql & "idCliente"
            sSql = sSql & ",FechaEnvio"
            sSql = sSql & ",idServicio"
            sSql = sSql & ",Servicio"
            sSql = sSql & ",TipoEnvio"
            sSql = sSql & ",Horainicio"
            sSql = sSql & ",HoraUltimoMal"
            sSql = sSql & ",Maquina"
            sSql = sSql & ",Programa"
            sSql = sSql & ") VALUES ("

            ' Columns and values pair up as 1000 to idCliente, FechaEnvio, 0 to idServicio,
            ' KeyField to Servicio and idFichero to TipoEnvio. The service name then goes to
            ' Horainicio and HoraUltimoMal.
            sSql = sSql & Trim(ID_CLIENTE_TRANSMISOR)
            sSql = sSql & ",?"
            lstValores.Add(Trim(sFechaEnvio))
            sSql = sSql & ",0"
            sSql = sSql & ",?"
            lstValores.Add(KeyField)
            sSql = sSql & ",?"
            lstValores.Add(idFichero)

            ' A 25-character name puts characters 1 to 20 in Horainicio and characters 21 to 25 in
            ' HoraUltimoMal. A name of 20 characters or fewer, or Nothing (Len is 0), goes whole
            ' into Horainicio, with a literal '' in HoraUltimoMal.
            If Len(strDatosEnvio.nbServicio) > 20 Then
                sSql = sSql & ",?"
                lstValores.Add(Mid(strDatosEnvio.nbServicio, 1, 20))
                sSql = sSql & ",?"
                lstValores.Add(Mid(strDatosEnvio.nbServicio, 21))
            Else
                sSql = sSql & ",?"
                lstValores.Add(strDatosEnvio.nbServicio)
                sSql = sSql & ",''"
            End If

            Try
                ' The value is added before the marker, so if reading Maquina throws, no parameter
                ' is added and the literal '' keeps the markers and values in step.
                lstValores.Add(Maquina)
                sSql = sSql & ",?"
            Catch ex As Exception
                sSql = sSql & ",''"
            End Try

            Try
                ' Same pattern as for Maquina: if the product name cannot be read, Programa gets a
                ' literal '' and no parameter.
                lstValores.Add(My.Application.Info.ProductName)
                sSql = sSql & ",?"
            Catch ex As Exception
                sSql = sSql & ",''"
            End Try

            sSql = sSql & ")"
            Try

                Dim cmd As New Odbc.OdbcCommand(sSql, odbcMysql)
                For Each sValor As String In lstValores
                    cmd.Parameters.AddWithValue("?", If(sValor, ""))
                Next
                cmd.ExecuteNonQuery()

            Catch ex As Exception
                WriteLog("sql = " & Trim(sSql) & ", Err: " & ex.ToString)
                Throw
            End Try

            sMensaje = "FICHEROS GENERADOS Y GUARDADOS EN LA BASE DE DATOS PARA SU ENVIO"

        Catch ex As Exception
            sMensaje = ex.ToString
            ' This code is returned for any exception, such as a failure reading szFile or a SQL
            ' failure rethrown by the inner blocks.
            lError = -5300
        End Try

        Return lError


    End Function

    ''' <summary>
    ''' Decodes with Encoding.Default and does no BOM handling, unlike GetFileInString3.
    ''' </summary>
    Private Function GetFileInString2(ByVal szfile As String) As String
        Dim szEncoding As System.Text.Encoding = System.Text.Encoding.Default
        Dim myfile() As Byte

        myfile = My.Computer.FileSystem.ReadAllBytes(szfile)
        GetFileInString2 = szEncoding.GetString(myfile)
    End Function

    Public Function GetFileInString3(ByVal szfile As String) As String
        Dim utf8 As System.Text.Encoding = System.Text.Encoding.UTF8
        Dim myfile() As Byte = My.Computer.FileSystem.ReadAllBytes(szfile)
        ' UTF8.GetChars keeps a leading byte order mark as one character rather than dropping it.
        Dim sRes As String = New String(utf8.GetChars(myfile))
        ' When the first byte is 239, exactly one character is cut from the start of the decoded
        ' text. Indexing myfile(0) throws on a zero-length file.
        If (myfile(0) = 239) Then 'SI contiene el BOM lo quitamos.
            sRes = Mid(sRes, 2)
        End If
        GetFileInString3 = sRes
    End Function

    ''' <summary>
    ''' Strings are set to "" rather than Nothing, so a later send writes empty values and zeros
    ''' into KeyField instead of leftovers from the previous send.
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
End Module
