Module Modulos_Web_Captura

#Region "DECLARACIONES"

    ''' <summary>
    ''' One result record. The *Web fields come from the file, and the *Garbeto fields and idEquipo
    ''' come from the players table. idGarbeto stays "-1" when no player matched.
    ''' </summary>
    Structure STR_ITEM_CLASIFICACION
        Dim nbWeb As String
        Dim idWeb As String
        Dim Puesto As String
        Dim Pais As String
        Dim nbEq As String

        Dim Marca As String
        Dim Dif As String
        Dim idGarbeto As String
        Dim nbGarbeto As String
        Dim PaisGarbeto As String
        Dim idEquipo As String
    End Structure
    ''' <summary>
    ''' Holds the whole input file, one entry per line. The Get… functions read it by index, so the
    ''' import function must load it before they run.
    ''' </summary>
    Public Lineas() As String
    ''' <summary>
    ''' Holds only the record read last. Each Get call resets and refills it, and the import loop
    ''' copies it into the grid before the next call.
    ''' </summary>
    Public strItemClf As STR_ITEM_CLASIFICACION
    Private iHor1 As Integer
    Private iMin1 As Integer
    Private iSeg1 As Integer


#End Region

#Region "CLASIFICACIONES"
    ''' <summary>
    ''' Runs at the start of every record read, so position, mark, gap and names from the previous
    ''' athlete do not carry over. idGarbeto starts as the unmatched marker "-1".
    ''' </summary>
    Public Sub resetStrItemClasificacion()
        strItemClf.idGarbeto = "-1"
        strItemClf.idWeb = ""
        strItemClf.Marca = ""
        strItemClf.Dif = ""
        strItemClf.nbEq = ""
        strItemClf.nbGarbeto = ""
        strItemClf.nbWeb = ""
        strItemClf.Pais = ""
        strItemClf.Puesto = ""
        strItemClf.PaisGarbeto = ""
    End Sub


#Region "ASOLUTAS"

    ''' <summary>
    ''' Fills the grid from a CSV export in which each athlete takes four lines. The grid is cleared
    ''' first. Returns how many athletes got no player match, so 0 means every row matched.
    ''' </summary>
    Public Function ImportarClasificacionArchivoCsvUCI(ByVal idDep As Integer,
                                                     ByVal Ficherocsv As String,
                                                     ByVal dgv As DataGridView,
                                                     ByVal idPruebaUnico As Integer,
                                                     ByVal colPuesto As Integer,
                                                     ByVal colNb As Integer,
                                                     ByVal colEq As Integer,
                                                     ByVal colTpo As Integer) As Integer
        'primero leer el fichero
        Lineas = System.IO.File.ReadAllLines(Ficherocsv, System.Text.Encoding.UTF8)
        ImportarClasificacionArchivoCsvUCI = 0
        Dim iResultado As Integer = 0

        'borrar dgv
        dgv.Rows.Clear()

        'recorrer lienas y poner datos
        Dim iLinea As Integer = 0
        Dim iRowDGV As Integer = 0
        Dim tsMarca1 As TimeSpan

        While iLinea <= UBound(Lineas)
            ' The row is added before the read, so when the read returns -1 an empty row is left
            ' at the end of the grid.
            dgv.Rows.Add()
            iRowDGV = dgv.RowCount - 1

            ' Returns the index of the last line the record used, or -1 once the line at iLinea
            ' does not start with a numeric position.
            iLinea = GetItemClasificacion(idDep, iLinea) 'A PARTIR DE AHORA DEVOLVERA LA ULTIMA LINEA USADA!!

            If iLinea = -1 Then
                Exit While
            End If
            'LA FUNCION YA SE ENCARGA DE DAR EL MENSAJE DE ERROR!!

            'CUENTAN CON UNA LINEA EN BLANCO POSTERIOR!!!!
            iLinea = iLinea + 1

            'clasificaciones: pais, puesto, marca/dif

            Select Case idPruebaUnico

                Case 2, 3, 7,
                     102, 103, 107 'TIRO con arco 1534, 1535, 1539

                    dgv.Item(9, iRowDGV).Value = Trim(strItemClf.Marca)

                Case Else

                    Dim sDatos() As String

                    ' Splits the mark into h:m:s by the number of parts. "45" gives 0,0,45, "3:20"
                    ' gives 0,3,20 and "1:02:03" gives 1,2,3. Any other shape counts as zero.
                    sDatos = Split(strItemClf.Marca, ":")

                    Dim iHor As Integer = 0
                    Dim iMin As Integer = 0
                    Dim iSeg As Integer = 0

                    Select Case sDatos.Length
                        Case 1
                            iHor = 0
                            iMin = 0
                            iSeg = Trim(strItemClf.Marca)

                        Case 2
                            iHor = 0
                            iMin = Trim(sDatos(0))
                            iSeg = Trim(sDatos(1))

                        Case 3
                            iHor = Trim(sDatos(0))
                            iMin = Trim(sDatos(1))
                            iSeg = Trim(sDatos(2))
                        Case Else
                            iHor = 0
                            iMin = 0
                            iSeg = 0
                    End Select

                    'para el puesto numero uno, salvar los datos de la marca!! para hacer otro, que sera la resta de la marca actual con la primea. y asi sucesivamente
                    If strItemClf.Puesto = 1 Then
                        '        'guardar valores de lider
                        iHor1 = iHor
                        iMin1 = iMin
                        iSeg1 = iSeg

                        ' The leader's time is kept across loop passes. Rows read before the first
                        ' position 1 record are added to a zero TimeSpan.
                        tsMarca1 = New TimeSpan(iHor1, iMin1, iSeg1)
                    End If

                    Dim tsPuesto As New TimeSpan(iHor, iMin, iSeg)

                    If strItemClf.Puesto = 1 Then
                        'Para el primero no hay marca de diferencia. va con 0!!
                        dgv.Item(14, iRowDGV).Value = String.Format("{0:000}", 0) & String.Format("{0:00}", 0) & String.Format("{0:00}", 0)
                    Else
                        dgv.Item(14, iRowDGV).Value = String.Format("{0:000}", iHor) & String.Format("{0:00}", iMin) & String.Format("{0:00}", iSeg)

                    End If
                    If strItemClf.Puesto = 1 Then
                        'nada que sumar, ya que es el primero
                        Dim diferencia = tsMarca1
                        ' Days*24 keeps times of a day or more as plain hours, so 26:00:05 becomes
                        ' "0260005".
                        dgv.Item(9, iRowDGV).Value = String.Format("{0:000}{1:00}{2:00}", (diferencia.Days * 24 + diferencia.Hours), diferencia.Minutes, diferencia.Seconds)


                        ' The slices assume exactly three hour digits, which means under 1000
                        ' hours. CShort drops the hour's leading zeros, but the minutes keep
                        ' theirs: "0040522" gives "4h 05m 22s".
                        dgv.Item(8, iRowDGV).Value = Trim(CStr(CShort(Mid(dgv.Item(9, iRowDGV).Value, 1, 3)))) & "h"
                        dgv.Item(8, iRowDGV).Value = dgv.Item(8, iRowDGV).Value + " " + Trim(Mid(dgv.Item(9, iRowDGV).Value, 4, 2)) + "m"
                        dgv.Item(8, iRowDGV).Value = dgv.Item(8, iRowDGV).Value + " " + Trim(Mid(dgv.Item(9, iRowDGV).Value, 6)) + "s"
                    Else
                        'Sumarle la diferencia
                        Dim diferencia = tsPuesto.Add(tsMarca1)
                        ' The mark of every other row is a gap to the leader. With a leader at
                        ' 4:05:10 and "+0:12", column 9 becomes "0040522".
                        dgv.Item(9, iRowDGV).Value = String.Format("{0:000}{1:00}{2:00}", (diferencia.Days * 24 + diferencia.Hours), diferencia.Minutes, diferencia.Seconds)

                        dgv.Item(8, iRowDGV).Value = Trim(CStr(CShort(Mid(dgv.Item(9, iRowDGV).Value, 1, 3)))) & "h"
                        dgv.Item(8, iRowDGV).Value = dgv.Item(8, iRowDGV).Value + " " + Trim(Mid(dgv.Item(9, iRowDGV).Value, 4, 2)) + "m"
                        dgv.Item(8, iRowDGV).Value = dgv.Item(8, iRowDGV).Value + " " + Trim(Mid(dgv.Item(9, iRowDGV).Value, 6)) + "s"
                    End If
            End Select

            ' These caller-chosen columns are written after the fixed columns 8 to 14, so if they
            ' overlap, these values are the ones that remain.
            dgv.Item(colNb, iRowDGV).Value = strItemClf.nbGarbeto
            dgv.Item(colPuesto, iRowDGV).Value = strItemClf.Puesto
            dgv.Item(colTpo, iRowDGV).Value = strItemClf.Marca
            dgv.Item(colEq, iRowDGV).Value = strItemClf.nbEq

            ' idGarbeto is text, so "-1" is compared here as a number.
            If strItemClf.idGarbeto = -1 Then
                dgv.Item(colNb, iRowDGV).Style.BackColor = Color.Red
                dgv.Item(colNb, iRowDGV).Style.ForeColor = Color.White
                dgv.Item(10, iRowDGV).Value = "NO"


                iResultado += 1
            Else
                dgv.Item(10, iRowDGV).Value = strItemClf.idGarbeto
                dgv.Item(13, iRowDGV).Value = strItemClf.PaisGarbeto
                dgv.Item(11, iRowDGV).Value = strItemClf.idEquipo
            End If

        End While

        'asignarle el puesto correcto
        AsignarPuestoCorrectoSiDosIguales(dgv)

        ImportarClasificacionArchivoCsvUCI = iResultado
    End Function
    ''' <summary>
    ''' CSV record layout: position in field 0 and mark in field 3 on the first line, then the first
    ''' name line, the second name line and the team line. Only field 0 of the last three is used.
    ''' </summary>
    Public Function GetItemClasificacion(ByVal idDep As Integer,
                                       ByVal iLinea As Integer) As Integer
        Dim sDatos() As String
        Dim sDatosN() As String

        Dim iLineaAux As Integer

        'resetear datos de clasificacion
        resetStrItemClasificacion()

        iLineaAux = iLinea
        sDatos = Split(Lineas(iLineaAux), ",")

        'siempre el puesto del primero en columna 0
        If Not IsNumeric(sDatos(0)) Then

            ' The row the caller already added stays empty, and the import stops here.
            GetItemClasificacion = -1

            MsgBox("EL FICHERO NO TIENE EL FORMATO ADECUADO!!", MsgBoxStyle.Critical)
            Exit Function
        End If

        strItemClf.Puesto = sDatos(0)
        ' The '+' is stripped so that a gap such as "+0:12" parses like a time.
        strItemClf.Marca = Replace(sDatos(3), "+", "")

        iLineaAux = iLineaAux + 1

        sDatosN = Split(Lineas(iLineaAux), ",")
        strItemClf.nbWeb = sDatosN(0)
        iLineaAux = iLineaAux + 1

        sDatosN = Split(Lineas(iLineaAux), ",")
        strItemClf.nbWeb = strItemClf.nbWeb & " " & sDatosN(0)
        ' The name is normalised before the lookup because it is compared against the stored
        ' names.
        strItemClf.nbWeb = QuitarCaracteresRaros(strItemClf.nbWeb)
        iLineaAux = iLineaAux + 1

        sDatosN = Split(Lineas(iLineaAux), ",")
        strItemClf.nbEq = sDatosN(0)

        'BUSCAR EN GARBETO--------------------------------------------------------------
        Dim idJugadorGarbeto As Integer = -1
        Dim sPaisGarbeto As String = ""
        Dim idEquipo As Integer = 0
        strItemClf.nbGarbeto = GetDatosGarbetoJugadorUsandoNb(idDep, strItemClf.nbWeb, idJugadorGarbeto, sPaisGarbeto, idEquipo)

        strItemClf.idGarbeto = Trim(idJugadorGarbeto)
        strItemClf.PaisGarbeto = Trim(sPaisGarbeto)
        strItemClf.idEquipo = Trim(idEquipo)

        ' Returns the team line, the last line this record used. The caller's next read starts on
        ' the line after it.
        GetItemClasificacion = iLineaAux
    End Function

    ''' <summary>
    ''' Looks a name up in Jugadores for one sport. It returns the stored ncJugador when a player
    ''' matches and the input name when none does. The ByRef outputs stay -1, "" and 0 when nothing
    ''' matches or the query fails.
    ''' </summary>
    Public Function GetDatosGarbetoJugadorUsandoNb(ByVal idDep As Integer,
                                              ByVal nbJugador As String,
                                              ByRef idJugadorGarbeto As Integer,
                                              ByRef sPaisGarbeto As String,
                                              ByRef idEquipo As Integer) As String

        Dim dt As DataTable 'tendra un solo registro
        Dim sqltmp As String
        Dim A As Integer
        Dim bEncontrado As Boolean = False
        Dim sNbWebAuxiliar As String = nbJugador
        GetDatosGarbetoJugadorUsandoNb = nbJugador

        idJugadorGarbeto = -1
        idEquipo = 0
        sPaisGarbeto = ""


        ' A player matches on an exact upper-case ncJugador or nbJugador, when ncJugador contains
        ' the name, or when the name contains ncJugador. Rows whose nbJugador contains DUPLICADO
        ' are excluded.
        sqltmp = "SELECT JUG.idJugador, JUG.nbJugador, JUG.ncJugador, " & _
                 " JUG.idEquipo , JUG.Pais"
        sqltmp += " FROM Jugadores JUG"
        sqltmp += " WHERE JUG.idDeporte = " & Trim(idDep)
        sqltmp += "   AND (UCASE(ncJugador) = ?"

        sqltmp += " OR UCASE(nbJugador) = ?"

        sqltmp += " OR   JUG.ncJugador  LIKE CONCAT('%',?,'%')"
        sqltmp += " OR ? LIKE CONCAT('%',JUG.ncJugador,'%'))"

        'REQUISITO DE DUPLICADOS!!
        sqltmp += "   AND nbJugador NOT LIKE '%DUPLICADO%'"

        bEncontrado = False

        dt = New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            ' ODBC binds '?' markers by position and ignores the parameter names, so these four
            ' calls must stay in the same order as the markers.
            da.SelectCommand.Parameters.AddWithValue("@nc", UCase(sNbWebAuxiliar))
            da.SelectCommand.Parameters.AddWithValue("@nb", UCase(sNbWebAuxiliar))
            da.SelectCommand.Parameters.AddWithValue("@ncLike", UCase(sNbWebAuxiliar))
            da.SelectCommand.Parameters.AddWithValue("@nbLike", UCase(sNbWebAuxiliar))
            da.Fill(dt)
            da.Dispose()
        Catch myerror As Exception
            ' After this message the athlete is left unmatched and still counts in the importer's
            ' result.
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & myerror.ToString)
            Exit Function
        End Try


        ' The first row with no DUPLICADO in either name wins. The query has no ORDER BY, so when
        ' several partial matches come back, the choice follows the order the database returns
        ' them in.
        For A = 0 To dt.Rows.Count - 1
            If bEncontrado Then Exit For

            If InStr(UCase(Trim(dt.Rows(A).Item("ncJugador"))), "DUPLICADO") = 0 And InStr(UCase(Trim(dt.Rows(A).Item("nbJugador"))), "DUPLICADO") = 0 Then
                idJugadorGarbeto = dt.Rows(A).Item("idJugador")
                sPaisGarbeto = Trim(dt.Rows(A).Item("Pais"))
                idEquipo = Trim(dt.Rows(A).Item("idEquipo"))

                GetDatosGarbetoJugadorUsandoNb = Trim(dt.Rows(A).Item("ncJugador"))


                bEncontrado = True
            Else
                bEncontrado = False
            End If

        Next

        dt = Nothing


    End Function
    ''' <summary>
    ''' Only ě, š, č, ý and ž, in both cases, are mapped to plain letters. Other accented letters
    ''' pass through unchanged.
    ''' </summary>
    Public Function QuitarCaracteresRaros(ByVal nbDeportista As String) As String

        'reemplazar caracteres extraños y guardar nombre webs

        QuitarCaracteresRaros = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(nbDeportista, "ě", "e"), UCase("ě"), "E"), "Š", "S"), LCase("Š"), "s"), "Č", "C"), LCase("Č"), "c"), "Ý", "Y"), LCase("Ý"), "y"), "ž", "z"), UCase("ž"), "Z")


    End Function

    ''' <summary>
    ''' Always works on column 0, whatever colPuesto the importer used.
    ''' </summary>
    Public Sub AsignarPuestoCorrectoSiDosIguales(ByVal dgv As DataGridView)
        Dim I As Integer

        For I = 0 To dgv.RowCount - 1
            'asignar el puesto correcto a las personas que tienen el mismo tiempo
            Try
                'asignarlo actuando siempre como minimo
                If CInt(Trim(dgv(0, I).Value)) < I + 1 Then
                    ' Any position lower than its 1-based row number is raised to that row number,
                    ' so tied positions 1,2,2,4 become 1,2,3,4. An empty or non-numeric cell
                    ' throws and is skipped.
                    dgv(0, I).Value = Trim(I + 1)
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub
    ''' <summary>
    ''' Fills the grid from a plain text export with one field per line and blank lines between
    ''' fields. Returns the number of unmatched athletes, like the CSV import.
    ''' </summary>
    Public Function ImportarClasificacionArchivoTxtGiro(ByVal idDep As Integer,
                                                     ByVal Ficherocsv As String,
                                                     ByVal dgv As DataGridView,
                                                     ByVal idPruebaUnico As Integer,
                                                     ByVal colPuesto As Integer,
                                                     ByVal colNb As Integer,
                                                     ByVal colEq As Integer,
                                                     ByVal colTpo As Integer) As Integer
        'primero leer el fichero
        Lineas = System.IO.File.ReadAllLines(Ficherocsv, System.Text.Encoding.UTF8)
        ImportarClasificacionArchivoTxtGiro = 0
        Dim iResultado As Integer = 0

        'borrar dgv
        dgv.Rows.Clear()

        'recorrer lienas y poner datos
        Dim iLinea As Integer = 0
        Dim iRowDGV As Integer = 0
        Dim tsMarca1 As TimeSpan

        While iLinea <= UBound(Lineas)
            dgv.Rows.Add()
            iRowDGV = dgv.RowCount - 1

            iLinea = GetItemClasificacionGiro(idDep, idPruebaUnico, iLinea) 'A PARTIR DE AHORA DEVOLVERA LA ULTIMA LINEA USADA!!

            If iLinea = -1 Then
                Exit While
            End If
            'LA FUNCION YA SE ENCARGA DE DAR EL MENSAJE DE ERROR!!

            'CUENTAN CON UNA LINEA EN BLANCO POSTERIOR!!!!
            iLinea = iLinea + 1

            'clasificaciones: pais, puesto, marca/dif

            Select Case idPruebaUnico

                Case 2, 3, 7,
                     102, 103, 107 'TIRO con arco 1534, 1535, 1539

                    dgv.Item(9, iRowDGV).Value = Trim(strItemClf.Marca)

                Case Else

                    ' Only events 1, 101 and 106 fill Dif. When it is filled, the gap replaces the
                    ' mark for the other rows, so colTpo shows the gap and not the athlete's own time.
                    Dim bSinDif As Boolean = (strItemClf.Puesto <> 1 AndAlso strItemClf.Dif = "")
                    If strItemClf.Puesto <> 1 AndAlso Not bSinDif Then
                        strItemClf.Marca = strItemClf.Dif
                    End If

                    Dim sDatos() As String

                    sDatos = Split(strItemClf.Marca, ":")

                    Dim iHor As Integer = 0
                    Dim iMin As Integer = 0
                    Dim iSeg As Integer = 0

                    Select Case sDatos.Length
                        Case 1
                            iHor = 0
                            iMin = 0
                            iSeg = Trim(strItemClf.Marca)

                        Case 2
                            iHor = 0
                            iMin = Trim(sDatos(0))
                            iSeg = Trim(sDatos(1))

                        Case 3
                            iHor = Trim(sDatos(0))
                            iMin = Trim(sDatos(1))
                            iSeg = Trim(sDatos(2))
                        Case Else
                            iHor = 0
                            iMin = 0
                            iSeg = 0
                    End Select

                    'para el puesto numero uno, salvar los datos de la marca!! para hacer otro, que sera la resta de la marca actual con la primea. y asi sucesivamente
                    If strItemClf.Puesto = 1 Then
                        '        'guardar valores de lider
                        iHor1 = iHor
                        iMin1 = iMin
                        iSeg1 = iSeg

                        tsMarca1 = New TimeSpan(iHor1, iMin1, iSeg1)
                    End If

                    Dim tsPuesto As New TimeSpan(iHor, iMin, iSeg)
                    If bSinDif Then
                        ' No gap in the file: the mark is the athlete's own time, so turn it into the gap to the leader.
                        tsPuesto = tsPuesto.Subtract(tsMarca1)
                        iHor = tsPuesto.Days * 24 + tsPuesto.Hours
                        iMin = tsPuesto.Minutes
                        iSeg = tsPuesto.Seconds
                    End If

                    ' Unlike the CSV import, the leader's gap cell is left empty here instead of
                    ' holding zeros.
                    If strItemClf.Puesto = 1 Then
                        'Para el primero no hay marca de diferencia
                        dgv.Item(14, iRowDGV).Value = ""
                    Else
                        dgv.Item(14, iRowDGV).Value = String.Format("{0:000}", iHor) & String.Format("{0:00}", iMin) & String.Format("{0:00}", iSeg)

                    End If
                    If strItemClf.Puesto = 1 Then
                        'nada que sumar, ya que es el primero
                        Dim diferencia = tsMarca1
                        dgv.Item(9, iRowDGV).Value = String.Format("{0:000}{1:00}{2:00}", (diferencia.Days * 24 + diferencia.Hours), diferencia.Minutes, diferencia.Seconds)


                        dgv.Item(8, iRowDGV).Value = Trim(CStr(CShort(Mid(dgv.Item(9, iRowDGV).Value, 1, 3)))) & "h"
                        dgv.Item(8, iRowDGV).Value = dgv.Item(8, iRowDGV).Value + " " + Trim(Mid(dgv.Item(9, iRowDGV).Value, 4, 2)) + "m"
                        dgv.Item(8, iRowDGV).Value = dgv.Item(8, iRowDGV).Value + " " + Trim(Mid(dgv.Item(9, iRowDGV).Value, 6)) + "s"
                    Else
                        'Sumarle la diferencia
                        Dim diferencia = tsPuesto.Add(tsMarca1)
                        dgv.Item(9, iRowDGV).Value = String.Format("{0:000}{1:00}{2:00}", (diferencia.Days * 24 + diferencia.Hours), diferencia.Minutes, diferencia.Seconds)

                        dgv.Item(8, iRowDGV).Value = Trim(CStr(CShort(Mid(dgv.Item(9, iRowDGV).Value, 1, 3)))) & "h"
                        dgv.Item(8, iRowDGV).Value = dgv.Item(8, iRowDGV).Value + " " + Trim(Mid(dgv.Item(9, iRowDGV).Value, 4, 2)) + "m"
                        dgv.Item(8, iRowDGV).Value = dgv.Item(8, iRowDGV).Value + " " + Trim(Mid(dgv.Item(9, iRowDGV).Value, 6)) + "s"
                    End If
            End Select

            dgv.Item(colNb, iRowDGV).Value = strItemClf.nbGarbeto
            dgv.Item(colPuesto, iRowDGV).Value = strItemClf.Puesto
            dgv.Item(colTpo, iRowDGV).Value = strItemClf.Marca
            dgv.Item(colEq, iRowDGV).Value = strItemClf.nbEq

            If strItemClf.idGarbeto = -1 Then
                dgv.Item(colNb, iRowDGV).Style.BackColor = Color.Red
                dgv.Item(colNb, iRowDGV).Style.ForeColor = Color.White
                dgv.Item(10, iRowDGV).Value = "NO"


                iResultado += 1
            Else
                dgv.Item(10, iRowDGV).Value = strItemClf.idGarbeto
                dgv.Item(13, iRowDGV).Value = strItemClf.PaisGarbeto
                dgv.Item(11, iRowDGV).Value = strItemClf.idEquipo
            End If

        End While

        'asignarle el puesto correcto
        AsignarPuestoCorrectoSiDosIguales(dgv)

        ImportarClasificacionArchivoTxtGiro = iResultado
    End Function
    ''' <summary>
    ''' Text record layout, with blank lines skipped before every field: position, first name,
    ''' second name, team and mark, then one or two more lines depending on the event. Returns the
    ''' index of the last line used, or -1.
    ''' </summary>
    Public Function GetItemClasificacionGiro(ByVal idDep As Integer,
                                       ByVal idPruebaUnico As Integer,
                                       ByVal iLinea As Integer) As Integer
        Dim iLineaAux As Integer

        'resetear datos de clasificacion
        resetStrItemClasificacion()

        iLineaAux = iLinea

        While iLineaAux <= UBound(Lineas) AndAlso Trim(Lineas(iLineaAux)) = ""
            'mas bien, avanzar hasta encontrar la primera linea de dtaos!!
            iLineaAux = iLineaAux + 1

            If iLineaAux > 100000 Then
                MsgBox("EL FICHERO NO TIENE EL FORMATO ADECUADO!!", MsgBoxStyle.Critical)
                GetItemClasificacionGiro = -1
                Exit Function
            End If
        End While

        If iLineaAux > UBound(Lineas) Then
            GetItemClasificacionGiro = -1
            Exit Function
        End If

        'primera linea, el puesto
        strItemClf.Puesto = Trim(Lineas(iLineaAux))

        iLineaAux = iLineaAux + 1
        'segunda linea, el nombre del jugador
        While ((Trim(Lineas(iLineaAux)) = ""))
            'mas bien, avanzar hasta encontrar la primera linea de dtaos!!
            iLineaAux = iLineaAux + 1

            If iLineaAux > 100000 Then
                MsgBox("EL FICHERO NO TIENE EL FORMATO ADECUADO!!", MsgBoxStyle.Critical)
                GetItemClasificacionGiro = -1
                Exit Function
            End If
        End While
        strItemClf.nbWeb = Trim(Lineas(iLineaAux))

        iLineaAux = iLineaAux + 1

        While ((Trim(Lineas(iLineaAux)) = ""))
            'mas bien, avanzar hasta encontrar la primera linea de dtaos!!
            iLineaAux = iLineaAux + 1

            If iLineaAux > 100000 Then
                MsgBox("EL FICHERO NO TIENE EL FORMATO ADECUADO!!", MsgBoxStyle.Critical)
                GetItemClasificacionGiro = -1
                Exit Function
            End If
        End While
        strItemClf.nbWeb = strItemClf.nbWeb & " " & Trim(Lineas(iLineaAux))
        iLineaAux = iLineaAux + 1

        While ((Trim(Lineas(iLineaAux)) = ""))
            'mas bien, avanzar hasta encontrar la primera linea de dtaos!!
            iLineaAux = iLineaAux + 1

            If iLineaAux > 100000 Then
                MsgBox("EL FICHERO NO TIENE EL FORMATO ADECUADO!!", MsgBoxStyle.Critical)
                GetItemClasificacionGiro = -1
                Exit Function
            End If
        End While
        strItemClf.nbEq = Trim(Lineas(iLineaAux))

        iLineaAux = iLineaAux + 1


        While ((Trim(Lineas(iLineaAux)) = ""))
            'mas bien, avanzar hasta encontrar la primera linea de dtaos!!
            iLineaAux = iLineaAux + 1

            If iLineaAux > 100000 Then
                MsgBox("EL FICHERO NO TIENE EL FORMATO ADECUADO!!", MsgBoxStyle.Critical)
                GetItemClasificacionGiro = -1
                Exit Function
            End If
        End While
        strItemClf.Marca = Trim(Lineas(iLineaAux))

        ' The lines read after the mark depend on the event. The rest of the import expects the
        ' position lines to follow straight after.
        Select Case idPruebaUnico

            Case 1 'VELOCIDAD
                'se leen 3 lineas!!
                iLineaAux = iLineaAux + 1

                While ((Trim(Lineas(iLineaAux)) = ""))
                    'mas bien, avanzar hasta encontrar la primera linea de dtaos!!
                    iLineaAux = iLineaAux + 1

                    If iLineaAux > 100000 Then
                        MsgBox("EL FICHERO NO TIENE EL FORMATO ADECUADO!!", MsgBoxStyle.Critical)
                        GetItemClasificacionGiro = -1
                        Exit Function
                    End If
                End While
                ' For event 1 the first line after the mark is skipped, and the gap is taken from
                ' the next non-blank line.
                iLineaAux = iLineaAux + 1
                While ((Trim(Lineas(iLineaAux)) = ""))
                    'mas bien, avanzar hasta encontrar la primera linea de dtaos!!
                    iLineaAux = iLineaAux + 1

                    If iLineaAux > 100000 Then
                        MsgBox("EL FICHERO NO TIENE EL FORMATO ADECUADO!!", MsgBoxStyle.Critical)
                        GetItemClasificacionGiro = -1
                        Exit Function
                    End If
                End While
                strItemClf.Dif = Trim(Lineas(iLineaAux))

            ' For events 101 and 106 the gap is the next non-blank line after the mark.
            Case 101, 106
                'se leen 2 lineas despues
                iLineaAux = iLineaAux + 1

                While ((Trim(Lineas(iLineaAux)) = ""))
                    'mas bien, avanzar hasta encontrar la primera linea de dtaos!!
                    iLineaAux = iLineaAux + 1

                    If iLineaAux > 100000 Then
                        MsgBox("EL FICHERO NO TIENE EL FORMATO ADECUADO!!", MsgBoxStyle.Critical)
                        GetItemClasificacionGiro = -1
                        Exit Function
                    End If
                End While
                strItemClf.Dif = Trim(Lineas(iLineaAux))

            ' These events read no gap. For the archery ids, the mark is copied to the grid
            ' unchanged.
            Case 2 'garrotazo suizo ARCO

            Case 3 'arco largo

            Case 4 'cerbatana

            Case 5 'Zarbacana 

            Case 6 'bufanda bailarina

            Case 7 'boomerang

            Case 102 'garrotazo suizo 3D

            Case 103 'arco largo 3D

            Case 104 'cerbatana 3D

            Case 105 'Zarbacana 3D

            Case 107 'boomerang 3D


        End Select


        'SO FAR, SO GOOD
        'todos datos obtenidos!!!!

        'reemplazar caracteres extraños y guardar nombre webs
        strItemClf.nbWeb = QuitarCaracteresRaros(strItemClf.nbWeb)

        'BUSCAR EN GARBETO--------------------------------------------------------------
        Dim idJugadorGarbeto As Integer = -1
        Dim sPaisGarbeto As String = ""
        Dim idEquipo As Integer = 0
        strItemClf.nbGarbeto = GetDatosGarbetoJugadorUsandoNb(idDep, strItemClf.nbWeb, idJugadorGarbeto, sPaisGarbeto, idEquipo)

        strItemClf.idGarbeto = Trim(idJugadorGarbeto)
        strItemClf.PaisGarbeto = Trim(sPaisGarbeto)
        strItemClf.idEquipo = Trim(idEquipo)

        GetItemClasificacionGiro = iLineaAux
    End Function

#End Region


#End Region


End Module
