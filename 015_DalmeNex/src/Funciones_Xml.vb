''' <summary>
''' Writes a match report as XML from the tables of the shared dataset DsBaseDatos, then copies the
''' file to a folder or hands it to SalvarFicheroAEnviar for remote sending.
''' ConvertirPartidoBasketXml opens the shared streamWriter and calls the section writers in a fixed
''' order: general data, teams with their players, events, score evolution (or sets), and deleted
''' events. Every Xml_ writer expects that writer to be open already, so none of them can be called
''' on its own. Xml_Datos_Generales stores the match state in EstadoPartido, and Xml_JugadoresPOP
''' later reads it to choose the player order, so the general data must be written first.
''' FormatearCaracteresRaros escapes text values, and the phrase routines load rows into the Frases
''' table and look them up.
''' </summary>
Module Funciones_Xml
    ''' <summary>
    ''' Match-state code from the CodEstadoPartido column. Xml_Datos_Generales sets it, and
    ''' Xml_JugadoresPOP reads it afterwards in the same generation. It keeps its value between
    ''' generations and starts at zero.
    ''' </summary>
    Private EstadoPartido As Short

    ''' <summary>
    ''' Returns False only when the file cannot be opened or when sending or copying fails. An
    ''' exception raised while the sections are being written is not turned into False: the writer
    ''' is closed and the exception propagates to the caller.
    ''' </summary>
    Public Function ConvertirPartidoBasketXml() As Boolean
        Dim iEstadoError As Short
        Dim szDirectorioOnline As String
        Dim strFileOnLine As String
        Dim szMensaje As String
        Dim szArchivoXmlCargado As String
        Dim szNombreArchivoXmlCargado As String
        ' --------------------------------------------------------------------------------------------

        If TipoNarracion = 0 Then
            szArchivoXmlCargado = ArchivoXml
            szNombreArchivoXmlCargado = NombreArchivoXml
        Else
            szArchivoXmlCargado = ArchivoXmlComentarios
            szNombreArchivoXmlCargado = NombreArchivoXmlComentarios
        End If

        ' Starts as success. Only the open failure below and the two sending branches can change
        ' it.
        ConvertirPartidoBasketXml = True

        ' Abrir y bloquear el archivo del partido 
        Try
            ' Passing False as the append flag truncates any existing file. The UTF-8 encoding
            ' matches the declaration written as the first line.
            streamWriter = New System.IO.StreamWriter(szArchivoXmlCargado, False, System.Text.Encoding.UTF8)
        Catch ex As Exception
            ' On an open failure nothing is written and nothing is sent. The error is logged with
            ' level 2 and the function returns False.
            Call Escribir_Log("ERROR abriendo el fichero para generar el archivo XML: " + szArchivoXmlCargado + ", ERROR: " + ex.ToString, 2)

            ' Salir con error 
            ConvertirPartidoBasketXml = False
            Exit Function
        End Try

        ' Generar las líneas en el archivo para el partido

        Try
            ' Sections are written in a fixed order between the root tags. The closing </Partido>
            ' is only reached if no section throws.
            strFileOnLine = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
            streamWriter.WriteLine(strFileOnLine)

            strFileOnLine = "<Partido>"
            streamWriter.WriteLine(strFileOnLine)

            ' Escribir las lineas correspondientes a los datos generales 
            Xml_Datos_Generales()

            ' Team and player blocks are written only in standard narration.
            If TipoNarracion = 0 Then
                ' Escribir las lineas correspondientes a los equipos 
                Xml_EquiposPOP()
            End If

            ' Escribir las lineas correspondientes, escribir cronologico de hechos
            Xml_Pelicula()

            ' Score evolution and deleted events are also limited to standard narration. The
            ' comments file therefore holds only the DG element and the Peliculas list.
            If TipoNarracion = 0 Then
                ' Escribir las lineas correspondientes a la evolucion tambien el agregado en el marcador
                Xml_EvolucionMarcador()

                ' Incluir los hechos borrados en el archivo XML
                Xml_IncluirHechosBorrados()
            End If

            strFileOnLine = "</Partido>"
            streamWriter.WriteLine(strFileOnLine)
        Catch ex As Exception
            ' Closing and clearing the writer before rethrowing releases the partly written file.
            ' The send step below is never reached in that case.
            streamWriter.Close()
            streamWriter = Nothing
            Throw
        End Try

        ' Flushing and closing before the copy or the send ensures the target receives the
        ' complete file rather than a buffered fragment.
        streamWriter.Flush()
        'Cerrar el archivo
        streamWriter.Close()
        streamWriter = Nothing

        ' When TipoEnvio is TIPO_REMOTO, the file is left on disk and neither copied nor sent
        ' here.
        If TipoEnvio = TIPO_REMOTO Then
            'Es un fichero mp4

        Else
            '
            ' Si tiene que transmitir on line
            '
            If bTransmisionOnLine = True Then
                ' The send mode comes from DirectorioOnLine itself. If it contains REMOTO in any
                ' letter case, the file is registered for remote sending. Otherwise the value is
                ' used as a folder path for a plain copy.
                If InStr(UCase(DirectorioOnLine), "REMOTO") > 0 Then
                    szMensaje = ""
                    ' The transmitter id is passed as text. szMensaje is cleared beforehand so
                    ' that it only carries the error text returned by this call.
                    iEstadoError = SalvarFicheroAEnviar(CStr(idTransmisor), szArchivoXmlCargado, szMensaje)

                    ' The Short result is tested for nonzero, so any nonzero status counts as an
                    ' error. Zero counts as success.
                    If iEstadoError Then
                        '
                        ' Error, mostrar mensaje de advertencia
                        '
                        szMensaje = "ERROR al guardar en Envios Remotos el archivo " & ArchivoXml & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & szMensaje
                        ' The message box is modal, so generation waits until the operator
                        ' dismisses it. The failure counter is increased afterwards.
                        MsgBox(szMensaje, vbCritical, "Atencion")
                        sEnvios.NEnviosMal = sEnvios.NEnviosMal + 1
                        ConvertirPartidoBasketXml = False
                    Else
                        sEnvios.NEnviosOK = sEnvios.NEnviosOK + 1
                        ' The time is built from the unpadded hour, minute and second with colons
                        ' between them. For example, 09:05:07 is stored as 9:5:7.
                        sEnvios.HoraUltimo = Trim(My.Computer.Clock.LocalTime.TimeOfDay.Hours) + ":" + Trim(My.Computer.Clock.LocalTime.TimeOfDay.Minutes) + ":" + Trim(Trim(My.Computer.Clock.LocalTime.TimeOfDay.Seconds))
                        ConvertirPartidoBasketXml = True
                    End If

                    'Generar el carrusel
                    Call GenerarCarrusel()
                Else
                    'Envio a disco

                    'enviar el archivo by VB
                    Try
                        ' The destination is DirectorioOnLine, a backslash and the chosen file
                        ' name. For example, the folder D:\Out and the name X.xml give
                        ' D:\Out\X.xml. GenerarCarrusel runs after the copy whether it succeeded
                        ' or not.
                        FileCopy(szArchivoXmlCargado, DirectorioOnLine + "\" + szNombreArchivoXmlCargado)

                        ' The success counter and the last-send time change only when the copy
                        ' completed.
                        sEnvios.NEnviosOK = sEnvios.NEnviosOK + 1
                        sEnvios.HoraUltimo = Trim(My.Computer.Clock.LocalTime.TimeOfDay.Hours) + ":" + Trim(My.Computer.Clock.LocalTime.TimeOfDay.Minutes) + ":" + Trim(Trim(My.Computer.Clock.LocalTime.TimeOfDay.Seconds))
                    Catch ex As Exception
                        ' A copy failure is counted and written to the log but not shown on
                        ' screen, unlike the remote branch which opens a message box.
                        sEnvios.NEnviosMal = sEnvios.NEnviosMal + 1
                        Call WriteLog("ER: " + ex.ToString)
                        ConvertirPartidoBasketXml = False
                    End Try

                    'Generar el carrusel
                    Call GenerarCarrusel()
                End If
            Else
                'Fin de transmision de datos on line
            End If
        End If
    End Function

    ' ----------------------------------------------------------------------------------------------------
    ' Pasar los datos generales de un partido a un archivo
    ' ----------------------------------------------------------------------------------------------------
    Public Sub Xml_Datos_Generales()
        ' Builds one self-closing DG element from the first DatosGenerales row with IDPAR > 0,
        ' appending one attribute at a time, each followed by a space. It then resets
        ' strDatosEnvio and fills it with the naming and identification data for sending. If no
        ' row matches, it writes an empty <DG /> and leaves strDatosEnvio in its reset state.
        Dim I As Short
        Dim strFileOnLine As String
        Dim j As Short
        Dim szTemporada As String
        Dim szFechaSQL As String
        Dim szNombreServicio As String
        Dim szNombreFicheroXml As String
        Dim dtDatosGenerales As DataTable
        Dim drDatosGenerales() As DataRow
        ' ---------------------------------------------------------------------------------------

        szNombreServicio = ""

        'Leer datos generales
        Try
            ' If the table or its IDPAR column is missing, Select throws. The sub then returns
            ' without writing any DG element, and the file continues with the next section.
            dtDatosGenerales = DsBaseDatos.Tables("DatosGenerales")
            szFechaSQL = "IDPAR > 0"
            drDatosGenerales = dtDatosGenerales.Select(szFechaSQL)
        Catch ex As Exception
            Return
        End Try

        strFileOnLine = "<DG "

        ' Only the first row returned by Select is used. Any further rows with IDPAR > 0 are
        ' ignored.
        If drDatosGenerales.Count > 0 Then
            'Descripcion de la Competicion
            strFileOnLine = strFileOnLine + "Desc=""" + FormatearCaracteresRaros(Trim(drDatosGenerales(0).Item("Descripcion"))) + """ "
            ' The {0:00000} format pads numeric codes to five digits, so 42 becomes 00042.
            ' Desc/DES and CC/ID carry the same two values under two different attribute names.
            strFileOnLine = strFileOnLine + "CC=""" + String.Format("{0:00000}", drDatosGenerales(0).Item("CodCompeticion")) + """ "

            strFileOnLine = strFileOnLine + "DES=""" + FormatearCaracteresRaros(Trim(drDatosGenerales(0).Item("Descripcion"))) + """ "
            strFileOnLine = strFileOnLine + "ID=""" + String.Format("{0:00000}", drDatosGenerales(0).Item("CodCompeticion")) + """ "

            Dim Equipo_Local As String
            Dim Equipo_Visitante As String
            Dim Cod_Local As Integer
            Dim Cod_Visitante As Integer
            ' An error anywhere in this block is logged and the sub returns without writing the DG
            ' line. The reset and refill of strDatosEnvio below are also skipped, so it keeps
            ' whatever the previous generation left in it.
            Try
                strFileOnLine = strFileOnLine + "EL=""" + FormatearCaracteresRaros(Trim(drDatosGenerales(0).Item("EquipoLocal"))) + """ "
                strFileOnLine = strFileOnLine + "CL=""" + String.Format("{0:00000}", drDatosGenerales(0).Item("CodLocal")) + """ "
                Equipo_Local = FormatearCaracteresRaros(Trim(drDatosGenerales(0).Item("EquipoLocal")))
                Cod_Local = Trim(drDatosGenerales(0).Item("CodLocal"))

                strFileOnLine = strFileOnLine + "EV=""" + FormatearCaracteresRaros(Trim(drDatosGenerales(0).Item("EquipoVisitante"))) + """ "
                strFileOnLine = strFileOnLine + "CV=""" + String.Format("{0:00000}", drDatosGenerales(0).Item("CodVisitante")) + """ "
                Equipo_Visitante = FormatearCaracteresRaros(Trim(drDatosGenerales(0).Item("EquipoVisitante")))
                Cod_Visitante = Trim(drDatosGenerales(0).Item("CodVisitante"))

                ' A null coach name gives an empty name and code 0. The coach code is only read
                ' when the name is present.
                If Not IsDBNull(drDatosGenerales(0).Item("EntrenadorLocal")) Then
                    strFileOnLine = strFileOnLine + "EnL=""" + FormatearCaracteresRaros(Trim(drDatosGenerales(0).Item("EntrenadorLocal"))) + """ "
                    strFileOnLine = strFileOnLine + "CEnL=""" + Trim(drDatosGenerales(0).Item("CodEntrenadorLocal")) + """ "
                Else
                    strFileOnLine = strFileOnLine + "EnL=""" + """ "
                    strFileOnLine = strFileOnLine + "CEnL=""0"" "
                End If

                If Not IsDBNull(drDatosGenerales(0).Item("EntrenadorVisitante")) Then
                    strFileOnLine = strFileOnLine + "EnV=""" + FormatearCaracteresRaros(Trim(drDatosGenerales(0).Item("EntrenadorVisitante"))) + """ "
                    strFileOnLine = strFileOnLine + "CEnV=""" + Trim(drDatosGenerales(0).Item("CodEntrenadorVisitante")) + """ "
                Else
                    strFileOnLine = strFileOnLine + "EnV=""" + """ "
                    strFileOnLine = strFileOnLine + "CEnV=""0"" "
                End If

                'Datos jornada
                strFileOnLine = strFileOnLine + "Jn=""" + Trim(drDatosGenerales(0).Item("Jornada") + drDatosGenerales(0).Item("JornadaFase")) + """ "
                ' A CodFase of zero gives an empty Fa attribute. Any other value is padded to two
                ' digits, so 3 becomes 03.
                If drDatosGenerales(0).Item("CodFase") <> 0 Then
                    szNombreServicio = String.Format("{0:00}", drDatosGenerales(0).Item("CodFase"))
                Else
                    szNombreServicio = ""
                End If
                strFileOnLine = strFileOnLine + "Fa=""" + szNombreServicio + """ "
                ' A null Grupo gives an empty attribute. Otherwise the text is written without
                ' passing through FormatearCaracteresRaros.
                If Not IsDBNull(drDatosGenerales(0).Item("Grupo")) Then
                    strFileOnLine = strFileOnLine + "Gr=" & """" + drDatosGenerales(0).Item("Grupo") + """" + " "
                Else
                    strFileOnLine = strFileOnLine + "Gr="""" "
                End If
                strFileOnLine = strFileOnLine + "Fch=""" + Trim(drDatosGenerales(0).Item("Fecha")) + """ "

            Catch ex As Exception
                Call WriteLog("XML_Datos_Generales, Error generando Datos generales")
                Return
            End Try

            Try
                ' Hora is read as four characters, hours then minutes, so 2030 becomes 20:30. A
                ' null Hora makes Mid throw, and the fallback writes a single space as the value.
                strFileOnLine = strFileOnLine + "HO=""" + Mid(drDatosGenerales(0).Item("Hora"), 1, 2) + ":" + Mid(drDatosGenerales(0).Item("Hora"), 3, 2) + """ "
            Catch ex As Exception
                strFileOnLine = strFileOnLine + "HO="" "" "
            End Try

            'Datos del estadio
            If Not IsDBNull(drDatosGenerales(0).Item("Estadio")) Then
                strFileOnLine = strFileOnLine + "Est=""" + FormatearCaracteresRaros(Trim(drDatosGenerales(0).Item("Estadio"))) + """ "
            Else
                strFileOnLine = strFileOnLine + "Est=""" + """ "
            End If

            ' Columns read outside a Try, like these two, throw out of the sub when they are null.
            ' The exception then reaches the handler in ConvertirPartidoBasketXml, which closes
            ' the file and rethrows.
            strFileOnLine = strFileOnLine + "NEsp=""" + Trim(drDatosGenerales(0).Item("NumeroEspectadores")) + """ "
            strFileOnLine = strFileOnLine + "POc=""" + Trim(drDatosGenerales(0).Item("PorcentajeOcupacion")) + """ "

            'Datos Arbitros
            For j = 1 To 3
                If Not IsDBNull(drDatosGenerales(0).Item("Arbitro" + Trim(j))) Then
                    If InStr(UCase(Trim(drDatosGenerales(0).Item("Arbitro" + Trim(j)))), "DESCONOCIDO") = 0 Then
                        strFileOnLine = strFileOnLine + "Arb" + Trim(j) + "=""" + FormatearCaracteresRaros(Trim(drDatosGenerales(0).Item("Arbitro" + Trim(j)))) + """ "
                        strFileOnLine = strFileOnLine + "CArb" + Trim(j) + "=""" + Trim(drDatosGenerales(0).Item("IDArbitro" + Trim(j))) + """ "
                    Else
                        strFileOnLine = strFileOnLine + "Arb" + Trim(j) + "="""" "
                        strFileOnLine = strFileOnLine + "CArb" + Trim(j) + "=""0"" "
                    End If
                Else
                    strFileOnLine = strFileOnLine + "Arb" + Trim(j) + "="""" "
                    strFileOnLine = strFileOnLine + "CArb" + Trim(j) + "=""0"" "
                End If
            Next

            'Datos estado
            EstadoPartido = drDatosGenerales(0).Item("CodEstadoPartido")
            ' EP is the state value that was stored just before for Xml_JugadoresPOP.
            strFileOnLine = strFileOnLine + "EP=""" + Trim(EstadoPartido) + """ "

            ' For state codes 6 to 9, the score, part, clock, part scores and penalties come from
            ' the stored row. For any other state they come from the live values sEquipos, Parte
            ' and TParte.
            If drDatosGenerales(0).Item("CodEstadoPartido") > 5 And drDatosGenerales(0).Item("CodEstadoPartido") < 10 Then

                strFileOnLine = strFileOnLine + "PL=""" + Trim(drDatosGenerales(0).Item("PL")) + """ "
                strFileOnLine = strFileOnLine + "PV=""" + Trim(drDatosGenerales(0).Item("PV")) + """ "
                strFileOnLine = strFileOnLine + "Prt=""" + Trim(drDatosGenerales(0).Item("Parte")) + """ "

                ' For sport codes 3 and 103 the stored clock is always written as 00:00. All other
                ' sports format the stored minute and second to two digits.
                Select Case DeporteElegido
                    Case 3, 103
                        strFileOnLine = strFileOnLine + "MP=""00"" "
                        strFileOnLine = strFileOnLine + "SP=""00"" "
                    Case 4, 104
                        strFileOnLine = strFileOnLine + "MP=""" + String.Format("{0:00}", drDatosGenerales(0).Item("MinutoPartido")) + """ "
                        strFileOnLine = strFileOnLine + "SP=""" + String.Format("{0:00}", drDatosGenerales(0).Item("SegundoPartido")) + """ "
                    Case Else
                        strFileOnLine = strFileOnLine + "MP=""" + String.Format("{0:00}", drDatosGenerales(0).Item("MinutoPartido")) + """ "
                        strFileOnLine = strFileOnLine + "SP=""" + String.Format("{0:00}", drDatosGenerales(0).Item("SegundoPartido")) + """ "
                End Select

                strFileOnLine = strFileOnLine + "MLC=""" + Trim(drDatosGenerales(0).Item("PLC")) + """ "
                strFileOnLine = strFileOnLine + "MVC=""" + Trim(drDatosGenerales(0).Item("PVC")) + """ "

                strFileOnLine = strFileOnLine + "RPL=""" + Trim(drDatosGenerales(0).Item("PENL")) + """ "
                strFileOnLine = strFileOnLine + "RPV=""" + Trim(drDatosGenerales(0).Item("PENV")) + """ "
            Else
                ' Index 0 of sEquipos is the home team and index 1 is the visitor, matching PL and
                ' PV.
                strFileOnLine = strFileOnLine + "PL=""" + Trim(sEquipos(0).NPuntos) + """ "
                strFileOnLine = strFileOnLine + "PV=""" + Trim(Trim(sEquipos(1).NPuntos)) + """ "

                strFileOnLine = strFileOnLine + "Prt=""" + Trim(Parte) + """ "

                'MP + SP
                Select Case DeporteElegido
                    Case 3, 103
                        ' For sports 3 and 103 the clock shown is TiempoInicial minus TParte,
                        ' split into minutes and seconds with integer division and Mod. For
                        ' example, 600 and 125 give 475 seconds, written as MP 07 and SP 55.
                        strFileOnLine = strFileOnLine + "MP=""" & String.Format("{0:00}", (TiempoInicial - TParte) \ 60) + """ "
                        strFileOnLine = strFileOnLine + "SP=""" & String.Format("{0:00}", (TiempoInicial - TParte) Mod 60) + """ "
                    Case 4, 104
                        ' Other sports split TParte directly, so 125 seconds becomes MP 02 and SP
                        ' 05.
                        strFileOnLine = strFileOnLine + "MP=""" & String.Format("{0:00}", TParte \ 60) + """ "
                        strFileOnLine = strFileOnLine + "SP=""" & String.Format("{0:00}", TParte Mod 60) + """ "
                    Case Else
                        strFileOnLine = strFileOnLine + "MP=""" & String.Format("{0:00}", TParte \ 60) + """ "
                        strFileOnLine = strFileOnLine + "SP=""" & String.Format("{0:00}", TParte Mod 60) + """ "
                End Select

                strFileOnLine = strFileOnLine + "MLC=""" + Trim(Trim(sEquipos(0).NPuntosCuarto)) + """ "
                strFileOnLine = strFileOnLine + "MVC=""" + Trim(Trim(sEquipos(1).NPuntosCuarto)) + """ "

                strFileOnLine = strFileOnLine + "RPL=""" + Trim(Trim(sEquipos(0).nGolesP)) + """ "
                strFileOnLine = strFileOnLine + "RPV=""" + Trim(Trim(sEquipos(1).nGolesP)) + """ "
            End If

            'Datos Extra
            Try
                ' Optional columns are wrapped in Try. A missing column or a null value writes a
                ' single space instead of failing the whole line.
                strFileOnLine = strFileOnLine + "CAPA=""" + Trim(drDatosGenerales(0).Item("Capacidad")) + """ "
            Catch ex As Exception
                strFileOnLine = strFileOnLine + "CAPA="" "" "
            End Try

            Try
                strFileOnLine = strFileOnLine + "NES=""" + Trim(drDatosGenerales(0).Item("CodEstadio")) + """ "
            Catch ex As Exception
                strFileOnLine = strFileOnLine + "NES="" "" "
            End Try

            strFileOnLine = strFileOnLine + "NIV=""" + Trim(drDatosGenerales(0).Item("TipoPartido")) + """ "
            strFileOnLine = strFileOnLine + "TCOM=""" + Trim(drDatosGenerales(0).Item("TipoCompeticion")) + """ "

            ' DEP takes the sport code selected in the program, not a value from the row.
            strFileOnLine = strFileOnLine + "DEP=""" + Trim(DeporteElegido) + """ "

            strFileOnLine = strFileOnLine + "CORL=""" + Trim(drDatosGenerales(0).Item("CorL")) + """ "
            strFileOnLine = strFileOnLine + "CORV=""" + Trim(drDatosGenerales(0).Item("CorV")) + """ "

            strFileOnLine = strFileOnLine + "TEQU=""" + Trim(drDatosGenerales(0).Item("TEQ")) + """ "

            strFileOnLine = strFileOnLine + "CON8=""" + Trim(drDatosGenerales(0).Item("CON8")) + """ "

            ' The service file name is built as prefix, competition (5 digits), phase (2), round
            ' (2), home code (5) and visitor code (5), joined by underscores and ending in .Xml.
            ' The prefix is POB_ in standard narration and PC1_ otherwise. With numeric columns,
            ' competition 12, phase 1, round 3, home 45 and visitor 678 give
            ' POB_00012_01_03_00045_00678.Xml.
            If TipoNarracion = 0 Then
                szNombreServicio = "POB_" + String.Format("{0:00000}", drDatosGenerales(0).Item("CodCompeticion"))
            Else
                szNombreServicio = "PC1_" + String.Format("{0:00000}", drDatosGenerales(0).Item("CodCompeticion"))
            End If
            szNombreServicio = szNombreServicio + "_" + String.Format("{0:00}", drDatosGenerales(0).Item("CodFase")) + "_" + String.Format("{0:00}", drDatosGenerales(0).Item("Jornada") + drDatosGenerales(0).Item("JornadaFase"))
            szNombreServicio = szNombreServicio + "_" + String.Format("{0:00000}", drDatosGenerales(0).Item("CodLocal")) + "_" + String.Format("{0:00000}", drDatosGenerales(0).Item("CodVisitante")) + ".Xml"
            ' The same generated name is written as both FN and FG and is later copied into
            ' strDatosEnvio.
            strFileOnLine = strFileOnLine + "FN=""" + szNombreServicio + """ "
            strFileOnLine = strFileOnLine + "FG=""" + szNombreServicio + """ "

            strFileOnLine = strFileOnLine + "P1=""" + Trim(drDatosGenerales(0).Item("P1")) + """ "
            strFileOnLine = strFileOnLine + "P2=""" + Trim(drDatosGenerales(0).Item("P2")) + """ "
            strFileOnLine = strFileOnLine + "P3=""" + Trim(drDatosGenerales(0).Item("P3")) + """ "
            strFileOnLine = strFileOnLine + "IDPAR=""" + Trim(drDatosGenerales(0).Item("IDPAR")) + """ "
            strFileOnLine = strFileOnLine + "HRI=""" + Trim(drDatosGenerales(0).Item("HRI")) + """ "
            strFileOnLine = strFileOnLine + "HRIOFF=""" + Trim(drDatosGenerales(0).Item("HRIOffset")) + """ "

            ' Each optional extra is guarded by its own Try. A missing CTVS column writes an empty
            ' value and the line continues.
            Try
                strFileOnLine = strFileOnLine + "CTVS=""" + Trim(drDatosGenerales(0).Item("CTVS")) + """ "
            Catch ex As Exception
                strFileOnLine = strFileOnLine + "CTVS=""" + """ "
            End Try

            Try
                strFileOnLine = strFileOnLine + "IDUNICO=""" + Trim(drDatosGenerales(0).Item("IDUNICO")) + """ "
                strFileOnLine = strFileOnLine + "TEMP=""" + Trim(drDatosGenerales(0).Item("TEMP")) + """ "
            Catch ex As Exception
                strFileOnLine = strFileOnLine + "IDUNICO=""" + """ "
                strFileOnLine = strFileOnLine + "TEMP=""" + """ "
            End Try

            Try
                strFileOnLine = strFileOnLine + "PACOIL=""" + Trim(drDatosGenerales(0).Item("PACOIL")) + """ "
                strFileOnLine = strFileOnLine + "PACOIV=""" + Trim(drDatosGenerales(0).Item("PACOIV")) + """ "
            Catch ex As Exception
                strFileOnLine = strFileOnLine + "PACOIL=""" + """ "
                strFileOnLine = strFileOnLine + "PACOIV=""" + """ "
            End Try
        End If
        ' The element is closed even when no row matched, which produces an empty <DG />.
        strFileOnLine = strFileOnLine + "/>"
        streamWriter.WriteLine(strFileOnLine)

        ' strDatosEnvio is reset after every successful DG write. When no row matched, the sub
        ' stops here with the structure left in its reset state.
        Call ResetStrArchivoEnviar()
        If drDatosGenerales.Count = 0 Then Return
        ' The service code is always POB here, including in comments mode where the file name
        ' itself starts with PC1_.
        strDatosEnvio.SiglasServicio = "POB"
        strDatosEnvio.nbServicio = szNombreServicio
        strDatosEnvio.SiglasServicioEnHeader = "POB"
        strDatosEnvio.idCompe = drDatosGenerales(0).Item("CodCompeticion")
        ' These reads are not guarded by Try. A missing or null idUnico or TEMP throws to the
        ' caller after the DG line has already been written.
        strDatosEnvio.idCompeUnico = Trim(drDatosGenerales(0).Item("idUnico"))
        strDatosEnvio.idTemp = Trim(drDatosGenerales(0).Item("TEMP"))
        strDatosEnvio.idDep = Trim(DeporteElegido)
        strDatosEnvio.idLoc = drDatosGenerales(0).Item("Codlocal")
        strDatosEnvio.idVis = drDatosGenerales(0).Item("CodVisitante")
        strDatosEnvio.idTabla = 0
        strDatosEnvio.FG = szNombreServicio
        strDatosEnvio.FN = szNombreServicio
        ' Both parts are strings after Trim, so + concatenates them. Competition 12 and IDPAR 345
        ' give 12345.
        strDatosEnvio.ValdeGameId = Trim(drDatosGenerales(0).Item("CodCompeticion")) + Trim(drDatosGenerales(0).Item("IDPAR"))
        strDatosEnvio.ValdeMatchDay = Trim(drDatosGenerales(0).Item("Jornada"))
    End Sub

    ' ----------------------------------------------------------------------------------------------------------
    ' Generar los datos de Equipos 
    ' ----------------------------------------------------------------------------------------------------------
    Public Sub Xml_EquiposPOP()
        ' Writes one element per Equipos row with CodLV > 0, sorted by CodLV so the home team (1)
        ' comes before the visitor. Each team's opening tag carries its statistics as attributes,
        ' Xml_JugadoresPOP then writes its players inside it, and the closing tag follows.
        Dim strFileOnLine As String
        Dim i, k, j As Short
        Dim CodLVOld As Short
        Dim CodLVNew As Short
        Dim lCodLV As Integer
        Dim tipoequipo As String
        Dim equipoPar As String
        Dim dtEquipos As DataTable
        Dim drEquipos() As DataRow
        Dim szFechaSQL As String
        Dim szOrdenSQL As String
        ' ----------------------------------------------------------------------------------------------

        dtEquipos = DsBaseDatos.Tables("Equipos")
        szFechaSQL = "CodLV > 0"
        szOrdenSQL = "CodLV"
        ' Sorting ascending by CodLV fixes the output order. The filter drops rows whose CodLV is
        ' zero or negative.
        drEquipos = dtEquipos.Select(szFechaSQL, szOrdenSQL)

        ' When there are no rows, UBound of the empty array is -1, so the loop does not run and no
        ' team elements are written.
        For i = 0 To UBound(drEquipos)
            ' Eliminar del recordset de equipo los datos con valor < 0 
            For j = 13 To (dtEquipos.Columns.Count - 1)
                Try
                    If drEquipos(i).Item(j) < 0 Then
                        drEquipos(i).Item(j) = 0
                    End If
                Catch ex As Exception
                    '
                End Try
            Next

            ' A CodLV of 1 writes an EquipoLocal element. Any other positive value writes
            ' EquipoVisitante.
            If Trim(drEquipos(i).Item("CodLV")) = 1 Then
                tipoequipo = "<EquipoLocal "
                equipoPar = "</EquipoLocal>"
            Else
                tipoequipo = "<EquipoVisitante "
                equipoPar = "</EquipoVisitante>"
            End If

            'Descripcion del equipo
            tipoequipo = tipoequipo + "Nb=""" + FormatearCaracteresRaros(Trim(drEquipos(i).Item("NombreEquipo"))) + """ "
            tipoequipo = tipoequipo + "CE=""" + String.Format("{0:00000}", drEquipos(i).Item("CodigoEquipo")) + """ "

            ' The attribute set depends on the sport. If any column is missing, the remaining
            ' attributes are dropped, but the Catch still closes the opening tag with " >" so the
            ' team element stays well formed.
            Try
                Select Case DeporteElegido
                    Case 3, 103
                        ' For sports 3 and 103 the team totals come from the same statistic
                        ' columns the player lines use. T1, T2 and T3 take the NL columns and the
                        ' OK variants take the NC columns.
                        tipoequipo = tipoequipo + "PM=""" + Trim(drEquipos(i).Item("NP")) + """ "
                        tipoequipo = tipoequipo + "NC=""" + Trim(drEquipos(i).Item("NCB")) + """ "
                        tipoequipo = tipoequipo + "NA=""" + Trim(drEquipos(i).Item("NA")) + """ "

                        tipoequipo = tipoequipo + "NBP=""" + Trim(drEquipos(i).Item("NBP")) + """ "
                        tipoequipo = tipoequipo + "NBR=""" + Trim(drEquipos(i).Item("NBR")) + """ "

                        tipoequipo = tipoequipo + "NFC=""" + Trim(drEquipos(i).Item("NFC")) + """ "
                        tipoequipo = tipoequipo + "NFR=""" + Trim(drEquipos(i).Item("NFR")) + """ "

                        tipoequipo = tipoequipo + "NRO=""" + Trim(drEquipos(i).Item("NRO")) + """ "
                        tipoequipo = tipoequipo + "NRD=""" + Trim(drEquipos(i).Item("NRD")) + """ "

                        tipoequipo = tipoequipo + "T2=""" + Trim(drEquipos(i).Item("NL2")) + """ "
                        tipoequipo = tipoequipo + "T2OK=""" + Trim(drEquipos(i).Item("NC2")) + """ "

                        tipoequipo = tipoequipo + "T3=""" + Trim(drEquipos(i).Item("NL3")) + """ "
                        tipoequipo = tipoequipo + "T3OK=""" + Trim(drEquipos(i).Item("NC3")) + """ "

                        tipoequipo = tipoequipo + "T1=""" + Trim(drEquipos(i).Item("NL1")) + """ "
                        tipoequipo = tipoequipo + "T1OK=""" + Trim(drEquipos(i).Item("NC1")) + """ "

                        tipoequipo = tipoequipo + "NTR=""" + Trim(drEquipos(i).Item("NTR")) + """ "
                        tipoequipo = tipoequipo + "NTA=""" + Trim(drEquipos(i).Item("NTA")) + """ "
                        tipoequipo = tipoequipo + "NTM=""" + Trim(drEquipos(i).Item("NTM")) + """ "
                        ' EC1, EC2, EC3 and UF are optional. If any of them fails, all four are
                        ' written with empty values, except UF which becomes 0.
                        Try
                            tipoequipo = tipoequipo + "EC1=""" + Trim(drEquipos(i).Item("EC1")) + """ "
                            tipoequipo = tipoequipo + "EC2=""" + Trim(drEquipos(i).Item("EC2")) + """ "
                            tipoequipo = tipoequipo + "EC3=""" + Trim(drEquipos(i).Item("EC3")) + """ "
                            tipoequipo = tipoequipo + "UF=""" + Trim(drEquipos(i).Item("UF")) + """ "
                        Catch ex As Exception
                            tipoequipo = tipoequipo + "EC1=""" + """ "
                            tipoequipo = tipoequipo + "EC2=""" + """ "
                            tipoequipo = tipoequipo + "EC3=""" + """ "
                            tipoequipo = tipoequipo + "UF=""0"" "
                        End Try
                        tipoequipo = tipoequipo + " >"
                    Case 4, 104
                        For k = 1 To 0
                            tipoequipo = tipoequipo + "E" + Trim(k) + "=""" + Trim(drEquipos(i).Item("E" + Trim(k))) + """ "
                        Next

                        ' For sports 4 and 104 the attributes C1 to C98 are copied one to one from
                        ' the columns with the same names.
                        For k = 1 To 98
                            tipoequipo = tipoequipo + "C" + Trim(k) + "=""" + Trim(drEquipos(i).Item("C" + Trim(k))) + """ "
                        Next

                        tipoequipo = tipoequipo + " >"
                    Case Else
                        ' Every other sport gets only PM, taken from the NP column.
                        tipoequipo = tipoequipo + "PM=""" + Trim(drEquipos(i).Item("NP")) + """ "

                        tipoequipo = tipoequipo + " >"
                End Select
            Catch ex As Exception
                tipoequipo = tipoequipo + " >"
            End Try

            ' The opening tag must be written before Xml_JugadoresPOP so that the player lines end
            ' up nested inside this team element.
            streamWriter.WriteLine(tipoequipo)

            'Extraer lineas de jugadores
            Xml_JugadoresPOP(drEquipos(i).Item("CodLV"))

            streamWriter.WriteLine(equipoPar)
        Next i
    End Sub

    ' ----------------------------------------------------------------------------------------------------------
    ' Generar los datos de los jugadores 
    ' ----------------------------------------------------------------------------------------------------------
    Public Sub Xml_JugadoresPOP(iCodLV As Short)
        ' Writes one self-closing Jugador element for each lineup row of the given CodLV. Rows
        ' with CodPuesto from 11 to 19 are excluded, so CodPuesto 10 and 20 are kept but 15 is
        ' not. The filter is the same for every match state; only the sort order depends on
        ' EstadoPartido.
        Dim szFileOnLine As String
        Dim k As Integer
        Dim j, i As Integer
        Dim dtJugadores As DataTable
        Dim drJugadores() As DataRow
        Dim strFiltroSQL As String
        Dim strOrdenSQL As String
        ' --------------------------------------------------------------------------------------------

        dtJugadores = DsBaseDatos.Tables("Alineacion")

        'Filtro de la consulta
        If EstadoPartido = 7 Or EstadoPartido = 8 Then
            '
            ' Finalizado (7) o Intermdeio (8)
            '
            strFiltroSQL = "CodLV = " + Trim(iCodLV) + " AND (CodPuesto < 11 OR CodPuesto > 19)"
            strOrdenSQL = "CINI DESC, TJ DESC, CodDemarcacion, CodPuesto"
        Else
            '
            ' Resto de estados del partido
            '
            strFiltroSQL = "CodLV = " + Trim(iCodLV) + " AND (CodPuesto < 11 OR CodPuesto > 19)"
            strOrdenSQL = "CodPuesto, TJ DESC, CodDemarcacion"
        End If
        drJugadores = dtJugadores.Select(strFiltroSQL, strOrdenSQL)

        For i = 0 To UBound(drJugadores)
            ' Eliminar del recordset de alienaciones los datos con valor < 0 
            For k = 13 To (dtJugadores.Columns.Count - 1)
                Try
                    If drJugadores(i).Item(k) < 0 Then
                        drJugadores(i).Item(k) = 0
                    End If
                Catch ex As Exception
                    '
                End Try
            Next

            szFileOnLine = "<Jugador Dorsal=""" + Trim(drJugadores(i).Item("Dorsal")) + """ "
            szFileOnLine = szFileOnLine + "NID=""" + String.Format("{0:00000}", drJugadores(i).Item("NIDJugador")) + """ "
            szFileOnLine = szFileOnLine + "Nb=""" + FormatearCaracteresRaros(Trim(drJugadores(i).Item("Jugador"))) + """ "
            ' CodPuesto 20 is written as 10, so both values appear as Pst="10" in the output.
            If drJugadores(i).Item("CodPuesto") = 20 Then
                szFileOnLine = szFileOnLine + "Pst=""" + Trim(10) + """ "
            Else
                szFileOnLine = szFileOnLine + "Pst=""" + Trim(drJugadores(i).Item("CodPuesto")) + """ "
            End If
            szFileOnLine = szFileOnLine + "Dem=""" + Trim(drJugadores(i).Item("CodDemarcacion")) + """ "
            ' A null time played is written as 0 rather than failing the line.
            If IsDBNull(drJugadores(i).Item("TJ")) Then
                szFileOnLine = szFileOnLine + "TJ=""0"" "
            Else
                szFileOnLine = szFileOnLine + "TJ=""" + Trim(drJugadores(i).Item("TJ")) + """ "
            End If

            Select Case DeporteElegido
                Case 3, 103 'Baloncesto Masculino, Baloncesto Femenino
                    '
                    'Corregir pillar FT, en el caso de que este a menos uno.
                    '
                    If drJugadores(i).Item("NRD") < 0 Then
                        Try
                            drJugadores(i).Item("NRD") = 0
                        Catch ex As Exception
                            '
                        End Try
                    End If

                    szFileOnLine = szFileOnLine + "NP=""" + Trim(drJugadores(i).Item("NP")) + """ "
                    szFileOnLine = szFileOnLine + "CI=""" + Trim(drJugadores(i).Item("CINI")) + """ "
                    szFileOnLine = szFileOnLine + "NA=""" + Trim(drJugadores(i).Item("NA")) + """ "
                    szFileOnLine = szFileOnLine + "NBP=""" + Trim(drJugadores(i).Item("NBP")) + """ "
                    szFileOnLine = szFileOnLine + "NBR=""" + Trim(drJugadores(i).Item("NBR")) + """ "
                    szFileOnLine = szFileOnLine + "NFC=""" + Trim(drJugadores(i).Item("NFC")) + """ "
                    szFileOnLine = szFileOnLine + "NFR=""" + Trim(drJugadores(i).Item("NFR")) + """ "
                    szFileOnLine = szFileOnLine + "NRD=""" + Trim(drJugadores(i).Item("NRD")) + """ "
                    szFileOnLine = szFileOnLine + "NRO=""" + Trim(drJugadores(i).Item("NRO")) + """ "
                    szFileOnLine = szFileOnLine + "T2=""" + Trim(drJugadores(i).Item("NL2")) + """ "
                    szFileOnLine = szFileOnLine + "T2OK=""" + Trim(drJugadores(i).Item("NC2")) + """ "
                    szFileOnLine = szFileOnLine + "T3=""" + Trim(drJugadores(i).Item("NL3")) + """ "
                    szFileOnLine = szFileOnLine + "T3OK=""" + Trim(drJugadores(i).Item("NC3")) + """ "
                    szFileOnLine = szFileOnLine + "T1=""" + Trim(drJugadores(i).Item("NL1")) + """ "
                    szFileOnLine = szFileOnLine + "T1OK=""" + Trim(drJugadores(i).Item("NC1")) + """ "
                    ' The NTP attribute is filled from the NTA column.
                    szFileOnLine = szFileOnLine + "NTP=""" + Trim(drJugadores(i).Item("NTA")) + """ "
                    szFileOnLine = szFileOnLine + "NTR=""" + Trim(drJugadores(i).Item("NTR")) + """ "

                    Try
                        ' VA adds NP, NA, NTA, NFR, NBR, NC1, NC2, NC3, NRD and NRO, then
                        ' subtracts NFC, NTR, NBP, NL1, NL2 and NL3. For example, positives
                        ' totalling 29 and negatives totalling 17 give VA 12. A conversion failure
                        ' such as a null value gives 0. k is free for reuse here because the
                        ' column loop has already finished.
                        k = (CInt(drJugadores(i).Item("NP")) + CInt(drJugadores(i).Item("NA")) + CInt(drJugadores(i).Item("NTA")) + CInt(drJugadores(i).Item("NFR")) + CInt(drJugadores(i).Item("NBR")) + CInt(drJugadores(i).Item("NC1")) + CInt(drJugadores(i).Item("NC2")) + CInt(drJugadores(i).Item("NC3")) + drJugadores(i).Item("NRD") + CInt(drJugadores(i).Item("NRO")))
                        k = k - CInt(drJugadores(i).Item("NFC")) - CInt(drJugadores(i).Item("NTR")) - CInt(drJugadores(i).Item("NBP")) - CInt(drJugadores(i).Item("NL1")) - CInt(drJugadores(i).Item("NL2")) - CInt(drJugadores(i).Item("NL3"))
                    Catch ex As Exception
                        k = 0
                    End Try
                    szFileOnLine = szFileOnLine + "VA=""" + Trim(k) + """ "

                Case 4, 104
                    'Balonmano Masculino, Balonmano Femenino
                    szFileOnLine = szFileOnLine + "CI=""" + Trim(drJugadores(i).Item("CINI")) + """ " 'Cuenta inicial (0 SI, 1 NO)
                    ' For sports 4 and 104, C1 to C98 and J1 to J5 are copied from the columns
                    ' with the same names. A missing column throws out of the sub.
                    For j = 1 To 98
                        szFileOnLine = szFileOnLine + "C" + Trim(j) + "=""" + Trim(drJugadores(i).Item("C" + Trim(j))) + """ "
                    Next
                    For j = 1 To 5
                        szFileOnLine = szFileOnLine + "J" + Trim(j) + "=""" + Trim(drJugadores(i).Item("J" + Trim(j))) + """ "
                    Next

                Case Else
                    ' Any other sport writes only NP.
                    szFileOnLine = szFileOnLine + "NP=""" + Trim(drJugadores(i).Item("NP")) + """ "

            End Select
            szFileOnLine = szFileOnLine + " />"
            streamWriter.WriteLine(szFileOnLine)
        Next i
    End Sub

    ' ----------------------------------------------------------------------------------------------------------
    ' Generar el cronologico de la pelicula 
    ' ----------------------------------------------------------------------------------------------------------
    Public Sub Xml_Pelicula()
        ' Wraps the event list in a Peliculas element and writes one Pelicula element per selected
        ' event row, ordered by part, minute, second and ID. A row that fails is reported in a
        ' message box and skipped, and the loop moves on to the next row.
        Dim j As Short
        Dim k As Short
        Dim szFileOnLine As String
        Dim dtPelicula As DataTable
        Dim drPelicula() As DataRow
        Dim szFechaSQL As String
        Dim szOrdenSQL As String
        ' --------------------------------------------------------------------------------------------------

        dtPelicula = DsBaseDatos.Tables("Peliculas")

        ' Standard narration keeps non-deleted rows with a non-negative minute and second and an
        ' IDEvento above 0. Comments mode keeps only event 11 for sports 4 and 104, only event 10
        ' for sports 3 and 103, and every non-deleted event for all other sports.
        If TipoNarracion = 0 Then
            '
            ' Narración estándar
            '
            szFechaSQL = "Minuto >= 0 AND Segundo >= 0 AND Borrado = 0 AND IDEvento > 0"
            szOrdenSQL = "Parte, Minuto,Segundo,ID"
        Else
            '
            ' Narración de comentarios
            '
            Select Case DeporteElegido
                Case 4, 104
                    szFechaSQL = "Minuto >= 0 AND Segundo >= 0 AND Borrado = 0 AND IDEvento = 11"
                    szOrdenSQL = "Parte, Minuto,Segundo,ID"
                Case 3, 103
                    szFechaSQL = "Minuto >= 0 AND Segundo >= 0 AND Borrado = 0 AND IDEvento = 10"
                    szOrdenSQL = "Parte, Minuto,Segundo,ID"
                Case Else
                    szFechaSQL = "Minuto >= 0 AND Segundo >= 0 AND Borrado = 0"
                    szOrdenSQL = "Parte, Minuto,Segundo,ID"
            End Select
        End If

        szFileOnLine = "<Peliculas>"
        streamWriter.WriteLine(szFileOnLine)

        ' The rows are selected after <Peliculas> has been written, so the wrapper appears even
        ' when no rows match.
        drPelicula = dtPelicula.Select(szFechaSQL, szOrdenSQL)

        For k = 0 To UBound(drPelicula)
            j = 0
            ' Comprobar si se ha podido leer 
            Try
                j = j + 1
                szFileOnLine = "<Pelicula ID= """ + Trim(drPelicula(k).Item("ID")) + """ "
                szFileOnLine = szFileOnLine + "Mn=""" + String.Format("{0:00}", drPelicula(k).Item("Minuto")) + """ "
                szFileOnLine = szFileOnLine + "Sg=""" + String.Format("{0:00}", drPelicula(k).Item("Segundo")) + """ "

                ' A PL of -1 marks an event without a score. Its part and both scores are then
                ' written empty.
                If drPelicula(k).Item("PL") = -1 Then
                    szFileOnLine = szFileOnLine + "Prt=""" + """ "
                    szFileOnLine = szFileOnLine + "PL=""" + """ "
                    szFileOnLine = szFileOnLine + "PV=""" + """ "
                Else
                    szFileOnLine = szFileOnLine + "Prt=""" + Trim(drPelicula(k).Item("Parte")) + """ "
                    szFileOnLine = szFileOnLine + "PL=""" + Trim(drPelicula(k).Item("PL")) + """ "
                    szFileOnLine = szFileOnLine + "PV=""" + Trim(drPelicula(k).Item("PV")) + """ "
                End If

                szFileOnLine = szFileOnLine + "Hch=""" + Trim(drPelicula(k).Item("IDEvento")) + """ "

                If Not IsDBNull(drPelicula(k).Item("Eq")) Then
                    szFileOnLine = szFileOnLine + "Eq=""" + FormatearCaracteresRaros(Trim(drPelicula(k).Item("Eq"))) + """ "
                Else
                    szFileOnLine = szFileOnLine + "Eq="""" "
                End If

                ' Team codes are padded to five digits. A null code throws, and the whole row is
                ' skipped by the row-level Catch.
                szFileOnLine = szFileOnLine + "CE=""" + String.Format("{0:00000}", drPelicula(k).Item("CodEq")) + """ "

                If Not IsDBNull(drPelicula(k).Item("Jg")) Then
                    szFileOnLine = szFileOnLine + "Jg=""" + FormatearCaracteresRaros(Trim(drPelicula(k).Item("Jg"))) + """ "
                Else
                    szFileOnLine = szFileOnLine + "Jg="""" "
                End If

                szFileOnLine = szFileOnLine + "NIDJg=""" + Trim(drPelicula(k).Item("NIDJg")) + """ "
                szFileOnLine = szFileOnLine + "C1=""" + Trim(drPelicula(k).Item("C1")) + """ "
                szFileOnLine = szFileOnLine + "C2=""" + Trim(drPelicula(k).Item("C2")) + """ "
                szFileOnLine = szFileOnLine + "C3=""" + Trim(drPelicula(k).Item("C3")) + """ "
                szFileOnLine = szFileOnLine + "C4=""" + Trim(drPelicula(k).Item("C4")) + """ "
                szFileOnLine = szFileOnLine + "C5=""" + Trim(drPelicula(k).Item("C5")) + """ "

                szFileOnLine = szFileOnLine + "CX=""" + Trim(drPelicula(k).Item("CX")) + """ "
                szFileOnLine = szFileOnLine + "CY=""" + Trim(drPelicula(k).Item("CY")) + """ "

                ' The name fields JA1, EqA1 and JA2 may be null and then become empty. Their
                ' numeric codes next to them are not guarded.
                If Not IsDBNull(drPelicula(k).Item("JA1")) Then
                    szFileOnLine = szFileOnLine + "JA1=""" + FormatearCaracteresRaros(Trim(drPelicula(k).Item("JA1"))) + """ "
                Else
                    szFileOnLine = szFileOnLine + "JA1="""" "
                End If
                szFileOnLine = szFileOnLine + "NIDJA1=""" + Trim(drPelicula(k).Item("NIDJA1")) + """ "
                If Not IsDBNull(drPelicula(k).Item("EqA1")) Then
                    szFileOnLine = szFileOnLine + "EqA1=""" + FormatearCaracteresRaros(Trim(drPelicula(k).Item("EqA1"))) + """ "
                Else
                    szFileOnLine = szFileOnLine + "EqA1="""" "
                End If
                szFileOnLine = szFileOnLine + "CEqA1=""" + String.Format("{0:00000}", drPelicula(k).Item("CodEqA1")) + """ "

                If Not IsDBNull(drPelicula(k).Item("JA2")) Then
                    szFileOnLine = szFileOnLine + "JA2=""" + FormatearCaracteresRaros(Trim(drPelicula(k).Item("JA2"))) + """ "
                Else
                    szFileOnLine = szFileOnLine + "JA2="""" "
                End If

                szFileOnLine = szFileOnLine + "NIDJA2=""" + Trim(drPelicula(k).Item("NIDJA2")) + """ "
                szFileOnLine = szFileOnLine + "CEqA2=""" + String.Format("{0:00000}", drPelicula(k).Item("CodEqA2")) + """ "

                'Tratamiento de los segundos datos a evento 20
                Select Case DeporteElegido
                    ' The content of EqA2 depends on sport and event. For sports 4 and 104, event
                    ' 11 puts Comentario into EqA2. For sports 3 and 103, event 10 does the same.
                    ' Event 20 always leaves EqA2 empty because its text goes into a CDATA block.
                    ' For sports other than these four codes, every other event also takes
                    ' Comentario. The NCX to PZ coordinates are written only for sports 4 and 104.
                    Case 4, 104
                        Select Case drPelicula(k).Item("IDEvento")
                            Case 11
                                'Si el tipo de gol es alguno que sea gol, inicializar la columna EqA2 al literal de la columna "Comentario"
                                szFileOnLine = szFileOnLine + "EqA2=""" + FormatearCaracteresRaros(Trim(drPelicula(k).Item("Comentario"))) + """ "
                            Case 20
                                szFileOnLine = szFileOnLine + "EqA2="""" "
                            Case Else
                                If Not IsDBNull(drPelicula(k).Item("EqA2")) Then
                                    szFileOnLine = szFileOnLine + "EqA2=""" + FormatearCaracteresRaros(Trim(drPelicula(k).Item("EqA2"))) + """ "
                                Else
                                    szFileOnLine = szFileOnLine + "EqA2="""" "
                                End If
                        End Select
                        szFileOnLine = szFileOnLine + "NCX=""" + Trim(drPelicula(k).Item("NCX")) + """ "
                        szFileOnLine = szFileOnLine + "NCY=""" + Trim(drPelicula(k).Item("NCY")) + """ "
                        szFileOnLine = szFileOnLine + "PX=""" + Trim(drPelicula(k).Item("PX")) + """ "
                        szFileOnLine = szFileOnLine + "PY=""" + Trim(drPelicula(k).Item("PY")) + """ "
                        szFileOnLine = szFileOnLine + "PZ=""" + Trim(drPelicula(k).Item("PZ")) + """ "
                    Case 3, 103
                        Select Case drPelicula(k).Item("IDEvento")
                            Case 10
                                'Si el tipo de gol es alguno que sea gol, inicializar la columna EqA2 al literal de la columna "Comentario"
                                szFileOnLine = szFileOnLine + "EqA2=""" + FormatearCaracteresRaros(Trim(drPelicula(k).Item("Comentario"))) + """ "
                            Case 20
                                szFileOnLine = szFileOnLine + "EqA2="""" "
                            Case Else
                                If Not IsDBNull(drPelicula(k).Item("EqA2")) Then
                                    szFileOnLine = szFileOnLine + "EqA2=""" + FormatearCaracteresRaros(Trim(drPelicula(k).Item("EqA2"))) + """ "
                                Else
                                    szFileOnLine = szFileOnLine + "EqA2="""" "
                                End If
                        End Select
                    Case Else
                        Select Case drPelicula(k).Item("IDEvento")
                            Case 20
                                szFileOnLine = szFileOnLine + "EqA2="""" "
                            Case Else
                                If Not IsDBNull(drPelicula(k).Item("Comentario")) Then
                                    szFileOnLine = szFileOnLine + "EqA2=""" + FormatearCaracteresRaros(Trim(drPelicula(k).Item("Comentario"))) + """ "
                                Else
                                    szFileOnLine = szFileOnLine + "EqA2="""" "
                                End If
                        End Select
                End Select

                Try
                    ' Both time attributes are built in one expression before the assignment. A
                    ' failure therefore adds neither attribute, and the fallback then writes both
                    ' empty.
                    szFileOnLine = szFileOnLine + "TUTC=""" + Trim(drPelicula(k).Item("UTC")) + """ " + "UTCOFF=""" + Trim(drPelicula(k).Item("UTCOffset")) + """ "
                Catch ex As Exception
                    szFileOnLine = szFileOnLine + "TUTC=""" + """ "
                    szFileOnLine = szFileOnLine + "UTCOFF=""" + """ "
                End Try

                ' Event 20 becomes an open element with the raw Comentario inside CDATA, not
                ' escaped, followed by an explicit closing tag. Every other event is written as a
                ' single self-closing line.
                If drPelicula(k).Item("IDEvento") = 20 Then
                    szFileOnLine = szFileOnLine + " >"
                    streamWriter.WriteLine(szFileOnLine)

                    szFileOnLine = "<![CDATA[" + Trim(drPelicula(k).Item("Comentario")) + "]]>"
                    streamWriter.WriteLine(szFileOnLine)

                    szFileOnLine = "</Pelicula>"
                    streamWriter.WriteLine(szFileOnLine)
                Else
                    szFileOnLine = szFileOnLine + " />"
                    streamWriter.WriteLine(szFileOnLine)
                End If
            Catch ex As Exception
                ' The message box blocks generation until it is dismissed, once for each failing
                ' row.
                MsgBox(ex.ToString, vbCritical, "Atención")
            End Try
        Next k
        szFileOnLine = "</Peliculas>"
        streamWriter.WriteLine(szFileOnLine)
    End Sub

    ' ------------------------------------------------------------------------------
    ' Escribir la evolucion del marcador 
    ' ------------------------------------------------------------------------------
    Public Sub Xml_EvolucionMarcador()
        ' Writes three blocks. EVM lists every non-deleted score row. EVM5 lists snapshots at
        ' five-minute marks for each part. The third block holds per-part results, or per-set
        ' results via Xml_Sets for sports 5, 18, 105 and 118. The highest part number found in EVM
        ' limits the other two blocks.
        Dim szFileOnLine As String
        Dim lParte As Short
        Dim count, k, x, j As Short
        Dim dtEvoMarcador As DataTable
        Dim drEvoMarcador() As DataRow
        Dim szFiltroSQL As String
        Dim szOrdenSQL As String
        Dim bRecSet1 As Boolean
        ' -------------------------------------------------------------------------------------------------------

        ' Escribir cabecera 
        szFileOnLine = "<EVM>"
        streamWriter.WriteLine(szFileOnLine)

        dtEvoMarcador = DsBaseDatos.Tables("EvolucionMarcador")
        szFiltroSQL = "Borrado = 0"
        szOrdenSQL = "Parte, Minuto, Segundo, ID"
        drEvoMarcador = dtEvoMarcador.Select(szFiltroSQL, szOrdenSQL)
        For k = 0 To UBound(drEvoMarcador)
            szFileOnLine = "<EV ID=""" + Trim(drEvoMarcador(k).Item("ID")) + """ "
            szFileOnLine = szFileOnLine + "Prt=""" + Trim(drEvoMarcador(k).Item("Parte")) + """ "
            szFileOnLine = szFileOnLine + "Mn=""" + String.Format("{0:00}", drEvoMarcador(k).Item("Minuto")) + """ "
            szFileOnLine = szFileOnLine + "Sg=""" + String.Format("{0:00}", drEvoMarcador(k).Item("Segundo")) + """ "
            szFileOnLine = szFileOnLine + "ML=""" + Trim(drEvoMarcador(k).Item("ML")) + """ "
            szFileOnLine = szFileOnLine + "MV=""" + Trim(drEvoMarcador(k).Item("MV")) + """ "
            ' DIFF is the home score minus the visitor score, so 45 to 38 gives 7. It is negative
            ' when the visitor leads. DIFFC does the same for the part scores.
            szFileOnLine = szFileOnLine + "DIFF=""" + Trim(drEvoMarcador(k).Item("ML") - drEvoMarcador(k).Item("MV")) + """ "
            szFileOnLine = szFileOnLine + "MLC=""" + Trim(drEvoMarcador(k).Item("MLC")) + """ "
            szFileOnLine = szFileOnLine + "MVC=""" + Trim(drEvoMarcador(k).Item("MVC")) + """ "
            szFileOnLine = szFileOnLine + "DIFFC=""" + Trim(drEvoMarcador(k).Item("MLC") - drEvoMarcador(k).Item("MVC")) + """ "
            ' MABS is padded to two digits here, while the EVM5 lines write it unpadded.
            szFileOnLine = szFileOnLine + "MABS=""" + String.Format("{0:00}", drEvoMarcador(k).Item("MinutoAbsoluto")) + """ "
            szFileOnLine = szFileOnLine + " />"

            ' After the loop, lParte holds the part of the last row in sort order, which is the
            ' highest part present. With no rows it stays 0, so the EVM5 and RCTOS loops below do
            ' not run.
            lParte = drEvoMarcador(k).Item("Parte")
            streamWriter.WriteLine(szFileOnLine)
        Next k

        szFileOnLine = "</EVM>"
        streamWriter.WriteLine(szFileOnLine)

        szFileOnLine = "<EVM5>"
        streamWriter.WriteLine(szFileOnLine)
        ' Escribir el marcador por periodos de 5 minutos hasta el fin de la parte 
        For x = 1 To lParte
            bRecSet1 = True
            count = 0
            k = 0
            While bRecSet1
                k = k + 5
                szFiltroSQL = "Borrado = 0 AND Parte = " + Trim(x) + " AND Minuto >= " + Trim(k - 5)
                szFiltroSQL = szFiltroSQL + " AND (Minuto < " + Trim(k) + " OR (Minuto = " + Trim(k) + " AND Segundo = 0))"
                szOrdenSQL = "Minuto DESC, Segundo DESC, ID DESC"
                drEvoMarcador = dtEvoMarcador.Select(szFiltroSQL, szOrdenSQL)
                If drEvoMarcador.Count > 0 Then
                    'Si el minuto es superior al anterior
                    If count < drEvoMarcador(0).Item("Minuto") Or (count = drEvoMarcador(0).Item("Minuto") And drEvoMarcador(0).Item("Segundo") > 0) Then
                        szFileOnLine = "<EV ID=""" + Trim(drEvoMarcador(0).Item("ID")) + """ "
                        szFileOnLine = szFileOnLine + "Prt=""" + Trim(drEvoMarcador(0).Item("Parte")) + """ "
                        szFileOnLine = szFileOnLine + "Mn=""" + Trim(k) + """ "
                        szFileOnLine = szFileOnLine + "Sg=""00"" "
                        szFileOnLine = szFileOnLine + "ML=""" + Trim(drEvoMarcador(0).Item("ML")) + """ "
                        szFileOnLine = szFileOnLine + "MV=""" + Trim(drEvoMarcador(0).Item("MV")) + """ "
                        szFileOnLine = szFileOnLine + "DIFF=""" + Trim(drEvoMarcador(0).Item("ML") - drEvoMarcador(0).Item("MV")) + """ "
                        szFileOnLine = szFileOnLine + "MLC=""" + Trim(drEvoMarcador(0).Item("MLC")) + """ "
                        szFileOnLine = szFileOnLine + "MVC=""" + Trim(drEvoMarcador(0).Item("MVC")) + """ "
                        szFileOnLine = szFileOnLine + "DIFFC=""" + Trim(drEvoMarcador(0).Item("MLC") - drEvoMarcador(0).Item("MVC")) + """ "
                        szFileOnLine = szFileOnLine + "MABS=""" + Trim(drEvoMarcador(0).Item("MinutoAbsoluto")) + """ "
                        szFileOnLine = szFileOnLine + " />"
                        streamWriter.WriteLine(szFileOnLine)
                        count = k
                    Else
                        bRecSet1 = False
                    End If
                Else
                    bRecSet1 = False
                End If
            End While
        Next x

        szFileOnLine = "</EVM5>"
        streamWriter.WriteLine(szFileOnLine)

        ' Sports 5, 18, 105 and 118 take their results from the Sets table. Every other sport
        ' takes, for each part from 1 to lParte, the MLC and MVC values of its last non-deleted
        ' row. Parts without rows are skipped.
        Select Case DeporteElegido
            Case 5, 18, 105, 118
                'Tenis, Tenis Mesa
                Call Xml_Sets()
            Case Else
                ' Escribir los resultados de cada parte
                szFileOnLine = "<RCTOS>"
                streamWriter.WriteLine(szFileOnLine)
                For k = 1 To lParte
                    szFiltroSQL = "Borrado = 0 AND Parte = " + Trim(k)
                    szOrdenSQL = "Minuto DESC, Segundo DESC, ID DESC"
                    drEvoMarcador = dtEvoMarcador.Select(szFiltroSQL, szOrdenSQL)
                    If drEvoMarcador.Count > 0 Then
                        szFileOnLine = "<RC ID=""" + Trim(k) + """ "
                        szFileOnLine = szFileOnLine + "MLC=""" + Trim(drEvoMarcador(0).Item("MLC")) + """ "
                        szFileOnLine = szFileOnLine + "MVC=""" + Trim(drEvoMarcador(0).Item("MVC")) + """ "
                        szFileOnLine = szFileOnLine + " />"
                        streamWriter.WriteLine(szFileOnLine)
                    End If
                Next
                szFileOnLine = "</RCTOS>"
                streamWriter.WriteLine(szFileOnLine)

        End Select
    End Sub

    Public Sub Xml_Sets()
        ' Writes RCTOS with one RC per Sets row whose Set is greater than 0, in set order. ML and
        ' MV are written as MLC and MVC, and Estado as EST. It runs inside the writer that
        ' ConvertirPartidoBasketXml opened.
        Dim szFileOnLine As String
        Dim k As Short
        Dim dtSets As DataTable
        Dim drSets() As DataRow
        Dim szFechaSQL As String
        Dim szOrdenSQL As String
        ' --------------------------------------------------------------------------------------------

        ' Escribir cabecera 
        szFileOnLine = "<RCTOS>"
        streamWriter.WriteLine(szFileOnLine)
        dtSets = DsBaseDatos.Tables("Sets")
        szFechaSQL = "Set > 0"
        szOrdenSQL = "Set"
        drSets = dtSets.Select(szFechaSQL, szOrdenSQL)

        For k = 0 To UBound(drSets)
            szFileOnLine = "<RC ID=""" + Trim(drSets(k).Item("Set")) + """ "
            szFileOnLine = szFileOnLine + "MLC=""" + Trim(drSets(k).Item("ML")) + """ "
            szFileOnLine = szFileOnLine + "MVC=""" + Trim(drSets(k).Item("MV")) + """ "
            szFileOnLine = szFileOnLine + "EST=""" + Trim(drSets(k).Item("Estado")) + """ "
            szFileOnLine = szFileOnLine + " />"

            streamWriter.WriteLine(szFileOnLine)
        Next k
        szFileOnLine = "</RCTOS>"
        streamWriter.WriteLine(szFileOnLine)
    End Sub

    ' ---------------------------------------------------------------------------
    ' Convertir una transcripcion de ANSI a UTF8 
    ' ---------------------------------------------------------------------------
    Public Function ANSI_To_UTF8(ByVal sAnsi As String) As String
        ' Rebuilds the text one character at a time. Codes up to 127 are copied unchanged. Each
        ' listed extended code is replaced by its two-character pair, and any other extended code
        ' becomes a space. The result then passes through FormatearCaracteresRaros.
        Dim szUTF8 As String
        Dim iIndice As Short
        Dim iCodASC As Short
        Dim iLen As Short
        ' --------------------------------------------------------------------------
        szUTF8 = ""
        ' Leer la longitud del texto 
        iLen = Len(sAnsi)
        For iIndice = 1 To iLen
            ' Buscar el caracter ASCII correspondiente 
            iCodASC = Asc(Mid(sAnsi, iIndice, 1))
            If iCodASC > 127 Then
                ' Caracter extendido 
                Select Case iCodASC
                    Case 225
                        ' á 
                        szUTF8 = szUTF8 + Chr(195) + Chr(161)
                    Case 233
                        ' é 
                        szUTF8 = szUTF8 + Chr(195) + Chr(169)
                    Case 237
                        ' í 
                        szUTF8 = szUTF8 + Chr(195) + Chr(173)
                    Case 243
                        ' ó 
                        szUTF8 = szUTF8 + Chr(195) + Chr(179)
                    Case 250
                        ' ú 
                        szUTF8 = szUTF8 + Chr(195) + Chr(186)
                    Case 241
                        ' ñ 
                        szUTF8 = szUTF8 + Chr(195) + Chr(177)
                    Case 209
                        ' Ñ 
                        szUTF8 = szUTF8 + Chr(195) + Chr(145)
                    Case 193
                        ' Á 
                        szUTF8 = szUTF8 + Chr(195) + Chr(129)
                    Case 201
                        ' É 
                        szUTF8 = szUTF8 + Chr(195) + Chr(137)
                    Case 205
                        ' Í 
                        szUTF8 = szUTF8 + Chr(195) + Chr(141)
                    Case 211
                        ' Ó 
                        szUTF8 = szUTF8 + Chr(195) + Chr(147)
                    Case 218
                        ' Ú 
                        szUTF8 = szUTF8 + Chr(195) + Chr(154)
                    Case 231
                        ' ç 
                        szUTF8 = szUTF8 + Chr(195) + Chr(167)
                    Case 199
                        ' Ç 
                        szUTF8 = szUTF8 + Chr(195) + Chr(135)

                    Case 170
                        ' ª 
                        szUTF8 = szUTF8 + Chr(194) + Chr(170)
                    Case 186
                        ' º 
                        szUTF8 = szUTF8 + Chr(194) + Chr(186)
                    Case 228
                        ' ä 
                        szUTF8 = szUTF8 + Chr(195) + Chr(164)
                    Case 235
                        ' ë 
                        szUTF8 = szUTF8 + Chr(195) + Chr(171)
                    Case 239
                        ' ï 
                        szUTF8 = szUTF8 + Chr(195) + Chr(175)
                    Case 246
                        ' ö 
                        szUTF8 = szUTF8 + Chr(195) + Chr(182)
                    Case 252
                        ' ü 
                        szUTF8 = szUTF8 + Chr(195) + Chr(188)
                    Case 196
                        ' Ä 
                        szUTF8 = szUTF8 + Chr(195) + Chr(132)
                    Case 203
                        ' Ë 
                        szUTF8 = szUTF8 + Chr(195) + Chr(139)
                    Case 207
                        ' Ï 
                        szUTF8 = szUTF8 + Chr(195) + Chr(143)
                    Case 214
                        ' Ö 
                        szUTF8 = szUTF8 + Chr(195) + Chr(150)
                    Case 220
                        ' Ü 
                        szUTF8 = szUTF8 + Chr(195) + Chr(156)

                    Case 224
                        ' à 
                        szUTF8 = szUTF8 + Chr(195) + Chr(160)
                    Case 232
                        ' è 
                        szUTF8 = szUTF8 + Chr(195) + Chr(168)
                    Case 236
                        ' ì 
                        szUTF8 = szUTF8 + Chr(195) + Chr(172)
                    Case 242
                        ' ò 
                        szUTF8 = szUTF8 + Chr(195) + Chr(178)
                    Case 249
                        ' ù 
                        szUTF8 = szUTF8 + Chr(195) + Chr(185)
                    Case 192
                        ' À 
                        szUTF8 = szUTF8 + Chr(195) + Chr(128)
                    Case 200
                        ' È 
                        szUTF8 = szUTF8 + Chr(195) + Chr(136)
                    Case 204
                        ' Ì 
                        szUTF8 = szUTF8 + Chr(195) + Chr(140)
                    Case 210
                        ' Ò 
                        szUTF8 = szUTF8 + Chr(195) + Chr(146)
                    Case 217
                        ' Ù 
                        szUTF8 = szUTF8 + Chr(195) + Chr(153)

                    Case 226
                        ' â 
                        szUTF8 = szUTF8 + Chr(195) + Chr(162)
                    Case 234
                        ' ê 
                        szUTF8 = szUTF8 + Chr(195) + Chr(170)
                    Case 238
                        ' î 
                        szUTF8 = szUTF8 + Chr(195) + Chr(174)
                    Case 244
                        ' ô 
                        szUTF8 = szUTF8 + Chr(195) + Chr(180)
                    Case 251
                        ' û 
                        szUTF8 = szUTF8 + Chr(195) + Chr(187)
                    Case 194
                        ' Â 
                        szUTF8 = szUTF8 + Chr(195) + Chr(130)
                    Case 202
                        ' Ê 
                        szUTF8 = szUTF8 + Chr(195) + Chr(138)
                    Case 206
                        ' Î 
                        szUTF8 = szUTF8 + Chr(195) + Chr(142)
                    Case 212
                        ' Ô 
                        szUTF8 = szUTF8 + Chr(195) + Chr(148)
                    Case 219
                        ' Û 
                        szUTF8 = szUTF8 + Chr(195) + Chr(155)
                    Case 180
                        ' ´ 
                        szUTF8 = szUTF8 + Chr(194) + Chr(180)
                    Case 227
                        ' ã 
                        szUTF8 = szUTF8 + Chr(195) + Chr(163)
                    Case 245
                        ' õ 
                        szUTF8 = szUTF8 + Chr(195) + Chr(181)
                    Case 195
                        ' Ã 
                        szUTF8 = szUTF8 + Chr(195) + Chr(131)
                    Case 213
                        ' Õ 
                        szUTF8 = szUTF8 + Chr(195) + Chr(149)
                    Case 154
                        ' š 
                        szUTF8 = szUTF8 + Chr(197) + Chr(161)
                    Case 159
                        ' Ÿ 
                        szUTF8 = szUTF8 + Chr(197) + Chr(184)
                    Case 221
                        ' Ý 
                        szUTF8 = szUTF8 + Chr(195) + Chr(157)
                    Case 253
                        ' ý 
                        szUTF8 = szUTF8 + Chr(195) + Chr(189)
                    Case 255
                        ' ÿ 
                        szUTF8 = szUTF8 + Chr(195) + Chr(191)
                    Case 136
                        ' ˆ 
                        szUTF8 = szUTF8 + Chr(203) + Chr(134)
                    Case 138
                        ' Š 
                        szUTF8 = szUTF8 + Chr(197) + Chr(160)
                    Case 216
                        ' Ø 
                        szUTF8 = szUTF8 + Chr(195) + Chr(152)
                    Case 248
                        ' ø 
                        szUTF8 = szUTF8 + Chr(195) + Chr(184)
                    ' An unlisted extended code is replaced by a single space, so the text keeps a
                    ' character in that position rather than dropping it.
                    Case Else
                        szUTF8 = szUTF8 + " "
                End Select
            Else
                ' Caracter no extendido 
                szUTF8 = szUTF8 + Chr(iCodASC)
            End If
        Next iIndice
        ' Escapar caracteres 
        szUTF8 = FormatearCaracteresRaros(szUTF8)

        ' Escaping runs after the conversion, so the ASCII characters & < > ' and " are each
        ' escaped exactly once.
        ANSI_To_UTF8 = szUTF8
    End Function

    ' ---------------------------------------------------------------------------
    ' Escapar los caracteres especiales de XML 
    ' ---------------------------------------------------------------------------
    Public Function FormatearCaracteresRaros(sTexto As String) As String
        ' Makes five passes, one each for &, <, >, ' and ". Each pass rebuilds the whole string
        ' with that character replaced by its entity. An empty input leaves every loop idle and
        ' returns an empty string. A match past position 32767 does not fit in the Short positions
        ' and throws.
        Dim k, x As Short
        Dim sTemp As String
        Dim sTemp2 As String
        ' --------------------------------------------------------------------------
        '
        ' Convertir los caracteres & < > ' " 
        '
        sTemp = ""
        sTemp2 = sTexto

        ' x marks the first character not yet copied. For each match, the text from x up to the
        ' match is copied, then the entity, and x moves past the match. After the loop the
        ' remaining tail is appended. For example, a<b gives a, then &lt;, then b.
        x = 1
        ' & is escaped first. Doing it later would turn the & of &lt; and the other entities into
        ' &amp;. Example: A&B <"x"> becomes A&amp;B &lt;&quot;x&quot;&gt;.
        k = InStr(sTexto, "&")
        While k
            sTemp = sTemp + Mid(sTemp2, x, k - x) + "&amp;"
            x = k + 1
            k = InStr(k + 1, sTemp2, "&")
        End While

        sTemp = sTemp + Mid(sTemp2, x)
        sTemp2 = sTemp
        sTemp = ""

        x = 1
        k = InStr(sTemp2, "<")
        While k
            sTemp = sTemp + Mid(sTemp2, x, k - x) + "&lt;"
            x = k + 1
            k = InStr(k + 1, sTemp2, "<")
        End While

        sTemp = sTemp + Mid(sTemp2, x)
        sTemp2 = sTemp
        sTemp = ""

        x = 1
        k = InStr(sTemp2, ">")
        While k
            sTemp = sTemp + Mid(sTemp2, x, k - x) + "&gt;"
            x = k + 1
            k = InStr(k + 1, sTemp2, ">")
        End While

        sTemp = sTemp + Mid(sTemp2, x)
        sTemp2 = sTemp
        sTemp = ""

        x = 1
        k = InStr(sTemp2, "'")
        While k
            sTemp = sTemp + Mid(sTemp2, x, k - x) + "&apos;"
            x = k + 1
            k = InStr(k + 1, sTemp2, "'")
        End While

        sTemp = sTemp + Mid(sTemp2, x)
        sTemp2 = sTemp
        sTemp = ""

        x = 1
        k = InStr(sTemp2, Chr(34))
        While k
            sTemp = sTemp + Mid(sTemp2, x, k - x) + "&quot;"
            x = k + 1
            k = InStr(k + 1, sTemp2, Chr(34))
        End While

        sTemp = sTemp + Mid(sTemp2, x)

        FormatearCaracteresRaros = sTemp
    End Function
    ' ----------------------------------------------------------------------------------------------
    ' Incluir en el archivo XML los hechos borrados para que pueda ser restaurado si se requiere 
    ' ----------------------------------------------------------------------------------------------
    Public Sub Xml_IncluirHechosBorrados()
        ' Writes an AEs list holding only the ID of each event row marked Borrado = 1, ordered by
        ' part, minute and second. No other event data is written. With no deleted rows the list
        ' is written empty.
        Dim szFileOnLine As String
        Dim k As Short
        Dim dtPeliculas As DataTable
        Dim drPeliculas() As DataRow
        Dim szOrdenSQL As String
        Dim szFiltroSQL As String
        ' -----------------------------------------------------------------------

        ' Escribir cabecera 
        dtPeliculas = DsBaseDatos.Tables("Peliculas")

        szFileOnLine = "<AEs>"
        streamWriter.WriteLine(szFileOnLine)

        szOrdenSQL = "Parte, Minuto, Segundo"
        ' This is the same Borrado flag that Xml_Pelicula selects with the value 0 to build the
        ' event list.
        szFiltroSQL = " Borrado = 1"
        drPeliculas = dtPeliculas.Select(szFiltroSQL, szOrdenSQL)

        For k = 0 To UBound(drPeliculas)
            szFileOnLine = "<AE ID= """ + Trim(drPeliculas(k).Item("ID")) + """/>"
            streamWriter.WriteLine(szFileOnLine)
        Next k
        szFileOnLine = "</AEs>"
        streamWriter.WriteLine(szFileOnLine)
    End Sub

    ''' <summary>
    ''' Expects MiraRix/Frases elements with an IDM attribute, each holding PEL children with ID,
    ''' TIPO, DESTIPO and DES. Rows are appended to Frases, never replaced, so loading the same file
    ''' twice leaves duplicates. A missing attribute, or an ID outside Short range, aborts the rest
    ''' of the load but keeps the rows already added. A parse error adds nothing.
    ''' </summary>
    Public Sub CargarFrasesEnBD(szFrasesFile As String)
        Dim xmlDoc As Xml.XmlDocument
        Dim xmlNodeListEventos, xmlNodeListFrases As Xml.XmlNodeList
        Dim ListNodesFrases As Xml.XmlNodeList
        Dim i, j, k As Integer
        Dim lCodEvento As Short
        Dim dtFrases As DataTable
        Dim drFrases As DataRow
        ' -------------------------------------------------------------------------
        dtFrases = DsBaseDatos.Tables("Frases")

        ' A missing file is only logged. The Frases table is left unchanged.
        If My.Computer.FileSystem.FileExists(szFrasesFile) Then
            Try
                xmlDoc = New Xml.XmlDocument()
                ' With no resolver set, Load does not fetch external resources such as DTDs while
                ' parsing.
                xmlDoc.XmlResolver = Nothing
                xmlDoc.Load(szFrasesFile)
            Catch ex As Exception
                '
                ' Error en el parser 
                '
                WriteLog("Error de Parseo: " + ex.ToString)
                Exit Sub
            End Try

            'Seleccionar los nodos con todas las frases de un evento
            Try
                ' The path starts at the document element, so the root must be MiraRix for any
                ' Frases element to be found.
                xmlNodeListFrases = xmlDoc.SelectNodes("MiraRix/Frases")

                For i = 0 To xmlNodeListFrases.Count - 1
                    ' The trimmed IDM text is converted implicitly to Short and stored as IDM on
                    ' every row under this element. GetFrase matches that column against its
                    ' language argument.
                    lCodEvento = Trim(xmlNodeListFrases.Item(i).SelectSingleNode("@IDM").Value)

                    ' Buscar el nodo con todas las frases de este evento 
                    xmlNodeListEventos = xmlNodeListFrases.Item(i).SelectNodes("PEL")

                    For j = 0 To xmlNodeListEventos.Count - 1
                        ' Each new row is built from the table schema and passed through
                        ' InicializarRowDS before its five columns are set.
                        drFrases = dtFrases.NewRow
                        InicializarRowDS(drFrases)

                        drFrases.Item("ID") = CShort(Trim(xmlNodeListEventos(j).SelectSingleNode("@ID").Value))
                        drFrases.Item("IDM") = lCodEvento
                        drFrases.Item("TIPO") = CShort(Trim(xmlNodeListEventos(j).SelectSingleNode("@TIPO").Value))
                        drFrases.Item("DESTIPO") = Trim(xmlNodeListEventos(j).SelectSingleNode("@DESTIPO").Value)
                        drFrases.Item("FRASE") = Trim(xmlNodeListEventos(j).SelectSingleNode("@DES").Value)

                        'Añadir al dataset la fila
                        dtFrases.Rows.Add(drFrases)
                    Next j
                Next i
            Catch ex As Exception
                WriteLog(ex.ToString)
                Exit Sub
            End Try

            xmlDoc = Nothing
        Else
            'No existe el fichero
            WriteLog("No existe el fichero de frases: " + szFrasesFile)
        End If
    End Sub

    ''' <summary>
    ''' Filters Frases by ID and IDM, using the language argument as IDM. For example, 12 and 2 give
    ''' the filter ID = 12 AND IDM = 2. The trimmed FRASE of the first match is returned, or an
    ''' empty string when nothing matches. When a file was loaded twice, the first of the duplicate
    ''' rows is returned.
    ''' </summary>
    Public Function GetFrase(idFrase As Integer, idIdioma As Short) As String
        Dim szSQLFiltro As String
        Dim drFrases() As DataRow
        Dim dtFrases As DataTable
        ' -------------------------------------------------------------------------
        dtFrases = DsBaseDatos.Tables("Frases")
        szSQLFiltro = "ID = " + Trim(idFrase) + " AND IDM = " + Trim(idIdioma)
        drFrases = dtFrases.Select(szSQLFiltro)
        If drFrases.Count > 0 Then
            GetFrase = Trim(drFrases(0).Item("FRASE"))
        Else
            GetFrase = ""
        End If
    End Function

End Module
