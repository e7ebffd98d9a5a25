' Loads the standings for one competition, phase and matchday from the Clasificacion table over
' ODBC and binds them to a DataGridView, then formats that grid. Sacar_Clasificacion builds the
' query in the shared sql variable, fills a new DataSet through the shared odbcAdapter on the
' odbcMySQL connection, and only after a successful fill calls Configurar_Clasificacion_Cabeceras.
' That second routine looks columns up by name, so every query variant must return the same
' aliased column set.
Imports System.Data.Odbc
Module Modulos_Clasificacion
    Public Sub Sacar_Clasificacion(ByVal dgvClf As DataGridView, ByVal idDep As Short, ByVal iCom As Integer, ByVal iFas As Short, ByVal iJor As Short, ByVal iTipoClf As Integer)
        ' CAMPOS Tabla CLASIFICACION
        '  idClasificacion    ------> AUTOINCREMENT
        '  idCompe
        '  Jornada
        '  Grupo
        '  Puesto
        '  NPuntos
        '  NPartidosJugados
        '  NPartidosGanados
        '  NPartidosEmpatados
        '  NPartidosPerdidos
        '  NGolesAFavor
        '  NGolesEnContra
        '  iCrono
        '  idFase
        '  idNivelCompeticion
        '  idEquipo

        Dim dtsClf As New DataSet

        ' Only departments 112, 12 and 219 can list players instead of teams; every other
        ' department always takes the team query in the Else branch.
        If idDep = 112 Or idDep = 12 Or idDep = 219 Then
            ' The branch is chosen by iTipoCompe, not by any parameter of this routine, so its
            ' value must already be set when this is called.
            Select Case iTipoCompe

                Case 11 ' Equipos 

                    sql = ""
                    sql = "SELECT CLF.Grupo as Grupo"
                    sql &= ", Puesto"
                    sql &= ", IFNULL(EQU.nbEquipo,'') as nbEquipo"
                    sql &= ", NPuntos"
                    sql &= ", NPartidosJugados"
                    sql &= ", NPartidosGanados"
                    sql &= ", NPartidosEmpatados"
                    sql &= ", NPartidosPerdidos"
                    sql &= ", NGolesAFavor"
                    sql &= ", NGolesEnContra"
                    sql &= ", CLF.idEquipo"
                    sql &= ", '' as GrupoPuesto"
                    sql &= " FROM Clasificacion CLF"
                    sql &= " LEFT OUTER JOIN Equipos EQU ON EQU.idEquipo = CLF.idEquipo"
                    sql &= " WHERE idCompe = " & Trim(iCom)
                    sql &= "   AND codFase = " & Trim(iFas)
                    sql &= "   AND Jornada = " & Trim(iJor)
                    sql &= " ORDER BY Grupo, Puesto"

                Case Else ' Jugadores

                    sql = ""
                    sql = "SELECT CLF.Grupo as Grupo"
                    sql &= ", Puesto"
                    ' The player name is aliased as nbEquipo so that the header routine, which
                    ' looks for that column name, works for both team and player standings.
                    sql &= ", IFNULL(JUG.nbJugador,'') as nbEquipo"
                    sql &= ", NPuntos"
                    sql &= ", NPartidosJugados"
                    sql &= ", NPartidosGanados"
                    sql &= ", NPartidosEmpatados"
                    sql &= ", NPartidosPerdidos"
                    sql &= ", NGolesAFavor"
                    sql &= ", NGolesEnContra"
                    sql &= ", CLF.idEquipo"
                    sql &= ", '' as GrupoPuesto"
                    sql &= " FROM Clasificacion CLF"
                    ' In player standings CLF.idEquipo holds a player id, which is why it is
                    ' joined to Jugadores.idJugador.
                    sql &= " LEFT OUTER JOIN Jugadores JUG ON JUG.idJugador = CLF.idEquipo"
                    ' Trim turns the numeric argument into text for concatenation; for example
                    ' iCom=5, iFas=2, iJor=3 gives "WHERE idCompe = 5 AND codFase = 2 AND Jornada
                    ' = 3".
                    sql &= " WHERE idCompe = " & Trim(iCom)
                    sql &= "   AND codFase = " & Trim(iFas)
                    sql &= "   AND Jornada = " & Trim(iJor)
                    sql &= " ORDER BY Grupo, Puesto"
            End Select
        Else
            sql = ""
            sql = "SELECT CLF.Grupo as Grupo"
            sql &= ", Puesto"
            sql &= ", IFNULL(EQU.nbEquipo,'') as nbEquipo"
            sql &= ", NPuntos"
            sql &= ", NPartidosJugados"
            sql &= ", NPartidosGanados"
            sql &= ", NPartidosEmpatados"
            sql &= ", NPartidosPerdidos"
            sql &= ", NGolesAFavor"
            sql &= ", NGolesEnContra"
            sql &= ", CLF.idEquipo"
            sql &= ", '' as GrupoPuesto"
            sql &= " FROM Clasificacion CLF"
            sql &= " LEFT OUTER JOIN Equipos EQU ON EQU.idEquipo = CLF.idEquipo"
            sql &= " WHERE idCompe = " & Trim(iCom)
            sql &= "   AND codFase = " & Trim(iFas)
            sql &= "   AND Jornada = " & Trim(iJor)
            sql &= " ORDER BY Grupo, Puesto"
        End If

        odbcAdapter = New OdbcDataAdapter(sql, odbcMySQL)

        Try

            ' On any error the message is shown and the routine returns before formatting, so the
            ' grid keeps whatever DataSource it had before.
            odbcAdapter.Fill(dtsClf)
            dgvClf.DataSource = dtsClf.Tables(0).DefaultView

        Catch ex As Exception

            MessageBox.Show(ex.Message)

            Exit Sub
        End Try
        Configurar_Clasificacion_Cabeceras(dgvClf)

        ' Phase 0 hides the Grupo column, while the rows stay ordered by Grupo then Puesto.
        If iFas = 0 Then
            dgvClf.Columns("Grupo").Visible = False
        End If

    End Sub
    Public Sub Configurar_Clasificacion_Cabeceras(ByVal dgvClf As DataGridView)

        With dgvClf

            .RowHeadersVisible = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .ReadOnly = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect

            Dim G As Short
            ' Every column gets width 40 and centred text first, and the lines after this loop
            ' then override Puesto and nbEquipo.
            For G = 0 To .ColumnCount - 1

                .Columns(G).Width = 40
                .Columns(G).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            Next
            ' These name lookups need the columns produced by the query in Sacar_Clasificacion; a
            ' grid without them makes the lookup fail.
            .Columns("Puesto").Width = 25
            .Columns("nbEquipo").Width = 120
            .Columns("nbEquipo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            .Columns("Puesto").HeaderText = "#"
            .Columns("NPuntos").HeaderText = "PUN"
            .Columns("NPartidosJugados").HeaderText = "PJ"
            .Columns("NPartidosGanados").HeaderText = "PG"
            .Columns("NPartidosEmpatados").HeaderText = "PE"
            .Columns("NPartidosPerdidos").HeaderText = "PP"
            .Columns("NGolesAFavor").HeaderText = "GF"
            .Columns("NGolesEnContra").HeaderText = "GC"
            .Columns("idEquipo").HeaderText = "idEquipo"


            .Visible = True
            .ClearSelection()

            Dim i As Short
            ' After the grid-level ReadOnly is set to False, this loop marks each column read-only
            ' one by one, so any column added later stays editable unless it is set as well.
            For i = 0 To .ColumnCount - 1
                .Columns(i).ReadOnly = True
            Next

        End With

    End Sub

End Module
