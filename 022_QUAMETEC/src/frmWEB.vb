''' <summary>
''' MDI parent window that picks a sport and a transmitter machine, opens the matching sport child
''' form, and generates classification and calendar XML for the active competition. On load it fills
''' shared values in varibles_Publices, builds the sport combo and tries to pick a transmitter from
''' the dgvTrans grid. Choosing a sport closes all child windows, opens one child and records
''' iProcedenciaWEB. btnXml_Click later uses that value to read txt_Jornada from the right child.
''' Before generating XML, a transmitter (Unidad_OnLine and DirectorioOnline) must be chosen and a
''' sport child must be open.
''' </summary>
Public Class frmWEB

    Private Sub frmResultadosWEB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim iPos As Short

        Me.Top = 0
        ' Centres the form horizontally. For example, a working area 1920 wide and a form 1000
        ' wide gives Left = 460; the Double result of "/" is converted to the Integer property.
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2

        varibles_Publices.frmMenuActivo = Me
        varibles_Publices.Maquina = Modulos_Funciones_MIRARIX.Leer_Nombre_Maquina()       'Nombre de la máquina con la que estamos trabajando
        varibles_Publices.Usuario_Win = Modulos_Funciones_MIRARIX.Leer_Nombre_Usuario()   'Nombre de usuario Windows con el que esta logado

        Modulos_Funciones_MIRARIX.Cargar_Titulos_Fases()
        ' Each part is zero-padded, so month 3 becomes "03" and the result has a fixed width of
        ' eight characters.
        varibles_Publices.sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        varibles_Publices.sFechaHoy = varibles_Publices.sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        varibles_Publices.sFechaHoy = varibles_Publices.sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)   'fecha hoy en formato AAAAMMDD


        'Para grabar los resultados a MySQL
        varibles_Publices.T_LETRAS = New Object() {"", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P",
                            "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}


        ' Trim on each number turns it into text, so the filter reads " AND idConcepto
        ' IN(11,10,111,211,9,109,12,112)". These are exactly the codes that
        ' cbDep_SelectedIndexChanged handles.
        Modulos_sql_deportes.Cargar_Deportes_Combo_ToolStrip(cbDep, " AND idConcepto IN(" & Trim(11) & "," & Trim(10) & "," & Trim(111) & "," & Trim(211) & "," & Trim(9) & "," & Trim(109) & "," & Trim(12) & "," & Trim(112) & ")", False)
        ' Only these origin codes preselect the current sport. Setting SelectedIndex raises
        ' cbDep_SelectedIndexChanged, which opens the sport child at once.
        Select Case varibles_Publices.iProcedencia
            Case 101, 102, 105, 106
                For iPos = 0 To cbDep.Items.Count - 1
                    ' indice is read late-bound from the combo item and compared with the stored
                    ' sport id.
                    If cbDep.Items(iPos).indice = varibles_Publices.idDeporte Then
                        cbDep.SelectedIndex = iPos
                        Exit For
                    End If
                Next iPos

        End Select
        StatusStripCAL.Items(0).Text = "Servidor MySQL"

        StatusStripCAL.Items(1).Text = varibles_Publices.User_Mysql
        StatusStripCAL.Items(2).Text = "Servidor GARBETO " 'Maquina de Garbeto
        StatusStripCAL.Items(3).Text = varibles_Publices.Unidad_Servidor

        Me.IsMdiContainer = True

        'Generar Clasificaciones y Calendario
        Modulos_sql_Servidores.Sacar_Maquinas_Transmisor(dgvTrans)
        ' A unit already stored means a transmitter was chosen before, so the grid row for
        ' Maquina_Transmisor is looked up again. If no row matches, the stored unit is kept as it
        ' is.
        If Not varibles_Publices.Unidad_OnLine = Nothing Then
            For iPos = 0 To dgvTrans.RowCount - 1
                If UCase(dgvTrans.Item("Maquina", iPos).Value) = UCase(varibles_Publices.Maquina_Transmisor) Then
                    ' A row whose unit is the local drive "C:" belongs to another machine's own
                    ' disk and is refused here, the same rule dgvTrans_CellClick applies.
                    If UCase(dgvTrans.Item("nbTransmisor", iPos).Value) = "C:" And Trim(dgvTrans.Item("Maquina", iPos).Value) <> UCase(varibles_Publices.Maquina) Then
                        MsgBox("La máquina " & varibles_Publices.Maquina_Transmisor & " NO Puede ser elegida como transmisor en esta máquina. Elige otra", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Atención")
                    Else
                        txtTransmisor.Text = dgvTrans.Item("Maquina", iPos).Value
                        varibles_Publices.Unidad_OnLine = dgvTrans.Item("nbTransmisor", iPos).Value
                        Exit For
                    End If
                End If
            Next iPos
            Dim sMaquina As String = My.Computer.Name
            ' When the unit path contains this computer's name, for example "\\PC01\D" on PC01, it
            ' is replaced by "c:" so the files are written locally.
            If InStr(UCase(varibles_Publices.Unidad_OnLine), UCase(sMaquina)) > 0 Then
                varibles_Publices.Unidad_OnLine = "c:"
            End If
        Else
            ' With no stored unit, only user level 99 gets an automatic pick: the first row for
            ' this machine. Any other level leaves the unit empty until a row is clicked in
            ' dgvTrans.
            Select Case varibles_Publices.Nivel_Usuario
                Case 99 'USUARIO MASTER . cojo el 1º
                    For iPos = 0 To dgvTrans.RowCount - 1
                        If UCase(dgvTrans.Item("Maquina", iPos).Value) = UCase(varibles_Publices.Maquina) Then
                            txtTransmisor.Text = dgvTrans.Item("Maquina", iPos).Value
                            varibles_Publices.Unidad_OnLine = dgvTrans.Item("nbTransmisor", iPos).Value
                            Exit For
                        End If
                    Next iPos
                    Dim sMaquina As String = My.Computer.Name
                    If InStr(UCase(varibles_Publices.Unidad_OnLine), UCase(sMaquina)) > 0 Then
                        varibles_Publices.Unidad_OnLine = "c:"
                    End If
            End Select
        End If

        ' The line counters start at zero each time the form loads.
        varibles_Publices.iNroLin_Pto = 0
        varibles_Publices.iNroLin_Dor = 0
        varibles_Publices.iNroLin_Res = 0
        varibles_Publices.iNroLin_Nom = 0
        varibles_Publices.iNroLin_Blanco = 0

    End Sub

    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged
        Dim i As Short
        Dim J As Short
        ' SelectedIndex is -1 when the selection is cleared, and there is no item to read then.
        If cbDep.SelectedIndex < 0 Then Exit Sub
        varibles_Publices.idDeporte = cbDep.SelectedItem.indice

        ' Closes every open child so only one sport window is shown. MdiChildren returns an array,
        ' so closing forms does not shift the loop.
        For i = 0 To Me.MdiChildren.Length - 1
            Me.MdiChildren(i).Close()
        Next
        Select Case cbDep.SelectedItem.indice

            Case 9, 109

                ' The modal dialog sets iTipoCompeticion. If it returns neither carreras nor
                ' rankings, no child is opened.
                FrmTipoCompe.ShowDialog()
                Select Case varibles_Publices.iTipoCompeticion
                    Case varibles_Publices.TIPO_COMPETICION_CARRERAS

                        ' 1 means the carreras child, 2 tennis, and 3 the cycling ranking child.
                        ' btnXml_Click reads this value to pick which child's txt_Jornada to use.
                        varibles_Publices.iProcedenciaWEB = 1
                        varibles_Publices.frmWEB_CIC = New frmWEB_CARRERAS()

                        varibles_Publices.frmWEB_CIC.MdiParent = Me
                        varibles_Publices.frmWEB_CIC.Show()
                        varibles_Publices.frmWEB_CIC.Top = 0
                        varibles_Publices.frmWEB_CIC.Left = 0
                        Exit Sub


                    Case varibles_Publices.TIPO_COMPETICION_RANKINGS
                        varibles_Publices.iProcedenciaWEB = 3
                        For J = 0 To Me.MdiChildren.Length - 1
                            Me.MdiChildren(J).Close()
                        Next
                        varibles_Publices.frmWEB_CIC_RAN = New FrmWEB_Ciclismo()
                        varibles_Publices.frmWEB_CIC_RAN.MdiParent = Me
                        varibles_Publices.frmWEB_CIC_RAN.Show()
                        varibles_Publices.frmWEB_CIC_RAN.Top = 0
                        varibles_Publices.frmWEB_CIC_RAN.Left = 0
                        Exit Sub
                End Select

            ' These sports always use the carreras child, with no type dialog.
            Case 11, 10, 111, 211
                varibles_Publices.iProcedenciaWEB = 1
                varibles_Publices.frmWEB_CIC = New frmWEB_CARRERAS()

                varibles_Publices.frmWEB_CIC.MdiParent = Me
                varibles_Publices.frmWEB_CIC.Show()
                varibles_Publices.frmWEB_CIC.Top = 0
                varibles_Publices.frmWEB_CIC.Left = 0
                Exit Sub


            Case 12, 112 'Tenis Individual o dobles

                varibles_Publices.iProcedenciaWEB = 2
                varibles_Publices.frmWEB_TEN = New frmWEB_TENIS()
                varibles_Publices.frmWEB_TEN.MdiParent = Me
                varibles_Publices.frmWEB_TEN.Show()
                varibles_Publices.frmWEB_TEN.Top = 0
                varibles_Publices.frmWEB_TEN.Left = 0
                Exit Sub

        End Select
    End Sub


    ''' <summary>
    ''' Shows or hides the transmitter grid.
    ''' </summary>
    Private Sub btnTrans_Click(sender As Object, e As EventArgs) Handles btnTrans.Click
        If dgvTrans.Visible = True Then
            dgvTrans.Visible = False
        Else
            dgvTrans.Visible = True
        End If
    End Sub

    Private Sub dgvTrans_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvTrans.CellClick
        Dim iRow As Short
        iRow = e.RowIndex
        ' Clicks on the header row give RowIndex -1 and are ignored.
        If iRow >= 0 Then
            If UCase(dgvTrans.Item("nbTransmisor", iRow).Value) = "C:" And UCase(Trim(dgvTrans.Item("Maquina", iRow).Value)) <> UCase(varibles_Publices.Maquina) Then
                MsgBox("La máquina " & dgvTrans.Item("Maquina", iRow).Value & " NO Puede ser elegida como transmisor en esta máquina. Elige otra", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Atención")
                Exit Sub
            End If
            dgvTrans.Visible = False
            txtTransmisor.Text = dgvTrans.Item("Maquina", iRow).Value
            varibles_Publices.Unidad_OnLine = dgvTrans.Item("nbTransmisor", iRow).Value
            ' For a remote transmitter, the unit becomes the current millisecond modulo 100 as
            ' text. For example, millisecond 537 gives "37".
            If InStr(UCase(varibles_Publices.Unidad_OnLine), "REMOTO") > 0 Then
                varibles_Publices.DirectorioOnline = "REMOTO"
                varibles_Publices.Unidad_OnLine = Trim(My.Computer.Clock.LocalTime.Millisecond Mod 100)

            Else
                ' Local or network transmitters use a fixed directory. A path naming this computer
                ' becomes "c:", as in the load routine.
                varibles_Publices.DirectorioOnline = "\Drasara\Online\"
                Dim sMaquina As String = My.Computer.Name
                If InStr(UCase(varibles_Publices.Unidad_OnLine), UCase(sMaquina)) > 0 Then
                    varibles_Publices.Unidad_OnLine = "c:"
                End If
            End If

        End If

    End Sub


    Private Sub btnXml_Click(sender As Object, e As EventArgs) Handles btnXml.Click

        ' Both values must be non-empty. In this form DirectorioOnline is set only in
        ' dgvTrans_CellClick, so an automatic pick at load does not set it.
        If Trim(varibles_Publices.Unidad_OnLine) = "" Or varibles_Publices.DirectorioOnline = "" Then
            MsgBox("DEBE DE ELEGIR UN TRASMISOR", MsgBoxStyle.Exclamation, "")
            Exit Sub
        Else
            ' Files are generated only after this check confirms the transmitter has been started.
            If Not Modulos_Funciones_MIRARIX.Comprobar_Transmisor_Arrancado Then
                MsgBox("DEBES DE ARRANCAR EL TRANSMISOR ANTES DE GENERAR LOS XML", MsgBoxStyle.Critical, "")
                Exit Sub
            End If

        End If
        Me.Cursor = Cursors.WaitCursor
        ' If iProcedenciaWEB is not 1, 2 or 3, no classification XML is made, but the calendar
        ' below is still generated.
        Select Case varibles_Publices.iProcedenciaWEB

            Case 1 'Carreras, Ciclismo, triatlón??

                Modulos_Xml.Sacar_Xml_Clasifiacion_MySQL(varibles_Publices.iCompe_ACTIVA, varibles_Publices.idDeporte, varibles_Publices.frmWEB_CIC.txt_Jornada.Text, varibles_Publices.iTipoCompeticion)


            Case 2 'Tenis

                Modulos_Xml.Sacar_Xml_Clasifiacion_MySQL(varibles_Publices.iCompe_ACTIVA, varibles_Publices.idDeporte, varibles_Publices.frmWEB_TEN.txt_Jornada.Text, varibles_Publices.iTipoCompeticion)

            Case 3 'Ranking ciclismo

                Modulos_Xml.Sacar_Xml_Clasifiacion_MySQL(varibles_Publices.iCompe_ACTIVA, varibles_Publices.idDeporte, varibles_Publices.frmWEB_CIC_RAN.txt_Jornada.Text, varibles_Publices.iTipoCompeticion)

        End Select

        ' The calendar XML is generated for the active competition after the classification,
        ' whatever the sport.
        Modulos_Xml.Sacar_Xml_Calendario_MySQL(varibles_Publices.iCompe_ACTIVA)
        Me.Cursor = Cursors.Default
        ' Shows the unit in upper case as the place where the files were written. For a remote
        ' transmitter this is the two-digit value set on click.
        MsgBox("FICHEROS GENERADOS EN: " & vbCr & vbCr & UCase(varibles_Publices.Unidad_OnLine), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "")

    End Sub

    Private Sub StatusStripCAL4_Click(sender As Object, e As EventArgs) Handles StatusStripCAL4.Click

    End Sub
End Class
