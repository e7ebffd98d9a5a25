' Fills keyed text slots from the upcoming-match grids dgvPRO_CHA, dgvPRO_LEU and dgvPRO_CON, and
' loads and formats match and points data for a competition. The fill routines read grid rows in
' order. They pass each value to WelrodorLio_Rellenar_Grafico_Textos with a slot key made from a
' prefix plus a group letter or a running index. ArreglarPuntos2B writes a display form of the
' points column PUN into PCOC in a DataTable, and DatagridMoverCocienteApuntos copies PCOC back
' over PUN in a grid. The results loader builds a parameterised ODBC query on Calendario, filtered
' by round or by a three-day date window, and binds the result to the given grid.
Imports QUABEFEN
Partial Public Class frmWelrodorLio2024_ESP_PaginaCompleta
    Inherits Form

#Region "CHAMPIONS LEAGUE"


    ''' <summary>
    ''' Sets the round text, then for each row of dgvPRO_CHA sends the home team, away team, day and
    ''' month to slots keyed by group letter.
    ''' </summary>
    Sub Rellenar_Grafico_Champions_Proxima()
        Dim nGR As Integer
        Dim B As Short
        Dim imp As Integer
        Dim sDato As String
        Dim salida As String

        ' C holds one running match counter per group A to H (indexes 0 to 7), which makes the
        ' team slot keys unique within a group.
        Dim C(8) As Short
        Dim aRC2 As Short
        Dim bEncontrado As Boolean
        Dim sJornada As String
        Dim strFecha As String
        Dim strHora As String
        Dim strEntrada As String
        Dim sFecha As String
        Dim iConcat As Short
        Dim sFechaD As String
        Dim sFechaM As String

        For B = 0 To 7
            C(B) = 0
        Next B

        sJornada = ""
        Dim sGrupo As String

        sGrupo = ""

        '//// CHA_JOR_PRO//////////////////////////////////////////////////////////////////////////////
        WelrodorLio_Rellenar_Grafico_Textos(txt_ProxJor_CHA.Text, "CHA_JOR_PRO")
        '//// CHA_JOR_PRO//////////////////////////////////////////////////////////////////////////////

        '//// CHA_FECHA_DIA_G° + CHA_FECHA_MES_G° //////////////////////////////////////////////////////
        For B = 0 To dgvPRO_CHA.RowCount - 1
            ' The group letter bumps its counter and sGrupo becomes that count as text; a letter
            ' outside A to H matches no case, so sGrupo keeps its previous value.
            Select Case dgvPRO_CHA.Item("GRUPO", B).Value
                Case "A"
                    C(0) = C(0) + 1
                    sGrupo = Trim(C(0))
                Case "B"
                    C(1) = C(1) + 1
                    sGrupo = Trim(C(1))
                Case "C"
                    C(2) = C(2) + 1
                    sGrupo = Trim(C(2))
                Case "D"
                    C(3) = C(3) + 1
                    sGrupo = Trim(C(3))
                Case "E"
                    C(4) = C(4) + 1
                    sGrupo = Trim(C(4))
                Case "F"
                    C(5) = C(5) + 1
                    sGrupo = Trim(C(5))
                Case "G"
                    C(6) = C(6) + 1
                    sGrupo = Trim(C(6))
                Case "H"
                    C(7) = C(7) + 1
                    sGrupo = Trim(C(7))
            End Select
            '...........................................................................
            strEntrada = "CHA_NB_EQUL_G" & Trim(dgvPRO_CHA.Item("GRUPO", B).Value) & sGrupo
            ' Team keys join the group letter and match number, so the second group B row gives
            ' CHA_NB_EQUL_GB2 and CHA_NB_EQUV_GB2.
            WelrodorLio_Rellenar_Grafico_Textos(Trim(dgvPRO_CHA.Item("EQUL", B).Value), strEntrada)
            '...........................................................................
            strEntrada = "CHA_NB_EQUV_G" & Trim(dgvPRO_CHA.Item("GRUPO", B).Value) & sGrupo
            WelrodorLio_Rellenar_Grafico_Textos(Trim(dgvPRO_CHA.Item("EQUV", B).Value), strEntrada)
            '...........................................................................
            sFecha = UCase(Trim(dgvPRO_CHA.Item("DIAMES", B).Value))
            ' DIAMES is split at the first "DE": "12 DE MARZO" gives position 4, day "12" and
            ' month "MARZO"; without "DE" both parts are sent as empty strings.
            aRC2 = InStr(sFecha, "DE")
            If aRC2 <> 0 Then
                sFechaD = Trim(Mid(sFecha, 1, aRC2 - 1))
                sFechaM = Trim(Mid(sFecha, aRC2 + 2))
            Else
                sFechaD = ""
                sFechaM = ""
            End If
            '...........................................................................
            strEntrada = "CHA_FECHA_DIA_G" & Trim(dgvPRO_CHA.Item("GRUPO", B).Value)
            ' Date keys carry only the group letter, so every match of a group is sent to the same
            ' day and month keys, in grid order.
            WelrodorLio_Rellenar_Grafico_Textos(sFechaD, strEntrada)
            strEntrada = "CHA_FECHA_MES_G" & Trim(dgvPRO_CHA.Item("GRUPO", B).Value)
            WelrodorLio_Rellenar_Grafico_Textos(sFechaM, strEntrada)
            '...........................................................................
        Next B

        '//// CHA_FECHA_DIA_G° + CHA_FECHA_MES_G° //////////////////////////////////////////////////////

    End Sub

    ''' <summary>
    ''' Sets the round text, then sends matches with a side whose country is "ESP", home or away,
    ''' from dgvPRO_LEU and then dgvPRO_CON into numbered pairs of slots.
    ''' </summary>
    Sub Rellenar_Grafico_LEuropa_Conference_Proxima()
        '//// LEU_JOR_PRO////////////////////////////////////////////////////////////////////////////////
        WelrodorLio_Rellenar_Grafico_Textos(txt_ProxJor_LEU.Text, "LEU_JOR_PRO")
        '//// LEU_JOR_PRO////////////////////////////////////////////////////////////////////////////////
        Dim I As Short
        Dim salida As String
        Dim nI As Short

        '...........................................................................
        '... sólo equipos españoles .....................................................
        nI = 1
        For I = 0 To dgvPRO_LEU.RowCount - 1
            If dgvPRO_LEU.Item("PaisL", I).Value = "ESP" Or dgvPRO_LEU.Item("PaisV", I).Value = "ESP" Then
                salida = "LEU_NB_EQUL_" & Trim(nI)
                Call WelrodorLio_Rellenar_Grafico_Textos(Trim(dgvPRO_LEU.Item("EQUL", I).Value), salida)
                salida = "LEU_NB_EQUV_" & Trim(nI)
                Call WelrodorLio_Rellenar_Grafico_Textos(Trim(dgvPRO_LEU.Item("EQUV", I).Value), salida)
                nI = nI + 1
            End If
        Next I

        ' nI is not reset, so the numbering continues: two such rows in dgvPRO_LEU use slots 1 and
        ' 2, and the first in dgvPRO_CON uses 3.
        For I = 0 To dgvPRO_CON.RowCount - 1
            If dgvPRO_CON.Item("PaisL", I).Value = "ESP" Or dgvPRO_CON.Item("PaisV", I).Value = "ESP" Then
                salida = "LEU_NB_EQUL_" & Trim(nI)
                Call WelrodorLio_Rellenar_Grafico_Textos(Trim(dgvPRO_CON.Item("EQUL", I).Value), salida)
                salida = "LEU_NB_EQUV_" & Trim(nI)
                Call WelrodorLio_Rellenar_Grafico_Textos(Trim(dgvPRO_CON.Item("EQUV", I).Value), salida)
                nI = nI + 1
            End If
        Next I

    End Sub

    ''' <summary>
    ''' Fills PCOC with a display form of PUN for each row whose PUN is above -1, highest first; the
    ''' rows returned by Select belong to csfTable, so the writes change the table itself.
    ''' </summary>
    Sub ArreglarPuntos2B(csfTable As DataTable)

        Dim sQuery As String
        Dim sQuery2 As String
        Dim QueryResultados() As DataRow
        Dim iResultados As Short
        Dim sResLoc As String
        Dim sResVis As String

        sQuery = "PUN > -1"
        sQuery2 = "PUN DESC"

        QueryResultados = csfTable.Select(sQuery, sQuery2)

        For iResultados = 0 To UBound(QueryResultados)
            ' When idTipoClf2B is 40, PUN holds a value times 1000 and is shown with a comma and
            ' two truncated decimals: 1534 gives 1 and "534" cut to "53", so "1,53"; 1050 gives
            ' "1,05"; a multiple such as 2000 gives plain "2".
            If idTipoClf2B = 40 Then
                If (CInt(Trim(QueryResultados(iResultados).Item("PUN"))) Mod 1000 = 0) Then
                    QueryResultados(iResultados).Item("PCOC") = Trim(CStr(QueryResultados(iResultados).Item("PUN") \ 1000))
                Else
                    Try
                        QueryResultados(iResultados).Item("PCOC") = Trim(CInt(Trim(QueryResultados(iResultados).Item("PUN"))) \ 1000) & "," & Mid(Format(CInt(Trim(QueryResultados(iResultados).Item("PUN"))) Mod 1000, "000"), 1, 2)
                        sResLoc = QueryResultados(iResultados).Item("PCOC")
                    Catch ex As Exception
                        ' A conversion error is shown and that row keeps its old PCOC, then the
                        ' loop goes on with the next row.
                        MsgBox(ex.ToString)
                    End Try
                End If
            Else
                ' Any other classification type copies PUN unchanged.
                QueryResultados(iResultados).Item("PCOC") = Trim(QueryResultados(iResultados).Item("PUN"))
            End If
        Next

    End Sub

    ''' <summary>
    ''' For every grid row, overwrites PUN with the trimmed PCOC text, so the grid shows the value
    ''' formatted by ArreglarPuntos2B in place of the raw points.
    ''' </summary>
    Sub DatagridMoverCocienteApuntos(dgv As DataGridView)

        Dim iResultados As Short
        Dim sResLoc As String
        Dim sResVis As String

        For iResultados = 0 To dgv.RowCount - 1
            sResLoc = Trim(dgv.Item("PCOC", iResultados).Value)
            dgv.Item("PUN", iResultados).Value = Trim(dgv.Item("PCOC", iResultados).Value)
            sResLoc = Trim(dgv.Item("PUN", iResultados).Value)
        Next

    End Sub

    ''' <summary>
    ''' Loads the matches of competition sComUnico for one round or for a date window into dgv, then
    ''' sets headers and styles the first column.
    ''' </summary>
    Sub WelrodorLio_Descargar_Datos_Resultados_iRFEF(dgv As DataGridView, iCom As Integer, iJorCLF As Short, txtJor As TextBox, _
                                  sComUnico As String, bCambiar As Boolean, bFecha As Boolean)    'manda el entorno

        Dim MdSubDT As New DataSet
        Dim sFase As String
        Dim sNomCla As String
        Dim sQuery As String
        Dim align As String
        Dim d As String
        Dim indexI As Short
        Dim indexF As Short
        Dim idJor As Short
        Dim idFase As Integer

        Dim dtpI As Date
        Dim dtpF As Date
        Dim sFechaDes As String
        Dim sFechaHas As String

        Dim sJorIni As Short
        Dim sJorFin As Short
        Dim iResJor As Short

        '////////////////////////////////////////////////////////////////////////////
        Dim sDato As String = ""
        Dim salida As String = ""
        Dim strEntrada As String = ""

        iResJor = 0

        Call Calendario_Comprobar_Jornada_Ini_Fin_2B(iCom, 20, sJorIni, sJorFin)
        ' iResJor is the round reported by the calendar check for phase idFase2B; a value of -1 is
        ' handled below.
        iResJor = Calendario_Comprobar_Jornada_Tabla_2B(iCom, idFase2B)

        idFase = idFase2B

        If bFecha = True Then

            ' The window starts two days before sFechaGrafico (yyyyMMdd), and DateSerial rolls a
            ' day below 1 into the prior month, so 20240301 gives 20240228. Both ends stay
            ' zero-padded strings for the BETWEEN comparison on Fecha.
            dtpI = DateSerial(CInt(Mid(sFechaGrafico, 1, 4)), CInt(Mid(sFechaGrafico, 5, 2)), CInt(Mid(sFechaGrafico, 7, 2)) - 2)

            sFechaDes = String.Format("{0:0000}", dtpI.Year) &
                    String.Format("{0:00}", (dtpI.Month)) & String.Format("{0:00}", dtpI.Day)

            sFechaHas = sFechaGrafico

        Else
            sFechaDes = ""
            sFechaHas = ""
        End If


        ' An empty round box is filled from the calendar round, or from iJorCLF when that round is
        ' -1; the box text is the round filter and is used in the highlight check below.
        If txtJor.Text = "" Then
            '////I///////////////////////////////////////////////////////
            If iResJor <> -1 Then
                txtJor.Text = Trim(iResJor)
            Else
                txtJor.Text = Trim(iJorCLF)
            End If
            '////F///////////////////////////////////////////////////////
        End If

        ' When no phase is found, phase 10 is queried.
        If idFase = -1 Then
            idFase = 10
        End If

        ' PARTIDO is built per match state: 7 gives "home, score; away, score", 9 and 8 add (APLA)
        ' or (SUSP), 0 adds the date as dd/mm cut from Fecha, and other states leave blank scores;
        ' PARTIDO2 gives "home score - away score;" only for state 7.
        sQuery = "SELECT CASE CAL.idEstado "

        sQuery += "    WHEN '7' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), ', ', resLoc ,'; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ', ' , resVis)"
        sQuery += "    WHEN '9' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), '; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' (APLA)')"
        sQuery += "    WHEN '8' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), '; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' (SUSP)')"
        sQuery += "    WHEN '0' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), '; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' (' ,  SUBSTRING(Fecha,7,2) , '/', SUBSTRING(Fecha,5,2), ')')"
        sQuery += "    ELSE          CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), ', ', ' ' ,'; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ', ' , ' ')"
        sQuery += "  END as PARTIDO"

        sQuery += ", CASE CAL.idEstado "
        sQuery += "    WHEN '7' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), ' ', resLoc ,' - ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' ' , resVis, ';')"
        sQuery += "    ELSE          CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), '  ', ' ' ,' - ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' ' , '; ')"
        sQuery += "  END as PARTIDO2"

        sQuery += ", Grupo as Grupo"
        sQuery += ", Jornada as iJor"
        sQuery += ", CodFase as iFas"
        sQuery += ", Fecha"
        sQuery += ", idCal as idPartido"
        sQuery += ", idLoc"
        sQuery += ", idVis"
        sQuery += ", CAL.idEstado as sEstado"
        sQuery += ", CAL.idCompe as idCompe"

        sQuery += " FROM Calendario CAL"
        sQuery += " LEFT OUTER JOIN Competiciones COM  ON COM.idCompe = CAL.idCompe"
        ' Team names come from alias 1 of item type 2 where it exists; IFNULL falls back to the
        ' calendar's own names.
        sQuery += " LEFT OUTER JOIN Alias    ALI1  ON ALI1.idItem = CAL.idLoc"
        sQuery += "                               AND ALI1.idTipoItem = 2"
        sQuery += "                               AND ALI1.idAlias    = " & Trim(1)
        sQuery += " LEFT OUTER JOIN Alias    ALI2  ON ALI2.idItem = CAL.idVis"
        sQuery += "                               AND ALI2.idTipoItem = 2"
        sQuery += "                               AND ALI2.idAlias    = " & Trim(1)

        sQuery += " WHERE idCompeUnico = ?"
        sQuery += "   AND COM.idEstado = 0"

        If bFecha Then
            sQuery += "   AND Fecha BETWEEN ? AND ?"
        Else
            sQuery += "   AND Jornada = ?"
        End If

        sQuery += "   AND CodFase = " & Trim(idFase)
        sQuery += " ORDER BY Grupo, Fecha, Hora"

        ' ODBC binds ? markers by position, not by name, so values are added in marker order: the
        ' competition first, then either both dates or the round.
        odbcAdapter = New Odbc.OdbcDataAdapter(sQuery, odbcMysql)           '.... adaptador a la BD
        odbcAdapter.SelectCommand.Parameters.AddWithValue("@idCompeUnico", sComUnico)
        If bFecha Then
            odbcAdapter.SelectCommand.Parameters.AddWithValue("@FechaDes", sFechaDes)
            odbcAdapter.SelectCommand.Parameters.AddWithValue("@FechaHas", sFechaHas)
        Else
            odbcAdapter.SelectCommand.Parameters.AddWithValue("@Jornada", txtJor.Text)
        End If

        Try
            odbcAdapter.Fill(MdSubDT)                                       '.... rellenar dataset con adaptador
            dgv.DataSource = MdSubDT.Tables(0).DefaultView                  '.... enlace de datos con grid
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ' When loading fails, the grid keeps its previous data, and headers and colours are
            ' left unchanged.
            Return
        End Try

        Call WelrodorLio_Sacar_Cabeceras_Datagrid_RES2B(dgv)
        dgv.Columns(0).DefaultCellStyle.BackColor = Color.White
        ' With bCambiar set, the first column turns PaleGreen when the round in the box, read as a
        ' number, differs from iJorCLF.
        If bCambiar = True Then
            If iJorCLF <> CDbl(txtJor.Text) Then
                dgv.Columns(0).DefaultCellStyle.BackColor = Color.PaleGreen
            End If
        End If

    End Sub

#End Region

#Region "LIGA EUROPA"

#End Region

End Class
