' Lets the user choose a competition for the season and team already held in idTemporadaSel and
' idEquipoSel, returning it in the shared idCompeSel, which stays 0 on cancel or when none
' qualify. Load resets that state, and the first paint fills the combo box from the season's
' competitions, warning and closing if the list is empty.
Imports System.Windows.Forms
Imports ADODB

Public Class FrmElegirCompe

    Private bActivate As Boolean

    Private Sub FrmElegirCompe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        bActivate = False
        idCompeSel = 0
    End Sub

    Private Sub FrmElegirCompe_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' This flag makes the query and warning run only on the first paint, not on every repaint.
        If bActivate = False Then
            bActivate = True
            CargaCompeticionesEquipoConPlantilla(idTemporadaSel, idEquipoSel)
            If CbCompe.Items.Count = 0 Then
                idCompeSel = 0
                MsgBox("El equipo seleccionado no tiene plantilla en la temporada seleccionada.", vbCritical + vbOKOnly, "Atención")
                Me.Close()
            End If
        End If
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        idCompeSel = 0
        Me.Close()
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        ' With no item selected, nothing happens and the form stays open.
        If CbCompe.SelectedIndex > -1 Then
            idCompeSel = CbCompe.SelectedItem.indice
            Me.Close()
        End If
    End Sub

    Public Sub CargaCompeticionesEquipoConPlantilla(ByVal idTemporada As Integer, ByVal idEquipo As Integer)
        CbCompe.Items.Clear()
        Dim rs As Recordset

        Dim sSql As String = "SELECT idCompe, nbCompe FROM Competiciones WHERE idDeporte = 1 AND Temporada = " & Trim(idTemporada)

        rs = New Recordset
        rs.Open(sSql, bdMySQL, CursorTypeEnum.adOpenUnspecified, LockTypeEnum.adLockUnspecified)
        Do Until rs.EOF
            ' Runs one CheckIfExistePlantilla call per competition row, so only competitions that
            ' pass it for this team reach the combo box.
            If CheckIfExistePlantilla(rs("idCompe").Value, idEquipo) = True Then
                CbCompe.Items.Add(New ELista(rs("nbCompe").Value, rs("idCompe").Value, ""))
            End If
            rs.MoveNext()
        Loop

        rs.Close()
        rs = Nothing
    End Sub

End Class
