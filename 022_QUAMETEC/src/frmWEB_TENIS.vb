' Loads a weekly tennis ranking, either pasted or downloaded into the grid, matches each player to
' the database, checks the rows and saves them as the ranking for one competition and date.
' Loading the form sets the column mapping, fills the competition list and selects the active
' competition; that selection fills the date list, and picking a date enables pasting. Pasting or
' downloading runs Comprobar_Datos_Entrada, which cleans names, writes player IDs into column 9,
' works out position changes and colours problem cells; save is enabled only when the check
' passes. Saving replaces the stored rows for that competition and date, can mark the date
' finished, and counts the send in Array_Xml. The txt_Col* boxes hold the grid column index of
' each field and every step reads them, so they must be set before any check or save.
Imports System.IO.Ports
Imports System.Data.Odbc
Imports System.Windows.Forms.ListViewItem
Imports System.Runtime.InteropServices
Imports System.ComponentModel

''' <summary>
''' The grid dgv is the shared workspace: the columns named by the txt_Col* boxes hold the pasted
''' data, column 9 the resolved player ID, column 11 the country and column 12 a previous position,
''' and the checks and the save read and write these cells by index.
''' </summary>
Public Class frmWEB_TENIS
    ''' <summary>
    ''' Order matters here: txt_Jornada is filled before Sacar_Competiciones runs and before a
    ''' competition is selected, because selecting it fires cbCom_SelectedIndexChanged, which uses
    ''' txt_Jornada to preselect the matching date.
    ''' </summary>
    Private Sub frmTenis_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'PONER EL FORMULARIO ARRIBA DEL TODO A LA IZQUIERDA
        'NO MOVERLO
        Me.Top = 0
        Me.Left = 0

        ' These are cleared here and refilled by Sacar_Competiciones, but only for sports 12 and
        ' 112; for any other sport they stay empty.
        txt_ColPto.Text = ""
        txt_ColNom.Text = ""
        txt_ColPais.Text = ""

        'GUARDAR EN VARIABKE PUBLICA FECHA LUNES PARA CREAR EL CALENDARIO
        'SI PONEMAOS LOS RESULTADOS FUERA DE TIEMPO.
        sFechaLunes = Sacar_Lunes_Semana_Actual()
        Sacar_Cabeceras_Datagrid(dgv)
        ' Owner drawing makes cbJor raise DrawItem, so its entries are painted by cbJor_DrawItem
        ' instead of by the combo itself.
        cbJor.DrawMode = DrawMode.OwnerDrawFixed

        ' Origins 102 and 105 take the round from row iRowPartido of the matches grid, and 101 and
        ' 106 take it from row iRowTarea of the tasks grid; any other origin leaves txt_Jornada as
        ' it is.
        Select Case iProcedencia
            Case 102, 105 ' ABIERTO DE PARTIDOS. PUEDEN SER FECHAS SUELTAS
                txt_Jornada.Text = varibles_Publices.frmPAR.dgvPar.Item("Jornada", iRowPartido).Value ' SACAMOS EL Nº DE JORNADA DEL PARTIDO
            Case 101, 106
                txt_Jornada.Text = varibles_Publices.frmTAR.dgvPar.Item("Jornada", iRowTarea).Value ' SACAMOS EL Nº DE JORNADA DEL PARTIDO
        End Select


        Sacar_Competiciones()
        'INICIALIZAR EL COMBO CON LA ÚLTIMA COMPETICIÓN
        Select Case iProcedencia
            ' Setting SelectedIndex fires cbCom_SelectedIndexChanged, which loads the dates; if no
            ' item has the active ID, nothing is selected and the date list stays empty.
            Case 101, 102, 105, 106 ' FORMATO VENTANA UN RESULTADO
                For i As Int16 = 0 To cbCom.Items.Count - 1
                    If cbCom.Items(i).indice = iCompe_ACTIVA Then
                        cbCom.SelectedIndex = i
                        Exit For
                    End If
                Next
        End Select
    End Sub
    ''' <summary>
    ''' Fills cbCom with the tournament-type competitions (idTipoCompe 8) of the current sport,
    ''' sorted by name, and then sets the column mapping for the sport. Each item shows the ID
    ''' padded to five digits plus the name, so ID 7400 shows as "07400 - " followed by the name;
    ''' the code later reads indice as the competition ID.
    ''' </summary>
    Sub Sacar_Competiciones()

        Dim dt As DataTable
        Dim sSql As String
        cbCom.Items.Clear()

        sSql = "SELECT * FROM Competiciones"
        sSql += " WHERE idDeporte = " & Trim(idDeporte)
        sSql += " AND idTipoCompe  = " & Trim(8) 'TORNEO
        sSql += " ORDER BY nbCompe"

        dt = New DataTable
        Try
            Dim dbODBC As New OdbcDataAdapter(sSql, odbcMysql)
            dbODBC.Fill(dt)
            dbODBC.Dispose()
        Catch ex As Exception
            ' On a query error the SQL and the error are shown, the combo stays empty, and the
            ' column mapping below is not set.
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For iFila As Int32 = 0 To dt.Rows.Count - 1
            cbCom.Items.Add(New addLista(String.Format("{0:00000}", dt.Rows(iFila).Item("idCompe")) + " - " + dt.Rows(iFila).Item("nbCompe"), dt.Rows(iFila).Item("idCompe"), dt.Rows(iFila).Item("idCompeUnico")))
        Next
        dt = Nothing
        '###################################################################################################
        'INICIALIZAR LAS COLUMNAS PARA EL DEPORTE DEL TENIS INDEPENTEMENTE LA PROCEDENCIA
        Select Case idDeporte
            ' Each txt_Col* box holds a zero-based grid column index. For sport 12 the position,
            ' name and country all point at column 0, which makes the checks cut the position and
            ' the country out of the name text; for sport 112 they are separate columns.
            Case 12 ' TENIS MASCULINO
                txt_ColPto.Text = "0"
                txt_ColNom.Text = "0"
                txt_ColPais.Text = "0"
                txt_ColPuntos.Text = "1"
                txt_ColMov.Text = "2"
                txt_ColTor.Text = "3"

                ' The label tells the user what the movement column holds: a computed difference
                ' for sport 12 and a previous position for sport 112.
                lbl_ColMov.Text = "Diferencia"

            Case 112 ' TENIS FEMENINO
                txt_ColPto.Text = "1"
                txt_ColNom.Text = "2"
                txt_ColPais.Text = "3"
                txt_ColPuntos.Text = "5"
                txt_ColMov.Text = "0" ' NO LO CARGA EN EL RANKING LO USAMOS PARA EL CALCULO DE LA DIFERENCIA
                txt_ColTor.Text = "6" ' NO LO CARGA EN EL RANKING LO USAMOS PARA EL CALCULO DE LA DIFERENCIA
                lbl_ColMov.Text = "pto.Previo"

        End Select

    End Sub
    ''' <summary>
    ''' Stores the chosen competition in iCompe_ACTIVA, shows the download button only for IDs 7400
    ''' and 7401, and reloads cbJor with that competition's calendar dates ordered by round.
    ''' </summary>
    Private Sub cbCom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCom.SelectedIndexChanged
        If cbCom.SelectedIndex < 0 Then Exit Sub
        iCompe_ACTIVA = CInt(cbCom.SelectedItem.indice)

        If cbCom.SelectedItem.indice = 7400 Or cbCom.SelectedItem.indice = 7401 Then
            'SI ES QUE ES LA WTA O ATP
            BtnCargarElvitra.Visible = True
        Else
            BtnCargarElvitra.Visible = False
        End If

        'PODRIAMSO METER LOS ID DE DEPORTE 11 ó 12 PARA QUE METIERA LOS DATOS DE ATP O WTA DE LA WEB
        'SOLO EN EL CASO DE QUE HAYA JUGADO UNA SEMANA. O EN OTROS DEPORTES IGUAL LO LIEMOS EN EL AMBITO INTERNACIONAL
        '################################################################################################################

        Dim dt As DataTable
        Dim sSql As String
        Dim iFila As Int32

        cbJor.Items.Clear()

        Dim IndEncontrado As Int16 = -1

        sSql = "SELECT * FROM Calendario"
        sSql += " WHERE idCompe = " & Trim(cbCom.SelectedItem.indice)
        sSql += " ORDER BY Jornada"

        dt = New DataTable
        Try
            Dim dbODBC As New OdbcDataAdapter(sSql, odbcMysql)
            dbODBC.Fill(dt)
            dbODBC.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For iFila = 0 To dt.Rows.Count - 1
            ' Each date item shows the stored date converted to D-M-A text, which is converted
            ' back when building SQL, with the round as indice and the round status idEstado as
            ' indice2.
            cbJor.Items.Add(New addLista(Formatear_Fechas(dt.Rows(iFila).Item("Fecha"), "AMD", "D-M-A"), dt.Rows(iFila).Item("Jornada"), dt.Rows(iFila).Item("idEstado")))
        Next
        dt = Nothing

        ' Leaves no date chosen, so for origins outside the list below the user has to pick one.
        cbJor.SelectedIndex = IndEncontrado 'PONER EL DESPLEGABLE JORNDA VACIO

        Select Case iProcedencia
            Case 101, 102, 105, 106 ' ABIERTO DE PARTIDOS. ABIERTO DE TAREAS
                ' CInt needs txt_Jornada to hold a numeric round; for these origins it was filled
                ' from the parent grid during load.
                For i As Int16 = 0 To cbJor.Items.Count - 1
                    'SELECCIONAR LA JORNADA COINCIDENTE CON MI PARTIDO EN EJECUCION
                    If cbJor.Items(i).indice = CInt(txt_Jornada.Text) Then
                        cbJor.SelectedIndex = i
                        Exit For
                    End If
                Next
            Case Else
                'PARA EL CASO QUE ESCOJAMOS TODAS LAS JORNADAS NO PÓNGAS NADA. POR EJEMPLO EN EL ABIERTO DE PUNTUACIOBNES SE PUEDE METER
                'VARIAS JORNADAS QUE TERMINEN EN LUNES MAS EL ABIERTO DE PARTIDOS POR FECHAS SUELTAS.
        End Select

    End Sub
    ''' <summary>
    ''' Draws the item whose text equals the upper-cased sFechaLunes in bold red and every other
    ''' item in black; e.Index is -1 when there is nothing to draw.
    ''' </summary>
    Private Sub cbJor_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cbJor.DrawItem
        If e.Index < 0 Then Exit Sub
        If cbJor.Items(e.Index).nombre = UCase(sFechaLunes) Then
            e.Graphics.DrawString(cbJor.Items(e.Index).ToString(), New Font(e.Font, FontStyle.Bold), New SolidBrush(Color.Red), e.Bounds)
        Else
            ' Draw the text on the Combobox 
            e.Graphics.DrawString(cbJor.Items(e.Index).ToString(), e.Font, New SolidBrush(Color.Black), e.Bounds)
        End If
    End Sub
    ''' <summary>
    ''' Checks the chosen date and then enables paste. A finished round (status 7) or a date later
    ''' than sFechaHoy needs a Yes to continue, and a No clears the choice.
    ''' </summary>
    Private Sub cbJor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbJor.SelectedIndexChanged

        ' With no date chosen, paste and save stay off until a date is picked again.
        If cbJor.SelectedIndex < 0 Then btnPegar.Enabled = False : btnGrabar.Enabled = False : Exit Sub
        ' txt_Jornada holds the round number that is later written with each ranking row and
        ' passed on when the round is finished.
        txt_Jornada.Text = Trim(cbJor.SelectedItem.indice)

        '###################################################################################################
        'MIRAR SI HAY DATOS EN ESA FECHA PARA OFRECERLA EN MODIFICACIÓN
        If cbJor.SelectedItem.indice2 = 7 Then ' Finalizada = 7
            SiNo = MsgBox("EL RANKING DE ESTA FECHA ESTÁ FINALIZADO" & vbCr &
                          vbCr & "¿ DESEAS VOLVER A CARGARLO ?", vbQuestion + vbYesNo + vbDefaultButton2)

            ' 7 is the value MsgBox returns for No.
            If SiNo = 7 Then ' SI HA DICHO QUE NO
                cbJor.SelectedIndex = -1
                cbJor.Text = ""
                Exit Sub
            End If

        End If
        '###################################################################################################


        '###################################################################################################
        'DECIR AVISO SI ESTA FECHA NO SE HA DISPUTADO
        ' POR EJEMPLO HOY ES MARTES Y HEMOS PUESTO EL CALENDARIO DE TODA LA SEMANA. VA A METER EL LUNES QUE EMPIEZA EL CALENDARIO
        ' POR TANTO HABRÁ QUE AVISAR EN EL CASO DE QUE NO TERMINE EN LUNES PARA QUE PUEDA METER LOS DATOS.
        ' AUNQUE PODRÍAMOS SIMPLEMENTE CREAR LA CLASIFICACIÓN CON LOS JUGADOR Y QUE NO HAYA NINGÚN ACUMULADO.

        Dim dt As DataTable
        Dim sSql As String

        ' Reads this competition's calendar row for the chosen round to get its stored date for
        ' the comparison below.
        sSql = "SELECT * FROM Calendario"
        sSql += " WHERE idCompe = " & Trim(cbCom.SelectedItem.indice)
        sSql += "   AND Jornada = " & Trim(cbJor.SelectedItem.indice)

        dt = New DataTable
        Try
            Dim dbODBC As New OdbcDataAdapter(sSql, odbcMysql)
            dbODBC.Fill(dt)
            dbODBC.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If dt.Rows.Count > 0 Then
            ' A date later than today asks first. Answering No clears the choice, which turns
            ' paste off.
            If sFechaHoy < dt.Rows(0).Item("Fecha") Then
                SiNo = MsgBox("ESTA FECHA POSIBLEMENTE NO SE HA DISPUTADO" & vbCr &
                              vbCr & "¿ DESEAS METER LOS RESULTADOS ?", vbQuestion + vbYesNo)

                If SiNo = 7 Then ' SI HA DICHO QUE NO
                    cbJor.SelectedIndex = -1
                    cbJor.Text = ""
                    Exit Sub
                End If
            End If
        End If

        dt = Nothing
        '###################################################################################################


        btnPegar.Enabled = True

    End Sub
    ''' <summary>
    ''' Pastes clipboard data into the grid and checks it at once. If the grid already has rows, the
    ''' user decides whether they are removed first.
    ''' </summary>
    Private Sub btnPegar_Click(sender As Object, e As EventArgs) Handles btnPegar.Click

        Dim bBorrarTodo As Boolean = False


        If dgv.RowCount > 0 Then
            SiNo = MsgBox("YA EXISTEN JUGADORES EN EL RANKING" & vbCr &
                          vbCr & "¿ DESEAS BORRARLOS ?", vbQuestion + vbYesNo + vbDefaultButton2)
            Select Case SiNo
                Case 6 ' Si
                    bBorrarTodo = True
                Case 7 ' No
                    bBorrarTodo = False
            End Select
        End If

        'PARA PEGAR EN LA REJILLA EXCEL
        Pegar_del_Clipboard(dgv, bBorrarTodo, -1)

        ' Both buttons stay off during the check. Comprobar_Datos_Entrada turns save back on only
        ' when the check passes, while the check button comes back on whatever the result.
        btnComprobar.Enabled = False
        btnGrabar.Enabled = False
        Comprobar_Datos_Entrada()
        btnComprobar.Enabled = True

    End Sub
    ''' <summary>
    ''' Checks the grid row by row and returns True when every player has an ID and the points never
    ''' rise down the list. For each row it resets the colours, cleans the name, looks up the player
    ''' when column 9 is empty, fills the movement column from the previous saved position, removes
    ''' dots and commas from the points and compares them with the row above.
    ''' </summary>
    Function Comprobar_Datos_Pegados_TENIS_MAS() As Boolean

        'MARCAR EN COLOR ROJO LOS NO IDENTIFICADOS
        'MARCAR EN COLOR AZUL LOS QUE TIENEN MÁS PUNTOS QUE EL ANTERIOR

        '############################################################################################################
        'COMPROBAR QUE LA JORNADA SE PUEDE CERRAR

        '###################################################################################################################
        'DESGLOSAR LOS NOMBRES
        Dim sNombreJug As String = ""
        Dim sNombre() As String

        Dim bDatosCorrectos As Boolean = True

        Dim iNumJugadoresSinId As Int16 = 0
        Dim iNumJugadoresMasPuntos As Int16 = 0
        Dim IdJugador As Short = 0

        Dim iNumJugadoresConError As Int16 = 0
        Dim iNumJugadoresSinDiferencia As Int16 = 0

        ' This is the latest ranking date already saved before the selected one; each player's
        ' position on that date is the base for the movement.
        Dim sfechaAyer As String = GetFechaJornadAnterior()

        Dim Puesto As Int16


        For Fila As Int16 = 0 To dgv.RowCount - 1

            dgv.Item(CShort(txt_ColNom.Text), Fila).Style.BackColor = Color.White
            dgv.Item(CShort(txt_ColNom.Text), Fila).Style.ForeColor = Color.Black

            dgv.Item(CShort(txt_ColPuntos.Text), Fila).Style.BackColor = Color.White
            dgv.Item(CShort(txt_ColPuntos.Text), Fila).Style.ForeColor = Color.Black

            ' The name is trimmed, and CR, LF and Chr(160) characters are dropped before any
            ' splitting.
            sNombreJug = Trim(dgv.Item(CShort(txt_ColNom.Text), Fila).Value)
            sNombreJug = Replace(sNombreJug, vbCr, "")
            sNombreJug = Replace(sNombreJug, vbLf, "")
            sNombreJug = Replace(sNombreJug, Chr(160), "")

            ' When the position or the country share the name column (sport 12 maps all three to
            ' column 0), they are cut out of the text here, so "5Smith (ESP)" ends as "Smith".
            If txt_ColPto.Text = txt_ColNom.Text Then sNombreJug = Quitar_Puesto_del_Nombre(sNombreJug)
            If txt_ColPais.Text = txt_ColNom.Text Then sNombreJug = Quitar_Pais_del_Nombre(sNombreJug)

            ' "Surname, Name" becomes "Name Surname", so "Smith, John" gives "John Smith"; only
            ' the first two comma-separated parts are kept.
            If InStr(sNombreJug, ",") > 0 Then
                sNombre = Split(Trim(sNombreJug), ",")
                sNombreJug = Trim(sNombre(1)) & " " & Trim(sNombre(0))
            End If

            ' The cleaned name is written back, so the grid shows the text that will be looked up.
            dgv.Item(CShort(txt_ColNom.Text), Fila).Value = sNombreJug


            '###################################################################################################################
            'COMPROBAR NOMBRES

            If dgv.Item(9, Fila).Value = "" Then
                'SACAR EL JUGADOR
                IdJugador = Sacar_id_Jugador(sNombreJug, Fila)
            Else
                ' A row that already has an ID in column 9 is not looked up again and counts as
                ' identified.
                IdJugador = 0
            End If

            ' IdJugador is 0 for identified rows, including rows just resolved, because
            ' Sacar_id_Jugador returns 1 only when no player matches; only identified rows get a
            ' movement.
            If IdJugador = 0 Then

                'BUSCAR EL PUESTO QUE TENÍA UNA SEMANA ANTES
                Puesto = GetPuestoEnUnaFecha(Trim(cbCom.SelectedItem.indice), dgv.Item(9, Fila).Value, sfechaAyer)

                ' The movement is the previous position minus the current one: previous 15 and now
                ' 10 gives 5, and a drop from 8 to 12 gives -4. The previous position is also kept
                ' in column 12.
                If Puesto > 0 And CShort(txt_ColMov.Text) > -1 Then
                    dgv.Item(12, Fila).Value = Trim(Puesto)
                    dgv.Item(CShort(txt_ColMov.Text), Fila).Value = Puesto - CShort(dgv.Item(CShort(txt_ColPto.Text), Fila).Value)
                Else
                    ' Without a saved previous position, column 12 is used if it already holds a
                    ' value, for example from an earlier check; otherwise the movement is "0".
                    If IsNothing(dgv.Item(12, Fila).Value) Then
                        dgv.Item(CShort(txt_ColMov.Text), Fila).Value = "0"
                    End If
                    If Trim(dgv.Item(12, Fila).Value) = "" Then
                        dgv.Item(CShort(txt_ColMov.Text), Fila).Value = "0"
                    ElseIf CShort(txt_ColMov.Text) > -1 Then 'Quiere decir que hay columna o valor para meterle 
                        dgv.Item(CShort(txt_ColMov.Text), Fila).Value = CShort(dgv.Item(12, Fila).Value) - CShort(dgv.Item(CShort(txt_ColPto.Text), Fila).Value)
                    Else
                        dgv.Item(CShort(txt_ColMov.Text), Fila).Value = "0"
                    End If
                End If

            End If

            ' This adds up the 1s returned for unmatched names, so the total is the number of
            ' unidentified players.
            iNumJugadoresSinId += IdJugador

            '###################################################################################################################
            'COMPROBAR PUNTOS
            dgv.Item(CShort(txt_ColPuntos.Text), Fila).Value = Replace(dgv.Item(CShort(txt_ColPuntos.Text), Fila).Value, ".", "")
            ' Dots and commas are removed so that "1.250" or "1,250" becomes 1250 before CShort
            ' reads it.
            dgv.Item(CShort(txt_ColPuntos.Text), Fila).Value = Replace(dgv.Item(CShort(txt_ColPuntos.Text), Fila).Value, ",", "")

            If Fila > 0 Then
                ' Points must not increase down the list; a row with more points than the row
                ' above is counted and painted blue.
                If CShort(dgv.Item(CShort(txt_ColPuntos.Text), Fila).Value) > CShort(dgv.Item(CShort(txt_ColPuntos.Text), Fila - 1).Value) Then
                    iNumJugadoresMasPuntos += 1
                    dgv.Item(CShort(txt_ColPuntos.Text), Fila).Style.BackColor = Color.Blue
                    dgv.Item(CShort(txt_ColPuntos.Text), Fila).Style.ForeColor = Color.White
                End If
            End If

            ' Once past row 10, the grid scrolls so the row being processed stays in view, five
            ' rows below the top.
            If Fila > 10 Then
                dgv.FirstDisplayedScrollingRowIndex = Fila - 5
                dgv.Refresh()
            End If

        Next Fila

        sNombreJug = ""
        If iNumJugadoresSinId > 0 Then
            sNombreJug = sNombreJug & "EXISTEN JUGADORES SIN IDENTIFICAR (MARCADOS EN ROJO)" & vbCr & vbCr
        End If

        If iNumJugadoresMasPuntos > 0 Then
            sNombreJug = sNombreJug & "EXISTEN JUGADORES CON MÁS PUNTOS QUE EL JUGADOR ANTERIOR (MARCADOS EN AZUL)" & vbCr & vbCr
        End If

        If iNumJugadoresSinDiferencia > 0 Then
            sNombreJug = sNombreJug & "EXISTEN JUGADORES DE LOS QUE NO SE PUEDE SABER SU DIFEREENCIA DE PUESTOS. PON UN VALOR MANUALMENTE" & vbCr & vbCr
        End If


        ' Only unidentified players and rising points fail the check; the message lists each kind
        ' that was found.
        If iNumJugadoresSinId + iNumJugadoresMasPuntos > 0 Then
            sNombreJug = sNombreJug & "CORREGIR LOS ERRORES Y VOLVER A COMPROBAR"
            MsgBox(sNombreJug, MsgBoxStyle.Critical, "")
            bDatosCorrectos = False
        End If

        Return bDatosCorrectos

    End Function

    ''' <summary>
    ''' Runs the same kind of check for a layout where the movement column holds the previous
    ''' position in brackets. Rows without an ID have the name reordered and looked up, the
    ''' separators removed from the points, and the movement set to previous minus current, so
    ''' "[15]" at position 10 gives 5. Non-numeric points or tournament counts are painted green,
    ''' and any exception shows its message and returns False.
    ''' </summary>
    Function Comprobar_Datos_Pegados_TENIS_FEM() As Boolean

        'MARCAR EN COLOR ROJO LOS NO IDENTIFICADOS
        'MARCAR EN COLOR AZUL LOS QUE TIENEN MÁS PUNTOS QUE EL ANTERIOR

        '############################################################################################################
        'COMPROBAR QUE LA JORNADA SE PUEDE CERRAR

        '###################################################################################################################
        'DESGLOSAR LOS NOMBRES
        Dim sNombreJug As String = ""
        Dim sNombre() As String
        Dim sDiferencia As String = ""

        Dim bDatosCorrectos As Boolean = True

        Dim iNumJugadoresSinId As Int16 = 0
        Dim iNumJugadoresConError As Int16 = 0
        Dim iNumJugadoresMasPuntos As Int16 = 0
        Dim iNumJugadoresSinValorNum As Int16 = 0

        Dim IndFila As Int16 = -1

        Try

            For Fila As Int16 = 0 To dgv.RowCount - 1

                dgv.Item(CShort(txt_ColNom.Text), Fila).Style.BackColor = Color.White
                dgv.Item(CShort(txt_ColNom.Text), Fila).Style.ForeColor = Color.Black

                dgv.Item(CShort(txt_ColPuntos.Text), Fila).Style.BackColor = Color.White
                dgv.Item(CShort(txt_ColPuntos.Text), Fila).Style.ForeColor = Color.Black

                dgv.Item(CShort(txt_ColTor.Text), Fila).Style.BackColor = Color.White
                dgv.Item(CShort(txt_ColTor.Text), Fila).Style.ForeColor = Color.Black

                If Trim(dgv.Item(9, Fila).Value) = "" Then
                    sNombreJug = Trim(dgv.Item(CShort(txt_ColNom.Text), Fila).Value)
                    If InStr(sNombreJug, ",") > 0 Then
                        sNombre = Split(Trim(sNombreJug), ",")
                        sNombreJug = Trim(sNombre(1)) & " " & Trim(sNombre(0))
                    End If

                    dgv.Item(CShort(txt_ColNom.Text), Fila).Value = sNombreJug
                    '###################################################################################################################
                    'COMPROBAR NOMBRES
                    iNumJugadoresSinId += Sacar_id_Jugador(sNombreJug, Fila)

                    '###################################################################################################################
                    'COMPROBAR PUNTOS

                    dgv.Item(CShort(txt_ColPuntos.Text), Fila).Value = Replace(dgv.Item(CShort(txt_ColPuntos.Text), Fila).Value, ".", "")
                    dgv.Item(CShort(txt_ColPuntos.Text), Fila).Value = Replace(dgv.Item(CShort(txt_ColPuntos.Text), Fila).Value, ",", "")

                    sDiferencia = Replace(dgv.Item(CShort(txt_ColMov.Text), Fila).Value, "[", "")
                    sDiferencia = Replace(sDiferencia, "]", "")
                    ' CShort throws on an empty or non-numeric bracket value, and the Catch then
                    ' ends the whole check with False.
                    sDiferencia = Trim(CShort(sDiferencia) - dgv.Item(CShort(txt_ColPto.Text), Fila).Value)
                    dgv.Item(CShort(txt_ColMov.Text), Fila).Value = sDiferencia


                End If


                ' Non-numeric points are counted but not compared with the row above, so CShort is
                ' never called on them. Non-numeric tournament counts are counted the same way
                ' below.
                If IsNumeric(dgv.Item(CShort(txt_ColPuntos.Text), Fila).Value) = False Then
                    '###################################################################################################################
                    'COMPROBAR PUNTOS
                    dgv.Item(CShort(txt_ColPuntos.Text), Fila).Style.BackColor = Color.Green
                    dgv.Item(CShort(txt_ColPuntos.Text), Fila).Style.ForeColor = Color.White
                    iNumJugadoresSinValorNum += 1
                Else
                    If Fila > 0 Then
                        If CShort(dgv.Item(CShort(txt_ColPuntos.Text), Fila).Value) > CShort(dgv.Item(CShort(txt_ColPuntos.Text), Fila - 1).Value) Then
                            iNumJugadoresMasPuntos += 1
                            dgv.Item(CShort(txt_ColPuntos.Text), Fila).Style.BackColor = Color.Blue
                            dgv.Item(CShort(txt_ColPuntos.Text), Fila).Style.ForeColor = Color.White
                        End If
                    End If
                End If
                'COMPROBAR TORNEOS
                If IsNumeric(dgv.Item(CShort(txt_ColTor.Text), Fila).Value) = False Then
                    'ACLARAR QUE SE PODRÁN OMITER SI NO EXISTEM LOS DATOS
                    dgv.Item(CShort(txt_ColTor.Text), Fila).Style.BackColor = Color.Green
                    dgv.Item(CShort(txt_ColTor.Text), Fila).Style.ForeColor = Color.White
                    iNumJugadoresSinValorNum += 1
                End If

                If Fila > 10 Then
                    dgv.FirstDisplayedScrollingRowIndex = Fila - 5
                    dgv.Refresh()
                End If

            Next Fila

            sNombreJug = ""
            If iNumJugadoresSinId > 0 Then
                sNombreJug = sNombreJug & "EXISTEN JUGADORES SIN IDENTIFICAR (MARCADOS EN ROJO)" & vbCr & vbCr
            End If

            If iNumJugadoresMasPuntos > 0 Then
                sNombreJug = sNombreJug & "EXISTEN JUGADORES CON MÁS PUNTOS QUE EL JUGADOR ANTERIOR (MARCADOS EN AZUL)" & vbCr & vbCr
            End If

            If iNumJugadoresSinValorNum > 0 Then
                sNombreJug = sNombreJug & "EXISTEN DATOS QUE DEBERÍAN SER NUMÉRICOS (MARCADOS EN VERDE)" & vbCr & vbCr
            End If


            ' No message box is shown here; the coloured cells are the only feedback.
            If iNumJugadoresSinId + iNumJugadoresSinValorNum + iNumJugadoresMasPuntos > 0 Then
                bDatosCorrectos = False
            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message)
            bDatosCorrectos = False

        End Try
        Return bDatosCorrectos

    End Function
    ''' <summary>
    ''' Drops the leading digits of sNombre and then removes tabs, CRs and characters with code A0,
    ''' so "12Smith" gives "Smith". If every character is a digit, nothing is cut. sPuesto holds the
    ''' digits that were cut off but is not returned.
    ''' </summary>
    Function Quitar_Puesto_del_Nombre(sNombre As String) As String

        Dim sNombreApartado As String = ""
        Dim sPuesto As String

        sNombreApartado = sNombre
        For i As Int16 = 1 To sNombre.Length
            If IsNumeric(Mid(sNombre, i, 1)) = False Then
                sNombreApartado = Mid(sNombre, i)
                sPuesto = Trim(Mid(sNombre, 1, i - 1))
                Exit For
            End If
        Next


        sNombreApartado = Replace(sNombreApartado, Chr(9), "")
        sNombreApartado = Replace(sNombreApartado, vbCr, "")
        sNombreApartado = Replace(sNombreApartado, vbCrLf, "")

        Dim nombreVivo As String
        nombreVivo = Trim(sNombreApartado)

        'QUITAR EL RETURN

        If Trim(nombreVivo) <> "" Then
            sNombreApartado = ""
            For i As Int16 = 0 To nombreVivo.Length - 1

                ' A character whose code in hex is A0 is left out entirely rather than replaced
                ' with a space.
                If Asc(nombreVivo.Substring(i, 1)).ToString("x").ToUpper = "A0" Then

                Else
                    sNombreApartado = sNombreApartado & nombreVivo.Substring(i, 1)
                End If


            Next
        End If

        Quitar_Puesto_del_Nombre = sNombreApartado


    End Function
    ''' <summary>
    ''' Keeps the text before the first "(" and trims it, so "Smith (ESP)" gives "Smith"; a name
    ''' without a bracket is returned trimmed.
    ''' </summary>
    Function Quitar_Pais_del_Nombre(sNombre As String) As String
        Quitar_Pais_del_Nombre = Trim(Split(Trim(sNombre), "(")(0))

    End Function
    ''' <summary>
    ''' Looks the name up among the current sport's players. It returns 1 and paints the cell red
    ''' when no player matches, and 0 otherwise. On a match the grid row gets the stored ncJugador
    ''' as its name, the ID in column 9 and the country in column 11. A query error shows a message
    ''' and returns 0.
    ''' </summary>
    Public Function Sacar_id_Jugador(sNombre As String, ind As Int16) As Int16

        Sacar_id_Jugador = 0

        Dim dt As DataTable
        Dim sSql As String

        '############################################################################################################################ 
        'INTENTAMOS CON EL NOMBRE TAL CUAL( APELLIDO(S) NOMBRE )
        sSql = "SELECT JUG.* "
        sSql += " FROM Jugadores JUG"
        sSql += " WHERE JUG.idDeporte = " & Trim(idDeporte)
        ' The two ODBC positional parameters are the name as given and the name with hyphens
        ' turned into spaces, so "Jean-Luc Smith" also matches "Jean Luc Smith". If several rows
        ' match, the first one returned is used.
        sSql += "   AND nbJugador IN( ?,? )"

        dt = New DataTable
        Try
            Dim dbODBC As New OdbcDataAdapter(sSql, odbcMysql)
            dbODBC.SelectCommand.Parameters.AddWithValue("nbJugador1", Trim(sNombre))
            dbODBC.SelectCommand.Parameters.AddWithValue("nbJugador2", Trim(Replace(sNombre, "-", " ")))
            dbODBC.Fill(dt)
            dbODBC.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If dt.Rows.Count = 0 Then
            Sacar_id_Jugador = 1
            dgv.Item(CShort(txt_ColNom.Text), ind).Style.BackColor = Color.Red
            dgv.Item(CShort(txt_ColNom.Text), ind).Style.ForeColor = Color.White
        Else
            dgv.Item(CShort(txt_ColNom.Text), ind).Value = Trim(dt.Rows(0).Item("ncJugador"))
            dgv.Item(9, ind).Value = Trim(dt.Rows(0).Item("idJugador"))
            dgv.Item(11, ind).Value = Trim(dt.Rows(0).Item("Pais"))

        End If
        dt = Nothing

    End Function
    ''' <summary>
    ''' Rebuilds the grid with plain text columns named c0 to c50. Each column is headed by its
    ''' index, so the user can see which number to type into the txt_Col* boxes, and columns 9 to 11
    ''' get titled headers.
    ''' </summary>
    Sub Sacar_Cabeceras_Datagrid(dataGrid As DataGridView)


        ' With an upper bound of 50, the array holds 51 columns.
        Dim cColumnas(50) As DataGridViewColumn

        If dataGrid.ColumnCount > 0 Then
            For i As Int16 = 0 To dataGrid.ColumnCount - 1
                dataGrid.Columns.Remove("C" & Trim(i))
            Next
        End If
        dataGrid.RowHeadersVisible = False
        ' Users cannot add or delete rows, so rows come only from pasting or downloading.
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.AllowUserToOrderColumns = False
        dataGrid.ReadOnly = False


        'DEFINICION DE LAS COLUMNAS
        For i As Int16 = 0 To UBound(cColumnas)
            cColumnas(i) = New DataGridViewTextBoxColumn
            cColumnas(i).Name = "c" & Trim(i)
            cColumnas(i).Width = 100
        Next

        dataGrid.Columns.AddRange(cColumnas)

        '-----------------------------------------------------------------------
        'EN LA CABECERA ESCRIBIMOS EL NÚMERO DE CADA COLUMNA
        For i As Int16 = 0 To UBound(cColumnas)
            dataGrid.Columns(i).HeaderText = Trim(i)
            dataGrid.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

        Next
        dataGrid.Columns(7).HeaderText = ""
        dataGrid.Columns(8).HeaderText = ""

        dataGrid.Columns(9).HeaderText = "ID Jugador"
        dataGrid.Columns(10).HeaderText = "Puesto"
        dataGrid.Columns(11).HeaderText = "Pais"
    End Sub
    ''' <summary>
    ''' Clicking a name cell opens frmWEB_JUG modally to pick a player. The current text goes in
    ''' through sNomJugador. When the dialog closes, an iNidJugador other than -1 means a player was
    ''' chosen: its name, ID (column 9) and country (column 11) replace the row's values and the red
    ''' marking is cleared.
    ''' </summary>
    Private Sub dgv_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellClick

        Dim Fila As Int16 = e.RowIndex
        Dim Columna As Int16 = e.ColumnIndex

        Dim ColNomJugador As Int16

        ColNomJugador = CShort(txt_ColNom.Text)

        ' iRowJugador is set on every click, including header clicks, where Fila is -1.
        iRowJugador = Fila
        If Columna = ColNomJugador AndAlso Fila >= 0 Then
            sNomJugador = dgv.Item(ColNomJugador, Fila).Value
            Dim frmJug As New frmWEB_JUG
            With frmJug
                .ShowDialog()
                .Dispose()
            End With
            If iNidJugador <> -1 Then
                dgv.Item(CShort(txt_ColNom.Text), iRowJugador).Value = Trim(sNomJugador)
                dgv.Item(9, iRowJugador).Value = Trim(iNidJugador)
                dgv.Item(11, iRowJugador).Value = sPaisJugador
                dgv.Item(ColNomJugador, Fila).Style.BackColor = Color.White
                dgv.Item(ColNomJugador, Fila).Style.ForeColor = Color.Black
            End If
        End If

    End Sub
    Private Sub dgv_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgv.CellContentClick

    End Sub
    '###################################################################################################
    'GRABAR DATOS DEL PEGADO DEL DATAGRID A LA TABLA DE MYSQL     
    '###################################################################################################
    Private Sub btnGrabar_Click(sender As Object, e As EventArgs) Handles btnGrabar.Click

        ' The finish question is asked before saving, but the answer is applied only after the
        ' save succeeds; a failed save (-1) leaves the round status unchanged.
        SiNo = MsgBox("¿ DESEAS FINALIZAR LA JORNADA ?", vbQuestion + vbYesNo + vbDefaultButton2)

        iErroresWeb = Grabar_Datos_Pegados_Mysql()
        If iErroresWeb < 0 Then Exit Sub

        If SiNo = 6 Then ' Si pulsamos Si
            ' Status 7 is the finished state that cbJor_SelectedIndexChanged checks before letting
            ' the date be loaded again.
            Cambiar_Estado_Calendario_Jornada_MySQL(cbCom.SelectedItem.indice, 0, CInt(txt_Jornada.Text), 7)
        End If

        ' A positive count means some saved rows had more points than the row saved before them;
        ' the data is stored anyway.
        If iErroresWeb > 0 Then
            MsgBox("LA CLASIFICACIÓN TIENE ERRORES, POR FAVOR, MODIFICALA", MsgBoxStyle.Critical, "")
        End If

        '###################################################################################################
        'GUARDAR EL NÚMERO DE ENVÍOS DE RESULTADOS PARA SABER QUE SE HA EMPEZADO A ENVIAR CLASIFICACIÓN.

        bSacarRes = True

        ' Counts sends per competition in Array_Xml, starting at index 1. A matching entry has
        ' iNro increased; otherwise the first empty slot (iCom 0) is claimed with a count of 1. If
        ' every slot is held by other competitions, nothing is recorded.
        For Indice As Int16 = 1 To UBound(Array_Xml)
            If Array_Xml(Indice).iCom = cbCom.SelectedItem.indice Then
                Array_Xml(Indice).iNro += 1
                Exit For
            ElseIf Array_Xml(Indice).iCom = 0 Then
                Array_Xml(Indice).iCom = cbCom.SelectedItem.indice
                Array_Xml(Indice).iDep = idDeporte
                Array_Xml(Indice).iTipoCompe = iTipoCompe
                Array_Xml(Indice).iNro = 1
                Exit For
            End If
        Next
        '###################################################################################################
        'CERRAR EL FORMULARIO WEB CUANDO VENGA POR LA FUNCIÓN DE WEB AUTOMÁTICA
        Select Case iProcedencia
            ' Origin 3 keeps the windows open, and every other origin closes frmWEB_MDI.
            Case 3

            Case Else
                'CERRAR EL FORMULARIO ENVIO DE RESULTADOS
                varibles_Publices.frmWEB_MDI.Close()
        End Select

    End Sub
    ''' <summary>
    ''' Saves the grid as the ranking for the selected competition and date. Only rows with an ID in
    ''' column 9 are inserted. Puesto is the grid row number plus one, not the pasted position, so a
    ''' skipped row still uses up a position. Returns -1 on any database error; otherwise it returns
    ''' how many saved rows had more points than the row saved before them.
    ''' </summary>
    Function Grabar_Datos_Pegados_Mysql() As Integer
        '###################################################################################################
        '###################################################################################################
        'GENERAR LA CLASIFICACIÓN
        Dim iNumFilasGrabadas As Int16 = 0

        Grabar_Datos_Pegados_Mysql = 0

        '#################################################################################################
        'BORRAR DATOS DE ESA FECHA
        Dim sSqlTmp As String

        ' Every row for this competition and date is deleted before the inserts, so saving again
        ' replaces the whole ranking. The delete and each insert run as separate commands. If an
        ' insert fails, the function stops, the rows already written stay, and it returns -1.
        sSqlTmp = "DELETE FROM ClasificacionTenis"
        sSqlTmp += " WHERE idCompe = " & Trim(cbCom.SelectedItem.indice)
        ' The date combo text is converted from D-M-A to the stored AMD form; the insert and
        ' GetFechaJornadAnterior use the same conversion.
        sSqlTmp += "   AND Fecha   = '" & Formatear_Fechas(cbJor.SelectedItem.nombre, "D-M-A", "AMD") & "'"

        Try
            Call (New OdbcCommand(sSqlTmp, odbcMysql)).ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " & Trim(sSqlTmp) & ", Err: " & ex.ToString)
            Grabar_Datos_Pegados_Mysql = -1
            Exit Function
        End Try

        ' -1 marks that no row has been saved yet, so the first row is never counted as an error.
        Dim puntoanterior As Int32 = -1
        Dim iErroresRes As Int16 = 0

        For Fila As Int16 = 0 To dgv.RowCount - 1

            If Trim(Trim(dgv.Item(9, Fila).Value)) <> "" Then
                iNumFilasGrabadas += 1

                sSqlTmp = "INSERT INTO ClasificacionTenis ("
                sSqlTmp += "idCompe"
                sSqlTmp += ",Fecha"
                sSqlTmp += ",Jornada"
                sSqlTmp += ",Puesto"
                sSqlTmp += ",idJugador"
                sSqlTmp += ",Puntos"
                sSqlTmp += ",Diferencia"
                sSqlTmp += ",Torneos"
                sSqlTmp += ") VALUES ("

                sSqlTmp += Trim(cbCom.SelectedItem.indice)
                sSqlTmp += ",'" & Formatear_Fechas(cbJor.SelectedItem.nombre, "D-M-A", "AMD") & "'"
                sSqlTmp += "," & Trim(CShort(txt_Jornada.Text))
                sSqlTmp += "," & Trim(Fila + 1)
                'LO BUSCAMOS POR EL ID Del jugador
                sSqlTmp += ",?"
                sSqlTmp += ",?"
                sSqlTmp += ",?"

                ' Tournament counts that are not numeric are saved as "0".
                Dim sTorneos As String
                If IsNumeric(dgv.Item(CShort(txt_ColTor.Text), Fila).Value) = True Then
                    sTorneos = Trim(dgv.Item(CShort(txt_ColTor.Text), Fila).Value)
                Else
                    sTorneos = "0"
                End If
                sSqlTmp += ",?"

                'PARA SEGUIR ANALIZANDO CUANDO HAY ERRORES DE PUNTOS. 
                'CADA FILA DE LA DATAGIRD PUEDE SER MAYOR QUE LA SIGUIENTE.
                'COMPROBAMOS RESULTADOS.
                If puntoanterior < dgv.Item(CShort(txt_ColPuntos.Text), Fila).Value AndAlso puntoanterior <> -1 Then
                    iErroresRes += 1
                End If
                puntoanterior = dgv.Item(CShort(txt_ColPuntos.Text), Fila).Value


                sSqlTmp += ")"

                Try
                    Dim cmdInsert As New OdbcCommand(sSqlTmp, odbcMysql)
                    ' The parameters are added in the same order as the four ? marks: player,
                    ' points, difference and tournaments.
                    cmdInsert.Parameters.AddWithValue("idJugador", Trim(dgv.Item(9, Fila).Value))
                    cmdInsert.Parameters.AddWithValue("Puntos", Trim(dgv.Item(CShort(txt_ColPuntos.Text), Fila).Value))
                    cmdInsert.Parameters.AddWithValue("Diferencia", Trim(dgv.Item(CShort(txt_ColMov.Text), Fila).Value))
                    cmdInsert.Parameters.AddWithValue("Torneos", sTorneos)
                    cmdInsert.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sSqlTmp) & ", Err: " & ex.ToString)
                    Grabar_Datos_Pegados_Mysql = -1
                    Exit Function
                End Try
            End If

            If Fila > 10 Then
                dgv.FirstDisplayedScrollingRowIndex = Fila - 5
                dgv.Refresh()
            End If

        Next

        ' This message appears even when point errors were found; the caller then shows its own
        ' warning.
        MsgBox("RANKING DADO DE ALTA. REGISTROS GRABADOS: " & Trim(iNumFilasGrabadas), MsgBoxStyle.Information, "")
        Grabar_Datos_Pegados_Mysql = iErroresRes

    End Function

    Private Sub btnComprobar_Click(sender As Object, e As EventArgs) Handles btnComprobar.Click
        Comprobar_Datos_Entrada()
    End Sub
    ''' <summary>
    ''' Runs the check and enables save only when it returns True. Sports 12 and 112 both run
    ''' Comprobar_Datos_Pegados_TENIS_MAS; any other sport runs no check, leaves bSigo False and
    ''' keeps save off.
    ''' </summary>
    Sub Comprobar_Datos_Entrada()

        btnGrabar.Enabled = False
        Dim bSigo As Boolean

        Select Case idDeporte
            Case 12
                bSigo = Comprobar_Datos_Pegados_TENIS_MAS()
            Case 112
                bSigo = Comprobar_Datos_Pegados_TENIS_MAS()
        End Select

        If bSigo = True Then
            btnGrabar.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Returns the latest ranking date already saved for this competition before the selected date,
    ''' as the database returns it, or "" when there is none or the query fails.
    ''' </summary>
    Function GetFechaJornadAnterior() As String

        GetFechaJornadAnterior = ""

        Dim dt As DataTable
        Dim sSql As String

        sSql = "SELECT MAX(Fecha) FROM ClasificacionTenis"
        sSql += " WHERE idCompe = " & Trim(cbCom.SelectedItem.indice)
        sSql += "   AND Fecha   < '" & Formatear_Fechas(cbJor.SelectedItem.nombre, "D-M-A", "AMD") & "'"

        dt = New DataTable
        Try
            Dim dbODBC As New OdbcDataAdapter(sSql, odbcMysql)
            dbODBC.Fill(dt)
            dbODBC.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If dt.Rows.Count > 0 AndAlso Not IsDBNull(dt.Rows(0).Item(0)) Then
            GetFechaJornadAnterior = Trim(dt.Rows(0).Item(0))
        End If

        dt = Nothing

    End Function
    ''' <summary>
    ''' Returns the player's saved position in a competition on one date, or -1 when no such row
    ''' exists or the query fails. Fecha is placed in the SQL text as given.
    ''' </summary>
    Function GetPuestoEnUnaFecha(idCompe As Int32, idJugador As Int32, Fecha As String) As Int16

        GetPuestoEnUnaFecha = -1

        Dim dt As DataTable
        Dim sSql As String

        sSql = "SELECT Puesto FROM ClasificacionTenis"
        sSql += " WHERE idJugador = " & Trim(idJugador)
        sSql += "   AND idCompe = " & Trim(idCompe)
        sSql += "   AND Fecha   = '" & Fecha & "'"

        dt = New DataTable
        Try
            Dim dbODBC As New OdbcDataAdapter(sSql, odbcMysql)
            dbODBC.Fill(dt)
            dbODBC.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If dt.Rows.Count > 0 Then
            GetPuestoEnUnaFecha = Trim(dt.Rows(0).Item("Puesto"))
        End If

        dt = Nothing

    End Function

    ''' <summary>
    ''' Downloads the current season's ranking into the grid for competitions 7400 and 7401 through
    ''' Mdl_Tenis_OMO.BajarRankingTemporada. It first switches the column boxes to the download
    ''' layout: position 0, name 1, points 2, movement 3, tournaments 4 and country 5.
    ''' </summary>
    Private Sub BtnCargarElvitra_Click(sender As Object, e As EventArgs) Handles BtnCargarElvitra.Click
        Dim year As Integer = My.Computer.Clock.LocalTime.Year


        'PONER COLUMNAS EN PRIMERA COLUMNA
        txt_ColNom.Text = "1"
        ' These values replace the sport's mapping from Sacar_Competiciones until the competition
        ' list is loaded again.
        txt_ColPto.Text = "0"
        txt_ColPuntos.Text = "2"
        txt_ColMov.Text = "3"
        txt_ColTor.Text = "4"
        txt_ColPais.Text = "5"

        '#####################################################################################
        Dim sfechaActualizacion As String = ""
        'PARA QUE NOS DIGA LA FECHA DE ACTUALIZACIÓN DE LOS DATOS DESCARGADOS
        'PODEr DESCARTARLOS.
        If cbCom.SelectedItem.indice = 7400 Then
            sfechaActualizacion = Mdl_Tenis_OMO.BajarRankingTemporada(dgv, 1, year)
        End If

        If cbCom.SelectedItem.indice = 7401 Then
            sfechaActualizacion = Mdl_Tenis_OMO.BajarRankingTemporada(dgv, 2, year)
        End If

        ' A non-empty update date is shown so the user can discard old data, and the grid is
        ' checked at once; an empty return skips the check and leaves save as it was.
        If sfechaActualizacion <> "" Then

            MsgBox("La fecha de ACTUALIZACION DE LOS DATOS DESCARGADOS ES: " & sfechaActualizacion & ". Si no es la que necesitas descarta los datos, NO LOS SALVES.", MsgBoxStyle.Exclamation, "ATENCION")
            Comprobar_Datos_Entrada()
            btnComprobar.Enabled = True
        End If

    End Sub
End Class
