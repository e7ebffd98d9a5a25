' Runs a polling importer for live match files, with a Windows Forms screen to manage the list of
' matches. On the first paint it shows FrmConfiguracion, opens the DAO base bdImport and an ADO
' connection, and adds matches from the MySQL calendar for FechaHoy and the following
' DiasAdicionales days to the Partidos table. It then lists them in the DG1 grid. Operator actions
' swap the grid (Frame1) for a checked list Lst1 (Frame2) and a combo CbEstados (Frame3), and
' iFormatoProcedencia or iFormatoEstado decides what BtnALista or BtnEstado do with the checked
' items. BtnComenzar starts Timer1, and each tick moves any F24_<idpartido>.Xml found in
' DirectorioF24 into a timestamped archive, passes it to ImportarF24, and rebuilds the grid. Every
' method here reads or writes Partidos through bdImport, so it must stay open from the first paint
' until FormClosed.
Imports System.Data.OleDb
Imports System.Math
Public Class FrmPartidos

    ''' <summary>
    ''' Guards the one-time start-up in FrmPartidos_Paint, because Paint fires on every repaint;
    ''' Load sets it to False and Paint sets it to True.
    ''' </summary>
    Private bActivatePartidos As Boolean

    ''' <summary>
    ''' Competition id and name of the row being walked; SeleccionarPartidosMySql and
    ''' IncluirPartidosDeFechasAutomaticamente overwrite both on every competition they read.
    ''' </summary>
    Dim lIdCSel As Int32
    Dim sNbCSel As String

    Dim DllCrearPOL As GsCrearPOL.CrearBasePol
    ''' <summary>
    ''' Index of the DG1 row painted yellow by DG1_CellMouseClick, or -1 for none;
    ''' ListarPartidosEnCurso resets it because it clears every row.
    ''' </summary>
    Dim OldSelRow As Short
    ''' <summary>
    ''' Import type used when BtnALista adds matches: BtnAnadir sets TIPO_IMPORTACION_ELVITRA and
    ''' BtnAGsMix sets TIPO_IMPORTACION_MIX, and the first paint resets it to 0.
    ''' </summary>
    Dim iTipoImportacion As Short
    ''' <summary>
    ''' Machine picked in CbEstados for a move; BtnEstado_Click sets both from the selected item
    ''' before it calls MoverPartido.
    ''' </summary>
    Dim idMaquinaMov As Short
    Dim MaquinaMov As String
    ''' <summary>
    ''' Grows by 5 on each Timer1 tick and goes back to 0 when an access-error mail is sent or a
    ''' file is found; once it passes TMaxEnvio, bEnviadoErrorAcceso is cleared so the next
    ''' missing-directory tick can mail again.
    ''' </summary>
    Dim TiempoEnvioAcceso As Int32
    ''' <summary>
    ''' True while an access-error mail is considered already sent; ticks that see the missing
    ''' directory then stop checking without mailing.
    ''' </summary>
    Dim bEnviadoErrorAcceso As Boolean

    ''' <summary>
    ''' Number of missing-directory mails since the last file was found; the tick raises TMaxEnvio
    ''' when this count reaches 20, 100 or 500.
    ''' </summary>
    Dim NEnviosAcceso As Int32
    ''' <summary>
    ''' Threshold compared with TiempoEnvioAcceso; it starts at 20 and goes back to 20 whenever a
    ''' file arrives.
    ''' </summary>
    Dim TMaxEnvio As Int32

    ''' <summary>
    ''' Win32 Sleep blocks the calling thread, so the 5000 ms waits in Timer1_Tick freeze the form
    ''' while they last.
    ''' </summary>
    Declare Sub Sleep Lib "kernel32.dll" (ByVal Milliseconds As Integer)

    Private Sub FrmPartido_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try

        Catch ex As Exception

        End Try

        ' Each close is wrapped so that a failure here still lets the Elvitra base close and the stop
        ' be logged.
        Try
            bdIm.CloseDatabase(bdImport)
            bdIm = Nothing
        Catch ex As Exception

        End Try

        ' Runs after the import base is closed and whether or not that close threw.
        CerrarBaseElvitra()


        ' Logged on every close, including a close before any import was started.
        Call WriteLog("The Operator has stoped the importing process", 1)
    End Sub
    Private Sub FrmPartidos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only layout happens here; the database work waits for the first Paint, when
        ' bActivatePartidos is still False.
        CenterToParent()

        bActivatePartidos = False


        Text = "Importando partidos, F24"

        LbBase.Text = ""
        Frame3.Visible = False

        ' LbBusqueda and LbProcesando share the same row; the tick shows the last search time in
        ' one and the file being processed in the other.
        LbBusqueda.Top = LbProcesando.Top


    End Sub

    ''' <summary>
    ''' Does the whole start-up on the first paint only, in a fixed order: configuration dialog,
    ''' base preparation, opening bdImport, grid headers, adding matches automatically, then listing
    ''' them.
    ''' </summary>
    Private Sub FrmPartidos_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim lifile As Int32
        Dim lReg As Int32
        Dim sFImportacion As String
        Dim szServiciosI As String
        Dim szServiciosF As String

        Dim FormLoad As FrmConfiguracion

        If (bActivatePartidos = False) Then

            ' Set before the modal dialog below, because while that dialog is open the form can
            ' repaint; a repaint then finds True and does not start the set-up a second time.
            bActivatePartidos = True
            iTipoImportacion = 0
            TiempoEnvioAcceso = 0
            NEnviosAcceso = 0
            bEnviadoErrorAcceso = False
            ' Same starting values that Timer1_Tick restores when a file is found.
            TMaxEnvio = 20
            'Vamos a configurar las maquina donde estamos trabajando
            FormLoad = New FrmConfiguracion
            ' The configuration label below is built from MaquinaImportar, MaquinaSel,
            ' MaquinaExportar and MaquinaImportarMIX once this modal dialog has closed.
            FormLoad.ShowDialog()
            FormLoad = Nothing

            LbCnf.Text = "Configuración:  M. Importar F24 : " + MaquinaImportar
            LbCnf.Text = LbCnf.Text + " --- M.Transmisor: " + Trim(MaquinaSel)
            LbCnf.Text = LbCnf.Text + " --- M. Exportar: " + Trim(MaquinaExportar)
            LbCnf.Text = LbCnf.Text + " --- M. Importar MIX: " + Trim(MaquinaImportarMIX)
            Try
                LbCnf.Refresh()
            Catch ex As Exception

            End Try

            Cursor = Cursors.WaitCursor

            Frame2.Visible = False

            ' These two calls run before BaseImportaciones is opened.
            Call CopiarBaseModeloIntegracion()
            Call ActualizarJugadores()

            ' bdImport is shared by every method of this form that reads or writes Partidos, so
            ' nothing that lists or edits matches may run before this line.
            bdIm = New DaoBase
            bdImport = bdIm.OpenDatabase(BaseImportaciones)

            bdADO = New ADOconnection
            ' Separate ADO connection to the BaseImportacionesF24 base under
            ' DiscoBases\Drasara\BasesDatos.
            bdImportADO = bdADO.OpenDatabase(DiscoBases, "\Drasara\BasesDatos\", "BaseImportacionesF24", 5)


            Call PonerInactivosPartidosDeNoFecha(FechaHoy)


            ' Creates the 17 columns before any row is added; ListarPartidosEnCurso builds rows of
            ' exactly 17 cells in this order.
            Call PonerCabeceras()


            LbProcesando.Text = "Incluyendo automaticamente los partidos de las fechas seleccionadas..."
            Me.Refresh()

            ' May stop on a Yes/No question for each new match whose GetPartidoSystemID result is
            ' not 1, because IncluirPartidoEnListaAImportarMySql asks before saving.
            Call IncluirPartidosDeFechasAutomaticamente(FechaHoy)

            Call ListarPartidosEnCurso()

            BtnAnadir.Visible = True
            BtnAGsMix.Visible = True
            BtnModificar.Visible = True
            ' Only the second assignment stays on the button.
            BtnModificar.Text = "Añadir partidos a la lista"
            BtnModificar.Text = "Modificar estado importación"
            ' Stop stays disabled until BtnComenzar starts the timer.
            BtnDetener.Enabled = False

            LbBusqueda.Visible = False
            LbProcesando.Visible = False

            ' The same check is repeated after every Timer1 tick, which clears or sets this label.
            If (bBaseElvitraAbierta = False) Then
                LbBase.Text = "Error: Base Elvitra no accesible"
            End If


            Call WriteLog("Info.: Starting importer program", 1)



            Cursor = Cursors.Default


        End If

    End Sub
    'Añadir partido que ama narrarse
    Private Sub BtnAnadir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAnadir.Click


        ' Hides the grid and the main buttons so that the list in Frame2 can only be left through
        ' BtnALista or BtnCancel, which both restore them.
        Frame1.Visible = False
        Frame2.Visible = True

        Frame2.Top = Frame1.Top
        ' Every opening of Frame2 moves it 50 pixels to the right; the BtnEstado branches move it
        ' back by 50.
        Frame2.Left = Frame2.Left + 50


        BtnAnadir.Visible = False
        BtnAGsMix.Visible = False

        BtnModificar.Visible = False
        BtnModificar.Enabled = False
        BtnComenzar.Visible = False
        BtnDetener.Visible = False


        BtnALista.Text = "Añadir a la Lista"
        Frame2.Text = "Añadir a importados tipo elvitra"

        Cursor = Cursors.WaitCursor

        ' Fills Lst1 with calendar matches in the date window that CheckIfPartidoImportandose does
        ' not report as already imported.
        Call SeleccionarPartidosMySql(FechaHoy)
        ' Tells BtnALista_Click to add the checked matches instead of editing them.
        iFormatoProcedencia = FORMATO_ANADIENDO

        BtnALista.Text = "Añadir partidos"

        ' An empty list means nothing is left to add, so the main view is restored right away and
        ' the type is not set.
        If (Lst1.Items.Count = 0) Then
            Frame2.Visible = False
            MsgBox("Todos los partidos que deben narrarse en directo están incluidos en la lista", vbCritical, "Atención")
            Frame1.Visible = True


            BtnModificar.Visible = True
            BtnModificar.Enabled = True
            BtnAnadir.Visible = True
            BtnAnadir.Enabled = True
            BtnAGsMix.Visible = True
            BtnAGsMix.Enabled = True
            BtnComenzar.Visible = True
            BtnComenzar.Enabled = True
            BtnDetener.Visible = True
            BtnDetener.Enabled = False
            Call ListarPartidosEnCurso()
            Cursor = Cursors.Default

            Exit Sub

        End If
        ' Set only when there is something to add; BtnALista_Click passes it to
        ' IncluirPartidoEnListaAImportarMySql for each checked item.
        iTipoImportacion = TIPO_IMPORTACION_ELVITRA

        ' Every candidate starts checked, so pressing BtnALista without changes adds all of them.
        For i As Int16 = 0 To Lst1.Items.Count - 1

            Lst1.SetItemCheckState(i, CheckState.Checked)
        Next


        BtnALista.Visible = True
        BtnALista.Enabled = True

        Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Acts on the checked Lst1 items according to iFormatoProcedencia, which was set by the screen
    ''' that filled the list, then always returns to the grid and rebuilds it.
    ''' </summary>
    Private Sub BtnALista_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnALista.Click
        Dim idCom As Int32
        Dim idPart As Int32
        Dim FormEquipaciones As FrmEquipaciones
        Dim iTipoImp As Int16
        Dim sz As String
        Dim rs As DAO.Recordset
        Dim Servicios As String
        Dim ServiciosFin As String

        Select Case iFormatoProcedencia

            Case Is = FORMATO_ANADIENDO
                Cursor = Cursors.WaitCursor
                'Pasar dos cosas
                For i As Int16 = 0 To Lst1.CheckedItems.Count - 1

                    ' Items from SeleccionarPartidosMySql carry idCal as their second constructor
                    ' argument and the competition id as their third, so the competition comes
                    ' from indicealfa and the match from indice.
                    idCom = Lst1.CheckedItems(i).indicealfa
                    idPart = Lst1.CheckedItems(i).indice
                    Call IncluirPartidoEnListaAImportarMySql(idCom, idPart, iTipoImportacion)
                Next
                Cursor = Cursors.Default

            ' Two passes: every Partidos row is first set to EstadoImportacion 2 (shown as
            ' Detenido), then only the checked rows go back to 1 (Importandose) with their
            ' services recomputed; with three rows and two checked, one ends up Detenido.
            Case Is = FORMATO_MODIFICANDO
                Cursor = Cursors.WaitCursor
                sz = "SELECT EstadoImportacion, Servicios, ServiciosFin, CodLocal, CodVisitante, CodTV,  IdCompeticion  FROM Partidos"

                ' No WHERE clause here, so the first pass also stops rows outside the listed date
                ' window.
                rs = bdImport.OpenRecordset(sz, DAO.RecordsetTypeEnum.dbOpenDynaset)
                Do While rs.EOF = False

                    rs.Edit()
                    rs.Fields("EstadoImportacion").Value = 2S

                    rs.Update(1, False)
                    rs.MoveNext()
                Loop
                rs.Close()

                For i As Int16 = 0 To Lst1.CheckedItems.Count - 1

                    ' Items listed by BtnModificar_Click hold IdCompeticion in indice and
                    ' IdPartido in indicealfa, which is the pairing this query needs.
                    sz = "SELECT EstadoImportacion, Servicios, ServiciosFin, CodLocal, CodVisitante, CodTV, IdCompeticion" & _
                    "  FROM Partidos WHERE idCompeticion = " & Trim(Lst1.CheckedItems(i).indice) + " AND IdPartido = " + Lst1.CheckedItems(i).indicealfa
                    rs = bdImport.OpenRecordset(sz, DAO.RecordsetTypeEnum.dbOpenDynaset)
                    If (rs.EOF = False) Then
                        rs.Edit()
                        rs.Fields("EstadoImportacion").Value = 1S
                        Servicios = ""
                        ServiciosFin = ""
                        ' A match whose current services include POP is recomputed as type 1, any
                        ' other as type 2; Servicios and ServiciosFin are cleared before the call
                        ' and their values are written back after it.
                        If (InStr(Trim(rs.Fields("Servicios").Value), "POP") <> 0) Then
                            iTipoImp = 1
                        Else
                            iTipoImp = 2
                        End If

                        sz = GetServiciosPartido2MySql(rs.Fields("IdCompeticion").Value, rs.Fields("CodLocal").Value, rs.Fields("CodVisitante").Value, rs.Fields("CodTV").Value, Servicios, ServiciosFin, iTipoImp)
                        rs.Fields("Servicios").Value = Servicios
                        rs.Fields("ServiciosFin").Value = ServiciosFin
                        rs.Update(1, False)

                    End If

                    rs.Close()

                Next

                Cursor = Cursors.Default

            Case Is = FORMATO_ACTUALIZAR_EQUIPACIONES

                ' Returning here keeps Frame2 open so the operator can still check a match.
                If Lst1.CheckedItems.Count <= 0 Then

                    MsgBox("Hay que seleccionar algún partido.", vbCritical, "Atención")
                    Exit Sub
                End If
                For i As Int16 = 0 To Lst1.CheckedItems.Count - 1
                    ' These globals are set before each dialog opens, and each checked match gets
                    ' its own modal FrmEquipaciones in turn.
                    idCompSel = Lst1.CheckedItems(i).INDICE
                    idPartidoSel = Lst1.CheckedItems(i).INDICEalfa
                    FormEquipaciones = New FrmEquipaciones
                    FormEquipaciones.ShowDialog()
                    FormEquipaciones = Nothing
                Next i
                MsgBox("Equipaciones actualizadas", vbInformation, "Atención")

        End Select

        ' Reached by all three branches; the grid is rebuilt so the changes made above show at
        ' once.
        Frame2.Visible = False
        Frame1.Visible = True

        BtnModificar.Visible = True
        BtnModificar.Enabled = True
        BtnAnadir.Visible = True
        BtnAnadir.Enabled = True
        BtnAGsMix.Visible = True
        BtnAGsMix.Enabled = True
        BtnComenzar.Visible = True
        BtnComenzar.Enabled = True

        BtnDetener.Visible = True
        BtnDetener.Enabled = False


        Call ListarPartidosEnCurso()


    End Sub
    ''' <summary>
    ''' Lists every Partidos row in the date window, with the ones being imported already checked;
    ''' BtnALista then applies the FORMATO_MODIFICANDO branch to the new check marks.
    ''' </summary>
    Private Sub BtnModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnModificar.Click
        Dim sz As String
        Dim rs As DAO.Recordset

        ' The literal is kept as it stands; BtnEstado_Click reads iFormatoEstado, and
        ' BtnALista_Click acts on iFormatoProcedencia set below.
        iFormatoEstado = 5001
        Frame2.Top = Frame1.Top
        Frame2.Left = Frame2.Left + 50


        Frame1.Visible = False
        Frame2.Visible = True

        BtnModificar.Visible = False
        BtnAnadir.Visible = False

        BtnAGsMix.Enabled = False
        BtnComenzar.Visible = False
        BtnDetener.Visible = False
        BtnALista.Visible = True

        BtnALista.Text = "Actualizar Lista"
        Frame2.Text = "Modificar lista importados"

        sz = "SELECT * FROM Partidos"
        sz = sz & "  WHERE FechaImportacion = '" & FechaHoy & "'"
        For i As Int16 = 1 To DiasAdicionales
            ' FechaHoy must be eight digits in yyyyMMdd order (year 1-4, month 5-6, day 7-8); any
            ' other shape makes the conversion or the DateTime constructor throw.
            Dim fecha As DateTime = New DateTime(CType(Mid(FechaHoy, 1, 4), Int16), CType(Mid(FechaHoy, 5, 2), Int16), CType(Mid(FechaHoy, 7, 2), Int16))
            ' AddDays carries month and year, so the last day of a month plus one additional day
            ' gives the first day of the next month, written back as yyyyMMdd.
            fecha = fecha.AddDays(i)
            Dim sFecha As String
            sFecha = String.Format("{0:0000}", fecha.Year) + String.Format("{0:00}", fecha.Month) + String.Format("{0:00}", fecha.Day)
            sz = sz & " OR FechaImportacion = '" & sFecha & "'"
        Next


        ' Order by competition and match, unlike the grid, which puts importing rows first.
        sz = sz & " ORDER BY IdCompeticion, IdPartido"


        rs = bdImport.OpenRecordset(sz, DAO.RecordsetTypeEnum.dbOpenDynaset)
        iFormatoProcedencia = FORMATO_MODIFICANDO
        Lst1.Items.Clear()

        Do While rs.EOF = False

            ' Item built as (Partido, IdCompeticion, IdPartido), the pairing the
            ' FORMATO_MODIFICANDO branch reads back.
            Lst1.Items.Add(New ELista(Trim(rs.Fields("Partido").Value), rs.Fields("IdCompeticion").Value, Trim(rs.Fields("IDPartido").Value)))
            ' Rows already being imported start checked, so leaving a box as it is keeps that
            ' match's state.
            If (rs.Fields("EstadoImportacion").Value = 1) Then

                Lst1.SetItemCheckState(Lst1.Items.Count - 1, CheckState.Checked)

            End If

            rs.MoveNext()
        Loop
        rs.Close()

    End Sub
    'Cancelar creación partidos
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        ' Leaves every list screen without writing anything and rebuilds the grid.
        Frame3.Visible = False
        Frame2.Visible = False
        Frame1.Visible = True

        BtnModificar.Visible = True
        BtnModificar.Enabled = True
        BtnAnadir.Visible = True
        BtnAnadir.Enabled = True
        BtnAGsMix.Visible = True
        BtnAGsMix.Enabled = True
        BtnComenzar.Visible = True
        BtnComenzar.Enabled = True
        BtnDetener.Visible = True
        BtnDetener.Enabled = False


        Call ListarPartidosEnCurso()
    End Sub
    Sub PonerCabeceras()

        ' Column order is a contract with ListarPartidosEnCurso, which adds cells in this order,
        ' and with DG1_CellMouseClick, which reads the services text from column 9.
        DG1.ColumnCount = 17
        DG1.Columns(0).HeaderText = "Tipo Importacion"
        DG1.Columns(0).Width = 75
        DG1.Columns(1).HeaderText = "Estado Importacion"
        DG1.Columns(1).Width = 75
        DG1.Columns(2).HeaderText = "Comp."
        DG1.Columns(2).Width = 45
        DG1.Columns(3).HeaderText = "Partido"
        DG1.Columns(3).Width = 230
        DG1.Columns(4).HeaderText = "Estado Partido"
        DG1.Columns(4).Width = 90
        DG1.Columns(5).HeaderText = "Resultado"
        DG1.Columns(5).Width = 75
        DG1.Columns(6).HeaderText = "Ultimo Recibido"
        DG1.Columns(6).Width = 90
        DG1.Columns(7).HeaderText = "Nº Recibidos"
        DG1.Columns(7).Width = 50
        DG1.Columns(8).HeaderText = "Errores"
        DG1.Columns(8).Width = 50
        DG1.Columns(9).HeaderText = "Servicios On Line"
        DG1.Columns(9).Width = 60
        DG1.Columns(10).HeaderText = "Servicios finalizado"
        DG1.Columns(10).Width = 60

        DG1.Columns(11).HeaderText = "idPartido"
        DG1.Columns(11).Width = 40
        DG1.Columns(12).HeaderText = "IdElviTra"
        DG1.Columns(12).Width = 40
        DG1.Columns(13).HeaderText = "Fichero Elvitra"
        DG1.Columns(13).Width = 120
        DG1.Columns(14).HeaderText = "Fichero de log"
        DG1.Columns(14).Width = 200
        DG1.Columns(15).HeaderText = "Equipacion Local"
        DG1.Columns(15).Width = 200
        DG1.Columns(16).HeaderText = "Equipacion Visitante"
        DG1.Columns(16).Width = 200

        'No permitir que el usuario añada filas
        DG1.AllowUserToAddRows = False
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from Partidos for FechaHoy plus DiasAdicionales days. Any error sends a
    ''' mail through EnviarcorreoElvitraEs and leaves the rows added so far.
    ''' </summary>
    Sub ListarPartidosEnCurso()


        ' Each row is built cell by cell from the Partidos fields, and rows whose Servicios
        ' contains POP are tinted.
        Dim uRow As DataGridViewRow
        Dim LCell As DataGridViewTextBoxCell
        Dim sz As String
        Dim ivez As Int16
        Dim rs As DAO.Recordset
        Dim strEstado As String
        Dim bPOP As Boolean
        Dim i As Int16

        Try

            ' The rows are cleared just below, so an old row index would point at a different
            ' match or at nothing.
            OldSelRow = -1
            DG1.Rows.Clear()
            sz = "SELECT * FROM Partidos WHERE FechaImportacion = '" & FechaHoy & "'"
            For i = 1 To DiasAdicionales
                Dim fecha As DateTime = New DateTime(CType(Mid(FechaHoy, 1, 4), Int16), CType(Mid(FechaHoy, 5, 2), Int16), CType(Mid(FechaHoy, 7, 2), Int16))
                fecha = fecha.AddDays(i)
                Dim sFecha As String
                sFecha = String.Format("{0:0000}", fecha.Year) + String.Format("{0:00}", fecha.Month) + String.Format("{0:00}", fecha.Day)
                sz = sz & " OR FechaImportacion = '" & sFecha & "'"
            Next

            ' Puts rows being imported (1) before stopped ones (2), then sorts by match state,
            ' competition and name.
            sz = sz & " ORDER BY EstadoImportacion, Estado, IdCompeticion, Partido"


            rs = bdImport.OpenRecordset(sz, DAO.RecordsetTypeEnum.dbOpenDynaset)

            Do While rs.EOF = False

                bPOP = False
                ' The POP test drives the tint below and must match the one in DG1_CellMouseClick,
                ' which restores this colour.
                If (InStr(Trim(rs.Fields("Servicios").Value), "POP") <> 0) Then
                    bPOP = True
                End If

                uRow = New DataGridViewRow
                LCell = New DataGridViewTextBoxCell
                strEstado = ""
                ' Values other than 1 and 2, such as the 0 used before a type is chosen, leave the
                ' cell blank.
                Select Case (rs.Fields("TipoImportacion").Value)
                    Case 1
                        strEstado = "Elvitra"
                    Case 2
                        strEstado = "MIX"

                End Select

                LCell.Value = strEstado
                uRow.Cells.Add(LCell)

                LCell = New DataGridViewTextBoxCell
                strEstado = ""
                Select Case (rs.Fields("EstadoImportacion").Value)
                    Case 1
                        strEstado = "Importandose"
                    Case 2
                        strEstado = "Detenido"

                End Select

                LCell.Value = strEstado
                uRow.Cells.Add(LCell)

                LCell = New DataGridViewTextBoxCell
                ' Five-digit, zero-padded competition id: 12 is shown as 00012.
                LCell.Value = String.Format("{0:00000}", rs.Fields("idCompeticion").Value)
                uRow.Cells.Add(LCell)

                LCell = New DataGridViewTextBoxCell
                ' A Null field cannot be converted to a string for Trim, so the conversion throws
                ' and the cell falls back to empty; the same guard wraps the other optional text
                ' columns.
                Try
                    LCell.Value = Trim(rs.Fields("Partido").Value)
                Catch ex As Exception
                    LCell.Value = ""

                End Try
                uRow.Cells.Add(LCell)


                LCell = New DataGridViewTextBoxCell
                ' New rows are saved with Estado 99, which falls to Case Else and shows as
                ' Desconocido until an import sets a real state.
                Select Case (rs.Fields("Estado").Value)
                    Case 0
                        strEstado = "Sin Comenzar"
                    Case 1
                        strEstado = "1ª parte"
                    Case 2
                        strEstado = "Descanso"
                    Case 3
                        strEstado = "2ª parte"
                    Case 4
                        strEstado = "3ª parte"
                    Case 5
                        strEstado = "4ª parte"

                    Case 6
                        strEstado = "S. Penaltis"
                    Case 7
                        strEstado = "Finalizado"
                    Case 8
                        strEstado = "Suspendido"

                    Case 9
                        strEstado = "Aplazado"
                    Case Else
                        strEstado = "Desconocido"
                End Select

                LCell.Value = strEstado
                uRow.Cells.Add(LCell)

                LCell = New DataGridViewTextBoxCell
                Try
                    LCell.Value = Trim(rs.Fields("Resultado").Value)

                Catch ex As Exception
                    LCell.Value = ""

                End Try
                uRow.Cells.Add(LCell)

                LCell = New DataGridViewTextBoxCell
                Try
                    LCell.Value = Trim(rs.Fields("HoraUlt").Value)
                Catch ex As Exception
                    LCell.Value = ""

                End Try

                uRow.Cells.Add(LCell)

                LCell = New DataGridViewTextBoxCell
                ' NImportaciones and Errores have no guard, so a Null in either ends the whole
                ' listing through the outer Catch.
                LCell.Value = Trim(rs.Fields("NImportaciones").Value)
                uRow.Cells.Add(LCell)

                LCell = New DataGridViewTextBoxCell
                LCell.Value = Trim(rs.Fields("Errores").Value)
                uRow.Cells.Add(LCell)

                LCell = New DataGridViewTextBoxCell
                Try
                    LCell.Value = Trim(rs.Fields("Servicios").Value)
                Catch ex As Exception
                    LCell.Value = ""
                End Try

                uRow.Cells.Add(LCell)
                LCell = New DataGridViewTextBoxCell
                Try
                    LCell.Value = Trim(rs.Fields("ServiciosFin").Value)
                Catch ex As Exception
                    LCell.Value = ""
                End Try

                uRow.Cells.Add(LCell)

                LCell = New DataGridViewTextBoxCell
                LCell.Value = Trim(rs.Fields("idPartido").Value)

                uRow.Cells.Add(LCell)

                LCell = New DataGridViewTextBoxCell
                LCell.Value = Trim(rs.Fields("idElvitra").Value)

                uRow.Cells.Add(LCell)

                LCell = New DataGridViewTextBoxCell
                Try
                    LCell.Value = Trim(rs.Fields("NombreF24").Value)
                Catch ex As Exception
                    LCell.Value = ""
                End Try

                uRow.Cells.Add(LCell)

                LCell = New DataGridViewTextBoxCell
                Try
                    LCell.Value = Trim(rs.Fields("FicheroLog").Value)
                Catch ex As Exception
                    LCell.Value = ""
                End Try
                uRow.Cells.Add(LCell)

                LCell = New DataGridViewTextBoxCell
                Try
                    LCell.Value = Trim(rs.Fields("idEquipacionLoc").Value)
                Catch ex As Exception
                    LCell.Value = ""
                End Try
                uRow.Cells.Add(LCell)

                LCell = New DataGridViewTextBoxCell
                Try
                    LCell.Value = Trim(rs.Fields("idEquipacionVis").Value)

                Catch ex As Exception
                    LCell.Value = ""
                End Try
                uRow.Cells.Add(LCell)

                ' The tint is applied per cell so that row selection can later overwrite and
                ' restore it cell by cell.
                If (bPOP = True) Then

                    For i = 0 To uRow.Cells.Count - 1
                        uRow.Cells(i).Style.BackColor = Color.LemonChiffon

                    Next i

                End If
                DG1.Rows.Add(uRow)
                rs.MoveNext()
            Loop


            rs.Close()
        Catch ex As Exception
            EnviarcorreoElvitraEs("", "ERROR IMPORTANDO PARTIDOS (programa Importer)", "Listando los partido activos. Comprueba si funciona. Err: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Builds one Partidos row from the competition's own Access base (Descripcion and Calendario)
    ''' rather than from MySQL, and skips it when a row for the same competition and match already
    ''' exists.
    ''' </summary>
    Sub IncluirPartidoEnListaAImportar(ByVal lCodC As Int32, ByVal lidPar As Int32, ByVal iTipoImportacion As Int16)
        Dim rs As DAO.Recordset
        Dim rs1 As DAO.Recordset

        Dim a As DaoBase
        Dim db As DAO.Database
        Dim sz As String
        Dim sz1 As String
        Dim sz2 As String
        Dim lIdComp As Int32
        Dim lCodFase As Int32
        Dim lIdElvitra As Int32
        Dim iEstadoP As Int16
        Dim lIdUnico As Int32
        Dim lTemporada As Int32
        Dim strBaseAccess As String

        ' Per-competition base with a five-digit name: lCodC 12 opens
        ' ...\Drasara\BasesDatos\00012.mdb.
        strBaseAccess = DiscoBases & "\Drasara\BasesDatos\" & String.Format("{0:00000}", lCodC) & ".mdb"
        a = New DaoBase
        db = a.OpenDatabase(strBaseAccess)

        sz = "SELECT idCompeElvitra, idSeasonElvitra, idUnico, Temporada From Descripcion"
        rs = db.OpenRecordset(sz, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If (rs.EOF = False) Then
            ' Temporada is not declared in this method; it keeps the season text that goes into
            ' NombreF24 below.
            Temporada = Trim(rs.Fields("idSeasonElvitra").Value)
            lIdComp = rs.Fields("idCompeElvitra").Value

            ' If reading either field throws, both fall back to 0.
            Try
                lIdUnico = rs.Fields("idUnico").Value
                lTemporada = rs.Fields("Temporada").Value
            Catch ex As Exception
                lIdUnico = 0
                lTemporada = 0

            End Try

        Else
            Temporada = ""
            lIdComp = 0
            lIdUnico = 0
            lTemporada = 0

        End If
        rs.Close()

        sz = "SELECT Local, Visitante, CodigoLocal, CodigoVisitante, Jornada, JornadaFase, CodFase, IdCal, Hora, CodTV, idCalElvitra, GsDirecto FROM Calendario WHERE IdCal = " & Trim(lidPar)

        rs = db.OpenRecordset(sz, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If (rs.EOF = False) Then
            ' IdCompeticion plus IdPartido is the key that prevents duplicates; an existing row
            ' means nothing is written.
            sz = "SELECT * FROM Partidos WHERE idCompeticion = " & Trim(lCodC) & " AND idPartido = " & Trim(lidPar)

            rs1 = bdImport.OpenRecordset(sz, DAO.RecordsetTypeEnum.dbOpenDynaset)
            'Evitar repetidos
            If (rs1.EOF = True) Then

                rs1.AddNew()
                rs1.Fields("IdCompeticion").Value = lCodC
                rs1.Fields("IdPartido").Value = lidPar
                ' Phase and round are summed here: CodFase 1, Jornada 3 and JornadaFase 2 give
                ' "01_05-Local - Visitante".
                sz = String.Format("{0:00}", rs.Fields("CodFase").Value) + "_" + String.Format("{0:00}", rs.Fields("Jornada").Value + rs.Fields("JornadaFase").Value)
                sz = sz & "-" & Trim(rs.Fields("Local").Value) & " - " & Trim(rs.Fields("Visitante").Value)

                rs1.Fields("Partido").Value = sz
                ' 99 is outside the codes the grid knows, so the new row shows Desconocido.
                rs1.Fields("Estado").Value = 99
                rs1.Fields("Resultado").Value = "Desconocido"
                lIdElvitra = rs.Fields("idCalElvitra").Value
                rs1.Fields("IdElvitra").Value = rs.Fields("idCalElvitra").Value
                If (rs.Fields("idCalElvitra").Value <> 0) Then
                    ' The name is f24-<idCompeElvitra>-<idSeasonElvitra>-<idCalElvitra>-eventdetails.xml,
                    ' left empty when idCalElvitra is 0.
                    rs1.Fields("NombreF24").Value = "f24-" & Trim(lIdComp) & "-" & Temporada & "-" & Trim(rs.Fields("idCalElvitra").Value) & "-eventdetails.xml"

                Else
                    rs1.Fields("NombreF24").Value = ""
                End If
                rs1.Fields("FechaImportacion").Value = FechaHoy
                rs1.Fields("HoraUlt").Value = ""
                rs1.Fields("NImportaciones").Value = 0
                ' Starts as 1, which the grid shows as Importandose and which the tick's
                ' ESTADO_IMPORTANDOSE test reads through the import list.
                rs1.Fields("EstadoImportacion").Value = 1S
                rs1.Fields("Errores").Value = 0
                rs1.Fields("CodFase").Value = rs.Fields("CodFase").Value
                rs1.Fields("Jornada").Value = rs.Fields("Jornada").Value + rs.Fields("JornadaFase").Value
                rs1.Fields("CodLocal").Value = rs.Fields("CodigoLocal").Value
                rs1.Fields("CodVisitante").Value = rs.Fields("CodigoVisitante").Value
                rs1.Fields("CodTV").Value = rs.Fields("CodTV").Value
                rs1.Fields("TipoImportacion").Value = iTipoImportacion

                sz1 = ""
                sz2 = ""
                ' sz1 and sz2 receive the services; the returned string is not kept, because
                ' strBaseAccess is reassigned below.
                strBaseAccess = GetServiciosPartido2MySql(lCodC, rs.Fields("CodigoLocal").Value, rs.Fields("CodigoVisitante").Value, rs.Fields("CodTV").Value, sz1, sz2, rs.Fields("GsDirecto").Value)

                rs1.Fields("Servicios").Value = sz1
                rs1.Fields("ServiciosFin").Value = sz2
                Try
                    rs1.Fields("idUnico").Value = lIdUnico
                    rs1.Fields("idTemp").Value = lTemporada

                Catch ex As Exception

                End Try

                ' If any one of the four lookups throws, all four fields get the fallback values,
                ' including any that had already been set.
                Try
                    rs1.Fields("PACOIL").Value = GetPACOIFromMySql(bdMySQL_OPTAES, rs.Fields("CodigoLocal").Value)
                    rs1.Fields("PACOIV").Value = GetPACOIFromMySql(bdMySQL_OPTAES, rs.Fields("CodigoVisitante").Value)
                    rs1.Fields("TVs").Value = GetTelevisiones(bdMySQL_OPTAES, rs.Fields("CodTV").Value)
                    rs1.Fields("TEQU").Value = GetTipoEquipoFromMySql(bdMySQL_OPTAES, lCodC)
                Catch ex As Exception
                    rs1.Fields("PACOIL").Value = ""
                    rs1.Fields("PACOIV").Value = ""
                    rs1.Fields("TVs").Value = ""

                    rs1.Fields("TEQU").Value = 1
                End Try


                ' Log name from competition, phase, round and both team codes: 12, 1, 5, 34 and
                ' 567 give F24_00012_01_05_0034_0567.log under DiscoBases\Drasara\log.
                strBaseAccess = "F24_" & String.Format("{0:00000}", rs1.Fields("IdCompeticion").Value) + "_"
                strBaseAccess = strBaseAccess & String.Format("{0:00}", rs1.Fields("CodFase").Value) + "_" + String.Format("{0:00}", rs1.Fields("Jornada").Value) + "_"
                strBaseAccess = strBaseAccess & String.Format("{0:0000}", rs1.Fields("CodLocal").Value) + "_" + String.Format("{0:0000}", rs1.Fields("CodVisitante").Value) + ".log"

                rs1.Fields("FicheroLog").Value = DiscoBases & "\Drasara\log\" & strBaseAccess


                ' Only a result of 1 saves without asking; otherwise the operator decides, and
                ' answering No closes the recordset without Update, which drops the pending
                ' AddNew.
                iEstadoP = GetPartidoSystemID(rs1.Fields("IdElvitra").Value)

                Dim iret As Short

                If (iEstadoP <> 1) Then
                    iret = MsgBox("Partido: " & sz & " no esta definido como Game_System=SSTZ en la base de Elvitra, quizas no recibas los archivos del directo. ¿Quieres añadir el partido a la lista de partidos a importar?. Si necesitas cambiarlo no lo añadas, casalo antes con el partido adecuado", vbYesNo, "Atención")
                    If (iret = MsgBoxResult.Yes) Then
                        rs1.Update(1, False)

                    End If

                Else
                    rs1.Update(1, False)

                End If

                rs1.Close()


            End If


        End If

        rs.Close()

        ' The per-competition base is opened and closed inside each call.
        a.CloseDatabase(db)
        a = Nothing

    End Sub


    ''' <summary>
    ''' Asks the operator to confirm any excluded matches, locks every editing control, logs both
    ''' lists, and starts Timer1.
    ''' </summary>
    Private Sub BtnComenzar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnComenzar.Click

        Dim i As Int16


        Cursor = Cursors.WaitCursor

        Dim sz As String
        Dim iret As Short

        ' A result other than NONE (in any letter case) is a list of excluded matches; answering
        ' No aborts the start and leaves every control as it was.
        sz = GetListaPartidos(FechaHoy, 2, 7)

        If (UCase(sz) <> "NONE") Then
            iret = MsgBox("LEE DETENIDAMENTE ESTE MENSAJE!!!" & vbCrLf & "Has seleccionado que los partidos (NO finalizados) de la siguiente lista NO SE IMPORTEN. Significa que debes tener una razón especifica para excluirlos, si no es asi vuelve a incluirlos." & vbCrLf & sz & vbCrLf & "¿Estas seguro de que NO QUIERES que estos partidos se importen?", vbYesNo, "Atención")
            If (iret = MsgBoxResult.No) Then
                Cursor = Cursors.Default
                MsgBox("Modifica el 'estado de importación' de los partidos de la lista", vbExclamation, "Atención")
                Exit Sub
            End If
            Call WriteLog("***** El operador ha confirmado que NO quiere Importar los siguinetes partidos: " + vbCrLf + sz, 1)
        End If

        ' Editing menus and buttons stay disabled while the timer runs; BtnDetener_Click turns
        ' them back on.
        BtnModificar.Enabled = False
        BtnAnadir.Enabled = False
        BtnAGsMix.Enabled = False
        BtnComenzar.Enabled = False
        BtnDetener.Visible = True
        BtnDetener.Enabled = True
        MnEstado.Enabled = False
        MnServicios.Enabled = False
        MnTipoImportacion.Enabled = False
        Call WriteLog("Info.: Starting to Import Matches", 1)


        sz = GetListaPartidos(FechaHoy, 1, -1)

        Call WriteLog("***** Matches to be imported: " + vbCrLf + sz, 1)

        sz = GetListaPartidos(FechaHoy, 2, -1)

        Call WriteLog("***** Matches not selected to be imported: " + vbCrLf + sz, 1)


        ' Runs once per start; the tick walks sPartidosImportandose up to NumPartidosImportandose
        ' and does not rebuild that list itself.
        Call HacerListaDePartidosImportandose()

        ' Each tick stops and restarts this timer itself, so it is enabled here only once.
        Timer1.Enabled = True
        ' Removes the title-bar close button while importing; BtnDetener_Click gives it back.
        ControlBox = False
        LbBusqueda.Visible = True
        LbProcesando.Visible = True


        LbBusqueda.Text = ""
        LbProcesando.Text = ""

        MnConfiguración.Enabled = False
        VerFicherosDeLogToolStripMenuItem.Enabled = True
        MnVerFichLog.Enabled = False
        MoverPartidoToolStripMenuItem.Enabled = False
        ActualizacionesToolStripMenuItem.Enabled = False


        Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Stops polling after SalvaPOLJugandose and gives back the controls that BtnComenzar_Click
    ''' disabled.
    ''' </summary>
    Private Sub BtnDetener_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDetener.Click
        Call WriteLog("Operator stop the Importing process", 1)
        Cursor = Cursors.WaitCursor

        ' Runs while the timer is still enabled, before the controls are unlocked.
        Call SalvaPOLJugandose()

        BtnModificar.Enabled = True
        BtnAnadir.Enabled = True
        BtnAGsMix.Enabled = True
        BtnComenzar.Enabled = True
        BtnDetener.Enabled = False
        Timer1.Enabled = False
        ControlBox = True
        LbBusqueda.Visible = True
        LbProcesando.Visible = True

        MnConfiguración.Enabled = True

        MnEstado.Enabled = True
        MnServicios.Enabled = True
        MnTipoImportacion.Enabled = True
        VerFicherosDeLogToolStripMenuItem.Enabled = True
        MnVerFichLog.Enabled = True
        MoverPartidoToolStripMenuItem.Enabled = True
        ActualizacionesToolStripMenuItem.Enabled = True

        Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' One polling pass: throttle the access-error mail, make sure the MySQL base is open, then for
    ''' each match being imported look for its F24 file and import it.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim i As Short
        Dim szFilef24 As String

        Dim szCompletoF24 As String
        Dim sz As String
        Dim iContError As Short

        ' Disabled for the whole pass so a long import or a Sleep cannot overlap the next tick;
        ' the Exit Sub in the reconnect loop returns before the re-enable at the end, so polling
        ' then stays off until BtnDetener and BtnComenzar are pressed.
        Timer1.Enabled = False


        LbBusqueda.Text = "Última busqueda: " & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)


        ' With TMaxEnvio 20, the fifth tick after a mail brings the counter to 25 (5, 10, 15, 20,
        ' 25), which clears the flag and allows another mail.
        TiempoEnvioAcceso = TiempoEnvioAcceso + 5
        If (TiempoEnvioAcceso > TMaxEnvio) Then
            bEnviadoErrorAcceso = False

        End If

        ' Exact matches only, so TMaxEnvio changes when the mail count is exactly 20, 100 or 500
        ' and then keeps that value; after the 20th mail a repeat needs 13 ticks (65 > 60).
        Select Case NEnviosAcceso
            Case Is = 20
                TMaxEnvio = 60

            Case Is = 100
                TMaxEnvio = 300
            Case Is = 500
                TMaxEnvio = 600

            ' Keeps the count from growing without bound: 501 matches no case, so TMaxEnvio stays
            ' at 600.
            Case Is = 30000
                NEnviosAcceso = 501
        End Select

        iContError = 0


        For i = 0 To NumPartidosImportandose - 1

            ' iContError counts attempts across all matches in this pass, and the pass ends once
            ' it passes 5, which the sixth attempt reaches; with a 5000 ms Sleep after each
            ' failure the form can be blocked for up to 30 seconds.
            While (bBaseMySqlOPTAES_Abierta = False)
                AbrirBaseMySqlElvitraES()
                iContError = iContError + 1
                If (bBaseMySqlOPTAES_Abierta = False) Then
                    Sleep(5000)
                End If
                If (iContError > 5) Then
                    Exit Sub
                End If
            End While

            ' Matches whose import state is not ESTADO_IMPORTANDOSE are skipped without touching
            ' the disk.
            If ((bBaseMySqlOPTAES_Abierta = True) AndAlso (sPartidosImportandose(i).estadoImportacion = ESTADO_IMPORTANDOSE)) Then
                szFilef24 = "F24_" + Trim(sPartidosImportandose(i).idpartido) & ".Xml"
                ' A file means the share is reachable, so the throttle goes back to its starting
                ' values.
                If (My.Computer.FileSystem.FileExists(DirectorioF24 + szFilef24) = True) Then
                    NEnviosAcceso = 0
                    bEnviadoErrorAcceso = False
                    TMaxEnvio = 20
                    TiempoEnvioAcceso = 0


                    ' Timestamp prefix yyyy_MM_dd_HH_mm_ss, placed in a folder named after
                    ' FechaHoy, so each arrival of the same file gets its own name.
                    sz = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)


                    sz = sz & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)


                    szCompletoF24 = DiscoBases & "\Drasara\Elvitra\Procesados\F24\" & FechaHoy & "\" & sz + "_" + szFilef24
                    Try
                        ' The copy goes first and the import runs on the copy; if the delete
                        ' fails, the file stays in DirectorioF24 and the next tick imports it
                        ' again under a new timestamp.
                        My.Computer.FileSystem.CopyFile(DirectorioF24 + szFilef24, szCompletoF24)
                        Try
                            My.Computer.FileSystem.DeleteFile(DirectorioF24 + szFilef24)

                        Catch ex As Exception
                            Call WriteLog("Error, No se puede eliminar el archivo: " + DirectorioF24 + szFilef24, 1)
                        End Try

                        ' Gets the archived path, the label to report progress in, and the index
                        ' into sPartidosImportandose.
                        Call ImportarF24(szCompletoF24, LbProcesando, i)

                        LbProcesando.Text = ""

                    Catch ex As Exception
                        Call WriteLog("Error copiando: " + DirectorioF24 + szFilef24 + " a " + szCompletoF24 + ". Error: " + ex.ToString, 1)
                    End Try


                Else
                    ' A missing file with a reachable directory is normal and does nothing; only a
                    ' missing directory leads to a log line and a mail.
                    If (My.Computer.FileSystem.DirectoryExists(DirectorioF24) = False) Then
                        ' Once a mail counts as sent, the pass stops checking the remaining
                        ' matches instead of logging again.
                        If (bEnviadoErrorAcceso = True) Then
                            Exit For
                        End If
                        Call WriteLog("Error accediendo: " & DirectorioF24 & ". No existe el directorio o no esta accesible. ", 1)
                        sz = "El programa Importer, que corre en la máquina " & Maquina & " no este importando partidos."
                        sz = sz + vbCrLf & "Error accediendo: " & DirectorioF24 & ". No existe el directorio o no esta accesible."
                        sz = sz + vbCrLf & "Lista de partidos 'Importandose' que no se immportran mientras existe este problema"
                        sz = sz + vbCrLf & GetListaPartidos(FechaHoy, 1, 7)
                        EnviarcorreoElvitraEs("", "ERROR IMPORTANDO PARTIDOS (programa Importer), " & Maquina, sz)
                        bEnviadoErrorAcceso = True
                        NEnviosAcceso = NEnviosAcceso + 1
                        TiempoEnvioAcceso = 0

                        ' At most one mail per pass; the remaining matches are skipped until the
                        ' next tick.
                        Exit For
                    End If

                End If
            End If

        Next i


        LbBusqueda.Text = "Última busqueda: " & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        ' Rebuilds the grid on every pass, which also clears the yellow selection.
        Call ListarPartidosEnCurso()

        If (bBaseElvitraAbierta = True) Then
            LbBase.Text = ""
        Else
            LbBase.Text = "Error: Base Elvitra no accesible"

        End If
        Me.Refresh()

        ' Reached only when the reconnect loop did not exit early.
        Timer1.Enabled = True
    End Sub


    Private Sub MnConfiguración_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnConfiguración.Click
        Dim FormPartido As FrmConfiguracion

        FormPartido = New FrmConfiguracion
        FormPartido.ShowDialog()
        FormPartido = Nothing
        ' Rebuilt after the dialog in case the configuration it edits changes what is shown.
        Call ListarPartidosEnCurso()
    End Sub

    Private Sub VerFicherosDeLogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VerFicherosDeLogToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Lists only rows whose FechaImportacion equals FechaHoy, so matches stored under later days
    ''' of the window do not appear; BtnEstado then applies the state chosen in CbEstados.
    ''' </summary>
    Private Sub MnEstado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnEstado.Click
        Dim sz As String
        Dim rs As DAO.Recordset


        iFormatoEstado = FORMATO_CAMBIAR_ESTADO_PARTIDO
        Frame2.Top = Frame1.Top
        Frame2.Left = Frame2.Left + 50
        ' Frame3 with the combo sits just right of Frame2.
        Frame3.Left = Frame2.Left + Frame2.Width + 2


        Frame1.Visible = False
        Frame2.Visible = True
        Frame3.Visible = True

        BtnModificar.Visible = False
        BtnAnadir.Visible = False
        BtnComenzar.Visible = False
        BtnDetener.Visible = False
        BtnALista.Visible = False


        Frame2.Text = "Seleccionar partidos a lo que cambiar el estado"

        sz = "SELECT * FROM Partidos WHERE FechaImportacion = '" & FechaHoy & "' ORDER BY IdCompeticion, IdPartido"


        rs = bdImport.OpenRecordset(sz, DAO.RecordsetTypeEnum.dbOpenDynaset)
        iFormatoProcedencia = FORMATO_MODIFICANDO
        Lst1.Items.Clear()
        Do While rs.EOF = False

            Lst1.Items.Add(New ELista(Trim(rs.Fields("Partido").Value), rs.Fields("IdCompeticion").Value, Trim(rs.Fields("IDPartido").Value)))
            rs.MoveNext()
        Loop
        rs.Close()
        ' CbEstados is shared by this screen, the import-type screen and the move screen, and each
        ' one reloads it.
        Call CargarEstadosCombo()

    End Sub

    Sub CargarEstadosCombo()
        CbEstados.Items.Clear()
        CbEstados.Text = ""
        ' Codes 0 to 8 match the texts ListarPartidosEnCurso shows for Estado; code 9 (Aplazado)
        ' is shown there but not offered here.
        CbEstados.Items.Add(New ELista("Sin comenzar", 0, ""))
        CbEstados.Items.Add(New ELista("Primera parte", 1, ""))
        CbEstados.Items.Add(New ELista("Descanso", 2, ""))
        CbEstados.Items.Add(New ELista("Segunda parte", 3, ""))
        CbEstados.Items.Add(New ELista("1ª. parte prorroga", 4, ""))
        CbEstados.Items.Add(New ELista("2ª. parte prorroga", 5, ""))

        CbEstados.Items.Add(New ELista("En serie de penaltis", 6, ""))
        CbEstados.Items.Add(New ELista("Finalizado", 7, ""))

        CbEstados.Items.Add(New ELista("Suspendido", 8, ""))

    End Sub
    ''' <summary>
    ''' 1 and 2 are the TipoImportacion values that the grid shows as Elvitra and MIX.
    ''' </summary>
    Sub CargarTiposImportacion()
        ' Clears whatever the shared combo held from an earlier screen.
        CbEstados.Items.Clear()
        CbEstados.Text = ""
        CbEstados.Items.Add(New ELista("Importar datos de Elvitra", 1, ""))
        CbEstados.Items.Add(New ELista("Importar datos de GsMix", 2, ""))

    End Sub

    ''' <summary>
    ''' iFormatoEstado, set by the menu that opened the screen, chooses between import type, moving
    ''' a match and, by default, changing the match state.
    ''' </summary>
    Private Sub BtnEstado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEstado.Click
        Dim i As Short
        Dim idcompeticion As Int32
        Dim IdPartido As Int32
        Dim iMaq As Short
        Dim sz As String = ""

        Select Case iFormatoEstado
            Case Is = FORMATO_CAMBIAR_TIPO_IMPORTACION
                ' Both checks return before anything is written, leaving the screen open.
                If CbEstados.SelectedIndex < 0 Then


                    MsgBox("Hay que seleccionar un tipo de importación.", vbCritical, "Atención")
                    Exit Sub
                End If

                If Lst1.CheckedItems.Count <= 0 Then


                    MsgBox("Hay que seleccionar algún partido.", vbCritical, "Atención")
                    Exit Sub
                End If

                Cursor = Cursors.WaitCursor


                For i = 0 To Lst1.CheckedItems.Count - 1

                    idcompeticion = Lst1.CheckedItems(i).INDICE
                    IdPartido = Lst1.CheckedItems(i).INDICEalfa
                    ' The combo item carries the type, 1 or 2, as loaded by
                    ' CargarTiposImportacion.
                    Call CambiarTipoImportacionAlpartido(idcompeticion, IdPartido, CbEstados.SelectedItem.indice)
                Next i


                Cursor = Cursors.Default
                MsgBox("Proceso de cambio de Tipo de Importación Finalizado", vbInformation, "Atención")

                Frame3.Visible = False
                Frame2.Visible = False
                Frame1.Visible = True

                BtnModificar.Visible = True
                BtnModificar.Enabled = True
                BtnAnadir.Visible = True
                BtnAnadir.Enabled = True

                BtnComenzar.Visible = True
                BtnComenzar.Enabled = True
                BtnDetener.Visible = True
                BtnDetener.Enabled = False


                Call ListarPartidosEnCurso()
                ' Undoes the 50-pixel shift made when the screen was opened.
                Frame2.Left = Frame2.Left - 50

            Case Is = FORMATO_MOVER_PARTIDO

                If CbEstados.SelectedIndex < 0 Then


                    MsgBox("Hay que seleccionar una máquina.", vbCritical, "Atención")
                    Exit Sub
                End If

                ' A move takes exactly one match; zero or several checked items are both refused.
                If (Lst1.CheckedItems.Count <= 0) Or (Lst1.CheckedItems.Count > 1) Then
                    MsgBox("Hay que seleccionar solo un partido.", vbCritical, "Atención")
                    Exit Sub
                End If

                MaquinaMov = CbEstados.SelectedItem.nombre
                idMaquinaMov = CbEstados.SelectedItem.indice

                ' The string returned here is the root that MoverPartido puts before
                ' \Drasara\Partidos\ on the target machine.
                sz = Funciones_MIRARIX.GetDiscoFromMaquinaMySql(idMaquinaMov, "", "DiscoDat")
                iMaq = MoverPartido(Lst1.CheckedItems(0).indice, Lst1.CheckedItems(0).indicealfa, sz)
                ' MoverPartido returns 0 on success and 1 when a copy or the registration on the
                ' target fails.
                If (iMaq = 0) Then
                    MsgBox("Partido movido a la máquina seleccionada. Ahora debes quitarlo del proceso de importación para continuarlo con el GsMix.", vbCritical, "Atención")
                Else
                    MsgBox("No se ha podido mover el partido. Arregla lo necesario e intentalo de nuevo", vbCritical, "Atención")
                End If

                Frame3.Visible = False
                Frame2.Visible = False
                Frame1.Visible = True

                BtnModificar.Visible = True
                BtnModificar.Enabled = True
                BtnAnadir.Visible = True
                BtnAnadir.Enabled = True

                BtnComenzar.Visible = True
                BtnComenzar.Enabled = True
                BtnDetener.Visible = True
                BtnDetener.Enabled = False
                BtnAGsMix.Visible = True
                BtnAGsMix.Enabled = True


                Call ListarPartidosEnCurso()
                Frame2.Left = Frame2.Left - 50


            ' Used for FORMATO_CAMBIAR_ESTADO_PARTIDO and for any other value that no earlier Case
            ' matched.
            Case Else

                If CbEstados.SelectedIndex < 0 Then


                    MsgBox("Hay que seleccionar un estado de partido.", vbCritical, "Atención")
                    Exit Sub
                End If

                If Lst1.CheckedItems.Count <= 0 Then


                    MsgBox("Hay que seleccionar algún partido.", vbCritical, "Atención")
                    Exit Sub
                End If

                Cursor = Cursors.WaitCursor


                For i = 0 To Lst1.CheckedItems.Count - 1

                    idcompeticion = Lst1.CheckedItems(i).INDICE
                    IdPartido = Lst1.CheckedItems(i).INDICEalfa
                    ' Each match is handled on its own; CambiarEstadoAlpartido swallows its
                    ' errors, so a failure on one match does not stop the others or change the
                    ' final message.
                    Call CambiarEstadoAlpartido(idcompeticion, IdPartido, CbEstados.SelectedItem.indice)
                Next i


                Cursor = Cursors.Default
                MsgBox("Proceso de cambio de estado Finalizado y archivos XML generados", vbInformation, "Atención")

                Frame3.Visible = False
                Frame2.Visible = False
                Frame1.Visible = True

                BtnModificar.Visible = True
                BtnModificar.Enabled = True
                BtnAnadir.Visible = True
                BtnAnadir.Enabled = True

                BtnComenzar.Visible = True
                BtnComenzar.Enabled = True
                BtnDetener.Visible = True
                BtnDetener.Enabled = False


                Call ListarPartidosEnCurso()
                Frame2.Left = Frame2.Left - 50
        End Select

    End Sub

    ''' <summary>
    ''' Writes the new state into the match's own base and regenerates its live XML; state 7 also
    ''' stops the import, writes the end-of-match XML and updates line-ups. Any exception is
    ''' swallowed without a message.
    ''' </summary>
    Sub CambiarEstadoAlpartido(ByVal lCodC As Int32, ByVal lidPar As Int32, ByVal iCodEstado As Int16)
        Dim sz As String
        Dim rs As DAO.Recordset
        Dim rs1 As DAO.Recordset
        Dim a As DaoBase
        Dim db As DAO.Database
        Dim strBase As String
        Dim strBaseAccessPOL As String
        Dim strBaseLog As String
        Dim NDB As String

        sz = "SELECt * FROM Partidos WHERE idCompeticion = " & Trim(lCodC) & " AND idPartido = " & Trim(lidPar)

        rs = bdImport.OpenRecordset(sz, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Try

            If (rs.EOF = False) Then
                ' Base name from competition, phase, round and teams: 12, 1, 5, 34 and 567 give
                ' 00012_01_05_0034_0567.mdb under DiscoBases\Drasara\Partidos\00012.
                NDB = String.Format("{0:00000}", lCodC) + "_"
                NDB = NDB & String.Format("{0:00}", rs.Fields("CodFase").Value) + "_" + String.Format("{0:00}", rs.Fields("Jornada").Value) + "_"
                NDB = NDB + String.Format("{0:0000}", rs.Fields("CodLocal").Value) + "_" + String.Format("{0:0000}", rs.Fields("CodVisitante").Value) + ".mdb"

                strBaseAccessPOL = "POL_" & NDB

                NDB = DiscoBases & "\Drasara\Partidos\" & String.Format("{0:00000}", lCodC) + "\" & NDB

                strBaseAccessPOL = DiscoBases & "\Drasara\Partidos\" & String.Format("{0:00000}", lCodC) + "\" & strBaseAccessPOL

                strBaseLog = Trim(rs.Fields("FicheroLog").Value)

                ' A match that was never imported has no base, so only the message is shown and
                ' nothing is changed.
                If (My.Computer.FileSystem.FileExists(NDB) = False) Then
                    MsgBox("No existe la la base : " & NDB & ". El partido " & Trim(rs.Fields("Partido").Value) & "  No se ha importado nunca", vbCritical, "Atención")
                    rs.Close()
                    Exit Sub

                End If

                sz = "SELECT CodEstadoPartido FROM DatosGenerales"
                a = New DaoBase

                db = a.OpenDatabase(NDB)
                rs1 = db.OpenRecordset(sz, DAO.RecordsetTypeEnum.dbOpenDynaset)
                ' Only the first DatosGenerales row is changed.
                If (rs1.EOF = False) Then
                    rs1.Edit()
                    rs1.Fields("CodEstadoPartido").Value = iCodEstado
                    rs1.Update(1, False)
                End If

                rs1.Close()

                a.CloseDatabase(db)
                a = Nothing

                ' CrearXMLDirecto and the two end-of-match calls take no arguments and work on
                ' whatever bdPartidoADO holds, so this must be assigned first.
                bdPartidoADO = AbrirBaseAccessEnAdo(DiscoBases, NDB)

                Call CrearXMLDirecto()

                ' 7 is the code shown as Finalizado; a finished match is set to import state 2
                ' (Detenido) so the tick skips it.
                If (iCodEstado = 7) Then
                    rs.Edit()

                    rs.Fields("EstadoImportacion").Value = 2S
                    Call GenerarXML_FinPartido()

                    Call ActualizarAlineacionEnJugadoresTemporadas()

                    ' The Partidos change is saved only after both calls; if either throws, the
                    ' Catch leaves the edit unsaved.
                    rs.Update(1, False)
                End If

                bdPartidoADO.Close()


            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Lists today's matches with their current type, then loads the two types into CbEstados for
    ''' BtnEstado_Click.
    ''' </summary>
    Private Sub MnTipoImportacion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnTipoImportacion.Click
        Dim sz As String
        Dim rs As DAO.Recordset

        iFormatoEstado = FORMATO_CAMBIAR_TIPO_IMPORTACION
        Frame2.Top = Frame1.Top
        Frame2.Left = Frame2.Left + 50
        Frame3.Left = Frame2.Left + Frame2.Width + 2


        Frame1.Visible = False
        Frame2.Visible = True
        Frame3.Visible = True

        BtnModificar.Visible = False
        BtnAnadir.Visible = False
        BtnComenzar.Visible = False
        BtnDetener.Visible = False
        BtnALista.Visible = False


        Frame2.Text = "Seleccionar partido a cambiar tipo importación"

        sz = "SELECT * FROM Partidos WHERE FechaImportacion = '" & FechaHoy & "' ORDER BY IdCompeticion, IdPartido"


        rs = bdImport.OpenRecordset(sz, DAO.RecordsetTypeEnum.dbOpenDynaset)
        iFormatoProcedencia = FORMATO_MODIFICANDO
        Lst1.Items.Clear()
        Dim sz2 As String
        Do While rs.EOF = False
            sz2 = ""
            ' The (Elvitra) or (Mix) suffix is only for display; the list item still carries
            ' IdCompeticion and IdPartido.
            Select Case rs.Fields("TipoImportacion").Value
                Case 1
                    sz2 = "(Elvitra)"
                Case 2
                    sz2 = "(Mix)"
            End Select
            Lst1.Items.Add(New ELista(Trim(rs.Fields("Partido").Value) & " " & sz2, rs.Fields("IdCompeticion").Value, Trim(rs.Fields("IDPartido").Value)))
            rs.MoveNext()
        Loop
        rs.Close()
        Call CargarTiposImportacion()
        BtnEstado.Text = "Cambiar Tipo de Importación"

    End Sub

    ''' <summary>
    ''' Rewrites TipoImportacion for one Partidos row and logs the change, or the error, to
    ''' FicheroLogGeneral; a missing row changes nothing and logs nothing.
    ''' </summary>
    Sub CambiarTipoImportacionAlpartido(ByVal lidCodC As Int32, ByVal lidPar As Int32, ByVal iTipoImportacion As Short)
        Dim sz As String
        Dim rs As DAO.Recordset

        sz = "SELECT * FROM Partidos WHERE idCompeticion = " & Trim(lidCodC) & " AND idPartido = " & Trim(lidPar)
        Try
            rs = bdImport.OpenRecordset(sz, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If (rs.EOF = False) Then
                rs.Edit()
                rs.Fields("TipoImportacion").Value = iTipoImportacion
                rs.Update(1, False)

                Call WriteLogPartido(FicheroLogGeneral, "Actualizado el tipo de Importación al partido = " & Trim(rs.Fields("Partido").Value) & ", TipoImportacion = " & Trim(iTipoImportacion), 2)

            End If
            rs.Close()
        Catch ex As Exception
            Call WriteLogPartido(FicheroLogGeneral, "Error cambiando tipo importación al partido: IdComp = " & Trim(lidCodC) & ", IdPar = " & Trim(lidPar) & ", Err: " & ex.ToString, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Paints the clicked row yellow and gives the previously selected row back its POP or white
    ''' colour; any error, such as a stale index, is ignored.
    ''' </summary>
    Private Sub DG1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DG1.CellMouseClick

        Try
            Dim scolor As Color
            Dim o As Short
            Dim irow As Short
            irow = DG1.CurrentRow.Index

            If (OldSelRow > -1) Then
                ' Column 9 holds Servicios, the same text ListarPartidosEnCurso tests for POP when
                ' it tints a row.
                If (InStr(DG1.Item(9, OldSelRow).Value, "POP") <> 0) Then
                    scolor = Color.LemonChiffon

                Else
                    scolor = Color.White

                End If

                For o = 0 To DG1.Columns.Count - 1

                    DG1.Item(o, OldSelRow).Style.BackColor = scolor

                Next
            End If
            ' Saved before painting so the next click can restore this row.
            OldSelRow = irow

            For o = 0 To DG1.Columns.Count - 1

                DG1.Item(o, irow).Style.BackColor = Color.Yellow

            Next


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as BtnAnadir_Click but for GsMix: items are not pre-checked and BtnALista stays
    ''' hidden until Lst1_SelectedIndexChanged shows it when an item is selected.
    ''' </summary>
    Private Sub BtnAGsMix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAGsMix.Click
        Frame1.Visible = False
        Frame2.Visible = True

        Frame2.Top = Frame1.Top
        Frame2.Left = Frame2.Left + 50


        BtnAnadir.Visible = False
        BtnAGsMix.Visible = False

        BtnModificar.Visible = False
        BtnModificar.Enabled = False
        BtnComenzar.Visible = False
        BtnDetener.Visible = False


        BtnALista.Text = "Añadir a la Lista"
        Frame2.Text = "Añadir a importados tipo GsMix"

        Cursor = Cursors.WaitCursor

        Call SeleccionarPartidosMySql(FechaHoy)
        iFormatoProcedencia = FORMATO_ANADIENDO

        BtnALista.Text = "Añadir partidos"
        ' Set before the empty-list check, so it holds MIX even when nothing can be added.
        iTipoImportacion = TIPO_IMPORTACION_MIX

        If (Lst1.Items.Count = 0) Then
            Frame2.Visible = False
            MsgBox("Todos los partidos que deben narrarse en directo están incluidos en la lista", vbCritical, "Atención")
            Frame1.Visible = True


            BtnModificar.Visible = True
            BtnModificar.Enabled = True
            BtnAnadir.Visible = True
            BtnAnadir.Enabled = True
            BtnAGsMix.Visible = True
            BtnAGsMix.Enabled = True
            BtnComenzar.Visible = True
            BtnComenzar.Enabled = True
            BtnDetener.Visible = True
            BtnDetener.Enabled = False
            Call ListarPartidosEnCurso()
            Cursor = Cursors.Default

            Exit Sub

        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub MnServicios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnServicios.Click
        ' This mode works through CbEstados alone: picking a match in the combo starts the edit in
        ' CbEstados_SelectedIndexChanged, so BtnEstado is hidden too.
        iFormatoProcedencia = FORMATO_CAMBIAR_SEVICIOS

        Frame2.Top = Frame1.Top
        Frame2.Left = Frame2.Left + 50
        Frame3.Left = Frame2.Left + Frame2.Width + 2


        Frame1.Visible = False
        Frame2.Visible = False
        Frame3.Visible = True
        Frame3.Top = DG1.Top
        Frame3.Left = BtnAGsMix.Left

        BtnModificar.Visible = False
        BtnAnadir.Visible = False
        BtnComenzar.Visible = False
        BtnDetener.Visible = False
        BtnALista.Visible = False
        BtnEstado.Visible = False
        BtnAGsMix.Visible = False

        Frame3.Text = "Seleccionar partido a cambiar servicios"

        ' Loads matches into the combo that otherwise holds states, types or machines.
        Call CargarPartidosEnCombo(CbEstados)
    End Sub

    Private Sub CbEstados_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbEstados.SelectedIndexChanged
        Dim sz, sz1 As String

        ' The combo also serves other screens, so the edit runs only in the services mode.
        If (iFormatoProcedencia = FORMATO_CAMBIAR_SEVICIOS) Then
            If (CbEstados.SelectedIndex > -1) Then
                sz = CbEstados.SelectedItem.nombre
                sz1 = GetServicios(CbEstados.SelectedItem.indice, CbEstados.SelectedItem.indicealfa)


                ' Pre-filled with the current services; cancelling the InputBox returns an empty
                ' string, which is still passed to ActualizarServicios.
                sz1 = InputBox("Añade o elimina el servicio que necesites pero respeta el formato, tres letras por servicio separados por coma", "Atención", sz1)


                Call ActualizarServicios(CbEstados.SelectedItem.indice, CbEstados.SelectedItem.indicealfa, sz1)
                MsgBox("Servicios actualizados para el partido " & sz & ". Servicios actuales: " & sz1, vbInformation, "Atención")

                CbEstados.Text = ""
                ' Resetting the index raises this event again; the SelectedIndex > -1 test stops
                ' that second call from doing anything.
                CbEstados.SelectedIndex = -1

                Frame3.Visible = False
                Frame2.Visible = False
                Frame1.Visible = True

                BtnModificar.Visible = True
                BtnModificar.Enabled = True
                BtnAnadir.Visible = True
                BtnAnadir.Enabled = True

                BtnComenzar.Visible = True
                BtnComenzar.Enabled = True
                BtnDetener.Visible = True
                BtnAGsMix.Visible = True
                BtnAGsMix.Enabled = True

                BtnDetener.Enabled = False
                BtnEstado.Visible = True


                Call ListarPartidosEnCurso()

            End If
        End If
    End Sub

    ''' <summary>
    ''' The only way BtnALista becomes visible on screens that open with it hidden, such as the
    ''' GsMix add and kit update screens.
    ''' </summary>
    Private Sub Lst1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Lst1.SelectedIndexChanged
        If (Lst1.SelectedIndex > -1) Then

            BtnALista.Visible = True
            BtnALista.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Warns first, then lists today's matches and loads the machines into CbEstados;
    ''' BtnEstado_Click performs the move.
    ''' </summary>
    Private Sub MoverPartidoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoverPartidoToolStripMenuItem.Click
        Dim sz As String
        Dim rs As DAO.Recordset

        MsgBox("Esta opción solo debe usarse si quieres mover un partido a otra máquina para continuarlo con GsMix. Asegurate que la máquina esta arrancada.", vbExclamation, "Atención")
        iFormatoEstado = FORMATO_MOVER_PARTIDO
        Frame2.Top = Frame1.Top
        Frame2.Left = Frame2.Left + 50
        Frame3.Left = Frame2.Left + Frame2.Width + 2


        Frame1.Visible = False
        Frame2.Visible = True
        Frame3.Visible = True

        BtnModificar.Visible = False
        BtnAnadir.Visible = False
        BtnComenzar.Visible = False
        BtnDetener.Visible = False
        BtnALista.Visible = False
        BtnAGsMix.Visible = False

        Frame2.Text = "Selecciona el partido a mover"

        sz = "SELECT * FROM Partidos WHERE FechaImportacion = '" & FechaHoy & "' ORDER BY IdCompeticion, IdPartido"


        rs = bdImport.OpenRecordset(sz, DAO.RecordsetTypeEnum.dbOpenDynaset)


        Lst1.Items.Clear()

        Do While rs.EOF = False

            Lst1.Items.Add(New ELista(Trim(rs.Fields("Partido").Value), rs.Fields("IdCompeticion").Value, Trim(rs.Fields("IDPartido").Value)))
            rs.MoveNext()
        Loop
        rs.Close()
        Frame3.Text = "Selecciona máquina a la que mover el partido"

        BtnEstado.Text = "Mover partido"

        Call CargarMaquinasMySql(CbEstados, "")

    End Sub

    ''' <summary>
    ''' Copies a match's last good base and its POL base to another machine and registers it there;
    ''' returns 0 on success, 1 on a failed copy or registration, and 0 when no Partidos row
    ''' matches, in which case nothing is copied.
    ''' </summary>
    Function MoverPartido(ByVal idComp As Int32, ByVal idPart As Int32, ByVal szMaquina As String) As Short
        Dim bret As Boolean
        ' False converts to 0, the success value.
        MoverPartido = False
        Dim sz As String
        Dim rs As DAO.Recordset
        Dim szBase As String
        Dim szBasePOL As String
        Dim SLocal As String

        sz = "SELECT * FROM Partidos WHERE idCompeticion = " & Trim(idComp) & " AND idPartido = " & Trim(idPart)


        rs = bdImport.OpenRecordset(sz, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If (rs.EOF = False) Then
            szBase = String.Format("{0:00000}", rs.Fields("IdCompeticion").Value) + "_"
            szBase = szBase & String.Format("{0:00}", rs.Fields("CodFase").Value) + "_" + String.Format("{0:00}", rs.Fields("Jornada").Value) + "_"
            szBase = szBase + String.Format("{0:0000}", rs.Fields("CodLocal").Value) + "_" + String.Format("{0:0000}", rs.Fields("CodVisitante").Value) + ".Mdb"

            szBasePOL = "POL_" & String.Format("{0:00000}", rs.Fields("IdCompeticion").Value) + "_"
            szBasePOL = szBasePOL & String.Format("{0:00}", rs.Fields("CodFase").Value) + "_" + String.Format("{0:00}", rs.Fields("Jornada").Value) + "_"
            szBasePOL = szBasePOL + String.Format("{0:0000}", rs.Fields("CodLocal").Value) + "_" + String.Format("{0:0000}", rs.Fields("CodVisitante").Value) + ".Mdb"


            SLocal = szMaquina + "\Drasara\Partidos\" & String.Format("{0:00000}", rs.Fields("IdCompeticion").Value) + "\"


            sz = DiscoBases & "\Drasara\Partidos\" & String.Format("{0:00000}", rs.Fields("IdCompeticion").Value) + "\" & szBase
            ' The whole path is uppercased before the replace: ...\00012_01_05_0034_0567.Mdb
            ' becomes ...\00012_01_05_0034_0567_ULTIMAOK.Mdb, with the suffix in its given case.
            sz = Replace(UCase(sz), ".MDB", "_UltimaOK.Mdb")
            Call ObtenerStringJugadas(sz)


            Try
                ' The UltimaOK copy lands on the target under the plain base name and overwrites
                ' any file already there.
                My.Computer.FileSystem.CopyFile(sz, SLocal & szBase, True)
            Catch ex As Exception
                MsgBox("No se puede copiar " & sz & " a " & SLocal & szBase & ". Comprueba si todo esta bien. Err: " & ex.ToString, vbCritical, "Atención")
                MoverPartido = 1
                Exit Function
            End Try

            sz = DiscoBases & "\Drasara\Partidos\" & String.Format("{0:00000}", rs.Fields("IdCompeticion").Value) + "\" & szBasePOL

            Try
                My.Computer.FileSystem.CopyFile(sz, SLocal & szBasePOL, True)
            Catch ex As Exception
                MsgBox("No se puede copiar " & sz & " a " & SLocal & szBasePOL & ". Comprueba si todo esta bien. Err: " & ex.ToString, vbCritical, "Atención")
                MoverPartido = 1
                Exit Function
            End Try
            ' Registration gets a c:\Drasara\Partidos\ path with the plain base name, and a False
            ' result returns 1.
            bret = DarDeAltaPartidoEnBasePartidosMaquinaAMover(szMaquina, idComp, idPart, "c:\Drasara\Partidos\" & szBase)

            If (bret = False) Then
                MoverPartido = 1

            End If
        End If
        rs.Close()

    End Function
    Private Sub MnVerFichLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnVerFichLog.Click
        Dim FieldLog As FrmLog
        FieldLog = New FrmLog
        FieldLog.ShowDialog()
        FieldLog = Nothing

    End Sub

    ''' <summary>
    ''' Opens URLRecepciones with the shell's default handler; the Process object declared above is
    ''' not used.
    ''' </summary>
    Private Sub MnArcRecibidos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnArcRecibidos.Click
        Dim pro As New Process
        Process.Start(URLRecepciones)

    End Sub

    Private Sub ActualizarJugadoresToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActualizarJugadoresToolStripMenuItem.Click
        Cursor = Cursors.WaitCursor
        Call ActualizarJugadores()
        Cursor = Cursors.Default
    End Sub

    Private Sub ActualizarEquipacionesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActualizarEquipacionesToolStripMenuItem.Click
        ' Lists today's matches; BtnALista appears once an item is selected and then opens
        ' FrmEquipaciones for each checked match.
        iFormatoProcedencia = FORMATO_ACTUALIZAR_EQUIPACIONES


        Frame2.Top = Frame1.Top
        Frame2.Left = Frame2.Left + 50


        Frame1.Visible = False
        Frame2.Visible = True
        Frame3.Visible = False

        BtnModificar.Visible = False
        BtnAnadir.Visible = False
        BtnComenzar.Visible = False
        BtnDetener.Visible = False
        BtnALista.Visible = False
        BtnAGsMix.Visible = False

        Frame2.Text = "Selecciona partido(s) "

        Dim sz As String
        Dim rs As DAO.Recordset

        sz = "SELECT * FROM Partidos WHERE FechaImportacion = '" & FechaHoy & "' ORDER BY IdCompeticion, IdPartido"

        rs = bdImport.OpenRecordset(sz, DAO.RecordsetTypeEnum.dbOpenDynaset)


        Lst1.Items.Clear()

        Do While rs.EOF = False

            Lst1.Items.Add(New ELista(Trim(rs.Fields("Partido").Value), rs.Fields("IdCompeticion").Value, Trim(rs.Fields("IDPartido").Value)))
            rs.MoveNext()
        Loop
        rs.Close()
        BtnALista.Text = "Actualizar equipaciones"

    End Sub

    ''' <summary>
    ''' Fills Lst1 with calendar matches for FechaHoy and the next DiasAdicionales days that have
    ''' idCalElvitra &gt; 0 and GSDirecto &gt; 0 and are not yet being imported. It overwrites lIdCSel
    ''' and sNbCSel as it goes.
    ''' </summary>
    Sub SeleccionarPartidosMySql(ByVal szFecha As String)
        Dim rs As ADODB.Recordset
        Dim rs1 As ADODB.Recordset

        Dim i As Int32
        Dim sz As String
        Dim sz1 As String
        Dim iDirectosElvitra As Int16

        ' Only competitions with idDeporte 1 or 101 and idDirectosElvitra = 1 are read.
        sz = "SELECT idCompe, nbCompe, idCompeElvitra, idSeasonElvitra, idDirectosElvitra FROM Competiciones " & _
             "WHERE (idDeporte = 1 OR idDeporte = 101) AND idDirectosElvitra  = 1"

        rs = New ADODB.Recordset
        rs.Open(sz, bdMySQL_OPTAES)

        Lst1.Items.Clear()
        Do While rs.EOF = False
            lIdCSel = rs.Fields("idCompe").Value
            sNbCSel = Trim(rs.Fields("nbCompe").Value)

            iDirectosElvitra = rs.Fields("idDirectosElvitra").Value
            ' The WHERE clause already requires idDirectosElvitra = 1, so this test always passes.
            If (iDirectosElvitra = 1) Then
                sz = "SELECT nbLoc, nbVis, idLoc, idVis, Jornada, CodFase, idCal, Hora, idCalElvitra FROM Calendario WHERE"
                sz = sz & " idCompe = " & Trim(lIdCSel)
                sz = sz & " AND ( Fecha = '" & Trim(szFecha) & "'"
                ' The extra days are derived from FechaHoy, while the first date uses szFecha;
                ' calls in this form pass FechaHoy, so both start on the same day.
                For i = 1 To DiasAdicionales
                    Dim fecha As DateTime = New DateTime(CType(Mid(FechaHoy, 1, 4), Int16), CType(Mid(FechaHoy, 5, 2), Int16), CType(Mid(FechaHoy, 7, 2), Int16))
                    fecha = fecha.AddDays(i)
                    Dim sFecha As String
                    sFecha = String.Format("{0:0000}", fecha.Year) + String.Format("{0:00}", fecha.Month) + String.Format("{0:00}", fecha.Day)
                    sz = sz & " OR Fecha = '" & sFecha & "'"

                Next
                sz = sz & ")"
                sz = sz & " AND idCalElvitra > 0 "
                sz = sz & " AND GSDirecto > 0"

                sz = sz & " ORDER BY Hora"

                rs1 = New ADODB.Recordset
                rs1.Open(sz, bdMySQL_OPTAES)

                Do While rs1.EOF = False

                    ' Matches that CheckIfPartidoImportandose reports as already imported are left
                    ' out of the list.
                    If (CheckIfPartidoImportandose(lIdCSel, rs1.Fields("idCal").Value, szFecha) = False) Then
                        sz1 = String.Format("{0:00000}", lIdCSel) & " - " & String.Format("{0:00}", rs1.Fields("CodFase").Value) + "_" + String.Format("{0:00}", rs1.Fields("Jornada").Value)


                        sz1 = sz1 & " - " & Trim(rs1.Fields("nbLoc").Value) & " - " & Trim(rs1.Fields("nbVis").Value)

                        ' Shown as "00012 - 01_05 - Local - Visitante", with idCal as the item's
                        ' second argument and the competition id as its third.
                        Lst1.Items.Add(New ELista(sz1, rs1.Fields("idCal").Value, Trim(lIdCSel)))

                    End If
                    rs1.MoveNext()

                Loop
                rs1.Close()
                rs1 = Nothing

            End If

            rs.MoveNext()
        Loop

        rs.Close()
        rs = Nothing

    End Sub

    ''' <summary>
    ''' MySQL form of the row builder used by both the manual and the automatic add; unlike the
    ''' Access form, it keeps Jornada as it is, takes the date from the calendar, and also stores
    ''' the sport and both kits.
    ''' </summary>
    Sub IncluirPartidoEnListaAImportarMySql(ByVal lCodC As Int32, ByVal lidPar As Int32, ByVal iTipoImportacion As Int16)
        Dim rs As ADODB.Recordset
        Dim rs1 As DAO.Recordset
        Dim sz As String
        Dim sz1 As String
        Dim sz2 As String
        Dim szLog As String
        Dim lIdComp As Int32
        Dim lCodFase As Int32
        Dim lIdElvitra As Int32
        Dim iEstadoP As Int16
        Dim lIdUnico As Int32
        Dim lTemporada As Int32
        Dim lIdDeporte As Int32

        ' When no competition row is found, the Elvitra ids, sport, unique id and season all fall
        ' back to 0 or empty.
        sz = "SELECT idCompeElvitra, idSeasonElvitra, idCompeUnico, Temporada, idDeporte FROM Competiciones"
        sz = sz & " WHERE idCompe = " & Trim(lCodC)

        rs = New ADODB.Recordset
        rs.Open(sz, bdMySQL_OPTAES)


        If (rs.EOF = False) Then
            Temporada = Trim(rs.Fields("idSeasonElvitra").Value)
            lIdComp = rs.Fields("idCompeElvitra").Value
            lIdDeporte = rs.Fields("idDeporte").Value
            Try
                lIdUnico = rs.Fields("idCompeUnico").Value
                lTemporada = rs.Fields("Temporada").Value
            Catch ex As Exception
                lIdUnico = 0
                lTemporada = 0

            End Try

        Else
            Temporada = ""
            lIdComp = 0
            lIdDeporte = 0
            lIdUnico = 0
            lTemporada = 0

        End If
        rs.Close()
        rs = Nothing
        sz = "SELECT nbLoc, nbVis, idLoc, idVis, Jornada, CodFase, idCal, Hora, idTV, idCalElvitra, GSDirecto, Fecha FROM Calendario WHERE"
        sz = sz & " idCompe = " & Trim(lCodC)
        sz = sz & " AND idCal = " & Trim(lidPar)

        rs = New ADODB.Recordset
        rs.Open(sz, bdMySQL_OPTAES)

        If (rs.EOF = False) Then
            ' Same duplicate guard as the Access form: an existing (IdCompeticion, IdPartido) row
            ' means nothing is written.
            sz = "SELECT * FROM Partidos WHERE idCompeticion = " & Trim(lCodC) & " AND idPartido = " & Trim(lidPar)

            rs1 = bdImport.OpenRecordset(sz, DAO.RecordsetTypeEnum.dbOpenDynaset)
            'Evitar repetidos
            If (rs1.EOF = True) Then

                rs1.AddNew()
                rs1.Fields("IdCompeticion").Value = lCodC
                rs1.Fields("IdPartido").Value = lidPar
                ' Round is not summed here: CodFase 1 and Jornada 3 give "01_03-Local -
                ' Visitante".
                sz = String.Format("{0:00}", rs.Fields("CodFase").Value) + "_" + String.Format("{0:00}", rs.Fields("Jornada").Value)
                sz = sz & "-" & Trim(rs.Fields("nbLoc").Value) & " - " & Trim(rs.Fields("nbVis").Value)

                rs1.Fields("Partido").Value = sz
                rs1.Fields("Estado").Value = 99
                rs1.Fields("Resultado").Value = "Desconocido"
                lIdElvitra = rs.Fields("idCalElvitra").Value
                rs1.Fields("IdElvitra").Value = rs.Fields("idCalElvitra").Value
                If (rs.Fields("idCalElvitra").Value <> 0) Then
                    rs1.Fields("NombreF24").Value = "f24-" & Trim(lIdComp) & "-" & Temporada & "-" & Trim(rs.Fields("idCalElvitra").Value) & "-eventdetails.xml"
                Else
                    rs1.Fields("NombreF24").Value = ""
                End If
                ' Each match keeps its own calendar date, so rows for later days of the window
                ' show in the grid but not in the screens that filter on FechaHoy alone.
                rs1.Fields("FechaImportacion").Value = Trim(rs.Fields("Fecha").Value)
                rs1.Fields("HoraUlt").Value = ""
                rs1.Fields("NImportaciones").Value = 0
                rs1.Fields("EstadoImportacion").Value = 1S
                rs1.Fields("Errores").Value = 0
                rs1.Fields("CodFase").Value = rs.Fields("CodFase").Value
                rs1.Fields("Jornada").Value = rs.Fields("Jornada").Value


                rs1.Fields("CodLocal").Value = rs.Fields("idLoc").Value
                rs1.Fields("CodVisitante").Value = rs.Fields("idVis").Value
                rs1.Fields("CodTV").Value = rs.Fields("idTV").Value
                rs1.Fields("TipoImportacion").Value = iTipoImportacion

                sz1 = ""
                sz2 = ""
                ' sz1 and sz2 receive the services; szLog holds only the returned string until it
                ' is reused for the log name below.
                szLog = GetServiciosPartido2MySql(lCodC, rs.Fields("idLoc").Value, rs.Fields("idVis").Value, rs.Fields("idTV").Value, sz1, sz2, rs.Fields("GSDirecto").Value)

                rs1.Fields("Servicios").Value = sz1
                rs1.Fields("ServiciosFin").Value = sz2
                rs1.Fields("idDeporte").Value = lIdDeporte

                ' Kits are read outside any Try, so a failing lookup ends this call before Update
                ' and no row is added; they appear in grid columns 15 and 16.
                rs1.Fields("idEquipacionLoc").Value = GetEquipacionesEquiposMysql(bdMySQL_OPTAES, lCodC, rs.Fields("idLoc").Value)
                rs1.Fields("idEquipacionVis").Value = GetEquipacionesEquiposMysql(bdMySQL_OPTAES, lCodC, rs.Fields("idVis").Value)

                Try
                    rs1.Fields("idUnico").Value = lIdUnico
                    rs1.Fields("idTemp").Value = lTemporada

                Catch ex As Exception

                End Try

                ' Any single failure resets all four fields to the fallback values.
                Try
                    rs1.Fields("PACOIL").Value = GetPACOIFromMySql(bdMySQL_OPTAES, rs.Fields("idLoc").Value)
                    rs1.Fields("PACOIV").Value = GetPACOIFromMySql(bdMySQL_OPTAES, rs.Fields("idVis").Value)
                    rs1.Fields("TVs").Value = GetTelevisiones(bdMySQL_OPTAES, rs.Fields("idTV").Value)
                    rs1.Fields("TEQU").Value = GetTipoEquipoFromMySql(bdMySQL_OPTAES, lCodC)
                Catch ex As Exception
                    rs1.Fields("PACOIL").Value = ""
                    rs1.Fields("PACOIV").Value = ""
                    rs1.Fields("TVs").Value = ""

                    rs1.Fields("TEQU").Value = 1
                End Try


                ' Same log-name pattern as the Access form, with the team codes taken from the
                ' calendar's idLoc and idVis.
                szLog = "F24_" & String.Format("{0:00000}", rs1.Fields("IdCompeticion").Value) + "_"
                szLog = szLog & String.Format("{0:00}", rs1.Fields("CodFase").Value) + "_" + String.Format("{0:00}", rs1.Fields("Jornada").Value) + "_"
                szLog = szLog & String.Format("{0:0000}", rs.Fields("idLoc").Value) + "_" + String.Format("{0:0000}", rs.Fields("idVis").Value) + ".log"

                rs1.Fields("FicheroLog").Value = DiscoBases & "\Drasara\log\" & szLog


                iEstadoP = GetPartidoSystemID(rs1.Fields("IdElvitra").Value)
                Dim iret As Short

                ' A match the check does not report as 1 is saved only if the operator answers
                ' Yes; No drops the pending AddNew when the recordset closes.
                If (iEstadoP <> 1) Then
                    iret = MsgBox("Partido: " & sz & " no esta definido como Game_System=SSTZ en la base de Elvitra, quizas no recibas los archivos del directo. ¿Quieres añadir el partido a la lista de partidos a importar?. Si necesitas cambiarlo no lo añadas, casalo antes con el partido adecuado", vbYesNo, "Atención")
                    If (iret = MsgBoxResult.Yes) Then
                        rs1.Update(1, False)

                    End If

                Else
                    rs1.Update(1, False)

                End If

                rs1.Close()


            End If


        End If


        rs.Close()
        rs = Nothing
    End Sub
    Private Sub PonerInactivosPartidosDeNoFecha(ByVal FechaHoy As String)

    End Sub

    ''' <summary>
    ''' Adds every qualifying calendar match in the date window to Partidos at start-up, without a
    ''' selection step; matches already imported are skipped, first by CheckIfPartidoImportandose
    ''' and then by the duplicate guard in the row builder.
    ''' </summary>
    Public Sub IncluirPartidosDeFechasAutomaticamente(ByVal szFecha As String)
        Dim rs As ADODB.Recordset
        Dim rs1 As ADODB.Recordset
        Dim i As Int32
        Dim sz As String

        ' This local shadows the form field, so the automatic add never changes the type that
        ' BtnALista uses.
        Dim iTipoImportacion As Short = TIPO_IMPORTACION_ELVITRA

        ' Same competition filter as SeleccionarPartidosMySql, so both offer the same matches.
        sz = "SELECT idCompe, nbCompe, idCompeElvitra, idSeasonElvitra, idDirectosElvitra FROM Competiciones " & _
         "WHERE (idDeporte = 1 OR idDeporte = 101) AND idDirectosElvitra = 1"

        rs = New ADODB.Recordset
        rs.Open(sz, bdMySQL_OPTAES)
        Do While rs.EOF = False
            lIdCSel = rs.Fields("idCompe").Value
            sNbCSel = Trim(rs.Fields("nbCompe").Value)

            ' The query returns only idDirectosElvitra = 1, so every match added here gets
            ' TipoImportacion 1, which the grid shows as Elvitra.
            iTipoImportacion = rs.Fields("idDirectosElvitra").Value
            If (iTipoImportacion = 1) Then
                sz = "SELECT nbLoc, nbVis, idLoc, idVis, Jornada, CodFase, idCal, Hora, idCalElvitra FROM Calendario WHERE"
                sz = sz & " idCompe = " & Trim(lIdCSel)
                sz = sz & " AND ( Fecha = '" & Trim(szFecha) & "'"
                For i = 1 To DiasAdicionales
                    Dim fecha As DateTime = New DateTime(CType(Mid(FechaHoy, 1, 4), Int16), CType(Mid(FechaHoy, 5, 2), Int16), CType(Mid(FechaHoy, 7, 2), Int16))
                    fecha = fecha.AddDays(i)
                    Dim sFecha As String
                    sFecha = String.Format("{0:0000}", fecha.Year) + String.Format("{0:00}", fecha.Month) + String.Format("{0:00}", fecha.Day)
                    sz = sz & " OR Fecha = '" & sFecha & "'"

                Next
                sz = sz & ")"
                sz = sz & " AND idCalElvitra > 0 "
                sz = sz & " AND GSDirecto > 0"
                sz = sz & " ORDER BY Hora"

                rs1 = New ADODB.Recordset
                rs1.Open(sz, bdMySQL_OPTAES)

                Do While rs1.EOF = False

                    ' The third argument is szFecha even for matches on later days of the window.
                    If (CheckIfPartidoImportandose(lIdCSel, rs1.Fields("idCal").Value, szFecha) = False) Then
                        Call IncluirPartidoEnListaAImportarMySql(lIdCSel, rs1.Fields("idCal").Value, iTipoImportacion)

                    End If
                    rs1.MoveNext()

                Loop
                rs1.Close()
                rs1 = Nothing

            End If
            rs.MoveNext()
        Loop

        rs.Close()
        rs = Nothing

    End Sub

End Class
