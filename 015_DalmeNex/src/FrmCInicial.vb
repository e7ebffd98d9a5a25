' A two-team starting lineup picker that writes the chosen players into the in-memory Alineacion
' table. Load fills one multi-select list per team and picks captions by iFormatoProcedencia, and
' each list's selection count is echoed into its matching text box. Accept checks the counts, then
' marks players on court (CodPuesto 1) or on the bench (CodPuesto 10) by one of four strategies
' keyed on the same format value, and reports entries and exits to ActulizarTiempoEntradaSalida.
' Both control arrays are only built in Load, so the click and selection handlers depend on Load
' having run first.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class FrmCInicial
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Index 0 holds the first team's list and index 1 the second, matching the team numbers 1 and
	''' 2 passed to GetJugadores and ResetAlineacion.
	''' </summary>
	Private ListaJugadores As ArrayControles(Of System.Windows.Forms.ListBox)
	''' <summary>
	''' Counters shown beside each team list, kept up to date by the SelectedIndexChanged handlers
	''' at the end of the class.
	''' </summary>
	Private TextContadores As ArrayControles(Of System.Windows.Forms.TextBox)
	
	''' <summary>
	''' Nothing is written to the table until both teams pass the count check, so a rejected lineup
	''' leaves every row untouched.
	''' </summary>
	Private Sub CmdAceptar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAceptar.Click
		
		Dim iEq As Short
		Dim i As Short
		Dim Tiempo As Short
		Dim strSql As String
		Dim rRegistro() As DataRow
        Dim tabla As DataTable
        tabla = DsBaseDatos.Tables("Alineacion")
        'comprobar primero que no haya mas jugadores que en plantilla
        For iEq = 0 To 1
			' A zero NumeroJugadoresPorEquipo skips the check entirely. With 5 required, a team
			' with 4 selected shows the message and leaves the form open.
			If NumeroJugadoresPorEquipo <> 0 And ListaJugadores(iEq).SelectedItems.Count <> NumeroJugadoresPorEquipo Then
				MsgBox(Mensajes(76), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, Mensajes(14))
				Exit Sub
			End If
		Next iEq
		
		Select Case iFormatoProcedencia
			'basquet F.E.B.
			Case 20
				' Formats 20 and 22 rebuild the lineup from scratch: ResetAlineacion first benches
				' the whole team, then only the selected players are set back to 1.
				For iEq = 0 To 1
					ResetAlineacion(iEq + 1)
					For i = 0 To ListaJugadores(iEq).Items.Count - 1
						If ListaJugadores(iEq).GetSelected(i) Then
							' Each list item carries its player id in indice, which is read
							' late-bound here, and the id becomes a DataTable.Select filter on
							' NIDJugador.
							strSql = "NIDJugador = " & Trim(ListaJugadores(iEq).Items(i).indice)
                            rRegistro = tabla.Select(strSql)
                            If (rRegistro.Count <> 0) Then
                                rRegistro(0).Item("CodPuesto") = CShort(1)
                                rRegistro(0).Item("CINI") = 1
                                ActulizarTiempoEntradaSalida(rRegistro(0).Item("NIDJugador"), 1, 0)
                            End If
                        End If
                    Next i
				Next iEq
				'basquet Euroliga
			Case 21
				' Formats 21 and 404 apply only the difference from the current table state. A
				' player already at 1 who stays selected, or already benched who stays unselected,
				' is not touched and is not reported again.
				For iEq = 0 To 1
					For i = 0 To ListaJugadores(iEq).Items.Count - 1
						
						strSql = "NIDJugador = " & Trim(ListaJugadores(iEq).Items(i).indice)
                        rRegistro = tabla.Select(strSql)
                        If rRegistro(0).Item("CodPuesto") = 1 And Not ListaJugadores(iEq).GetSelected(i) Then
							'ha salido al banquillo
							ActulizarTiempoEntradaSalida(rRegistro(0).Item("NIDJugador"), 2, 0)
							rRegistro(0).Item("CodPuesto") = CShort(10)
						ElseIf rRegistro(0).Item("CodPuesto") <> 1 And ListaJugadores(iEq).GetSelected(i) Then 
							'ha entrado a pista
							ActulizarTiempoEntradaSalida(rRegistro(0).Item("NIDJugador"), 1, 0)
							rRegistro(0).Item("CodPuesto") = CShort(1)
						End If
					Next i
				Next iEq
                'Baloncesto FEB Navision
            Case 404
                For iEq = 0 To 1
                    For i = 0 To ListaJugadores(iEq).Items.Count - 1

                        strSql = "NIDJugador = " & Trim(ListaJugadores(iEq).Items(i).indice)
                        rRegistro = tabla.Select(strSql)
                        If rRegistro(0).Item("CodPuesto") = 1 And Not ListaJugadores(iEq).GetSelected(i) Then
                            'ha salido al banquillo

                            ActulizarTiempoEntradaSalida(rRegistro(0).Item("NIDJugador"), 10, 0)
                            rRegistro(0).Item("CodPuesto") = CShort(10)
                            rRegistro(0).Item("CINI") = 0
                            Tiempo = rRegistro(0).Item("TJ")
                            rRegistro(0).Item("TJ") = 0
                        ElseIf rRegistro(0).Item("CodPuesto") <> 1 And ListaJugadores(iEq).GetSelected(i) Then
                            'ha entrado a pista
                            ActulizarTiempoEntradaSalida(rRegistro(0).Item("NIDJugador"), 1, 0)
                            rRegistro(0).Item("CodPuesto") = CShort(1)
                            rRegistro(0).Item("CINI") = 1
                            ' An entering player's TJ is set to the current TParte value.
                            rRegistro(0).Item("TJ") = TParte

                        End If
                    Next i
                Next iEq
                'Basquet NBA
            Case 22
                For iEq = 0 To 1
                    ResetAlineacion(iEq + 1)
                    For i = 0 To ListaJugadores(iEq).Items.Count - 1
                        If ListaJugadores(iEq).GetSelected(i) Then
                            strSql = "NIDJugador = " & Trim(ListaJugadores(iEq).Items(i).indice)
                            rRegistro = tabla.Select(strSql)
                            If rRegistro.Count > 0 Then
                                rRegistro(0).Item("CodPuesto") = CShort(1)
                                ActulizarTiempoEntradaSalida(rRegistro(0).Item("NIDJugador"), 1, 0)
                            End If
                        End If
                    Next i
                Next iEq

        End Select
		
		' Closing is the only exit after a successful save, and the table changes are kept in
		' memory for the caller.
		Me.Close()
		
	End Sub
	
	Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancel.Click
		
		Me.Close()
		
	End Sub
	
	Private Sub FrmCInicial_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        CenterToParent()
		
		' The arrays collect the form's controls whose names start with these prefixes, so
		' renaming those controls would break every index used below.
		ListaJugadores = New ArrayControles(Of System.Windows.Forms.ListBox)("_ListJugadores_", Me)
		TextContadores = New ArrayControles(Of System.Windows.Forms.TextBox)("_TxtContador_", Me)
		
		CmdAceptar.Text = Mensajes(9) 'cambiado el 3/6/2000 porque siempre debe decir ACEPTAR
		CmdCancel.Text = Mensajes(42)
		
        Select Case iFormatoProcedencia

            Case 20
                Me.Text = Mensajes(75) 'CUADRO DE JUGADORES
                Frame1.Text = Mensajes(75)
                Call GetJugadores(ListaJugadores(0), 1, LISTA_TODOS)
                Call GetJugadores(ListaJugadores(1), 2, LISTA_TODOS)

            Case 21
                Me.Text = Mensajes(157)
                Frame1.Text = Mensajes(157)
                Call GetJugadores(ListaJugadores(0), 1, LISTA_TODOS)
                Call GetJugadores(ListaJugadores(1), 2, LISTA_TODOS)

            Case 404
                Me.Text = Mensajes(157)
                Frame1.Text = Mensajes(157)
                Call GetJugadores(ListaJugadores(0), 1, LISTA_TODOS)
                Call GetJugadores(ListaJugadores(1), 2, LISTA_TODOS)


            ' For format 22 the caption also depends on DeporteElegido, while the player lists are
            ' loaded the same way as in the other formats.
            Case 22
                Select Case DeporteElegido
                    Case 3, 4, 103, 104
                        Me.Text = Mensajes(75)
                        Frame1.Text = Mensajes(75)
                    Case Else
                        Me.Text = MensajesDeportes(64)
                        Frame1.Text = MensajesDeportes(64)
                End Select
                Call GetJugadores(ListaJugadores(0), 1, LISTA_TODOS)
                Call GetJugadores(ListaJugadores(1), 2, LISTA_TODOS)

        End Select
		
	End Sub


    ''' <summary>
    ''' iEq is the team number stored in CodLV (1 or 2), not the list index. Rows of that team
    ''' currently at CodPuesto 1 are moved to 10.
    ''' </summary>
    Public Sub ResetAlineacion(ByVal iEq As Short)

        Dim strSql As String
        Dim i As Short
        Dim tabla As DataTable
        tabla = DsBaseDatos.Tables("Alineacion")
        strSql = "SELECT CodPuesto FROM Alineacion WHERE CodLV = " & Trim(iEq) & " AND CodPuesto = 1"
        strSql = "CodLV = " & Trim(iEq) & " AND CodPuesto = 1"
        Dim rRegistro() As DataRow
        rRegistro = tabla.Select(strSql)

        ' With no matching rows, UBound returns -1 and the loop does not run.
        For i = 0 To UBound(rRegistro)
            rRegistro(i).Item("CodPuesto") = CShort(10)
        Next i
		
	End Sub
	
	
	''' <summary>
	''' Under Option Strict Off, the integer count is converted implicitly to the box's text.
	''' </summary>
	Private Sub _ListJugadores_1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _ListJugadores_1.SelectedIndexChanged
		TextContadores(1).Text = ListaJugadores(1).SelectedItems.Count
	End Sub
	
	Private Sub _ListJugadores_0_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _ListJugadores_0.SelectedIndexChanged
		TextContadores(0).Text = ListaJugadores(0).SelectedItems.Count
	End Sub
End Class
