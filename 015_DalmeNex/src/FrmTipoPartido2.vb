''' <summary>
''' A selection dialog whose mode comes from the shared iFormatoProcedencia value: 203 lists three
''' kit choices for the team being edited, 1000 lists sports and 210 lists narration languages, all
''' in the same CbItems combo. Load fills the combo for the mode, and CmdAceptar_Click reads the
''' chosen ELista item back into shared state and FrmMenu labels before closing. Load must run
''' before accept because it captures FrmMenu into FrmMenuTmp. The cancel button is hidden before
''' the mode switch and nothing here shows it again.
''' </summary>
Public Class FrmTipoPartido2
    Dim FrmMenuTmp As FrmMenu
    Private Sub FrmTipoPartido2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Holds the FrmMenu instance so that accept in modes 1000 and 210 can update its
        ' LabelDeporte and Label3.
        FrmMenuTmp = FrmMenu
        Me.CenterToParent()
        CmdAceptar.Text = Mensajes(9)
        CmdCancelar.Visible = False
        Select Case iFormatoProcedencia
            Case 203
                'tenemos que seleccionar la indumentaria
                Me.Text = Mensajes(753) & " " & sEquipos(EquipoAModificar - 1).Equipo
                Frame1.Visible = True
                Frame1.Text = Mensajes(753)
                For i As Int16 = 0 To 2
                    ' For example, i = 0 gives the text "1 " plus Mensajes(754) with indice 1, so
                    ' the stored kit numbers run 1 to 3 as GrabarIndumentaria receives them.
                    Me.CbItems.Items.Add(New ELista(Trim(i + 1) & " " & Mensajes(754), i + 1, "0"))
                Next

            Case 1000
                Frame1.Visible = True
                Frame1.Text = Mensajes(4)
                Me.Text = Mensajes(4)
                Me.CmdCancelar.Visible = False
                CargarDeportes(CbItems)
            Case 210
                Frame1.Visible = True
                Frame1.Text = Mensajes(596)
                Me.Text = Mensajes(596)
                Me.CmdCancelar.Visible = False
                CargarIdiomasNarracion(CbItems)
        End Select
    End Sub

    Public Sub CargarDeportes(cb1 As ComboBox)
        Try
            Dim iNumeroDeportes As Integer
            ' The configuration reader fills cb1 and returns how many sports it added; the
            ' built-in list is used only when that count is zero.
            iNumeroDeportes = LeerDeportesConfiguracion(FicheroConfiguracion, cb1)
            WriteLog("LeerDeportesConfiguracion, deportes cargados = " & Trim(iNumeroDeportes))
            If iNumeroDeportes = 0 Then
                cb1.Visible = True
                ' Clears anything left in the combo so the fallback list is not mixed with earlier
                ' entries.
                cb1.Items.Clear()
                ' Fallback codes come in pairs 100 apart (3/103, 4/104, 2/102, ...); accept gives
                ' both members of the 3, 4 and 2 pairs the same team size.
                cb1.Items.Add(New ELista(Mensajes(337), 3, ""))
                cb1.Items.Add(New ELista(Mensajes(338), 103, ""))
                cb1.Items.Add(New ELista(Mensajes(339), 4, ""))
                cb1.Items.Add(New ELista(Mensajes(340), 104, ""))
                cb1.Items.Add(New ELista(Mensajes(341), 2, ""))
                cb1.Items.Add(New ELista(Mensajes(543), 102, ""))
                cb1.Items.Add(New ELista(Mensajes(544), 5, ""))
                cb1.Items.Add(New ELista(Mensajes(545), 105, ""))
                cb1.Items.Add(New ELista(Mensajes(552), 6, ""))
                cb1.Items.Add(New ELista(Mensajes(553), 106, ""))
                cb1.Items.Add(New ELista(Mensajes(546), 7, ""))
                cb1.Items.Add(New ELista(Mensajes(547), 107, ""))
                cb1.Items.Add(New ELista(Mensajes(548), 8, ""))
                cb1.Items.Add(New ELista(Mensajes(549), 108, ""))
                cb1.Items.Add(New ELista(Mensajes(550), 17, ""))
                cb1.Items.Add(New ELista(Mensajes(551), 117, ""))
                cb1.Items.Add(New ELista(Mensajes(554), 18, ""))
                cb1.Items.Add(New ELista(Mensajes(555), 118, ""))
                cb1.Items.Add(New ELista(Mensajes(640), 73, ""))
                cb1.Items.Add(New ELista(Mensajes(641), 173, ""))
            End If
        Catch ex As Exception
            ' Any failure while loading is shown and swallowed, so the combo keeps whatever items
            ' were added before the error.
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Atencion")
        End Try
    End Sub

    Public Sub CargarIdiomasNarracion(cb1 As ComboBox)
        Dim iNumeroIdiomasNarracion As Integer
        ' Same fallback pattern as sports, but there is no Try here, so a failure propagates to
        ' Load. Each fallback language carries its code in the third ELista argument and 0 as its
        ' number.
        iNumeroIdiomasNarracion = LeerIdiomasNarracion(FicheroConfiguracion, cb1)
        If iNumeroIdiomasNarracion = 0 Then
            cb1.Items.Clear()
            cb1.Items.Add(New ELista(Mensajes(597), 0, "0"))
            cb1.Items.Add(New ELista(Mensajes(598), 0, "1"))
            cb1.Items.Add(New ELista(Mensajes(599), 0, "3"))
            cb1.Items.Add(New ELista(Mensajes(600), 0, "4"))
            cb1.Items.Add(New ELista(Mensajes(601), 0, "7"))
        End If

    End Sub

    Private Sub CmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAceptar.Click
        Select Case iFormatoProcedencia
            Case 203
                ' With nothing selected in mode 203 the click does nothing and the dialog stays
                ' open, unlike the other modes, which show Mensajes(191).
                If CbItems.SelectedIndex > -1 Then
                    GrabarIndumentaria(EquipoAModificar, CbItems.SelectedItem.indice)
                    Me.Close()
                End If
            Case 1000
                If CbItems.SelectedIndex < 0 Then
                    MsgBox(Mensajes(191), MsgBoxStyle.Critical, Mensajes(14))
                Else
                    DeporteElegido = CbItems.SelectedItem.indice
                    FrmMenuTmp.LabelDeporte.Text = CbItems.SelectedItem.nombre
                    sDeporteElegido = CbItems.SelectedItem.nombre

                    ' Codes 3/103 and 2/102 give 5 players, and 4/104 give 7; any other code,
                    ' including sports read from configuration, gives 0.
                    Select Case DeporteElegido
                        Case 3, 103
                            NumeroJugadoresPorEquipo = 5
                        Case 4, 104
                            NumeroJugadoresPorEquipo = 7
                        Case 2, 102
                            NumeroJugadoresPorEquipo = 5
                        Case Else
                            NumeroJugadoresPorEquipo = 0
                    End Select
                    Me.Close()
                End If
            Case 210
                If CbItems.SelectedIndex < 0 Then
                    MsgBox(Mensajes(191), MsgBoxStyle.Critical, Mensajes(14))
                Else
                    ' Languages are identified by the IndiceAlfa text, not by the numeric indice
                    ' used for sports and kits.
                    IdiomaNarracion = CbItems.SelectedItem.IndiceAlfa
                    FrmMenuTmp.Label3.Text = CbItems.SelectedItem.nombre
                    sIdiomaElegido = CbItems.SelectedItem.nombre
                    Me.Close()
                End If
        End Select
    End Sub

    Private Sub CmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancelar.Click
        Me.Close()
    End Sub


End Class
