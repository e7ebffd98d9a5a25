''' <summary>
''' Ventana de seguimiento del carrusel que abre btnComenzar: los partidos de las competiciones marcadas
''' (dgvPartidos), los ficheros CRR leídos en cada pasada (lstCRR) y lo que hace el carrusel automático
''' (lstLog_AUTO). Mientras está abierta corre el Timer_Ficheros_CRR de frmCarrusel.
''' </summary>
Public Class frmCarrusel_CRR

    Private Sub frmCarrusel_CRR_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim i As Short
        Dim sWhere As String = ""

        Me.Text = frmCarrusel.Text
        '---------------------------------------------------------------- PARTIDOS DE LAS COMPETICIONES MARCADAS
        For i = 0 To frmCarrusel.dgvCompe.RowCount - 1
            If frmCarrusel.dgvCompe.Item("chkCom", i).Value = True OrElse frmCarrusel.dgvCompe.Item("chkAuto", i).Value = True Then
                If sWhere <> "" Then sWhere = sWhere & " OR "
                sWhere = sWhere & "(CAL.idCompe = " & CLng(frmCarrusel.dgvCompe.Item("idCompe", i).Value)
                sWhere = sWhere & " AND CAL.codFase = " & CLng(frmCarrusel.dgvCompe.Item("codFase", i).Value)
                sWhere = sWhere & " AND CAL.Jornada = " & CLng(frmCarrusel.dgvCompe.Item("Jornada", i).Value) & ")"
            End If
        Next

        Select Case CodigoDeporte
            Case DEP_BM_MAS, DEP_BM_FEM
                Sacar_Partidos_Calendario_Cabeceras_BM(dgvPartidos)
            Case Else
                Sacar_Partidos_Calendario_Cabeceras_BC(dgvPartidos)
        End Select
        If sWhere <> "" Then Sacar_Partidos_Calendario(dgvPartidos, sWhere, False)

        '---------------------------------------------------------------- CARRUSEL AUTOMÁTICO: LECTURA DE LOS CRR
        frmCarrusel.Timer_Ficheros_CRR.Enabled = bchkAuto
    End Sub

    Private Sub frmCarrusel_CRR_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        frmCarrusel.Timer_Ficheros_CRR.Enabled = False
    End Sub

End Class
