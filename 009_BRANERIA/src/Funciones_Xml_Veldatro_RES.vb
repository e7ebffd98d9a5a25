' Streams the results part of an XML file, one competition at a time, through the shared
' streamWriter, building each element line in the shared sLinea. Control runs strictly downward.
' VeldaTro_RES_Sacar_Enfrentamientos opens the file and loops over the events of one calendar id.
' For each event, VeldaTro_RES_Sacar_Xml_Competiciones writes the participants and data sections,
' then one fase per phase. Each fase gets one group from VeldaTro_RES_Sacar_Seccion_Grupos, one
' jornada per calendar row from VeldaTro_RES_Sacar_Seccion_Jornadas, and matches from
' VeldaTro_RES_Sacar_Seccion_Partidos. Every writer closes the tags it opened, even when its query
' fails, so the nesting stays balanced while streamWriter is open. All queries are filtered by the
' shared iCodCampeonato and run on odbcMysql.
Imports System.Data.Odbc
Module Funciones_Xml_Veldatro_RES

    '****************************************************************************************
    '*
    '*  SECCION DE RESULTADOS 
    '*
    '****************************************************************************************
    Public Sub VeldaTro_RES_Sacar_Enfrentamientos(ByVal idIdioma As Int32, ByVal iDep As Int16, ByVal sDep As String)

        ' sFichero keeps whatever VeldaTro_Abrir_Fichero returns, so the same value can be handed
        ' back to VeldaTro_Cerrar_Fichero at the end; sDep is not used by this method.
        Dim sFichero$ = "", tbl As DataTable, sSql$, i%

        'Abre el fichero y pone el encabezado
        sFichero = VeldaTro_Abrir_Fichero(idIdioma, iDep)

        ' One row per distinct combination of event, session_id_GSM and participant type for this
        ' championship and calendar id, joined to Conceptos of type 53 to get idTipoParticipante.
        ' DISTINCT covers the whole selected row, so an event with two different session_id_GSM
        ' values yields two rows and therefore two comp elements. Rows come out by UTC date and
        ' then event id, which fixes the order of comp elements in the file.
        sSql = "SELECT DISTINCT(CPR.idPrueba), CPR.session_id_GSM, CON.idTipoParticipante FROM CalendarioPruebas CPR, Conceptos CON "
        ' Trim on a number just turns it into text for concatenation, for example Trim(53) gives
        ' "53"; the same idiom builds every query in this module.
        sSql = sSql & " WHERE CPR.idCompe = " & Trim(iCodCampeonato)
        sSql = sSql & " AND CPR.idCal = " & Trim(iDep)
        sSql = sSql & " AND CON.idTipo = " & Trim(53)
        sSql = sSql & " AND CON.idConcepto = CPR.idPrueba"
        sSql = sSql & " ORDER BY CPR.FechaUtc, CPR.idPrueba"

        tbl = New DataTable
        Try
            ' Fill opens the ODBC connection if it is closed and closes it again afterwards, so
            ' the adapter can be disposed straight after the call.
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(tbl)
            da.Dispose()
        Catch ex As Exception
            ' A failed event query closes the writer, sets it to Nothing and returns without
            ' calling VeldaTro_Cerrar_Fichero, so nothing more is written to the file.
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString) : streamWriter.Close() : streamWriter = Nothing : Exit Sub
        End Try

        Dim iCap%
        Try
        For i = 0 To tbl.Rows.Count - 1
            ' The implicit conversion to Integer throws on a NULL or non-numeric session_id_GSM,
            ' and the Catch below handles that case too. The value travels on as idModalidad, so
            ' it becomes the id_moda attribute and the key for the modality name.
            iCap = Trim(tbl.Rows(i).Item("session_id_GSM"))
            'Competiciones
            VeldaTro_RES_Sacar_Xml_Competiciones(idIdioma, iDep, tbl.Rows(i).Item("idPrueba"), iCap, tbl.Rows(i).Item("idTipoParticipante"))
        Next
        Catch ex As Exception
            ' Any exception from a competition writer, including conversion errors in the nested
            ' writers, which have no Catch of their own, ends the whole file: the writer is closed
            ' and cleared, and the bare Throw passes the original exception and stack to the
            ' caller.
            streamWriter.Close()
            streamWriter = Nothing
            Throw
        End Try
        tbl = Nothing

        'Cierra el fichero
        VeldaTro_Cerrar_Fichero(sFichero)
    End Sub
    ''' <summary>
    ''' Writes one comp element in a fixed order: an opening tag with event and modality ids, the
    ''' localized description, the participants block, the result data section, and a fases block
    ''' with one fase per phase found in the calendar. idModalidad is the session_id_GSM value
    ''' supplied by the caller.
    ''' </summary>
    Sub VeldaTro_RES_Sacar_Xml_Competiciones(ByVal idIdioma As Int32, ByVal iDeporte As Int32, ByVal idPrueba As Int32, ByVal idModalidad As Int32, idTipoParticipante As Int32)
        Dim tbl As DataTable, sSql$, iz%, iNumFases%

        'VeldaTro
        sLinea = "<comp id_comp=" & Chr(34) & Trim(idPrueba) & Chr(34)
        ' Both attribute values are integers, so quoting them with Chr(34) is enough to keep the
        ' tag well formed.
        sLinea = sLinea & " id_moda=" & Chr(34) & Trim(idModalidad) & Chr(34)
        sLinea = sLinea & ">"
        streamWriter.WriteLine(vbTab & vbTab & sLinea)

        Dim sNbPrueba$, sNbNoticia$
        ' The description is the event name, ". " and the modality name, both in the requested
        ' language, wrapped in CDATA so that characters such as < or & in the names do not break
        ' the XML.
        sNbPrueba = GetNbPruebaIdiomaStats(idIdioma, idPrueba)
        sLinea = "<desc_comp><![CDATA[" & sNbPrueba & ". " & GetNbModalidadIdioma(idIdioma, idModalidad) & "]]></desc_comp>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

        'Sección de participantes de la prueba para los resultados
        VeldaTro_RES_Sacar_Seccion_Participantes(idIdioma, iDeporte, idPrueba, idTipoParticipante)

        'Sección de datos
        VeldaTro_Sacar_Seccion_Datos_Res_RES(idIdioma, iDeporte)

        'Sección de Fases
        sSql = "SELECT DISTINCT(Jornada), IFNULL(DesUTC, " & Chr(39) & "0" & Chr(39) & ") as idTipoEnfrentamiento FROM CalendarioPruebas"
        ' Each distinct phase (Jornada) of this event, with the DesUTC column read back as the
        ' confrontation type. IFNULL turns a NULL DesUTC into the text "0". DISTINCT covers both
        ' columns, so one phase stored with two different DesUTC values produces two fase
        ' elements.
        sSql = sSql & " WHERE idCal   = " & Trim(iDeporte)
        sSql = sSql & " AND idCompe = " & Trim(iCodCampeonato)
        sSql = sSql & "   AND idPrueba    = " & Trim(idPrueba)
        sSql = sSql & " ORDER BY FechaUTC, Jornada DESC"

        'Escribe la sección de fases
        streamWriter.WriteLine(vbTab & vbTab & vbTab & "<fases>")
        ' The fases and comp tags are already open at this point, so the failure path below writes
        ' both closing tags before leaving.
        tbl = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(tbl)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            streamWriter.WriteLine(vbTab & vbTab & vbTab & "</fases>")
            streamWriter.WriteLine(vbTab & vbTab & "</comp>")
            Exit Sub
        End Try

        Dim sNbFase$, sTipoEnfrentamientoEtapa$
        For iz = 0 To tbl.Rows.Count - 1
            ' id_fase is the raw Jornada value, clas_gen is fixed at "0", and ord_fase carries
            ' whatever CheckIfFaseTieneMedallas returns for this sport, event and phase.
            sLinea = "<fase id_fase=" & Chr(34) & Trim(tbl.Rows(iz).Item("Jornada")) & Chr(34)
            sLinea = sLinea + " clas_gen=" & Chr(34) & "0" & Chr(34)
            sLinea = sLinea & " ord_fase=" & Chr(34) & Trim(CheckIfFaseTieneMedallas(iDeporte, idPrueba, tbl.Rows(iz).Item("Jornada"))) & Chr(34)
            sLinea = sLinea & ">"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)

            ' The phase name is looked up in the requested language, with the third argument fixed
            ' at 0.
            sNbFase = GetNbFaseIdiomaStats(idIdioma, tbl.Rows(iz).Item("Jornada"), 0)

            sLinea = "<desc_fase><![CDATA[" & sNbFase & "]]></desc_fase>"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Se obtiene el tipo de enfrentamiento, si no se ha informado o no es numérico,
            '   se asume por defecto el tipo 3 (fase de partidos)
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            sTipoEnfrentamientoEtapa = Trim(tbl.Rows(iz).Item("idTipoEnfrentamiento"))
            ' Only text that IsNumeric rejects falls back to "3". An empty DesUTC becomes "3", "5"
            ' stays "5", and a NULL already arrives as "0" from the IFNULL, which stays "0". The
            ' string is converted to Int32 when it is passed to the group writer.
            If Not IsNumeric(sTipoEnfrentamientoEtapa) Then sTipoEnfrentamientoEtapa = "3"

            'Sección grupo
            VeldaTro_RES_Sacar_Seccion_Grupos(idIdioma, iDeporte, idPrueba, idModalidad, tbl.Rows(iz).Item("Jornada"), 1, sTipoEnfrentamientoEtapa)

            'Cierre de etapa
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & "</fase>")
        Next
        ' Dropping the reference only releases the table; the writer state is not affected.
        tbl = Nothing

        'Cierre del bloque de etapa
        streamWriter.WriteLine(vbTab & vbTab & vbTab & "</fases>")

        'Cierre de la competicion
        streamWriter.WriteLine(vbTab & vbTab & "</comp>")
    End Sub
    ''' <summary>
    ''' Writes a grupos block holding a single group, always id 0 with con_clas 0. Inside it goes
    ''' one jornadas block per calendar row of this phase, keyed by the row's Orden. iFas is Int16,
    ''' so a Jornada value outside that range overflows when the caller converts it. iPto and the
    ''' confrontation type are only passed down.
    ''' </summary>
    Sub VeldaTro_RES_Sacar_Seccion_Grupos(ByVal idIdioma As Int32, ByVal iDep As Int16, ByVal iPru As Int32, ByVal iMod As Int32, ByVal iFas As Int16, ByVal iPto As Int16, ByVal iTipoEnfrentamientoFaseSerie As Int32)
        Dim tbl As DataTable, sCon%, iz%, sSql$, sNumGrupo$
        Dim iJor As Integer

        'Seccion de grupos
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "<grupos>")

        'Seccion de grupo
        sLinea = "<grupo id_grupo=" & Chr(34) & "0" & Chr(34)
        sLinea = sLinea & " con_clas=" & Chr(34) & "0" & Chr(34)
        sLinea = sLinea & ">"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

        'Sección de jornadas
        sSql = "SELECT Orden as Jornada FROM CalendarioPruebas WHERE idCompe = " & Trim(iCodCampeonato)
        ' Selects Orden renamed as Jornada for every calendar row of the event and phase, without
        ' DISTINCT. Two rows with the same Orden therefore produce two jornadas blocks with the
        ' same id_jor.
        sSql = sSql & "   AND idCal = " & Trim(iDep)
        sSql = sSql & "   AND idPrueba = " & Trim(iPru)
        sSql = sSql & "   AND Jornada = " & Trim(iFas)
        sSql = sSql & "   ORDER BY Orden"

        ' The grupos and grupo tags are already open, so the failure path closes both before
        ' returning.
        tbl = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(tbl)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</grupo>")
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</grupos>")
            Exit Sub
        End Try
        For iz = 0 To tbl.Rows.Count - 1
            ' An Orden of 0 is written as jornada 1, and the match query then looks for Orden = 1.
            ' For example, Orden values 0 and 2 give id_jor "1" and "2". A NULL Orden cannot be
            ' compared with 0 and throws, and nothing in this method catches it.
            If tbl.Rows(iz).Item("Jornada") = 0 Then
                iJor = 1
            Else
                iJor = tbl.Rows(iz).Item("Jornada")
            End If
            ' The group name argument is always an empty string here, and the jornada number is
            ' the mapped Orden value.
            VeldaTro_RES_Sacar_Seccion_Jornadas(idIdioma, iDep, iPru, iMod, iFas, iPto, "", iTipoEnfrentamientoFaseSerie, iJor)
        Next

        'Cierre de grupo
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</grupo>")

        'Cierre del bloque de grupos
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "</grupos>")
    End Sub
    ''' <summary>
    ''' Writes a jornadas wrapper holding exactly one jornada, so a phase with three calendar rows
    ''' gets three separate jornadas blocks inside its single group. The confrontation type decides
    ''' two things: the tipo_jor letter, and whether the body comes from the series writer or the
    ''' match writer.
    ''' </summary>
    Sub VeldaTro_RES_Sacar_Seccion_Jornadas(ByVal idIdioma As Int32, ByVal iDep As Int16, ByVal iPru As Int32, ByVal iMod As Int32, ByVal iFas As Int16, ByVal iPto As Int16, ByVal sGru As String, ByVal iTipoEnfrentamientoFase As Int32, ByVal Jornada As Integer)
        Dim sNbJor$, iRonda%, sTipoJor$

        Dim sDiaJornada As String
        Dim iJor, Z As Integer

        'Seccion de jornadas
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<jornadas>")

        'Seccion de jornada
        sLinea = "<jornada id_jor=" & Chr(34) & Trim(Jornada) & Chr(34)
        ' Types 1, 2, 7 and 9 are marked "P", and every other value is marked "J". This includes
        ' the 0 that a NULL DesUTC produces, and the default 3.
        Select Case iTipoEnfrentamientoFase
            Case 1, 2, 7, 9
                sLinea = sLinea + " tipo_jor=" & Chr(34) & "P" & Chr(34)
            Case Else
                sLinea = sLinea + " tipo_jor=" & Chr(34) & "J" & Chr(34)
        End Select

        'Sección de fechas de la jornada
        sLinea = sLinea + VeldaTro_RES_Sacar_Seccion_Jornadas_Fechas(idIdioma, iDep, iPru, iMod, iFas, Jornada)

        ' The date function returns either "" or attributes that begin with a space, so the
        ' opening tag is well formed in both cases; the partial tag waits in sLinea during that
        ' call.
        sLinea = sLinea + ">"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Según el tipo de enfrentamiento se muestra de una forma u otra
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Select Case iTipoEnfrentamientoFase
            ' This list must match the "P" list above so that series bodies go only under "P"
            ' jornadas. Types 0, 8, and any value above 9 match neither case and leave the jornada
            ' empty. For example, type 8 is labelled "J" but gets no partidos.
            Case 1, 2, 7, 9
                'Sección de series
                VeldaTro_PRU_Sacar_Seccion_Series(idIdioma, iDep, iPru, iMod, iFas)

            ' The Integer jornada number is narrowed to the Int16 iJor parameter of the match
            ' writer.
            Case 3, 4, 5, 6
                'Sección de partidos
                VeldaTro_RES_Sacar_Seccion_Partidos(idIdioma, iDep, iPru, iMod, iFas, iPto, sGru, Jornada)

        End Select

        'Cierre de jornada
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</jornada>")

        'Cierre del bloque de jornadas
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</jornadas>")
    End Sub

    ''' <summary>
    ''' Writes the partidos of one jornada. It first reads the calendar row for this phase and Orden
    ''' to build schedule attributes that are shared by every match written here. It then reads the
    ''' result records (Noticias) of the event and phase and writes one partido per record, with a
    ''' description, a res element and two partic entries. Which datos are written depends on the
    ''' sport code and on fields parsed out of the record's Noticia text with GetCampoResultado.
    ''' </summary>
    Sub VeldaTro_RES_Sacar_Seccion_Partidos(ByVal idIdioma As Int32, ByVal iDep As Int16, ByVal iPru As Int32, ByVal iMod As Int32, ByVal iFas As Int16, ByVal iPto As Int16, ByVal sGru As String, ByVal iJor As Int16)

        Dim tbl As DataTable, sSql$, sOcupante$(), sPartidoDesc$, iPart%, iz%, sAtrAgenda$, sNoticia$, sFase$, sTamanioJor$, sTiempos$()
        Dim sTipoResultado As String, sTipoEnfrentamiento As String, sIdClasificado As String, sEquipoLOC As String, sEquipoVIS As String

        'Carga de la agenda:

        sSql = "SELECT * FROM CalendarioPruebas WHERE idCompe = " & Trim(iCodCampeonato)
        ' The calendar row is matched on championship, calendar id, event, phase (the Jornada
        ' column) and Orden = iJor.
        sSql = sSql & "   AND idCal = " & Trim(iDep)
        sSql = sSql & "   AND idPrueba = " & Trim(iPru)
        sSql = sSql & "   AND Jornada = " & Trim(iFas)
        sSql = sSql & "   AND Orden= " & Trim(iJor)

        tbl = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(tbl)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString) : Exit Sub
        End Try

        ' Only the first matching calendar row is used. With no row, the partido tags carry just
        ' id_partido.
        If tbl.Rows.Count > 0 Then
            sAtrAgenda = VeldaTro_Sacar_Atributos_Agenda(idIdioma, tbl.Rows(0))
        Else
            sAtrAgenda = ""
        End If
        tbl = Nothing

        'Sección de partidos
        sSql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(5000)
        ' In these records, Titulo holds the event id as text, HoraCreacion holds the phase as
        ' text, Subtitulo holds the local id and idRevision holds the visitor id. The filter uses
        ' event and phase only, not iJor, so every jornada of the same phase lists the same
        ' records.
        sSql = sSql & " AND idDeporte = " & Trim(iDep)
        sSql = sSql & " AND idCompe = " & Trim(iCodCampeonato)
        sSql = sSql & "   AND Titulo = " & Chr(39) & Trim(iPru) & Chr(39)
        sSql = sSql & "   AND HoraCreacion  = " & Chr(39) & Trim(iFas) & Chr(39)
        ' HoraCreacion is fixed by the filter, so records effectively come out in idAccion order.
        sSql = sSql & " ORDER BY HoraCreacion, idAccion"

        'Escribe la sección de partidos
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<partidos>")
        ' id_partido is a running count within this call (1, 2, 3 …) that restarts for each
        ' jornada, not a database key.
        iPart = 0
        tbl = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(tbl)
            da.Dispose()
        Catch ex As Exception
            ' Only the partidos tag has been opened by this method so far, so it is the only one
            ' closed on failure.
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</partidos>")
            Exit Sub
        End Try
        For iz = 0 To tbl.Rows.Count - 1
            iPart = iPart + 1

            'Cabecera del partido
            sLinea = "<partido id_partido=" & Chr(34) & Trim(iPart) & Chr(34)
            ' A NULL Noticia cannot be converted to String and throws; nothing in this method
            ' catches it.
            sNoticia = tbl.Rows(iz).Item("Noticia")
            ' The same agenda attributes are repeated on every partido of the jornada, because
            ' they come from a single calendar row.
            sLinea = sLinea & sAtrAgenda
            sLinea = sLinea & ">"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            'Los nombres de los equipos se tienen que obtener de la noticia
            sEquipoLOC = GetCampoResultado(sNoticia, "EquipoLoc")
            sEquipoVIS = GetCampoResultado(sNoticia, "EquipoVis")
            Dim sIdTipoParticipante As String = GetCampoResultado(sNoticia, "idTipoParticipante")
            ' When the record's idTipoParticipante field is "2", Subtitulo and idRevision are
            ' treated as country ids. The team names are then replaced by localized country names.
            If sIdTipoParticipante = "2" Then
                sEquipoLOC = GetNbPaisIdioma(idIdioma, tbl.Rows(iz).Item("Subtitulo"))
                sEquipoVIS = GetNbPaisIdioma(idIdioma, tbl.Rows(iz).Item("idRevision"))
            End If

            sLinea = "<desc_partido><![CDATA[" & Trim(sEquipoLOC) & " - " & Trim(sEquipoVIS) & "]]></desc_partido>"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            'Sección de resultados. Si hay participantes Local y Visitante es que existe un resultado concreto
            sTipoEnfrentamiento = ""
            ' From here on, sEquipoLOC is reused as a scratch variable for successive record
            ' fields: the result type, the medals and the Resultado text. The local name is no
            ' longer needed once desc_partido has been written.
            sEquipoLOC = GetCampoResultado(sNoticia, "TipoResultado")

            ' For sport codes 21, 44 and 78, the datos attribute is the record's TipoResultado
            ' text as it stands, possibly empty. Code 33 always gets "1_2_3_4", and every other
            ' code gets "1". This value also picks the dato branches below, so for the fixed codes
            ' the If tests on "1" always hold.
            Select Case iDep
                Case 21, 44, 78 'Boxeo, lucha, tenis mesa
                    sTipoEnfrentamiento = sEquipoLOC
                Case 25, 34, 35, 45, 46 'Atletismo, ciclismo en pista, ciclismo carretera, luge y bósleig.
                    sTipoEnfrentamiento = "1"
                Case 33
                    sTipoEnfrentamiento = "1_2_3_4" 'gimnasia rítmica
                Case Else
                    sTipoEnfrentamiento = "1"
            End Select

            'Cabecera del resultado
            sLinea = "<res datos=" & Chr(34) & (sTipoEnfrentamiento) & Chr(34)
            sLinea = sLinea & ">"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            'Datos del participante Local
            sLinea = "<partic id_partic=" & Chr(34) & Trim(tbl.Rows(iz).Item("SubTitulo")) & Chr(34)
            sLinea = sLinea & " ganador=" & Chr(34) & "1" & Chr(34)
            sIdClasificado = ""
            sEquipoLOC = GetCampoResultado(sNoticia, "idClasificadoLOC")
            ' Only "1", "2" or "3" in idClasificadoLOC produce a localized medal name. Anything
            ' else, including an empty field, leaves medalla="".
            Select Case sEquipoLOC
                Case "1"
                    sIdClasificado = GetNbClasificadoIdioma(idIdioma, 1)
                Case "2"
                    sIdClasificado = GetNbClasificadoIdioma(idIdioma, 2)
                Case "3"
                    sIdClasificado = GetNbClasificadoIdioma(idIdioma, 3)
            End Select
            sLinea = sLinea + " medalla=" & Chr(34) & sIdClasificado & Chr(34)
            sLinea = sLinea & ">"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            'Resultados
            sEquipoLOC = GetCampoResultado(sNoticia, "Resultado")
            ' Resultado holds the local part before a "-" and the visitor part after it. The local
            ' branches read element 0, and the visitor branches read element 1. For example,
            ' "12-34" gives "12" for the local entry and "34" for the visitor entry.
            Select Case iDep
                Case 21 'Boxeo
                    Select Case sTipoEnfrentamiento
                        ' Local entry for code 21: types 1, 15 and 16 get dato 1 with localized
                        ' result text 1, types 4 and 6 get their own localized texts, and types 2,
                        ' 5 and 7 get an empty dato 7. Any other type, including an empty one,
                        ' writes no dato.
                        Case "1", "15", "16"
                            sLinea = "<dato id_dato=" & Chr(34) & "1" & Chr(34) & "><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "2"
                            'Duración de la pelea
                            sLinea = "<dato id_dato=" & Chr(34) & "7" & Chr(34) & "><![CDATA[]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "3"
                            'Tiempo al Ko
                            If Trim(sEquipoLOC) <> "" Then
                                sTiempos = Split(sEquipoLOC, "-")
                                sLinea = "<dato id_dato=" & Chr(34) & "3" & Chr(34) & "><![CDATA[" & Trim(sTiempos(0)) & "]]></dato>"
                            Else
                                sLinea = "<dato id_dato=" & Chr(34) & "7" & Chr(34) & "><![CDATA[]]></dato>"
                            End If
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "4"
                            'Cartas
                            sLinea = "<dato id_dato=" & Chr(34) & "4" & Chr(34) & "><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 4) & "]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "5"
                            'Descalificacion
                            sLinea = "<dato id_dato=" & Chr(34) & "7" & Chr(34) & "><![CDATA[]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "6"
                            'KOTechnico
                            sLinea = "<dato id_dato=" & Chr(34) & "6" & Chr(34) & "><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 6) & "]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "7"
                            'Tiempo al puntos
                            sLinea = "<dato id_dato=" & Chr(34) & "7" & Chr(34) & "><![CDATA[]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End Select
                ' Local entry for codes 44 and 78: the same as code 21, except that type 5 writes
                ' dato 5 with localized text 5 instead of an empty dato 7.
                Case 44, 78 'lucha, tenis mesa
                    Select Case sTipoEnfrentamiento
                        Case "1", "15", "16"
                            sLinea = "<dato id_dato=" & Chr(34) & "1" & Chr(34) & "><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "2"
                            'Duración de la pelea
                            sLinea = "<dato id_dato=" & Chr(34) & "7" & Chr(34) & "><![CDATA[]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "3"
                            'Tiempo al Ko
                            If Trim(sEquipoLOC) <> "" Then
                                sTiempos = Split(sEquipoLOC, "-")
                                sLinea = "<dato id_dato=" & Chr(34) & "3" & Chr(34) & "><![CDATA[" & Trim(sTiempos(0)) & "]]></dato>"
                            Else
                                sLinea = "<dato id_dato=" & Chr(34) & "7" & Chr(34) & "><![CDATA[]]></dato>"
                            End If
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "4"
                            'Cartas
                            sLinea = "<dato id_dato=" & Chr(34) & "4" & Chr(34) & "><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 4) & "]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "5"
                            'Aplausos
                            sLinea = "<dato id_dato=" & Chr(34) & "5" & Chr(34) & "><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 5) & "]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "6"
                            'KOTechnico
                            sLinea = "<dato id_dato=" & Chr(34) & "6" & Chr(34) & "><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 6) & "]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "7"
                            'Tiempo al puntos
                            sLinea = "<dato id_dato=" & Chr(34) & "7" & Chr(34) & "><![CDATA[]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End Select
                Case 25, 34, 35, 45, 46 'Atletismo, ciclismo en pista, ciclismo carretera, luge y bósleig.
                    ' Split of an empty string returns one empty element, so a missing Resultado
                    ' still writes an empty dato 1 for the local entry.
                    If sTipoEnfrentamiento = "1" Then
                        sTiempos = Split(sEquipoLOC, "-")
                        sLinea = "<dato id_dato=" & Chr(34) & "1" & Chr(34) & "><![CDATA[" & Trim(sTiempos(0)) & "]]></dato>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If
                Case 33
                    'Gimnasia rítimica
                    sTiempos = Split(sEquipoLOC, "-")
                    ' Each character of the local part becomes its own dato, numbered from 1. For
                    ' example, "975" gives dato 1 "9", dato 2 "7" and dato 3 "5". Parts longer
                    ' than four characters are written in full, with ids beyond 4.
                    For iDato = 1 To Len(sTiempos(0))
                        sLinea = "<dato id_dato=" & Chr(34) & Trim(iDato) & Chr(34) & "><![CDATA[" & Trim(Mid(sTiempos(0), iDato, 1)) & "]]></dato>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    Next
                    ' Short parts are padded with "0" datos up to id 4. In the example "975"
                    ' above, this adds dato 4 "0", so there are always at least four datos.
                    If Len(sTiempos(0)) < 4 Then
                        For iDato = Len(sTiempos(0)) + 1 To 4
                            sLinea = "<dato id_dato=" & Chr(34) & Trim(iDato) & Chr(34) & "><![CDATA[0]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Next
                    End If
                Case Else
                    ' For the codes handled here, sTipoEnfrentamiento is always "1", so the first
                    ' part of Resultado is always written as dato 1.
                    If sTipoEnfrentamiento = "1" Then
                        'Tiempo en foto-finish
                        sTiempos = Split(sEquipoLOC, "-")
                        sLinea = "<dato id_dato=" & Chr(34) & "1" & Chr(34) & "><![CDATA[" & Trim(sTiempos(0)) & "]]></dato>"
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If
            End Select

            'Cierre datos del participante Local
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</partic>")

            'Datos del participante Visitante
            sEquipoVIS = Trim(tbl.Rows(iz).Item("idRevision"))
            ' The visitor entry is identified by idRevision; Trim is applied once when the value
            ' is read and again here.
            sLinea = "<partic id_partic=" & Chr(34) & Trim(sEquipoVIS) & Chr(34)
            sLinea = sLinea & " ganador=" & Chr(34) & "0" & Chr(34)
            sIdClasificado = ""

            ' Same medal mapping as for the local entry, read from idClasificadoVIS.
            sEquipoLOC = GetCampoResultado(sNoticia, "idClasificadoVIS")
            Select Case sEquipoLOC
                Case "1"
                    sIdClasificado = GetNbClasificadoIdioma(idIdioma, 1)
                Case "2"
                    sIdClasificado = GetNbClasificadoIdioma(idIdioma, 2)
                Case "3"
                    sIdClasificado = GetNbClasificadoIdioma(idIdioma, 3)
            End Select
            sLinea = sLinea + " medalla=" & Chr(34) & sIdClasificado & Chr(34)
            sLinea = sLinea & ">"
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

            'Resultados
            sEquipoLOC = GetCampoResultado(sNoticia, "Resultado")
            ' The visitor branches read element 1 of Resultado and check Length > 1 first, because
            ' a Resultado with no "-" splits into a single element.
            Select Case iDep
                Case 21 'Boxeo
                    Select Case sTipoEnfrentamiento
                        ' Visitor entry for code 21: only type "1" writes the empty dato 7, so
                        ' types 15 and 16, which give the local entry a dato, give the visitor
                        ' none.
                        Case "1"
                            sLinea = "<dato id_dato=" & Chr(34) & "7" & Chr(34) & "><![CDATA[]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "2"
                            'Duración de la pelea
                            sLinea = "<dato id_dato=" & Chr(34) & "2" & Chr(34) & "><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 2) & "]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "3"
                            'Tiempo al Ko
                            If Trim(sEquipoLOC) <> "" Then
                                sTiempos = Split(sEquipoLOC, "-")
                                If sTiempos.Length > 1 Then
                                    sLinea = "<dato id_dato=" & Chr(34) & "3" & Chr(34) & "><![CDATA[" & Trim(sTiempos(1)) & "]]></dato>"
                                Else
                                    sLinea = "<dato id_dato=" & Chr(34) & "7" & Chr(34) & "><![CDATA[]]></dato>"
                                End If
                            Else
                                sLinea = "<dato id_dato=" & Chr(34) & "7" & Chr(34) & "><![CDATA[]]></dato>"
                            End If
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "4"
                            'Cartas
                            sLinea = "<dato id_dato=" & Chr(34) & "7" & Chr(34) & "><![CDATA[]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        ' Types 5 and 7 both end up writing dato 5 with localized result text 5
                        ' for the visitor.
                        Case "5", "7"
                            'Descalificacion
                            sLinea = "<dato id_dato=" & Chr(34) & "5" & Chr(34) & "><![CDATA[Descalificado]]></dato>"
                            sLinea = "<dato id_dato=" & Chr(34) & "5" & Chr(34) & "><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 5) & "]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "6"
                            'KOTechnico
                            sLinea = "<dato id_dato=" & Chr(34) & "7" & Chr(34) & "><![CDATA[]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End Select
                Case 44, 78 'lucha, tenis mesa
                    Select Case sTipoEnfrentamiento
                        ' Visitor entry for codes 44 and 78: types 1, 15 and 16 write the fixed
                        ' text "K.O." as dato 1 rather than a localized text. Type 4 writes an
                        ' empty dato 4, and types 2, 6 and 7 write an empty dato 7.
                        Case "1", "15", "16"
                            sLinea = "<dato id_dato=" & Chr(34) & "1" & Chr(34) & "><![CDATA[K.O.]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "2"
                            'Duración de la pelea
                            sLinea = "<dato id_dato=" & Chr(34) & "7" & Chr(34) & "><![CDATA[]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "3"
                            'Tiempo al Ko
                            If Trim(sEquipoLOC) <> "" Then
                                sTiempos = Split(sEquipoLOC, "-")
                                If sTiempos.Length > 1 Then
                                    sLinea = "<dato id_dato=" & Chr(34) & "3" & Chr(34) & "><![CDATA[" & Trim(sTiempos(1)) & "]]></dato>"
                                Else
                                    sLinea = "<dato id_dato=" & Chr(34) & "7" & Chr(34) & "><![CDATA[]]></dato>"
                                End If
                            Else
                                sLinea = "<dato id_dato=" & Chr(34) & "7" & Chr(34) & "><![CDATA[]]></dato>"
                            End If
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "4"
                            'Cartas
                            sLinea = "<dato id_dato=" & Chr(34) & "4" & Chr(34) & "><![CDATA[]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "5"
                            'Aplausos
                            sLinea = "<dato id_dato=" & Chr(34) & "5" & Chr(34) & "><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 5) & "]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "6"
                            'KOTechnico
                            sLinea = "<dato id_dato=" & Chr(34) & "7" & Chr(34) & "><![CDATA[]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Case "7"
                            'Tiempo al puntos
                            sLinea = "<dato id_dato=" & Chr(34) & "7" & Chr(34) & "><![CDATA[]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End Select
                Case 25, 34, 35, 45, 46 'Atletismo, ciclismo en pista, ciclismo carretera, luge y bósleig.
                    If sTipoEnfrentamiento = "1" Then
                        sTiempos = Split(sEquipoLOC, "-")
                        ' Without a visitor part, an empty dato 1 is still written, so both
                        ' entries carry dato 1.
                        If sTiempos.Length > 1 Then
                            sLinea = "<dato id_dato=" & Chr(34) & "1" & Chr(34) & "><![CDATA[" & Trim(sTiempos(1)) & "]]></dato>"
                        Else
                            sLinea = "<dato id_dato=" & Chr(34) & "1" & Chr(34) & "><![CDATA[]]></dato>"
                        End If
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If
                Case 33
                    'Gimnasia rítimica
                    sTiempos = Split(sEquipoLOC, "-")
                    ' Same per-character expansion and "0" padding as for the local entry, applied
                    ' to the visitor part. With no visitor part at all, datos 1 to 4 are all "0";
                    ' for example, Resultado "975" gives the visitor four zeros.
                    If sTiempos.Length > 1 Then
                        For iDato = 1 To Len(sTiempos(1))
                            sLinea = "<dato id_dato=" & Chr(34) & Trim(iDato) & Chr(34) & "><![CDATA[" & Trim(Mid(sTiempos(1), iDato, 1)) & "]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Next
                        If Len(sTiempos(1)) < 4 Then
                            For iDato = Len(sTiempos(1)) + 1 To 4
                                sLinea = "<dato id_dato=" & Chr(34) & Trim(iDato) & Chr(34) & "><![CDATA[0]]></dato>"
                                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                            Next
                        End If
                    Else
                        For iDato = 1 To 4
                            sLinea = "<dato id_dato=" & Chr(34) & Trim(iDato) & Chr(34) & "><![CDATA[0]]></dato>"
                            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                        Next
                    End If
                Case Else
                    ' As for the local entry, this test always holds for these codes. A missing
                    ' visitor part yields an empty dato 1.
                    If sTipoEnfrentamiento = "1" Then
                        'Tiempo en foto-finish
                        sTiempos = Split(sEquipoLOC, "-")
                        If sTiempos.Length > 1 Then
                            sLinea = "<dato id_dato=" & Chr(34) & "1" & Chr(34) & "><![CDATA[" & Trim(sTiempos(1)) & "]]></dato>"
                        Else
                            sLinea = "<dato id_dato=" & Chr(34) & "1" & Chr(34) & "><![CDATA[]]></dato>"
                        End If
                        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)
                    End If
            End Select
            'Cierre datos del participante Visitante
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</partic>")

            'Cierre del resultado
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</res>")

            'Cierre del partido
            streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</partido>")

        Next
        ' The partidos tag closes after the loop, so an event with no records still produces an
        ' empty partidos element.
        tbl = Nothing

        'Cierre del bloque de partidos
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</partidos>")
    End Sub
    ''' <summary>
    ''' Every participant type is forwarded unchanged to the single writer below.
    ''' </summary>
    Public Sub VeldaTro_RES_Sacar_Seccion_Participantes(ByVal idIdioma As Int32, ByVal iDeporte As Int32, ByVal idPrueba As Int32, idTipoParticipante As Int32)
        VeldaTro_RES_Sacar_Seccion_Participantes_Individual(idIdioma, iDeporte, idPrueba, idTipoParticipante)
    End Sub
    ''' <summary>
    ''' Writes the participantes block for one event in two passes. The first lists each distinct
    ''' local id (Subtitulo) found in the result records. The second lists each distinct visitor id
    ''' (idRevision) not already listed. Each id is joined to the player, country or team tables
    ''' according to the participant type. bParticAbierto records whether a partic tag is open, so
    ''' that the outer Catch can close it.
    ''' </summary>
    Public Sub VeldaTro_RES_Sacar_Seccion_Participantes_Individual(ByVal idIdioma As Int32, ByVal iDeporte As Int32, ByVal idPrueba As Int32, idTipoParticipante As Int32)
        Dim bParticAbierto As Boolean = False
        Try
            Dim tbl As DataTable, sSql$, i%, idPart$

            ' The partic_tipo letter is "E" for type 2 and "G" for type 3; type 1 and any other
            ' value get "I".
            Select Case idTipoParticipante
                Case 1
                    sLinea = "<participantes partic_tipo=" & Chr(34) & "I" & Chr(34) & ">"
                Case 2
                    sLinea = "<participantes partic_tipo=" & Chr(34) & "E" & Chr(34) & ">"
                Case 3
                    sLinea = "<participantes partic_tipo=" & Chr(34) & "G" & Chr(34) & ">"
                Case Else
                    sLinea = "<participantes partic_tipo=" & Chr(34) & "I" & Chr(34) & ">"
            End Select
            streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

            sSql = ""
            Select Case idTipoParticipante
                ' Case 1, Is < 1 and Is > 3 together cover every value except 2 and 3, so sSql is
                ' never left empty. For example, type 0 uses the player query.
                Case 1, Is < 1, Is > 3
                    sSql = "SELECT DISTINCT (NT.Subtitulo), JUG.nbJugador, JUG.Pais, PAI.idPaisISO, PAI.PaisINT , PAI.AlfaISO3 as PaisISO FROM Noticias NT, Jugadores JUG, Paises PAI"
                    sSql = sSql & " WHERE NT.idSeccion = " & Trim(5000)
                    sSql = sSql & "   AND NT.idCompe = " & Trim(iCodCampeonato)
                    sSql = sSql & "   AND NT.idDeporte = " & Trim(iDeporte)
                    sSql = sSql & "   AND NT.Titulo = '" & Trim(idPrueba) & "'"
                    ' Subtitulo is cast to UNSIGNED so that it can be compared numerically with
                    ' the player id; the player's country name then links to the Paises row.
                    sSql = sSql & "   AND CAST(NT.Subtitulo AS UNSIGNED) = JUG.idJugador AND JUG.Pais = PAI.Pais"

                Case 2
                    ' For country participants, the country name is renamed nbJugador, so the loop
                    ' below can read the same column names in all three cases. Every variant must
                    ' supply Subtitulo (or idRevision), nbJugador, PaisINT, PaisISO and idPaisISO.
                    sSql = "SELECT DISTINCT(NT.Subtitulo), PAI.nbPais as nbJugador, PAI.idPaisISO, PAI.PaisINT, PAI.Pais, PAI.AlfaISO3 as PaisISO FROM Noticias NT, Paises PAI"
                    sSql = sSql & " WHERE NT.idSeccion = " & Trim(5000)
                    sSql = sSql & "   AND NT.idCompe = " & Trim(iCodCampeonato)
                    sSql = sSql & "   AND NT.idDeporte = " & Trim(iDeporte)
                    sSql = sSql & "   AND NT.Titulo = '" & Trim(idPrueba) & "'"
                    sSql = sSql & "   AND CAST(NT.Subtitulo AS UNSIGNED) = PAI.idPaisISO"

                Case 3
                    sSql = "SELECT DISTINCT (NT.Subtitulo), EQU.nbEquipo as nbJugador, EQU.Pais, PAI.idPaisISO, PAI.PaisINT, PAI.AlfaISO3 as PaisISO FROM Noticias NT, Equipos EQU, Paises PAI"
                    sSql = sSql & " WHERE NT.idSeccion = " & Trim(5000)
                    sSql = sSql & "   AND NT.idCompe = " & Trim(iCodCampeonato)
                    sSql = sSql & "   AND NT.idDeporte = " & Trim(iDeporte)
                    sSql = sSql & "   AND NT.Titulo = '" & Trim(idPrueba) & "'"
                    sSql = sSql & "   AND CAST(NT.Subtitulo AS UNSIGNED) = EQU.idEquipo AND EQU.Pais = PAI.Pais"
            End Select

            ' idPart collects the local ids as a comma-separated list, used to exclude them from
            ' the visitor pass.
            idPart = ""
            tbl = New DataTable
            Try
                Dim da As New OdbcDataAdapter(sSql, odbcMysql)
                da.Fill(tbl)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                streamWriter.WriteLine(vbTab & vbTab & vbTab & "</participantes>")
                Exit Sub
            End Try
            For i = 0 To tbl.Rows.Count - 1
                ' id_pais and PaisCOI are both filled from PaisINT.
                sLinea = "<partic id_partic=" & Chr(34) & Trim(tbl.Rows(i).Item("Subtitulo")) & Chr(34)
                sLinea = sLinea & " id_pais=" & Chr(34) & Trim(tbl.Rows(i).Item("PaisINT")) & Chr(34)
                sLinea = sLinea & " PaisCOI=" & Chr(34) & Trim(tbl.Rows(i).Item("PaisINT")) & Chr(34)
                sLinea = sLinea & " PaisISO=" & Chr(34) & Trim(tbl.Rows(i).Item("PaisISO")) & Chr(34)
                sLinea = sLinea & " idPaisISO=" & Chr(34) & Trim(tbl.Rows(i).Item("idPaisISO")) & Chr(34)
                sLinea = sLinea & ">"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                bParticAbierto = True

                ' The comma goes in before every id except the first. For example, local ids 12
                ' and 40 give "12,40", which becomes NOT IN (12,40) in the second query.
                If idPart <> "" Then idPart = idPart & ","
                idPart = idPart & Trim(tbl.Rows(i).Item("Subtitulo"))

                'nombre del jugador
                sLinea = "<nom><![CDATA[" & Replace(Trim(tbl.Rows(i).Item("nbJugador")), Chr(39), "´") & "]]></nom>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & "</partic>")
                bParticAbierto = False
            Next
            tbl = Nothing

            sSql = ""
            Select Case idTipoParticipante
                Case 1, Is < 1, Is > 3
                    ' Second pass: idRevision is compared with the player, country or team id
                    ' directly, without a CAST.
                    sSql = "SELECT DISTINCT (NT.idRevision), JUG.nbJugador, JUG.Pais, PAI.idPaisISO, PAI.PaisINT, PAI.AlfaISO3 as PaisISO FROM Noticias NT, Jugadores JUG, Paises PAI"
                    sSql = sSql & " WHERE NT.idSeccion = " & Trim(5000)
                    sSql = sSql & "   AND NT.idCompe = " & Trim(iCodCampeonato)
                    sSql = sSql & "   AND NT.idDeporte = " & Trim(iDeporte)
                    sSql = sSql & "   AND NT.Titulo = '" & Trim(idPrueba) & "'"
                    sSql = sSql & "   AND NT.idRevision = JUG.idJugador AND JUG.Pais = PAI.Pais"
                    ' Only ids that were already listed as locals are excluded, so a participant
                    ' who appears only as a visitor is still listed once here. With no locals, no
                    ' exclusion clause is added.
                    If idPart <> "" Then sSql = sSql & "   AND NT.idRevision NOT IN (" & idPart & ")"

                Case 2
                    sSql = "SELECT DISTINCT (NT.idRevision), PAI.nbPais as nbJugador, PAI.idPaisISO, PAI.PaisINT, PAI.Pais, PAI.AlfaISO3 as PaisISO FROM Noticias NT, Paises PAI"
                    sSql = sSql & " WHERE NT.idSeccion = " & Trim(5000)
                    sSql = sSql & "   AND NT.idCompe = " & Trim(iCodCampeonato)
                    sSql = sSql & "   AND NT.idDeporte = " & Trim(iDeporte)
                    sSql = sSql & "   AND NT.Titulo = '" & Trim(idPrueba) & "'"
                    sSql = sSql & "   AND NT.idRevision = PAI.idPaisISO"
                    If idPart <> "" Then sSql = sSql & "   AND NT.idRevision NOT IN (" & idPart & ")"
                Case 3
                    sSql = "SELECT DISTINCT (NT.idRevision), EQU.nbEquipo as nbJugador, EQU.Pais, PAI.idPaisISO, PAI.PaisINT, PAI.AlfaISO3 as PaisISO FROM Noticias NT, Equipos EQU, Paises PAI"
                    sSql = sSql & " WHERE NT.idSeccion = " & Trim(5000)
                    sSql = sSql & "   AND NT.idDeporte = " & Trim(iDeporte)
                    sSql = sSql & "   AND NT.idCompe = " & Trim(iCodCampeonato)
                    sSql = sSql & "   AND NT.Titulo = '" & Trim(idPrueba) & "'"
                    sSql = sSql & "   AND NT.idRevision = EQU.idEquipo AND EQU.Pais = PAI.Pais"
                    If idPart <> "" Then sSql = sSql & "   AND NT.idRevision NOT IN (" & idPart & ")"
            End Select

            ' Nothing reads idPart after this reset.
            idPart = ""
            tbl = New DataTable
            Try
                Dim da As New OdbcDataAdapter(sSql, odbcMysql)
                da.Fill(tbl)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                streamWriter.WriteLine(vbTab & vbTab & vbTab & "</participantes>")
                Exit Sub
            End Try
            For i = 0 To tbl.Rows.Count - 1
                sLinea = "<partic id_partic=" & Chr(34) & Trim(tbl.Rows(i).Item("idRevision")) & Chr(34)
                sLinea = sLinea & " id_pais=" & Chr(34) & Trim(tbl.Rows(i).Item("PaisINT")) & Chr(34)
                sLinea = sLinea & " PaisCOI=" & Chr(34) & Trim(tbl.Rows(i).Item("PaisINT")) & Chr(34)
                sLinea = sLinea & " PaisISO=" & Chr(34) & Trim(tbl.Rows(i).Item("PaisISO")) & Chr(34)
                sLinea = sLinea & " idPaisISO=" & Chr(34) & Trim(tbl.Rows(i).Item("idPaisISO")) & Chr(34)
                sLinea = sLinea & ">"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                bParticAbierto = True

                'nombre del jugador
                sLinea = "<nom><![CDATA[" & Trim(tbl.Rows(i).Item("nbJugador")) & "]]></nom>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & sLinea)

                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & "</partic>")
                bParticAbierto = False
            Next
            tbl = Nothing

            ' Normal path: the block closes here. Each failed query has already closed it before
            ' its Exit Sub.
            streamWriter.WriteLine(vbTab & vbTab & vbTab & "</participantes>")
        Catch ex As Exception
            ' Other errors, such as a NULL column that cannot be trimmed, are logged and not
            ' rethrown. Any open partic is closed and the block is ended, so the caller goes on to
            ' write the data and phase sections.
            WriteLog(ex.ToString)
            If bParticAbierto Then streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & "</partic>")
            streamWriter.WriteLine(vbTab & vbTab & vbTab & "</participantes>")
        End Try
    End Sub
    ''' <summary>
    ''' Returns the date attributes of one jornada: fecha_ini and fecha_fin are the smallest and
    ''' largest non-empty Fecha among its calendar rows, and dia is what Sacar_Dia_Competicion gives
    ''' for the start value. The result begins with a space, so it can be appended directly to the
    ''' opening tag. It is "" on failure.
    ''' </summary>
    Public Function VeldaTro_RES_Sacar_Seccion_Jornadas_Fechas(ByVal idIdioma As Int32, ByVal iDep As Int32, ByVal iPru As Int32, ByVal iMod As Int32, ByVal iFas As Int32, ByVal iJornada As Int32) As String

        ' The sentinels rely on string comparison: "99999999" sorts above, and "00000000" below,
        ' any eight-digit Fecha. For example, Fecha values "30000000" and "20000000" give
        ' fecha_ini "20000000" and fecha_fin "30000000".
        Dim sRet$ = "", tbl As DataTable, sFIni$ = "99999999", sFFin$ = "00000000", i%, sSql$, sFecha$

        ' Presetting the result to "" makes the early Exit Function in the query Catch return no
        ' attributes.
        VeldaTro_RES_Sacar_Seccion_Jornadas_Fechas = ""
        Try
            sSql = "SELECT * FROM CalendarioPruebas"
            sSql = sSql & " WHERE idCompe  = " & Trim(iCodCampeonato)
            sSql = sSql & " AND idCal= " & Trim(iDep)
            sSql = sSql & " AND idPrueba= " & Trim(iPru)
            sSql = sSql & " AND Jornada = " & Trim(iFas)
            sSql = sSql & " AND Orden = " & Trim(iJornada)

            ' Empty dates are dropped in SQL and again in the loop, where Trim also drops values
            ' that contain only spaces.
            sSql = sSql & " AND Fecha <> '' "
            sSql = sSql & " ORDER BY FechaUtc"

            tbl = New DataTable
            Try
                Dim da As New OdbcDataAdapter(sSql, odbcMysql)
                da.Fill(tbl)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString) : Exit Function
            End Try
            For i = 0 To tbl.Rows.Count - 1
                'Fecha
                If Trim(tbl.Rows(i).Item("Fecha")) <> "" Then
                    ' The comparisons are textual, so minimum and maximum match date order only
                    ' while every Fecha has the same width and field order.
                    If tbl.Rows(i).Item("Fecha") < sFIni Then sFIni = tbl.Rows(i).Item("Fecha")
                    If tbl.Rows(i).Item("Fecha") > sFFin Then sFFin = tbl.Rows(i).Item("Fecha")
                End If

            Next
            tbl = Nothing

            ' If no dated row was found, the sentinels are turned back into empty strings, so the
            ' tag gets fecha_ini="" and fecha_fin="", and Sacar_Dia_Competicion receives "".
            If sFIni = "99999999" Then sFIni = ""
            If sFFin = "00000000" Then sFFin = ""

            sFecha = Trim(Sacar_Dia_Competicion(sFIni))
            VeldaTro_RES_Sacar_Seccion_Jornadas_Fechas = " fecha_ini=" & Chr(34) & sFIni & Chr(34)
            VeldaTro_RES_Sacar_Seccion_Jornadas_Fechas = VeldaTro_RES_Sacar_Seccion_Jornadas_Fechas & " fecha_fin=" & Chr(34) & sFFin & Chr(34)
            VeldaTro_RES_Sacar_Seccion_Jornadas_Fechas = VeldaTro_RES_Sacar_Seccion_Jornadas_Fechas & " dia=" & Chr(34) & sFecha & Chr(34)

        Catch ex As Exception
            VeldaTro_RES_Sacar_Seccion_Jornadas_Fechas = ""
            WriteLog(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Builds the schedule attributes for the partido tags from one calendar row: the local date
    ''' and time, a broadcast id, the UTC date and the row id. sRet is assigned only after every
    ''' attribute is built, so any failure (a missing column or a NULL that cannot be trimmed)
    ''' returns "" rather than a partial string.
    ''' </summary>
    Public Function VeldaTro_Sacar_Atributos_Agenda(ByVal idIdioma As Integer, wRow As DataRow) As String

        Dim sRet$ = ""

        Try
            Dim sDirecto$
            Dim sTmp$ = ""

            ' The nbPrueba column holds field text, and GetCampoResultado reads its "directo"
            ' field from it.
            sDirecto = GetCampoResultado(wRow.Item("nbPrueba"), "directo")

            sTmp = sTmp & " fec_partido=" & Chr(34) & Trim(wRow.Item("Fecha")) & Chr(34)
            sTmp = sTmp & " hora_partido=" & Chr(34) & Trim(wRow.Item("Hora")) & Chr(34)

            ' When directo is "1", id_retr is "JOB_", sCodCampeonato, "_" and the row id padded to
            ' six digits. For example, id 42 gives "JOB_<code>_000042", and an id longer than six
            ' digits is written in full. Any other value writes an empty id_retr.
            If sDirecto = "1" Then
                sTmp = sTmp & " id_retr= " & Chr(34)
                sTmp = sTmp & "JOB_" & sCodCampeonato & "_"
                sTmp = sTmp & String.Format("{0:000000}", wRow.Item("id"))
                sTmp = sTmp & Chr(34)
            Else
                sTmp = sTmp & " id_retr= " & Chr(34) & Chr(34)
            End If

            'Sacar la fecha y hora en UTC
            sTmp = sTmp & " fec_utc=" & Chr(34) & Trim(wRow.Item("FechaUtc")) & Chr(34)
            ' id_agenda carries the calendar row id unpadded, while id_retr uses the padded form.
            sTmp = sTmp & " id_agenda=" & Chr(34) & Trim(wRow.Item("id")) & Chr(34)

            sRet = sTmp

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        ' The Catch shows the error and falls through, so the caller receives "" and writes
        ' partido tags without schedule attributes.
        Return sRet
    End Function

End Module
