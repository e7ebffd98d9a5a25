' Lets the user mark, for each sport of the current championship, its competition days and medal
' days on a grid, save them and then generate XML. A combo box switches the grid between two
' views. The calendar view is built by PonerCabecerasDeportes and then SacarDeportesDias. The
' detail view is built by PonerCabeceraDeportes and then SacarDeportesDetalle. Within the calendar
' grid, cell back colors are the only record of the marks: DarkOliveGreen means a competition day
' and Gold a medal day, and btnAñadir reads those colors back into comma lists in the Noticias
' table. Dates, the day count, championship code and ODBC connection are shared values defined
' outside this class.
Option Explicit On

Imports System.Data.Odbc
Imports System.Windows.Forms.DataGridView

Public Class FrmDeportesCal

    ''' <summary>
    ''' Starts False on load and becomes True at the first paint, so the initial view is chosen only
    ''' once and only after the form is drawn.
    ''' </summary>
    Dim bActivate As Boolean

    Private Sub FrmDeportesCal_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim f As Integer
        CenterToParent()
        bActivate = False

        cbAños.Items.Clear()
        ' Offers the years 2008 to 2028. The loop below preselects the item whose string form
        ' equals the current year, and leaves no selection if none matches.
        For f = 2008 To 2028
            cbAños.Items.Add(New ELista(Trim(f), f))
        Next
        For f = 0 To cbAños.Items.Count - 1
            If cbAños.Items(f).ToString = My.Computer.Clock.LocalTime.Year Then
                cbAños.SelectedIndex = f
                Exit For
            End If
        Next

        cbOpc.Items.Clear()
        ' The indice values 1 and 2 are what cbOpc_SelectedIndexChanged and both grid click
        ' handlers test.
        cbOpc.Items.Add(New ELista("Calendario", 1))
        cbOpc.Items.Add(New ELista("Deportes", 2))

        ' Stays hidden until the calendar view is chosen.
        BtnActualizaDeCalendario.Visible = False
    End Sub

    Private Sub FrmDeportesCal_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Not bActivate Then
            bActivate = True
            ' Setting SelectedIndex raises cbOpc_SelectedIndexChanged, which loads the calendar
            ' view.
            cbOpc.SelectedIndex = 0
        End If
    End Sub

    ' Click: marca o desmarca día de competición
    Private Sub DG1_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        Dim f As Int16 = e.RowIndex
        Dim c As Int16 = e.ColumnIndex

        ' Header clicks (index -1) and any click in the detail view are ignored. A white cell
        ' becomes green, a green cell becomes white, and a Gold cell also becomes green because it
        ' is not green.
        If f > -1 AndAlso c > -1 AndAlso cbOpc.SelectedItem.indice = 1 Then
            If DG1.Item(c, f).Style.BackColor = Color.DarkOliveGreen Then
                DG1.Item(c, f).Style.BackColor = Color.White
            Else
                DG1.Item(c, f).Style.BackColor = Color.DarkOliveGreen
            End If
        End If
        ' Clears the selection so its highlight does not cover the back color that just changed.
        If DG1.CurrentCell IsNot Nothing Then DG1.CurrentCell.Selected = False
    End Sub

    ' DblClick: marca o desmarca día con medallas
    Private Sub DG1_CellDoubleClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        Dim f As Int16 = e.RowIndex
        Dim c As Int16 = e.ColumnIndex

        ' Switches between Gold and DarkOliveGreen, so clearing a medal day still leaves it as a
        ' competition day.
        If f > -1 AndAlso c > -1 AndAlso cbOpc.SelectedItem.indice = 1 Then
            If DG1.Item(c, f).Style.BackColor = Color.Gold Then
                DG1.Item(c, f).Style.BackColor = Color.DarkOliveGreen
            Else
                DG1.Item(c, f).Style.BackColor = Color.Gold
            End If
        End If
        If DG1.CurrentCell IsNot Nothing Then DG1.CurrentCell.Selected = False
    End Sub

    ' Añadir (BBDD)
    Private Sub btnAñadir_Click(sender As System.Object, e As System.EventArgs) Handles btnAñadir.Click
        Dim a, d As Integer
        Dim i, sqlTMp As String
        Dim iIdDeporte As String
        Dim sDias, sCompleto As String
        Cursor = Cursors.WaitCursor
        ' obtengo el año del campeonato 
        Dim sAño As String = Mid(sFechaDesde, 7, 4)

        ' Builds two comma lists per sport row over the day columns 2 to iNroDias+1. sDias holds
        ' the header for green or gold cells, and sCompleto holds the header only for gold cells;
        ' every other day is "0". For example, headers "07-28", "07-29", "07-30" colored green,
        ' white, gold give sDias "07-28,0,07-30" and sCompleto "0,0,07-30".
        For d = 0 To DG1.RowCount - 1
            iIdDeporte = Trim(DG1.Item(1, d).Value)
            sDias = ""
            sCompleto = ""

            For a = 2 To iNroDias + 1
                ' Each day adds one element, so both strings are non-empty after the first day,
                ' and the comma goes before every element except the first.
                If sDias <> "" Then sDias = sDias & ","
                If sCompleto <> "" Then sCompleto = sCompleto & ","
                Select Case DG1.Item(a, d).Style.BackColor
                    Case Color.DarkOliveGreen
                        sDias = sDias & Trim(DG1.Columns(a).HeaderText)
                        sCompleto = sCompleto & "0"
                    Case Color.Gold
                        sDias = sDias & Trim(DG1.Columns(a).HeaderText)
                        sCompleto = sCompleto & Trim(DG1.Columns(a).HeaderText)
                    Case Else
                        sDias = sDias & "0"
                        sCompleto = sCompleto & "0"

                End Select
            Next
            'Ver si esta marcado
            sqlTMp = "SELECT * FROM Noticias " & _
                     "WHERE idSeccion = " & Trim(3000) & _
                     " AND idCompe = " & Trim(iCodCampeonato) & _
                     " AND idDeporte = ?"

            ' Looks for this sport's existing Noticias row in section 3000 of the championship,
            ' passing the sport id through the ? placeholder.
            Dim tbNoticia As New DataTable
            Try
                Dim adp As New OdbcDataAdapter(sqlTMp, odbcMysql)
                adp.SelectCommand.Parameters.AddWithValue("@idDeporte", iIdDeporte)
                adp.Fill(tbNoticia)
                adp.Dispose()
            Catch ex As Exception
                Cursor = Cursors.Default
                ' A failed lookup stops the whole loop, but rows handled earlier have already been
                ' written.
                MsgBox(", sqltmp = " & sqlTMp & ". Err: " & ex.ToString)
                Exit Sub
            End Try

            ' Updates only the two lists when a row exists, otherwise inserts a new one. A
            ' duplicate match updates only the first row returned.
            If tbNoticia.Rows.Count > 0 Then
                sqlTMp = "UPDATE Noticias SET "
                sqlTMp = sqlTMp & "Noticia='" & Funciones_MIRARIX.FormatMysqlText(sDias) & "'"
                sqlTMp = sqlTMp & ",Subtitulo='" & Funciones_MIRARIX.FormatMysqlText(sCompleto) & "'"
                sqlTMp = sqlTMp & " WHERE idNoticia =" & Trim(tbNoticia.Rows(0).Item("idNoticia"))
            Else
                ' insertamos
                sqlTMp = "INSERT INTO Noticias ("
                sqlTMp = sqlTMp & "idNoticia"
                sqlTMp = sqlTMp & ",idCompe"
                sqlTMp = sqlTMp & ",idDeporte"
                sqlTMp = sqlTMp & ",idSeccion"
                sqlTMp = sqlTMp & ",Titulo"
                sqlTMp = sqlTMp & ",idAccion"
                sqlTMp = sqlTMp & ",Noticia"
                sqlTMp = sqlTMp & ",Subtitulo"
                sqlTMp = sqlTMp & ") VALUES ("
                ' The new idNoticia comes from Sacar_Maximo_id_Tabla. The title is built from the
                ' sport name in column 0, and idAccion receives idTemporada.
                sqlTMp = sqlTMp & Trim(Sacar_Maximo_id_Tabla("Noticias", "idNoticia"))
                sqlTMp = sqlTMp & "," & Trim(iCodCampeonato)
                sqlTMp = sqlTMp & "," & Trim(CInt(Trim(DG1.Item(1, d).Value)))
                sqlTMp = sqlTMp & "," & Trim(3000)
                ' titulo
                sqlTMp = sqlTMp & ",'" & Funciones_MIRARIX.FormatMysqlText("Calendario Deportes - " & Trim(DG1.Item(0, d).Value)) & "'"
                sqlTMp = sqlTMp & "," & Trim(idTemporada)
                sqlTMp = sqlTMp & ",'" & Funciones_MIRARIX.FormatMysqlText(sDias) & "'"
                sqlTMp = sqlTMp & ",'" & Funciones_MIRARIX.FormatMysqlText(sCompleto) & "'"
                sqlTMp = sqlTMp & ")"
            End If
            tbNoticia = Nothing

            Try
                Dim cmd As New OdbcCommand(sqlTMp, odbcMysql)

                ' Each row's statement runs as soon as it is built, so a later failure leaves the
                ' earlier sports saved.
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                Cursor = Cursors.Default
                MsgBox("sql = " & Trim(sqlTMp) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Next

        Cursor = Cursors.Default
        MsgBox("CALENDARIO DE DEPORTES ACTUALIZADO")

    End Sub

    Private Sub cbOpc_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbOpc.SelectedIndexChanged
        If cbOpc.SelectedIndex > -1 Then
            ' The calendar view needs its day headers in place before SacarDeportesDias adds rows,
            ' and only that view offers saving and moving days.
            Select Case cbOpc.SelectedItem.indice
                Case 1 ' Calendario
                    Cursor = Cursors.WaitCursor
                    PonerCabecerasDeportes()
                    SacarDeportesDias()
                    btnAñadir.Visible = True
                    BtnActualizaDeCalendario.Visible = True
                    Cursor = Cursors.Default

                Case 2 ' Deportes
                    PonerCabeceraDeportes()
                    SacarDeportesDetalle()
                    btnAñadir.Visible = False
                    BtnActualizaDeCalendario.Visible = False

            End Select
        End If
    End Sub

    'BOTON DE XML
    Private Sub btnXml_Click(sender As System.Object, e As System.EventArgs) Handles btnXml.Click
        Dim frm As New FrmTransmisor
        ' The XML generation below starts only after the modal FrmTransmisor dialog closes.
        frm.ShowDialog()
        Cursor = Cursors.WaitCursor
        ' lanzar la generación del fichero xml maestro
        For a As Int16 = 0 To nIdiomasConfigurados - 1
            CargarXMLsIdioma(strIdiomas(a).idIdioma)
            Xml_Calendario_Deportes_Mysql(CShort(strIdiomas(a).idIdioma))
        Next
        Cursor = Cursors.Default
        MsgBox("FICHERO XML GENERADO", MsgBoxStyle.Information, "")
    End Sub

    ''' <summary>
    ''' Rebuilds a 40-column grid: sport name, hidden id, then one column per day from sFechaDesde
    ''' up to the day before sFechaHasta.
    ''' </summary>
    Public Sub PonerDiasEnDg()
        Dim a As Int16
        Dim i As String
        Dim t, sHasta As String
        Dim dte As DateTime

        DG1.Columns.Clear()
        DG1.Rows.Clear()

        DG1.ColumnCount = 40
        DG1.AllowUserToAddRows = False
        DG1.AllowUserToDeleteRows = True
        DG1.AllowUserToOrderColumns = False
        DG1.ReadOnly = True

        DG1.Columns(0).HeaderText = "Deporte"
        DG1.Columns(0).Name = "Deporte"
        DG1.Columns(0).Width = 150
        DG1.Columns(0).Frozen = True

        DG1.Columns(1).Width = 5
        DG1.Columns(1).Visible = False
        DG1.Columns(1).Frozen = True

        For a = 2 To DG1.ColumnCount - 1
            DG1.Columns(a).Width = 36
        Next a

        DG1.Rows.Clear()

        'obtengo las fechas entre la fecha desde y la fecha hasta
        i = Mid(sFechaDesde, 7, 4) & Mid(sFechaDesde, 4, 2) & Mid(sFechaDesde, 1, 2)
        a = 0
        sHasta = Mid(sFechaHasta, 7, 4) & Mid(sFechaHasta, 4, 2) & Mid(sFechaHasta, 1, 2)

        ' Dates are read from fixed dd?MM?yyyy positions and rebuilt as yyyymmdd, so plain string
        ' comparison matches date order. For example, "25/07/2024" becomes "20240725".
        Do While i < sHasta
            ' le pongo los mismos valores a las columnas
            DG1.Columns(a + 2).HeaderText = Mid(i, 7, 2) & "-" & Mid(i, 5, 2)
            DG1.Columns(a + 2).Name = Mid(i, 7, 2) & "|" & Mid(i, 5, 2)

            a = a + 1
            ' Each date is recomputed from the start date plus a days. DateSerial rolls an
            ' overflowing day into the next month, so day 31 plus 1 in July gives 1 August.
            dte = DateSerial(Mid(sFechaDesde, 7, 4), Mid(sFechaDesde, 4, 2), CInt(Mid(sFechaDesde, 1, 2)) + a)
            i = String.Format("{0:0000}", dte.Year) & String.Format("{0:00}", dte.Month) & String.Format("{0:00}", dte.Day)

        Loop

    End Sub

    'BOTON PARA PONER COSAS DE LA BBDD EN EL DATAGRID
    Public Sub SacarDeportesDias()
        ' Fills the calendar grid with one row per sport of the championship and colors each day
        ' cell from the stored lists.
        Dim sTmp, sCadena As String
        Dim s() As String
        Dim tb As DataTable
        Dim nd As Integer
        Dim r As DataGridViewRow
        Dim c As DataGridViewCell
        Dim f As Integer
        Dim s1() As String
        Dim s2() As String

        sTmp = "SELECT * FROM Competiciones " & _
               "WHERE idCompe = " & Trim(iCodCampeonato)
        tb = New DataTable

        Try
            Dim adp As New OdbcDataAdapter(sTmp, odbcMysql)
            adp.Fill(tb)
            adp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If tb.Rows.Count > 0 Then
            sCadena = Trim(tb.Rows(0).Item("InfoAdicional"))
            ' The sport ids are the comma-separated part of InfoAdicional before the first "#".
            ' For example, "3,7,12#x" gives 3, 7 and 12.
            s = Split(Split(sCadena, "#")(0), ",")
            sTmp = ""
            DG1.Rows.Clear()
            For nd = 0 To UBound(s)
                r = New DataGridViewRow

                If s(nd) = "38" Then s(nd) = 38

                ' Returns the competition list and also fills sTmp, the medal list. An empty
                ' result becomes 90 zero entries, so each day reads as unmarked.
                sCadena = GetStringDiasDeporte(iCodCampeonato, s(nd), sTmp)
                If sCadena = "" Then
                    For f = 0 To 89
                        sCadena = sCadena + "0,"
                    Next
                End If

                If sTmp = "" Then
                    For f = 0 To 89
                        sTmp = sTmp + "0,"
                    Next
                End If

                s1 = Split(sCadena, ",")
                s2 = Split(sTmp, ",")

                ' tengo que añadir al numero de ciclos tres columnas que me faltan
                For f = 0 To iNroDias + 1
                    c = New DataGridViewTextBoxCell
                    Select Case f
                        Case 0
                            c.Value = GetNbConcepto(TipoConceptos.Deportes_Modalidades_Olimpicas, s(nd))
                        Case 1
                            c.Value = s(nd)
                        Case Else
                            Try
                                If s1(f - 2) <> "0" Then
                                    c.Style.BackColor = Color.DarkOliveGreen
                                End If
                            Catch ex As Exception
                                c.Value = ""
                            End Try
                            Try
                                ' Gold is checked after green, so a day marked in both lists shows
                                ' as Gold. This matches the double-click meaning of a medal day.
                                If s2(f - 2) <> "0" Then
                                    c.Style.BackColor = Color.Gold
                                End If
                            Catch ex As Exception
                                c.Value = ""
                            End Try
                    End Select

                    r.Cells.Add(c)
                Next f
                ' After the loop, rows are sorted by the column named "Deporte", which
                ' PonerCabecerasDeportes must already have created.
                DG1.Rows.Add(r)
            Next nd
        End If

        tb = Nothing

        ' ordeno por deporte
        DG1.Sort(DG1.Columns("Deporte"), System.ComponentModel.ListSortDirection.Ascending)

    End Sub

    ''' <summary>
    ''' Resets the grid to 30 columns for the detail view and titles the name, hidden id, modality
    ''' and result-type columns.
    ''' </summary>
    Public Sub PonerCabeceraDeportes()
        Dim f As Int16

        DG1.Columns.Clear()
        DG1.Rows.Clear()

        DG1.ColumnCount = 30
        DG1.AllowUserToAddRows = False
        DG1.AllowUserToDeleteRows = True
        DG1.AllowUserToOrderColumns = False
        DG1.ReadOnly = True

        ' Ponemos las cabeceras del datagrid 
        ' deporte
        DG1.Columns(0).HeaderText = "Deporte"
        DG1.Columns(0).Name = "Deporte"
        DG1.Columns(0).Width = 150
        DG1.Columns(0).Frozen = True
        ' iddeporte
        DG1.Columns(1).Width = 5
        DG1.Columns(1).Visible = False
        DG1.Columns(1).Frozen = True

        ' modalidad
        DG1.Columns(2).HeaderText = "Modalidades"
        DG1.Columns(2).Width = 350
        ' tipo de resultados
        DG1.Columns(3).HeaderText = "Tipo de resultado"
        DG1.Columns(3).Width = 250

    End Sub

    ' SACO LOS DEPORTES
    Public Sub SacarDeportesDetalle()
        ' Fills the detail view with one row per sport listed in InfoAdicional, in that list's
        ' order and without sorting.
        Dim sTmp As String
        Dim s() As String
        Dim tb As DataTable
        Dim nd As Integer
        Dim r As DataGridViewRow
        Dim c As DataGridViewCell
        Dim x As Integer
        Dim f As Integer

        sTmp = "SELECT * FROM Competiciones " & _
               "WHERE idCompe = " & Trim(iCodCampeonato)
        tb = New DataTable
        Try
            Dim adp As New OdbcDataAdapter(sTmp, odbcMysql)
            adp.Fill(tb)
            adp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If tb.Rows.Count > 0 Then
            s = Split(Split(Trim(tb.Rows(0).Item("InfoAdicional")), "#")(0), ",")
            For nd = 0 To UBound(s)
                r = New DataGridViewRow

                ' col 0
                c = New DataGridViewTextBoxCell
                c.Value = GetNbConcepto(TipoConceptos.Deportes_Modalidades_Olimpicas, s(nd))
                r.Cells.Add(c)

                ' col 1
                c = New DataGridViewTextBoxCell
                ' The id is stored as an integer here, whereas the calendar view stores the raw
                ' string.
                c.Value = CInt(s(nd))
                r.Cells.Add(c)

                ' coger el idmodalidad del modes2
                x = GetModalidadDeporteOlimpico(s(nd))

                c = New DataGridViewTextBoxCell
                ' Resolves the sport's modality and result-type codes to names through
                ' GetNbConcepto with the concept types 44 and 43.
                c.Value = GetNbConcepto(44, x)
                r.Cells.Add(c)

                ' coger el idTipoResultado del modes2
                f = GetTipoDeporteOlimpico(s(nd))

                c = New DataGridViewTextBoxCell
                c.Value = GetNbConcepto(43, f)
                r.Cells.Add(c)

                DG1.Rows.Add(r)
            Next nd
        End If

        tb = Nothing

    End Sub

    ''' <summary>
    ''' Sets iNroDias+10 columns without clearing the old ones. It names the first two so
    ''' SacarDeportesDias can sort by "Deporte", and labels day columns 2 to iNroDias+1 from
    ''' sFechaDesde.
    ''' </summary>
    Public Sub PonerCabecerasDeportes()
        Dim a As Int16
        Dim i As String
        Dim t As String
        Dim dte As DateTime

        DG1.ColumnCount = iNroDias + 10
        DG1.AllowUserToAddRows = False
        DG1.AllowUserToDeleteRows = True
        DG1.AllowUserToOrderColumns = False
        DG1.ReadOnly = True

        DG1.Rows.Clear()

        ' nombre deporte
        DG1.Columns(0).HeaderText = "Deporte"
        DG1.Columns(0).Name = "Deporte"
        DG1.Columns(0).Frozen = True
        ' iddeporte
        DG1.Columns(1).HeaderText = "idDeporte"
        DG1.Columns(1).Name = "idDeporte"
        DG1.Columns(1).Visible = False
        DG1.Columns(1).Frozen = True
        ' resto de columnas por el numero de días
        'obtengo las fechas entre la fecha desde y la fecha hasta
        i = Mid(sFechaDesde, 7, 4) & "-" & Mid(sFechaDesde, 4, 2) & "-" & Mid(sFechaDesde, 1, 2)

        For a = 2 To iNroDias + 1
            ' The date is kept as yyyy-MM-dd, and Mid from position 6 gives the MM-dd header, for
            ' example "07-28". btnAñadir saves these header strings as the day values.
            t = Mid(i, 6)
            DG1.Columns(a).HeaderText = t
            DG1.Columns(a).Width = 36
            ' Adds one day through DateSerial rollover. For example, "2024-07-31" becomes
            ' DateSerial(2024, 7, 32), which is 1 August 2024.
            dte = DateSerial(Mid(i, 1, 4), Mid(i, 6, 2), CInt(Mid(i, 9, 2)) + 1)
            i = String.Format("{0:0000}", dte.Year) & "-" & String.Format("{0:00}", dte.Month) & "-" & String.Format("{0:00}", dte.Day)
        Next
    End Sub

    ' MOVER LOS DÍAS AL CALENDARIO TEMPORADA
    Private Sub BtnActualizaDeCalendario_Click(sender As System.Object, e As System.EventArgs) Handles BtnActualizaDeCalendario.Click
        ' Runs ActualizarCalendarioDeportes and then reloads the calendar rows, so the grid shows
        ' the updated day lists.
        Cursor = Cursors.WaitCursor
        ActualizarCalendarioDeportes()
        SacarDeportesDias()
        Cursor = Cursors.Default
        MsgBox("Fin de proceso")
    End Sub
End Class
