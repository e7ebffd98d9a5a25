' Prepares a standings template file for one of two league divisions and configures WinForms grids
' that show standings data. AS_Preparar_Ficheros_Clasificacion picks four paths from the shared
' iProcedencia value and copies the server template to a local temporary folder. On request it
' also opens the copy through COM automation and keeps the application and document references in
' shared variables. Sacar_Cabeceras_Datagrid_F3 formats the standings grid and then calls
' Sacar_Cabeceras_Datagrid_CAB, which builds a second grid whose column headers act as group
' bands, each sized from the first grid's widths at that moment. The F15 and Motor routines apply
' the same base grid settings to other layouts.
Imports GARRITOR.ClsClasificaciones
Imports System.Windows.Forms

Module Modulos_AS

    ''' <summary>
    ''' Returns True only when the template exists and its copy is present in the temporary folder.
    ''' On either failure it returns False and leaves appRef and documentRef as they were. The four
    ''' paths are written to shared variables that persist after the call, and sFicheroAI and
    ''' sFicheroFin carry no extension. If iProcedencia matches neither division, no path is
    ''' reassigned, so the previous call's paths are used. With bAbrir False the caller gets only
    ''' the copied file.
    ''' </summary>
    Public Function AS_Preparar_Ficheros_Clasificacion(ByVal bAbrir As Boolean, ByVal iVersion As Int16) As Boolean
        Select Case iProcedencia
            Case OPC_LIGA_DIVISION_1
                sFicheroOri = Unidad_Servidor & DIR_AS_PLANTILLAS_ORIGINALES & "CS4_AS_Plantilla_Clasificacion_Primera_Division.ai"
                sFicheroDes = "C:" & DIR_AS_TEMPORALES & "CS4_AS_Plantilla_Clasificacion_Primera_Division.ai"
                sFicheroAI = "C:" & DIR_AS_GRAFICOS_AI & "AS_Clasificacion_Primera_Division"
                sFicheroFin = "C:" & DIR_AS_GRAFICOS & "AS_Clasificacion_Primera_Division"

            Case Variables_Globales.OPC_LIGA_DIVISION_2
                sFicheroOri = Unidad_Servidor & DIR_AS_PLANTILLAS_ORIGINALES & "CS4_AS_Plantilla_Clasificacion_Segunda_Division.ai"
                sFicheroDes = "C:" & DIR_AS_TEMPORALES & "CS4_AS_Plantilla_Clasificacion_Segunda_Division.ai"
                sFicheroAI = "C:" & DIR_AS_GRAFICOS_AI & "AS_Clasificacion_Segunda_Division"
                sFicheroFin = "C:" & DIR_AS_GRAFICOS & "AS_Clasificacion_Segunda_Division"

        End Select
        'Hay que comprobar si existe el fichero
        If My.Computer.FileSystem.FileExists(sFicheroOri) = False Then
            ' A missing template is reported to the user with its full path before returning
            ' False, whereas the later check on the copied file fails without any message.
            MsgBox("NO ENCUENTRA LA PLANTILLA PARA ESTE GRÁFICO" & vbCr & vbCr & sFicheroOri, MsgBoxStyle.Critical, "")
            AS_Preparar_Ficheros_Clasificacion = False
            Exit Function
        End If
        'Si existe hay que copiarlo al directorio temporal
        FileCopy(sFicheroOri, sFicheroDes)
        'Hay que comprobar si ha existido
        If My.Computer.FileSystem.FileExists(sFicheroDes) = False Then
            AS_Preparar_Ficheros_Clasificacion = False
            Exit Function
        End If
        If bAbrir Then
            'Abrir Illustrator
            appRef = CreateObject("Illustrator.Application")
            'Abrir fichero
            documentRef = appRef.Open(sFicheroDes)
        End If
        AS_Preparar_Ficheros_Clasificacion = True

    End Function
    ''' <summary>
    ''' Formats the standings grid. Every column first gets width 30, centred content and no
    ''' sorting; named columns then receive short headers, wider widths, a grey background or a
    ''' frozen position. Every name used here must exist in dgvDatos, because the string indexer
    ''' returns Nothing for an unknown name and the next member access throws. It must run before
    ''' the band grid is built, since Sacar_Cabeceras_Datagrid_CAB reads the widths set here.
    ''' </summary>
    Public Sub Sacar_Cabeceras_Datagrid_F3(ByVal dgvDatos As DataGridView, ByVal dgvCab As DataGridView)
        Dim iNum As Int16
        dgvDatos.RowHeadersVisible = False
        dgvDatos.AllowUserToAddRows = False
        dgvDatos.AllowUserToDeleteRows = False
        dgvDatos.AllowUserToOrderColumns = False
        dgvDatos.ReadOnly = False
        ' The blanket width of 30 is the base that the later per-column overrides change; columns
        ' not named below keep it.
        For iNum = 0 To dgvDatos.ColumnCount - 1
            With dgvDatos.Columns(iNum)
                .Width = 30
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .SortMode = DataGridViewColumnSortMode.NotSortable
            End With
        Next
        dgvDatos.Columns("PTO").HeaderText = ""
        dgvDatos.Columns("EQU").HeaderText = "Equipo"
        dgvDatos.Columns("PUN").HeaderText = "Pt"
        dgvDatos.Columns("PJ").HeaderText = "PJ"
        dgvDatos.Columns("PG").HeaderText = "PG"
        dgvDatos.Columns("PE").HeaderText = "PE"
        dgvDatos.Columns("PP").HeaderText = "PP"
        dgvDatos.Columns("GF").HeaderText = "GF"
        dgvDatos.Columns("GC").HeaderText = "GC"
        dgvDatos.Columns("DIF").HeaderText = "DIF"

        ' The home (C suffix) and away (F suffix) blocks reuse the totals' short labels. The band
        ' grid above supplies TOTALES, CASA and FUERA to tell the three blocks apart.
        dgvDatos.Columns("PUNC").HeaderText = "Pt"
        dgvDatos.Columns("PJC").HeaderText = "PJ"
        dgvDatos.Columns("PGC").HeaderText = "PG"
        dgvDatos.Columns("PEC").HeaderText = "PE"
        dgvDatos.Columns("PPC").HeaderText = "PP"
        dgvDatos.Columns("GFC").HeaderText = "GF"
        dgvDatos.Columns("GCC").HeaderText = "GC"

        dgvDatos.Columns("PUNF").HeaderText = "Pt"
        dgvDatos.Columns("PJF").HeaderText = "PJ"
        dgvDatos.Columns("PGF").HeaderText = "PG"
        dgvDatos.Columns("PEF").HeaderText = "PE"
        dgvDatos.Columns("PPF").HeaderText = "PP"
        dgvDatos.Columns("GFF").HeaderText = "GF"
        dgvDatos.Columns("GCF").HeaderText = "GC"

        dgvDatos.Columns("GF_TOT").HeaderText = "Total"
        dgvDatos.Columns("GF_1P").HeaderText = "1P"
        dgvDatos.Columns("GF_2P").HeaderText = "2P"
        dgvDatos.Columns("GF_CAB").HeaderText = "Cabeza"
        dgvDatos.Columns("GF_FAL").HeaderText = "Falta"
        dgvDatos.Columns("GF_EST").HeaderText = "Estrategia"

        dgvDatos.Columns("GC_TOT").HeaderText = "Total"
        dgvDatos.Columns("GC_1P").HeaderText = "1P"
        dgvDatos.Columns("GC_2P").HeaderText = "2P"
        dgvDatos.Columns("GC_CAB").HeaderText = "Cabeza"
        dgvDatos.Columns("GC_FAL").HeaderText = "Falta"
        dgvDatos.Columns("GC_EST").HeaderText = "Estrategia"

        ' The SEPARA columns are narrow spacers. When the band grid sums widths, SEPARA1 and
        ' SEPARA2 count inside the PENALTIS band, and SEPARA3 counts inside both card bands.
        dgvDatos.Columns("SEPARA1").HeaderText = "Fº"
        dgvDatos.Columns("SEPARA2").HeaderText = "Cª"
        dgvDatos.Columns("SEPARA3").HeaderText = ""
        dgvDatos.Columns("SEPARA4").HeaderText = ""
        dgvDatos.Columns("SEPARA5").HeaderText = ""

        dgvDatos.Columns("PF_LAN").HeaderText = "T"
        dgvDatos.Columns("PF_MAR").HeaderText = "G"
        dgvDatos.Columns("PC_LAN").HeaderText = "T"
        dgvDatos.Columns("PC_MAR").HeaderText = "G"

        dgvDatos.Columns("TA_EQU").HeaderText = "Prop"
        dgvDatos.Columns("TA_RIV").HeaderText = "Riv"
        dgvDatos.Columns("TR_EQU").HeaderText = "Pro"
        dgvDatos.Columns("TR_RIV").HeaderText = "Riv"

        dgvDatos.Columns("PJ_F24").HeaderText = "PJ F24"
        dgvDatos.Columns("idEqu").HeaderText = "idEquipoElvitra"
        dgvDatos.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgvDatos.Columns("EQU").Width = 150
        dgvDatos.Columns("PJ_F24").Width = 70
        dgvDatos.Columns("idEqu").Width = 70

        dgvDatos.Columns("SEPARA1").Width = 20
        dgvDatos.Columns("SEPARA2").Width = 20
        dgvDatos.Columns("SEPARA3").Width = 15
        dgvDatos.Columns("SEPARA4").Width = 15
        dgvDatos.Columns("SEPARA5").Width = 15

        dgvDatos.Columns("EQU").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgvDatos.Columns("PTO").DefaultCellStyle.BackColor = Color.WhiteSmoke
        dgvDatos.Columns("PUN").DefaultCellStyle.BackColor = Color.WhiteSmoke
        dgvDatos.Columns("PUNC").DefaultCellStyle.BackColor = Color.WhiteSmoke
        dgvDatos.Columns("PUNF").DefaultCellStyle.BackColor = Color.WhiteSmoke
        dgvDatos.Columns("GF_TOT").DefaultCellStyle.BackColor = Color.WhiteSmoke
        dgvDatos.Columns("GC_TOT").DefaultCellStyle.BackColor = Color.WhiteSmoke

        dgvDatos.Columns("SEPARA1").DefaultCellStyle.BackColor = Color.WhiteSmoke
        dgvDatos.Columns("SEPARA2").DefaultCellStyle.BackColor = Color.WhiteSmoke
        dgvDatos.Columns("SEPARA3").DefaultCellStyle.BackColor = Color.WhiteSmoke
        dgvDatos.Columns("SEPARA4").DefaultCellStyle.BackColor = Color.WhiteSmoke
        dgvDatos.Columns("SEPARA5").DefaultCellStyle.BackColor = Color.WhiteSmoke

        ' Freezing EQU pins it and every column to its left during horizontal scrolling. The band
        ' grid freezes its second column, also 150 wide, to match.
        dgvDatos.Columns("EQU").Frozen = True
        dgvDatos.Columns("GRUPO").Visible = False
        ' Passing 0 as the round leaves the team-name band header blank; only a positive value
        ' produces a Jornada label.
        Call Sacar_Cabeceras_Datagrid_CAB(dgvDatos, dgvCab, 0)

    End Sub

    ''' <summary>
    ''' Rebuilds dgvCab as a read-only band row: 51 blank text columns named c0 to c50, then columns
    ''' 2 to 9 are titled and sized to the summed width of their visible member columns in dgvDatos.
    ''' With the widths set by Sacar_Cabeceras_Datagrid_F3, TOTALES is 8 × 30 = 240, CASA and FUERA
    ''' are 7 × 30 = 210, PENALTIS is 4 × 30 + 20 + 20 = 160, and AMARILLAS and ROJAS are 2 × 30 +
    ''' 15 = 75 each. Widths are read only when this runs, so later resizing of dgvDatos is not
    ''' reflected until it is called again.
    ''' </summary>
    Public Sub Sacar_Cabeceras_Datagrid_CAB(ByVal dgvDatos As DataGridView, ByVal dgvCab As DataGridView, ByVal iJor As Int16)
        Dim iNum As Int16
        Dim iCol As Int16
        Dim iTotal As Int16
        Dim iNumCols As Int16
        ' VB array bounds are inclusive, so (50) gives 51 slots, indices 0 to 50. The loop fills
        ' every one, so AddRange receives no Nothing entries.
        Dim vqColumnas(50) As DataGridViewColumn

        iNumCols = 50
        'Cabecera
        If dgvCab.ColumnCount > 0 Then dgvCab.Columns.Clear()
        dgvCab.RowHeadersVisible = False
        dgvCab.AllowUserToAddRows = False
        dgvCab.AllowUserToDeleteRows = False
        dgvCab.AllowUserToOrderColumns = False
        dgvCab.ReadOnly = True
        For iNum = 0 To iNumCols
            vqColumnas(iNum) = New DataGridViewTextBoxColumn
            ' Trim turns the counter into text, giving the names c0 through c50.
            vqColumnas(iNum).Name = "c" & Trim(iNum)
            vqColumnas(iNum).HeaderText = ""
            vqColumnas(iNum).Width = 30
            vqColumnas(iNum).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            vqColumnas(iNum).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        dgvCab.Columns.AddRange(vqColumnas)

        dgvCab.Columns(0).HeaderText = ""
        dgvCab.Columns(1).HeaderText = ""
        ' A round of 3 gives "Jornada 3" over the team-name column; 0 or a negative value keeps it
        ' blank.
        If iJor > 0 Then dgvCab.Columns(1).HeaderText = "Jornada " & Trim(iJor)

        iCol = 2
        dgvCab.Columns(2).HeaderText = "TOTALES"
        iTotal = 0
        If dgvDatos.Columns("PUN").Visible Then iTotal = iTotal + dgvDatos.Columns("PUN").Width
        If dgvDatos.Columns("PJ").Visible Then iTotal = iTotal + dgvDatos.Columns("PJ").Width
        If dgvDatos.Columns("PG").Visible Then iTotal = iTotal + dgvDatos.Columns("PG").Width
        If dgvDatos.Columns("PE").Visible Then iTotal = iTotal + dgvDatos.Columns("PE").Width
        If dgvDatos.Columns("PP").Visible Then iTotal = iTotal + dgvDatos.Columns("PP").Width
        If dgvDatos.Columns("GF").Visible Then iTotal = iTotal + dgvDatos.Columns("GF").Width
        If dgvDatos.Columns("GC").Visible Then iTotal = iTotal + dgvDatos.Columns("GC").Width
        If dgvDatos.Columns("DIF").Visible Then iTotal = iTotal + dgvDatos.Columns("DIF").Width
        ' Hidden data columns add nothing to the sum. A group with none visible gets the minimum
        ' width (as .NET's Width setter does; Mono's throws below it) and is hidden afterwards.
        dgvCab.Columns(iCol).Width = Math.Max(iTotal, dgvCab.Columns(iCol).MinimumWidth)

        iCol = 3
        dgvCab.Columns(3).HeaderText = "CASA"
        iTotal = 0
        If dgvDatos.Columns("PUNC").Visible Then iTotal = iTotal + dgvDatos.Columns("PUNC").Width
        If dgvDatos.Columns("PJC").Visible Then iTotal = iTotal + dgvDatos.Columns("PJC").Width
        If dgvDatos.Columns("PGC").Visible Then iTotal = iTotal + dgvDatos.Columns("PGC").Width
        If dgvDatos.Columns("PEC").Visible Then iTotal = iTotal + dgvDatos.Columns("PEC").Width
        If dgvDatos.Columns("PPC").Visible Then iTotal = iTotal + dgvDatos.Columns("PPC").Width
        If dgvDatos.Columns("GFC").Visible Then iTotal = iTotal + dgvDatos.Columns("GFC").Width
        If dgvDatos.Columns("GCC").Visible Then iTotal = iTotal + dgvDatos.Columns("GCC").Width
        dgvCab.Columns(iCol).Width = Math.Max(iTotal, dgvCab.Columns(iCol).MinimumWidth)

        iCol = 4
        dgvCab.Columns(4).HeaderText = "FUERA"
        iTotal = 0
        If dgvDatos.Columns("PUNF").Visible Then iTotal = iTotal + dgvDatos.Columns("PUNF").Width
        If dgvDatos.Columns("PJF").Visible Then iTotal = iTotal + dgvDatos.Columns("PJF").Width
        If dgvDatos.Columns("PGF").Visible Then iTotal = iTotal + dgvDatos.Columns("PGF").Width
        If dgvDatos.Columns("PEF").Visible Then iTotal = iTotal + dgvDatos.Columns("PEF").Width
        If dgvDatos.Columns("PPF").Visible Then iTotal = iTotal + dgvDatos.Columns("PPF").Width
        If dgvDatos.Columns("GFF").Visible Then iTotal = iTotal + dgvDatos.Columns("GFF").Width
        If dgvDatos.Columns("GCF").Visible Then iTotal = iTotal + dgvDatos.Columns("GCF").Width
        dgvCab.Columns(iCol).Width = Math.Max(iTotal, dgvCab.Columns(iCol).MinimumWidth)

        iCol = 5
        ' Columns 5, 6, 8 and 9 are renamed to GF_TOT, GC_TOT, TA and TR so they can be found by
        ' name; the rest keep their cN names.
        dgvCab.Columns(5).Name = "GF_TOT"
        dgvCab.Columns(5).HeaderText = "GOLES MARCADOS"
        iTotal = 0
        If dgvDatos.Columns("GF_TOT").Visible Then iTotal = iTotal + dgvDatos.Columns("GF_TOT").Width
        If dgvDatos.Columns("GF_1P").Visible Then iTotal = iTotal + dgvDatos.Columns("GF_1P").Width
        If dgvDatos.Columns("GF_2P").Visible Then iTotal = iTotal + dgvDatos.Columns("GF_2P").Width
        If dgvDatos.Columns("GF_CAB").Visible Then iTotal = iTotal + dgvDatos.Columns("GF_CAB").Width
        If dgvDatos.Columns("GF_FAL").Visible Then iTotal = iTotal + dgvDatos.Columns("GF_FAL").Width
        If dgvDatos.Columns("GF_EST").Visible Then iTotal = iTotal + dgvDatos.Columns("GF_EST").Width
        dgvCab.Columns(iCol).Width = Math.Max(iTotal, dgvCab.Columns(iCol).MinimumWidth)

        iCol = 6
        dgvCab.Columns(iCol).Name = "GC_TOT"
        dgvCab.Columns(iCol).HeaderText = "GOLES ENCAJADOS"
        iTotal = 0
        If dgvDatos.Columns("GC_TOT").Visible Then iTotal = iTotal + dgvDatos.Columns("GC_TOT").Width
        If dgvDatos.Columns("GC_1P").Visible Then iTotal = iTotal + dgvDatos.Columns("GC_1P").Width
        If dgvDatos.Columns("GC_2P").Visible Then iTotal = iTotal + dgvDatos.Columns("GC_2P").Width
        If dgvDatos.Columns("GC_CAB").Visible Then iTotal = iTotal + dgvDatos.Columns("GC_CAB").Width
        If dgvDatos.Columns("GC_FAL").Visible Then iTotal = iTotal + dgvDatos.Columns("GC_FAL").Width
        If dgvDatos.Columns("GC_EST").Visible Then iTotal = iTotal + dgvDatos.Columns("GC_EST").Width
        dgvCab.Columns(iCol).Width = Math.Max(iTotal, dgvCab.Columns(iCol).MinimumWidth)

        iCol = 7
        dgvCab.Columns(7).HeaderText = "PENALTIS"
        iTotal = 0
        If dgvDatos.Columns("PF_LAN").Visible Then iTotal = iTotal + dgvDatos.Columns("PF_LAN").Width
        If dgvDatos.Columns("PF_MAR").Visible Then iTotal = iTotal + dgvDatos.Columns("PF_MAR").Width
        If dgvDatos.Columns("PC_LAN").Visible Then iTotal = iTotal + dgvDatos.Columns("PC_LAN").Width
        If dgvDatos.Columns("PC_MAR").Visible Then iTotal = iTotal + dgvDatos.Columns("PC_MAR").Width
        ' PENALTIS spans both penalty pairs plus the SEPARA1 and SEPARA2 spacers, which is why it
        ' is 40 wider than its four data columns.
        If dgvDatos.Columns("SEPARA1").Visible Then iTotal = iTotal + dgvDatos.Columns("SEPARA1").Width
        If dgvDatos.Columns("SEPARA2").Visible Then iTotal = iTotal + dgvDatos.Columns("SEPARA2").Width
        dgvCab.Columns(iCol).Width = Math.Max(iTotal, dgvCab.Columns(iCol).MinimumWidth)

        iCol = 8
        dgvCab.Columns(8).Name = "TA"
        dgvCab.Columns(8).HeaderText = "AMARILLAS"
        iTotal = 0
        If dgvDatos.Columns("TA_EQU").Visible Then iTotal = iTotal + dgvDatos.Columns("TA_EQU").Width
        If dgvDatos.Columns("TA_RIV").Visible Then iTotal = iTotal + dgvDatos.Columns("TA_RIV").Width
        If dgvDatos.Columns("SEPARA3").Visible Then iTotal = iTotal + dgvDatos.Columns("SEPARA3").Width
        dgvCab.Columns(iCol).Width = Math.Max(iTotal, dgvCab.Columns(iCol).MinimumWidth)

        iCol = 9
        dgvCab.Columns(9).Name = "TR"
        dgvCab.Columns(9).HeaderText = "ROJAS"
        iTotal = 0
        If dgvDatos.Columns("TR_EQU").Visible Then iTotal = iTotal + dgvDatos.Columns("TR_EQU").Width
        If dgvDatos.Columns("TR_RIV").Visible Then iTotal = iTotal + dgvDatos.Columns("TR_RIV").Width
        ' SEPARA3 is added to both AMARILLAS and ROJAS, so the one 15-wide spacer contributes to
        ' two bands.
        If dgvDatos.Columns("SEPARA3").Visible Then iTotal = iTotal + dgvDatos.Columns("SEPARA3").Width
        dgvCab.Columns(iCol).Width = Math.Max(iTotal, dgvCab.Columns(iCol).MinimumWidth)

        ' Column 1 is fixed at 150, the width given to EQU, and frozen like EQU. Column 0 keeps
        ' the default 30, and columns 10 to 50 stay blank at 30.
        dgvCab.Columns(1).Width = 150
        dgvCab.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgvCab.Columns(1).Frozen = True
        dgvCab.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
        ' A new bold Font is created from the grid's current font on every call.
        dgvCab.ColumnHeadersDefaultCellStyle.Font = New Font(dgvCab.Font, FontStyle.Bold)
    End Sub
    ''' <summary>
    ''' Formats a grid of team and player rows. All columns are 100 wide, centred and sortable by
    ''' clicking the header, with nbEquipo and nbJugador widened to 150 and left-aligned. Both names
    ''' must exist in dgvDatos, or the indexer yields Nothing and the call throws. No band grid is
    ''' built for this layout.
    ''' </summary>
    Public Sub Sacar_Cabeceras_Datagrid_F15(ByVal dgvDatos As DataGridView, ByVal dgvCab As DataGridView)
        Dim iNum As Int16
        dgvDatos.RowHeadersVisible = False
        dgvDatos.AllowUserToAddRows = False
        dgvDatos.AllowUserToDeleteRows = False
        dgvDatos.AllowUserToOrderColumns = False
        dgvDatos.ReadOnly = False
        For iNum = 0 To dgvDatos.ColumnCount - 1
            With dgvDatos.Columns(iNum)
                .Width = 100
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .SortMode = DataGridViewColumnSortMode.Automatic
            End With
        Next
        dgvDatos.Columns("nbEquipo").Width = 150
        dgvDatos.Columns("nbJugador").Width = 150
        dgvDatos.Columns("nbEquipo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgvDatos.Columns("nbJugador").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
    End Sub

    ''' <summary>
    ''' Applies only the shared grid flags: no row headers, no adding, deleting or reordering of
    ''' rows and columns, and editable cells. Widths, alignment and sorting stay at whatever the
    ''' grid already has.
    ''' </summary>
    Public Sub Sacar_Cabeceras_Datagrid_Motor(ByVal dgvDatos As DataGridView, ByVal dgvCab As DataGridView)
        dgvDatos.RowHeadersVisible = False
        dgvDatos.AllowUserToAddRows = False
        dgvDatos.AllowUserToDeleteRows = False
        dgvDatos.AllowUserToOrderColumns = False
        dgvDatos.ReadOnly = False

    End Sub


End Module
