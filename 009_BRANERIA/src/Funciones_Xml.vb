' Builds a UTF-8 XML results file for one sport and modality of the current championship, then
' publishes it. The flow opens the module-level streamWriter and writes a DG header element. It
' then reads the competition's tests over ODBC and writes a PRUEBA element for each test that has
' results, with Res_Fases_EnPartidos called while that element is open. After closing the file it
' either registers it for remote sending or copies it to the online folder, depending on
' DirectorioOnLine. It relies on shared module state such as sLinea, strDatosEnvio, sCodCampeonato
' and idCompeUnico.
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.VisualBasic

Partial Module Funciones_Xml

    Public Sub Xml_Resultados_Partidos(ByVal idIdioma As Integer, ByVal idDeporte As Integer, ByVal idModalidad As Integer)

        ' When the result count is zero, nothing is written or sent and the routine ends silently.
        If CInt(CheckIfExistenResultadosDeporteModalidad(idDeporte, idModalidad)) <> 0 Then


            'creamos el archivo JOR_ccc_ddddd_mmmmm.Xml en el directorio correspondiente
            Dim i_prueba As Integer
            Dim NomArchivo As String
            Dim ArchivoAEnviar As String
            Dim DtsTmp As DataTable
            Dim sqltmp As String
            Dim OdbcDataAdapterTmp As Odbc.OdbcDataAdapter

            ' Example: idDeporte 12 and idModalidad 3 give "JOR_" & sCodCampeonato &
            ' "_00012_00003.Xml". The five-digit format pads with zeros but does not cut longer
            ' numbers.
            NomArchivo = "JOR" & "_" & sCodCampeonato & "_"
            NomArchivo &= String.Format("{0:00000}", idDeporte) & "_"
            NomArchivo &= String.Format("{0:00000}", idModalidad)
            NomArchivo = NomArchivo & ".Xml"


            ' False overwrites any previous file of the same name. Because streamWriter is a
            ' module field, it is set to Nothing on every path that closes it.
            streamWriter = New StreamWriter(Unidad_Servidor & DIR_FLASH & NomArchivo, False, System.Text.Encoding.UTF8)


            sLinea = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>"
            streamWriter.WriteLine(sLinea)

            sLinea = "<MIRARIX>"
            streamWriter.WriteLine(sLinea)


            ' FN and FG both carry the same file name. DEP is the fixed value 999, which matches
            ' strDatosEnvio.idDep below.
            sLinea = "<DG ID=" & Chr(34) & sCodCampeonato & Chr(34)
            sLinea &= " DES=" & Chr(34) & ANSI_To_UTF8(sCampeonato) & Chr(34)
            sLinea &= " NC=" & Chr(34) & ANSI_To_UTF8(sCampeonatoCorto) & Chr(34)
            sLinea &= " DEP=" & Chr(34) & "999" & Chr(34)
            sLinea &= " IDDEP=" & Chr(34) & Trim(CStr(idDeporte)) & Chr(34)
            sLinea &= " IDMOD=" & Chr(34) & Trim(CStr(idModalidad)) & Chr(34)
            sLinea &= " DEPDES=" & Chr(34) & ANSI_To_UTF8(Trim(GetNbDeporteIdioma(idIdioma, idDeporte))) & Chr(34)
            sLinea &= " MODDES=" & Chr(34) & ANSI_To_UTF8(Trim(GetNbModalidadIdioma(idIdioma, idModalidad))) & Chr(34)
            sLinea &= " FN=" & Chr(34) & NomArchivo & Chr(34)
            sLinea &= " FG=" & Chr(34) & NomArchivo & Chr(34)

            sLinea &= " IDUNICO=" & Chr(34) & Trim(CStr(idCompeUnico)) & Chr(34)
            sLinea &= " IDM=" & Chr(34) & Trim(CStr(idIdioma)) & Chr(34)
            ' Characters 7 to 10 of sFechaDesde are taken. For dd/mm/yyyy text these are the
            ' four-digit year.
            sLinea &= " TEM=" & Chr(34) & Mid(sFechaDesde, 7, 4) & Chr(34)
            sLinea &= " TEMP=" & Chr(34) & Mid(sFechaDesde, 7, 4) & Chr(34)
            Dim dtAhora As DateTime = My.Computer.Clock.LocalTime
            ' TS is the local time as yyyyMMddHHmmss, always 14 digits because of zero padding.
            sLinea &= " TS=" & Chr(34) & String.Format("{0:0000}", dtAhora.Year) & String.Format("{0:00}", dtAhora.Month) &
        String.Format("{0:00}", dtAhora.Day) &
        String.Format("{0:00}", dtAhora.Hour) & String.Format("{0:00}", dtAhora.Minute) &
        String.Format("{0:00}", dtAhora.Second) & Chr(34)

            sLinea &= "></DG>"
            streamWriter.WriteLine(sLinea)

            sLinea = "<RESULTADOS>"
            streamWriter.WriteLine(sLinea)

            ' CREAR LISTA A ENVIAR RESULTADOS XML
            ' ***********************************

            ResetStrArchivoEnviar()
            ' Fills the send descriptor that ResetStrArchivoEnviar has just cleared. Local and
            ' visitor ids stay 0 because the file covers a whole modality, not one match.
            strDatosEnvio.SiglasServicio = "JOR"
            strDatosEnvio.nbServicio = NomArchivo
            strDatosEnvio.SiglasServicioEnHeader = "JOR"
            strDatosEnvio.idCompe = iCodCampeonato
            strDatosEnvio.idCompeUnico = idCompeUnico
            strDatosEnvio.idTemp = idTemporada

            strDatosEnvio.idDep = 999

            strDatosEnvio.idLoc = 0
            strDatosEnvio.idVis = 0

            strDatosEnvio.FG = NomArchivo
            strDatosEnvio.FN = NomArchivo

            'Buscar las pruebas de la Modalidad

            sqltmp = "SELECT DISTINCT(CPR.idPrueba), CON.idTipoParticipante FROM CalendarioPruebas CPR, Conceptos CON WHERE CPR.idCal = " & Trim(CStr(idDeporte))
            sqltmp &= " AND CPR.idCompe = " & Trim(CStr(iCodCampeonato))
            sqltmp &= " AND (CPR.idEstado = 7 OR CPR.idEstado = 1)"
            sqltmp &= " AND CPR.session_id_GSM = " & Trim(CStr(idModalidad))
            sqltmp &= " AND CON.idTipo = " & Trim(CStr(53))
            sqltmp &= " AND CON.idConcepto = CPR.idPrueba"
            sqltmp &= " ORDER BY Fecha, Hora"

            DtsTmp = New DataTable
            Try
                OdbcDataAdapterTmp = New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                OdbcDataAdapterTmp.Fill(DtsTmp)
                OdbcDataAdapterTmp.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                streamWriter.Close()
                streamWriter = Nothing
                Exit Sub
            End Try

            For i_prueba = 0 To DtsTmp.Rows.Count - 1

                ' Tests without results for this modality produce no PRUEBA element at all.
                If CInt(CheckIfExistenResultadosPruebaModalidad(idDeporte, DtsTmp.Rows(i_prueba).Item("idPrueba"), idModalidad)) > 0 Then

                    sLinea = "<PRUEBA"
                    sLinea &= " IDPRU=" & Chr(34) & Trim(CStr(DtsTmp.Rows(i_prueba).Item("idPrueba"))) & Chr(34)
                    sLinea &= " DESPRU=" & Chr(34) & GetNbPruebaIdiomaStats(idIdioma, DtsTmp.Rows(i_prueba).Item("idPrueba")) & Chr(34)
                    sLinea &= " >"
                    streamWriter.WriteLine(sLinea)

                    ' The phases of the test are output here, between the PRUEBA opening and
                    ' closing tags written around this call.
                    Res_Fases_EnPartidos(idIdioma, idDeporte, idModalidad, DtsTmp.Rows(i_prueba).Item("idPrueba"), DtsTmp.Rows(i_prueba).Item("idTipoParticipante"))

                    sLinea = "</PRUEBA>"
                    streamWriter.WriteLine(sLinea)

                End If

            Next

            DtsTmp = Nothing

            sLinea = "</RESULTADOS>"
            streamWriter.WriteLine(sLinea)

            sLinea = "</MIRARIX>"
            streamWriter.WriteLine(sLinea)


            ' The file is flushed and closed before it is registered or copied, so the full
            ' document is on disk first.
            streamWriter.Flush()
            streamWriter.Close()
            streamWriter = Nothing

            ArchivoAEnviar = ""

            ' Any occurrence of "REMOTO" in DirectorioOnLine, in any letter case, selects remote
            ' sending.
            If InStr(UCase(DirectorioOnLine), "REMOTO") > 0 Then
                ' Si se envia de forma remota 
                If SalvarFicheroAEnviar(Unidad_OnLine, Unidad_Servidor & DIR_FLASH & NomArchivo, ArchivoAEnviar) <> 0 Then
                    ' A nonzero return means failure, and the text left in ArchivoAEnviar is
                    ' appended as the error detail.
                    ArchivoAEnviar = "ERROR al guardar en Envios Remotos el archivo " & Unidad_Servidor & DIR_FLASH & NomArchivo & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & ArchivoAEnviar
                    MsgBox(ArchivoAEnviar)
                    Exit Sub
                End If
            Else
                Try
                    ' True overwrites the target, and any copy error is ignored.
                    My.Computer.FileSystem.CopyFile(Unidad_Servidor & DIR_FLASH & NomArchivo, Unidad_OnLine & DirectorioOnLine & NomArchivo, True)
                Catch ex As Exception
                    ' No se hace nada
                End Try
            End If

        End If
    End Sub

End Module
