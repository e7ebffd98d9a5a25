' Loads sports reference data and a championship's event calendar from the database through the
' shared ODBC connection odbcMysql, either into WinForms list and combo controls or into the
' CalendarioTmp table of DsBaseDatos. Each query method builds its SQL text, fills a new DataTable
' with an OdbcDataAdapter, and then walks the rows. If the fill throws, it shows the SQL with the
' error and returns early. Cargar_Calendario_Pruebas syncs CalendarioTmp in three steps: it marks
' the existing event rows, updates or inserts one row per fetched event, and then deletes the rows
' still marked. The other helpers test for an event's last date and time, abbreviate names, list
' transmitter machines and extract one field of a competition's InfoAdicional text.
Imports System.Data.Odbc
Imports Microsoft.VisualBasic.DateAndTime

Partial Module Funciones

    '----------------------------------------------------------------------------------------------------
    '   Cargar Fases de los Deportes 
    Public Sub Cargar_Fases(ByVal controlLista As ListBox, ByVal controlCombo As ComboBox, ByVal sTipo As String)

        ' Declaracion de Variables
        Dim i As Integer
        Dim dtTabla As DataTable
        Dim sSQLtemp As String

        ' Limpiar el Control
        Select Case UCase(sTipo)
            ' sTipo picks the target, compared case-insensitively: "L" fills controlLista and "C"
            ' fills controlCombo. With any other value neither control is cleared, and the rows
            ' are read but never added.
            Case "L" : controlLista.Items.Clear()
            Case "C" : controlCombo.Items.Clear()
        End Select

        ' Tabla Conceptos
        sSQLtemp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(48) & " ORDER BY idConcepto DESC"

        ' Conceptos rows of the fixed type 48 are read highest idConcepto first, so the list shows
        ' them in that order. Trim turns the number into text for the SQL.
        dtTabla = New DataTable   ' Instanciar/Alocar Data Table
        Try
            ' If the fill fails, the message is shown and the sub returns with the control already
            ' cleared, so the user is left with an empty list.
            Dim dataAdapter As New OdbcDataAdapter(sSQLtemp, odbcMysql)
            dataAdapter.Fill(dtTabla)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSQLtemp & ". Err: " & ex.ToString())
            Exit Sub
        End Try

        ' Carga de la lista de Fases
        For i = 0 To dtTabla.Rows.Count - 1
            Select Case UCase(sTipo)
                ' Each ELista item pairs the trimmed nbConcepto text with idConcepto converted to
                ' Integer.
                Case "L" : controlLista.Items.Add(New ELista(Trim(dtTabla.Rows(i)("nbConcepto")), CInt(dtTabla.Rows(i)("idConcepto"))))
                Case "C" : controlCombo.Items.Add(New ELista(Trim(dtTabla.Rows(i)("nbConcepto")), CInt(dtTabla.Rows(i)("idConcepto"))))
            End Select
        Next

        dtTabla = Nothing  ' Liberar
    End Sub
    '----------------------------------------------------------------------------------------------------

    Public Sub Cargar_Combo_Modalidad(ByVal iModalidadDeporte As Integer, ByVal controlCombo As ComboBox)

        Dim sSQLtemp As String
        Dim dtTabla As DataTable
        Dim whereInBD As String
        Dim sNbConcepto As String
        Dim sIdConcepto As String
        Dim iPosIgual As Short
        Dim i As Short

        ' Limpiar el Control
        controlCombo.Items.Clear()

        ' Buscar los WhereIn, para buscar las Modaliades
        sSQLtemp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(44)
        ' Reads the single Conceptos row of type 44 whose id is iModalidadDeporte. Its Where_In
        ' text supplies the combo entries.
        sSQLtemp = sSQLtemp & " AND idConcepto = " & Trim(iModalidadDeporte)

        dtTabla = New DataTable   ' Instanciar/Alocar Data Table
        Try
            Dim dataAdapter As New OdbcDataAdapter(sSQLtemp, odbcMysql)
            dataAdapter.Fill(dtTabla)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSQLtemp & ". Err: " & ex.ToString())
            Exit Sub
        End Try

        If dtTabla.Rows.Count > 0 Then

            ' Only the first matching row is used. When nothing matches, the combo stays empty.
            whereInBD = Trim(dtTabla.Rows(0)("Where_In"))

            ' Where_In is split on "##" into entries of the form name=id, with optional double
            ' quotes. For "Libre"="3", InStr finds "=" at position 8. Mid from 9 gives "3" without
            ' quotes and Mid 1..7 gives Libre, so the item is (Libre, 3).
            Dim whereVector() As String = Split(whereInBD, "##")

            For i = 0 To UBound(whereVector)

                sNbConcepto = whereVector(i)

                iPosIgual = InStr(sNbConcepto, "=")

                ' Comparing the Short to Nothing compares it to 0, so this branch runs when "="
                ' was found. An entry without "=" adds the entire Where_In text with id 0.
                If Not iPosIgual = Nothing Then
                    sIdConcepto = Replace(Mid(sNbConcepto, iPosIgual + 1), Chr(34), "")
                    sNbConcepto = Replace(Mid(sNbConcepto, 1, iPosIgual - 1), Chr(34), "")
                Else
                    sNbConcepto = whereInBD
                    sIdConcepto = "0"
                End If

                ' CInt raises an exception on a non-numeric id part, and nothing here catches it.
                controlCombo.Items.Add(New ELista(sNbConcepto, CInt(sIdConcepto)))

            Next
        End If

        dtTabla = Nothing  ' Liberar
    End Sub
    ''' <summary>
    ''' Refreshes the event rows of championship iCodCampeonato in CalendarioTmp. Pass an empty sFec
    ''' to skip the date filter, and -1 for iDep or iMod to skip the sport or session filter.
    ''' </summary>
    Public Sub Cargar_Calendario_Pruebas(ByVal sFec As String, ByVal iDep As Integer, ByVal iMod As Integer)

        ' Declaracion de Variables
        Dim i As Integer
        Dim dtTabla As DataTable
        Dim sSQLtemp As String
        Dim dt_Calendario As DataTable
        Dim dr_Calendario() As DataRow
        Dim sNbPrueba As String
        Dim sAttrs_Dep_Ol As String

        'Borrar las Pruebas del Dataset
        dt_Calendario = DsBaseDatos.Tables("CalendarioTmp")
        ' Every existing row whose IdAgenda starts with P_ gets idTV 1000 as a marker. Rows still
        ' carrying it after the refresh are deleted at the end. As a result, rows outside the
        ' current filters are removed as well, and the table holds only the events this call
        ' fetched.
        sSQLtemp = "IdAgenda LIKE 'P_%'"
        dr_Calendario = dt_Calendario.Select(sSQLtemp)
        For i = 0 To dr_Calendario.Count - 1
            dr_Calendario(i)("idTV") = 1000
        Next


        ' Montar el SQL
        sSQLtemp = "SELECT CPR.*, CON.nbConcepto FROM CalendarioPruebas CPR, Conceptos CON WHERE idCompe = " & Trim(iCodCampeonato)

        If sFec <> "" Then
            ' The date goes in as a positional ODBC "?" parameter. The parameter is added only
            ' under the same sFec test, so the placeholder and its value stay paired.
            sSQLtemp = sSQLtemp & "   AND Fecha = ?"
        End If

        If iDep <> -1 Then
            sSQLtemp = sSQLtemp & "   AND idCal = " & Trim(iDep)
        End If

        If iMod <> -1 Then
            sSQLtemp = sSQLtemp & "   AND session_id_GSM = " & Trim(iMod)
        End If

        sSQLtemp = sSQLtemp & " AND CON.idTipo = 36"
        sSQLtemp = sSQLtemp & " AND CON.idConcepto = CPR.idCal"

        sSQLtemp = sSQLtemp & " ORDER BY Fecha, Hora"

        dtTabla = New DataTable   ' Instanciar/Alocar Data Table
        Try
            Dim dataAdapter As New OdbcDataAdapter(sSQLtemp, odbcMysql)
            If sFec <> "" Then
                dataAdapter.SelectCommand.Parameters.AddWithValue("Fecha", sFec)
            End If
            dataAdapter.Fill(dtTabla)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSQLtemp & ". Err: " & ex.ToString())
            Exit Sub
        End Try

        For i = 0 To dtTabla.Rows.Count - 1

            ' The sport attribute string is fetched once per event. It is read later for idTipo,
            ' sidDeporteStats and idDeporteStats.
            sAttrs_Dep_Ol = GetAttrsDeporteOlimpico(dtTabla.Rows(i)("idCal"))

            ' Existe Registro en el Dataset
            sSQLtemp = "IdAgenda = " & Chr(39) & "P_" & Trim(dtTabla.Rows(i)("id")) & Chr(39)
            dr_Calendario = dt_Calendario.Select(sSQLtemp)
            ' The update branch and the insert branch fill the same columns and must be changed
            ' together. PuestoFinal differs between them: it is stored as Integer here and as
            ' trimmed text on insert.
            If dr_Calendario.Count > 0 Then

                dr_Calendario(0)("IdAgenda") = "P_" & Trim(dtTabla.Rows(i)("id"))
                dr_Calendario(0)("Maquina") = Maquina
                dr_Calendario(0)("idDeporte") = dtTabla.Rows(i)("idCal")
                dr_Calendario(0)("Deporte") = dtTabla.Rows(i)("nbConcepto")
                dr_Calendario(0)("idPrueba") = dtTabla.Rows(i)("idPrueba")


                ' Nombre de la Prueba
                dr_Calendario(0)("Prueba") = GetParamConcepto(TipoConceptos.Especialidades_ModalidadesStats, dtTabla.Rows(i)("idPrueba"), "nbConcepto")

                dr_Calendario(0)("idModalidad") = dtTabla.Rows(i)("session_id_GSM")
                dr_Calendario(0)("Fecha") = dtTabla.Rows(i)("Fecha")
                dr_Calendario(0)("Hora") = dtTabla.Rows(i)("Hora")
                dr_Calendario(0)("CodCompe") = iCodCampeonato
                ' Jornada supplies the phase code. Fase is that code's abbreviation taken from the
                ' FasesStats concepts.
                dr_Calendario(0)("CodFase") = dtTabla.Rows(i)("Jornada")  ' Fase
                dr_Calendario(0)("Fase") = GetParamConcepto(TipoConceptos.FasesStats, dtTabla.Rows(i)("Jornada"), "abrConcepto")
                dr_Calendario(0)("idEstado") = dtTabla.Rows(i)("idEstado")

                ' nbPrueba holds result fields that GetCampoResultado reads by the keys M, dto and
                ' idTV.
                sNbPrueba = Trim(dtTabla.Rows(i)("nbPrueba"))

                Dim sPuestoFinalStats As String
                sPuestoFinalStats = GetCampoResultado(sNbPrueba, "M")
                ' An empty M value gives PuestoFinal 0. Otherwise M is looked up a second time and
                ' converted with CInt.
                If sPuestoFinalStats = "" Then
                    dr_Calendario(0)("PuestoFinal") = 0
                Else
                    dr_Calendario(0)("PuestoFinal") = CInt(GetCampoResultado(sNbPrueba, "M"))
                End If

                dr_Calendario(0)("UltimoDia") = 0
                dr_Calendario(0)("Español") = dtTabla.Rows(i)("ChkPuntua")
                ' Directo is reduced to a flag: any positive dto becomes 1, and zero or negative
                ' values are kept as they are.
                dr_Calendario(0)("Directo") = CInt(GetCampoResultado(sNbPrueba, "dto"))
                If dr_Calendario(0)("Directo") > 0 Then dr_Calendario(0)("Directo") = 1

                ' The displayed state depends on the stored idEstado, on Fecha and Hora joined
                ' with +, and on Directo. Directo must therefore be set before this call.
                dr_Calendario(0)("idEstado") = GetEstadoDependienoDeHoraDirecto(dtTabla.Rows(i)("idEstado"), dtTabla.Rows(i)("Fecha") + dtTabla.Rows(i)("Hora"), dr_Calendario(0)("Directo"))

                dr_Calendario(0)("Estado") = dr_Calendario(0)("idEstado")
                ' TV
                dr_Calendario(0)("idTV") = CInt(GetCampoResultado(sNbPrueba, "idTV"))
                dr_Calendario(0)("TV") = GetNbTVFromMySql(dr_Calendario(0)("idTV"))
                dr_Calendario(0)("TextoEvento") = ""
                dr_Calendario(0)("NroFinal") = 0

                dr_Calendario(0)("idSubPrueba") = 0
                dr_Calendario(0)("SubPrueba") = ""

                ' abrPrueba holds the stadium id, Orden the series code, DesUTC the participant
                ' type and idPruebaUnico the stats event id. CInt raises an exception on a
                ' non-numeric value.
                dr_Calendario(0)("idEstadio") = CInt(dtTabla.Rows(i)("abrPrueba"))
                dr_Calendario(0)("Estadio") = GetNbEstadioFromMySql(dr_Calendario(0)("idEstadio"))
                dr_Calendario(0)("idSerie") = dtTabla.Rows(i)("Orden")
                dr_Calendario(0)("Serie") = GetParamConcepto(TipoConceptos.JornadasStats, dtTabla.Rows(i)("Orden"), "abrConcepto")
                dr_Calendario(0)("idTipoParticipante") = CInt(dtTabla.Rows(i)("DesUTC"))
                dr_Calendario(0)("idEventoStats") = CInt(dtTabla.Rows(i)("idPruebaUnico"))

                ' El idTipo corresponde al idDeporteStrings 
                Dim iIdDeporteStrings As String
                ' These three values come from the sport attribute string, not from the event row.
                ' The target column name sidDeporteStas is used as it stands.
                iIdDeporteStrings = GetCampoResultado(sAttrs_Dep_Ol, "idTipo")
                dr_Calendario(0)("idTipoDeporte") = Trim(iIdDeporteStrings)


                iIdDeporteStrings = GetCampoResultado(sAttrs_Dep_Ol, "sidDeporteStats")
                dr_Calendario(0)("sidDeporteStas") = Trim(iIdDeporteStrings)


                iIdDeporteStrings = GetCampoResultado(sAttrs_Dep_Ol, "idDeporteStats")
                dr_Calendario(0)("idDeporteStats") = Trim(iIdDeporteStrings)



            Else

                ' INSERTAR

                Dim Dr_Calendario_New As DataRow

                ' InicializarRowDS runs before any assignment, so columns not set below keep
                ' whatever it puts in them.
                Dr_Calendario_New = dt_Calendario.NewRow
                InicializarRowDS(Dr_Calendario_New)

                Dr_Calendario_New("IdAgenda") = "P_" & Trim(dtTabla.Rows(i)("id"))
                Dr_Calendario_New("Maquina") = Maquina
                dr_Calendario_New("idDeporte") = dtTabla.Rows(i)("idCal")
                dr_Calendario_New("Deporte") = dtTabla.Rows(i)("nbConcepto")
                dr_Calendario_New("idPrueba") = dtTabla.Rows(i)("idPrueba")

                ' Nombre de la Prueba

                Dr_Calendario_New("Prueba") = GetParamConcepto(TipoConceptos.Especialidades_ModalidadesStats, dtTabla.Rows(i)("idPrueba"), "nbConcepto")

                dr_Calendario_New("idModalidad") = dtTabla.Rows(i)("session_id_GSM")
                dr_Calendario_New("Fecha") = dtTabla.Rows(i)("Fecha")
                dr_Calendario_New("Hora") = dtTabla.Rows(i)("Hora")
                Dr_Calendario_New("CodCompe") = iCodCampeonato

                Dr_Calendario_New("UltimoDia") = 0

                dr_Calendario_New("CodFase") = dtTabla.Rows(i)("Jornada")
                dr_Calendario_New("Fase") = GetNbFaseIdiomaStats(0, dtTabla.Rows(i)("Jornada"), 0)

                dr_Calendario_New("Fase") = GetParamConcepto(TipoConceptos.FasesStats, dtTabla.Rows(i)("Jornada"), "abrConcepto")

                dr_Calendario_New("idEstado") = dtTabla.Rows(i)("idEstado")

                dr_Calendario_New("PuestoFinal") = 0
                dr_Calendario_New("Español") = dtTabla.Rows(i)("ChkPuntua")

                sNbPrueba = Trim(dtTabla.Rows(i)("nbPrueba"))

                Dim sPuestoFinalStats As String
                sPuestoFinalStats = GetCampoResultado(sNbPrueba, "M")
                If sPuestoFinalStats = "" Then
                    dr_Calendario_New("PuestoFinal") = 0
                Else
                    ' PuestoFinal is stored here as trimmed text, leaving the conversion to the
                    ' column's type.
                    dr_Calendario_New("PuestoFinal") = Trim(sPuestoFinalStats)
                End If

                Dr_Calendario_New("Directo") = CInt(GetCampoResultado(sNbPrueba, "dto"))
                If Dr_Calendario_New("Directo") > 0 Then Dr_Calendario_New("Directo") = 1

                dr_Calendario_New("idEstado") = GetEstadoDependienoDeHoraDirecto(dtTabla.Rows(i)("idEstado"), dtTabla.Rows(i)("Fecha") + dtTabla.Rows(i)("Hora"), Dr_Calendario_New("Directo"))

                ' A new row gets its idTV here, so inserted rows do not carry the marker into the
                ' final delete.
                dr_Calendario_New("idTV") = CInt(GetCampoResultado(sNbPrueba, "idTV"))
                dr_Calendario_New("TV") = GetNbTVFromMySql(dr_Calendario_New("idTV"))
                Dr_Calendario_New("TextoEvento") = ""

                Dr_Calendario_New("Estado") = dr_Calendario_New("idEstado")

                Dr_Calendario_New("NroFinal") = 0

                Dr_Calendario_New("idSubPrueba") = 0
                Dr_Calendario_New("SubPrueba") = ""

                Dr_Calendario_New("idEstadio") = CInt(dtTabla.Rows(i)("abrPrueba"))
                Dr_Calendario_New("Estadio") = GetNbEstadioFromMySql(CInt(dtTabla.Rows(i)("abrPrueba")))
                dr_Calendario_New("idSerie") = dtTabla.Rows(i)("Orden")
                dr_Calendario_New("Serie") = GetParamConcepto(TipoConceptos.JornadasStats, dtTabla.Rows(i)("Orden"), "abrConcepto")
                dr_Calendario_New("idTipoParticipante") = CInt(dtTabla.Rows(i)("DesUTC"))
                dr_Calendario_New("idEventoStats") = CInt(dtTabla.Rows(i)("idPruebaUnico"))

                ' El idTipo corresponde al idDeporteStrings 
                Dim iIdDeporteStrings As String
                iIdDeporteStrings = GetCampoResultado(sAttrs_Dep_Ol, "idTipo")
                dr_Calendario_New("idTipoDeporte") = Trim(iIdDeporteStrings)


                iIdDeporteStrings = GetCampoResultado(sAttrs_Dep_Ol, "sidDeporteStats")
                dr_Calendario_New("sidDeporteStas") = Trim(iIdDeporteStrings)


                iIdDeporteStrings = GetCampoResultado(sAttrs_Dep_Ol, "idDeporteStats")
                dr_Calendario_New("idDeporteStats") = Trim(iIdDeporteStrings)

                ' The row is added only after every column is set. An exception in the middle of
                ' the branch leaves the table without it.
                dt_Calendario.Rows.Add(Dr_Calendario_New)  ' Grabar Linea

                iIdDeporteStrings = ""
            End If
        Next

        dtTabla = Nothing  ' Liberar

        'Borrar toda 
        sSQLtemp = "IdAgenda LIKE 'P_%'  AND idTV = 1000"
        ' Select returns a fixed array, so deleting inside the loop is fine. Delete removes rows
        ' added in this session outright and marks older rows as Deleted.
        dr_Calendario = dt_Calendario.Select(sSQLtemp)
        For i = 0 To dr_Calendario.Count - 1
            dr_Calendario(i).Delete()
        Next

    End Sub
    ''' <summary>
    ''' Returns 1 when sFec is the latest date of the sport, session and event combination and sHor
    ''' is the latest time on that date. Otherwise it returns 0, including after a query error.
    ''' </summary>
    Public Function Cargar_Calendario_Pruebas_UltimoDia(ByVal iDep As Integer, ByVal iMod As Integer, ByVal iPru As Integer, ByVal sFec As String, ByVal sHor As String) As Short

        Dim dtTabla As DataTable
        Dim sSQLtemp As String
        Dim sMaxFec As String

        Cargar_Calendario_Pruebas_UltimoDia = 0

        ' Neither query filters by championship, so the maximum covers every championship stored
        ' for the combination.
        sSQLtemp = "SELECT MAX(Fecha) FROM CalendarioPruebas"
        sSQLtemp = sSQLtemp & " WHERE idCal   = " & Trim(iDep)
        sSQLtemp = sSQLtemp & "   AND session_id_GSM = " & Trim(iMod)
        sSQLtemp = sSQLtemp & "   AND idPrueba    = " & Trim(iPru)

        sMaxFec = ""

        dtTabla = New DataTable   ' Instanciar/Alocar Data Table
        Try
            Dim dataAdapter As New OdbcDataAdapter(sSQLtemp, odbcMysql)
            dataAdapter.Fill(dtTabla)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSQLtemp & ". Err: " & ex.ToString())
            Exit Function
        End Try

        If dtTabla.Rows.Count > 0 Then
            ' IsDBNull covers MAX over no rows. If events fall on days A and B and sFec is day A,
            ' sMaxFec stays empty and the function returns 0 without running the time query.
            If Not IsDBNull(dtTabla.Rows(0)(0)) AndAlso dtTabla.Rows(0)(0) = sFec Then
                sMaxFec = sFec
            End If
        End If

        dtTabla = Nothing  ' Liberar

        If sMaxFec <> "" Then

            sSQLtemp = "SELECT MAX(Hora) FROM CalendarioPruebas"
            sSQLtemp = sSQLtemp & " WHERE idCal   = " & Trim(iDep)
            sSQLtemp = sSQLtemp & "   AND session_id_GSM = " & Trim(iMod)
            sSQLtemp = sSQLtemp & "   AND idPrueba    = " & Trim(iPru)
            ' The date is again a positional parameter. This query runs only when the date
            ' matched.
            sSQLtemp = sSQLtemp & "   AND Fecha       = ?"

            dtTabla = New DataTable   ' Instanciar/Alocar Data Table
            Try
                Dim dataAdapter As New OdbcDataAdapter(sSQLtemp, odbcMysql)
                dataAdapter.SelectCommand.Parameters.AddWithValue("Fecha", Trim(sFec))
                dataAdapter.Fill(dtTabla)
                dataAdapter.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sSQLtemp & ". Err: " & ex.ToString())
                Exit Function
            End Try


            If dtTabla.Rows.Count > 0 Then
                ' A row exists here because the date matched, so MAX(Hora) is compared directly
                ' with sHor.
                If dtTabla.Rows(0)(0) = sHor Then
                    Cargar_Calendario_Pruebas_UltimoDia = 1
                End If
            End If

            dtTabla = Nothing  ' Liberar

        End If

    End Function
    ''' <summary>
    ''' Abbreviates one name, or two names separated by " # ", to initials plus the last word, and
    ''' joins two results with ";". For example, "Alpha Beta Gamma # Delta Epsilon" gives
    ''' "A.B.Gamma;D.Epsilon".
    ''' </summary>
    Public Function Acortar_Nombres(ByVal sNom As String) As String
        Dim i, j As Integer
        Dim lst(2) As String
        Dim iPosDI As Integer

        Dim vlst() As String

        iPosDI = InStr(sNom, " # ")
        If iPosDI > 0 Then
            ReDim vlst(1)
            vlst(0) = Mid(sNom, 1, iPosDI - 1)
            vlst(1) = Mid(sNom, iPosDI + 3)
        Else
            ReDim vlst(0)
            vlst(0) = sNom
        End If

        ' lst always gets index 1, even for a single name. That slot stays Nothing, Trim turns it
        ' into "", and the final check then skips it.
        ReDim lst(vlst.Length)

        For i = 0 To vlst.Length - 1
            Dim vlsta() As String = vlst(i).Split(" "c)

            lst(i) = ""
            ' Every word but the last contributes its first letter and a dot. Because the split is
            ' on single spaces, a doubled space yields an extra lone ".".
            For j = 0 To vlsta.Length - 2
                lst(i) = lst(i) & Mid(vlsta(j), 1, 1) & "."
            Next

            ' A one-word part of a pair still gets an initial, so "Delta" becomes "D.Delta". A
            ' lone single word stays unchanged.
            If lst(i) = "" And vlst.Length > 1 Then
                lst(i) = Mid(vlsta(0), 1, 1) & "."
            End If

            lst(i) = lst(i) & vlsta(vlsta.Length - 1)

        Next

        Acortar_Nombres = lst(0)
        If Trim(lst(1)) <> "" Then
            Acortar_Nombres = Acortar_Nombres & ";" & lst(1)
        End If

    End Function
    Public Sub Sacar_Maquinas_Transmisor(ByVal controlCombo As ComboBox)

        ' Declaracion de Variables
        Dim i As Integer
        Dim dtTabla As DataTable
        Dim sSQLtemp As String

        ' Tabla Conceptos
        sSQLtemp = "SELECT nbMaquina, DiscoDat FROM Maquinas"
        ' Lists machines whose Servidor is not -1 and whose Transmisor is 1, sorted by name. The
        ' combo is not cleared here, so the items are appended to what it already holds.
        sSQLtemp = sSQLtemp & " WHERE Servidor <> -1"
        sSQLtemp = sSQLtemp & "   AND Transmisor = 1"
        sSQLtemp = sSQLtemp & " ORDER BY nbMaquina"

        dtTabla = New DataTable   ' Instanciar/Alocar Data Table
        Try
            Dim dataAdapter As New OdbcDataAdapter(sSQLtemp, odbcMysql)
            dataAdapter.Fill(dtTabla)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSQLtemp & ". Err: " & ex.ToString())
            Exit Sub
        End Try

        ' Carga de la lista de Maquinas
        For i = 0 To dtTabla.Rows.Count - 1
            ' Each addListaChar item is built from nbMaquina and DiscoDat. The selection loop
            ' below compares each item's indice member with Unidad_OnLine.
            controlCombo.Items.Add(New addListaChar(dtTabla.Rows(i)("nbMaquina"), dtTabla.Rows(i)("DiscoDat")))
        Next

        dtTabla = Nothing  ' Liberar

        ' Seleccionar la Unidad On-Line
        If Trim(Unidad_OnLine) <> "" Then

            ' The match is case-insensitive and selects the first hit. If there is no match, or
            ' Unidad_OnLine is blank, the selection stays as it was.
            For i = 0 To controlCombo.Items.Count - 1
                If UCase(controlCombo.Items(i).indice) = UCase(Unidad_OnLine) Then
                    controlCombo.SelectedIndex = i
                    Exit For
                End If
            Next

        End If
    End Sub
    Public Function GetCompeticionesOlimpicas(ByVal idCompeOlimpica As Integer) As String
        Dim dtTabla As DataTable
        Dim sSQLtemp As String
        Dim s, ss() As String

        GetCompeticionesOlimpicas = ""

        s = ""
        sSQLtemp = "SELECT * FROM Competiciones WHERE idCompe = " & Trim(idCompeOlimpica)
        dtTabla = New DataTable   ' Instanciar/Alocar Data Table
        Try
            Dim dataAdapter As New OdbcDataAdapter(sSQLtemp, odbcMysql)
            dataAdapter.Fill(dtTabla)
            dataAdapter.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSQLtemp & ". Err: " & ex.ToString())
            Exit Function
        End Try

        If dtTabla.Rows.Count > 0 Then
            s = Trim(dtTabla.Rows(0)("InfoAdicional"))
            ss = Split(s, "#")
            ' InfoAdicional is split on "#" and the fourth field is returned, so "a#b#c#d#e"
            ' yields "d". Fewer than four fields, a missing row or a failed query all return "".
            If UBound(ss) > 2 Then
                s = ss(3)
            Else
                s = ""
            End If
        End If

        dtTabla = Nothing  ' Liberar
        GetCompeticionesOlimpicas = s
    End Function
End Module
