''' <summary>
''' Lets the user choose a kit for the home or visiting team of the currently selected match and
''' save it into that match's row. On the first paint it reads the match from Globales.bdImport
''' through DAO, looks up both team names in MySQL through ADODB, and labels two radio buttons.
''' Checking a radio button fills the combo with that team's kit ids, and picking a kit paints
''' colour swatches for trousers, shirt and stripe. The save button writes the chosen kit id to
''' idEquipacionLoc or idEquipacionVis, depending on the selected team, and sets bCambio.
''' Globales.idPartidoSel and idCompSel must identify the match before the form is shown.
''' </summary>
Public Class FrmEquipaciones
    ''' <summary>
    ''' Makes the match load in Paint run only once; Load resets it to False.
    ''' </summary>
    Dim bActivate As Boolean

    ''' <summary>
    ''' idEqSel is the team picked with the radio buttons, and BtnCam_Click compares it with idEqLoc
    ''' to choose which column to update.
    ''' </summary>
    Dim idEqLoc, idEqVis, lIdCompSel, idEqSel As Integer
    Dim EqLoc, EqVis As String
    Dim bdO As DaoBase
    Dim bdOri As DAO.Database
    Dim bCambio As Boolean '= true si se ha cambiado alguna equipacion

    Private Sub FrmEquipaciones_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CenterToParent()
        bActivate = False
        bCambio = False
    End Sub
    Private Sub FrmEquipaciones_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim rs As DAO.Recordset
        Dim strSQL As String
        ' Paint fires on every redraw, so the flag limits the queries to the first one.
        If bActivate = False Then
            bActivate = True
            strSQL = "SELECT * FROM Partidos WHERE idPartido = " & Trim(Globales.idPartidoSel) & " AND idCompeticion = " & Trim(Globales.idCompSel)
            rs = Globales.bdImport.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            ' If no match row is found, the radio buttons keep their texts and no kits are loaded.
            If rs.EOF = False Then
                idEqLoc = rs.Fields("CodLocal").Value
                idEqVis = rs.Fields("CodVisitante").Value
                EqLoc = GetColFromTablaADODB(Globales.bdMySQL_OPTAES, "Equipos", "nbEquipo", "idEquipo = " & Trim(idEqLoc))
                EqVis = GetColFromTablaADODB(Globales.bdMySQL_OPTAES, "Equipos", "nbEquipo", "idEquipo = " & Trim(idEqVis))
                RbEqL.Text = EqLoc
                RbEqV.Text = EqVis
                ' When this changes the state, RbEqL_CheckedChanged runs and loads the home team's
                ' kits, which is why the names are set first.
                RbEqL.Checked = True
                RbEqV.Checked = False
            End If
            rs.Close()
        End If
    End Sub


    Private Sub BtnCam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCam.Click
        If CbEquipaciones.SelectedIndex > -1 Then
            If idEqSel = idEqLoc Then
                ' The item's indice is the kit id that gets stored, and the WHERE clause limits
                ' the update to the selected match.
                ActualizarTabla(Globales.bdImport, "Partidos", "idEquipacionLoc", Trim(CbEquipaciones.SelectedItem.indice), "idPartido = " & Trim(Globales.idPartidoSel) & " AND idCompeticion = " & Trim(Globales.idCompSel))

            Else
                ActualizarTabla(Globales.bdImport, "Partidos", "idEquipacionVis", Trim(CbEquipaciones.SelectedItem.indice), "idPartido = " & Trim(Globales.idPartidoSel) & " AND idCompeticion = " & Trim(Globales.idCompSel))

            End If
            MsgBox("Equipación salvada", MsgBoxStyle.Information, "Atención")
            bCambio = True
        End If
    End Sub

    Private Sub RbEqL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbEqL.CheckedChanged
        ' CheckedChanged also fires on the button being unchecked, so only the newly checked
        ' button reloads the combo.
        If RbEqL.Checked = True Then
            idEqSel = idEqLoc
            CargarEquipacionesMysql(idEqLoc, CbEquipaciones)
            ' Selecting the first item raises CbEquipaciones_SelectedIndexChanged, which paints
            ' that kit's colours.
            If CbEquipaciones.Items.Count > 0 Then CbEquipaciones.SelectedIndex = 0
        End If
    End Sub

    Private Sub RbEqV_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbEqV.CheckedChanged
        If RbEqV.Checked = True Then
            idEqSel = idEqVis
            CargarEquipacionesMysql(idEqVis, CbEquipaciones)
            If CbEquipaciones.Items.Count > 0 Then CbEquipaciones.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Does the same as CargarEquipacionesMysql but reads a DAO database whose team column is
    ''' NIDEquipo.
    ''' </summary>
    Public Sub CargarEquipaciones(ByVal bdTmp As DAO.Database, ByVal idEq As Integer, ByVal cb1 As ComboBox)
        Dim strSQL As String
        Dim rs1 As DAO.Recordset
        strSQL = "SELECT DISTINCT IDEquipacion FROM Equipaciones WHERE NIDEquipo = " & Trim(idEq)
        rs1 = bdTmp.OpenRecordset(strSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        cb1.Items.Clear()
        While rs1.EOF = False
            cb1.Items.Add(New ELista(Trim(rs1.Fields("IDEquipacion").Value), rs1.Fields("IDEquipacion").Value, ""))
            rs1.MoveNext()

        End While
        rs1.Close()

    End Sub

    Private Sub CbEquipaciones_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbEquipaciones.SelectedIndexChanged
        ' Skips work when nothing is selected, for example after the combo has been cleared.
        If CbEquipaciones.SelectedIndex > -1 Then
            Dim strSQL, sColor As String, lColor As Integer
            strSQL = "SELECT * FROM Equipaciones WHERE idEquipo = " & Trim(idEqSel) & " AND idEquipacion = " & Trim(CbEquipaciones.SelectedItem.indice)
            Dim rsEq As New ADODB.Recordset
            rsEq.Open(strSQL, Globales.bdMySQL_OPTAES)
            ' Each row is one garment of the kit, and idPrenda picks which label it colours.
            While rsEq.EOF = False
                sColor = Trim(Hex(rsEq.Fields("CodColor").Value))
                ' Left-pads the hex text to six digits, so CodColor 255 gives "FF" and then
                ' "0000FF".
                sColor = Mid("000000", 1, 6 - Len(sColor)) & sColor

                Select Case rsEq.Fields("idPrenda").Value
                    Case 1 'pantalon                        
                        lColor = Convert.ToInt32(Mid(sColor, 1, 2), 16)
                        ' The colour is stored with red in the lowest byte, so "0000FF" gives red
                        ' 255, green 0 and blue 0, which is pure red.
                        LbPantalon.BackColor = System.Drawing.Color.FromArgb(Convert.ToInt32(Mid(sColor, 5, 2), 16), Convert.ToInt32(Mid(sColor, 3, 2), 16), Convert.ToInt32(Mid(sColor, 1, 2), 16))
                    Case 2 'camiseta
                        LbCamiseta.BackColor = System.Drawing.Color.FromArgb(Convert.ToInt32(Mid(sColor, 5, 2), 16), Convert.ToInt32(Mid(sColor, 3, 2), 16), Convert.ToInt32(Mid(sColor, 1, 2), 16))
                    Case 3 'raya                        
                        LbRaya.BackColor = System.Drawing.Color.FromArgb(Convert.ToInt32(Mid(sColor, 5, 2), 16), Convert.ToInt32(Mid(sColor, 3, 2), 16), Convert.ToInt32(Mid(sColor, 1, 2), 16))
                End Select
                rsEq.MoveNext()
            End While
            rsEq.Close()
            rsEq = Nothing
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Close()
    End Sub

    ''' <summary>
    ''' Clears the combo and adds each distinct kit id of the team as an ELista item, using the id
    ''' for both the text and the indice.
    ''' </summary>
    Public Sub CargarEquipacionesMysql(ByVal idEq As Integer, ByVal cb1 As ComboBox)
        Dim rs As ADODB.Recordset, strSQL As String
        strSQL = "SELECT DISTINCT idEquipacion FROM Equipaciones WHERE idEquipo = " & Trim(idEq)
        rs = New ADODB.Recordset
        rs.Open(strSQL, Globales.bdMySQL_OPTAES)
        cb1.Items.Clear()
        While rs.EOF = False
            cb1.Items.Add(New ELista(Trim(rs.Fields("idEquipacion").Value), rs.Fields("idEquipacion").Value, ""))
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing
    End Sub
End Class
