''' <summary>
''' Lets the user choose, for the home team (index 1) and the away team (index 2) of the match row
''' iRowPartido in frmPartidos.dgvPar, one of four kits and a colour for each of its three garments.
''' On load it builds the controls for both teams, reads each team's stored kit number for the
''' competition and ticks that kit, then paints the colours saved in Equipaciones. Colours change
''' either through a colour dialog opened by clicking a picture box, or through a hex code typed in
''' a text box, which Cambiar_Color applies using the shared indices set by the text box handlers.
''' On accept, the input is validated, the kit choice and colours are written back, and the sport id
''' decides whether XML is generated or another form is opened.
''' </summary>
Public Class frmXml_Equipaciones

    'Crear en modo grafico loas casillas de colores
    Dim lbl_equipacion(2, 4, 3) As Label
    ''' <summary>
    ''' These arrays are indexed as (team 1–2, kit 1–4, garment 1–3). Crear_Cajas_Texto only fills
    ''' indices from 1 upward, so slots with an index of 0 stay Nothing.
    ''' </summary>
    Dim txt_equipacion(2, 4, 3) As TextBox
    Dim pic_equipacion(2, 4, 3) As PictureBox
    Dim grp_equipacion(2, 4) As GroupBox
    Dim opc_equipacion(2, 4) As RadioButton
    ''' <summary>
    ''' These hold the Tag of the text box that last fired KeyPress or LostFocus. Cambiar_Color
    ''' reads them instead of taking parameters, so they must be set before every call.
    ''' </summary>
    Dim indiceEQU, indiceGRP, indicePIC As Short
    Dim T_ALIAS() As String, T_ALIAS_ID() As String
    Dim iColAlias As Short

    Private Sub frmXml_Equipaciones_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Opens the form at the same screen position as frmMenu.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        GroupBox_Loc.Text = frmPartidos.dgvPar.Item("nbLoc", iRowPartido).Value
        GroupBox_Vis.Text = frmPartidos.dgvPar.Item("nbVis", iRowPartido).Value

        ' The controls must exist before the next steps, because the radio-button preselection and
        ' Mostrar_Datos_Equipaciones both index into the arrays that this call fills.
        Crear_Cajas_Texto(GroupBox_Loc, 1)
        Crear_Cajas_Texto(GroupBox_Vis, 2)

        Sacar_Equipacion(txt_idEquipaciones_Loc, frmCompe.txt_idCompe.Text, frmPartidos.dgvPar.Item("idLoc", iRowPartido).Value)
        Sacar_Equipacion(txt_idEquipaciones_Vis, frmCompe.txt_idCompe.Text, frmPartidos.dgvPar.Item("idVis", iRowPartido).Value)

        ' Only a kit number from 1 to 4 ticks a button. The "0" that Sacar_Equipacion writes when
        ' no row exists leaves the team with nothing selected, so the user must pick a kit before
        ' saving.
        If CShort(txt_idEquipaciones_Loc.Text) > 0 And CShort(txt_idEquipaciones_Loc.Text) < 5 Then
            opc_equipacion(1, CShort(txt_idEquipaciones_Loc.Text)).Checked = True
        End If
        If CShort(txt_idEquipaciones_Vis.Text) > 0 And CShort(txt_idEquipaciones_Vis.Text) < 5 Then
            opc_equipacion(2, CShort(txt_idEquipaciones_Vis.Text)).Checked = True
        End If

        ' This runs after the preselection and loads every kit stored for the team, not just the
        ' ticked one.
        Mostrar_Datos_Equipaciones(frmPartidos.dgvPar.Item("idLoc", iRowPartido).Value, 1)
        Mostrar_Datos_Equipaciones(frmPartidos.dgvPar.Item("idVis", iRowPartido).Value, 2)

    End Sub

    Public Sub Sacar_Equipacion(ByVal txt As TextBox, ByVal iCom As Integer, ByVal iEqu As Integer)

        ' Reads the kit number stored for this team in this competition. Only the first matching
        ' row is used, and "0" is written into the text box when there is none.
        sql = "SELECT * FROM EquiposTemporadas"
        sql = sql & " WHERE idCompe = " & Trim(iCom)
        sql = sql & "   AND idEquipo = " & Trim(iEqu)

        Dim rst As New ADODB.Recordset
        rst.Open(sql, bdMySQL)
        If Not rst.EOF Then
            txt.Text = Trim(rst.Fields("idEquipacion").Value)
        Else
            txt.Text = "0"
        End If
        rst.Close()
        rst = Nothing

    End Sub

    ''' <summary>
    ''' Builds, inside controlGroup, four stacked kit panels of 380x126 at left 50. Their tops are
    ''' 20, 156, 292 and 428, because u grows by 126+10. Each panel has a garment label, a colour
    ''' picture box and a hex text box in each of three columns.
    ''' </summary>
    Public Sub Crear_Cajas_Texto(ByVal controlGroup As GroupBox, ByVal iEqu As Short)

        Dim i, u, n, k As Short

        k = 50 : u = 20
        n = 380 : i = 126
        Dim iLeft, iTop, iSEPLBL_y, iSEPLBL_x, iSEPPIC_y As Short
        iSEPLBL_y = 20 : iSEPPIC_y = 30
        iSEPLBL_x = 125

        For iEquip As Short = 1 To 4

            grp_equipacion(iEqu, iEquip) = New System.Windows.Forms.GroupBox
            controlGroup.Controls.Add(grp_equipacion(iEqu, iEquip))

            grp_equipacion(iEqu, iEquip).Tag = Trim(iEqu) & "," & Trim(iEquip)
            grp_equipacion(iEqu, iEquip).Left = k
            grp_equipacion(iEqu, iEquip).Top = u
            grp_equipacion(iEqu, iEquip).Width = n
            grp_equipacion(iEqu, iEquip).Height = i
            grp_equipacion(iEqu, iEquip).Name = "GroupBox" & Trim(iEqu) & "-" & Trim(iEquip)
            grp_equipacion(iEqu, iEquip).Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            grp_equipacion(iEqu, iEquip).ForeColor = System.Drawing.Color.Gray

            opc_equipacion(iEqu, iEquip) = New System.Windows.Forms.RadioButton
            ' The radio buttons go into controlGroup rather than into their kit panel. This makes
            ' the four of one team mutually exclusive, while home and away stay independent. Each
            ' button's top is u+63, for example 83 for kit 1 and 219 for kit 2.
            controlGroup.Controls.Add(opc_equipacion(iEqu, iEquip))

            opc_equipacion(iEqu, iEquip).Tag = Trim(iEqu) & "," & Trim(iEquip)
            opc_equipacion(iEqu, iEquip).Left = 7
            opc_equipacion(iEqu, iEquip).Top = u + i / 2
            opc_equipacion(iEqu, iEquip).Name = "RadioButton" & Trim(iEqu) & "-" & Trim(iEquip)
            opc_equipacion(iEqu, iEquip).Text = "(" & Trim(iEquip) & ")"
            opc_equipacion(iEqu, iEquip).Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            opc_equipacion(iEqu, iEquip).ForeColor = System.Drawing.Color.Red


            ' Columns sit at x = 20, 145 and 270, a step of 125. Labels sit at y 30, pictures at y
            ' 50, and text boxes at y 100 (30+70).
            iLeft = iSEPLBL_y : iTop = iSEPPIC_y
            For iPrenda As Short = 1 To 3

                lbl_equipacion(iEqu, iEquip, iPrenda) = New System.Windows.Forms.Label
                grp_equipacion(iEqu, iEquip).Controls.Add(lbl_equipacion(iEqu, iEquip, iPrenda))

                lbl_equipacion(iEqu, iEquip, iPrenda).Tag = Trim(iEqu) & "," & Trim(iEquip) & "," & Trim(iPrenda)
                lbl_equipacion(iEqu, iEquip, iPrenda).AutoSize = True
                lbl_equipacion(iEqu, iEquip, iPrenda).Left = iLeft
                lbl_equipacion(iEqu, iEquip, iPrenda).Top = iTop
                lbl_equipacion(iEqu, iEquip, iPrenda).Name = "label_" & Trim(iEqu) & "-" & Trim(iEquip) & "-" & Trim(iPrenda)
                lbl_equipacion(iEqu, iEquip, iPrenda).Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                lbl_equipacion(iEqu, iEquip, iPrenda).ForeColor = System.Drawing.Color.Gray

                ' Garment numbers 1 to 3 are also the idPrenda values that Grabar_Equipacion
                ' writes and Mostrar_Datos_Equipaciones reads back into these same slots.
                Select Case iPrenda
                    Case 1
                        lbl_equipacion(iEqu, iEquip, iPrenda).Text = "Pantalón"
                    Case 2
                        lbl_equipacion(iEqu, iEquip, iPrenda).Text = "Camiseta"
                    Case 3
                        lbl_equipacion(iEqu, iEquip, iPrenda).Text = "Línea"
                End Select

                iLeft = iLeft + iSEPLBL_x
            Next

            iLeft = iSEPLBL_y : iTop = iSEPPIC_y + 20
            For iPrenda As Short = 1 To 3

                pic_equipacion(iEqu, iEquip, iPrenda) = New System.Windows.Forms.PictureBox
                grp_equipacion(iEqu, iEquip).Controls.Add(pic_equipacion(iEqu, iEquip, iPrenda))

                AddHandler pic_equipacion(iEqu, iEquip, iPrenda).Click, AddressOf pic_equipacion_Click

                ' Each control's Tag "team,kit,garment" is the only way the shared event handlers
                ' find which array slot fired.
                pic_equipacion(iEqu, iEquip, iPrenda).Tag = Trim(iEqu) & "," & Trim(iEquip) & "," & Trim(iPrenda)

                pic_equipacion(iEqu, iEquip, iPrenda).Left = iLeft
                pic_equipacion(iEqu, iEquip, iPrenda).Top = iTop
                pic_equipacion(iEqu, iEquip, iPrenda).Height = 45

                pic_equipacion(iEqu, iEquip, iPrenda).Name = "pic_" & Trim(iEqu) & "-" & Trim(iEquip) & "-" & Trim(iPrenda)
                ' A picture box starts as a copy of picModelo, which is the same look
                ' Cambiar_Color restores for an empty code. That look means "no colour chosen".
                pic_equipacion(iEqu, iEquip, iPrenda).BackColor = picModelo.BackColor
                pic_equipacion(iEqu, iEquip, iPrenda).Image = picModelo.Image
                pic_equipacion(iEqu, iEquip, iPrenda).SizeMode = PictureBoxSizeMode.CenterImage
                pic_equipacion(iEqu, iEquip, iPrenda).BorderStyle = BorderStyle.FixedSingle

                iLeft = iLeft + iSEPLBL_x
            Next

            iLeft = iSEPLBL_y : iTop = iSEPPIC_y
            For iPrenda As Short = 1 To 3

                txt_equipacion(iEqu, iEquip, iPrenda) = New System.Windows.Forms.TextBox
                grp_equipacion(iEqu, iEquip).Controls.Add(txt_equipacion(iEqu, iEquip, iPrenda))

                ' Pressing Enter and leaving the box both apply the typed code, so a colour is
                ' updated even when the user tabs away without pressing Enter.
                AddHandler txt_equipacion(iEqu, iEquip, iPrenda).KeyPress, AddressOf txt_equipacion_KeyPress
                AddHandler txt_equipacion(iEqu, iEquip, iPrenda).LostFocus, AddressOf txt_equipacion_LostFocus

                txt_equipacion(iEqu, iEquip, iPrenda).Tag = Trim(iEqu) & "," & Trim(iEquip) & "," & Trim(iPrenda)
                txt_equipacion(iEqu, iEquip, iPrenda).AutoSize = True
                txt_equipacion(iEqu, iEquip, iPrenda).Left = iLeft
                txt_equipacion(iEqu, iEquip, iPrenda).Top = iTop + 70
                txt_equipacion(iEqu, iEquip, iPrenda).Name = "TEXTO_" & Trim(iEqu) & "-" & Trim(iEquip) & "-" & Trim(iPrenda)
                txt_equipacion(iEqu, iEquip, iPrenda).ForeColor = System.Drawing.Color.Black
                txt_equipacion(iEqu, iEquip, iPrenda).Text = ""
                txt_equipacion(iEqu, iEquip, iPrenda).TextAlign = HorizontalAlignment.Center

                txt_equipacion(iEqu, iEquip, iPrenda).ForeColor = System.Drawing.Color.Gray
                txt_equipacion(iEqu, iEquip, iPrenda).BringToFront()

                iLeft = iLeft + iSEPLBL_x
            Next

            u = u + i + 10
        Next

    End Sub

    ''' <summary>
    ''' Opens the colour dialog preset to the picture's current colour. On OK it paints the picture
    ''' and writes the matching hex code into the text box of the same slot. A Tag that does not
    ''' parse is caught and shown as a message.
    ''' </summary>
    Private Sub pic_equipacion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim iEqu, iEquip, iPie As Short
        Dim etiqueta As String = CType(sender, PictureBox).Tag
        Dim n_Codigo_Hexadecimal As String
        Dim elementos() As String

        Try

            elementos = Split(etiqueta, ",")
            iEqu = elementos(0) : iEquip = elementos(1) : iPie = elementos(2)

            ColorDialog1.Color = pic_equipacion(elementos(0), elementos(1), elementos(2)).BackColor
            ColorDialog1.AllowFullOpen = True

            If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

                pic_equipacion(iEqu, iEquip, iPie).BackColor = ColorDialog1.Color
                pic_equipacion(iEqu, iEquip, iPie).Image = Nothing

                ' Builds "#RRGGBB" from the chosen colour, for example R=255, G=128, B=0 gives
                ' "#FF8000".
                n_Codigo_Hexadecimal = System.String.Format("#{0:X2}{1:X2}{2:X2}", _
                                                pic_equipacion(iEqu, iEquip, iPie).BackColor.R, _
                                                pic_equipacion(iEqu, iEquip, iPie).BackColor.G, _
                                                pic_equipacion(iEqu, iEquip, iPie).BackColor.B)

                ' FromHtml returns an unnamed colour whose Name is its ARGB value in lowercase
                ' hex, "ffff8000". Removing the first two characters drops the alpha pair and
                ' leaves "ff8000".
                txt_equipacion(iEqu, iEquip, iPie).Text = _
                System.Drawing.ColorTranslator.FromHtml(n_Codigo_Hexadecimal).Name.Remove(0, 2)

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Sub txt_equipacion_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim etiqueta As String
        Dim elementos() As String

        ' Character 13 is Enter. Setting Handled stops the key from being processed further by the
        ' text box.
        If e.KeyChar = ChrW(13) Then

            etiqueta = CType(sender, TextBox).Tag
            elementos = Split(etiqueta, ",")
            indiceEQU = elementos(0) : indiceGRP = elementos(1) : indicePIC = elementos(2)

            Call Cambiar_Color()

            e.Handled = True

        End If

    End Sub

    Public Sub txt_equipacion_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim etiqueta As String
        Dim elementos() As String

        etiqueta = CType(sender, TextBox).Tag
        elementos = Split(etiqueta, ",")
        indiceEQU = elementos(0) : indiceGRP = elementos(1) : indicePIC = elementos(2)

        Call Cambiar_Color()

    End Sub

    ''' <summary>
    ''' An empty code restores the picModelo look. Otherwise "#" plus the text is parsed, so
    ''' "ff8000" paints RGB(255,128,0). Text that FromHtml rejects shows the error and leaves the
    ''' picture as it was.
    ''' </summary>
    Public Sub Cambiar_Color()

        If txt_equipacion(indiceEQU, indiceGRP, indicePIC).Text = "" Then
            pic_equipacion(indiceEQU, indiceGRP, indicePIC).Image = picModelo.Image
            pic_equipacion(indiceEQU, indiceGRP, indicePIC).BackColor = picModelo.BackColor
        Else
            Try
                pic_equipacion(indiceEQU, indiceGRP, indicePIC).BackColor = System.Drawing.ColorTranslator.FromHtml("#" & txt_equipacion(indiceEQU, indiceGRP, indicePIC).Text)
                pic_equipacion(indiceEQU, indiceGRP, indicePIC).Image = Nothing
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

    End Sub

    Private Sub btnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAceptar.Click

        ' Chequear_Datos_Entrada writes the chosen kit numbers into txt_idEquipaciones_Loc/Vis. It
        ' must therefore run before the Grabar_Equipacion calls, which read those boxes.
        If Not Chequear_Datos_Entrada() Then Exit Sub

        Grabar_Equipacion(frmCompe.txt_idCompe.Text, frmPartidos.dgvPar.Item("idLoc", iRowPartido).Value, txt_idEquipaciones_Loc.Text, 1)
        Grabar_Equipacion(frmCompe.txt_idCompe.Text, frmPartidos.dgvPar.Item("idVis", iRowPartido).Value, txt_idEquipaciones_Vis.Text, 2)

        ' The sport id in frmCompe picks the follow-up step. Any id not listed here only saves and
        ' closes the form.
        Select Case CInt(frmCompe.txt_idDeporte.Text)
            Case 3, 103, 4, 104
                'Función generar XML POPPINS
                Generar_Xml_POP_MySQL(frmCompe.txt_idCompe.Text, frmPartidos.dgvPar.Item("idCal", iRowPartido).Value, frmPartidos.cbDirectos.SelectedItem.indice)
                MsgBox("XML GENERADOS EN " & Unidad_OnLine & DirectorioOnline)
            Case 1, 101
                Dim frmXml_Sistema As New frmXml_Sistemas
                frmXml_Sistema.ShowDialog()
                frmXml_Sistema = Nothing
        End Select

        Me.Close()

    End Sub

    ''' <summary>
    ''' Stores the kit number for the team in EquiposTemporadas with an UPDATE only. If no row
    ''' exists for that team and competition, nothing is stored there. It then writes one
    ''' Equipaciones row per garment of the chosen kit, keyed by team, kit and garment.
    ''' </summary>
    Public Sub Grabar_Equipacion(ByVal iCom As Integer, ByVal iEqu As Integer, ByVal iEquipacion As Integer, ByVal indEqu As Short)

        '///////////////////////////////////////////////////////////////////
        'Inserterar/Actualizar la equipación elegida para ese partido
        '///////////////////////////////////////////////////////////////////

        sql = "UPDATE EquiposTemporadas"
        sql = sql & " SET idEquipacion = " & Trim(iEquipacion)
        sql = sql & " WHERE idCompe = " & Trim(iCom)
        sql = sql & "   AND idEquipo = " & Trim(iEqu)

        bdMySQL.Execute(sql)

        '///////////////////////////////////////////////////////////////////
        'Inserterar/Actualizar los datos de color por cada prenda de la equipación
        '///////////////////////////////////////////////////////////////////

        For i As Short = 1 To 3

            sql = "SELECT * FROM Equipaciones"
            sql = sql & " WHERE idEquipo = " & Trim(iEqu)
            sql = sql & "   AND idEquipacion = " & Trim(iEquipacion)
            sql = sql & "   AND idPrenda = " & Trim(i)

            Dim rs As New ADODB.Recordset
            rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' With no matching row a new one is added. Otherwise the existing row is edited in
            ' place through the optimistic-lock dynamic cursor.
            If rs.EOF Then
                rs.AddNew()
            End If

            rs.Fields("idEquipo").Value = iEqu
            rs.Fields("idEquipacion").Value = iEquipacion

            ' An empty code leaves the colour fields untouched. For the kit being saved,
            ' Chequear_Datos_Entrada has already required all three codes.
            If Not Trim(txt_equipacion(indEqu, iEquipacion, i).Text) = "" Then

                rs.Fields("idPrenda").Value = i
                ' Reorders RRGGBB into BBGGRR before parsing, so red ends up in the low byte. For
                ' example "ff8000" becomes "0080ff", which is stored as 33023, while codColorHtml
                ' keeps the text as typed.
                Dim aa As String = Mid(txt_equipacion(indEqu, iEquipacion, i).Text, 5, 2) & Mid(txt_equipacion(indEqu, iEquipacion, i).Text, 3, 2) & Mid(txt_equipacion(indEqu, iEquipacion, i).Text, 1, 2)
                Dim codigo As Integer = Convert.ToInt32(aa, 16)
                rs.Fields("codColor").Value = codigo
                rs.Fields("codColorHtml").Value = Trim(txt_equipacion(indEqu, iEquipacion, i).Text)

            End If

            rs.Update()
            rs.Close()
            rs = Nothing

        Next

    End Sub

    ''' <summary>
    ''' Returns True only when each team has a kit ticked and all three garment codes of that kit
    ''' are non-blank. The codes are not checked for valid hex. The first failed check shows its
    ''' message and returns False.
    ''' </summary>
    Public Function Chequear_Datos_Entrada() As Boolean

        Chequear_Datos_Entrada = False
        Dim iEquipacionLoc, iEquipacionVis As Short

        '///////////////////////////////////////////////////////////////////
        'Seleccionado equipación local de todas, se indica el indice en el radio button
        '///////////////////////////////////////////////////////////////////

        iEquipacionLoc = 0

        ' The buttons of one team are exclusive, so at most one is checked. Exit For keeps the
        ' first one found.
        For i As Short = 1 To 4
            If opc_equipacion(1, i).Checked = True Then
                iEquipacionLoc = i
                Exit For
            End If
        Next

        If iEquipacionLoc = 0 Then
            MsgBox("NO HAS ELEGIDO NINGUNA EQUIPACIÓN PARA EL EQUIPO LOCAL", vbExclamation + vbOKOnly, "")
            Exit Function
        End If

        '///////////////////////////////////////////////////////////////////
        'Seleccionado equipación visitante de todas, se indica el indice en el radio button
        '///////////////////////////////////////////////////////////////////

        iEquipacionVis = 0

        For i As Short = 1 To 4
            If opc_equipacion(2, i).Checked = True Then
                iEquipacionVis = i
                Exit For
            End If
        Next

        If iEquipacionVis = 0 Then
            MsgBox("NO HAS ELEGIDO NINGUNA EQUIPACIÓN PARA EL EQUIPO VISITANTE", vbExclamation + vbOKOnly, "")
            Exit Function
        End If

        '///////////////////////////////////////////////////////////////////
        'Comprobar que el usuario haya seleccionado el color por cada prenda para el equipo local
        '///////////////////////////////////////////////////////////////////

        For j As Short = 1 To 3
            ' The label text is upper-cased into the message, so the user sees which garment of
            ' which kit is still empty.
            If Trim(txt_equipacion(1, iEquipacionLoc, j).Text) = "" Then
                MsgBox("FALTA ELEGIR EL COLOR DE EL/LA " & UCase(Me.lbl_equipacion(1, iEquipacionLoc, j).Text) & "  DE LA EQUIPACIÓN (" & Trim(iEquipacionLoc) & ") DEL EQUIPO LOCAL", vbExclamation + vbOKOnly, "")
                Exit Function
            End If
        Next

        '///////////////////////////////////////////////////////////////////
        'Comprobar que el usuario haya seleccionado el color por cada prenda para el equipo visitante
        '///////////////////////////////////////////////////////////////////

        For j As Short = 1 To 3
            If Trim(txt_equipacion(2, iEquipacionVis, j).Text) = "" Then
                MsgBox("FALTA ELEGIR EL COLOR DE EL/LA " & UCase(Me.lbl_equipacion(2, iEquipacionVis, j).Text) & "  DE LA EQUIPACIÓN (" & Trim(iEquipacionVis) & ") DEL EQUIPO VISITANTE", vbExclamation + vbOKOnly, "")
                Exit Function
            End If
        Next

        ' Publishes the validated kit numbers for btnAceptar_Click to pass to Grabar_Equipacion.
        txt_idEquipaciones_Loc.Text = Trim(iEquipacionLoc)
        txt_idEquipaciones_Vis.Text = Trim(iEquipacionVis)
        Chequear_Datos_Entrada = True

    End Function

    ''' <summary>
    ''' Paints every stored garment colour of the team into row indEqu of the arrays, ordered by kit
    ''' and garment, regardless of competition. Stored idEquipacion and idPrenda values must stay
    ''' within the array bounds of 4 and 3.
    ''' </summary>
    Public Sub Mostrar_Datos_Equipaciones(ByVal idEqu As Integer, ByVal indEqu As Short)

        sql = "SELECT * FROM Equipaciones"
        sql = sql & " WHERE idEquipo = " & Trim(idEqu)
        sql = sql & " ORDER BY idEquipacion, idPrenda"
        Dim rs As New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        Dim idEquipacion, idPrenda As Short
        Dim Cod As String
        While Not rs.EOF
            idEquipacion = rs.Fields("idEquipacion").Value : idPrenda = rs.Fields("idPrenda").Value
            pic_equipacion(indEqu, idEquipacion, idPrenda).Image = Nothing
            Cod = CStr(rs.Fields("codColorHtml").Value)
            ' Splits codColorHtml as RRGGBB into three channels, for example "ff8000" gives 255,
            ' 128 and 0. The text box gets the same code back, so saving again reproduces it.
            pic_equipacion(indEqu, idEquipacion, idPrenda).BackColor = System.Drawing.Color.FromArgb(Convert.ToInt32(Mid(Cod, 1, 2), 16), Convert.ToInt32(Mid(Cod, 3, 2), 16), Convert.ToInt32(Mid(Cod, 5, 2), 16))
            txt_equipacion(indEqu, idEquipacion, idPrenda).Text = Cod
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing

    End Sub

End Class
