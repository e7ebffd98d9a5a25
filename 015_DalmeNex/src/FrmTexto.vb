''' <summary>
''' Dialog for entering a free-text commentary on a play, optionally tied to a team and player. On
''' load the layout depends on iFormatoProcedencia: format 1002 builds team radio buttons, while
''' 1001 hides that group. Picking a team in EqOptionsClick writes the team into the shared sJugada
''' and fills CbJugadores through CargarJugadoresEnCb. Clicking a name in either player list appends
''' that name to the text. BtnAceptar_Click validates the input, normalises whitespace, stores the
''' comment and language in sJugada, calls GrabarJugada and closes.
''' </summary>
Public Class FrmTexto


  ''' <summary>
  ''' Four slots (0 to 3), but only 0 to 2 are created. Slot 0 is a hidden placeholder, and slot n
  ''' stands for team sEquipos(n - 1).
  ''' </summary>
  Private EqOptions(3) As System.Windows.Forms.RadioButton

  Private Sub FrmTexto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Me.CenterToParent()
    '(IdPanel 9, "Aceptar")
    Me.BtnAceptar.Text = Mensajes(9)
    '(IdPanel 42, "Cancelar")
    Me.BtnCancel.Text = Mensajes(42)
    Select Case iFormatoProcedencia
      Case 1002 ' Baloncesto FIBA (y similares LACB)
        GB2.Visible = True
        CbJugadores.Visible = False
        Me.Text = MensajesDeportes(68)

        EqOptions(0) = New RadioButton
        EqOptions(0).Text = ""
        ' Este RadioButton se hace invisible porque no hay botón seleccionado por defecto
        '  Simplmemente está para que no se elija ningún mensaje. 
        GB2.Controls.Add(EqOptions(0))
        GB2.Text = MensajesDeportes(70)
        EqOptions(0).Left = 23
        EqOptions(0).Top = 23
        EqOptions(0).Visible = False
        AddHandler EqOptions(0).CheckedChanged, AddressOf EqOptionsClick

        EqOptions(1) = New RadioButton
        EqOptions(1).Text = sEquipos(0).Equipo
        GB2.Controls.Add(EqOptions(1))
        EqOptions(1).Left = 25
        EqOptions(1).Top = 25
        EqOptions(1).Visible = True
        AddHandler EqOptions(1).CheckedChanged, AddressOf EqOptionsClick

        EqOptions(2) = New RadioButton
        EqOptions(2).Text = sEquipos(1).Equipo
        GB2.Controls.Add(EqOptions(2))
        EqOptions(2).Left = 25
        EqOptions(2).Top = 60
        EqOptions(2).Visible = True
        AddHandler EqOptions(2).CheckedChanged, AddressOf EqOptionsClick

        ' Checking the hidden placeholder raises EqOptionsClick with sn = 0, so no team is written
        ' and both visible options start unchecked.
        EqOptions(0).Checked = True

      Case 1001  'Baloncesto NBA
        GB2.Visible = False
        GB1.Top = GB2.Top
        GB1.Text = sIdiomaElegido
        Me.Text = MensajesDeportes(69)

      Case Else
        Me.Text = MensajesDeportes(69)
    End Select
    FuncJugadores.GetJugadores(LstLocal, 1, LISTA_TODOS)
    FuncJugadores.GetJugadores(LstVisitante, 2, LISTA_TODOS)

    ' For every format except 1001, this replaces the GB1 caption. 1001 keeps the language name
    ' set earlier.
    If iFormatoProcedencia <> 1001 Then GB1.Text = MensajesDeportes(69)
  End Sub

  Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
    Dim Result, iNumJug As Short


    ' Blank or whitespace-only text is rejected before any format-specific check.
    If Trim(TxtTexto.Text) = "" Then
      Result = MsgBox(MensajesDeportes(80),
          MsgBoxStyle.Critical + vbOKOnly, Mensajes(14))
      Exit Sub
    End If

    Select Case iFormatoProcedencia
      Case 1001  'Baloncesto NBA

      Case 1002 ' Baloncesto Mundial, EUROLIGA y LACB
        ' iEqSel is set only by EqOptionsClick, so a value of 0 or less means no team option was
        ' picked.
        If sJugada.iEqSel <= 0 Then
          Result = MsgBox(MensajesDeportes(79),
          MsgBoxStyle.Critical + vbOKOnly, Mensajes(14))
          Exit Sub
        End If
        ' Choosing a player is optional. When one is chosen, its NP count in Alineacion is read
        ' and written back plus one, so 3 becomes "4".
        If CbJugadores.SelectedIndex >= 0 Then
          sJugada.NIDJg = CbJugadores.SelectedItem.indice
          sJugada.Jg = CbJugadores.SelectedItem.nombre

          iNumJug = GetColFromTabla("Alineacion", "NP", "NIDJugador", sJugada.NIDJg)
          iNumJug = SetColInTabla("Alineacion", "NP", "NIDJugador", sJugada.NIDJg, Trim(iNumJug + 1), DataTypeEnum.dbInteger)
        End If

    End Select

    ' CR becomes a space and LF is removed, so "a" CR LF "b" ends up as "a b". Tabs become spaces.
    ' Each Replace also trims the text.
    If InStr(Trim(TxtTexto.Text), vbCr) Then
      TxtTexto.Text = Replace(Trim(TxtTexto.Text), vbCr, " ")
    End If
    If InStr(Trim(TxtTexto.Text), vbLf) Then
      TxtTexto.Text = Replace(Trim(TxtTexto.Text), vbLf, "")
    End If
    If InStr(Trim(TxtTexto.Text), vbTab) Then
      TxtTexto.Text = Replace(Trim(TxtTexto.Text), vbTab, " ")
    End If

    sJugada.Comentario = Trim(TxtTexto.Text)
    sJugada.JA1 = Trim(IdiomaNarracion)
    GrabarJugada()
    Me.Close()
  End Sub

  Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
    Me.Close()
  End Sub


  Private Sub LstLocal_SelectedIndexChanged(sender As Object, e As EventArgs) _
                                            Handles LstLocal.SelectedIndexChanged
    Dim s1 As String, i As Integer
    If LstLocal.SelectedIndex >= 0 Then
      ' Drops the first three characters, then cuts at the first "(". "07 Pérez (12)" gives "Pérez
      ' (12)", where "(" is at position 7, so the result is "Pérez ".
      s1 = Mid(LstLocal.SelectedItem.nombre, 4)
      i = InStr(s1, "(")
      If i Then 'Si la lista contiene el nif entre paréntsis, lo retiramos.
        s1 = Mid(s1, 1, i - 1)
      End If
      TxtTexto.Text = TxtTexto.Text + " " + s1 + " "
    End If
  End Sub


  Private Sub LstVisitante_SelectedIndexChanged(sender As Object, e As EventArgs) _
                                                Handles LstVisitante.SelectedIndexChanged
    Dim s1 As String, i As Integer
    If LstVisitante.SelectedIndex >= 0 Then
      s1 = Mid(LstVisitante.SelectedItem.nombre, 4)
      i = InStr(s1, "(")
      If i Then 'Si la lista contiene el nif entre paréntsis, lo retiramos.
        s1 = Mid(s1, 1, i - 1)
      End If
      TxtTexto.Text = TxtTexto.Text + " " + s1 + " "
    End If
  End Sub

  Private Sub EqOptionsClick(ByVal sender As Object, ByVal e As System.EventArgs)

    Dim i As Short, sn As Short = 0
    ' Checks slots 0 to 2 only. The handler also fires on the button being unchecked, but the loop
    ' still finds the one that is checked.
    For i = 0 To EqOptions.GetUpperBound(0) - 1
      If EqOptions(i).Checked Then
        sn = i
        Exit For
      End If
    Next
    If sn > 0 Then
      ' Option 2 maps to sEquipos(1).
      sJugada.CodEq = sEquipos(sn - 1).iNidEq
      sJugada.Eq = sEquipos(sn - 1).Equipo
      sJugada.iEqSel = sn
      CbJugadores.Visible = True
      CargarJugadoresEnCb(CbJugadores, sEquipos(sn - 1).iNidEq)
    End If
  End Sub


  Public Sub CargarJugadoresEnCb(CbJug As ComboBox, ByVal lNideq As Integer)
    Dim DtAlineacion As DataTable = DsBaseDatos.Tables("Alineacion")
    Dim s As String, Jugador As String

    CbJug.Items.Clear()
    CbJug.SelectedIndex = -1

    ' For team 5 the filter reads "Borrado = 0 AND CodigoEquipo = 5".
    s = "Borrado = 0 AND CodigoEquipo = " + Trim(lNideq)
    Dim rows() As DataRow = DtAlineacion.Select(s)

    ' When no row matches, UBound is -1 and the loop is skipped, leaving the combo empty.
    For i As Short = 0 To UBound(rows)
      ' The dorsal is padded to two digits, so 7 shows as "07".
      Jugador = String.Format("{0:00}", rows(i)("Dorsal")) + " " + rows(i)("Jugador").ToString
      CbJug.Items.Add(New ELista(Jugador, rows(i)("NIDJugador"), ""))
    Next
  End Sub

  Private Sub GB1_Enter(sender As Object, e As EventArgs) Handles GB1.Enter

  End Sub
End Class
