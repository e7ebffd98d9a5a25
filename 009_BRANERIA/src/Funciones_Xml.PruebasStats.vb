Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Data.Odbc


Partial Module Funciones_Xml

    ''' <summary>
    ''' Writes one FA element per calendar row of the prueba, ordered by FechaUtc then Orden. It
    ''' writes to the shared streamWriter, so it needs the file to be open.
    ''' </summary>
    Public Sub Res_Fases_EnPartidos(idIdioma As Integer, idDeporte As Integer, idModalidad As Integer, idPrueba As Integer, idTipoParticipante As Integer)
        Dim dTableLiga As DataTable
        Dim indice As Integer
        Dim sqtmp As String

        sqtmp = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(iCodCampeonato)
        sqtmp = sqtmp & " AND idCal = " & Trim(idDeporte)
        sqtmp = sqtmp & " AND idPrueba = " & Trim(idPrueba)
        sqtmp = sqtmp & " ORDER BY FechaUtc, Orden"
        dTableLiga = New DataTable
        Try
            Dim DaLiga = New Odbc.OdbcDataAdapter(sqtmp, odbcMysql)
            DaLiga.Fill(dTableLiga)
            DaLiga.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqtmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For indice = 0 To dTableLiga.Rows.Count - 1
            ' FASE 
            sLinea = "<FA CODFA=""" & Trim(dTableLiga.Rows(indice).Item("Jornada")) & """"
            sLinea = sLinea & " NBFA=""" & ANSI_To_UTF8(GetNbFaseIdiomaStats(idIdioma, dTableLiga.Rows(indice).Item("Jornada"), 0)) & """"
            sLinea = sLinea & ">"
            streamWriter.WriteLine(sLinea)
            ListarPartidosDetalle(idIdioma, idDeporte, idModalidad, idPrueba, dTableLiga.Rows(indice).Item("Jornada"), Trim(dTableLiga.Rows(indice).Item("FechaUTC")), idTipoParticipante)
            sLinea = "</FA>"
            streamWriter.WriteLine(sLinea)
        Next

        dTableLiga = Nothing

    End Sub

    Public Sub Xml_Resultados_Pruebas_Stats(idIdioma As Integer, idDeporte As Integer, idModalidad As Integer)
        Dim sNomFich As String
        Dim sRutaFich As String
        Dim dTableLiga As DataTable
        Dim indice As Integer
        Dim sqtmp As String
        Dim sErrorEnvio As String

        ' Comprobar que hay resultados
        If CheckIfExistenResultadosDeporteModalidad(idDeporte, idModalidad) = 0 Then
            Exit Sub
        End If

        ' si iCodCampeonato : CREA EL FICHERO y las columnas (info común) 

        ' FICHERO: Nombre (este se deja en Server xq se archivará).
        sNomFich = "JOP_" & sCodCampeonato & "_"
        ' For deporte 12 and modalidad 3 the name ends in "_00012_00003.Xml". The same name goes
        ' into FN, FG and the sending data.
        sNomFich = sNomFich & String.Format("{0:00000}", idDeporte) & "_"
        sNomFich = sNomFich & String.Format("{0:00000}", idModalidad)
        sNomFich = sNomFich & ".Xml"
        sRutaFich = Unidad_Servidor & DIR_FLASH & sNomFich
        ' Overwrites any earlier file of the same name. Every Res_* method writes through this
        ' shared streamWriter, so they may only run between this line and the Close below.
        streamWriter = New StreamWriter(sRutaFich, False, Encoding.UTF8)

        ' CABECERA XML
        sLinea = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
        streamWriter.WriteLine(sLinea)

        ' Every element written later must sit between this root tag and its closing tag near the
        ' end.
        sLinea = "<MIRARIX>"
        streamWriter.WriteLine(sLinea)

        ' DATOS GENERALES 
        sLinea = "<DG ID=""" & sCodCampeonato & """"
        sLinea = sLinea & " DES=""" & ANSI_To_UTF8(sCampeonato) & """"
        sLinea = sLinea & " NC=""" & ANSI_To_UTF8(sCampeonatoCorto) & """"

        sLinea = sLinea & " DEP=""999"""

        sLinea = sLinea & " IDDEP=""" & Trim(idDeporte) & """"
        sLinea = sLinea & " IDMOD=""" & Trim(idModalidad) & """"
        sLinea = sLinea & " DEPDES=""" & ANSI_To_UTF8(Trim(GetNbDeporteIdioma(idIdioma, idDeporte))) & """"
        sLinea = sLinea & " MODDES=""" & ANSI_To_UTF8(Trim(GetNbModalidadIdioma(idIdioma, idModalidad))) & """"
        sLinea = sLinea & " FN=""" & sNomFich & """"
        sLinea = sLinea & " FG=""" & sNomFich & """"

        sLinea = sLinea & " IDUNICO=""" & Trim(idCompeUnico) & """"

        ' Takes characters 7 to 10 of sFechaDesde, which is the year when the date is held as
        ' dd/mm/yyyy.
        sLinea = sLinea & " TEMP=""" & Mid(sFechaDesde, 7, 4) & """"

        ' Builds a yyyyMMddHHmmss stamp from local time, with each part zero-padded, so month 3
        ' becomes "03".
        Dim dtTS As DateTime = My.Computer.Clock.LocalTime
        sLinea = sLinea & " TS=""" & String.Format("{0:0000}", dtTS.Year) & _
                                String.Format("{0:00}", dtTS.Month) & _
                                String.Format("{0:00}", dtTS.Day) & _
                                String.Format("{0:00}", dtTS.Hour) & _
                                String.Format("{0:00}", dtTS.Minute) & _
                                String.Format("{0:00}", dtTS.Second) & """"
        sLinea = sLinea & "></DG>"
        streamWriter.WriteLine(sLinea)

        ' The sending data is reset and refilled for this file before anything is copied or saved.
        ResetStrArchivoEnviar()
        strDatosEnvio.SiglasServicio = "JOP"
        strDatosEnvio.nbServicio = sNomFich
        strDatosEnvio.SiglasServicioEnHeader = "JOP"  ' Es el valor de SS en la cabecera del fichero de resultados. Tiene que ser 3 letras
        strDatosEnvio.idCompe = iCodCampeonato
        strDatosEnvio.idCompeUnico = idCompeUnico
        strDatosEnvio.idTemp = idTemporada
        strDatosEnvio.idDep = idDeporte
        strDatosEnvio.idLoc = 0
        strDatosEnvio.idVis = 0
        strDatosEnvio.FG = sNomFich
        strDatosEnvio.FN = sNomFich


        ' CABECERA DE CLASIFICACIONES
        sLinea = "<CLASIFICACIONES>"
        streamWriter.WriteLine(sLinea)

        ' TAG PRUEBA 
        '   Seguir con el último que tenga resultados ON LINE pruebas SIN PADRE O QUE TENGAN PADRE EN DOTRO TIPO DE DEPORTE
        '   con PADRE _ Habrá que haberlos metido en el otro servicio.
        sqtmp = "SELECT DISTINCT(CPR.idPrueba), CON.idTipoParticipante FROM CalendarioPruebas CPR, Conceptos CON WHERE CPR.idCal = " & Trim(idDeporte)
        sqtmp = sqtmp & " AND CPR.idCompe = " & Trim(iCodCampeonato)
        ' This state filter must stay the same as the one in Res_Events_Pruebas_Stats. If it
        ' differs, a PRUEBA element could be written with no FA heats inside it.
        sqtmp = sqtmp & " AND (CPR.idEstado = 7 OR CPR.idEstado = 1)"
        sqtmp = sqtmp & " AND CPR.session_id_GSM = " & Trim(idModalidad)
        sqtmp = sqtmp & " AND CON.idTipo = " & Trim(53)
        ' DISTINCT applies to the pair, so a prueba appears once per participant type it is joined
        ' to.
        sqtmp = sqtmp & " AND CPR.idPrueba = CON.idConcepto"
        sqtmp = sqtmp & " ORDER BY CPR.Fecha, CPR.Hora"

        dTableLiga = New DataTable
        Try
            Dim DaLiga = New Odbc.OdbcDataAdapter(sqtmp, odbcMysql)
            DaLiga.Fill(dTableLiga)
            DaLiga.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqtmp & ". Err: " & ex.ToString)
            streamWriter.Close()
            streamWriter = Nothing
            Exit Sub
        End Try

        For indice = 0 To dTableLiga.Rows.Count - 1
            ' FASE 
            sLinea = "<PRUEBA"
            sLinea = sLinea & " IDPRU=""" & Trim(dTableLiga.Rows(indice).Item("idPrueba")) & """"
            sLinea = sLinea & " DESPRU=""" & GetNbPruebaIdiomaStats(idIdioma, Trim(dTableLiga.Rows(indice).Item("idPrueba"))) & """"
            sLinea = sLinea & " >"
            streamWriter.WriteLine(sLinea)
            Res_Events_Pruebas_Stats(idIdioma, idDeporte, idModalidad, dTableLiga.Rows(indice).Item("idPrueba"), dTableLiga.Rows(indice).Item("idTipoParticipante"))
            sLinea = "</PRUEBA>"
            streamWriter.WriteLine(sLinea)
        Next

        dTableLiga = Nothing

        ' CIERRE DEL FICHERO

        ' Fin de las clasificaciones
        sLinea = "</CLASIFICACIONES>"
        streamWriter.WriteLine(sLinea)

        sLinea = "</MIRARIX>"
        streamWriter.WriteLine(sLinea)
        streamWriter.Flush()
        ' The file must be closed before it is copied or saved for sending. Otherwise the copy
        ' could miss buffered data or find the file still in use.
        streamWriter.Close()
        streamWriter = Nothing

        sErrorEnvio = ""

        ' Hay que saber el directorio donde copiarlo y este cambia con la Temporada_web
        If InStr(UCase(DirectorioOnLine), "REMOTO") > 0 Then
            ' A non-zero return means the save failed.
            If SalvarFicheroAEnviar(Unidad_OnLine, Unidad_Servidor & DIR_FLASH & sNomFich, sErrorEnvio) <> 0 Then
                sErrorEnvio = "ERROR al guardar en Envios Remotos el archivo " & Unidad_Servidor & DIR_FLASH & sNomFich & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & sErrorEnvio
                MsgBox(sErrorEnvio)
                Exit Sub
            End If
        Else
            ' Copiar el fichero
            Try
                FileCopy(Unidad_Servidor & DIR_FLASH & sNomFich, Unidad_OnLine & DirectorioOnLine & sNomFich)
            Catch ex As Exception
                ' On a copy failure the generated file stays in the server folder, so it can be
                ' copied again later.
                MsgBox("No se ha podido copiar el archivo: " & Unidad_Servidor & DIR_FLASH & sNomFich & " al directorio: " & Unidad_OnLine & DirectorioOnLine & sNomFich & ". Intentalo más tarde o desde otra máquina. Razon del error: " & ex.ToString)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Writes one FA element per calendar row, or heat, of this prueba, in date and time order.
    ''' Each element holds the placings of that heat.
    ''' </summary>
    Public Sub Res_Events_Pruebas_Stats(idIdioma As Integer, idDeporte As Integer, idModalidad As Integer, idPrueba As Integer, idTipoParticipante As Integer)
        'Buscar si tiene resultados  On line
        ' Resultados ON LINE STATS   
        '   Seguir con el último que tenga resultados ON LINE pruebas SIN PADRE O QUE TENGAN PADRE EN DOTRO TIPO DE DEPORTE
        '   con PADRE _ Habrá que haberlos metido en el otro servicio.
        Dim dTableLiga As DataTable
        Dim indice As Integer
        Dim sqtmp As String

        sqtmp = "SELECT * FROM CalendarioPruebas WHERE idCal = " & Trim(idDeporte)
        sqtmp = sqtmp & " AND idCompe = " & Trim(iCodCampeonato)
        sqtmp = sqtmp & " AND (idEstado = 7 OR idEstado = 1)"
        sqtmp = sqtmp & " AND idPrueba = " & Trim(idPrueba)
        sqtmp = sqtmp & " ORDER BY Fecha, Hora"

        dTableLiga = New DataTable
        Try
            Dim DaLiga = New Odbc.OdbcDataAdapter(sqtmp, odbcMysql)
            DaLiga.Fill(dTableLiga)
            DaLiga.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqtmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        '  PRUEBAS ANTIGUAS    
        For indice = 0 To dTableLiga.Rows.Count - 1

            ' Heats with no stored results are skipped entirely, so no empty FA element is written
            ' for them.
            If CheckIfHayResultados(iCodCampeonato, dTableLiga.Rows(indice).Item("idPruebaUnico")) = False Then
                GoTo fin
            End If

            ' FASE 
            sLinea = "<FA CODFA=""" & Trim(dTableLiga.Rows(indice).Item("Jornada")) & """"
            sLinea = sLinea & " NBFA=""" & ANSI_To_UTF8(GetNbFaseIdiomaStats(idIdioma, dTableLiga.Rows(indice).Item("Jornada"), 0)) & """"
            sLinea = sLinea & " SP=""" & Trim(dTableLiga.Rows(indice).Item("Orden")) & """"
            sLinea = sLinea & " NSP=""" & GetNbSerieIdiomaStats(idIdioma, idDeporte, dTableLiga.Rows(indice).Item("Orden")) & """"
            sLinea = sLinea & " OB=""" & """"
            sLinea = sLinea & " TUTC=""" & Trim(dTableLiga.Rows(indice).Item("FechaUTC")) & """"
            sLinea = sLinea & ">"
            streamWriter.WriteLine(sLinea)
            Res_Event_Prueba_Stats(idIdioma, dTableLiga.Rows(indice).Item("id"), dTableLiga.Rows(indice).Item("idPruebaUnico"), idDeporte, idModalidad, idTipoParticipante)
            sLinea = "</FA>"
            streamWriter.WriteLine(sLinea)
fin:
        Next

        dTableLiga = Nothing
    End Sub

    ''' <summary>
    ''' Writes one PUESTO element per stored result of the calendar row idAgenda.
    ''' </summary>
    Public Sub Res_Event_Prueba_Stats(idIdioma As Integer, idAgenda As Integer, idEventoStats As Long, idDeporte As Integer, idModalidad As Integer, idTipoParticiapante As Int16)
        Dim dTableEsTabla As DataTable
        Dim indice As Integer
        Dim sqtmp As String
        Dim nIndice = 0
        Dim strRegistro As String
        Dim strCodPais As String
        Dim strSiglasPais As String
        Dim nbPais As String

        ' Selecciono los puestos en base a los datos. Los datos vienen de calendario
        sqtmp = "SELECT * FROM Noticias"
        ' Result rows link to the calendar row through FechaCreacion, compared as a quoted string
        ' against the calendar id.
        sqtmp = sqtmp & " WHERE FechaCreacion ='" & Trim(idAgenda) & "'"
        sqtmp = sqtmp & " AND idCompe = " & Trim(iCodCampeonato)
        sqtmp = sqtmp & " AND idSeccion = " & Trim(5000)
        sqtmp = sqtmp & " ORDER BY idAccion, idNoticia"

        dTableEsTabla = New DataTable
        Try
            Dim DaTabla = New Odbc.OdbcDataAdapter(sqtmp, odbcMysql)
            DaTabla.Fill(dTableEsTabla)
            DaTabla.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqtmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        ' Por cada puesto (Noticia) montar un puesto (PUESTO)
        For indice = 0 To dTableEsTabla.Rows.Count - 1
            ' PUESTOS (resultados) METER LOS PUESTOS: CABECERA, GENERAR LO QUE QUIERA Y LUEGO GRABAR CABECERA
            strRegistro = Trim(dTableEsTabla.Rows(indice).Item("Noticia"))
            nIndice = nIndice + 1
            sLinea = "<PUESTO ID="""

            ' Para las pruebas que tienen resultados no individualizados (uno por cada jugador, la posición idAccion = 999) metemos la posición CALCULADA
            ' despues de ordenarlos por puntuación descendente.
            If dTableEsTabla.Rows(indice).Item("idAccion") = 999 Then
                sLinea = sLinea & Trim(nIndice) & """"
            Else
                sLinea = sLinea & Trim(dTableEsTabla.Rows(indice).Item("idAccion")) & """"
            End If

            sLinea = sLinea & " NOM="""

            ' En función del tipo del evento buscar en la tabla correspondiente por la ID del participante en el subtítulo
            Select Case idTipoParticiapante
                Case 1, 3
                    'Personalizado.   Deberá de ser el que participa en la prueba entre las que se juegan en el(los) idLocal.
                    '2ºparticipante-Igual- si es una SOLA PRUEBA.   Para la FMI (Diving) para los hombres y las mujeres(participante de la inscripcion que no pasa por la clasificación que juegan a la vez y tienen que hacer el mismo trabajo que la fase de clasificación)
                    sLinea = sLinea & GetCampoResultado(strRegistro, "EquipoLoc") & """"
                Case 2
                    ' Resultados por países
                    ' Para  esports, idTipoParticipante=2.   3 JJJJ-DDDD-MMMMSS      1 JJJJ-DDDD-MMMMSSXXXX
                    sLinea = sLinea & GetNbPaisIdioma(idIdioma, dTableEsTabla.Rows(indice).Item("SubTitulo")) & """"
                Case Else
                    '   Para II.EE. individuales = 0 LT
                    sLinea = sLinea & GetCampoResultado(strRegistro, "EquipoLoc") & """"
            End Select

            ' Resultado 
            sLinea = sLinea & " RES=""" & GetCampoResultado(strRegistro, "Resultado") & """"
            ' These are cleared for each row so that PAISCOI and PAISISO carry only what the
            ' following call leaves for this participant.
            strSiglasPais = ""
            strCodPais = ""
            nbPais = GetCampoResultado(strRegistro, "idPaisLoc")
            sLinea = sLinea & " PAIS=""" & Get_GruposSiglas_Pais_UsingIdISO(nbPais, strCodPais, strSiglasPais) & """"
            sLinea = sLinea & " PAISCOI=""" & strCodPais & """"
            sLinea = sLinea & " IDPAISISO=""" & nbPais & """"
            sLinea = sLinea & " PAISISO=""" & strSiglasPais & """"
            ' Puesto
            sLinea = sLinea & " PTOF=""" & GetCampoResultado(strRegistro, "idClasificadoLOC") & """"

            ' OBSERVACIONES
            sLinea = sLinea & " OB=""" & GetCampoResultado(strRegistro, "ClasificadoLOC") & """"

            ' IDNOMBRE (participante, sólo a efectos de control interno)
            sLinea = sLinea & " IDNOM=""" & Trim(dTableEsTabla.Rows(indice).Item("SubTitulo")) & """"

            sLinea = sLinea & "></PUESTO>"
            streamWriter.WriteLine(sLinea)
        Next

        dTableEsTabla = Nothing

    End Sub

    Public Function CheckIfHayResultados(idCompe As Integer, idEventoStats As Integer) As Boolean
        Dim sqtmp As String
        Dim dtable As DataTable
        ' Se supone que para que haya resultados se han tenido que grabar todos los que participan, se pusieran o no
        ' nulos o ceros, asi que basta uno.

        CheckIfHayResultados = False

        sqtmp = "SELECT count(*) FROM Noticias WHERE idSeccion = " & Trim(5000)
        sqtmp = sqtmp & " AND idCompe =" & Trim(idCompe)
        ' The event id passed in is matched against the idIdioma column of Noticias.
        sqtmp = sqtmp & " AND idIdioma = " & Trim(idEventoStats)

        dtable = New DataTable
        Try
            Dim DaTabla = New Odbc.OdbcDataAdapter(sqtmp, odbcMysql)
            DaTabla.Fill(dtable)
            DaTabla.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqtmp & ". Err: " & ex.ToString)
            ' A failed count query returns False, so the heat is left out of the file and not
            ' reported as an error.
            Exit Function
        End Try

        If dtable.Rows.Count > 0 Then
            ' count(*) always yields one row, so only its value decides the result.
            If dtable.Rows(0).Item(0) > 0 Then
                CheckIfHayResultados = True
            End If
        End If

        dtable = Nothing

    End Function
End Module
