''' <summary>
''' A form for assigning up to six analysts to one match and saving that plan to
''' Documentadores_Planificacion. On load it fills cbDoc1 through Cargar_Documentadores_Combo,
''' copies those items into the five other combos, and preselects each combo from slots 1 to 6 of
''' array_idDoc_partido. On accept it rewrites array_nbDoc_partido and array_idDoc_partido from the
''' selections. It then deletes any saved plan for the competition and round held in idCom_Doc and
''' idCal_Doc, inserts one row per assigned slot, updates sFecDIFER_Doc, sets bOK_Doc to True and
''' closes.
''' </summary>
Public Class frmPlanificar_DOC_DOC

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim j            As Integer
        Dim i            As Integer
        Dim n            As Integer
        Dim nn           As Integer
        Dim k            As Integer
        '
        Dim p            As Short
        Dim pp           As Short
        Dim ppp          As Short
        Dim q            As Short
        Dim qq           As Short
        Dim z            As Short

        ' CENTRANDO EL FORMULARIO '
        '
        Me.Left = frmPla_MDI.Left + (frmPla_MDI.Width - Me.Width) \ 2
        Me.Top = frmPla_MDI.Top + (frmPla_MDI.Height - Me.Height) \ 2

        ' TITULO '
        '
        Me.Text = UCase(sELoc_Doc & "  -  " & sEVis_Doc)

        ' CARGAR ANALISTAS '
        '
        Cargar_Documentadores_Combo(cbDoc1, "", False, False)

        cbDoc2.Items.Clear()
        cbMan.Items.Clear()
        cbPostC.Items.Clear()
        cbPostL.Items.Clear()
        cbFNar.Items.Clear()

        '
        Select Case idDep_Doc ' DEPORTE
            ' Only sport ids 1 and 101 keep the five extra combos visible. For other sports they
            ' are hidden but are still filled and preselected below, so their earlier assignments
            ' are written back unchanged on accept.
            Case 1, 101
                '
            Case Else
                '
                cbDoc2.Visible = False
                cbMan.Visible = False
                cbPostC.Visible = False
                cbPostL.Visible = False
                cbFNar.Visible = False
                '
                Label2.Visible = False
                Label3.Visible = False
                Label4.Visible = False
                Label5.Visible = False
                Label6.Visible = False
                '
        End Select

        '
        If iDto_Doc = 0 Then
            ' Y ES DIFERIDO '
            '
            lbl_FechaDoc.Visible = True
            txt_FechaDIFER.Visible = True
        End If

        ' Each combo gets its own new addListaIntChar objects (the type of cbDoc1's items) carrying nombre, indice and indice2.
        For i = 0 To cbDoc1.Items.Count - 1
            cbDoc2.Items.Add(New addListaIntChar(cbDoc1.Items.Item(i).nombre, cbDoc1.Items.Item(i).indice, cbDoc1.Items.Item(i).indice2))
        Next
        For j = 0 To cbDoc1.Items.Count - 1
            cbMan.Items.Add(New addListaIntChar(cbDoc1.Items.Item(j).nombre, cbDoc1.Items.Item(j).indice, cbDoc1.Items.Item(j).indice2))
        Next
        For n = 0 To cbDoc1.Items.Count - 1
            cbPostC.Items.Add(New addListaIntChar(cbDoc1.Items.Item(n).nombre, cbDoc1.Items.Item(n).indice, cbDoc1.Items.Item(n).indice2))
        Next
        For nn = 0 To cbDoc1.Items.Count - 1
            cbPostL.Items.Add(New addListaIntChar(cbDoc1.Items.Item(nn).nombre, cbDoc1.Items.Item(nn).indice, cbDoc1.Items.Item(nn).indice2))
        Next
        For k = 0 To cbDoc1.Items.Count - 1
            cbFNar.Items.Add(New addListaIntChar(cbDoc1.Items.Item(k).nombre, cbDoc1.Items.Item(k).indice, cbDoc1.Items.Item(k).indice2))
        Next

        ' SELECCIONAR ANALISTAS ASIGNADOS '
        '
        cbDoc1.SelectedIndex = -1
        For p = 0 To cbDoc1.Items.Count - 1
            If cbDoc1.Items.Item(p).indice = array_idDoc_partido(1) Then
                ' ENCONTRADO '
                '
                cbDoc1.SelectedIndex = p
                Exit For
            End If
        Next
        ' 
        cbDoc2.SelectedIndex = -1
        For pp = 0 To cbDoc2.Items.Count - 1
            If cbDoc2.Items.Item(pp).indice = array_idDoc_partido(2) Then
                ' ENCONTRADO '
                '
                cbDoc2.SelectedIndex = pp
                Exit For
            End If
        Next
        '
        cbMan.SelectedIndex = -1
        For ppp = 0 To cbMan.Items.Count - 1
            If cbMan.Items.Item(ppp).indice = array_idDoc_partido(3) Then
                ' ENCONTRADO '
                '
                cbMan.SelectedIndex = ppp
                Exit For
            End If
        Next
        '
        cbPostC.SelectedIndex = -1
        For q = 0 To cbPostC.Items.Count - 1
            If cbPostC.Items.Item(q).indice = array_idDoc_partido(4) Then
                ' ENCONTRADO '
                '
                cbPostC.SelectedIndex = q
                Exit For
            End If
        Next
        '
        cbPostL.SelectedIndex = -1
        For qq = 0 To cbPostL.Items.Count - 1
            If cbPostL.Items.Item(qq).indice = array_idDoc_partido(5) Then
                ' ENCONTRADO '
                '
                cbPostL.SelectedIndex = qq
                Exit For
            End If
        Next
        '
        cbFNar.SelectedIndex = -1
        For z = 0 To cbFNar.Items.Count - 1
            If cbFNar.Items.Item(z).indice = array_idDoc_partido(6) Then
                ' ENCONTRADO '
                '
                cbFNar.SelectedIndex = z
                Exit For
            End If
        Next

        '
        If iDto_Doc = 0 Then
            ' Stored dates use the "AMD" layout, while the text box shows "D-M-A". A deferred
            ' match shows its deferred date; any other match shows the match date.
            txt_FechaDIFER.Text = Formatear_Fechas(sFecDIFER_Doc, "AMD", "D-M-A")
        Else
            txt_FechaDIFER.Text = Formatear_Fechas(sFecPARTI_Doc, "AMD", "D-M-A")
        End If

    End Sub

    ''' <summary>
    ''' The shared arrays and the database are changed only after date validation passes. If
    ''' validation fails, the handler exits early, bOK_Doc is not set and the form stays open.
    ''' </summary>
    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Dim i             As Short
        ' 
        Dim k            As Short
        Dim rs           As ADODB.Recordset

        ' DIFERIDO '
        '
        If iDto_Doc = 0 Then
            ' FECHA DIFERIDO '
            If Trim(txt_FechaDIFER.Text) = "" Then
                ' An empty or invalid deferred date stops the save before anything has been
                ' cleared or written.
                MsgBox("DEBE DE INDICAR LA FECHA DIFERIDO", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
            '
            If Not Fecha_Correcta(False, "FECHA DIFERIDO", txt_FechaDIFER.Text, "DMA", 10, "-", True) Then Exit Sub
        End If

        ' LIMPIAR '
        '
        For i = 1 To array_idDoc_partido.Length - 1
            ' Slots are cleared from index 1 up to the array's last index before being read back.
            ' Index 0 is never used. Any combo left unselected therefore leaves its slot at 0 and
            ' "".
            array_nbDoc_partido(i) = ""
            array_idDoc_partido(i) = 0
        Next


        ' DOCUMENTADOR 1  '
        '
        If cbDoc1.SelectedIndex >= 0 Then
            ' Each combo owns a fixed slot (cbDoc1 1, cbDoc2 2, cbMan 3, cbPostC 4, cbPostL 5,
            ' cbFNar 6). The slot number is later saved as idTipoPlan.
            array_nbDoc_partido(1) = cbDoc1.SelectedItem.nombre
            array_idDoc_partido(1) = cbDoc1.SelectedItem.indice
        End If
        ' DOCUMENTADOR 2 '
        '
        If cbDoc2.SelectedIndex >= 0 Then
            array_nbDoc_partido(2) = cbDoc2.SelectedItem.nombre
            array_idDoc_partido(2) = cbDoc2.SelectedItem.indice
        End If
        ' DOCUMENTADOR MANAGER '
        '
        If cbMan.SelectedIndex >= 0 Then
            array_nbDoc_partido(3) = cbMan.SelectedItem.nombre
            array_idDoc_partido(3) = cbMan.SelectedItem.indice
        End If
        ' DOCUMENTADOR POST MATCH COMPLETO '
        '
        If cbPostC.SelectedIndex >= 0 Then
            array_nbDoc_partido(4) = cbPostC.SelectedItem.nombre
            array_idDoc_partido(4) = cbPostC.SelectedItem.indice
        End If
        ' DOCUMENTADOR POST MATCH LIGTH '
        '
        If cbPostL.SelectedIndex >= 0 Then
            array_nbDoc_partido(5) = cbPostL.SelectedItem.nombre
            array_idDoc_partido(5) = cbPostL.SelectedItem.indice
        End If
        ' FUTBOL NARRADO '
        '
        If cbFNar.SelectedIndex >= 0 Then
            array_nbDoc_partido(6) = cbFNar.SelectedItem.nombre
            array_idDoc_partido(6) = cbFNar.SelectedItem.indice
        End If

        ' LIMPIAR PLANIFICACION PREVIA '
        '
        sql = "DELETE  FROM Documentadores_Planificacion"
        sql = sql & " WHERE idCompe    = " & Trim(idCom_Doc)     ' COMPETICIÓN '
        sql = sql & "   AND idCal      = " & Trim(idCal_Doc)     ' JORNADA '
        '
        bdMySQL.Execute(sql)

        ' GUARDAR NUEVA PLANIFICACION '
        '
        sql = "SELECT * FROM Documentadores_Planificacion"
        sql = sql & " WHERE idCompe    = " & Trim(idCom_Doc)     ' COMPETICIÓN '
        sql = sql & "   AND idCal      = " & Trim(idCal_Doc)     ' JORNADA '
        '
        rs = New ADODB.Recordset
        ' The same filter is reopened, now with no rows, as a dynamic cursor with optimistic
        ' locking, only so that AddNew can be used. The loop skips slots whose id is 0. For
        ' example, choosing only cbDoc1 and cbFNar writes two rows, with idTipoPlan 1 and 6.
        rs.Open(sql, bdMySQL, 2, 3)
        '
        For k = 1 To array_idDoc_partido.Length - 1
            '
            If array_idDoc_partido(k) = 0 Then
                ' SIN DOCUMENTADOR ASIGNADO '
                '
            Else
                ' AÑADIR NUEVO '
                '
                rs.AddNew()
                '
                rs.Fields("idTipoPlan").Value = k
                '
                rs.Fields("idCompe").Value = Trim(idCom_Doc)    ' COMPETICIÓN '
                ' Every row of one save shares the same competition, round, sport, teams and
                ' dates; only idTipoPlan and idDoc change.
                rs.Fields("idCal").Value = Trim(idCal_Doc)      ' JORNADA '
                '
                rs.Fields("idDoc").Value = array_idDoc_partido(k)
                ' Fecha keeps the match date as stored. FechaDoc is the text box converted back to
                ' "AMD". When the match is not deferred, that text box holds the match date set on
                ' load unless it was edited.
                rs.Fields("idDeporte").Value = idDep_Doc
                '
                rs.Fields("Fecha").Value = sFecPARTI_Doc
                '
                rs.Fields("EquipoLoc").Value = sELoc_Doc
                rs.Fields("EquipoVis").Value = sEVis_Doc
                '
                ' AÑADIDO
                rs.Fields("FechaDoc").Value = Formatear_Fechas(txt_FechaDIFER.Text, "D-M-A", "AMD")
                '
                '
                rs.Update()
            End If
        Next
        '
        '
        rs.Close()
        ' After the rows are written, sFecDIFER_Doc is refreshed from the text box even when the
        ' match is not deferred. bOK_Doc is set to True only on this path, so it signals that the
        ' plan was saved.
        rs = Nothing


        '
        sFecDIFER_Doc = Formatear_Fechas(txt_FechaDIFER.Text, "D-M-A", "AMD")


        ' TODO OK '
        '
        bOK_Doc = True

        '
        Me.Close()


    End Sub
End Class
