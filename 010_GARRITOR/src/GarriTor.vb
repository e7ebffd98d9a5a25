''' <summary>
''' Runs one standings calculation for a competition and returns 0 or an error code, with message
''' text in sMensaje for most failures. It parses an '&amp;'-separated key=value request into
''' Datos_Param and stores the connection and paths in module-level globals. It then either only
''' refreshes the XML feed or builds standings in the DsClasificacion dataset. The calculation path
''' is: competition data, phase and round lookup, dataset preparation, team load, general
''' calculations, one type-specific ClasificacionTipoN step chosen by strClf.iTipoClf, then a file
''' write, a database update and an optional feed export. All steps share state through
''' Variables_Globales, so their order matters and every instance of the class sees the same values.
''' </summary>
Public Class GARRITOR

    ''' <summary>
    ''' Holds a feed generator only for the span of one Generar_Xml call; each export creates a
    ''' fresh instance and clears the field right after.
    ''' </summary>
    Dim Xml_Generador As OE_DLL_XML_MYSQL.Generar


    ''' <summary>
    ''' bbdd becomes the shared bdMySQL connection, and the drive and directory strings go to
    ''' Datos_DLL and are also passed unchanged to every feed export. An empty sUnidad_Almacen
    ''' disables all exports. Returns 0 on success and -2000 when COM, FAS, JORINI or JORFIN is -1.
    ''' Returns -10000 when folder setup or dataset preparation throws; the exception goes to
    ''' WriteLog and sMensaje is left untouched. Otherwise it returns the nonzero code of the
    ''' failing step.
    ''' </summary>
    Public Function Generar_Clasificacion(bbdd As ADODB.Connection, sUnidad_Servidor As String, sUnidad_Almacen As String, sDirectorio_Almacen As String, sUnidad_OnLine As String, sDirectorio_OnLine As String, sParam As String, ByRef sMensaje As String) As Short
        Dim sParametrosXml As String, sDir As String
        Dim aParametros() As String
        Dim iAux As Short, iTipoSalidaXML As Integer

        ' Starting at 0 makes every branch that finishes without assigning a code report success.
        Generar_Clasificacion = 0

        ' The feed exporter receives bdMySQL rather than bbdd, so this assignment must come before
        ' any export.
        bdMySQL = bbdd
        Datos_DLL.Unidad_Servidor = sUnidad_Servidor
        Datos_DLL.Unidad_Almacen = sUnidad_Almacen
        Datos_DLL.Unidad_OnLine = sUnidad_OnLine
        Datos_DLL.Directorio_Almacen = sDirectorio_Almacen
        Datos_DLL.Directorio_OnLine = sDirectorio_OnLine


        'Parámetros
        Datos_DLL.array_PARAM = Split(sParam, "&")

        'Global
        Fecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_"
        ' Fecha ends up as a zero-padded four-digit year, two-digit month and two-digit day joined
        ' by underscores (month 3 gives "03"). It names the daily log file, so all runs on the
        ' same day share one log name.
        Fecha = Fecha & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_"
        Fecha = Fecha & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        'Inicializar parámetros iniciales.
        Call InicializarParametrosIniciales()

        'Parametros por defecto...
        Datos_Param.iXmlUnico = 0
        ' These three are reset after InicializarParametrosIniciales, so an absent XMLCODUNICO,
        ' CLFFIN or DEBUG key leaves 0. COM, FAS, JORINI, JORFIN and XML are not reset here.
        Datos_Param.iClfFin = 0
        Datos_Param.idDebug = 0

        'Realizamos la carga de la variables generales y la carga de los parámetros, así como de las variables de xml...
        For iAux = 0 To Datos_DLL.array_PARAM.Length - 1
            ' Each '&' token is split on '=': element 0 is the key and element 1 the value. For
            ' example, "COM=12&fas=3&JorIni=1" gives three tokens, and "fas" still matches FAS
            ' because the key is upper-cased. Unrecognised keys are ignored, and a repeated key
            ' keeps its last value.
            aParametros = Split(Datos_DLL.array_PARAM(iAux), "=")

            Select Case UCase(aParametros(0))
                Case "COM"
                    Datos_Param.idCompe = CType(aParametros(1), Integer)
                Case "FAS"
                    Datos_Param.iCodFase = CType(Trim(aParametros(1)), Short)
                Case "JORINI"
                    Datos_Param.iJorIni = CType(Trim(aParametros(1)), Short)
                Case "JORFIN"
                    Datos_Param.iJorFin = CType(Trim(aParametros(1)), Short)
                Case "XML"
                    Datos_Param.iXml = CType(Trim(aParametros(1)), Short)
                Case "XMLCODUNICO"
                    ' A non-numeric value such as "abc" falls back to 0, which later leaves the
                    ' XMLCODUNICO pair out of every feed parameter string.
                    If IsNumeric(aParametros(1)) Then
                        Datos_Param.iXmlUnico = Trim(aParametros(1))
                    Else
                        Datos_Param.iXmlUnico = 0
                    End If
                Case "CLFFIN"
                    Datos_Param.iClfFin = CType(Trim(aParametros(1)), Short)
                Case "DEBUG"
                    Datos_Param.idDebug = CType(Trim(aParametros(1)), Short)
            End Select
        Next iAux

        ' This prefix lets later error texts identify the request. With COM=12, FAS=3, JORINI=1
        ' and JORFIN=5 it ends in ", CodFase: 3, JorIni: 1, JorFin: 5.".
        MsgErrorParte1 = "Comeptición: " & Trim(Datos_Param.idCompe)
        MsgErrorParte1 = MsgErrorParte1 & ", CodFase: " & Trim(Datos_Param.iCodFase)
        MsgErrorParte1 = MsgErrorParte1 & ", JorIni: " & Trim(Datos_Param.iJorIni)
        MsgErrorParte1 = MsgErrorParte1 & ", JorFin: " & Trim(Datos_Param.iJorFin) & "."

        ' A -1 in any of the four values rejects the request before any folder, log or database
        ' work, and sMensaje is not set.
        If (Datos_Param.idCompe = -1) Or (Datos_Param.iCodFase = -1) Or (Datos_Param.iJorIni = -1) Or (Datos_Param.iJorFin = -1) Then
            Generar_Clasificacion = -2000
            Exit Function
        End If

        'Abrir logs...
        Try
            ' The drive is fixed: the log file and the classification base sit under c: whatever
            ' drive arguments were passed.
            DiscoLocal = "c:"
            FicheroLogGeneral = DiscoLocal & "\Drasara\log\Oe_Clasificaciones_" & Fecha & ".log"
            BaseClasificacion = DiscoLocal & DIR_DRASARA_CLF
            ' Receives the folder path before the file name is appended on the next line; from
            ' then on BaseClasificacion names the .mdb file itself.
            Call CrearDirectoriosNecesarios(DiscoLocal, BaseClasificacion)
            BaseClasificacion = BaseClasificacion & BASE_CLF

        Catch ex As Exception
            Generar_Clasificacion = -10000
            WriteLog(ex.ToString)
            Exit Function
        End Try

        'Obtener el idCompeUnico.
        ' A failure returns its code (sMensaje holds its text), so no stale strClf or strCompe
        ' is calculated or exported.
        Generar_Clasificacion = ObtenerDatosGeneralesCompeticion(sMensaje)
        If Generar_Clasificacion <> 0 Then Exit Function

        ' With bCargarElvitra set, no standings are computed; the run only refreshes the feed and
        ' returns 0 when no store drive was given.
        If strClf.bCargarElvitra = True Then
            Generar_Clasificacion = 0

            'Generar Xml.
            If sUnidad_Almacen <> "" Then
                sDir = ""
                ' Feed parameters always ask for phase 0 and round 0 of strCompe.idCompe, not
                ' Datos_Param.idCompe. For example, idCompe 12 with iXmlUnico 7 gives
                ' "COM=12&FAS=0&JOR=0&XMLCODUNICO=7".
                sParametrosXml = "COM=" & Trim(strCompe.idCompe)
                sParametrosXml = sParametrosXml & "&FAS=" & "0"
                sParametrosXml = sParametrosXml & "&JOR=" & "0"

                If Datos_Param.iXmlUnico <> 0 Then
                    sParametrosXml = sParametrosXml & "&XMLCODUNICO=" & Trim(Datos_Param.iXmlUnico)
                End If

                Xml_Generador = New OE_DLL_XML_MYSQL.Generar
                ' "CSF" selects the export kind. sDir is emptied first; when the call returns
                ' nonzero, sDir's text becomes sMensaje and the code becomes the result.
                iTipoSalidaXML = Xml_Generador.Generar_Xml(bdMySQL, "CSF", sUnidad_Servidor, sUnidad_Almacen, sDirectorio_Almacen, sUnidad_OnLine, sDirectorio_OnLine, sParametrosXml, sDir)
                Xml_Generador = Nothing

                If iTipoSalidaXML <> 0 Then
                    sMensaje = sDir
                    Generar_Clasificacion = iTipoSalidaXML
                End If
            End If
        Else
            'Obteneter el Tipo de la Clasificacion: Liga, Eliminatorias, Amistosos...
            iTipoSalidaXML = BuscarFaseJornada()

            ' The same status variable now holds BuscarFaseJornada's result. Values 100 and below
            ' 0 end the run here; any other value continues into the calculation.
            Select Case iTipoSalidaXML
                ' Skips dataset preparation, team loading, the type step, the file write and the
                ' database update; only the feed export below may run.
                Case 100
                    ' 100= no hay que calcular nada. Esto ocurre cuando no hay partidos jugados en las jornadas de la fase

                    If sUnidad_Almacen <> "" Then
                        ' UTILIZADO PARA GENERACION DE FICHEROS XML A PARTIR DE PARTIDO JUGADO SIN REALIZAR CLASIFICACION.
                        sDir = ""
                        sParametrosXml = "COM=" & Trim(strCompe.idCompe)
                        sParametrosXml = sParametrosXml & "&FAS=" & "0"
                        sParametrosXml = sParametrosXml & "&JOR=" & "0"

                        If Datos_Param.iXmlUnico <> 0 Then
                            sParametrosXml = sParametrosXml & "&XMLCODUNICO=" & Trim(Datos_Param.iXmlUnico)
                        End If

                        Xml_Generador = New OE_DLL_XML_MYSQL.Generar
                        iTipoSalidaXML = Xml_Generador.Generar_Xml(bdMySQL, "CSF", sUnidad_Servidor, sUnidad_Almacen, sDirectorio_Almacen, sUnidad_OnLine, sDirectorio_OnLine, sParametrosXml, sDir)
                        Xml_Generador = Nothing

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = sDir
                            Generar_Clasificacion = iTipoSalidaXML
                        End If

                    End If
                    Generar_Clasificacion = 0
                    Exit Function
                ' A negative lookup result is returned unchanged, with sMensaje built on
                ' MsgErrorParte1.
                Case Is < 0
                    sMensaje = MsgErrorParte1 & " Error obteniendo la jornada y fase para las que hay que calcular la clasificaion, BuscarFaseJornada"
                    Generar_Clasificacion = iTipoSalidaXML
                    Exit Function
            End Select

            'Preparar Dataset
            Try
                ' DsClasificacion is shared module state and must be prepared before any of its
                ' tables is filled.
                Call PrepararDatasetClasificacion(DsClasificacion)
            Catch ex As Exception
                Generar_Clasificacion = -10000
                WriteLog(ex.ToString)
                Exit Function
            End Try

            'Obtener equipos de la Competicion/Fase
            iTipoSalidaXML = GetEquiposFromCalendarioDS(DsClasificacion, "ClasificacionTmp")

            ' Every later step works on the "ClasificacionTmp" table of DsClasificacion by name,
            ' so that literal must match across the team load, the general calculations, each type
            ' step and the file write. A nonzero team-load result is returned with a message, and
            ' nothing after it runs.
            If iTipoSalidaXML <> 0 Then
                sMensaje = MsgErrorParte1 & " Error, no se han podido obtener los equipos de la clasificación. " & "Error en GetEquiposFromCalendario"
                Generar_Clasificacion = iTipoSalidaXML
            Else
                'Calculos Generales
                iTipoSalidaXML = Clf_CalculosGeneralesDS(DsClasificacion, "ClasificacionTmp", strClf.iCodFase, strClf.iJorIni, strClf.iJorFin)

                ' The general calculations take the phase and round range from strClf, not from
                ' the parsed Datos_Param values. iTipoClf then picks one step: cases 1 to 4 and 7
                ' to 38 each call the matching ClasificacionTipoN on the same table. A value with
                ' no case goes straight to the file write and the update.
                Select Case strClf.iTipoClf
                    Case 1
                        'LIGA A UNA O DOS VUELTAS.
                        iTipoSalidaXML = ClasificacionTipo1("ClasificacionTmp")

                        ' This pattern repeats in every branch: a nonzero result is returned at
                        ' once, and the shared MensajeError becomes sMensaje.
                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    Case 2
                        'FASE DE ELIMINATORIAS POR ENFRENTAMIENTOS. CHAMPIONS, RECOPA, UEFA, COPA, ...
                        iTipoSalidaXML = ClasificacionTipo2("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    Case 3
                        'FASE DE AMISTOSOS. CALCULO PUNTOS.
                        iTipoSalidaXML = ClasificacionTipo3("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    Case 4
                        'FASE DE LIGA NBA.
                        iTipoSalidaXML = ClasificacionTipo4("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    ' Types 5 and 6 return 0 at once, so for them no file is written, the database
                    ' is not updated and no feed is produced.
                    Case 5
                        'FASE CON FASES CON GANADOR O PERDEDOR.

                        iTipoSalidaXML = 0

                        Generar_Clasificacion = iTipoSalidaXML
                        Exit Function
                    ' Same early return as type 5.
                    Case 6
                        'PLAY OFFS - DRASARA NO TIENE FASE A PLAY OFFS.

                        iTipoSalidaXML = 0

                        Generar_Clasificacion = iTipoSalidaXML
                        Exit Function
                    Case 7
                        'MÚLTIPLES ETAPAS. RALLIES ..
                        iTipoSalidaXML = ClasificacionTipo7("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If
                    Case 8
                        'TENIS. MASTER, CUARTOS, SEMIS, ...
                        iTipoSalidaXML = ClasificacionTipo8("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If
                    Case 9
                        'CALCULO PUNTOS- TENIS. MASTERS (PUNTUALES).
                        iTipoSalidaXML = ClasificacionTipo9("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    Case 10
                        'MUNDIAL UEFA - 16 equipos.
                        iTipoSalidaXML = ClasificacionTipo10("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    Case 11
                        'MUNDIAL 32 EQUIPOS
                        iTipoSalidaXML = ClasificacionTipo11("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    Case 12
                        'ELIMINATORIAS POR PUNTOS Y GOLES DIFERENCIA.
                        iTipoSalidaXML = ClasificacionTipo12("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    Case 13
                        ' LIGA CON DOS GRUPOS. TENIS.
                        iTipoSalidaXML = ClasificacionTipo13("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    Case 14
                        ' MUNDIAL CATAR QATAR.
                        iTipoSalidaXML = ClasificacionTipo14("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    Case 15
                        ' MUCHOS EQUIPOS EN UN GRUPO Y ELIMINATORIAS DESPUES.
                        iTipoSalidaXML = ClasificacionTipo15("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    Case 16
                        ' ELIMINATORIAS POR PUNTOS Y AÑADE O RESTA PUNTOS EN SEGUNDA FASE.
                        iTipoSalidaXML = ClasificacionTipo16("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    Case 17
                        ' ELIMINATORIAS POR PUNTOS Y GOLES DIFERENCIA. CRITERIO MODIFICADO. TENIS.
                        iTipoSalidaXML = ClasificacionTipo17("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If
                    Case 18
                        ' ELIMINATORIAS POR PUNTOS Y GOLES DIFERENCIA. CRITERIO GENERAL.
                        iTipoSalidaXML = ClasificacionTipo18("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If
                    Case 19
                        ' ELIMINATORIAS POR PUNTOS.
                        iTipoSalidaXML = ClasificacionTipo19("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If
                    Case 20
                        ' CICLISMO
                        iTipoSalidaXML = ClasificacionTipo20("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If
                    Case 21
                        ' CICLISMO
                        iTipoSalidaXML = ClasificacionTipo21("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If
                    Case 22
                        ' CICLISMO
                        iTipoSalidaXML = ClasificacionTipo22("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If
                    Case 23
                        ' CICLISMO
                        iTipoSalidaXML = ClasificacionTipo23("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    Case 24
                        ' INDIVIDUALES, RALLYS...
                        iTipoSalidaXML = ClasificacionTipo24("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    Case 25
                        ' COMPETICION INDIVIDUAL CON FASE FINAL.
                        iTipoSalidaXML = ClasificacionTipo25("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    Case 26
                        ' BALONMANO ...
                        iTipoSalidaXML = ClasificacionTipo26("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If
                    Case 27
                        ' VELAPOSTA ... PUNTOS DIRECTA.
                        iTipoSalidaXML = ClasificacionTipo27("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If
                    Case 28
                        ' VELAPOSTA ... PUNTOS DIRECTA.
                        iTipoSalidaXML = ClasificacionTipo28("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If
                    Case 29
                        ' VELAPOSTA ... PUNTOS DIRECTA.
                        iTipoSalidaXML = ClasificacionTipo29("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If
                    Case 30
                        ' VELAPOSTA ... PUNTOS DIRECTA.
                        iTipoSalidaXML = ClasificacionTipo30("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If
                    Case 31
                        ' VELAPOSTA ... PUNTOS DIRECTA.
                        iTipoSalidaXML = ClasificacionTipo31("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If
                    Case 32
                        ' VELAPOSTA ... PUNTOS DIRECTA.
                        iTipoSalidaXML = ClasificacionTipo32("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    Case 33
                        ' VELAPOSTA ... PUNTOS DIRECTA.
                        iTipoSalidaXML = ClasificacionTipo33("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    Case 34
                        ' VELAPOSTA ... PUNTOS DIRECTA.
                        iTipoSalidaXML = ClasificacionTipo34("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If
                    Case 35
                        ' VELAPOSTA ... PUNTOS DIRECTA.
                        iTipoSalidaXML = ClasificacionTipo35("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If
                    Case 36
                        ' VELAPOSTA ... PUNTOS DIRECTA.
                        iTipoSalidaXML = ClasificacionTipo36("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If
                    Case 37
                        ' VELAPOSTA ... PUNTOS DIRECTA.
                        iTipoSalidaXML = ClasificacionTipo37("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                    Case 38
                        ' VELAPOSTA ... PUNTOS DIRECTA.
                        iTipoSalidaXML = ClasificacionTipo38("ClasificacionTmp")

                        If iTipoSalidaXML <> 0 Then
                            sMensaje = MensajeError
                            Generar_Clasificacion = iTipoSalidaXML
                            Exit Function
                        End If

                End Select

                'ACTUALIZAR BBDD Y GRABAR FICHEROS XML.
                Call WriteToFileDataTable("ClasificacionCompleta", DsClasificacion, "ClasificacionTmp")
                ' A failed save returns its code and stops the NBA load and the feed.
                iTipoSalidaXML = ActualizarClasificacionEnBase(sMensaje)    'IMPORTANTE: SOLO AQUI, DESPUES DE GENERAR EL FICHERO XML DE CLASIFICACION.
                ' A failed type step never reaches this point, so the file write and the update
                ' only follow a successful calculation.
                If iTipoSalidaXML <> 0 Then
                    Generar_Clasificacion = iTipoSalidaXML
                    Exit Function
                End If

                ' Only an idCompeUnico of 6202 triggers this extra load, which is called with
                ' fixed sport and league strings and strCompe.idCompe. Its return value is
                ' discarded, so it does not change the result.
                If strCompe.idCompeUnico = 6202 Then
                    Call CargarClasificacionStats_NBA("basketball", "nba", strCompe.idCompe)
                End If

                'Generar Xml.
                If (sUnidad_Almacen <> "") And (Datos_Param.iClfFin = 0) And (Datos_Param.iXml = 1) Then

                    ' Here the feed needs XML=1 and CLFFIN=0 as well as a store drive. The
                    ' Elvitra and no-matches branches only require the drive.
                    sDir = ""
                    ' The parameter string is built exactly as in the other two exports. When
                    ' iClfFin is nonzero or iXml is not 1, the run ends with 0 right after the
                    ' update.
                    sParametrosXml = "COM=" & Trim(strCompe.idCompe)
                    sParametrosXml = sParametrosXml & "&FAS=" & "0"
                    sParametrosXml = sParametrosXml & "&JOR=" & "0"

                    If Datos_Param.iXmlUnico <> 0 Then
                        sParametrosXml = sParametrosXml & "&XMLCODUNICO=" & Trim(Datos_Param.iXmlUnico)
                    End If

                    Xml_Generador = New OE_DLL_XML_MYSQL.Generar
                    iTipoSalidaXML = Xml_Generador.Generar_Xml(bdMySQL, "CSF", sUnidad_Servidor, sUnidad_Almacen, sDirectorio_Almacen, sUnidad_OnLine, sDirectorio_OnLine, sParametrosXml, sDir)
                    Xml_Generador = Nothing

                    ' A feed failure here still returns its code, even though the standings were
                    ' already written and stored.
                    If iTipoSalidaXML <> 0 Then
                        sMensaje = sDir
                        Generar_Clasificacion = iTipoSalidaXML
                    End If
                End If
            End If
        End If

    End Function


    End Class
