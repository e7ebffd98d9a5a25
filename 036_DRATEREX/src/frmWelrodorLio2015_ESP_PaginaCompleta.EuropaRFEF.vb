' Loads standings and match data into the form's grids and copies fixture data from them into
' keyed graphic text slots through WelrodorLio_Rellenar_Grafico_Textos. Queries go through the
' shared ODBC connection odbcMysql using positional "?" parameters, and they read shared form
' state such as idFase2B, idTipoClf2B and sFechaGrafico. The two "Proxima" methods read grids that
' must already be filled (dgvPRO_CHA, dgvPRO_LEU, dgvPRO_CON). ArreglarPuntos2B writes a PCOC text
' for each row, and DatagridMoverCocienteApuntos then copies PCOC into PUN, so the two must run in
' that order.
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports QUABEFEN
Imports DRATEREX.frmWelrodorLio2015_ESP_PaginaCompleta

Partial Public Class frmWelrodorLio2015_ESP_PaginaCompleta
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills seven standings grids, one call each, by resolving a competition id from a numeric
    ''' code and the season text and passing it to Leer_ClfGarbeto. The shared lista_Xml_F3 is
    ''' reassigned on every call, but each grid keeps the list it was bound to. Only the first call
    ''' passes 1 as the second argument; the rest pass 2.
    ''' </summary>
    Private Sub btn_CargarGarbeto_Click(sender As Object, e As EventArgs) Handles btn_CargarGarbeto.Click

        Cursor = Cursors.WaitCursor

        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(23, txt_idSeasonElvitra.Text), 1, 1) ' con 1 Funciona

        dgvCLF1.DataSource = lista_Xml_F3
        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(102, txt_idSeasonElvitra.Text), 2, 1) ' con 1 Funciona
        dgvCLF2.DataSource = lista_Xml_F3

        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(8, txt_idSeasonElvitra.Text), 2, 1) ' con 1 Funciona
        dgvCLF_ING.DataSource = lista_Xml_F3
        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(24, txt_idSeasonElvitra.Text), 2, 1) ' con 1 Funciona
        dgvCLF_FRA.DataSource = lista_Xml_F3
        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(21, txt_idSeasonElvitra.Text), 2, 1) ' con 1 Funciona
        dgvCLF_ITA.DataSource = lista_Xml_F3
        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(22, txt_idSeasonElvitra.Text), 2, 1) ' con 1 Funciona
        dgvCLF_ALE.DataSource = lista_Xml_F3
        lista_Xml_F3 = Leer_ClfGarbeto(GetIdCompeGarbeto(99, txt_idSeasonElvitra.Text), 2, 1) ' con 1 Funciona
        dgvCLF_POR.DataSource = lista_Xml_F3

        ' Repaints the bound grids before the cursor is restored and the modal message blocks the
        ' form.
        Refresh()
        Cursor = Cursors.Default
        MsgBox("DATOS DE CLASIFICACIONES RECARGADOS", MsgBoxStyle.Information, "")

    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Each click opens a separate modeless instance.
        Dim frmX As FrmWelrodorLio2015_DatosLigaX = New FrmWelrodorLio2015_DatosLigaX
        frmX.Show()
    End Sub


    ''' <summary>
    ''' Finds the highest Jornada in Clasificacion for the active competition (COM.idEstado = 0)
    ''' with the given unique id. It writes that round into both txtJor and txtJorCLF, and the
    ''' matching idCompe into txtCom.
    ''' </summary>
    Public Sub WelrodorLio_Get_DatosCompe_Con_idUnico(dgv As DataGridView, txtCom As TextBox, txtJorCLF As TextBox, ByVal txtJor As TextBox, ByVal sComUnico As String)

        Dim sqltmp As String
        Dim MyTable As DataTable

        sqltmp = "SELECT MAX(Jornada) as Jornada, CLF.idCompe as idCompe"
        sqltmp += " FROM Clasificacion CLF"
        sqltmp += " LEFT OUTER JOIN Competiciones COM  ON COM.idCompe = CLF.idCompe"
        sqltmp += " WHERE COM.idCompeUnico = ?"
        sqltmp += "   AND COM.idEstado = 0"

        MyTable = New DataTable()
        Try
            Dim MyData As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            ' ODBC binds "?" placeholders by position, so the parameter name is ignored and the
            ' order of AddWithValue calls is what matters.
            MyData.SelectCommand.Parameters.AddWithValue("idCompeUnico", sComUnico)
            MyData.Fill(MyTable)
            MyData.Dispose()
        Catch E1 As Exception
            MsgBox("sqltmp = " + sqltmp + ". Err: " + E1.ToString)
            Return
        End Try

        ' An aggregate without GROUP BY returns one row even when nothing matches, with Jornada
        ' NULL. The IsDBNull check is what leaves the boxes untouched in that case.
        If MyTable.Rows.Count > 0 AndAlso Not IsDBNull(MyTable.Rows(0).Item("Jornada")) Then
            txtJor.Text = Trim(MyTable.Rows(0).Item("Jornada"))
            txtCom.Text = Trim(MyTable.Rows(0).Item("idCompe"))
            txtJorCLF.Text = Trim(MyTable.Rows(0).Item("Jornada"))
        End If
        MyTable = Nothing

    End Sub

    ''' <summary>
    ''' Writes the next-round text, then three kinds of slots for each dgvPRO_CHA row: team names,
    ''' keyed by group letter plus a running match number within that group, and day and month,
    ''' keyed by group only. Example: rows in groups A, A, B give home keys CHA_NB_EQUL_GA1,
    ''' CHA_NB_EQUL_GA2 and CHA_NB_EQUL_GB1.
    ''' </summary>
    Public Sub Rellenar_Grafico_Champions_Proxima()
        Dim i As Short
        Dim sKeyBBDD As String
        Dim sPartido As String
        Dim iPos As Short
        Dim sTMP1 As String
        Dim sTMP2 As String

        ' Indices 0 to 7 hold the match counters for groups A to H.
        Dim iPartidos(8) As Short
        For i = 0 To 7
            iPartidos(i) = 0
        Next

        Dim sLetra As String = ""

        Call WelrodorLio_Rellenar_Grafico_Textos(txt_ProxJor_CHA.Text, "CHA_JOR_PRO")

        For i = 0 To dgvPRO_CHA.RowCount - 1
            ' A GRUPO value outside A to H leaves sLetra at the previous row's number, or empty on
            ' the first row.
            Select Case dgvPRO_CHA.Item("GRUPO", i).Value
                Case "A"
                    iPartidos(0) = iPartidos(0) + 1
                    sLetra = Trim(iPartidos(0))
                Case "B"
                    iPartidos(1) = iPartidos(1) + 1
                    sLetra = Trim(iPartidos(1))
                Case "C"
                    iPartidos(2) = iPartidos(2) + 1
                    sLetra = Trim(iPartidos(2))
                Case "D"
                    iPartidos(3) = iPartidos(3) + 1
                    sLetra = Trim(iPartidos(3))
                Case "E"
                    iPartidos(4) = iPartidos(4) + 1
                    sLetra = Trim(iPartidos(4))
                Case "F"
                    iPartidos(5) = iPartidos(5) + 1
                    sLetra = Trim(iPartidos(5))
                Case "G"
                    iPartidos(6) = iPartidos(6) + 1
                    sLetra = Trim(iPartidos(6))
                Case "H"
                    iPartidos(7) = iPartidos(7) + 1
                    sLetra = Trim(iPartidos(7))
            End Select

            'Locales
            sKeyBBDD = "CHA_NB_EQUL_G" + Trim(dgvPRO_CHA.Item("GRUPO", i).Value) + sLetra
            Call WelrodorLio_Rellenar_Grafico_Textos(Trim(dgvPRO_CHA.Item("EQUL", i).Value), sKeyBBDD)

            'Visitantes
            sKeyBBDD = "CHA_NB_EQUV_G" + Trim(dgvPRO_CHA.Item("GRUPO", i).Value) + sLetra
            Call WelrodorLio_Rellenar_Grafico_Textos(Trim(dgvPRO_CHA.Item("EQUV", i).Value), sKeyBBDD)

            'Dia de partido: Partir cadena de la fecha para obtener el dia y el mes
            sPartido = UCase(Trim(dgvPRO_CHA.Item("DIAMES", i).Value))
            iPos = InStr(sPartido, "DE")
            If iPos <> 0 Then
                sTMP1 = Trim(Mid(sPartido, 1, iPos - 1))
                sTMP2 = Trim(Mid(sPartido, iPos + 2))

            Else
                sTMP1 = ""
                sTMP2 = ""

            End If

            ' Date keys have no match number, so each row of a group overwrites the previous one,
            ' and the group's last row decides the day and month shown.
            sKeyBBDD = "CHA_FECHA_DIA_G" + Trim(dgvPRO_CHA.Item("GRUPO", i).Value)
            Call WelrodorLio_Rellenar_Grafico_Textos(sTMP1, sKeyBBDD)

            sKeyBBDD = "CHA_FECHA_MES_G" + Trim(dgvPRO_CHA.Item("GRUPO", i).Value)
            Call WelrodorLio_Rellenar_Grafico_Textos(sTMP2, sKeyBBDD)

        Next

    End Sub

    ''' <summary>
    ''' Only matches where either side's country is ESP are written. One counter runs across both
    ''' grids, so Conference slots continue the numbering. Example: two Spanish Europa matches and
    ''' one Conference match fill LEU_NB_EQUL_1, LEU_NB_EQUL_2 and LEU_NB_EQUL_3.
    ''' </summary>
    Public Sub Rellenar_Grafico_LEuropa_Conference_Proxima()

        Dim i As Short
        Dim sKeyBBDD As String

        Call WelrodorLio_Rellenar_Grafico_Textos(txt_ProxJor_LEU.Text, "LEU_JOR_PRO")

        Dim iPartidos As Short = 1

        For i = 0 To dgvPRO_LEU.RowCount - 1
            If dgvPRO_LEU.Item("PaisL", i).Value = "ESP" Or dgvPRO_LEU.Item("PaisV", i).Value = "ESP" Then
                'Locales
                sKeyBBDD = "LEU_NB_EQUL_" + Trim(iPartidos)
                Call WelrodorLio_Rellenar_Grafico_Textos(Trim(dgvPRO_LEU.Item("EQUL", i).Value), sKeyBBDD)

                'Visitantes
                sKeyBBDD = "LEU_NB_EQUV_" + Trim(iPartidos)
                Call WelrodorLio_Rellenar_Grafico_Textos(Trim(dgvPRO_LEU.Item("EQUV", i).Value), sKeyBBDD)

                iPartidos = iPartidos + 1
            End If
        Next

        For i = 0 To dgvPRO_CON.RowCount - 1
            If dgvPRO_CON.Item("PaisL", i).Value = "ESP" Or dgvPRO_CON.Item("PaisV", i).Value = "ESP" Then
                'Locales
                sKeyBBDD = "LEU_NB_EQUL_" + Trim(iPartidos)
                Call WelrodorLio_Rellenar_Grafico_Textos(Trim(dgvPRO_CON.Item("EQUL", i).Value), sKeyBBDD)

                'Visitantes
                sKeyBBDD = "LEU_NB_EQUV_" + Trim(iPartidos)
                Call WelrodorLio_Rellenar_Grafico_Textos(Trim(dgvPRO_CON.Item("EQUV", i).Value), sKeyBBDD)

                iPartidos = iPartidos + 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Fills PCOC in place for rows whose PUN is above -1, taken in descending PUN order. Rows with
    ''' a null PUN or PUN at -1 or below are left alone. An empty match gives UBound -1, so the loop
    ''' does not run.
    ''' </summary>
    Public Sub ArreglarPuntos2B(csfTable As DataTable)

        Dim strExpr As String = "PUN > -1"
        Dim strSort As String = "PUN DESC"
        Dim foundRows() As DataRow


        foundRows = csfTable.Select(strExpr, strSort)

        Dim i As Short
        'Ahora debemos ordenarlos en la lista y distribuirlos en las columnas
        For i = 0 To UBound(foundRows)
            ' With idTipoClf2B = 40, PUN is read as thousandths and written with a comma decimal
            ' that is truncated to two digits, not rounded. Any other type copies PUN as it is.
            If idTipoClf2B = 40 Then
                ' Example: 45000 has remainder 0 and becomes "45".
                If CInt(Trim(foundRows(i)("PUN"))) Mod 1000 = 0 Then
                    foundRows(i)("PCOC") = Trim(foundRows(i)("PUN") \ 1000)
                Else
                    Try
                        ' Example: 45678 gives "45" plus "," plus the first two characters of
                        ' "678", which is "45,67". 45050 formats its remainder as "050" and gives
                        ' "45,05".
                        foundRows(i)("PCOC") = Trim(CInt(Trim(foundRows(i)("PUN"))) \ 1000) + "," + Mid(Format(CInt(Trim(foundRows(i)("PUN"))) Mod 1000, "000"), 1, 2)
                        Dim sX As String = foundRows(i)("PCOC")
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    End Try
                End If

            Else
                foundRows(i)("PCOC") = Trim(foundRows(i)("PUN"))
            End If

        Next

    End Sub

    ''' <summary>
    ''' Copies each grid row's PCOC text into PUN, so the grid shows whatever ArreglarPuntos2B last
    ''' wrote to PCOC.
    ''' </summary>
    Public Sub DatagridMoverCocienteApuntos(dgv As DataGridView)

        Dim i As Short

        For i = 0 To dgv.RowCount - 1
            Dim sX As String = Trim(dgv.Item("PCOC", i).Value)
            dgv.Item("PUN", i).Value = Trim(dgv.Item("PCOC", i).Value)
            sX = Trim(dgv.Item("PUN", i).Value)

        Next

    End Sub


    ''' <summary>
    ''' Loads the matches of one competition into dgv, either for a round number or, when bFecha is
    ''' set, for a date window, and limits them to one phase.
    ''' </summary>
    Public Sub WelrodorLio_Descargar_Datos_Resultados_iRFEF(ByVal dgv As DataGridView, ByVal iCom As Integer, ByVal iJorCLF As Short, ByVal txtJor As TextBox, ByVal sComUnico As String, ByVal bCambiar As Boolean, ByVal bFecha As Boolean)

        Dim ds As New DataSet
        Dim iJornada As Short
        Dim iFase As Short = -1

        'Comprobar qué jornada jugará la semana que viene
        iJornada = Calendario_Comprobar_Jornada_Tabla_2B(iCom, idFase2B)

        ' The phase comes from the shared idFase2B; -1 is replaced by 10 further down.
        iFase = idFase2B

        Dim MyTable As New DataTable
        Dim sSQL As String

        Dim sFechaA As String
        Dim sFechaB As String
        Dim dFecha As Date

        If bFecha = True Then
            ' sFechaGrafico is read as yyyyMMdd, and the window starts two days earlier.
            ' DateSerial rolls a day below 1 back into the previous month: "20240301" gives
            ' "20240228". BETWEEN then covers 28 February to 1 March, because both ends are
            ' compared as text.
            dFecha = DateSerial(Mid(sFechaGrafico, 1, 4), Mid(sFechaGrafico, 5, 2), Mid(sFechaGrafico, 7, 2) - 2)
            sFechaA = String.Format("{0:0000}", dFecha.Year) & String.Format("{0:00}", dFecha.Month) & String.Format("{0:00}", dFecha.Day)

            sFechaB = sFechaGrafico

        Else
            sFechaA = ""
            sFechaB = ""

        End If

        ' The round box is only filled when empty. The round found by
        ' Calendario_Comprobar_Jornada_Tabla_2B is used unless it is -1, in which case iJorCLF is
        ' used.
        If txtJor.Text = "" Then
            If iJornada <> -1 Then
                txtJor.Text = Trim(iJornada)
            Else
                txtJor.Text = Trim(iJorCLF)
            End If

        End If

        If iFase = -1 Then
            iFase = 10
        End If

        ' PARTIDO is formatted according to the match state. State 7 includes both scores, 9 and 8
        ' add a tag, 0 adds day/month taken from characters 7–8 and 5–6 of Fecha, and any other
        ' state leaves the score places blank. Team names use the alias with idAlias 1 when one
        ' exists.
        sSQL = "SELECT CASE CAL.idEstado "
        sSQL += "    WHEN '7' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), ', ', resLoc ,'; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ', ' , resVis)"
        sSQL += "    WHEN '9' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), '; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' (APLA)')"
        sSQL += "    WHEN '8' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), '; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' (SUSP)')"
        sSQL += "    WHEN '0' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), '; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' (' ,  SUBSTRING(Fecha,7,2) , '/', SUBSTRING(Fecha,5,2), ')')"
        sSQL += "    ELSE          CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), ', ', ' ' ,'; ', IFNULL(ALI2.nbAlias,CAL.nbVis), ', ' , ' ')"
        sSQL += "  END as PARTIDO"

        sSQL += ", CASE CAL.idEstado "
        sSQL += "    WHEN '7' THEN CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), ' ', resLoc ,' - ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' ' , resVis, ';')"
        sSQL += "    ELSE          CONCAT(IFNULL(ALI1.nbAlias,CAL.nbLoc), '  ', ' ' ,' - ', IFNULL(ALI2.nbAlias,CAL.nbVis), ' ' , '; ')"
        sSQL += "  END as PARTIDO2"

        sSQL += ", Grupo as Grupo"
        sSQL += ", Jornada as iJor"
        sSQL += ", CodFase as iFas"

        sSQL += ", Fecha"

        sSQL += ", idCal as idPartido"
        sSQL += ", idLoc"
        sSQL += ", idVis"

        sSQL += ", CAL.idEstado as sEstado"
        sSQL += ", CAL.idCompe as idCompe"


        sSQL += " FROM Calendario CAL"

        sSQL += " LEFT OUTER JOIN Competiciones COM  ON COM.idCompe = CAL.idCompe"

        sSQL += " LEFT OUTER JOIN Alias    ALI1  ON ALI1.idItem = CAL.idLoc"
        sSQL += "                               AND ALI1.idTipoItem = 2"
        sSQL += "                               AND ALI1.idAlias    = " + Trim(1)

        sSQL += " LEFT OUTER JOIN Alias    ALI2  ON ALI2.idItem = CAL.idVis"
        sSQL += "                               AND ALI2.idTipoItem = 2"
        sSQL += "                               AND ALI2.idAlias    = " + Trim(1)

        ' The placeholders are, in order, the unique id and then either both dates or the round.
        ' This matches the AddWithValue order further down.
        sSQL += " WHERE idCompeUnico = ?"

        sSQL += "   AND COM.idEstado = 0"

        If bFecha = True Then
            sSQL += "   AND Fecha BETWEEN ? AND ?"
        Else
            sSQL += "   AND Jornada = ?"
        End If

        ' The phase is joined into the SQL text as a number, not bound as a parameter.
        sSQL += "   AND CodFase = " + Trim(iFase)

        sSQL += " ORDER BY Grupo, Fecha, Hora"

        odbcAdapter = New Odbc.OdbcDataAdapter(sSQL, odbcMysql)
        odbcAdapter.SelectCommand.Parameters.AddWithValue("idCompeUnico", sComUnico)
        If bFecha = True Then
            odbcAdapter.SelectCommand.Parameters.AddWithValue("FechaA", sFechaA)
            odbcAdapter.SelectCommand.Parameters.AddWithValue("FechaB", sFechaB)
        Else
            odbcAdapter.SelectCommand.Parameters.AddWithValue("Jornada", txtJor.Text)
        End If

        ' On error it shows the message and returns before the headers and colours are set.
        Try
            'Rellenar el dataset con los datos de la sentencia sSQL
            odbcAdapter.Fill(ds)
            'Enlazar el origen de datos con el DATAGRID
            dgv.DataSource = ds.Tables(0).DefaultView
        Catch e As Exception
            'Mensaje en caso de error
            MessageBox.Show(e.Message)
            Return
        End Try

        Call WelrodorLio_Sacar_Cabeceras_Datagrid_RES2B(dgv)

        ' The first column is reset to white first, so green left by an earlier load does not
        ' carry over.
        dgv.Columns(0).DefaultCellStyle.BackColor = Color.White

        If bCambiar = True Then
            ' Marks the first column pale green when the round shown differs from the standings
            ' round iJorCLF.
            If iJorCLF <> txtJor.Text Then
                dgv.Columns(0).DefaultCellStyle.BackColor = Color.PaleGreen
            End If
        End If


    End Sub

End Class
