' Form for entering the finishing order of one classification in a cycling race. On first paint it
' lists the available classifications in DG2. Clicking one stores its id and type in shared
' variables, switches to the entry panels and loads teams, riders and the existing entries into
' DG1. Añadir inserts a rider with a position and a difference, clicking a DG1 row loads an entry
' back into the fields, and Eliminar removes the highlighted entry. Salir passes the
' classification on before closing. OldRowSel and iUltimoPuesto carry selection and position state
' between these handlers.
Imports System.Data.OleDb


Public Class FrmClfsEtapa
  ''' <summary>
  ''' Lets the Paint handler run its setup once; Load clears it and the first Paint sets it.
  ''' </summary>
  Dim bActivated As Boolean
  ''' <summary>
  ''' Index of the highlighted row, or -1 for none. DG2 uses it first and DG1 after, so the DG2
  ''' click resets it to -1 once it switches panels.
  ''' </summary>
  Dim OldRowSel As Short
  ''' <summary>
  ''' Last position used; the suggested next position is this plus one.
  ''' </summary>
  Dim iUltimoPuesto As Short


  ''' <summary>
  ''' Only GroupBox2, the classification list, starts visible, and it is moved to GR3's top and
  ''' GroupBox1's left so it occupies the place of the entry panels.
  ''' </summary>
  Private Sub FrmClfsEtapa_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    Me.Top = 0
    Me.Left = 0
    bActivated = False
    GroupBox2.Visible = True
    GR3.Visible = False
    GroupBox1.Visible = False

    GroupBox2.Top = GR3.Top
    GroupBox2.Left = GroupBox1.Left
    GroupBox2.Text = MensajesCiclismo(47)

    Label7.Text = MensajesCiclismo(49)        'Puesto
    Label9.Text = MensajesCiclismo(50)        'Dorsal
    Label8.Text = MensajesCiclismo(52)        'Diff
    G3_Anadir.Text = MensajesCiclismo(40)     'Añadir
    G3_Nid.Visible = False
    G3_Salir.Text = MensajesCiclismo(5)       'Salir
    G3_Eliminar.Text = MensajesCiclismo(38)     'Eliminar

  End Sub


  ''' <summary>
  ''' Paint fires many times, so the flag makes the DG2 header and fill run only once, after the
  ''' form is on screen.
  ''' </summary>
  Private Sub FrmClfsEtapa_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
    If Not bActivated Then
      bActivated = True
      OldRowSel = -1
      iUltimoPuesto = 0
      PonerCabecerarasDg_Clf()
      RellenarDG_Clf(DG2)

    End If
  End Sub


  ''' <summary>
  ''' DG1 column 4 holds the rider id that the DG1 click and Eliminar read back.
  ''' </summary>
  Public Sub PonerCabecerasClasificacion()

    DG1.ColumnCount = 5
    DG1.Columns(0).Width = 40
    DG1.Columns(1).Width = 40
    DG1.Columns(2).Width = 230
    DG1.Columns(3).Width = 150
    DG1.Columns(4).Width = 40

    DG1.Columns(0).HeaderText = MensajesCiclismo(49)
    DG1.Columns(1).HeaderText = MensajesCiclismo(50)
    DG1.Columns(2).HeaderText = MensajesCiclismo(51)
    DG1.Columns(3).HeaderText = MensajesCiclismo(52)
    DG1.Columns(4).HeaderText = MensajesCiclismo(53)

  End Sub


  Private Sub LstCorredores_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstCorredores.SelectedIndexChanged
    Dim iCorredor As Integer


    ' The item's indice and nombre are late-bound; nombre must carry the dorsal in its first three
    ' characters and the name from the fifth, e.g. "012 ABC" gives "012" and "ABC".
    iCorredor = LstCorredores.SelectedItem.indice
    G3_Nid.Text = Trim(CStr(iCorredor))
    G3_Dorsal.Text = Mid$(LstCorredores.SelectedItem.nombre, 1, 3)
    G3_Nombre.Text = Mid$(LstCorredores.SelectedItem.nombre, 5)

  End Sub


  Private Sub LstEquipos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstEquipos.SelectedIndexChanged

    Dim iCorredor As Integer

    ' In this mode the team itself is the entry: its indice goes to G3_Nid with dorsal 0.
    ' Otherwise picking a team refills LstCorredores with that team's riders.
    If iTipoCarrera = 2 And iTipoEquipo = 2 And iTipoClfElegida <> 6 Then
      iCorredor = LstEquipos.SelectedItem.indice
      G3_Nid.Text = Trim(CStr(iCorredor))
      G3_Dorsal.Text = 0
      G3_Nombre.Text = Mid$(LstEquipos.SelectedItem.nombre, 5)
      Exit Sub  '<---- puede ser un corredor indPersonal que corre normal por equipos sin clasificación individualizada

    Else
      ListarCorredores(LstCorredores, LstEquipos.SelectedItem.indice, bNombreCorto)
    End If
 

  End Sub


  Private Sub DG1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellContentClick
    Dim OldRow As Integer
    Dim iNIDJugador As Integer

    ' The previous highlight is cleared before the clicked row turns yellow.
    OldRow = DG1.CurrentRow.Index

    If OldRowSel > -1 Then
      DG1.Rows(OldRowSel).DefaultCellStyle.BackColor = Color.White
    End If

    If OldRow > -1 Then
      ' A non-numeric id leaves the fields untouched, but the row is still highlighted and
      ' Eliminar enabled.
      If IsNumeric(Trim(DG1.Item(4, OldRow).Value)) Then
        iNIDJugador = Trim(DG1.Item(4, OldRow).Value)

        Dim dt As DataTable
        Dim selectStr As String
        Dim drs() As DataRow

        dt = DsBaseDatos.Tables("Clasificacion")
        ' Filter text, e.g. "Borrado = 0 AND IdClf = 3 AND NIDJugador = 17"; only the first match
        ' is used.
        selectStr = "Borrado = 0 AND IdClf = " & Trim(CStr(iClfElegida)) & " AND NIDJugador = " & Trim(CStr(iNIDJugador))
        drs = dt.Select(selectStr)

        If drs.Count > 0 Then
          G3_Nombre.Text = drs(0)("Nombre")
          G3_Puesto.Text = drs(0)("Puesto")
          G3_Dorsal.Text = drs(0)("Dorsal")
          G3_Diff.Text = drs(0)("Diferencia")
          G3_Nid.Text = drs(0)("NIDJugador")
          G3_Anadir.Text = MensajesCiclismo(185)  ' Actualizar
        End If
      End If
    End If
    DG1.Rows(OldRow).DefaultCellStyle.BackColor = Color.Yellow
    OldRowSel = OldRow
    G3_Eliminar.Text = MensajesCiclismo(38)
    G3_Eliminar.Visible = True
    G3_Eliminar.Enabled = True
  End Sub


  ''' <summary>
  ''' Checks run in order (position, dorsal, rider id, then difference by type); any failure shows a
  ''' message and returns before anything is inserted.
  ''' </summary>
  Private Sub G3_Anadir_Click(sender As Object, e As EventArgs) Handles G3_Anadir.Click
    Dim iCorredor As Long
    Dim iPuesto As Int16
    Dim sDiferencia As String

    sDiferencia = ""

    'Comprobamos que el puesto sea numérico y lo pasamos a Int16
    If IsNumeric(G3_Puesto.Text) = False Then
      MsgBox("El puesto debe ser númerico.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MensajesMotor(14)) 'Error
      Exit Sub
    End If

    iPuesto = CInt(G3_Puesto.Text)

    If IsNumeric(G3_Dorsal.Text) = False Then
      MsgBox(MensajesCiclismo(54), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MensajesMotor(14)) 'Error
      Exit Sub
    End If
    ' G3_Nid is empty when the dorsal was typed by hand; list selection, a DG1 click or G3_C1 fill
    ' it.
    If Trim(G3_Nid.Text) = "" Then
      iCorredor = GetNIdCorredor(G3_Dorsal.Text)
      If iCorredor <= 0 Then
        MsgBox(MensajesCiclismo(55), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MensajesMotor(14)) 'Error
        Exit Sub
      End If
    Else
      iCorredor = CInt(G3_Nid.Text)
    End If

    ' Types 1 to 3 need a plain numeric difference. Types 4 to 7 take the masked text, and a
    ' five-character value such as "01:23" becomes "00:01:23".
    Select Case iTipoClfElegida
      Case 1, 2, 3
        If IsNumeric(G3_Diff.Text) = False Then
          MsgBox(MensajesCiclismo(175), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MensajesCiclismo(141)) 'Diferencia debe ser un carácter numérico/Error
          Exit Sub
        End If
        sDiferencia = G3_Diff.Text
      Case 4, 5, 6, 7 ' List item 4-7
        sDiferencia = G3_MskDiff.Text
        If Len(sDiferencia) = 5 Then sDiferencia = "00:" & sDiferencia
    End Select


    'Insertamos en la tabla clasificación
    iPuesto = CShort(G3_Puesto.Text)
    InsertarCorredorClasificacion(iClfElegida, iCorredor, iPuesto, sDiferencia)
    ' The next suggestion follows the position just entered, not the row count: entering 7
    ' suggests 8.
    iUltimoPuesto = iPuesto

    'Rellenamos el listado de clasificación elegida
    PonerCabecerasClasificacion()
    ListarClasificacion(DG1, iClfElegida)

    'Actualizamos valores
    G3_Puesto.Text = Trim(CStr(iUltimoPuesto + 1))
    G3_Nombre.Text = ""
    G3_Dorsal.Text = ""
    G3_Diff.Text = ""
    G3_Eliminar.Enabled = False
    G3_Nid.Text = ""

    'SOLO EN MONTAÑA EN EL CASO DEL PRIMERO PONEMOS 00:00:00
    If CShort(G3_Puesto.Text) = 1 Then
      G3_MskDiff.Mask = "00:00:00"
      G3_MskDiff.Text = "00:00:00"
    Else
      G3_MskDiff.Mask = "00:00"
      G3_MskDiff.Text = "00:00"
    End If


    G3_Anadir.Text = MensajesCiclismo(40)      'Añadir

    ' A failed focus is ignored so the entry still completes.
    Try
      G3_Dorsal.Focus()
    Catch ex As Exception

    End Try

  End Sub

  ''' <summary>
  ''' Deletes the entry whose id sits in column 4 of the highlighted DG1 row; with no row
  ''' highlighted it only refreshes. iUltimoPuesto is not changed, so the suggested position stays.
  ''' </summary>
  Private Sub G3_Eliminar_Click(sender As Object, e As EventArgs) Handles G3_Eliminar.Click
    Dim iIDJugador As Integer

    If OldRowSel > -1 Then
      If IsNumeric(Trim(DG1.Item(4, OldRowSel).Value)) Then
        iIDJugador = Trim(DG1.Item(4, OldRowSel).Value)
        EliminardeClasificacion(iClfElegida, iIDJugador)
      End If
    End If

    PonerCabecerasClasificacion()
    ListarClasificacion(DG1, iClfElegida)
    G3_Puesto.Text = Trim(CStr(iUltimoPuesto + 1))
    G3_Nombre.Text = ""
    G3_Dorsal.Text = ""
    G3_Diff.Text = ""
    G3_Nid.Text = ""
    G3_Eliminar.Enabled = False
    G3_Anadir.Text = MensajesCiclismo(40)   'Añadir
    OldRowSel = -1

  End Sub

  ''' <summary>
  ''' The classification is added to the pelicula before EnviarCiclismo runs, then the form closes.
  ''' </summary>
  Private Sub G3_Salir_Click(sender As Object, e As EventArgs) Handles G3_Salir.Click

    'Añadimos la clasificación a la pelicula
    AnadirClasificacionAPelicula(iClfElegida)
    EnviarCiclismo()
    Me.Close()

  End Sub

  ''' <summary>
  ''' Looks up a non-deleted rider by dorsal and fills id and name. A non-numeric dorsal or no match
  ''' leaves the fields as they were.
  ''' </summary>
  Private Sub G3_C1_Click(sender As Object, e As EventArgs) Handles G3_C1.Click

    Dim dt As DataTable
    Dim selectStr As String
    Dim drs() As DataRow

    dt = DsBaseDatos.Tables("Corredores")

    If Not IsNumeric(G3_Dorsal.Text) Then Exit Sub
    selectStr = "Borrado = 0 AND Dorsal = " & Trim(G3_Dorsal.Text)

    drs = dt.Select(selectStr)

    If drs.Count > 0 Then
      G3_Nid.Text = Trim(drs(0)("NIDJugador"))
      G3_Nombre.Text = Trim(drs(0)("Jugador"))
    End If

  End Sub

  '2019: Siempre que sea 1º en montaña lo ponemos diff mask 00:00:00
  Private Sub G3_Puesto_TextChanged(sender As Object, e As EventArgs) Handles G3_Puesto.TextChanged

    ' Position 1 gets an hours mask; any other gets the five-character mask that G3_Anadir pads
    ' with "00:".
    If Trim(G3_Puesto.Text) = "1" Then
      G3_MskDiff.Mask = "00:00:00"
      G3_MskDiff.Text = "00:00:00"
    Else
      G3_MskDiff.Mask = "00:00"
      G3_MskDiff.Text = "00:00"
    End If
  End Sub

  ''' <summary>
  ''' Column 0 of DG2 holds the classification number. iClfElegida, sClfElegida and iTipoClfElegida
  ''' are shared variables read by the other handlers.
  ''' </summary>
  Private Sub DG2_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellContentClick
    Dim OldRow As Int32

    OldRow = DG2.CurrentRow.Index

    If OldRowSel > -1 Then
      DG2.Rows(OldRowSel).DefaultCellStyle.BackColor = Color.White
    End If


    iClfElegida = CInt(Trim(DG2.Item(0, OldRow).Value))
    sClfElegida = GetDescripcionFromItos(iClfElegida)
    iTipoClfElegida = GetTipoFromItos(iClfElegida)
    DG2.Rows(OldRow).DefaultCellStyle.BackColor = Color.Yellow

    OldRowSel = OldRow

    GroupBox2.Visible = False
    GR3.Visible = True
    GroupBox1.Visible = True

    'La grid de los corredores
    GR3.Text = sClfElegida


    'La Grid de las crono comprobamos que este metido los Km
    'Lo dejamos porque le falta por rellenar los puestos
    KmClfContrareloj = GetKmFromItos(iClfElegida)
    iTipoClfElegida = GetTipoFromItos(iClfElegida)

    ' For types 4 and 7 the original id is kept in iClfOri and iClfElegida is replaced, so later
    ' listing, insert and delete all use the new id.
    If iTipoClfElegida = 4 Or iTipoClfElegida = 7 Then
      iClfOri = iClfElegida
      iClfElegida = GetNewClfIF(iTipoClfElegida)
    End If


    ' State 0 closes the form. Types 5 and 6 need state 7 or more; otherwise the list panel is
    ' shown again.
    If CodEstadoCarrera = 0 Then
      MsgBox(MensajesCiclismo(136), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MensajesMotor(14)) 'Error
      Me.Close()
      Exit Sub
    End If

    If (iTipoClfElegida = 6 Or iTipoClfElegida = 5) And CodEstadoCarrera < 7 Then
      MsgBox(MensajesCiclismo(135), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MensajesMotor(14)) 'Error
      GroupBox2.Visible = True
      GR3.Visible = False
      GroupBox1.Visible = False
      Exit Sub
    End If

    ListarEquiposCiclismo(LstEquipos)
    ListarCorredores(LstCorredores, 0, bNombreCorto)
    PonerCabecerasClasificacion()
    ListarClasificacion(DG1, iClfElegida)

    G3_Eliminar.Visible = False
    ' Next position from the rows listed, e.g. 4 rows give "5".
    iUltimoPuesto = DG1.Rows.Count

    G3_Puesto.Text = Trim(CStr(iUltimoPuesto + 1))

    ' Types 4 to 7 place the masked box where the plain box was and hide the plain one.
    Select Case iTipoClfElegida
      Case 1, 2, 3
        G3_MskDiff.Visible = False
        G3_Diff.Visible = True
      Case 4, 5, 6, 7 ' List item 4-7
        G3_MskDiff.Top = G3_Diff.Top
        G3_MskDiff.Left = G3_Diff.Left
        G3_Diff.Visible = False
    End Select

    ' Keeps a DG2 row index from being cleared in DG1 on the first DG1 click.
    OldRowSel = -1

  End Sub

  ''' <summary>
  ''' DG2 column 0 holds the classification number read by the DG2 click.
  ''' </summary>
  Public Sub PonerCabecerarasDg_Clf()

    DG2.ColumnCount = 5
    DG2.Columns(0).Width = 30
    DG2.Columns(1).Width = 100
    DG2.Columns(2).Width = 40
    DG2.Columns(3).Width = 400
    DG2.Columns(4).Width = 10

    DG2.Columns(0).HeaderText = MensajesCiclismo(31)       'Numerador
    DG2.Columns(1).HeaderText = MensajesCiclismo(32)       'Nombre clasificación
    DG2.Columns(2).HeaderText = MensajesCiclismo(33)       '#Líder
    DG2.Columns(3).HeaderText = MensajesCiclismo(34)       'Líder

  End Sub

  ''' <summary>
  ''' Closes without adding the classification to the pelicula or calling EnviarCiclismo.
  ''' </summary>
  Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
    Me.Close()
  End Sub
End Class
