' Lets the user generate XML for a past season by picking, in order, a sport, a competition, a
' season, a product and, for some products, a phase, a round or a table, then pressing accept. The
' combos form a cascade: each selection handler shows the next frame, hides the deeper ones,
' disables accept and reloads the next combo from the selected item's indice. idFaseSel carries
' the phase choice from the selection handlers to the click handler. Btn_Aceptar_Click dispatches
' to a Modulos_Xml generator chosen by the product's indice2 code.
Imports CL_Lib_Sobrantes
Imports OE_Varias_Clases
Imports CL_Clases_Mysql
Imports CL_Variables_Comunes

Partial Public Class FrmXml_Antiguos

    ''' <summary>
    ''' Set to False on load and to True on the first paint.
    ''' </summary>
    Dim bActivate As Boolean
    Dim idTipoCompe As Integer
    ''' <summary>
    ''' Zero when rounds are loaded without a phase, otherwise the indice of the phase chosen in
    ''' cbX. It is passed as a Short to the CSF generator.
    ''' </summary>
    Dim idFaseSel As Integer


    ''' <summary>
    ''' Only the sport combo is usable at start, because frames 3 to 7 are hidden and accept is
    ''' disabled.
    ''' </summary>
    Private Sub FrmXml_Antiguos_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        Me.bActivate = False

        Me.Frame3.Visible = False
        Me.Frame4.Visible = False
        Me.Frame5.Visible = False
        Me.Frame6.Visible = False
        Me.Frame7.Visible = False
        Me.Btn_Aceptar.Enabled = False


        Call Modulos_sql_deportes.Cargar_Deportes_Combo(Me.CbDep, "", False)

        ' Sets the shared drive and directory values, which together read "c:\Drasara\Online\".
        Unidad_OnLine = "c:"
        DirectorioOnline = "\Drasara\Online\"

    End Sub

    Private Sub FrmXml_Antiguos_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        If Not Me.bActivate Then
            Me.bActivate = True

        End If


    End Sub

    ''' <summary>
    ''' Hiding every deeper frame and disabling accept on each change keeps a stale lower selection
    ''' from being submitted with a new sport.
    ''' </summary>
    Private Sub CbDep_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CbDep.SelectedIndexChanged
        If Me.CbDep.SelectedIndex > -1 Then
            Me.Frame3.Visible = True

            Me.Frame4.Visible = False
            Me.Frame5.Visible = False
            Me.Frame6.Visible = False
            Me.Frame7.Visible = False
            Me.Btn_Aceptar.Enabled = False

            Call Modulos_sql_Compe.Cargar_CompeticionesUID_Combo(Me.CbCompe, Me.CbDep.SelectedItem.indice, "")

        End If
    End Sub

    Private Sub CbCompe_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CbCompe.SelectedIndexChanged
        If Me.CbCompe.SelectedIndex > -1 Then
            Me.Frame4.Visible = True
            Me.Frame5.Visible = False
            Me.Frame6.Visible = False
            Me.Frame7.Visible = False
            Me.Btn_Aceptar.Enabled = False

            Call Modulos_sql_Compe.Cargar_TemporadasCompeticiones_Combo(Me.cbTemp, Me.CbCompe.SelectedItem.indice)

        End If

    End Sub

    Private Sub cbTemp_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbTemp.SelectedIndexChanged
        If Me.cbTemp.SelectedIndex > -1 Then
            Me.Frame5.Visible = True
            Me.Frame6.Visible = False
            Me.Frame7.Visible = False
            Me.Btn_Aceptar.Enabled = False

            Call Modulos_sql_Servicios.CargarProductosCombo(Me.cbPro)
        End If

    End Sub

    ''' <summary>
    ''' The product's indice2 code picks the path. CNC and CMP enable accept at once. QUC leaves
    ''' accept disabled. CSF depends on the season type, and OCF and DCF load a table list into
    ''' cbX2.
    ''' </summary>
    Private Sub cbPro_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbPro.SelectedIndexChanged
        If Me.cbPro.SelectedIndex > -1 Then
            Me.Btn_Aceptar.Enabled = False
            Select Case Me.cbPro.SelectedItem.indice2


                Case "CNC", "CMP"
                    Me.Btn_Aceptar.Enabled = True

                Case "QUC"

                Case "CSF"
                    ' The season's indice2 decides the flow. Values 1 and 4 load rounds directly
                    ' with phase 0. Value 2 first lists phases in cbX, and 7 and 8 load rounds
                    ' through CargarJornadasCsfPruebas. Any other value leaves accept disabled.
                    Select Case Me.cbTemp.SelectedItem.indice2


                        Case 1, 4
                            Me.Frame6.Visible = False
                            Me.Frame7.Visible = True
                            Me.Frame7.Text = "Selecciona Jornada"
                            Me.idFaseSel = 0
                            Call Modulos_sql_Compe.CargarJornadasCsfCompe(Me.cbX2, Me.cbTemp.SelectedItem.indice, 0)

                        Case 2

                            Me.Frame6.Visible = True
                            Me.Frame6.Text = "Selecciona Fase"
                            Me.Frame7.Visible = False

                            Call Modulos_sql_Compe.CargarFasesCsfCompe(Me.cbX, Me.cbTemp.SelectedItem.indice)

                        Case 7, 8
                            Me.Frame6.Visible = False
                            Me.Frame7.Visible = True
                            Me.Frame7.Text = "Selecciona Jornada"
                            Me.idFaseSel = 0

                            Call Modulos_sql_Compe.CargarJornadasCsfPruebas(Me.cbX2, Me.cbTemp.SelectedItem.indice)

                        Case Else

                    End Select

                Case "OCF", "DCF"
                    Me.Frame7.Visible = True
                    Me.Frame7.Text = "Selecciona Tabla"
                    Call Modulos_sql_Servicios.CargarTablasXml(Me.cbX2, Me.cbPro.SelectedItem.indice2)

                Case Else

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Reached only on the phase path (season type 2). It records the phase and reloads cbX2 with
    ''' the rounds filtered by that phase.
    ''' </summary>
    Private Sub cbX_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbX.SelectedIndexChanged
        If Me.cbX.SelectedIndex > -1 Then
            Me.Btn_Aceptar.Enabled = False
            Me.Frame7.Visible = True
            Me.Frame7.Text = "Selecciona Jornada"
            Me.idFaseSel = Me.cbX.SelectedItem.indice

            Call Modulos_sql_Compe.CargarJornadasCsfCompe(Me.cbX2, Me.cbTemp.SelectedItem.indice, Me.cbX.SelectedItem.indice)

        End If

    End Sub

    ''' <summary>
    ''' For CSF, OCF and DCF, accept becomes usable only once an item in cbX2 is chosen.
    ''' </summary>
    Private Sub cbX2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbX2.SelectedIndexChanged
        If Me.cbX2.SelectedIndex > -1 Then
            Me.Btn_Aceptar.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' Every generator receives the selected season's indice. The wait cursor stays up until the
    ''' generator call returns.
    ''' </summary>
    Private Sub Btn_Aceptar_Click(sender As System.Object, e As System.EventArgs) Handles Btn_Aceptar.Click
        Me.Cursor = Cursors.WaitCursor

        Select Case Me.cbPro.SelectedItem.indice2


            Case "CNC"
                Call Modulos_Xml.Generar_Xml_CNC_MySQL(Nothing, Me.cbTemp.SelectedItem.indice)

            Case "QUC"

            Case "CMP"
                Call Modulos_Xml.Generar_Xml_CMP_MySQL(Me.cbTemp.SelectedItem.indice)

            Case "CSF"
                ' idFaseSel is 0 for season types 1, 4, 7 and 8, and holds the chosen phase for
                ' type 2. cbX2 supplies the round in both cases.
                Select Case Me.idFaseSel
                    Case 0
                        Call Modulos_Xml.Generar_Xml_CSF_Fase_Jornada_MySQL(Me.cbTemp.SelectedItem.indice, CShort(Me.idFaseSel), Me.cbX2.SelectedItem.INDICE)

                    Case Else
                        Call Modulos_Xml.Generar_Xml_CSF_Fase_Jornada_MySQL(Me.cbTemp.SelectedItem.indice, CShort(Me.idFaseSel), Me.cbX2.SelectedItem.INDICE)

                End Select

            Case "OCF", "DCF"
                ' For these products cbX2 holds a table rather than a round. The product code
                ' itself is passed along, with a final argument of 0.
                Call Modulos_Xml.GenerarXml_RKG_MySQL(Me.cbTemp.SelectedItem.indice, Me.cbX2.SelectedItem.INDICE, Me.cbPro.SelectedItem.indice2, 0)

            Case Else

        End Select

        Me.Cursor = Cursors.Default

        MsgBox("Fin de proceso", MsgBoxStyle.Information, "")

    End Sub

End Class
