' Builds a results XML file for one sport and modality of the current championship, then publishes
' it. Xml_Resultados_Partidos_Stats opens the module-level streamWriter and writes the header and
' the DG element. For each event it calls Res_Fases_EnPartidos_Stats, which writes phase elements
' and hands each phase to Res_Event_Prueba_Stats or ListarPartidosDetalleStats. These callees
' write into the same open writer, so they only produce output while the outer routine has it
' open. The remaining functions read a stored day/medal text and turn a day offset from
' sFechaDesde into date strings.
Option Strict Off
Option Explicit On

Imports System.Data.Odbc
Imports System.IO
Imports System.Text

Partial Module Funciones_Xml
    Public Sub Xml_Resultados_Partidos_Stats(ByVal idIdioma As Integer, ByVal idDeporte As Integer, ByVal idModalidad As Integer)

        Dim rsPru As DataTable
        Dim sqlPru As String
        Dim iReg As Integer
        Dim sFichXML As String

        ' Returns before any file is created when the sport/modality has no results, so an earlier
        ' file of the same name is left untouched.
        If CInt(CheckIfExistenResultadosDeporteModalidad(idDeporte, idModalidad)) = 0 Then Exit Sub

        ' The name zero-pads both ids to five digits: idDeporte 12 and idModalidad 3 give
        ' "JOR_<code>_00012_00003.Xml".
        sFichXML = "JOR_" & sCodCampeonato & "_"
        sFichXML = sFichXML & String.Format("{0:00000}", idDeporte) & "_"
        sFichXML = sFichXML & String.Format("{0:00000}", idModalidad) & ".Xml"

        ' Append is False, so an existing file of that name is overwritten. The writer is
        ' module-level because the nested routines write through it too.
        streamWriter = New StreamWriter(Unidad_Servidor & DIR_FLASH & sFichXML, False, Encoding.UTF8)
        sLinea = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
        streamWriter.WriteLine(sLinea)

        sLinea = "<MIRARIX>"
        streamWriter.WriteLine(sLinea)

        sLinea = "<DG ID=""" & sCodCampeonato & """"
        sLinea = sLinea & " DES=""" & ANSI_To_UTF8(sCampeonato) & """"
        sLinea = sLinea & " NC=""" & ANSI_To_UTF8(sCampeonatoCorto) & """"
        ' DEP is fixed at 999, the same value later stored in strDatosEnvio.idDep.
        sLinea = sLinea & " DEP=""999"""
        sLinea = sLinea & " IDDEP=""" & Trim(idDeporte) & """"
        sLinea = sLinea & " IDMOD=""" & Trim(idModalidad) & """"
        sLinea = sLinea & " DEPDES=""" & ANSI_To_UTF8(Trim(GetNbDeporteIdioma(idIdioma, idDeporte))) & """"
        sLinea = sLinea & " MODDES=""" & ANSI_To_UTF8(Trim(GetNbModalidadIdioma(idIdioma, idModalidad))) & """"
        sLinea = sLinea & " FN=""" & sFichXML & """"
        sLinea = sLinea & " FG=""" & sFichXML & """"
        sLinea = sLinea & " IDUNICO=""" & Trim(idCompeUnico) & """"
        ' Characters 7 to 10 of sFechaDesde are taken as the season year, the same positions
        ' GetMesDia and GetYearMesDia read as the year.
        sLinea = sLinea & " TEMP=""" & Mid(sFechaDesde, 7, 4) & """"
        Dim dtTS As DateTime = My.Computer.Clock.LocalTime
        ' TS is a 14-digit local timestamp: four-digit year, then month, day, hour, minute and
        ' second, each zero-padded to two digits.
        sLinea = sLinea & " TS=" & """" & String.Format("{0:0000}", dtTS.Year) _
                                 & String.Format("{0:00}", dtTS.Month) _
                                 & String.Format("{0:00}", dtTS.Day) _
                                 & String.Format("{0:00}", dtTS.Hour) _
                                 & String.Format("{0:00}", dtTS.Minute) _
                                 & String.Format("{0:00}", dtTS.Second) & """"

        sLinea = sLinea & "></DG>"
        streamWriter.WriteLine(sLinea)

        ' Describes the file for sending as a JOR service, with FG and FN both set to the file
        ' name and no home or away ids.
        Call ResetStrArchivoEnviar()
        strDatosEnvio.SiglasServicio = "JOR"
        strDatosEnvio.nbServicio = sFichXML
        strDatosEnvio.SiglasServicioEnHeader = "JOR"
        strDatosEnvio.idCompe = iCodCampeonato
        strDatosEnvio.idCompeUnico = idCompeUnico
        strDatosEnvio.idTemp = idTemporada

        strDatosEnvio.idDep = 999
        strDatosEnvio.idLoc = 0
        strDatosEnvio.idVis = 0
        strDatosEnvio.FG = sFichXML
        strDatosEnvio.FN = sFichXML

        sLinea = "<RESULTADOS>"
        streamWriter.WriteLine(sLinea)

        ' Lists each event in this sport's calendar (idCal) and championship that is in state 7 or
        ' 1, in this modality (session_id_GSM). Each event is joined to its type-53 concept to get
        ' the participant type, which later decides how winners are named. DISTINCT applies to the
        ' event/participant-type pair.
        sqlPru = "SELECT DISTINCT(CPR.idPrueba), CON.idTipoParticipante FROM CalendarioPruebas CPR, Conceptos CON WHERE CPR.idCal = " & Trim(idDeporte)
        sqlPru = sqlPru & " AND CPR.idCompe = " & Trim(iCodCampeonato)
        sqlPru = sqlPru & " AND (CPR.idEstado = 7 OR CPR.idEstado = 1)"
        sqlPru = sqlPru & " AND CPR.session_id_GSM = " & Trim(idModalidad)
        sqlPru = sqlPru & " AND CON.idTipo = " & Trim(53)
        sqlPru = sqlPru & " AND CPR.idPrueba = CON.idConcepto"
        sqlPru = sqlPru & " ORDER BY CPR.Fecha, CPR.Hora"

        rsPru = New DataTable

        Try
            Dim da As OdbcDataAdapter
            da = New OdbcDataAdapter(sqlPru, odbcMysql)
            da.Fill(rsPru)
            da.Dispose()
        Catch ex As Exception
            ' On a query failure the writer is closed and the routine returns. The file then holds
            ' only the lines written so far and is neither saved nor copied.
            MsgBox(", sqltmp = " & sqlPru & ". Err: " & ex.ToString)
            streamWriter.Close()
            streamWriter = Nothing
            Exit Sub
        End Try

        ' With no rows the document is still closed properly, with an empty RESULTADOS element.
        For iReg = 0 To rsPru.Rows.Count - 1

            sLinea = "<PRUEBA"

            sLinea = sLinea & " IDPRU=""" & Trim(rsPru.Rows(iReg).Item("idPrueba")) & """"
            sLinea = sLinea & " DESPRU=""" & GetNbPruebaIdiomaStats(idIdioma, Trim(rsPru.Rows(iReg).Item("idPrueba"))) & """"
            sLinea = sLinea & " >"
            streamWriter.WriteLine(sLinea)

            ' Writes the FA elements of this event into the open writer, between the PRUEBA tags.
            Res_Fases_EnPartidos_Stats(idIdioma, idDeporte, idModalidad, rsPru.Rows(iReg).Item("idPrueba"), rsPru.Rows(iReg).Item("idTipoParticipante"))

            sLinea = "</PRUEBA>"
            streamWriter.WriteLine(sLinea)

        Next iReg

        rsPru = Nothing

        sLinea = "</RESULTADOS>"
        streamWriter.WriteLine(sLinea)
        sLinea = "</MIRARIX>"
        streamWriter.WriteLine(sLinea)
        ' The writer is flushed and closed before publishing, so the copy or saved file holds the
        ' whole document.
        streamWriter.Flush()
        streamWriter.Close()
        streamWriter = Nothing

        'GUARDAR ENVIO 
        Dim sRes = ""
        ' A DirectorioOnLine containing "REMOTO" in any letter case stores the file through
        ' SalvarFicheroAEnviar, and a nonzero return is shown with the detail from sRes. Otherwise
        ' the file is copied over any existing target, and a copy failure is only reported.
        If InStr(UCase(DirectorioOnLine), "REMOTO") > 0 Then
            If SalvarFicheroAEnviar(Unidad_OnLine, Unidad_Servidor & DIR_FLASH & sFichXML, sRes) <> 0 Then
                sRes = "ERROR al guardar en Envios Remotos el archivo " & Unidad_Servidor & DIR_FLASH & sFichXML & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & sRes
                MsgBox(sRes)
                Exit Sub
            End If
        Else
            Try
                My.Computer.FileSystem.CopyFile(Unidad_Servidor & DIR_FLASH & sFichXML, Unidad_OnLine & DirectorioOnLine & sFichXML, True)
            Catch ex As Exception
                MsgBox("No se ha podido copiar el archivo: " & Unidad_Servidor & DIR_FLASH & sFichXML _
                       & " al directorio: " & Unidad_OnLine & DirectorioOnLine & sFichXML _
                       & " Intentalo más tarde o desde otra máquina. Razon del error: " & ex.ToString)
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Writes one FA element per calendar row of this event that has results, and needs
    ''' streamWriter already open. Unlike the outer query, this one does not filter by
    ''' session_id_GSM.
    ''' </summary>
    Public Sub Res_Fases_EnPartidos_Stats(ByVal idIdioma As Integer, ByVal idDeporte As Integer, ByVal idModalidad As Integer, ByVal idPrueba As Integer, ByVal idTipoParticipante As Integer)
        'Partidos o Clasificatoria
        Dim rsCalFs As DataTable
        Dim sqlFs As String
        Dim iRegCal As Integer

        sqlFs = "SELECT * FROM CalendarioPruebas WHERE idCal = " & Trim(idDeporte)
        sqlFs = sqlFs & " AND idCompe = " & Trim(iCodCampeonato)
        sqlFs = sqlFs & " AND (idEstado = 7 OR idEstado = 1)"
        sqlFs = sqlFs & " AND idPrueba = " & Trim(idPrueba)
        sqlFs = sqlFs & " ORDER BY Fecha, Hora"

        rsCalFs = New DataTable
        Try
            Dim daFs As OdbcDataAdapter
            daFs = New OdbcDataAdapter(sqlFs, odbcMysql)
            daFs.Fill(rsCalFs)
            daFs.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlFs & ". Err: " & ex.ToString)
            ' A failed query writes nothing here; the caller still closes the PRUEBA element.
            Exit Sub
        End Try

        For iRegCal = 0 To rsCalFs.Rows.Count - 1

            ' Rows whose idPruebaUnico has no results are skipped entirely, so no empty FA
            ' elements appear.
            If CheckIfHayResultados(iCodCampeonato, rsCalFs.Rows(iRegCal).Item("idPruebaUnico")) = True Then

                'FASE ABIERTA
                sLinea = "<FA CODFA=""" & Trim(rsCalFs.Rows(iRegCal).Item("Jornada")) & """"
                sLinea = sLinea & " SP=""" & Trim(rsCalFs.Rows(iRegCal).Item("Orden")) & """"
                sLinea = sLinea & " NSP=""" & GetNbFaseIdiomaStats(idIdioma, rsCalFs.Rows(iRegCal).Item("Jornada"), 0) & """"
                ' OB is always written empty.
                sLinea = sLinea & " OB=""" & """"
                sLinea = sLinea & " TUTC=""" & Trim(rsCalFs.Rows(iRegCal).Item("FechaUTC")) & """"

                ' DesUTC values "1", "2", "7" and "9" mark match-type phases (TIPENF P), and any
                ' other value marks a classification (E). The same test is repeated below so the
                ' children written match the TIPENF attribute.
                Select Case rsCalFs.Rows(iRegCal).Item("DesUTC")

                    Case "1", "2", "7", "9"
                        'Partidos
                        sLinea = sLinea & " TIPENF=""P"""
                    Case Else
                        'Clasificatoria
                        sLinea = sLinea & " TIPENF=""E"""

                End Select

                sLinea = sLinea & ">"
                streamWriter.WriteLine(sLinea)

                'EVENTOS PRUEBA
                Select Case rsCalFs.Rows(iRegCal).Item("DesUTC")

                    Case "1", "2", "7", "9"

                        ' Match phases are written by Res_Event_Prueba_Stats, using the calendar
                        ' row's id and its idPruebaUnico.
                        Res_Event_Prueba_Stats(idIdioma, rsCalFs.Rows(iRegCal).Item("id"), rsCalFs.Rows(iRegCal).Item("idPruebaUnico"), idDeporte, idModalidad, idTipoParticipante)

                    ' Classification phases list stored rows, with idCal as the sport and the
                    ' trimmed Jornada as the phase code. Jornada is converted to Integer on the
                    ' call, so a non-numeric value throws.
                    Case Else
                        'Clasificatoria
                        ListarPartidosDetalleStats(idIdioma, rsCalFs.Rows(iRegCal).Item("idCal"), idModalidad, idPrueba, Trim(rsCalFs.Rows(iRegCal).Item("Jornada")), idTipoParticipante)

                End Select

                sLinea = "</FA>"
                streamWriter.WriteLine(sLinea)

            End If

        Next iRegCal

        rsCalFs = Nothing

    End Sub
    ''' <summary>
    ''' Writes one PAR element per Noticias row in section 5000 for this championship, sport,
    ''' modality (TipoProtagonista), event (Titulo) and phase (HoraCreacion), ordered by
    ''' HoraRevision then idAccion. The Noticia column holds a result string whose fields are read
    ''' with GetCampoResultado. The home side is emitted as the winner (…G attributes) and the away
    ''' side as the loser (…P).
    ''' </summary>
    Public Sub ListarPartidosDetalleStats(ByVal idIdioma As Integer, ByVal idDeporte As Integer, ByVal idModalidad As Integer, ByVal idPrueba As Integer, ByVal icodFase As Integer, ByVal idTipoParticipante As Integer)
        Dim rs As DataTable
        Dim sql As String
        Dim iReg As Integer

        Dim sCadRes As String
        Dim codEqVis As String
        Dim codPaisLoc As String
        Dim codPaisVis As String

        Dim nomPaisLoc As String, sGruposLoc As String, nomPaisVis As String, sGruposVis As String
        Dim NomEqLoc As String, NomEqVis As String
        Dim sMarcaLoc As String, sMarcaVis As String

        sql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(5000)
        sql = sql & " AND idCompe = " & Trim(iCodCampeonato)
        sql = sql & " AND idDeporte = " & Trim(idDeporte)
        sql = sql & " AND TipoProtagonista = " & Trim(idModalidad)
        sql = sql & " AND Titulo = '" & Trim(idPrueba) & "'"
        sql = sql & " AND HoraCreacion = '" & Trim(icodFase) & "'"
        sql = sql & " ORDER BY HoraRevision, idAccion ASC"

        Dim iCodEvento As Short
        iCodEvento = 1

        rs = New DataTable
        Try
            Dim da As OdbcDataAdapter
            da = New OdbcDataAdapter(sql, odbcMysql)
            da.Fill(rs)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For iReg = 0 To rs.Rows.Count - 1

            sCadRes = Trim(rs.Rows(iReg).Item("Noticia"))

            sLinea = "<PAR ID=""" & Trim(rs.Rows(iReg).Item("idAccion")) & """"
            sLinea = sLinea & " IDGANADOR=""" & ANSI_To_UTF8(Trim(rs.Rows(iReg).Item("Subtitulo"))) & """"

            ' For participant type 2 the winner name comes from a country lookup on Subtitulo. Any
            ' other type uses the EquipoLoc field of the result string.
            Select Case idTipoParticipante

                Case 2
                    ' PAIS
                    sLinea = sLinea & " GANADOR=""" & ANSI_To_UTF8(Trim(GetNbPaisIdioma(idIdioma, rs.Rows(iReg).Item("Subtitulo")))) & """"

                Case Else
                    NomEqLoc = GetCampoResultado(sCadRes, "EquipoLoc")
                    sLinea = sLinea & " GANADOR=""" & ANSI_To_UTF8(NomEqLoc) & """"

            End Select

            sLinea = sLinea & " RES=""" & ANSI_To_UTF8(GetCampoResultado(sCadRes, "Resultado")) & """"

            codPaisLoc = GetCampoResultado(sCadRes, "idPaisLoc")
            nomPaisLoc = ""
            sGruposLoc = ""
            ' The lookup's return value goes into PAISG. sGruposLoc and nomPaisLoc are cleared
            ' first and then emitted as PAISCOIG and PAISISOG, so they stay empty unless the call
            ' sets them.
            sLinea = sLinea & " PAISG=""" & Get_GruposSiglas_Pais_UsingIdISO(codPaisLoc, sGruposLoc, nomPaisLoc) & """"
            sLinea = sLinea & " PAISCOIG=""" & sGruposLoc & """"
            sLinea = sLinea & " IDPAISISOG=""" & codPaisLoc & """"
            sLinea = sLinea & " PAISISOG=""" & nomPaisLoc & """"

            codEqVis = GetCampoResultado(sCadRes, "CodigoVis")
            sLinea = sLinea & " IDPERDEDOR=""" & ANSI_To_UTF8(codEqVis) & """"

            NomEqVis = GetCampoResultado(sCadRes, "EquipoVis")
            sLinea = sLinea & " PERDEDOR=""" & ANSI_To_UTF8(NomEqVis) & """"

            codPaisVis = GetCampoResultado(sCadRes, "idPaisVis")
            nomPaisVis = ""
            sGruposVis = ""

            sLinea = sLinea & " PAISP="""
            sLinea = sLinea & Get_GruposSiglas_Pais_UsingIdISO(codPaisVis, sGruposVis, nomPaisVis) & """"
            sLinea = sLinea & " PAISCOIP=""" & sGruposVis & """"
            sLinea = sLinea & " IDPAISISOP=""" & codPaisVis & """"
            sLinea = sLinea & " PAISISOP=""" & nomPaisVis & """"

            ' PTOF always carries idClasificadoLOC, but METALG keeps it only for "1", "2" or "3":
            ' "2" gives METALG="2", while "4" or empty gives METALG="". The away side gets only
            ' the METALP rule.
            sMarcaLoc = GetCampoResultado(sCadRes, "idClasificadoLOC")
            sLinea = sLinea & " PTOF=""" & sMarcaLoc & """"
            If sMarcaLoc = "1" _
            OrElse sMarcaLoc = "2" _
            OrElse sMarcaLoc = "3" Then
                sLinea = sLinea & " METALG=""" & sMarcaLoc & """"
            Else
                sLinea = sLinea & " METALG=""" & """"
            End If

            sMarcaVis = GetCampoResultado(sCadRes, "idClasificadoVIS")
            If sMarcaVis = "1" _
            OrElse sMarcaVis = "2" _
            OrElse sMarcaVis = "3" Then
                sLinea = sLinea & " METALP=""" & sMarcaVis & """"
            Else
                sLinea = sLinea & " METALP=""" & """"
            End If

            ' TUTC is computed by GetFechaUtcEvento from the row's FechaRevision and
            ' FechaCreacion, with 0 passed in the fourth position.
            sLinea = sLinea & " TUTC=""" & GetFechaUtcEvento(iCodCampeonato, idDeporte, idPrueba, 0, idModalidad, icodFase, Trim(rs.Rows(iReg).Item("FechaRevision")), rs.Rows(iReg).Item("FechaCreacion")) & """"
            sLinea = sLinea & "></PAR>"

            streamWriter.WriteLine(sLinea)

            iCodEvento = iCodEvento + 1

        Next

        rs = Nothing

    End Sub

    ''' <summary>
    ''' Returns the Noticia text of the first section-3000 row for the championship and sport, and
    ''' passes its Subtitulo back through sMedallas. Both stay empty when the query fails, finds no
    ''' rows or Noticia is null. With no ORDER BY, the database decides which row comes first when
    ''' several match.
    ''' </summary>
    Public Function GetStringDiasDeporte(ByVal idCampeonato As Integer, ByVal idDeporte As Integer, ByRef sMedallas As String) As String

        GetStringDiasDeporte = ""
        sMedallas = ""
        Dim rsNot As DataTable
        Dim sqlNot As String
        Dim Res As String

        sqlNot = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(3000) _
               & " AND idCompe = " & Trim(idCampeonato) _
               & " AND idDeporte = " & Trim(idDeporte)

        rsNot = New DataTable
        Try
            Dim da As OdbcDataAdapter
            da = New OdbcDataAdapter(sqlNot, odbcMysql)
            da.Fill(rsNot)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlNot & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If rsNot.Rows.Count > 0 Then

            If IsDBNull(rsNot.Rows(0).Item("Noticia")) = False Then
                Res = rsNot.Rows(0).Item("Noticia")
                sMedallas = rsNot.Rows(0).Item("Subtitulo")
            Else
                Res = ""
                sMedallas = ""
            End If

            GetStringDiasDeporte = Res
        End If

        rsNot = Nothing

    End Function

    Public Function GetMesDia(ByVal iDiaJuegos As Integer) As String
        Dim calculo As System.DateTime
        Dim iDia As Short
        Dim iMes As Short
        ' sFechaDesde is read as positions 1-2 day, 4-5 month and 7-10 year, and the offset is
        ' added to the day. DateSerial rolls an overflowing day into the next month: day 30 of
        ' month 07 plus 3 gives "08-02". Offset 0 returns the start day itself.
        calculo = DateSerial(Mid(sFechaDesde, 7, 4), Mid(sFechaDesde, 4, 2), CInt(Mid(sFechaDesde, 1, 2)) + iDiaJuegos).Date

        iDia = calculo.Day
        iMes = calculo.Month

        GetMesDia = String.Format("{0:00}", iMes) _
                  & "-" & String.Format("{0:00}", iDia)

    End Function

    Public Function GetYearMesDia(ByVal iDiaJuegos As Integer) As String
        Dim calculo As System.DateTime
        Dim iDia As Short
        Dim iMes As Short
        Dim iAno As Short
        ' Same calculation as GetMesDia with the year included, so an offset past December 31
        ' moves into the next year, as "yyyy-MM-dd".
        calculo = DateSerial(Mid(sFechaDesde, 7, 4), Mid(sFechaDesde, 4, 2), CInt(Mid(sFechaDesde, 1, 2)) + iDiaJuegos).Date

        iDia = calculo.Day
        iMes = calculo.Month
        iAno = calculo.Year

        GetYearMesDia = String.Format("{0:0000}", iAno) _
                & "-" & String.Format("{0:00}", iMes) _
                & "-" & String.Format("{0:00}", iDia)

    End Function

End Module
