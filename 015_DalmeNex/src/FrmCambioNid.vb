''' <summary>
''' Lets the user merge a player who was added during a match into a lineup player of the same team
''' who has not played, by moving the added player's id onto the unplayed player. On load, a combo
''' box and a list box are filled from the "Alineacion" table of the shared DsBaseDatos dataset, for
''' the team at strEquipos(EquipoAModificar - 1). Accepting requires a selection in both controls.
''' CambiarNidEnPartido then rewrites the old id in "Cambios", "Canastas" and "Peliculas" before
''' fixing "Alineacion". All edits are made to in-memory DataTable rows only.
''' </summary>
Public Class FrmCambioNid

    Private Sub FrmCambioNid_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call CenterToParent()
        ' EquipoAModificar is used as a 1-based position, so one is subtracted to index
        ' strEquipos.
        Call CargarJugadoresAnadidosDurantePartido(CbAdd, strEquipos(EquipoAModificar - 1).lCodEq)
        Call CargarJugadoresNoHanJugado(LstJug, strEquipos(EquipoAModificar - 1).lCodEq)
    End Sub
    Public Sub CargarJugadoresNoHanJugado(LsJ As ListBox, idEquipo As Integer)
        Dim strSelect As String, strNDorsal As String
        Dim dtTabla As DataTable, drFilas() As DataRow, lFila As Short

        dtTabla = DsBaseDatos.Tables("Alineacion")
        ' Unplayed lineup players have a positive id and TJ = 0.
        strSelect = "NidJugador > 0 AND CodigoEquipo = " & Trim(idEquipo) & " AND TJ = 0"
        drFilas = dtTabla.Select(strSelect)
        LsJ.Items.Clear()
        ' When nothing matches, Select returns an empty array, UBound gives -1 and the loop body
        ' never runs.
        For lFila = 0 To UBound(drFilas)
            ' The dorsal is zero-padded to two digits, so 7 with player "Ana" displays as "07
            ' Ana".
            strNDorsal = String.Format("{0:00}", drFilas(lFila)("Dorsal"))

            strNDorsal = strNDorsal & " " & Trim(drFilas(lFila)("Jugador"))

            ' ELista keeps the display text, the numeric id and the trimmed name, which are read
            ' back later as indice and indicealfa.
            LsJ.Items.Add(New ELista(strNDorsal, CInt(drFilas(lFila)("NIDJugador")), Trim(drFilas(lFila)("Jugador"))))
        Next lFila
    End Sub
    Public Sub CargarJugadoresAnadidosDurantePartido(cbJ As ComboBox, idEquipo As Integer)
        Dim strSelect As String, strNDorsal As String
        Dim dtTabla As DataTable, drFilas() As DataRow, lFila As Short

        dtTabla = DsBaseDatos.Tables("Alineacion")
        ' Players added during the match carry a negative id, and no TJ filter is applied.
        strSelect = "NidJugador < 0 AND CodigoEquipo = " & Trim(idEquipo)
        drFilas = dtTabla.Select(strSelect)
        cbJ.Items.Clear()
        For lFila = 0 To UBound(drFilas)
            strNDorsal = String.Format("{0:00}", drFilas(lFila)("Dorsal"))

            strNDorsal = strNDorsal & " " & Trim(drFilas(lFila)("Jugador"))

            cbJ.Items.Add(New ELista(strNDorsal, CInt(drFilas(lFila)("NIDJugador")), Trim(drFilas(lFila)("Jugador"))))
        Next lFila
    End Sub
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Close()
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click

        If CbAdd.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un jugador añadido durante el partido", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If

        If LstJug.SelectedIndex < 0 Then
            MsgBox("Hay que elegir un jugador que no haya jugado", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        ' The combo item's id is the old (negative) id being replaced; the list item supplies the
        ' new id and name.
        Call CambiarNidEnPartido(CbAdd.SelectedItem.indice, LstJug.SelectedItem.indice, LstJug.SelectedItem.indicealfa)
        Cursor = Cursors.Default

        MsgBox("Jugador cambiado", MsgBoxStyle.Information, "Atención")

        Close()
    End Sub

    Public Sub CambiarNidEnPartido(idJugOld As Integer, idJugNew As Integer, nbJugNew As String)
        Dim strJ As String, drDatos() As DataRow, dtTabla As DataTable, lFila As Short

        dtTabla = DsBaseDatos.Tables("Cambios")
        strJ = "NidJugador = " & Trim(idJugOld)
        drDatos = dtTabla.Select(strJ)
        For lFila = 0 To UBound(drDatos)
            drDatos(lFila)("NidJugador") = idJugNew
        Next
        dtTabla = DsBaseDatos.Tables("Canastas")
        strJ = "NidJugador = " & Trim(idJugOld)
        drDatos = dtTabla.Select(strJ)
        For lFila = 0 To UBound(drDatos)
            drDatos(lFila)("NidJugador") = idJugNew
        Next
        ' Each "Peliculas" row can reference up to three players through id/name column pairs, and
        ' each pair is rewritten so the names stay in step with the ids.
        dtTabla = DsBaseDatos.Tables("Peliculas")
        strJ = "NidJg = " & Trim(idJugOld)
        drDatos = dtTabla.Select(strJ)
        For lFila = 0 To UBound(drDatos)
            drDatos(lFila)("NIDJg") = idJugNew
            drDatos(lFila)("JG") = nbJugNew
        Next
        strJ = "NidJA1 = " & Trim(idJugOld)
        drDatos = dtTabla.Select(strJ)
        For lFila = 0 To UBound(drDatos)
            drDatos(lFila)("NIDJA1") = idJugNew
            drDatos(lFila)("JA1") = nbJugNew
        Next
        strJ = "NidJA2 = " & Trim(idJugOld)
        drDatos = dtTabla.Select(strJ)
        For lFila = 0 To UBound(drDatos)
            drDatos(lFila)("NIDJA2") = idJugNew
            drDatos(lFila)("JA2") = nbJugNew
        Next
        ' The new player's own lineup row is removed before the old row takes the new id. Doing it
        ' in the other order would leave two rows matching idJugNew, and the renamed row could be
        ' the one deleted.
        dtTabla = DsBaseDatos.Tables("Alineacion")
        strJ = "NidJugador = " & Trim(idJugNew)
        drDatos = dtTabla.Select(strJ)
        If drDatos.Count > 0 Then
            dtTabla.Rows.Remove(drDatos(0))
        End If

        strJ = "NidJugador = " & Trim(idJugOld)
        drDatos = dtTabla.Select(strJ)
        If drDatos.Count > 0 Then
            drDatos(0)("NidJugador") = idJugNew
            drDatos(0)("Jugador") = nbJugNew
        End If
    End Sub
End Class
