Imports System.Windows.Forms.DataGridView
Imports ADODB

Module Modulos_OnLine

    '' LECTURA DIRECTORIO
    Sub Recorrer_Directorio_onLine()
        Dim sDir As String, sDirFic As String, sPath As String
        Dim i As Short, j As Short, k As Short

        ' The timer stays off while files are read, so a tick cannot start a second pass over the
        ' same files. It is switched back on only after the export call.
        frmCarrusel.Timer_Ficheros_CRR.Enabled = False

        frmCRR_BC_CRR.lstCRR.Items.Clear()
        sPath = Unidad_FicherosCRR & "\Drasara\Carrusel\OnLine\"

        '--------------------------------------
        'Para cada competciCn AUTO, sacamos los fichero CRR de esa competiciCn
        For i = 0 To frmCarrusel.dgvCompe.RowCount - 1
            If frmCarrusel.dgvCompe.Item("chkAuto", i).Value = True Then
                ' The pattern is "CRR_", the competition id padded to five digits, then "*.crr".
                ' For example, id 123 gives CRR_00123*.crr.
                sDirFic = sPath & "CRR_" & String.Format("{0:00000}", frmCarrusel.dgvCompe.Item("idCompe", i).Value)
                sDirFic = sDirFic & "*.crr"
                sDir = Dir(sDirFic, FileAttribute.Normal)
                Do While sDir <> ""
                    If Not (sDir = "." Or sDir = "..") Then

                        '--------------------------------------------------------------------------------------------
                        '   NO SE GENERAN FICHEROS XML PORQUE NO PROCEDE EN ESTE DEPORTE
                        '--------------------------------------------------------------------------------------------

                        frmCRR_BC_CRR.lstCRR.Items.Add(sDir) 'añadimos el Crr a la lista
                    End If
                    ' Dir() with no argument continues the search started above. Calling Dir with
                    ' a pattern inside this loop would restart it.
                    sDir = Dir()  'Busco el siguiente
                Loop
            End If
        Next

        '--------------------------------------
        'reseteamos contadores de XMLs de jornadas reconocidas y calendarios cerrados
        For i = 0 To UBound(Array_Xml_Auto)
            Array_Xml_Auto(i).iCal = 0
            Array_Xml_Auto(i).iCrr = 0
            Array_Xml_Auto(i).iClf = 0
        Next

        '--------------------------------------
        'Por cada fichero a tratar, lo incorporamos a la colección
        For i = 0 To frmCRR_BC_CRR.lstCRR.Items.Count - 1
            Try
                ' The copy to the Log folder comes first, so a copy survives even if the file is
                ' deleted after processing. If the copy throws, the same Try skips the reading and
                ' the file stays for the next pass.
                FileCopy(sPath & frmCRR_BC_CRR.lstCRR.Items(i).ToString, Unidad_Servidor & "\Drasara\Carrusel\Log\" & frmCRR_BC_CRR.lstCRR.Items(i).ToString)

                Leer_Ficheo_Crr(sPath & frmCRR_BC_CRR.lstCRR.Items(i).ToString)

            Catch ex As Exception
            End Try
        Next


        '---------------------------------------------------------------------------------
        'Si tenemos algún fichero XML y todas las jornadas han sido satisfactorias
        'grabamos el fichero XML en la carpeta correspondiente

        Call Sacar_Ficheros_Xml_BC(Array_Xml_Auto)

        frmCarrusel.Timer_Ficheros_CRR.Enabled = True

    End Sub

    '' APERTURA FICHERO
    Public Sub Leer_Ficheo_Crr(ByVal sNombreFic As String)
        Dim sReg As String, sTipoReg As String, sTipoLiquidacion As String
        Dim bCorrecto As Boolean
        Dim oStr As IO.StreamReader = Nothing

        bCorrecto = False

        ' Any error is logged. The file stays in the folder and is retried on the next pass.
        Try
            'si el fichero existe, continuamos
            oStr = New IO.StreamReader(sNombreFic)

            'guardamos la primera linea del fichero
            sReg = oStr.ReadLine

            'averiguamos el tipo de la primera linea
            sTipoReg = Mid(sReg, 1, 5)

            Select Case sTipoReg
                'si es de aviso de liquidaciOn 1 o 2 y su liquidaciOn es 01, cargo el recordset
                Case "#003#", "#004#", "#103#", "#104#"
                    sTipoLiquidacion = Mid(sReg, 6, 2)

                    ' Only liquidation "01" is processed. Other types and other first-line codes
                    ' leave bCorrecto False, so those files are never deleted and are re-read
                    ' every pass.
                    If sTipoLiquidacion = "01" Then
                        bCorrecto = Dar_Alta_Carrusel_BC(sReg)
                    End If

            End Select

            '' cerramos lectura/escritura
            oStr.Close()
            oStr.Dispose()

            ' borramos el fichero CRR del directorio ya que ha entrado las modificaciones (si las ha habido)
            If bCorrecto = True Then
                Try
                    My.Computer.FileSystem.DeleteFile(sNombreFic)
                Catch ex As Exception
                End Try
            End If

        Catch ex As Exception
            Call WriteLog(sNombreFic & " " & ex.Message)
        Finally
            If oStr IsNot Nothing Then oStr.Dispose()
        End Try

    End Sub

    '' ALTA CARRUSEL
    Public Function Dar_Alta_Carrusel_BC(ByVal Linea As String) As Boolean
        Dim rsTmp As Recordset
        Dim sLig As Integer
        Dim Equ1 As Integer, Equ2 As Integer
        Dim Cfase As Short, CJor As Short
        Dim res1 As Short, res2 As Short, i As Short, sMnt As Short, sPrr As Short, pen1 As Short, pen2 As Short
        Dim Fecha_Actualizacion As String
        Dim Hora_Actualizacion As String
        Dim j As Short


        Dim sTexto As String


        sLig = 0  ''competiciOn del registro de la temporada/fase/jornada
        Equ1 = 0  ''equipo local
        Equ2 = 0  ''equipo visitante
        Cfase = 0 ''fase
        CJor = 0  ''jornada
        res1 = 0  ''resultado local
        res2 = 0  ''resultado visitante
        pen1 = 0
        pen2 = 0
        sMnt = 0
        sPrr = 0
        Dar_Alta_Carrusel_BC = True

        '#003#LBC0100AAAAAAAA
        CRR_BC.iDep = CInt(Mid(Linea, 2, 3))    'DEPORTE          001
        ' Fixed-column record, 1-based: sport 2-4, line type 8-9, competition 10-14, idCal 15-19,
        ' state 20-21, part 22-23, minute 24-25, second 26-27, home and away results 28-32 and
        ' 33-37, home and away partials 38-42 and 43-47. CInt and CLng throw on a non-numeric or
        ' missing field, so the exception reaches Leer_Ficheo_Crr and the file is not deleted.
        CRR_BC.iTipo = CInt(Mid(Linea, 8, 2))   'TIPO LINEA     = 01  ==> #003#LBCAAAAAAAA    (Datos del partido)
        CRR_BC.iCompe = CLng(Mid(Linea, 10, 5)) 'COMPETICIOne
        CRR_BC.idCal = CLng(Mid(Linea, 15, 5))  'ID DEL PARTIDO EN EL CALENDARIO
        CRR_BC.iEstado = CInt(Mid(Linea, 20, 2))   'ESTADO DEL PARTIDO
        CRR_BC.iParte = CInt(Mid(Linea, 22, 2))    '2 primeros digitos --- parte  01 =1ª parte      02 =Descanso    03 =2ª parte    04 =2ª parte y 30 min más
        CRR_BC.iMinuto = CInt(Mid(Linea, 24, 2))   'MINUTO DEL PARTIDO
        CRR_BC.iSegundo = CInt(Mid(Linea, 26, 2))  'SEGUNDO DEL PARTIDO
        'RESULTADOS
        CRR_BC.iResLoc = CInt(Mid(Linea, 28, 5))
        CRR_BC.iResVis = CInt(Mid(Linea, 33, 5)) '1 numero
        'PARCIALES
        CRR_BC.iCtoLoc = CInt(Mid(Linea, 38, 5))  '3 numeros
        CRR_BC.iCtoVis = CInt(Mid(Linea, 43, 5))

        'competiciOn del registro
        sLig = CRR_BC.iCompe

        Hora_Actualizacion = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":"
        Hora_Actualizacion = Hora_Actualizacion & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":"
        Hora_Actualizacion = Hora_Actualizacion & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        ' The form is yyyyMMdd-HHmm, eight digits, a dash, then four digits. The clock is read
        ' again for each part.
        Fecha_Actualizacion = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        Fecha_Actualizacion = Fecha_Actualizacion & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        Fecha_Actualizacion = Fecha_Actualizacion & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        Fecha_Actualizacion = Fecha_Actualizacion & "-"
        Fecha_Actualizacion = Fecha_Actualizacion & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        Fecha_Actualizacion = Fecha_Actualizacion & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)

        'Buscamos el Id de competiciOn
        sql = "SELECT * FROM Competiciones"
        sql = sql & " WHERE idCompe = " & Trim(CRR_BC.iCompe)

        rsTmp = New Recordset
        rsTmp.Open(sql, bdMySQL, CursorTypeEnum.adOpenUnspecified Or CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockUnspecified Or LockTypeEnum.adLockReadOnly)

        If rsTmp.EOF Then
            iTipoCompe = 0
        Else
            ' iTipoCompe is module-level. It stays 0 when the competition is missing.
            iTipoCompe = rsTmp.Fields("idTipoCompe").Value
        End If
        rsTmp.Close()
        rsTmp = Nothing

        ''''si la linea es de resultado, comprobamos si esta informado 
        If CRR_BC.iTipo = 1 Then
            If IsNumeric(CRR_BC.iResLoc) = False Then
                sTexto = "RESULTADO DEL LOCAL NO NUMÉRICO (ver linea)"
                ' Two carriage returns separate the message from the raw line in the log.
                Call WriteLog(sTexto & Chr(13) & Chr(13) & Linea)
                frmCRR_BC_CRR.lstLog_AUTO.Items.Add(Hora_Actualizacion & " >>>" & sTexto)
                frmCRR_BC_CRR.lstLog_AUTO.TopIndex = frmCRR_BC_CRR.lstLog_AUTO.Items.Count - 1
            End If
            If IsNumeric(CRR_BC.iResLoc) = False Then
                sTexto = "RESULTADO DEL VISITANTE NO NUMÉRICO (ver linea)"
                Call WriteLog(sTexto & Chr(13) & Chr(13) & Linea)
                frmCRR_BC_CRR.lstLog_AUTO.Items.Add(Hora_Actualizacion & " >>>" & sTexto)
                frmCRR_BC_CRR.lstLog_AUTO.TopIndex = frmCRR_BC_CRR.lstLog_AUTO.Items.Count - 1
            End If
            If IsNumeric(CRR_BC.iCtoLoc) = False Then
                sTexto = "PARCIAL DEL LOCAL NO NUMÉRICO (ver linea)"
                Call WriteLog(sTexto & Chr(13) & Chr(13) & Linea)
                frmCRR_BC_CRR.lstLog_AUTO.Items.Add(Hora_Actualizacion & " >>>" & sTexto)
                frmCRR_BC_CRR.lstLog_AUTO.TopIndex = frmCRR_BC_CRR.lstLog_AUTO.Items.Count - 1
            End If
            If IsNumeric(CRR_BC.iCtoVis) = False Then
                sTexto = "PARCIAL DEL VISITANTE NO NUMÉRICO (ver linea)"
                Call WriteLog(sTexto & Chr(13) & Chr(13) & Linea)
                frmCRR_BC_CRR.lstLog_AUTO.Items.Add(Hora_Actualizacion & " >>>" & sTexto)
                frmCRR_BC_CRR.lstLog_AUTO.TopIndex = frmCRR_BC_CRR.lstLog_AUTO.Items.Count - 1
            End If
            If IsNumeric(CRR_BC.iEstado) = False Then
                sTexto = "ESTADO DEL PARTIDO NO NUMÉRICO (ver linea)"
                Call WriteLog(sTexto & Chr(13) & Chr(13) & Linea)
                frmCRR_BC_CRR.lstLog_AUTO.Items.Add(Hora_Actualizacion & " >>>" & sTexto)
                frmCRR_BC_CRR.lstLog_AUTO.TopIndex = frmCRR_BC_CRR.lstLog_AUTO.Items.Count - 1
            End If
            If IsNumeric(CRR_BC.iParte) = False Then
                sTexto = "PARTE DEL PARTIDO NO NUMÉRICO (ver linea)"
                Call WriteLog(sTexto & Chr(13) & Chr(13) & Linea)
                frmCRR_BC_CRR.lstLog_AUTO.Items.Add(Hora_Actualizacion & " >>>" & sTexto)
                frmCRR_BC_CRR.lstLog_AUTO.TopIndex = frmCRR_BC_CRR.lstLog_AUTO.Items.Count - 1
            End If
            If IsNumeric(CRR_BC.iMinuto) = False Then
                sTexto = "MINUTO DEL PARTIDO NO NUMÉRICO (ver linea)"
                Call WriteLog(sTexto & Chr(13) & Chr(13) & Linea)
                frmCRR_BC_CRR.lstLog_AUTO.Items.Add(Hora_Actualizacion & " >>>" & sTexto)
                frmCRR_BC_CRR.lstLog_AUTO.TopIndex = frmCRR_BC_CRR.lstLog_AUTO.Items.Count - 1
            End If

        End If

        'Buscamos la competiciOn en la tabla calendario
        sql = "SELECT * FROM Calendario"
        sql = sql & " WHERE idCompe = " & Trim(CRR_BC.iCompe)
        sql = sql & "   AND idCal   = " & Trim(CRR_BC.idCal)

        rsTmp = New Recordset
        ' An updatable cursor is needed because fields are edited here and written by Update
        ' below.
        rsTmp.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Try

        If rsTmp.EOF Then
            frmCRR_BC_CRR.lstLog_AUTO.Items.Add(Hora_Actualizacion & "-ERROR-NO ENCUENTRA EL PARTIDO DE LA COMPETICIÓN: " & Trim(CRR_BC.iCompe) & " CON IDCAL: " & Trim(CRR_BC.idCal))
            frmCRR_BC_CRR.lstLog_AUTO.TopIndex = frmCRR_BC_CRR.lstLog_AUTO.Items.Count - 1
            ' Returning False keeps the file for a later pass.
            Dar_Alta_Carrusel_BC = False
        Else
            ' A type 2 line changes only idEstado. Results, minute and partials stay as stored.
            If CRR_BC.iTipo = 2 Then
                rsTmp.Fields("idEstado").Value = CRR_BC.iEstado
                frmCRR_BC_CRR.lstLog_AUTO.Items.Add(Hora_Actualizacion & "-CAMBIO-ESTADO-" & Trim(rsTmp.Fields("nbLoc").Value) & "-" & Trim(rsTmp.Fields("nbVis").Value))
            Else
                ' chequeos para que los campos numéricos tengan numeros en la tabla
                If IsNumeric(CRR_BC.iResLoc) And IsNumeric(CRR_BC.iResVis) Then
                    rsTmp.Fields("ResLoc").Value = CRR_BC.iResLoc
                    rsTmp.Fields("ResVis").Value = CRR_BC.iResVis
                End If
                If IsNumeric(CRR_BC.iEstado) Then
                    rsTmp.Fields("idEstado").Value = CRR_BC.iEstado
                End If
                If IsNumeric(CRR_BC.iMinuto) And IsNumeric(CRR_BC.iParte) Then
                    ' Stored minute is minute plus 10 per earlier part. For example, part 3 at
                    ' minute 4 is stored as 24.
                    rsTmp.Fields("Minuto").Value = (CRR_BC.iMinuto) + (10 * (CRR_BC.iParte - 1))
                End If

                If IsNumeric(CRR_BC.iCtoLoc) And IsNumeric(CRR_BC.iCtoVis) And IsNumeric(CRR_BC.iParte) Then
                    If CRR_BC.iParte <> 0 Then
                        ' The part number picks the column. For example, part 2 writes ResL2 and
                        ' ResV2. Part 0 writes no partial.
                        rsTmp.Fields("ResL" & Trim(CRR_BC.iParte)).Value = Trim(CRR_BC.iCtoLoc)
                        rsTmp.Fields("ResV" & Trim(CRR_BC.iParte)).Value = Trim(CRR_BC.iCtoVis)
                    End If
                End If

                rsTmp.Fields("usrModifResul").Value = Fecha_Actualizacion & "-CRR-BC-AUTO-" & Trim(Nid_Usuario) & "-" & Trim(Maquina)
                frmCRR_BC_CRR.lstLog_AUTO.Items.Add(Hora_Actualizacion & "-CAMBIO-RESULTADO-" & Trim(rsTmp.Fields("nbLoc").Value) & "-" & Trim(rsTmp.Fields("nbVis").Value))


            End If

            ' These are read back after the edits above, so for a result line res1 and res2
            ' already hold the new score. A DBNull in any of these fields throws when it is
            ' converted to Short.
            Cfase = rsTmp.Fields("codFase").Value
            CJor = rsTmp.Fields("Jornada").Value
            Equ1 = rsTmp.Fields("idLoc").Value
            Equ2 = rsTmp.Fields("idVis").Value
            res1 = rsTmp.Fields("resLoc").Value
            res2 = rsTmp.Fields("resVis").Value
            pen1 = rsTmp.Fields("PenLoc").Value
            pen2 = rsTmp.Fields("PenVis").Value
            sMnt = 0
            sPrr = 0

            'Sacamos los parciales de alinea para comprobar el número de resultados parciales
            For i = 1 To 5
                ' Sums of partials 1 to 5 for each side are handed to the first-leg check below.
                sMnt = sMnt + rsTmp.Fields("ResL" & Trim(i)).Value
                sPrr = sPrr + rsTmp.Fields("ResV" & Trim(i)).Value
            Next


            ' Classification is only considered when the stored state is 7, which the code treats
            ' as finished. The branch depends on iTipoFase, the phase type (and NRO_VICTORIAS, the
            ' play-off wins) of this match's row in the carousel grid.
            iTipoFase = 0
            For i = 0 To frmCRR_BC_CRR.dgvPartidos.RowCount - 1
                If Trim(frmCRR_BC_CRR.dgvPartidos.Item(COL_CRR_BC_IDCOMPE, i).Value) = Trim(CRR_BC.iCompe) AndAlso Trim(frmCRR_BC_CRR.dgvPartidos.Item(COL_CRR_BC_IDCAL, i).Value) = Trim(CRR_BC.idCal) Then
                    iTipoFase = frmCRR_BC_CRR.dgvPartidos.Item(COL_CRR_BC_IDTIPOFAS, i).Value
                    NRO_VICTORIAS = frmCRR_BC_CRR.dgvPartidos.Item(COL_CRR_BC_NVICTORIAS, i).Value
                    Exit For
                End If
            Next
            Select Case rsTmp.Fields("idEstado").Value

                Case 7
                    'Si el partido ha finalizado miramos si hay que poner clasificacion
                    Select Case iTipoFase

                        Case 1
                            'Caso ELIMINATORIAS
                            'Debemos determinar si hay que poner clasificado

                            If rsTmp.Fields("Abandono").Value = 0 Then
                                ' Penalties are added to each side's result before the winner is
                                ' decided.
                                rsTmp.Fields("Clf").Value = Poner_Clasificado_Eliminatoria(res1 + pen1, res2 + pen2)
                            End If

                        Case 6
                            'Caso PLAYOFFS

                            If rsTmp.Fields("Abandono").Value = 0 Then
                                rsTmp.Fields("Clf").Value = Comprobar_Victorias_PlayOff(sLig, Cfase, CJor, Equ1, Equ2, res1 + pen1, res2 + pen2)
                            End If


                        Case 2
                            'Caso LIGUILLAS
                            'Contamos el número de jornadas jugadas y determinamos si hay que ponerle la clasificación

                            Select Case rsTmp.Fields("Jornada").Value

                                Case 1
                                    'Si es la IDA, miramos si hay que poner clasificado 
                                    rsTmp.Fields("Clf").Value = "?"

                                Case 2
                                    'Si es la VUELTA miramos el resultado de la jornada de ida
                                    rsTmp.Fields("Clf").Value = Poner_Clasificado_Eliminatoria(pen1, pen2)

                                    If rsTmp.Fields("Clf").Value = "?" Then
                                        rsTmp.Fields("Clf").Value = Comprobar_Resultado_Jornada_Ida(sLig, Cfase, Equ1, Equ2, res1, res2, sMnt, sPrr)
                                    End If

                            End Select

                    End Select

                Case Else
            End Select


            'Miramos a ver si hay alguna incidencia para este partido 
            For i = 0 To frmCRR_BC_CRR.dgvPartidos.RowCount - 1
                ' Grid column 0 holds the competition and column 16 the idCal. Both are compared
                ' as trimmed text. Only the first matching row is refreshed, and this has to run
                ' before Close because it reads rsTmp.
                If (Trim(frmCRR_BC_CRR.dgvPartidos.Item(0, i).Value) = Trim(CRR_BC.iCompe)) AndAlso (Trim(frmCRR_BC_CRR.dgvPartidos.Item(16, i).Value) = Trim(CRR_BC.idCal)) Then
                    Call Refrescar_Datos_Partido(frmCRR_BC_CRR.dgvPartidos, rsTmp, i)
                    Exit For
                End If
            Next

            'Actualizamos el calendario
            rsTmp.Update()
            rsTmp.Close()
            rsTmp = Nothing

            ' Aumento en 1 el número de cierres de este archivo XML de la jornada
            For i = 0 To UBound(Array_Xml_Auto)
                ' Entries are expected to be packed from index 0. The first entry with iCom = 0
                ' ends the scan, so anything after it is never counted.
                If Array_Xml_Auto(i).iCom = 0 Then
                    Exit For
                End If
                If Trim(Array_Xml_Auto(i).iCom) = CRR_BC.iCompe Then
                    If Trim(Array_Xml_Auto(i).iFas) = Trim(Cfase) Then
                        If Trim(Array_Xml_Auto(i).iJor) = Trim(CJor) Then
                            Array_Xml_Auto(i).iCal = Array_Xml_Auto(i).iCal + 1
                            Array_Xml_Auto(i).iCrr = Array_Xml_Auto(i).iCrr + 1
                            ' This uses the incoming state, not the stored one, so a state-only
                            ' line (type 2) that reports 7 also counts as finished. iCal and iCrr
                            ' go up for every line that finds its match.
                            If CRR_BC.iEstado = 7 Then 'contamos los fecha finalizado para saber si hay que generar un Xml 
                                Array_Xml_Auto(i).iClf = Array_Xml_Auto(i).iClf + 1
                            End If
                            Exit For
                        End If
                    End If
                End If
            Next i


        End If
        Catch ex As Exception
            If rsTmp IsNot Nothing AndAlso rsTmp.State <> ObjectStateEnum.adStateClosed Then
                If rsTmp.EditMode <> EditModeEnum.adEditNone Then rsTmp.CancelUpdate()
                rsTmp.Close()
            End If
            rsTmp = Nothing
            Throw
        End Try

    End Function


    '' REFRCARGAR DATOS DE PARTIDOS EN LA VENTANA DE CARRUSEL
    Public Sub Refrescar_Datos_Partido(ByVal dgv As DataGridView, ByVal rsTmp As Recordset, ByVal iRow As Short)
        Dim i As Short, j As Short

        ' The home team uses row iRow and the away team uses iRow + 1, so the grid must have the
        ' row after. Columns 6 to 13 show partials 1 to 8.
        dgv.Item(5, iRow).Value = Trim(rsTmp.Fields("ResLoc").Value)

        'Sacamos los parciales de alinea para comprobar el resultado parcial
        i = 0
        For j = 6 To 13
            i = i + 1
            dgv.Item(j, iRow).Value = Trim(rsTmp.Fields("RESL" & Trim(i)).Value)
        Next j

        dgv.Item(5, iRow + 1).Value = Trim(rsTmp.Fields("ResVis").Value)

        'Sacamos los parciales de alinea para comprobar el resultado parcial
        i = 0
        For j = 6 To 13
            i = i + 1
            dgv.Item(j, iRow + 1).Value = Trim(rsTmp.Fields("RESV" & Trim(i)).Value)
        Next j

        dgv.Item(4, iRow).Value = rsTmp.Fields("Minuto").Value

        'ponemos el estado del partido
        For i = 0 To UBound(Array_Estados_Deporte) - 1
            If Trim(Array_Estados_Deporte(i).sDes) <> "" AndAlso _
                Trim(Array_Estados_Deporte(i).iId) = _
                Trim(rsTmp.Fields("idEstado").Value) Then
                ' The description is padded with 100 spaces, then "|", then the id in three
                ' digits. For example, id 7 gives "...|007".
                dgv.Item(3, iRow).Value = Trim(Array_Estados_Deporte(i).sDes) & _
                    Space(100) & "|" & _
                    Format(Array_Estados_Deporte(i).iId, "000")
                Exit For
            End If
        Next i

    End Sub


    Sub WriteLog(ByVal stexto As String)

        Dim sFichero As String, sFecha As String, sHora As String

        'cargamos fecha 
        sFecha = Format(My.Computer.Clock.LocalTime.Year, "0000") & "_" & _
                    Format(My.Computer.Clock.LocalTime.Month, "00") & "_" & _
                    Format(My.Computer.Clock.LocalTime.Day, "00")

        sHora = Format(My.Computer.Clock.LocalTime.Hour, "00") & _
                    Format(My.Computer.Clock.LocalTime.Minute, "00") & _
                    Format(My.Computer.Clock.LocalTime.Second, "00")


        ' Any failure while opening or writing the log is ignored, so logging never stops match
        ' processing.
        On Error Resume Next
        ' There is one log file per day, named CRR_SEQ_yyyy_MM_dd.log. Each line starts with
        ' HHmmss.
        sFichero = Unidad_Servidor & "\Drasara\Carrusel\Log\CRR_SEQ_" & sFecha & ".log"
        FileOpen(36, sFichero, OpenMode.Append)

        PrintLine(36, sHora & "-" & stexto)

        FileClose(36)

    End Sub


End Module
