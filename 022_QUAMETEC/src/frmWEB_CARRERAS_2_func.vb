' Validates and normalizes rows of the results grid dgv. It turns free-text race times or lap
' counts into a compact sortable key and a display form. It also matches rider or team names
' against MySQL through ODBC and writes the ids into fixed grid columns. The grid columns are
' shared state: 7/8 hold the raw and display time, 9 the sort key, 14 a gap, 10-13 the ids, 15 an
' unmatched name and 40 a raw copy. txtColRes and txtColNom supply column indexes, and cbCom
' supplies the competition. A red cell marks a row that needs attention.
Imports System.Data.Odbc

Partial Public Class frmWEB_CARRERAS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' mètodo para validar taules de resultats
    ''' </summary>
    Function Comprobar_Tiempos_Motor(iRow As Short, iPru As Short, iJor As Short, iMarca As Short) As Boolean
        ' Starts as True. Every failure path sets False, including the outer Catch, which takes
        ' any exception such as non-numeric column text or a time part that will not convert.
        Comprobar_Tiempos_Motor = True

        Dim iHor As Short
        Dim iMin As Short
        Dim iSeg As Short
        Dim iDec As Short
        Dim bDesdeAnterior As Boolean

        Try

            ' Converting txtColRes text to Short throws on non-numeric text, which ends in the
            ' Catch with False.
            Dim sRes As Short = txtColRes.Text
            ' Values above 100 are scored as points by Comprobar_Puntos_Motor, whose result is
            ' returned unchanged.
            If iPru > 100 Then
                Comprobar_Tiempos_Motor = Comprobar_Puntos_Motor(iRow, iPru, iJor, iMarca)
                Exit Function
            End If

            '------------------------------------------------TIEMPOS, DIFERENCIAS
            '   si estamos procesando la fila de tiempos (8) y aún no se han escrito, copiamos la de diferencias (7)
            If sRes = 8 Then
                'miramos si el conjunto de tiempos es "vacio"
                If Trim(dgv(40, iRow).Value) = "" Then
                    ' On the first pass column 40 is empty, so the raw text in column 8 is copied
                    ' to column 7 and kept in column 40. Later passes restore column 7 from column
                    ' 40, so re-validation always parses the original text even after column 8 has
                    ' been overwritten with the display time.
                    dgv(sRes - 1, iRow).Value = dgv(sRes, iRow).Value
                    dgv(40, iRow).Value = dgv(sRes, iRow).Value
                Else
                    dgv(sRes - 1, iRow).Value = Trim(dgv(40, iRow).Value)
                End If
                ' From here the parser reads column 7, which leaves column 8 free for the
                ' formatted result.
                sRes -= 1
            End If

            '------------------------------------------------TIEMPOS

            'miramos si la casilla está vacia 
            If Trim(dgv(sRes, iRow).Value) = "" Then
                ' An empty result is only painted red and no time is written. The function still
                ' returns True because iMin and iSeg stay 0.
                dgv(sRes, iRow).Style.BackColor = Color.Red
                dgv(sRes, iRow).Style.ForeColor = Color.White

            Else

                'tiempo desde la anterior...Se acumula con el anterior
                bDesdeAnterior = False
                If Mid(Trim(dgv(sRes, iRow).Value), 1, 4) = "m.t." Then
                    ' "m.t." becomes a zero gap, so it takes the "+" path below and parses to a
                    ' single part of 0.
                    dgv(sRes, iRow).Value = "+ 0''"

                End If
                Dim sTiempo As String = Trim(dgv(sRes, iRow).Value)

                ' A leading "+" marks a gap rather than an absolute time, and the sign is dropped
                ' before parsing.
                If Mid(Trim(dgv(sRes, iRow).Value), 1, 1) = "+" Then
                    bDesdeAnterior = True
                    sTiempo = Trim(Mid(dgv(sRes, iRow).Value, 2))
                End If

                Dim bVueltaLap As Boolean = False

                'miramos si añade caracteres al numero de vueltas (vueltas, voltas, lap, laps, etc)
                If InStr(UCase(Trim(dgv(sRes, iRow).Value)), "VUELTA") > 0 Or InStr(UCase(Trim(dgv(sRes, iRow).Value)), "LAP") > 0 Then
                    ' For laps, the words and plus signs are stripped, leaving the count, which
                    ' parses as one part into iDec. A lap value is never treated as a gap.
                    bVueltaLap = True
                    sTiempo = UCase(Trim(dgv(sRes, iRow).Value))
                    sTiempo = Replace(sTiempo, "VUELTAS", "")
                    sTiempo = Replace(sTiempo, "VUELTA", "")
                    sTiempo = Replace(sTiempo, "LAPS", "")
                    sTiempo = Replace(sTiempo, "LAP", "")
                    sTiempo = Replace(sTiempo, "+", "")
                    bDesdeAnterior = False
                End If

                'miramos si pone  19.34.23 , fijo se ha añadido una dècima por no se que error del centecimales opcionales
                If chk_Quitar.Checked Then
                    ' With chk_Quitar checked, only the text before the first dot of the cell
                    ' value is kept.
                    Dim iPosi As Short = InStr(dgv(sRes, iRow).Value, ".")
                    If iPosi > 0 Then
                        sTiempo = Trim(Mid(dgv(sRes, iRow).Value, 1, iPosi - 1))
                    End If
                End If

                ' Blanks and both quote forms ('' and ") are removed, and every other separator ('
                ' h H , : .) becomes "@" so the split yields the numeric parts. Example:
                ' "1h02'03.45" becomes "1@02@03@45".
                sTiempo = Replace(sTiempo, " ", "")
                sTiempo = Replace(sTiempo, "''", "")
                sTiempo = Replace(sTiempo, Chr(34), "")
                sTiempo = Replace(sTiempo, "'", "@")
                sTiempo = Replace(sTiempo, "h", "@")
                sTiempo = Replace(sTiempo, "H", "@")

                sTiempo = Replace(sTiempo, ",", "@")
                sTiempo = Replace(sTiempo, ":", "@")
                sTiempo = Replace(sTiempo, ".", "@")
                Dim arrTime() As String
                arrTime = Split(Trim(sTiempo), "@")

                ' A non-numeric part only paints the cell red and parsing continues. In cases 2 to
                ' 4 its conversion to Short then throws, sending control to the Catch.
                For n As Short = 0 To arrTime.Length - 1
                    If Not IsNumeric(arrTime(n)) Then
                        dgv(sRes, iRow).Style.BackColor = Color.Red
                        dgv(sRes, iRow).Style.ForeColor = Color.White
                        Exit For
                    End If
                Next

                iHor = 0
                iMin = 0
                iSeg = 0
                iDec = 0
                ' The last part is always the fraction. Two parts add seconds, three add minutes
                ' and four add hours, so "1@02@03@45" gives 1 h, 2 min, 3 s and fraction 45. More
                ' than four parts leave every value 0.
                Select Case arrTime.Length
                    Case 1
                        If IsNumeric(arrTime(0)) Then
                            iDec = arrTime(0)
                        End If

                    Case 2
                        iSeg = arrTime(0)
                        iDec = arrTime(1)

                    Case 3
                        iMin = arrTime(0)
                        iSeg = arrTime(1)
                        iDec = arrTime(2)

                    Case 4
                        iHor = arrTime(0)
                        iMin = arrTime(1)
                        iSeg = arrTime(2)
                        iDec = arrTime(3)
                End Select
                '   si no es desde la anterior
                If bDesdeAnterior = False Then
                    If bVueltaLap = False Then
                        ' Column 9 gets the compact key used for sorting and accumulation, and
                        ' column 8 gets the display text of the same time.
                        dgv(9, iRow).Value = Formatear_Tiempo(iHor, iMin, iSeg, iDec, iMarca, False)
                        dgv(8, iRow).Value = Formatear_Tiempo(iHor, iMin, iSeg, iDec, iMarca, True)
                    Else
                        ' The lap key begins with "ZZZZZZZ" plus a three-digit count, so in an
                        ' ordinal sort it follows every all-digit time key. For example, 5 laps
                        ' gives "ZZZZZZZ005" and "5 vueltas".
                        dgv(9, iRow).Value = "ZZZZZZZ" & String.Format("{0:000}", iDec)
                        dgv(8, iRow).Value = Trim(iDec) & " vueltas"

                    End If

                Else
                    '...si marca tiempo acumulado
                    dgv(14, iRow).Value = Formatear_Tiempo(iHor, iMin, iSeg, iDec, iMarca, False)

                End If

            End If


            '--------------- control de errores
            If iMin >= 60 Then
                ' The range checks run after the cells were written, so a rejected row keeps its
                ' parsed values. The message names the rider from the txtColNom column.
                MsgBox("LOS MINUTOS (TIEMPO) NO PUEDEN SER MAYOR o IGUAL a 60" & vbCr &
                     vbCr & "CORREDOR = " & Trim(dgv(CShort(txtColNom.Text), iRow).Value) &
                     vbCr & vbCr & "MINUTOS = " & Trim(iMin), MsgBoxStyle.Critical, "")
                Comprobar_Tiempos_Motor = False

                Exit Function
            End If

            ' Same rule for seconds: 60 or more stops here with False.
            If iSeg >= 60 Then
                MsgBox("LOS SEGUNDOS (TIEMPO) NO PUEDEN SER MAYOR o IGUAL a 60" & vbCr & vbCr &
                      "CORREDOR = " & Trim(dgv(CShort(txtColNom.Text), iRow).Value) & vbCr & vbCr &
                      "SEGUNDOS = " & Trim(iSeg), MsgBoxStyle.Critical, "")
                Comprobar_Tiempos_Motor = False

                Exit Function
            End If

            'miramos si hay que acumular el desde la salida con los tiempos parciales ...(el primer tiempo es desde el anterior!!!!)
            If iRow > 0 Then
                If bDesdeAnterior = True Then
                    ' A gap is added to the time in row 0, column 9, not to the previous row, so
                    ' row 0 must hold an absolute time. Row 0 itself is never accumulated.
                    If Trim(dgv(9, 0).Value) <> "" Then

                        ' This reads the compact key built by Formatear_Tiempo: characters 1-3 are
                        ' hours, 4-5 minutes, 6-7 seconds and the rest the fraction. If row 0 has
                        ' no fraction (iMarca other than 3-5), CShort("") throws and the Catch
                        ' returns False.
                        Dim sSalH As Short = CShort(Trim(Mid(dgv(9, 0).Value, 1, 3)))
                        Dim sSalM As Short = CShort(Trim(Mid(dgv(9, 0).Value, 4, 2)))
                        Dim sSalS As Short = CShort(Trim(Mid(dgv(9, 0).Value, 6, 2)))
                        Dim sSalF As Short = CShort(Trim(Mid(dgv(9, 0).Value, 8)))

                        ' Both fractions go in as milliseconds, so they add as plain integers.
                        ' Example: reference "003152045" (3 h 15 min 20 s, fraction 45) plus a gap
                        ' of 1 s and fraction 5 gives 3:15:21 with 50, written back as "003152150"
                        ' for iMarca 4.
                        Dim tTiempoAcum As New TimeSpan(0, sSalH, sSalM, sSalS, sSalF)
                        Dim tSector As New TimeSpan(0, iHor, iMin, iSeg, iDec)

                        Dim tTiempoTotal As TimeSpan = tSector.Add(tTiempoAcum)


                        ' Days are folded into hours so totals past 24 h keep counting in the
                        ' three-digit hour field.
                        iHor = tTiempoTotal.Days * 24 + tTiempoTotal.Hours
                        iMin = tTiempoTotal.Minutes
                        iSeg = tTiempoTotal.Seconds
                        iDec = tTiempoTotal.Milliseconds

                        dgv(9, iRow).Value = Formatear_Tiempo(iHor, iMin, iSeg, iDec, iMarca, False)
                        dgv(8, iRow).Value = Formatear_Tiempo(iHor, iMin, iSeg, iDec, iMarca, True)

                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception yields False with no message and no change of cell colour.
            Comprobar_Tiempos_Motor = False

        End Try
    End Function

    ''' <summary>
    ''' Builds the compact key (bFormatedo False) or the display text (True). iMarca sets the
    ''' fraction: 3 appends it unpadded, 4 pads it to two digits, 5 pads it to three, and any other
    ''' value appends nothing. Example: (1,2,3,45,4) gives "001020345" and "001h02'03.45".
    ''' </summary>
    Function Formatear_Tiempo(iHor As Short, iMin As Short, iSeg As Short, iDec As Short, iMarca As Short, bFormatedo As Boolean) As String
        Dim sHora As String = ""

        Select Case bFormatedo
            Case False
                sHora = String.Format("{0:000}{1:00}{2:00}", iHor, iMin, iSeg)
            Case True
                sHora = String.Format("{0:000}h{1:00}'{2:00}.", iHor, iMin, iSeg)

        End Select

        Select Case iMarca
            Case 3
                ' Unpadded, so fraction 5 appends "5" here but "05" under iMarca 4, and the key
                ' length varies with iMarca.
                sHora &= Trim(iDec)
            Case 4
                sHora &= String.Format("{0:00}", iDec)
            Case 5
                sHora &= String.Format("{0:000}", iDec)

        End Select
        Formatear_Tiempo = sHora

        Exit Function

    End Function

    ''' <summary>
    ''' Returns True for an unusable name. On no match it returns the result of
    ''' Buscar_Ciclista_por_WebNombre. It returns False on a match and True when the query fails.
    ''' </summary>
    Function Buscar_Ciclista_por_Nombre(iRowd As Short) As Boolean
        'buscamos si el corredor és correcto y posamos el codigo a la taula de resultados

        Dim iPosi As Short
        Dim sSql As String
        Dim dt As DataTable

        Dim sAux As String = ""
        Dim sAux2 As String = ""

        Buscar_Ciclista_por_Nombre = False

        'primero miramos si lleva coma
        Dim sNomJug() As String

        ' In the "Surname, Given" form, only the text on either side of the first comma is used,
        ' surname first.
        If InStr(dgv(CShort(txtColNom.Text), iRowd).Value, ",") > 0 Then
            sNomJug = Trim(dgv(CShort(txtColNom.Text), iRowd).Value).Split(",")
            sAux = sNomJug(0)
            sAux2 = sNomJug(1)

        Else
            sNomJug = Trim(dgv(CShort(txtColNom.Text), iRowd).Value).Split(" ")
            ' A name without a comma must have at least two space-separated words, otherwise it is
            ' rejected and painted red.
            If sNomJug.Length < 2 Then
                Buscar_Ciclista_por_Nombre = True
                dgv(CShort(txtColNom.Text), iRowd).Style.BackColor = Color.Red
                dgv(CShort(txtColNom.Text), iRowd).Style.ForeColor = Color.White

                Exit Function

            End If
            Dim sNom As String = UCase(Trim(dgv(CShort(txtColNom.Text), iRowd).Value))
            ' A whole name that is only one of these particles is rejected.
            If sNom = "DE LA" Or sNom = "VAN DER" Or sNom = "VAN DEN" Then
                Buscar_Ciclista_por_Nombre = True
                dgv(CShort(txtColNom.Text), iRowd).Style.BackColor = Color.Red
                dgv(CShort(txtColNom.Text), iRowd).Style.ForeColor = Color.White

                Exit Function

            End If
            ' Words that UCase leaves unchanged (all capitals, or no letters) go to sAux2 and the
            ' rest to sAux. The joined name puts mixed-case words first, so "RUIZ Pablo" becomes
            ' "Pablo RUIZ".
            For iiPaso As Integer = 0 To sNomJug.Length - 1
                If UCase(Trim(sNomJug(iiPaso))) = Trim(sNomJug(iiPaso)) Then
                    sAux2 &= " " & sNomJug(iiPaso)
                Else
                    sAux &= " " & sNomJug(iiPaso)
                End If
            Next

        End If

        Dim bAmpliar As Boolean = False

        Dim sNo As String = Trim(Trim(sAux) & " " & Trim(sAux2))
        ' Removes characters 194 and 160, the two bytes of a UTF-8 non-breaking space read as
        ' single-byte text.
        sNo = Replace(sNo, Chr(194), "")
        sNo = Replace(sNo, Chr(160), "")
        If Trim(sNo) = "" Then
            Buscar_Ciclista_por_Nombre = True
        Else
            ' Everything from the first "(" on is dropped, e.g. "Pablo RUIZ (ESP)" becomes "Pablo
            ' RUIZ".
            iPosi = InStr(sNo, "(")
            If iPosi > 0 Then
                sNo = Trim(Mid(sNo, 1, iPosi - 1))
            End If

            sSql = "SELECT IFNULL(JUG.nbJugador, '')   as nbJugador  "
            sSql &= ", IFNULL(JUG.ncJugador, '')  as ncJugador  "
            sSql &= ", IFNULL(JUG.Pais, 'ZZZ')    as Pais "
            sSql &= ", IFNULL(TEM.idJugador, 0)    as idJugador "
            sSql &= ", IFNULL(TEM.idEquipo, 0)    as idEquipo "
            sSql &= ", IFNULL(EQU.nbEquipo, '')   as nbEquipo  "
            sSql &= ", IFNULL(EQU.abrEquipo, '')  as abrEquipo "

            sSql &= " FROM JugadoresTemporadas TEM"
            sSql &= " LEFT OUTER JOIN Jugadores JUG  ON JUG.idJugador = TEM.idJugador"
            sSql &= " LEFT OUTER JOIN Equipos   EQU  ON EQU.idEquipo  = TEM.idEquipo"

            ' Rows are limited to the competition selected in cbCom and the current idDeporte.
            ' These are concatenated into the SQL, while the name goes in through parameters.
            sSql &= " WHERE idCompe = " & Trim(cbCom.SelectedItem.indice)
            sSql &= " AND JUG.idDeporte = " & Trim(idDeporte)
            Dim sNombre As String = Trim(sNo)
            sNo = FormatMysqlText(Trim(sNo))
            ' ODBC binds "?" placeholders by position, so the five AddWithValue calls must stay in
            ' this order, and their names play no part in binding. All five receive the same
            ' unformatted name; the FormatMysqlText result is used only for column 15 on a miss.
            sSql &= "   AND (JUG.nbJugador = ? OR JUG.ncJugador = ? OR JUG.webJugador = ? OR abrJugador = ? OR UCASE(abrJugador) = ?)"
            dt = New DataTable
            Try
                Dim da As New OdbcDataAdapter(sSql, odbcMysql) '   lo rellenamos con los datos
                da.SelectCommand.Parameters.AddWithValue("@nbJugador", sNombre)
                da.SelectCommand.Parameters.AddWithValue("@ncJugador", sNombre)
                da.SelectCommand.Parameters.AddWithValue("@webJugador", sNombre)
                da.SelectCommand.Parameters.AddWithValue("@abrJugador", sNombre)
                da.SelectCommand.Parameters.AddWithValue("@abrJugadorU", sNombre)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
                Buscar_Ciclista_por_Nombre = True
                Exit Function
            End Try

            If dt.Rows.Count > 0 Then
                ' Only the first matching row is used. The name cell is replaced by ncJugador, and
                ' columns 10-13 receive the player id, team id, team abbreviation and country
                ' ('ZZZ' when absent).
                dgv(CShort(txtColNom.Text), iRowd).Value = Trim(dt.Rows(0)("ncJugador"))
                dgv(10, iRowd).Value = Trim(dt.Rows(0)("idJugador"))
                dgv(11, iRowd).Value = Trim(dt.Rows(0)("idEquipo"))
                dgv(12, iRowd).Value = Trim(dt.Rows(0)("abrEquipo"))
                dgv(13, iRowd).Value = Trim(dt.Rows(0)("Pais"))

            Else

                dgv(CShort(txtColNom.Text), iRowd).Style.BackColor = Color.Red
                dgv(CShort(txtColNom.Text), iRowd).Style.ForeColor = Color.White
                dgv(15, iRowd).Value = sNo

                bAmpliar = True
            End If
            dt = Nothing
            If bAmpliar = True Then
                ' On a miss, the web-name search decides the return value.
                bAmpliar = Buscar_Ciclista_por_WebNombre(iRowd)

            End If
            Buscar_Ciclista_por_Nombre = bAmpliar
        End If

    End Function

    ''' <summary>
    ''' Applies the same word reordering as Buscar_Ciclista_por_Nombre, without its rejection checks
    ''' or byte stripping. When no mixed-case words exist, the result starts with a space unless it
    ''' is cut at "(".
    ''' </summary>
    Function Formatear_Nombres_web(iRow As Short) As String
        Dim sNo As String = ""
        Dim iPosi As Short
        Dim sNomJug() As String
        Dim sAux = ""
        Dim sAux2 = ""


        If InStr(dgv(CShort(txtColNom.Text), iRow).Value, ",") > 0 Then
            sNomJug = Trim(dgv(CShort(txtColNom.Text), iRow).Value).Split(",")
            sAux = sNomJug(0)
            sAux2 = sNomJug(1)

        Else
            sNomJug = Trim(dgv(CShort(txtColNom.Text), iRow).Value).Split(" ")
            For iiPaso As Integer = 0 To sNomJug.Length - 1
                If UCase(Trim(sNomJug(iiPaso))) = Trim(sNomJug(iiPaso)) Then
                    sAux2 &= " " & sNomJug(iiPaso)
                Else
                    sAux &= " " & sNomJug(iiPaso)
                End If

            Next

        End If
        sNo = Trim(sAux) & " " & Trim(sAux2)
        iPosi = InStr(sNo, "(")
        If iPosi > 0 Then
            sNo = Trim(Mid(sNo, 1, iPosi - 1))
        End If
        Formatear_Nombres_web = sNo

    End Function

    ''' <summary>
    ''' Team lookup: returns False on a match and True on a miss or a query failure. Unlike the
    ''' rider lookup, it applies no sport filter and has no fallback search.
    ''' </summary>
    Function Buscar_Equipo_por_Nombre(irowd As Short) As Boolean
        'buscamos si el equipo és correcto y posamos el codigo a la taula de resultados
        Buscar_Equipo_por_Nombre = False

        'aquí gestionamos los noombres compuestos para los equipos que son seleccions de paises RFA, SUR: RFY: , etc
        'miramos si sigue  un parentesis....nombre delranex
        Dim sNo As String = Trim(dgv(CShort(txtColNom.Text), irowd).Value)

        'miramos si tiene parentesis
        Dim iPosi As Short = InStr(sNo, "(")
        If iPosi > 0 Then
            sNo = Trim(Mid(sNo, 1, iPosi - 1))
        End If


        Dim sSql As String
        Dim dt As DataTable
        Dim bAmpliar As Boolean = False

        sSql = "SELECT IFNULL(EQU.nbEquipo, '')   as nbEquipo  "
        sSql &= ", IFNULL(EQU.Pais, 'ZZZ')    as Pais "
        sSql &= ", IFNULL(TEM.idEquipo, 0)    as idEquipo "
        sSql &= ", IFNULL(EQU.nbEquipo, '')   as nbEquipo  "
        sSql &= ", IFNULL(EQU.abrEquipo, '')  as abrEquipo "

        sSql &= " FROM JugadoresTemporadas TEM"
        sSql &= " LEFT OUTER JOIN Equipos   EQU  ON EQU.idEquipo  = TEM.idEquipo"

        sSql &= " WHERE idCompe = " & Trim(cbCom.SelectedItem.indice)
        ' The two "?" are bound by position, so the nbEquipo and webEquipo parameters must keep
        ' this order.
        sSql &= "   AND (EQU.nbEquipo = ? OR EQU.webEquipo = ?)"

        dt = New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql) '   lo rellenamos con los datos
            da.SelectCommand.Parameters.AddWithValue("@nbEquipo", Trim(sNo))
            da.SelectCommand.Parameters.AddWithValue("@webEquipo", Trim(sNo))
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Buscar_Equipo_por_Nombre = True
            Exit Function
        End Try

        If dt.Rows.Count > 0 Then
            ' The join through JugadoresTemporadas can return one row per rider of the team, and
            ' only the first is read. Column 10 is set to "0" because the row names a team, and
            ' column 7 is filled by GetPilotosEquipoMr for iCompe_ACTIVA.
            dgv(CShort(txtColNom.Text), irowd).Value = Trim(dt.Rows(0)("nbEquipo"))
            dgv(10, irowd).Value = "0"
            dgv(11, irowd).Value = Trim(dt.Rows(0)("idEquipo"))
            dgv(12, irowd).Value = Trim(dt.Rows(0)("abrEquipo"))
            dgv(13, irowd).Value = Trim(dt.Rows(0)("Pais"))
            dgv(7, irowd).Value = GetPilotosEquipoMr(iCompe_ACTIVA, dt.Rows(0)("idEquipo"))
        Else

            dgv(CShort(txtColNom.Text), irowd).Style.BackColor = Color.Red
            dgv(CShort(txtColNom.Text), irowd).Style.ForeColor = Color.White
            ' On a miss the cell is painted red and the cleaned name is stored in column 15, as in
            ' the rider lookup.
            dgv(15, irowd).Value = sNo
            bAmpliar = True

        End If
        dt = Nothing
        Buscar_Equipo_por_Nombre = bAmpliar

    End Function


End Class
