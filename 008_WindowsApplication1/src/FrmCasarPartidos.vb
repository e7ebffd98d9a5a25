' A form for pairing matches from the local Calendario table with matches from an external source.
' The left list (Lst1) is read from MySQL through bdMySQL and the right list (Lst2) from a
' downloaded file. A pairing is stored by writing the external match id into the Calendario row's
' idCalElvitra column, and unpairing writes -1. Both lists use the competition and season held in
' lCodCSel, iTemporadaSel and lIdCElvitraSel, and the ChkTodos checkbox chooses whether matches
' that are already paired are shown.
Imports ADODB

Public Class FrmCasarPartidos
    ''' <summary>
    ''' Guards the Paint handler so both lists load only on the first paint, not on every repaint.
    ''' </summary>
    Dim bActivate As Boolean
    Private Sub FrmCasarPartidos_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.CenterToParent()
        bActivate = False
        Frame1.Text = "Partidos MiraRix"
        Frame2.Text = "Partidos Elvitra"
        Me.Text = ""
    End Sub

    ''' <summary>
    ''' Loading here rather than in Load means the form is already visible while the database query
    ''' and file download run.
    ''' </summary>
    Private Sub FrmCasarPartidos_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Not bActivate Then
            bActivate = True
            ListarPartidosC_Mysql(lCodCSel, 1)
            ListarPartidosElvitraC(iTemporadaSel, lIdCElvitraSel, 1)
        End If
    End Sub

    Private Sub ChkTodos_CheckedChanged(sender As Object, e As EventArgs) Handles ChkTodos.CheckedChanged
        If ChkTodos.Checked = True Then
            ListarPartidosC_Mysql(lCodCSel, 0)
            ListarPartidosElvitraC(iTemporadaSel, lIdCElvitraSel, 0)
        Else
            ListarPartidosC_Mysql(lCodCSel, 1)
            ListarPartidosElvitraC(iTemporadaSel, lIdCElvitraSel, 1)
        End If
    End Sub

    ''' <summary>
    ''' The query filters on lCodCSel, not on the lCodC argument.
    ''' </summary>
    Sub ListarPartidosC_Mysql(ByVal lCodC As Integer, ByVal iTipo As Short)
        Dim sSQL As String = ""

        ' iTipo 1 lists only unpaired matches (idCalElvitra <= 0); iTipo 0 lists every match with
        ' both teams set.
        Select Case iTipo
            Case 0
                sSQL = "SELECT * FROM Calendario "
                sSQL = sSQL & " WHERE idCompe = " & Trim(lCodCSel)
                sSQL = sSQL & "   AND idLoc > 0"
                sSQL = sSQL & "   AND idVis > 0"
                sSQL = sSQL & " ORDER BY CodFase DESC, Jornada, nbLoc"
            Case 1
                sSQL = "SELECT * FROM Calendario "
                sSQL = sSQL & " WHERE idCompe = " & Trim(lCodCSel)
                sSQL = sSQL & "   AND idCalElvitra <= 0"
                sSQL = sSQL & "   AND idLoc > 0"
                sSQL = sSQL & "   AND idVis > 0"
                sSQL = sSQL & " ORDER BY CodFase DESC, Jornada, nbLoc"
        End Select

        Dim rs As New ADODB.Recordset
        With rs
            rs.Open(sSQL, bdMySQL)
        End With

        Dim sPartidoC As String
        Dim lIdCalElvitraC As Integer
        Dim sCadena As String
        Lst1.Items.Clear()

        Do While Not rs.EOF
            ' For CodFase 2 and Jornada 5 the text starts "02-05 - ", followed by the home and
            ' away names.
            sPartidoC = String.Format("{0:00}", rs.Fields("CodFase").Value) & "-" & String.Format("{0:00}", rs.Fields("Jornada").Value) & " - "
            sPartidoC = sPartidoC & Trim(rs.Fields("nbLoc").Value) & " - " & Trim(rs.Fields("nbVis").Value)

            lIdCalElvitraC = rs.Fields("IdCalElvitra").Value

            sCadena = GetPartidoSystemID(lIdCalElvitraC)
            ' In the all-matches view each entry also shows the pairing, for example " (X-123)",
            ' where X is whatever GetPartidoSystemID returns for id 123.
            If iTipo = 0 Then
                sPartidoC = sPartidoC & " (" & sCadena & "-" & Trim(lIdCalElvitraC) & ")"
            End If

            ' indice carries idCalElvitra, where > 0 means paired, and indicealfa carries IdCal; the
            ' click handlers rely on both.
            Lst1.Items.Add(New ELista(sPartidoC, lIdCalElvitraC, Trim(rs.Fields("IdCal").Value)))

            rs.MoveNext()
        Loop
        rs.Close()

    End Sub
    ''' <summary>
    ''' Fills Lst2 from the competition's "F1" file; with iTipo 1 it then drops every external match
    ''' that some Calendario row in this competition already points to.
    ''' </summary>
    Sub ListarPartidosElvitraC(ByVal idSeasonElvitra As Integer, ByVal idCompeElvitra As Integer, ByVal iTipo As Short)
        Dim sPath As String
        Dim StrAux As String

        sPath = BajarArchivoTipoCompeticion(idCompeElvitra, idSeasonElvitra, "F1")
        CargarPartidosF1(sPath)
        StrAux = ""
        DSListarPartidosListBox(Lst2, StrAux, StrAux, StrAux)
        If iTipo = 1 Then
            ' Walks backwards so that RemoveAt does not shift the items that are still to be
            ' checked.
            For i As Integer = Lst2.Items.Count - 1 To 0 Step -1
                ' Makes one MySQL query per list item.
                If CheckIfPartidoCasado_MySQl(Lst2.Items(i).indice) Then
                    Lst2.Items.RemoveAt(i)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns True when at least one Calendario row of the current competition already stores this
    ''' external id.
    ''' </summary>
    Public Function CheckIfPartidoCasado_MySQl(ByVal idParElvitra As Long) As Boolean
        Dim sSQL As String = ""
        sSQL = "SELECT idCalElvitra FROM Calendario"
        sSQL = sSQL & " WHERE idCompe  = " & Trim(lCodCSel)
        sSQL = sSQL & "   AND idCalElvitra= " & Trim(idParElvitra)

        Dim rs As New Recordset

        With rs
            .Open(sSQL, bdMySQL)
        End With

        If Not rs.EOF Then
            CheckIfPartidoCasado_MySQl = True
        Else
            CheckIfPartidoCasado_MySQl = False
        End If
        rs.Close()
    End Function


    Private Sub BtnCasar_Click(sender As Object, e As EventArgs) Handles BtnCasar.Click
        If Lst1.SelectedIndex < 0 Then
            MsgBox("Hay que seleccionar un partido de MiraRix", vbCritical, "Atención")
            Exit Sub
        End If
        If Lst2.SelectedIndex < 0 Then
            MsgBox("Hay que seleccionar un partido de Elvitra", vbCritical, "Atención")
            Exit Sub
        End If

        ' A Calendario match holds only one external id, so an existing pairing must be undone
        ' first.
        If Lst1.SelectedItem.indice > 0 Then
            MsgBox("El partido de MiraRix seleccionado ya esta casado, idElvitra = " & Trim(Lst1.SelectedItem.indice) & ". Tienes que descasarlo antes de volver a casarlo.", vbCritical, "Atención")
        Else
            CasarPartido_MySql(lCodCSel, Lst1.SelectedItem.indicealfa, Lst2.SelectedItem.indice)
            ' The names are read from the selected items before those items are removed below.
            MsgBox("Partido: " + Lst1.SelectedItem.nombre + " con " + Lst2.SelectedItem.nombre, vbInformation, "Atención")

            Lst1.Items.RemoveAt(Lst1.SelectedIndex)
            Lst2.Items.RemoveAt(Lst2.SelectedIndex)
            ' Unchecking reloads both lists through CheckedChanged only when the box was checked;
            ' otherwise only the two removals above change the lists.
            ChkTodos.Checked = False

        End If

    End Sub
    ''' <summary>
    ''' Writes lIdCalElvitra to the row matching both competition and idCal; if no row matches,
    ''' nothing is written and no error is raised.
    ''' </summary>
    Public Sub CasarPartido_MySql(ByVal lCodC As Integer, ByVal lIdCal As Integer, ByVal lIdCalElvitra As Integer)
        Dim sSQL As String = ""

        sSQL = "SELECT * FROM Calendario "
        sSQL = sSQL & " WHERE idCompe = " & Trim(lCodC)
        sSQL = sSQL & "   AND idCal   = " & Trim(lIdCal)

        Dim rs As New ADODB.Recordset
        With rs
            ' A dynamic cursor with optimistic locking makes the recordset updatable, which Update
            ' below needs.
            rs.Open(sSQL, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        End With

        ' Only the first matching row is changed.
        If Not rs.EOF Then
            rs.Fields("idCalElvitra").Value = lIdCalElvitra
            rs.Update()
        End If

        rs.Close()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Lst1.SelectedIndex < 0 Then
            MsgBox("Hay que seleccionar un partido de MiraRix", vbCritical, "Atención")
            Exit Sub
        End If

        If Lst1.SelectedItem.indice <= 0 Then
            MsgBox("El partido de MiraRix seleccionado NO esta casado", vbCritical, "Atención")
        Else
            ' -1 marks the match unpaired, matching the idCalElvitra <= 0 filter.
            CasarPartido_MySql(lCodCSel, Lst1.SelectedItem.indicealfa, -1)
            MsgBox("Partido: " + Lst1.SelectedItem.nombre + " descasado", vbInformation, "Atención")

            ' Like the pairing path, this reloads the lists only when ChkTodos was checked.
            ChkTodos.Checked = False

        End If

    End Sub
End Class
