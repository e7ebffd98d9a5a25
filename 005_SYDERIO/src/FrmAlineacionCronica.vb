' Lets the user enter, paste or parse the line-ups of a match's home and away teams into two
' grids, check them, and store them in the shared arrays strAlineacionL and strAlineacionV. On
' load both grids get a nine-column layout and are filled from any line-up already in those
' arrays, and saving stays disabled until the check button passes. Checking and saving both first
' match each typed name against the team's roster XML file, which marks unmatched players with
' "-1" in a hidden column. They then validate the minute, card and rating columns. Saving copies
' every named row into the arrays, adds the "-1" players to the roster and closes the form, while
' a separate button parses line-up text through the scratch array strAlineacionX one team at a
' time.
Imports System.XML

Public Class FrmAlineacionCronica

    ''' <summary>
    ''' The columns must exist before CargarAlineacionSiExiste writes cells by index, so the layout
    ''' is set first. Save starts disabled, so the check button has to pass before anything can be
    ''' stored.
    ''' </summary>
    Private Sub FrmAlineacionCronica_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.CenterToParent()

        ' Sacar cabeceras a los dg
        Me.Sacar_Cabeceras_DataGrid(dgvEql)
        Me.Sacar_Cabeceras_DataGrid(dgvEqV)

        CargarAlineacionSiExiste()

        BtnSalvar.Enabled = False

    End Sub
    ''' <summary>
    ''' Every other method reads and writes cells by these indices: 0 is the name, 1 to 6 are the
    ''' visible data columns, and 7 and 8 are the hidden columns that ComprobarNombresAlineacion
    ''' fills. Existing rows are not cleared here.
    ''' </summary>
    Public Sub Sacar_Cabeceras_DataGrid(ByVal dg1 As DataGridView)

        ' Definir el numero de columnas
        dg1.ColumnCount = 9
        dg1.AllowUserToAddRows = True
        dg1.AllowUserToDeleteRows = True
        dg1.AllowUserToOrderColumns = True
        dg1.ReadOnly = False

        ' Poner cabeceras
        dg1.Columns(0).HeaderText = "Jugador"
        dg1.Columns(1).HeaderText = "Tit"
        dg1.Columns(2).HeaderText = "M. E/S"
        dg1.Columns(3).HeaderText = "T.A"
        dg1.Columns(4).HeaderText = "T.R"
        dg1.Columns(5).HeaderText = "M.TR"
        dg1.Columns(6).HeaderText = "Val."
        dg1.Columns(7).HeaderText = "ncJugador"
        dg1.Columns(8).HeaderText = "idJug"

        dg1.Columns(0).Width = 160
        dg1.Columns(1).Width = 30
        dg1.Columns(2).Width = 55
        dg1.Columns(3).Width = 45
        dg1.Columns(4).Width = 45
        dg1.Columns(5).Width = 45
        dg1.Columns(6).Width = 45
        ' Columns 7 and 8 are hidden but keep their values per row, so the roster match is still
        ' there when saving reads them.
        dg1.Columns(7).Visible = False
        dg1.Columns(8).Visible = False

    End Sub

    ''' <summary>
    ''' The name match runs first because it rewrites column 0 to the roster spelling and sets
    ''' columns 7 and 8. Validation then also normalises the card columns, and only an empty error
    ''' text enables Save.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' ver si los datos son correctos
        ComprobarNombresAlineacion(strEquipos(0).idEquipo, dgvEql)
        ComprobarNombresAlineacion(strEquipos(1).idEquipo, dgvEqV)

        ' The error text joins the messages from both grids, and an empty string means no row
        ' failed.
        Dim sCheck As String = ComprobarDatos()

        If ComprobarDatos() <> "" Then
            MsgBox("HAY QUE CORREGIR LOS DATOS: " & sCheck, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        MsgBox("Datos correctos.", MsgBoxStyle.Information, "Atención")

        BtnSalvar.Enabled = True

    End Sub

    ''' <summary>
    ''' Replaces the whole home grid with the clipboard text, and the away button does the same for
    ''' dgvEqV.
    ''' </summary>
    Private Sub btnPegar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPegarL.Click

        Call Pegar_Datos_Web_Datagrid(dgvEql)

    End Sub

    Private Sub BtnPegarV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPegarV.Click

        Call Pegar_Datos_Web_Datagrid(dgvEqV)

    End Sub

    ''' <summary>
    ''' The match and check run again because the grids can be edited after Save was enabled. Any
    ''' error aborts before the arrays are touched.
    ''' </summary>
    Private Sub BtnSalvar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSalvar.Click

        Dim i As Short
        Dim j As Short

        ComprobarNombresAlineacion(strEquipos(0).idEquipo, dgvEql)
        ComprobarNombresAlineacion(strEquipos(1).idEquipo, dgvEqV)

        ' ver si los datos son correctos
        Dim sCheck As String = ComprobarDatos()

        If ComprobarDatos() <> "" Then
            MsgBox("HAY QUE CORREGIR LOS DATOS: " & sCheck, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        ' Se salva el equipo local
        Call LimpiarAlineacionesCronica()

        ' j counts only rows that have a name, so blank grid rows leave no gaps: names in grid
        ' rows 0, 2 and 3 fill array entries 0, 1 and 2.
        j = 0
        For i = 0 To dgvEql.RowCount - 1

            If Trim(dgvEql.Item(0, i).Value) <> "" Then

                strAlineacionL(j).nbJugador = Trim(dgvEql.Item(0, i).Value)
                strAlineacionL(j).Titular = Trim(dgvEql.Item(1, i).Value)
                strAlineacionL(j).MinES = Trim(dgvEql.Item(2, i).Value)
                strAlineacionL(j).TA = Trim(dgvEql.Item(3, i).Value)
                strAlineacionL(j).TR = Trim(dgvEql.Item(4, i).Value)
                strAlineacionL(j).MinTR = Trim(dgvEql.Item(5, i).Value)
                strAlineacionL(j).Val = Trim(dgvEql.Item(6, i).Value)

                ' Ver si se da de alta
                If Trim(dgvEql.Item(8, i).Value) = "-1" Then
                    Call DarDeAltaXMlPlantillaEquipo(strEquipos(0).idEquipo, Trim(dgvEql.Item(7, i).Value), Trim(dgvEql.Item(0, i).Value))
                End If

                j = j + 1
            End If

        Next

        ' Se salva el equipo visitante
        j = 0
        For i = 0 To dgvEqV.RowCount - 1

            If Trim(dgvEqV.Item(0, i).Value) <> "" Then

                strAlineacionV(j).nbJugador = Trim(dgvEqV.Item(0, i).Value)
                strAlineacionV(j).Titular = Trim(dgvEqV.Item(1, i).Value)
                strAlineacionV(j).MinES = Trim(dgvEqV.Item(2, i).Value)
                strAlineacionV(j).TA = Trim(dgvEqV.Item(3, i).Value)
                strAlineacionV(j).TR = Trim(dgvEqV.Item(4, i).Value)
                strAlineacionV(j).MinTR = Trim(dgvEqV.Item(5, i).Value)
                strAlineacionV(j).Val = Trim(dgvEqV.Item(6, i).Value)

                ' Ver si se da de alta
                If Trim(dgvEqV.Item(8, i).Value) = "-1" Then
                    Call DarDeAltaXMlPlantillaEquipo(strEquipos(1).idEquipo, Trim(dgvEqV.Item(7, i).Value), Trim(dgvEqV.Item(0, i).Value))
                End If

                j = j + 1
            End If

        Next

        ' Cerrar el formulario
        Me.Close()

    End Sub

    ''' <summary>
    ''' Each clipboard line becomes a grid row and each tab-separated field becomes a cell, in
    ''' column order.
    ''' </summary>
    Public Sub Pegar_Datos_Web_Datagrid(ByVal dgv As DataGridView)

        Dim oData As IDataObject = Clipboard.GetDataObject()
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim Rowdata() As String
        Dim ColumnData() As String
        Dim objData As String

        ' Quitar todas las filas
        dgv.Rows.Clear()

        Try

            ' Obtener los datos
            objData = Clipboard.GetText

            ' into rows
            Rowdata = objData.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            i = 0

            ' Leer cada linea
            For Each r As String In Rowdata

                ' read each line and write them properly into the DataGridView
                ColumnData = r.Split(New Char() {ControlChars.Tab})
                dgv.Rows.Add()

                For Each c As String In ColumnData
                    ' Fields past the ninth are dropped, and a shorter line leaves its other cells
                    ' blank; "Ruiz\t1\t60" sets Jugador Ruiz, Tit 1 and M. E/S 60.
                    If j < dgv.ColumnCount Then dgv.Item(j, i).Value = Trim(c)
                    j = j + 1
                Next

                i = i + 1
                j = 0
            Next

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Home errors come first, then away errors, joined into one text.
    ''' </summary>
    Public Function ComprobarDatos() As String

        ComprobarDatos = ComprobarDatosDGrid(dgvEql) & ComprobarDatosDGrid(dgvEqV)

    End Function
    ''' <summary>
    ''' Validates and also rewrites the grid in place, skipping rows with a blank name. Each failed
    ''' check appends one line naming the player, and an empty return means every named row passed.
    ''' </summary>
    Public Function ComprobarDatosDGrid(ByVal dg1 As DataGridView) As String

        Dim sRetorno As String
        Dim j As Short

        sRetorno = ""

        ' Comprobamos datos
        For j = 0 To dg1.RowCount - 1

            If Trim(dg1.Item(0, j).Value) <> "" Then

                ' Comprobar min ES
                If Trim(dg1.Item(2, j).Value) <> "" Then

                    ' IsNumeric follows the current culture, so the "xx,yy" form named in the
                    ' message passes only where the comma is the decimal separator.
                    If IsNumeric(Trim(dg1.Item(2, j).Value)) = False Then

                        sRetorno = sRetorno & "Error en Min ES (formatos: xx or xx,yy si ha entrado y salido), Jugador: " & Trim(dg1.Item(0, j).Value) & vbCrLf

                    End If

                End If

                ' T.A
                If Trim(dg1.Item(3, j).Value) <> "" Then
                    ' Any non-blank mark, such as "x", becomes "1", so the saved flag is uniform.
                    dg1.Item(3, j).Value = "1"
                End If

                ' T.R
                If Trim(dg1.Item(4, j).Value) <> "" Then

                    dg1.Item(4, j).Value = "1"

                    ' Min TR
                    If IsNumeric(Trim(dg1.Item(5, j).Value)) = False Then

                        sRetorno = sRetorno & "Error en M. TR, Jugador: " & Trim(dg1.Item(0, j).Value) & vbCrLf

                    End If
                Else
                    ' With no T.R mark, any M.TR minute is cleared rather than reported.
                    dg1.Item(5, j).Value = ""
                End If

                ' val
                If Trim(dg1.Item(6, j).Value) <> "" Then

                    If IsNumeric(Trim(dg1.Item(6, j).Value)) = False Then

                        sRetorno = sRetorno & "Error en Valoración (debe ser númerica), Jugador: " & Trim(dg1.Item(0, j).Value) & vbCrLf

                    End If
                End If

            End If

        Next

        ComprobarDatosDGrid = sRetorno

    End Function

    ''' <summary>
    ''' The home text is parsed and copied before the away text is parsed, because each call
    ''' overwrites strAlineacionX. Only name, Titular and MinES are copied, for all 20 entries
    ''' including blank ones, so the other fields of strAlineacionL and strAlineacionV keep their
    ''' earlier values.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim i As Short
        Dim j As Short

        CargarAlineacionFromCronicaEquipo(sEquipoLocal)

        For i = 0 To 19

            strAlineacionL(i).nbJugador = strAlineacionX(i).nbJugador
            strAlineacionL(i).MinES = strAlineacionX(i).MinES
            strAlineacionL(i).Titular = strAlineacionX(i).Titular

        Next

        CargarAlineacionFromCronicaEquipo(sEquipoVisitante)

        For i = 0 To 19

            strAlineacionV(i).nbJugador = strAlineacionX(i).nbJugador
            strAlineacionV(i).MinES = strAlineacionX(i).MinES
            strAlineacionV(i).Titular = strAlineacionX(i).Titular

        Next

        ' Limpiar y rellenar los datos
        dgvEql.Rows.Clear()
        j = 0
        For i = 0 To 19

            If strAlineacionL(i).nbJugador <> "" Then

                dgvEql.Rows.Add()

                dgvEql.Item(0, j).Value = strAlineacionL(i).nbJugador
                dgvEql.Item(1, j).Value = strAlineacionL(i).Titular
                dgvEql.Item(2, j).Value = strAlineacionL(i).MinES

                j = j + 1
            End If

        Next

        ' Limpiar y rellenar los datos
        dgvEqV.Rows.Clear()
        j = 0
        For i = 0 To 19

            If strAlineacionV(i).nbJugador <> "" Then

                dgvEqV.Rows.Add()

                dgvEqV.Item(0, j).Value = strAlineacionV(i).nbJugador
                dgvEqV.Item(1, j).Value = strAlineacionV(i).Titular
                dgvEqV.Item(2, j).Value = strAlineacionV(i).MinES

                j = j + 1
            End If

        Next

    End Sub
    ''' <summary>
    ''' Parses a comma-separated line-up into strAlineacionX, putting starters from entry 0 and
    ''' substitutes from entry 11. For example, "1. Ruiz (5. Gómez, min. 60), 2. López" gives entry
    ''' 0 " Ruiz " with MinES 60 and Titular 1, entry 1 " López" with Titular 1, and entry 11 "
    ''' Gómez" with MinES 60.
    ''' </summary>
    Public Sub CargarAlineacionFromCronicaEquipo(ByVal sAlineacionEquipo As String)

        Dim i As Short
        Dim j As Short
        Dim k As Short
        Dim iPos As Short
        Dim iPos2 As Short
        Dim sJug As String
        Dim sJug2 As String
        Dim strJug() As String

        ' Borrar todas las alineaciones
        For i = 0 To 19

            strAlineacionX(i).nbJugador = ""
            strAlineacionX(i).MinES = ""
            strAlineacionX(i).TA = ""
            strAlineacionX(i).TR = ""
            strAlineacionX(i).MinTR = ""
            strAlineacionX(i).Val = ""
            strAlineacionX(i).Titular = ""

        Next

        ' Rellenar los datos
        sJug = sAlineacionEquipo
        ' Replace makes one pass over all occurrences, so three spaces become two, not one.
        sJug = Replace(sJug, "  ", " ", , , vbBinaryCompare)
        ' Longer forms go first, because running ", min" before ", min." would turn "x, min. 60"
        ' into "x;m.. 60". After these steps a substitution minute carries no comma, so the split
        ' below separates players only.
        sJug = Replace(sJug, ", min.", ";m.", , , vbBinaryCompare)
        sJug = Replace(sJug, ", min", ";m.", , , vbBinaryCompare)
        sJug = Replace(sJug, ",min.", ";m.", , , vbBinaryCompare)
        sJug = Replace(sJug, ",min", ";m.", , , vbBinaryCompare)

        sJug = Replace(sJug, ", mi", ";m.", , , vbBinaryCompare)
        sJug = Replace(sJug, ",mi", ";m.", , , vbBinaryCompare)

        sJug = Replace(sJug, ", m.", ";m.", , , vbBinaryCompare)
        sJug = Replace(sJug, ",m.", ";m.", , , vbBinaryCompare)

        Try

            strJug = Split(sJug, ",", , vbBinaryCompare)

            k = 0
            ' k walks the starters and j walks the substitutes, because a substitute appears only
            ' inside the parentheses of the starter it replaced.
            j = 11
            For i = 0 To UBound(strJug)

                iPos = InStr(strJug(i), "(", vbBinaryCompare)

                If iPos <> 0 Then

                    ' The starter's name is everything before "(", untrimmed.
                    strAlineacionX(k).nbJugador = Mid(strJug(i), 1, iPos - 1)

                    sJug2 = Mid(strJug(i), iPos + 1)
                    sJug2 = Replace(sJug2, ")", "", , , vbBinaryCompare)

                    ' If the parentheses hold no ";m.", iPos2 is 0 and Mid gets a length of -1,
                    ' which throws. The catch then ends parsing and keeps the entries already
                    ' written, and an index past 19 ends it the same way.
                    iPos2 = InStr(sJug2, ";m.", vbBinaryCompare)

                    strAlineacionX(j).nbJugador = Trim(Mid(sJug2, 1, iPos2 - 1))
                    ' The +3 skips ";m." and Trim drops any following space. The same minute is written to
                    ' the substitute (entering) and the starter (leaving).
                    strAlineacionX(j).MinES = Trim(Mid(sJug2, iPos2 + 3))

                    strAlineacionX(k).MinES = Trim(Mid(sJug2, iPos2 + 3))

                    j = j + 1
                Else
                    strAlineacionX(k).nbJugador = strJug(i)
                End If

                ' Only starters get Titular "1", and substitutes keep the blank set by the
                ' clearing loop.
                strAlineacionX(k).Titular = "1"
                k = k + 1

            Next

        Catch ex As Exception

        End Try

        ' Removes every "N." for N from 99 down to 1. The descending order matters: for "11.
        ' Ruiz", removing "1." first would leave "1 Ruiz", but going downward removes "11." whole.
        ' Spaces around a name are kept.
        For i = 0 To 19

            For j = 99 To 1 Step -1

                strAlineacionX(i).nbJugador = Replace(strAlineacionX(i).nbJugador, Trim(j) & ".", "", , , vbBinaryCompare)

            Next

        Next

    End Sub


    ''' <summary>
    ''' Runs on load, when the grids hold no rows yet. It appends one row per array entry whose
    ''' trimmed name is not blank, packed and with all seven data columns.
    ''' </summary>
    Public Sub CargarAlineacionSiExiste()

        Dim i As Short
        Dim j As Short

        ' Limpiar y rellenar los datos
        j = 0
        For i = 0 To 19

            If Trim(strAlineacionL(i).nbJugador) <> "" Then

                dgvEql.Rows.Add()

                dgvEql.Item(0, j).Value = strAlineacionL(i).nbJugador
                dgvEql.Item(1, j).Value = strAlineacionL(i).Titular
                dgvEql.Item(2, j).Value = strAlineacionL(i).MinES
                dgvEql.Item(3, j).Value = strAlineacionL(i).TA
                dgvEql.Item(4, j).Value = strAlineacionL(i).TR
                dgvEql.Item(5, j).Value = strAlineacionL(i).MinTR
                dgvEql.Item(6, j).Value = strAlineacionL(i).Val

                j = j + 1
            End If

        Next

        ' Limpiar y rellenar los datos
        j = 0
        For i = 0 To 19

            If Trim(strAlineacionV(i).nbJugador) <> "" Then

                dgvEqV.Rows.Add()

                dgvEqV.Item(0, j).Value = strAlineacionV(i).nbJugador
                dgvEqV.Item(1, j).Value = strAlineacionV(i).Titular
                dgvEqV.Item(2, j).Value = strAlineacionV(i).MinES
                dgvEqV.Item(3, j).Value = strAlineacionV(i).TA
                dgvEqV.Item(4, j).Value = strAlineacionV(i).TR
                dgvEqV.Item(5, j).Value = strAlineacionV(i).MinTR
                dgvEqV.Item(6, j).Value = strAlineacionV(i).Val

                j = j + 1
            End If

        Next

    End Sub

    ''' <summary>
    ''' Matches each named row against the team's roster file, which is created if missing. For
    ''' idEquipo 42 the path ends in "plantilla_00042.Xml" under Unidad_Servidor.
    ''' </summary>
    Public Sub ComprobarNombresAlineacion(ByVal idEquipo As Integer, ByVal dg1 As DataGridView)

        Dim sRuta As String
        Dim objXmlDoc As XmlDocument
        Dim nodeList As XmlNodeList
        Dim nodeList2 As XmlNodeList
        Dim k As Integer
        Dim i As Short
        Dim j As Short
        Dim sNombre As String
        Dim sNcNombre As String
        Dim ncJugador As String
        Dim idJugador As String

        ' Comprobar si existe el archivo de la plantilla, sino crearlo
        sRuta = Unidad_Servidor & "\drasara\cronicas\equipos\plantilla_" & String.Format("{0:00000}", idEquipo) & ".Xml"
        If My.Computer.FileSystem.FileExists(sRuta) = False Then
            Call CrearXMlPlantillaEquipo(idEquipo)
        End If

        ' Cargar el archivo de la plantilla
        objXmlDoc = New XmlDocument
        ' With no resolver, external DTDs or entities referenced by the file are not fetched.
        objXmlDoc.XmlResolver = Nothing
        objXmlDoc.Load(sRuta)

        ' Recorrer las filas del grid
        For k = 0 To dg1.Rows.Count - 1

            If Trim(dg1.Item(0, k).Value) <> "" Then

                ' poner de momento como jugador a dar de alta
                dg1.Item(7, k).Value = Trim(dg1.Item(0, k).Value)
                dg1.Item(8, k).Value = "-1"

                sNombre = Trim(dg1.Item(0, k).Value)

                ' recorrer todos los nodos del archivo  Plantilla/Jugador
                nodeList = objXmlDoc.SelectNodes("Plantilla/Jugador")

                For i = 0 To nodeList.Count - 1

                    nodeList2 = nodeList(i).SelectNodes("*")
                    idJugador = nodeList(i).SelectSingleNode("@idJugador").Value

                    ncJugador = ""
                    sNcNombre = ""
                    For j = 0 To nodeList2.Count - 1

                        Select Case nodeList2(j).Name

                            Case ("ncJugador") : sNcNombre = nodeList2(j).InnerText
                            Case ("nbJugador") : ncJugador = nodeList2(j).InnerText

                        End Select
                    Next j

                    ' The typed name is compared, ignoring case, with the ncJugador element, or with
                    ' nbJugador when the check runs again on a name it already put in. On a
                    ' match the cell takes the nbJugador text, which the variable ncJugador holds.
                    ' The first match wins.
                    If UCase(sNombre) = UCase(sNcNombre) Or UCase(sNombre) = UCase(ncJugador) Then

                        dg1.Item(0, k).Value = ncJugador
                        dg1.Item(8, k).Value = idJugador

                        Exit For

                    End If

                Next i

            End If

        Next k

    End Sub

End Class
