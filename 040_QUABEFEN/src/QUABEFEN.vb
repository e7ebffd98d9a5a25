' Runs one standings calculation for a competition and optionally exports the result as XML
' through the OE_DLL_XML_MYSQL_64 generator. The caller's connection, drive and folder settings,
' and an "&"-separated KEY=VALUE parameter string are stored in shared structures declared outside
' this class, which the routines called here work from. Control then passes in a fixed order:
' parameter checks, log folders, competition lookup, phase and round lookup, dataset preparation,
' team loading, general calculations, a type-specific ranking, a file dump, the database save and
' the export. The first failing step ends the call with its code.
Imports OE_DLL_XML_MYSQL_64

Public Class QUABEFEN
    ''' <summary>
    ''' Holds an XML generator only for the length of one Generar_Xml call; it is set back to
    ''' Nothing straight after each export.
    ''' </summary>
    Private xml_Generador As OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64

    ''' <summary>
    ''' Returns 0 on success or after a step that had nothing to do, -2000 when a required parameter
    ''' is -1, -10000 when setup throws, 10000 for an unsupported standings type, and otherwise the
    ''' code of the first failing step. sMensaje carries the text for most failures, but not for
    ''' -2000 or -10000. All of these codes fit the Int16 return type.
    ''' </summary>
    Public Function Generar_Clasificacion(
        ByVal bbdd As Odbc.OdbcConnection,
        ByVal sUnidad_Servidor As String,
        ByVal sUnidad_Almacen As String,
        ByVal sDirectorio_Almacen As String,
        ByVal sUnidad_OnLine As String,
        ByVal sDirectorio_OnLine As String,
        ByVal sParam As String,
        ByRef sMensaje As String) As Int16

        Dim iError As Integer = 0

        ComprobarSiCambioDeLog()


        ' Keeps the caller's connection for later steps and passes it on to the XML generator. The
        ' connection is neither opened nor closed here.
        odbcMySQL = bbdd


        ' Drive and folder values are stored exactly as given. Whether an export happens depends
        ' only on sUnidad_Almacen being non-empty.
        Datos_DLL.Unidad_Servidor = sUnidad_Servidor
        Datos_DLL.Unidad_Almacen = sUnidad_Almacen
        Datos_DLL.Unidad_OnLine = sUnidad_OnLine
        Datos_DLL.Directorio_Almacen = sDirectorio_Almacen
        Datos_DLL.Directorio_OnLine = sDirectorio_OnLine


        ' Turns a string such as "COM=12&FAS=1&JORINI=1&JORFIN=5&XML=1" into pairs. Each pair is
        ' split again on "=" in the loop below.
        Datos_DLL.array_PARAM = Split(sParam, "&")


        ' Builds a yyyy_MM_dd stamp by zero-padding the year to four digits and the month and day
        ' to two. The stamp names today's log file.
        Fecha = Format(My.Computer.Clock.LocalTime.Year, "0000") & "_"
        Fecha = Fecha & Format(My.Computer.Clock.LocalTime.Month, "00") & "_"
        Fecha = Fecha & Format(My.Computer.Clock.LocalTime.Day, "00")

        InicializarParametrosIniciales()


        ' These three fields are reset on every call, so a missing XMLCODUNICO, CLFFIN or DEBUG
        ' key means 0. The other fields are not reset here.
        Datos_Param.iXmlUnico = 0
        Datos_Param.iClfFin = 0
        Datos_Param.idDebug = 0
        For iInd1 As Int16 = 0 To Datos_DLL.array_PARAM.Length - 1
            Dim array_Param() As String = Split(Datos_DLL.array_PARAM(iInd1), "=")
            ' Keys are matched case-insensitively through UCase. Unknown keys are ignored, and a
            ' key that appears twice keeps its last value.
            Select Case UCase(array_Param(0))
                Case Is = "COM"
                    Datos_Param.idCompe = CInt(array_Param(1))
                Case Is = "FAS"
                    Datos_Param.iCodFase = CShort(Trim(array_Param(1)))
                Case Is = "JORINI"
                    Datos_Param.iJorIni = CShort(Trim(array_Param(1)))
                Case Is = "JORFIN"
                    Datos_Param.iJorFin = CShort(Trim(array_Param(1)))
                Case Is = "XML"
                    Datos_Param.iXml = CShort(Trim(array_Param(1)))
                Case Is = "XMLCODUNICO"
                    ' A non-numeric XMLCODUNICO does not fail; it falls back to 0, which leaves
                    ' the unique code out of the export string.
                    If IsNumeric(array_Param(1)) Then
                        Datos_Param.iXmlUnico = CInt(Trim(array_Param(1)))
                    Else
                        Datos_Param.iXmlUnico = 0
                    End If
                Case Is = "CLFFIN"
                    Datos_Param.iClfFin = CShort(Trim(array_Param(1)))
                Case Is = "DEBUG"
                    Datos_Param.idDebug = CShort(Trim(array_Param(1)))
            End Select
        Next

        ' This prefix is built from the parsed values before validation and starts most of the
        ' error messages set below.
        MsgErrorParte1 = "Comeptición: " & Trim(Datos_Param.idCompe)
        MsgErrorParte1 = MsgErrorParte1 & ", CodFase: " & Trim(Datos_Param.iCodFase)
        MsgErrorParte1 = MsgErrorParte1 & ", JorIni: " & Trim(Datos_Param.iJorIni)
        MsgErrorParte1 = MsgErrorParte1 & ", JorFin: " & Trim(Datos_Param.iJorFin) & "."

        ' If any of competition, phase, first round or last round equals -1, the call stops with
        ' -2000 before any folder, log or database work. sMensaje is left untouched.
        If Datos_Param.idCompe = -1 Or Datos_Param.iCodFase = -1 Or Datos_Param.iJorIni = -1 Or Datos_Param.iJorFin = -1 Then
            Return (-2000)
        End If

        Try

            DiscoLocal = "c:"
            ' The log file resolves to c:\Drasara\log\Oe_Clasificaciones_<stamp>.log. Any
            ' exception while the folders are created is logged and returns -10000.
            FicheroLogGeneral = DiscoLocal & "\Drasara\log\" & "Oe_Clasificaciones_" & Fecha & ".log"
            CrearDirectoriosNecesarios(DiscoLocal, "\Drasara\Clf\")
        Catch ex As Exception
            iError = -10000
            WriteLog(ex.ToString)
            Return iError
        End Try

        ' strClf and strCompe are read after this call. A failure returns its code (sMensaje holds
        ' its text), so no stale competition is calculated or exported.
        iError = ObtenerDatosGeneralesCompeticion(sMensaje)
        If iError <> 0 Then Return iError


        ' For competitions flagged this way, no standings are calculated. At most the XML export
        ' runs, and the call returns 0 or the generator's error code.
        If strClf.bCargarElvitra Then
            iError = 0
            ' Three conditions must all hold for the export: a storage drive is given, CLFFIN is
            ' 0, and XML is 1.
            If sUnidad_Almacen <> "" And Datos_Param.iClfFin = 0 And Datos_Param.iXml = 1 Then
                Dim sMensajeXML As String = String.Empty
                ' Phase and round are always sent as 0. For example, idCompe 12 with no unique
                ' code gives "COM=12&FAS=0&JOR=0", and a unique code of 5 appends
                ' "&XMLCODUNICO=5".
                Dim sCodXML As String = "COM=" & Trim(strCompe.idCompe)
                sCodXML = sCodXML & "&FAS=" & 0
                sCodXML = sCodXML & "&JOR=" & 0
                If Datos_Param.iXmlUnico <> 0 Then
                    sCodXML = sCodXML & "&XMLCODUNICO=" & Trim(Datos_Param.iXmlUnico)
                End If
                xml_Generador = New OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64
                ' The generator's message reaches sMensaje only when it returns a non-zero code.
                iError = xml_Generador.Generar_Xml(odbcMySQL, "CSF", sUnidad_Servidor, sUnidad_Almacen, sDirectorio_Almacen, sUnidad_OnLine, sDirectorio_OnLine, sCodXML, sMensajeXML)
                xml_Generador = Nothing
                If iError <> 0 Then
                    sMensaje = sMensajeXML
                    Return (iError)
                End If
            End If

            ' When the export is skipped, iError is still the 0 set above, so the flagged path
            ' reports success.
            Return (iError)
        End If

        ' A result of 100 means there is nothing to calculate and is reported to the caller as
        ' success (0). A negative result is an error. Any other result lets the calculation
        ' continue.
        iError = BuscarFaseJornada()
        If iError = 100 Then
            Return (0)
        ElseIf iError < 0 Then
            sMensaje = MsgErrorParte1 & " Error obteniendo la jornada y fase para las que hay que calcular la clasificaion, BuscarFaseJornada"
            Return iError
        End If

        Try
            ' Any exception here is logged and returns -10000 without setting sMensaje.
            PrepararDatasetClasificacion(DsClasificacion)
        Catch ex As Exception
            iError = -10000
            WriteLog(ex.ToString)
            Return iError
        End Try

        ' Every later step, the file dump included, works on the same table name
        ' "ClasificacionTmp" in DsClasificacion. This call fills it with teams.
        iError = GetEquiposFromCalendarioDS(DsClasificacion, "ClasificacionTmp")
        If iError <> 0 Then
            sMensaje = MsgErrorParte1 & " Error, no se han podido obtener los equipos de la clasificación. Error en GetEquiposFromCalendario"
            Return iError
        End If

        ' The phase and round range come from strClf, as loaded by the competition lookup, not
        ' straight from the parsed parameters.
        iError = Clf_CalculosGeneralesDS(DsClasificacion, "ClasificacionTmp", strClf.iCodFase, strClf.iJorIni, strClf.iJorFin)
        If iError <> 0 Then
            sMensaje = MsgErrorParte1 & " Error, no se han podido hacer los calculos generales de la clasificacion."
            Return iError
        End If

        ' The standings type picks one ranking routine, and each one works on the temporary table.
        ' On failure, sMensaje is copied from MensajeError rather than built from MsgErrorParte1.
        Select Case strClf.iTipoClf
            Case 1
                iError = ClasificacionTipo1("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 2
                iError = ClasificacionTipo2("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 3
                iError = ClasificacionTipo3("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 4
                iError = ClasificacionTipo4("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            ' Types 5 and 6 return 0 at once, so no file dump, database save, NBA load or XML
            ' export happens for them.
            Case 5
                iError = 0
                Return iError
            Case 6
                iError = 0
                Return iError
            Case 7
                iError = ClasificacionTipo7("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 8
                iError = ClasificacionTipo8("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 9
                iError = ClasificacionTipo9("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 10
                iError = ClasificacionTipo10("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 11
                iError = ClasificacionTipo11("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 12
                iError = ClasificacionTipo12("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 13
                iError = ClasificacionTipo13("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 14
                iError = ClasificacionTipo14("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 15
                iError = ClasificacionTipo15("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 16
                iError = ClasificacionTipo16("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 17
                iError = ClasificacionTipo17("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 18
                iError = ClasificacionTipo18("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 19
                iError = ClasificacionTipo19("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 20
                iError = ClasificacionTipo20("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 21
                iError = ClasificacionTipo21("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 22
                iError = ClasificacionTipo22("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If
            Case 23
                iError = ClasificacionTipo23("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 24

                iError = ClasificacionTipo24("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 25

                iError = ClasificacionTipo25("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 26

                iError = ClasificacionTipo26("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 27
                iError = ClasificacionTipo27("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 28
                iError = ClasificacionTipo28("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 29
                iError = ClasificacionTipo29("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 30
                iError = ClasificacionTipo30("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 31
                iError = ClasificacionTipo31("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 32
                iError = ClasificacionTipo32("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 33
                iError = ClasificacionTipo33("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 34
                iError = ClasificacionTipo34("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 35
                iError = ClasificacionTipo35("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 36
                iError = ClasificacionTipo36("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 37
                iError = ClasificacionTipo37("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 38
                iError = ClasificacionTipo38("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 39
                iError = ClasificacionTipo39("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 40
                iError = ClasificacionTipo40("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 41
                iError = ClasificacionTipo41("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 42
                iError = ClasificacionTipo42("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 43
                iError = ClasificacionTipo43("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 44
                iError = ClasificacionTipo44("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 45
                iError = ClasificacionTipo45("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 46
                iError = ClasificacionTipo46("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            Case 47

                iError = ClasificacionTipo47("ClasificacionTmp")
                If iError <> 0 Then
                    sMensaje = MensajeError
                    Return iError
                End If

            ' An unknown type returns the positive code 10000 with a fixed message. Nothing has
            ' been saved at this point.
            Case Else
                iError = 10000
                sMensaje = "No esta implementado el tipo elegido"
                Return iError
        End Select

        ' The table is written out under the name "ClasificacionCompleta". The return value is not
        ' checked, so the database save runs whatever happens here.
        WriteToFileDataTable("ClasificacionCompleta", DsClasificacion, "ClasificacionTmp")


        ' A failed save returns its code (sMensaje holds its text); the NBA load and the export
        ' then do not run.
        iError = ActualizarClasificacionEnBase(sMensaje)
        If iError <> 0 Then Return iError

        ' Only the competition whose idCompeUnico equals 6202 gets this extra load, with fixed
        ' "basketball" and "nba" arguments. Its result is not checked.
        If strCompe.idCompeUnico = 6202 Then
            CargarClasificacionStats_NBA("basketball", "nba", strCompe.idCompe)
        End If

        ' This export uses the same conditions and code string as the flagged path above, but runs
        ' only after the standings have been saved.
        If sUnidad_Almacen <> "" And Datos_Param.iClfFin = 0 And Datos_Param.iXml = 1 Then
            Dim sMensajeXML As String = String.Empty
            Dim sCodXML As String = "COM=" & Trim(strCompe.idCompe)
            sCodXML = sCodXML & "&FAS=" & 0
            sCodXML = sCodXML & "&JOR=" & 0
            If Datos_Param.iXmlUnico <> 0 Then
                sCodXML = sCodXML & "&XMLCODUNICO=" & Trim(Datos_Param.iXmlUnico)
            End If
            xml_Generador = New OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64
            iError = xml_Generador.Generar_Xml(odbcMySQL, "CSF", sUnidad_Servidor, sUnidad_Almacen, sDirectorio_Almacen, sUnidad_OnLine, sDirectorio_OnLine, sCodXML, sMensajeXML)
            xml_Generador = Nothing
            If iError <> 0 Then
                sMensaje = sMensajeXML
                Return (iError)
            End If
        End If

        ' Success here means the calculation and the save completed, and the export too when its
        ' conditions held.
        Return (0)
    End Function


End Class
