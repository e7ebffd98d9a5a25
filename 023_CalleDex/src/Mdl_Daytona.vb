' Keeps a race's classifications and commentary in the shared DataSet DsBaseDatos, using the
' tables ClfDaytona, Pilotos, Pelicula, Pruebas and DatosGenerales. Race time is counted in
' seconds over an 86400-second (24-hour) span and shown as HH:MM:SS by PasarSegundosAStringHora.
' IncluirCometariosDaytonaDeMySqlAPelicula pulls new remote comments over ODBC. Plain comments
' become Pelicula rows. Comments containing "CLF" go through IncluirClfDesdeComentario,
' IncluirEnClfDaytona, GetClfAsString and IncluirComentarioEnPelicula, which store a
' classification and a text copy of it. Module-level globals such as sJugada, CodEstadoCarrera,
' TiempoCarrera, strPrueba and streamWriter carry state between calls, and bGenerarPelicula and
' bGenerarClf are raised whenever data changes.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Security
Imports System.IO
Imports System.Runtime.InteropServices

Module Mdl_Daytona
    ''' <summary>
    ''' Returns the next free classification id, which is the highest idClf plus one. For example,
    ''' stored ids 1, 2 and 3 give 4. The result is 1 when there are no rows, when the top id is
    ''' null, or when any exception occurs.
    ''' </summary>
    Public Function GetIdClfDaytona() As Integer
        Dim dt As DataTable = DsBaseDatos.Tables("ClfDaytona")
        Dim sOrderBy As String
        Dim strRowFilter As String
        Dim rows As System.Data.DataRow()

        Try

            strRowFilter = "idClf > 0"
            sOrderBy = "idClf DESC"
            ' The descending sort puts the largest idClf in rows(0), so only that row needs
            ' checking.
            rows = dt.[Select](strRowFilter, sOrderBy)
            If rows.Count > 0 Then
                If Not IsDBNull(rows(0)("idClf")) Then
                    GetIdClfDaytona = rows(0)("idClf") + 1
                Else
                    GetIdClfDaytona = 1
                End If
            Else
                GetIdClfDaytona = 1
            End If
        Catch ex As Exception
            GetIdClfDaytona = 1
            Exit Function
        End Try
    End Function


    ''' <summary>
    ''' Records the classification with id idClasif as a play of kind 6, using its one-line text
    ''' from GetClfAsString. The play is stamped with a race time chosen from CodEstadoCarrera. It
    ''' is then saved through GrabarJugada and SalvarCopiaPartido, and bGenerarPelicula is raised.
    ''' </summary>
    Public Sub IncluirClfEnComentarios(ByVal idClasif As Integer)
        ResetAccion()
        sJugada.Hch = 6
        sJugada.Coment = GetClfAsString(idClasif)

        'Fijar los valores de Vuelta, VueltasFaltan y Jas
        Select Case CodEstadoCarrera
            Case 0 ' Sin carrera
                sJugada.Vuelta = -1
                VueltasFaltan = 86400
                sJugada.JA3 = ""
                sJugada.JA2 = ""
            Case 7 ' Fin de la carrera
                sJugada.Vuelta = 86400
                VueltasFaltan = 0
                sJugada.JA3 = ""
                sJugada.JA2 = ""
            ' Any state other than 0 or 7 uses the elapsed TiempoCarrera. For example, 3600
            ' elapsed seconds give Vuelta 3600, VueltasFaltan 82800, JA2 "01:00:00" and JA3
            ' "23:00:00".
            Case Else
                sJugada.Vuelta = TiempoCarrera
                VueltasFaltan = 86400 - TiempoCarrera
                sJugada.JA3 = PasarSegundosAStringHora(VueltasFaltan)
                sJugada.JA2 = PasarSegundosAStringHora(TiempoCarrera)
        End Select

        ' GrabarJugada takes no arguments, so every sJugada field and VueltasFaltan is set above
        ' before it runs.
        GrabarJugada()
        Mdl_Dataset.SalvarCopiaPartido()
        bGenerarPelicula = True
    End Sub


    ''' <summary>
    ''' Fills the grid with one row per non-deleted team. Each row holds the team name, the team
    ''' code, then a name and NID pair for each of up to four drivers, sorted by Jugador. Any rows
    ''' already in the grid are cleared first.
    ''' </summary>
    Public Sub CargarEquiposPilotos(dgp As DataGridView)
        Dim dt As DataTable = DsBaseDatos.Tables("Pilotos")
        Dim strRowFilter As String
        Dim i As Short, k As Short, P As Short
        Dim sOrderBy As String
        Dim gridRow As DataGridViewRow
        Dim gridCell As DataGridViewCell
        Dim iCodigoEquipo As Integer
        Dim rowsEquipos As System.Data.DataRow()
        Dim rowsPilotos As System.Data.DataRow()

        dgp.Rows.Clear()

        Try

            strRowFilter = "SELECT DISTINCT(CodigoEquipo), NombreEquipo FROM Pilotos WHERE Borrado = 0  ORDER By NombreEquipo"
            strRowFilter = "Borrado = 0"
            sOrderBy = "CodigoEquipo"
            rowsEquipos = dt.[Select](strRowFilter, sOrderBy)
            ' The value -1 works as a "no team yet" marker, so the first row always opens a new
            ' grid row. Because the rows are sorted by CodigoEquipo, a team's rows sit together.
            ' Codes 3, 3, 5 therefore produce two grid rows.
            iCodigoEquipo = -1
            For i = 0 To UBound(rowsEquipos)
                If iCodigoEquipo <> rowsEquipos(i)("CodigoEquipo") Then
                    iCodigoEquipo = rowsEquipos(i)("CodigoEquipo")
                    gridRow = New DataGridViewRow
                    'Poner el nombre y el código de equipo
                    gridCell = New DataGridViewTextBoxCell
                    gridCell.Value = Trim(rowsEquipos(i)("NombreEquipo"))
                    gridRow.Cells.Add(gridCell)
                    gridCell = New DataGridViewTextBoxCell
                    gridCell.Value = Trim(rowsEquipos(i)("CodigoEquipo"))
                    gridRow.Cells.Add(gridCell)
                    'Poner los pilotos
                    strRowFilter = "SELECT * FROM Pilotos WHERE Borrado = 0 AND CodigoEquipo = " & _
                            Trim(rowsEquipos(i)("CodigoEquipo"))
                    strRowFilter = "Borrado = 0 AND CodigoEquipo = " & _
                            Trim(rowsEquipos(i)("CodigoEquipo"))
                    sOrderBy = "Jugador"
                    ' A second Select on the same table gathers this team's drivers, again leaving
                    ' out rows with Borrado set.
                    rowsPilotos = dt.[Select](strRowFilter, sOrderBy)
                    P = 0
                    For k = 0 To UBound(rowsPilotos)
                        gridCell = New DataGridViewTextBoxCell
                        gridCell.Value = Trim(rowsPilotos(k)("Jugador"))
                        gridRow.Cells.Add(gridCell)
                        gridCell = New DataGridViewTextBoxCell
                        gridCell.Value = Trim(rowsPilotos(k)("NIDJugador"))
                        gridRow.Cells.Add(gridCell)
                        P += 1
                        ' This caps the drivers at four, so a grid row has at most 2 + 4×2 = 10
                        ' cells.
                        If P = 4 Then
                            Exit For
                        End If
                    Next k
                    dgp.Rows.Add(gridRow)
                End If
            Next i

        Catch ex As Exception
            ' On an error, the grid rows added before the failure stay in place and the message
            ' shows the full exception.
            MsgBox("ERROR: " & ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Copies the Comentario of the Pelicula row whose ID is idPelicula into the text box. When no
    ''' row matches, the box keeps its old text. Any exception is silently ignored.
    ''' </summary>
    Public Sub ObtenerComentario(txtB As TextBox, idPelicula As Integer)
        Dim dt As DataTable = DsBaseDatos.Tables("Pelicula")
        Dim strRowFilter As String
        Dim rows As System.Data.DataRow()


        Try

            strRowFilter = "ID = " & Trim(idPelicula)
            rows = dt.[Select](strRowFilter)
            If rows.Count > 0 Then
                txtB.Text = Trim(rows(0)("Comentario"))
            End If

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Loads the race state and clock into globals. The Pruebas row for strPrueba.IdClf sets both
    ''' CodEstadoCarrera and strPrueba.Estado. The first DatosGenerales row with IdDeporte &gt; 0
    ''' gives TiempoCarrera (from VActual) and FechaHoraInicio (from HRI). With no matching rows,
    ''' the globals keep their previous values. There is no Try, so exceptions reach the caller.
    ''' </summary>
    Public Sub CargarDatosInicialesDaytona()
        Dim dtDB As DataTable = DsBaseDatos.Tables("Pruebas")
        Dim strRowFilter As String
        Dim rows As System.Data.DataRow()

        'Obtenemos el estado de la prueba. Aqui se toma el estado de la carrera
        strRowFilter = "PrbIdClf = " & Trim(strPrueba.IdClf)
        rows = dtDB.[Select](strRowFilter)
        If rows.Count > 0 Then
            CodEstadoCarrera = rows(0)("Estado")
            strPrueba.Estado = rows(0)("Estado")
        End If

        'Para cargar los minutos de la vuelta o carrera
        dtDB = DsBaseDatos.Tables("DatosGenerales")
        strRowFilter = "SELECT CodCarrera, NVueltas, VActual, HRI FROM DatosGenerales"
        strRowFilter = "IdDeporte > 0"
        rows = dtDB.[Select](strRowFilter)
        If rows.Count > 0 Then
            TiempoCarrera = rows(0)("VActual")
            'Momento en que se comienza o recomienza la carrera
            If Not IsDBNull(rows(0)("HRI")) Then
                FechaHoraInicio = Trim(rows(0)("HRI"))
            End If
        End If

    End Sub


    ''' <summary>
    ''' Does the reverse of CargarDatosInicialesDaytona, and only when TipoNarracion = 2. It writes
    ''' VueltaActual into VActual. CodCarrera is written only when strPrueba.IdClf = 1.
    ''' CodEstadoCarrera goes into Pruebas.Estado. The changes stay in the in-memory tables.
    ''' </summary>
    Public Sub GuardarEstadoDaytona()
        Dim dtDB As DataTable = DsBaseDatos.Tables("DatosGenerales")
        Dim strRowFilter As String
        Dim row As DataRow
        Dim rows As System.Data.DataRow()

        If TipoNarracion = 2 Then
            strRowFilter = "SELECT NVueltas, VActual, CodCarrera FROM DatosGenerales"
            strRowFilter = "IdDeporte > 0"
            rows = dtDB.[Select](strRowFilter)
            If rows.Count > 0 Then
                row = rows(0)
                Try
                    row("VActual") = VueltaActual
                Catch excp As EvaluateException
                    WriteLog("El valor de Vueltas o Nº de vueltas no esta bien" + excp.InnerException.Message)
                End Try
                If strPrueba.IdClf = 1 Then
                    row("CodCarrera") = CodEstadoCarrera
                End If
            End If

            'Grabar el estado actual de la carrera en pruebas
            dtDB = DsBaseDatos.Tables("Pruebas")
            strRowFilter = "SELECT Estado FROM Pruebas WHERE PrbIdClf = " & Trim(strPrueba.IdClf)
            strRowFilter = "PrbIdClf = " & Trim(strPrueba.IdClf)
            rows = dtDB.[Select](strRowFilter)
            If rows.Count > 0 Then
                row = rows(0)
                row("Estado") = CodEstadoCarrera
            End If

        End If

    End Sub


    ''' <summary>
    ''' Returns the seconds between two stamps. The first eight characters are compared as a day
    ''' key, and characters 9–14 are read as HHMMSS. Example: a start at 230000 (82800 s) and a
    ''' current time of 010000 (3600 s) with a later key gives 86400 - 82800 + 3600 = 7200. Any
    ''' later key counts as exactly one day boundary.
    ''' </summary>
    Public Function CalcularTiempoCarrera(ByVal sFechaHoraInicio As String, ByVal sFechaHoraActual As String) As Integer
        Dim sFechaInicio As String
        Dim sFechaActual As String
        Dim sHHInicio As String
        Dim sHHActual As String
        Dim sMMInicio As String
        Dim sMMActual As String
        Dim sSSInicio As String
        Dim sSSActual As String
        Dim TiempoInicio As Integer
        Dim TiempoActual As Integer

        sFechaInicio = Mid(sFechaHoraInicio, 1, 8)
        sFechaActual = Mid(sFechaHoraActual, 1, 8)

        sHHInicio = Mid(sFechaHoraInicio, 9, 2)
        sMMInicio = Mid(sFechaHoraInicio, 11, 2)
        sSSInicio = Mid(sFechaHoraInicio, 13, 2)

        sHHActual = Mid(sFechaHoraActual, 9, 2)
        sMMActual = Mid(sFechaHoraActual, 11, 2)
        sSSActual = Mid(sFechaHoraActual, 13, 2)

        TiempoInicio = CInt(sHHInicio) * 3600 + CInt(sMMInicio) * 60 + CInt(sSSInicio)
        TiempoActual = CInt(sHHActual) * 3600 + CInt(sMMActual) * 60 + CInt(sSSActual)

        ' Plain string comparison orders the keys correctly only when they are fixed-width digits
        ' written most-significant first.
        If sFechaInicio < sFechaActual Then
            CalcularTiempoCarrera = 86400 - TiempoInicio + TiempoActual
        Else
            CalcularTiempoCarrera = TiempoActual - TiempoInicio
        End If

    End Function


    ''' <summary>
    ''' Splits seconds with integer division. For example, 3725 gives hh 1, mm 2, ss 5, which
    ''' becomes "01:02:05". Hours are not wrapped, so 90000 gives "25:00:00". On an exception it
    ''' logs, shows a message and returns "". Callers then store that empty string.
    ''' </summary>
    Public Function PasarSegundosAStringHora(iTiempoCarrera As Integer) As String
        Dim hh As Integer
        Dim mm As Integer
        Dim ss As Integer

        Try
            hh = iTiempoCarrera \ 3600
            mm = (iTiempoCarrera - (hh * 3600)) \ 60
            ss = (iTiempoCarrera - (hh * 3600)) Mod 60

            PasarSegundosAStringHora = String.Format("{0:00}", hh) & ":" & String.Format("{0:00}", mm) & ":" & String.Format("{0:00}", ss)
        Catch exp As Exception
            WriteLog("Error. PasarSegundosAStringHora. Es posible que el comentario no se guarde. Error: " & exp.ToString)
            MsgBox("Error. Es posible que el comentario no se guarde. Error: " & exp.ToString, vbCritical, "Atención")
            PasarSegundosAStringHora = ""
        End Try

    End Function


    ''' <summary>
    ''' Accepts an eight-character "HH?MM?SS" text. The characters at positions 3 and 6 are not
    ''' checked. For example, "12:30:45" passes, while "1:30:00" (length 7) and "25:00:00" fail.
    ''' </summary>
    Public Function CheckTiempo_HHMMSS(sTiempo As String) As Boolean
        Dim hh As String
        Dim mm As String
        Dim ss As String

        If Len(sTiempo) <> 8 Then
            CheckTiempo_HHMMSS = False
            Exit Function
        End If

        hh = Mid(sTiempo, 1, 2)
        mm = Mid(sTiempo, 4, 2)
        ss = Mid(sTiempo, 7, 2)

        If Not (IsNumeric(hh)) Then
            CheckTiempo_HHMMSS = False
            Exit Function
        End If
        If Not (IsNumeric(mm)) Then
            CheckTiempo_HHMMSS = False
            Exit Function
        End If
        If Not (IsNumeric(ss)) Then
            CheckTiempo_HHMMSS = False
            Exit Function
        End If

        ' The limits are inclusive, so hour 24 and minute or second 60 still pass. With Option
        ' Strict Off, the string parts mm and ss are converted to numbers for these comparisons.
        If CInt(hh) > 24 Or mm > 60 Or ss > 60 Then
            CheckTiempo_HHMMSS = False
            Exit Function
        End If


        CheckTiempo_HHMMSS = True

    End Function

    ''' <summary>
    ''' Fills the grid with classification idCl in Puesto order. Each row holds the position, the
    ''' team name, the gap (left blank for position 1) and the team code. It returns the HoraClf of
    ''' the position-1 row, or "" when there is no such row or an error occurs.
    ''' </summary>
    Public Function CargarClfEquipos(dgp As DataGridView, idCl As Integer) As String
        Dim dt As DataTable = DsBaseDatos.Tables("ClfDaytona")
        Dim strRowFilter As String
        Dim i As Short
        Dim sOrderBy As String
        Dim gridRow As DataGridViewRow
        Dim gridCell As DataGridViewCell
        Dim sTiempo As String
        Dim rows As System.Data.DataRow()

        sTiempo = ""
        dgp.Rows.Clear()

        Try
            strRowFilter = "idClf = " & Trim(idCl)
            sOrderBy = "PUESTO"
            rows = dt.[Select](strRowFilter, sOrderBy)
            For i = 0 To UBound(rows)
                gridRow = New DataGridViewRow
                gridCell = New DataGridViewTextBoxCell
                gridCell.Value = Trim(rows(i)("Puesto"))
                gridRow.Cells.Add(gridCell)
                gridCell = New DataGridViewTextBoxCell
                gridCell.Value = Trim(rows(i)("nbEquipo"))
                gridRow.Cells.Add(gridCell)
                If rows(i)("Puesto") = 1 Then
                    sTiempo = Trim(rows(i)("HoraClf"))
                    gridCell = New DataGridViewTextBoxCell
                    gridCell.Value = ""
                    gridRow.Cells.Add(gridCell)
                Else
                    gridCell = New DataGridViewTextBoxCell
                    gridCell.Value = Trim(rows(i)("Diferencia"))
                    gridRow.Cells.Add(gridCell)
                End If
                gridCell = New DataGridViewTextBoxCell
                gridCell.Value = Trim(rows(i)("CodigoEquipo"))
                gridRow.Cells.Add(gridCell)
                dgp.Rows.Add(gridRow)
            Next i

        Catch ex As Exception
            MsgBox("ERROR: " & ex.ToString)
        End Try

        Return sTiempo

    End Function


    ''' <summary>
    ''' Inserts or updates the ClfDaytona row keyed by idClf and Puesto, so a repeated position
    ''' overwrites the earlier entry. Puesto is pasted into the filter as it is, so non-numeric text
    ''' makes Select or CInt throw. That error is only logged, and no row is written.
    ''' </summary>
    Public Sub IncluirEnClfDaytona(idClfDaytona As Integer, nbEquipo As String, CodigoEquipo As Integer, Puesto As String, sTiempo As String, dif As String)
        Dim dt As DataTable = DsBaseDatos.Tables("ClfDaytona")
        Dim strRowFilter As String
        Dim row1 As DataRow
        Dim rows As System.Data.DataRow()

        Try
            strRowFilter = "idClf = " & Trim(idClfDaytona) & " AND Puesto = " & Puesto
            rows = dt.[Select](strRowFilter)
            If rows.Count = 0 Then
                row1 = dt.NewRow
                row1("Puesto") = CInt(Puesto)
                row1("idClf") = idClfDaytona
                row1("HoraClf") = sTiempo
                row1("Diferencia") = dif
                row1("nbEquipo") = nbEquipo
                row1("CodigoEquipo") = CodigoEquipo
                dt.Rows.Add(row1)
            Else
                rows(0)("Puesto") = CInt(Puesto)
                rows(0)("idClf") = idClfDaytona
                rows(0)("HoraClf") = sTiempo
                rows(0)("Diferencia") = dif
                rows(0)("nbEquipo") = nbEquipo
                rows(0)("CodigoEquipo") = CodigoEquipo
            End If
        Catch ex As Exception
            Escribir_Log(ex.ToString, 2)
        End Try

    End Sub


    ''' <summary>
    ''' Writes a CLASIFICACIONES/CLF fragment to the shared streamWriter, which must already be
    ''' open. The fragment holds one PL element per position of the classification with the latest
    ''' HoraClf. HRI is always empty, and HF carries that time. The text fields that could hold
    ''' markup characters go through SecurityElement.Escape.
    ''' </summary>
    Public Sub Xml_Datos_Clasificacion_Daytona()
        Dim dt As DataTable = DsBaseDatos.Tables("ClfDaytona")
        Dim strRowFilter As String
        Dim i As Short
        Dim sOrderBy As String
        Dim sLinea As String
        Dim iidClfDaytona As Integer
        Dim sHRI As String
        Dim sHF As String
        Dim sHi As String
        Dim rows As System.Data.DataRow()

        sHRI = ""
        iidClfDaytona = GetClfMasReciente(sHRI)

        sHi = ""
        sHF = ""

        sLinea = "<CLASIFICACIONES>"
        streamWriter.WriteLine(sLinea)

        sLinea = "<CLF IDPRB = " & Chr(34) & Trim(strPrueba.IdClf) & Chr(34)
        ' A result of -1 from GetClfMasReciente means there is no classification with a time. In
        ' that case an empty CLF element with blank HRI and HF is written.
        If iidClfDaytona < 0 Then
            sLinea = sLinea & " HRI=" & Chr(34) & Chr(34) & " HF=" & Chr(34) & Chr(34) & ">"
            streamWriter.WriteLine(sLinea)
        Else
            sLinea = sLinea & " HRI=" & Chr(34) & Chr(34) & " HF=" & Chr(34) & sHRI & Chr(34) & ">"
            streamWriter.WriteLine(sLinea)

            Try
                'Recorremos la Tabla de la clasificación
                strRowFilter = "idClf = " & Trim(iidClfDaytona)
                sOrderBy = "Puesto"
                rows = dt.[Select](strRowFilter, sOrderBy)

                For i = 0 To UBound(rows)
                    ' Positions are zero-padded to two digits, so 3 is written as Pst="03".
                    sLinea = "<PL Pst=" & Chr(34) & String.Format("{0:00}", rows(i)("Puesto")) & Chr(34) & " "
                    'NID equipo
                    sLinea = sLinea & "NID=" & Chr(34) & Trim(rows(i)("CodigoEquipo")) & Chr(34) & " "
                    'Nombre Piloto
                    sLinea = sLinea & "Nb=" & Chr(34) & SecurityElement.Escape(Trim(Trim(GetPilotosEquipo(rows(i)("CodigoEquipo"))))) & Chr(34) & " "
                    'Nombre equipo
                    sLinea = sLinea & "NbEq=" & Chr(34) & SecurityElement.Escape(Trim(Trim(rows(i)("nbEquipo")))) & Chr(34) & " "
                    'Codigo Equipo
                    sLinea = sLinea & "NidEq=" & Chr(34) & Trim(rows(i)("CodigoEquipo")) & Chr(34) & " "
                    sLinea = sLinea & "Pais=" & Chr(34) & Chr(34) & " "
                    sLinea = sLinea & "DIF=" & Chr(34) & SecurityElement.Escape(Trim(Trim(rows(i)("Diferencia")))) & Chr(34) & " "
                    sLinea = sLinea & "NEB=" & Chr(34) & "0" & Chr(34) & " "
                    sLinea = sLinea & "EVPT=" & Chr(34) & Chr(34) & " "
                    sLinea = sLinea & "EVDI=" & Chr(34) & Chr(34) & " "
                    sLinea = sLinea & "EVNE=" & Chr(34) & Chr(34) & " "
                    'Pais del Piloto
                    If Not IsDBNull(rows(i)("PaCoi")) Then
                        sLinea = sLinea & "PACOI=" & Chr(34) & Trim(Trim(rows(i)("PaCoi"))) & Chr(34) & " "
                    Else
                        sLinea = sLinea & "PACOI=" & Chr(34) & Chr(34) & " "
                    End If
                    sLinea = sLinea & "TN=" & Chr(34) & Chr(34) & " "
                    sLinea = sLinea & "ABR=" & Chr(34) & Chr(34) & " "
                    sLinea = sLinea & "VA=" & Chr(34) & Chr(34) & " "
                    sLinea = sLinea & "></PL>"

                    ' Each PL line is written only after it is fully built, so an exception never
                    ' leaves a half-written element. The closing tags below are still written
                    ' after a logged error.
                    streamWriter.WriteLine(sLinea)
                Next i

            Catch ex As Exception
                Escribir_Log(ex.ToString, 2)
            End Try
        End If

        sLinea = "</CLF>"
        streamWriter.WriteLine(sLinea)
        sLinea = "</CLASIFICACIONES>"
        streamWriter.WriteLine(sLinea)

    End Sub


    ''' <summary>
    ''' Returns the idClf of the row that sorts first by HoraClf in descending order, and puts its
    ''' trimmed time in sHora. IncluirClfDesdeComentario writes HoraClf as zero-padded "HH:MM:00"
    ''' text, so a text sort puts the latest time first. The result is -1 with sHora "" when there
    ''' are no rows or the top time is null, and -1 after an exception, which is also shown in a
    ''' message box.
    ''' </summary>
    Public Function GetClfMasReciente(ByRef sHora As String) As Integer
        Dim dt As DataTable = DsBaseDatos.Tables("ClfDaytona")
        Dim sOrderBy As String
        Dim strRowFilter As String
        Dim rows As System.Data.DataRow()

        Try

            GetClfMasReciente = -1
            strRowFilter = "idClf > 0"
            sOrderBy = "HoraClf DESC"
            rows = dt.[Select](strRowFilter, sOrderBy)
            If rows.Count > 0 Then
                If Not IsDBNull(rows(0)("HoraClf")) Then
                    GetClfMasReciente = rows(0)("idClf")
                    sHora = Trim(rows(0)("HoraClf"))
                Else
                    sHora = ""
                End If
            Else
                sHora = ""
            End If
        Catch ex As Exception
            GetClfMasReciente = -1
            MsgBox(ex.ToString)
            Exit Function
        End Try


    End Function

    ''' <summary>
    ''' Joins the Apellido of every Pilotos row with this team code, separated by "/ ". For example,
    ''' two drivers A and B give "A/ B". This filter does not look at Borrado. On an error, the text
    ''' built so far is dropped and "" is returned.
    ''' </summary>
    Public Function GetPilotosEquipo(idEquipo As Integer) As String
        Dim dt As DataTable = DsBaseDatos.Tables("Pilotos")
        Dim strRowFilter As String
        Dim i As Short
        Dim sApellidoTow As String
        Dim str As String
        Dim rows As System.Data.DataRow()

        Try
            sApellidoTow = ""
            str = ""

            strRowFilter = "CodigoEquipo = " & Trim(idEquipo)
            rows = dt.[Select](strRowFilter)
            For i = 0 To UBound(rows)
                If str = "" Then
                    str = Trim(rows(i)("Apellido"))
                Else
                    str = str & "/ " & Trim(rows(i)("Apellido"))
                End If
            Next i
        Catch ex As Exception
            str = ""
        End Try

        GetPilotosEquipo = str
    End Function

    ''' <summary>
    ''' Builds a one-line text of the classification in Puesto order. Each entry has the form " ---
    ''' 1º &lt;surnames&gt; (&lt;team&gt;)", and every position other than 1 adds a "(Diferencia:
    ''' ...)" suffix. An empty classification returns just the header. An error is logged and
    ''' returns "".
    ''' </summary>
    Public Function GetClfAsString(idClasif As Integer) As String
        Dim dt As DataTable = DsBaseDatos.Tables("ClfDaytona")
        Dim sSQL As String
        Dim strRowFilter As String
        Dim sOrderBy As String

        sSQL = "SELECT * FROM ClfDaytona WHERE idClf = " & Trim(idClasif) & " ORDER BY Puesto"

        strRowFilter = "idClf = " & Trim(idClasif)
        sOrderBy = "Puesto"

        Try
            Dim i As Short
            Dim salida As String
            Dim sTemp As String
            Dim rows As System.Data.DataRow()

            rows = dt.[Select](strRowFilter, sOrderBy)
            salida = "Clasificación actual:"
            For i = 0 To UBound(rows)
                salida = salida & " --- "
                sTemp = Trim(rows(i)("Puesto")) & "º "
                sTemp = sTemp & Trim(GetPilotosEquipo(rows(i)("CodigoEquipo")))
                sTemp = sTemp & " (" & Trim(rows(i)("nbEquipo")) & ")"
                If rows(i)("Puesto") <> 1 Then
                    sTemp = sTemp & " (Diferencia: " & Trim(rows(i)("Diferencia")) & ")"
                End If
                salida = salida & sTemp
            Next i

            GetClfAsString = salida

        Catch ex As Exception
            Escribir_Log(ex.ToString, 2)
            GetClfAsString = ""
        End Try

    End Function


    ''' <summary>
    ''' Syncs remote comments into Pelicula in two passes. The first pass finds the highest idMysql
    ''' and ID already held, then fetches newer active comments (idEstado 0) for CodigoCompeticion
    ''' and szJornada and turns them into rows. The second pass marks local rows as Borrado when
    ''' their remote comment is no longer active. Any change raises bGenerarPelicula and
    ''' bGenerarClf.
    ''' </summary>
    Public Sub IncluirCometariosDaytonaDeMySqlAPelicula()
        Dim dtbPelicula As DataTable = DsBaseDatos.Tables("Pelicula")
        Dim da As Odbc.OdbcDataAdapter
        Dim dt As DataTable
        Dim strRowFilter As String
        Dim sOrderBy As String
        Dim sSQL As String
        Dim row As DataRow
        Dim i As Integer
        Dim lUltimoIDMysql As Long
        Dim lUltimoID As Long
        Dim bComentarioNuevo As Boolean
        Dim iPasada As Short
        Dim iPosSeparador As Short
        Dim Comentario As String
        Dim Vuelta As Integer
        Dim iSegundos As Integer
        Dim sHora As String
        Dim sTemp As String

        bComentarioNuevo = False
        lUltimoIDMysql = 0


        strRowFilter = "idMysql > -1"
        sOrderBy = "idMySql  DESC"
        Dim rows As System.Data.DataRow()
        Try
            rows = dtbPelicula.[Select](strRowFilter, sOrderBy)
            If rows.Count > 0 Then
                If Not IsDBNull(rows(0)("idMysql")) Then
                    lUltimoIDMysql = rows(0)("idMysql")
                End If
            End If
        Catch ex As Exception
            Escribir_Log("IncluirCometariosDaytonaDeMySqlAPelicula, " + ex.ToString, 2)
            ' Failures in the local Select also set bConexionMySql to False, the same as remote
            ' failures.
            bConexionMySql = False
            Exit Sub
        End Try

        lUltimoID = 0
        strRowFilter = "ID > -1"
        sOrderBy = "ID  DESC"
        Try
            rows = dtbPelicula.[Select](strRowFilter, sOrderBy)
            If rows.Count > 0 Then
                If Not IsDBNull(rows(0)("ID")) Then
                    lUltimoID = rows(0)("ID")
                End If
            End If
        Catch ex As Exception
            Escribir_Log("IncluirCometariosDaytonaDeMySqlAPelicula, " + ex.ToString, 2)
            bConexionMySql = False
            Exit Sub
        End Try


        ' CARGA DE COMENTARIOS NUEVOS DE MYSQL 
        sSQL = "SELECT * FROM Comentarios"
        sSQL = sSQL & " WHERE idCompe = ?"
        ' Only comments with idCom above the highest imported idMysql are fetched. This relies on
        ' idCom growing with each new remote comment.
        sSQL = sSQL & " AND idCom  > " & Trim(lUltimoIDMysql)
        sSQL = sSQL & " AND Jornada = ?"
        sSQL = sSQL & " AND idEstado = 0"

        dt = New DataTable
        Try
            da = New Odbc.OdbcDataAdapter(sSQL, odbcMysql)
            ' ODBC binds "?" markers by position and ignores parameter names, so these
            ' AddWithValue calls must keep the order of the markers in sSQL.
            da.SelectCommand.Parameters.AddWithValue("idCompe", Trim(CodigoCompeticion))
            da.SelectCommand.Parameters.AddWithValue("Jornada", szJornada)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            WriteLog(", sqltmp = " & sSQL & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        da = Nothing

        Try
            For iPasada = 0 To dt.Rows.Count - 1
                sHora = Trim(dt.Rows(iPasada)("nbCom"))
                ' nbCom may hold "code###text". For example, "12###Pit stop" gives event "12" and
                ' the comment "Pit stop". Without the separator, the whole text stays as the
                ' comment and the event falls back to 6.
                iPosSeparador = InStr(sHora, "###")
                If iPosSeparador <> 0 Then
                    Comentario = Mid(sHora, 1, iPosSeparador - 1)
                    sHora = Mid(sHora, iPosSeparador + 3)
                Else
                    Comentario = Trim(CStr(6))
                End If

                ' The counter moves forward even for CLF comments. IncluirComentarioEnPelicula
                ' gives those rows max ID + 1, which equals this counter, so later plain rows do
                ' not reuse the ID.
                lUltimoID = lUltimoID + 1

                ' The match ignores case and can occur anywhere in the text. Such a comment is
                ' stored as a classification instead of a plain row, and GoTo jumps straight to
                ' the next iteration.
                If InStr(UCase(sHora), "CLF") <> 0 Then
                    Call IncluirClfDesdeComentario(dt.Rows(iPasada)("Vuelta"), dt.Rows(iPasada)("idCom"), sHora)
                    bComentarioNuevo = True
                    GoTo VUELTA
                End If

                row = dtbPelicula.NewRow
                InicializarRowDS(row)
                row("ID") = lUltimoID

                Try
                    ' A non-numeric event code is logged and replaced with 6.
                    row("IDEvento") = CInt(Comentario)
                Catch exEvento As Exception
                    Escribir_Log("IncluirCometariosDaytonaDeMySqlAPelicula, evento = " & Comentario & ". " + exEvento.Message, 2)
                    row("IDEvento") = 6
                End Try

                Vuelta = dt.Rows(iPasada)("Vuelta")
                ' Vuelta is an HHMM race clock value. 0 means before the race and 2400 means the
                ' end. Any other value, such as 130, is padded to "0130" and becomes 1×3600 +
                ' 30×60 = 5400 s, with JA2 "01:30:00" and JA3 "22:30:00".
                Select Case Vuelta
                    'Casos particulares
                    Case 0
                        'COMENTARIO ANTES DE PREPARAR LA CARRERA
                        row("Vuelta") = -1
                        row("VueltasFaltan") = 86400
                        row("JA3") = ""
                        row("JA2") = ""
                    Case 2400
                        row("Vuelta") = 86400
                        row("VueltasFaltan") = 0
                        row("JA3") = ""
                        row("JA2") = ""
                    Case Else
                        sTemp = String.Format("{0:0000}", Vuelta)
                        iSegundos = CInt(Mid(sTemp, 1, 2)) * 3600 + CInt(Mid(sTemp, 3)) * 60
                        row("Vuelta") = iSegundos
                        row("VueltasFaltan") = 86400 - iSegundos
                        row("JA3") = PasarSegundosAStringHora(86400 - iSegundos)
                        row("JA2") = PasarSegundosAStringHora(iSegundos)
                End Select

                row("C1") = 0
                row("C2") = 0
                row("C3") = 0
                row("C4") = 0
                row("C5") = 0
                row("Jg") = ""
                row("NIDJg") = 0
                row("NIDJA1") = 0
                row("NIDJA2") = 0
                row("NIDJA3") = 0
                row("CodEq") = 0
                row("CodEqA1") = 0
                row("CodEqA2") = 0
                row("CodEqA3") = 0
                row("Eq") = ""
                row("EqA1") = ""
                row("EqA2") = ""
                row("EqA3") = ""

                row("Comentario") = sHora
                row("CodigoIdioma") = Trim(CStr(dt.Rows(iPasada)("idIdioma")))
                row("IdPrueba") = Trim(dt.Rows(iPasada)("idPruebaUnico"))
                row("Borrado") = 0
                ' The remote idCom is kept so the next call can resume after it and the deletion
                ' pass can find this row.
                row("idMysql") = Trim(CStr(dt.Rows(iPasada)("idCom")))

                dtbPelicula.Rows.Add(row)
                bComentarioNuevo = True
VUELTA:
            Next iPasada

        Catch ex As Exception
            ' After a failure here, the rows already added stay in the table, but the flags at the
            ' end are not raised because of the Exit Sub.
            Escribir_Log("IncluirCometariosDaytonaDeMySqlAPelicula, " + ex.ToString, 2)
            bConexionMySql = False
            Exit Sub
        End Try
        dt = Nothing

        'Comprobar si hay comentarios borrados respecto a última carga en Mysql.
        sSQL = "SELECT idCom FROM Comentarios"
        sSQL = sSQL & " WHERE idCompe = ?"
        sSQL = sSQL & " AND Jornada = ?"
        sSQL = sSQL & " AND idEstado <> 0"
        strRowFilter = "idCompe = " & Trim(CodigoCompeticion)
        strRowFilter = strRowFilter & " AND Jornada = " & szJornada
        strRowFilter = strRowFilter & " AND idEstado <> 0"
        Try
            dt = New DataTable
            Try
                da = New Odbc.OdbcDataAdapter(sSQL, odbcMysql)
                da.SelectCommand.Parameters.AddWithValue("idCompe", Trim(CodigoCompeticion))
                da.SelectCommand.Parameters.AddWithValue("Jornada", szJornada)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                WriteLog(", sqltmp = " & sSQL & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            da = Nothing
            For i = 0 To dt.Rows.Count - 1
                ' Each inactive remote comment is matched by idMysql. Rows are only flagged with
                ' Borrado = 1 and never removed. A row counts as a change only when it was not
                ' already flagged.
                strRowFilter = "idMySql = " & Trim(dt.Rows(i)("idCom"))
                Dim rows1 As System.Data.DataRow()
                rows1 = dtbPelicula.[Select](strRowFilter)
                If rows1.Count > 0 Then
                    If rows1(0)("Borrado") <> 1 Then
                        bComentarioNuevo = True
                    End If
                    rows1(0)("Borrado") = 1
                End If
            Next i
        Catch ex As Exception
            Escribir_Log("IncluirCometariosDaytonaDeMySqlAPelicula, " + ex.ToString, 2)
            bConexionMySql = False
            Exit Sub
        End Try

        If bComentarioNuevo = True Then
            bGenerarPelicula = True
            bGenerarClf = True
        End If

    End Sub


    ''' <summary>
    ''' Parses a classification comment of the form "CLF@pos#x#team#diff@pos#x#team#diff...". After
    ''' the exact text "CLF@" is removed, each "@" entry is split on "#". Field 0 is the position,
    ''' field 2 is the team code and field 3 is the gap. Every entry shares one new idClf and the
    ''' time TCarrera. The classification text is then added to Pelicula under idCom.
    ''' </summary>
    Public Sub IncluirClfDesdeComentario(TCarrera As String, idCom As Integer, sComentario As String)
        Dim sVuelta As String
        Dim str As String
        Dim s() As String
        Dim strEquipo() As String
        Dim i As Short
        Dim idIDC As Integer
        Dim sNbEquipo As String

        Try
            idIDC = GetIdClfDaytona()
            str = Replace(sComentario, "CLF@", "")
            s = Split(str, "@")

            idIDC = GetIdClfDaytona()

            For i = 0 To UBound(s)
                strEquipo = Split(s(i), "#")
                str = s(i)
                sNbEquipo = GetNbEquipo(strEquipo(2))
                ' TCarrera is padded to four HHMM digits, so "1315" becomes "13:15:00".
                sVuelta = String.Format("{0:0000}", CInt(TCarrera))
                sVuelta = Mid(sVuelta, 1, 2) & ":" & Mid(sVuelta, 3) & ":00"
                ' The team code text is converted to Integer when passed in, because Option Strict
                ' is Off.
                Call IncluirEnClfDaytona(idIDC, sNbEquipo, strEquipo(2), CInt(strEquipo(0)), sVuelta, strEquipo(3))
            Next i
            str = GetClfAsString(idIDC)
            Call IncluirComentarioEnPelicula(idCom, TCarrera, str)


        Catch ex As Exception
            Escribir_Log("IncluirClfDesdeComentario, " + ex.ToString, 2)
            ' Even after an error, the comment is stored with whatever entries were saved before
            ' the failure. idIDC stays 0 if GetIdClfDaytona had not yet returned.
            Call IncluirComentarioEnPelicula(idCom, TCarrera, GetClfAsString(idIDC))
            Exit Sub
        End Try

    End Sub


    ''' <summary>
    ''' Returns the NombreEquipo of the first Pilotos row with this team code. It returns "" when no
    ''' row matches or an exception occurs.
    ''' </summary>
    Public Function GetNbEquipo(idEquipo As Integer) As String
        Dim dt As DataTable = DsBaseDatos.Tables("Pilotos")
        Dim strRowFilter As String
        Dim rows As System.Data.DataRow()

        Try
            GetNbEquipo = ""
            strRowFilter = "CodigoEquipo = " & Trim(idEquipo)
            rows = dt.[Select](strRowFilter)
            If rows.Count > 0 Then
                GetNbEquipo = Trim(rows(0)("NombreEquipo"))
            End If
        Catch ex As Exception
            GetNbEquipo = ""
            Exit Function
        End Try
    End Function


    ''' <summary>
    ''' Adds a Pelicula row with ID = highest ID + 1 (1 for an empty table), event 6, language 0 and
    ''' IdPrueba 1. The HHMM value sVuelta is converted to seconds with no special cases for 0 or
    ''' 2400. For example, 2400 gives 86400 s, VueltasFaltan 0 and JA3 "00:00:00".
    ''' </summary>
    Public Sub IncluirComentarioEnPelicula(idComMysql As Integer, sVuelta As String, sCom As String)
        Dim iVuelta As Integer
        Dim segundos As Integer
        Dim dt As DataTable = DsBaseDatos.Tables("Pelicula")
        Dim row As DataRow
        Dim strRowFilter As String
        Dim sOrderBy As String
        Dim lID As Integer

        lID = 0
        strRowFilter = "ID > -1"
        sOrderBy = "ID DESC"
        Dim rows As System.Data.DataRow()
        ' This Select runs outside the Try, so a failure here reaches the caller rather than being
        ' logged.
        rows = dt.[Select](strRowFilter, sOrderBy)
        If rows.Count > 0 Then
            lID = rows(0)("ID")
        End If
        lID = lID + 1

        Try
            row = dt.NewRow
            InicializarRowDS(row)
            ' With Option Strict Off, the string converts to Integer implicitly. Non-numeric text
            ' throws inside the Try, so the error is logged and no row is added.
            iVuelta = sVuelta
            row("ID") = lID
            row("IDEvento") = CShort(6)
            sVuelta = String.Format("{0:0000}", iVuelta)
            segundos = CInt(Mid(sVuelta, 1, 2)) * 3600 + CInt(Mid(sVuelta, 3)) * 60
            row("Vuelta") = segundos
            row("VueltasFaltan") = 86400 - segundos
            row("JA3") = PasarSegundosAStringHora(86400 - segundos)
            row("JA2") = PasarSegundosAStringHora(segundos)
            row("C1") = 0
            row("C2") = 0
            row("C3") = 0
            row("C4") = 0
            row("C5") = 0
            row("Jg") = ""
            row("NIDJg") = 0
            row("NIDJA1") = 0
            row("NIDJA2") = 0
            row("NIDJA3") = 0
            row("CodEq") = 0
            row("CodEqA1") = 0
            row("CodEqA2") = 0
            row("CodEqA3") = 0
            row("Eq") = ""
            row("EqA1") = ""
            row("EqA2") = ""
            row("EqA3") = ""
            row("Comentario") = sCom
            row("CodigoIdioma") = 0
            row("IdPrueba") = 1
            row("Borrado") = 0
            row("idMysql") = idComMysql

            dt.Rows.Add(row)

        Catch ex As Exception
            Escribir_Log("IncluirComentarioEnPelicula, " + ex.ToString, 2)
        End Try

    End Sub


End Module
