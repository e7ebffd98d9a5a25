' Draws a basketball or handball court on Picture1 and turns a click on it into play data in the
' shared sJugada record, or, in the Deportes_Adriano format, lets the user choose which of two
' teams plays which way. Load and Activated configure the controls from iFormatoProcedencia;
' Activated draws the court once, and Picture1_Paint redraws it on every repaint, because drawing
' done through CreateGraphics is not kept by the control. Picture1_MouseUp checks the click
' against the court bounds and against CheckSiDentro675 or ZonaBalonmano, stores the result, and
' closes the form. Everything is exchanged through globals such as sJugada, sEquipos,
' DeporteElegido and FormatoGrafico.
Option Strict Off
Option Explicit On
Friend Class FrmCampoBaloncesto
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set to False in Load and to True on the first Activated, so the drawing and label setup run
	''' only once even if the form is activated again.
	''' </summary>
	Dim bActivate As Boolean
	''' <summary>
	''' Pixel layout for the team radio buttons inside Frame1 and for the team labels drawn over
	''' Picture1.
	''' </summary>
	Private Const SEPARACION_RADIO_BUTTON As Short = 20
	Private Const INI_X As Short = 15
	Private Const INI_Y As Short = 15
	Private Const ANCHO_RADIO_BUTTON As Short = 160
	Private Const ALTO_RADIO_BUTTON As Short = 17
	Private Const ESPACIO_POR_RADIO_BUTTON As Short = 20
	Private Const ANCHO_LABEL2 As Short = 317
	Private Const ALTO_LABEL2 As Short = 37
	
	''' <summary>
	''' Filled by LoadFrameEquipos. Only indexes 0 and 1 hold buttons.
	''' </summary>
	Private Option1b() As System.Windows.Forms.RadioButton
	''' <summary>
	''' Created by LoadLabels during Activated. Option1_CheckedChanged writes indexes 0 and 1, so it
	''' depends on LoadLabels having run first.
	''' </summary>
	Private Label2b() As System.Windows.Forms.Label
	
	Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancel.Click
		' In the team-picking format, cancelling puts both directions back to the 33 that Load
		' assigned, so no choice made before the cancel is kept.
		Select Case iFormatoProcedencia
			Case eFormato.Deportes_Adriano
				sEquipos(0).Direccion = 33
				sEquipos(1).Direccion = 33
				Me.Close()
			Case Else
				Me.Close()
		End Select
	End Sub
	
	Private Sub FrmCampoBaloncesto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim KeyCode As Short = CShort(e.KeyCode)
		' Keys.Shift, Control and Alt sit at &H10000, &H20000 and &H40000, so the division leaves
		' the modifiers as 1, 2 and 4.
		Dim Shift As Short = e.KeyData \ &H10000
		
		Select Case KeyCode
			'CRONOMETRO 1
			Case System.Windows.Forms.Keys.F1
				ManejarReloj(1)
			Case System.Windows.Forms.Keys.F4
				ManejarReloj(2)
			Case System.Windows.Forms.Keys.F5
				' F5 and F6 choose the team from sEquipos(0).Direccion: F5 gives team 1 possession
				' when it is 1, and F6 does so when it is 0. Otherwise each key gives team 2
				' possession.
				If sEquipos(0).Direccion = 1 Then
					DarPosesion(1)
				Else
					DarPosesion(2)
				End If
			Case System.Windows.Forms.Keys.F6
				If sEquipos(0).Direccion = 0 Then
					DarPosesion(1)
				Else
					DarPosesion(2)
				End If
			Case System.Windows.Forms.Keys.F12
				CambiarPosesion()
			Case System.Windows.Forms.Keys.F2
				
			Case System.Windows.Forms.Keys.F3
				
		End Select
		KeyCode = 0
	End Sub
	
	Private Sub FrmCampoBaloncesto_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
		' The character goes through its code and back unchanged. The event is marked handled only
		' for character code 0.
		Dim Keyascii As Short = CShort(Asc(eventArgs.KeyChar))
		eventArgs.KeyChar = Chr(Keyascii)
		If Keyascii = 0 Then eventArgs.Handled = True
	End Sub
	
	Private Sub FrmCampoBaloncesto_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		If bActivate = False Then
			bActivate = True
			' The basketball court is drawn here whatever sport is chosen. The Paint handler then
			' draws the court for DeporteElegido.
			Sacar_Dibujo_Campo_Basket()
			Select Case iFormatoProcedencia
				Case eFormato.Deportes_Adriano
					Me.Label6.Text = Mensajes(116)
					LoadLabels()
					' The font size is in pixels, not points, so it does not scale with screen
					' DPI.
					Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 14, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
					CmdCancel.Enabled = True
					' The accept button stays disabled, as set in Load, until a team is picked.
					CmdAceptar1.Enabled = False
				Case Else
					Me.Label6.Text = TextoAccion
			End Select
		End If
	End Sub
	
	Private Sub FrmCampoBaloncesto_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		' The team radio buttons are built here, but the labels they fill are built later, in
		' Activated.
		Me.CenterToParent()
		bActivate = False
		PictureBox1.Visible = False
		PictureBox2.Visible = False
		Select Case iFormatoProcedencia
			Case eFormato.Deportes_Adriano
				Frame1.Visible = True
				Frame1.Text = Mensajes(116)
				LoadFrameEquipos()
				CmdCancel.Visible = True
				CmdAceptar1.Visible = True
				CmdCancel.Text = Mensajes(42)
				CmdAceptar1.Text = Mensajes(9)
				CmdAceptar1.Enabled = False
				' Both teams start at 33 until a radio button sets them to 0 and 1.
				sEquipos(0).Direccion = 33
				sEquipos(1).Direccion = 33
			Case Else
				Frame1.Visible = False
				CmdCancel.Visible = False
				CmdAceptar1.Visible = False
		End Select
	End Sub
	
	Sub Sacar_Dibujo_Campo_Basket()
		Dim Gráfico As System.Drawing.Graphics
		Dim Linea As System.Drawing.Pen
		Dim mipoint As System.Drawing.Point
		Dim mysize As System.Drawing.Size
		Dim miRectangulo As System.Drawing.Rectangle
		
		' Centering uses whatever width Picture1 has at this moment. The 672 x 360 size is set on
		' the next lines.
		Me.Picture1.Left = (Me.Width - Me.Picture1.Width) / 2
		Me.Picture1.Width = 672
		Me.Picture1.Height = 360
		Gráfico = Me.Picture1.CreateGraphics
		Linea = New System.Drawing.Pen(System.Drawing.Color.White, 4)
		Me.Picture1.BackColor = System.Drawing.Color.Orange
		
		' The court is 672 x 360 pixels with the midline at x = 336. MouseUp and CheckSiDentro675
		' use the same pixel frame.
		Gráfico.DrawRectangle(Linea, 0, 0, 672, 360)
		
		Linea.Width = 2
		Gráfico.DrawLine(Linea, 336, 0, 336, 360)
		
		' An 86 px centre circle with its bounding box at (293,137), which places its centre at
		' (336,180).
		mipoint = New System.Drawing.Point(293, 137)
		mysize = New System.Drawing.Size(86, 86)
		miRectangulo = New System.Drawing.Rectangle(mipoint, mysize)
		Gráfico.DrawEllipse(Linea, miRectangulo)
		
		mipoint = New System.Drawing.Point(334, 178)
		mysize = New System.Drawing.Size(4, 4)
		miRectangulo = New System.Drawing.Rectangle(mipoint, mysize)
		Gráfico.DrawEllipse(Linea, miRectangulo)
		
		
		
		Linea.Width = 2
		' The key runs from each baseline corner to x = 139 (left) or x = 533 (right). The arcs
		' that follow close it with a half circle of radius 43.
		Gráfico.DrawLine(Linea, 0, 108, 139, 137)
		Gráfico.DrawLine(Linea, 0, 252, 139, 223)
		
		Gráfico.DrawLine(Linea, 533, 137, 672, 108)
		Gráfico.DrawLine(Linea, 533, 223, 672, 252)
		
		miRectangulo = New System.Drawing.Rectangle(96, 137, 86, 86)
		Gráfico.DrawArc(Linea, miRectangulo, 270, 180)
		
		
		miRectangulo = New System.Drawing.Rectangle(490, 137, 86, 86)
		Gráfico.DrawArc(Linea, miRectangulo, 90, 180)
		
		' Backboard at x = 24 and a 12 px hoop whose centre is (39,180), joined by a short line.
		' The right side mirrors this at x = 648.
		Gráfico.DrawLine(Linea, 24, 168, 24, 192)
		mipoint = New System.Drawing.Point(33, 174)
		mysize = New System.Drawing.Size(12, 12)
		miRectangulo = New System.Drawing.Rectangle(mipoint, mysize)
		Gráfico.DrawEllipse(Linea, miRectangulo)
		
		Gráfico.DrawLine(Linea, 24, 180, 33, 180)
		
		
		
		Gráfico.DrawLine(Linea, 648, 168, 648, 192)
		
		mipoint = New System.Drawing.Point(627, 174)
		mysize = New System.Drawing.Size(12, 12)
		miRectangulo = New System.Drawing.Rectangle(mipoint, mysize)
		Gráfico.DrawEllipse(Linea, miRectangulo)
		
		Gráfico.DrawLine(Linea, 639, 180, 648, 180)
		
		
		
		Linea.Width = 2
		Gráfico.DrawLine(Linea, 0, 23, 74, 23)
		
		Linea.Width = 2
		Gráfico.DrawLine(Linea, 0, 342, 72, 342)
		
		
		' A 324 px box at x = -120 gives an arc centred at x = 42 with radius 162, the same centre
		' and radius that CheckSiDentro675 tests against (162² = 26244).
		miRectangulo = New System.Drawing.Rectangle(-120, 21, 324, 324)
		Gráfico.DrawArc(Linea, miRectangulo, 266, 175)
		
		Linea.Width = 2
		Gráfico.DrawLine(Linea, 600, 23, 672, 22)
		Linea.Width = 2
		Gráfico.DrawLine(Linea, 600, 341, 672, 338)
		
		miRectangulo = New System.Drawing.Rectangle(472, 21, 324, 324)
		Gráfico.DrawArc(Linea, miRectangulo, 100, 180)
		' Pen and Graphics are disposed at the end of each call. The method runs on every Paint,
		' so it must not leak them.
		Linea.Dispose()
		
		Gráfico.Dispose()
		
	End Sub
	
	Public Sub Sacar_Dibujo_Campo_BalonMano()
		Dim Gráfico As System.Drawing.Graphics
		Dim Linea As System.Drawing.Pen
		Dim mipoint As System.Drawing.Point
		Dim mysize As System.Drawing.Size
		Dim miRectangulo As System.Drawing.Rectangle
		Dim MiArco As System.Drawing.Rectangle
		' Two layouts. The 4-line variant draws a 216 x 144 grid of 3 x 3 cells, 72 px wide and 48
		' px tall, which MouseUp maps to zones 1–9. Any other format draws a 720 x 360 court.
		Select Case FormatoGrafico
			Case eFormatoGrafico.Deportes_RegleteBalonMano_Alt_4Lineas
				Me.Picture1.Left = (Me.Width - Me.Picture1.Width) / 2
				Me.Picture1.Width = 216
				Me.Picture1.Height = 144
				PictureBox1.Visible = False
				PictureBox2.Visible = False
				Gráfico = Me.Picture1.CreateGraphics
				Linea = New System.Drawing.Pen(System.Drawing.Color.White, 4)
				Me.Picture1.BackColor = System.Drawing.Color.Yellow
				Gráfico.DrawRectangle(Linea, 0, 0, 216, 144)
				Linea.Width = 1
				Linea.Color = System.Drawing.Color.Red
				Gráfico.DrawLine(Linea, 72, 0, 72, 144)
				Gráfico.DrawLine(Linea, 144, 0, 144, 144)
				Gráfico.DrawLine(Linea, 0, 48, 216, 48)
				Gráfico.DrawLine(Linea, 0, 96, 216, 96)
				Linea.Dispose()
				Gráfico.Dispose()
				Label6.Text = Mensajes(294)
			Case Else
				'40a0 = TELEREGLA (Reglete balonmano, normal más norte)
				Me.Picture1.Left = (Me.Width - Me.Picture1.Width) / 2
				Me.Picture1.Width = 720
				Me.Picture1.Height = 360
				' PictureBox1 and PictureBox2 are 15 x 54 boxes placed just outside Picture1's
				' left and right edges, both at top 201.
				PictureBox1.Width = 15
				PictureBox1.Height = 54
				PictureBox1.Left = Picture1.Left - PictureBox1.Width
				PictureBox1.Top = 201
				PictureBox1.Height = 54
				PictureBox1.Visible = True
				PictureBox2.Width = 15
				PictureBox2.Left = Picture1.Left + Picture1.Width
				PictureBox2.Top = 201
				PictureBox2.Height = 54
				PictureBox2.Visible = True
				Gráfico = Me.Picture1.CreateGraphics
				Linea = New System.Drawing.Pen(System.Drawing.Color.White, 4)
				Me.Picture1.BackColor = System.Drawing.Color.Gray
				Gráfico.DrawRectangle(Linea, 0, 0, 720, 360)
				Linea.Width = 2
				Gráfico.DrawLine(Linea, 360, 0, 360, 360)
				mipoint = New System.Drawing.Point(358, 178)
				mysize = New System.Drawing.Size(4, 4)
				miRectangulo = New System.Drawing.Rectangle(mipoint, mysize)
				Gráfico.DrawEllipse(Linea, miRectangulo)
				' Tiny dots at y = 152 and y = 206 on each end line, the ends of the 153–207 band
				' that ZonaBalonmano treats as straight.
				mipoint = New System.Drawing.Point(0, 152)
				mysize = New System.Drawing.Size(2, 2)
				miRectangulo = New System.Drawing.Rectangle(mipoint, mysize)
				Gráfico.DrawEllipse(Linea, miRectangulo)
				mipoint = New System.Drawing.Point(0, 206)
				mysize = New System.Drawing.Size(2, 2)
				miRectangulo = New System.Drawing.Rectangle(mipoint, mysize)
				Gráfico.DrawEllipse(Linea, miRectangulo)
				mipoint = New System.Drawing.Point(718, 152)
				mysize = New System.Drawing.Size(2, 2)
				miRectangulo = New System.Drawing.Rectangle(mipoint, mysize)
				Gráfico.DrawEllipse(Linea, miRectangulo)
				mipoint = New System.Drawing.Point(718, 206)
				mysize = New System.Drawing.Size(2, 2)
				miRectangulo = New System.Drawing.Rectangle(mipoint, mysize)
				Gráfico.DrawEllipse(Linea, miRectangulo)
				Linea.Width = 2
				' Short marks at 72 and 126 px from each end line, then a solid segment at 108 px
				' between y = 153 and 207 that joins the solid arcs below.
				Gráfico.DrawLine(Linea, 72, 160, 72, 200)
				Gráfico.DrawLine(Linea, 648, 160, 648, 200)
				Gráfico.DrawLine(Linea, 126, 160, 126, 200)
				Gráfico.DrawLine(Linea, 594, 160, 594, 200)
				Linea.Width = 2
				Gráfico.DrawLine(Linea, 108, 153, 108, 207)
				Gráfico.DrawLine(Linea, 612, 153, 612, 207)
				Linea.Width = 2
				
				' Setting DashPattern turns the pen dashed. It is switched back to Solid before
				' the solid arcs are drawn.
				Linea.DashPattern = New Single() {4, 2}
				Gráfico.DrawLine(Linea, 162, 153, 162, 207)
				Gráfico.DrawLine(Linea, 558, 153, 558, 207)
				Linea.DashStyle = Drawing2D.DashStyle.Solid
				
				' Quarter circles of radius 108 (216 / 2), centred on the points (720,207),
				' (720,153), (0,153) and (0,207). Together with the straight segment they form the
				' line ZonaBalonmano tests with 108² = 11664.
				MiArco = New System.Drawing.Rectangle(612, 99, 216, 216)
				Gráfico.DrawArc(Linea, MiArco, 90, 90)
				
				MiArco = New System.Drawing.Rectangle
				
				MiArco = New System.Drawing.Rectangle(612, 45, 216, 216)
				Gráfico.DrawArc(Linea, MiArco, 180, 90)
				
				MiArco = New System.Drawing.Rectangle
				
				MiArco = New System.Drawing.Rectangle(-108, 45, 216, 216)
				Gráfico.DrawArc(Linea, MiArco, 270, 90)
				
				MiArco = New System.Drawing.Rectangle
				
				MiArco = New System.Drawing.Rectangle(-108, 99, 216, 216)
				Gráfico.DrawArc(Linea, MiArco, 0, 90)
				
				MiArco = New System.Drawing.Rectangle
				
				' Dashed quarter circles of radius 162 (324 / 2) around the same four centres. The
				' dashed straight segments at x = 162 and 558 join them.
				Linea.DashPattern = New Single() {4, 2}
				MiArco = New System.Drawing.Rectangle(558, 45, 324, 324)
				Gráfico.DrawArc(Linea, MiArco, 90, 90)
				
				MiArco = New System.Drawing.Rectangle
				
				MiArco = New System.Drawing.Rectangle(558, -9, 324, 324)
				Gráfico.DrawArc(Linea, MiArco, 180, 90)
				
				MiArco = New System.Drawing.Rectangle
				
				MiArco = New System.Drawing.Rectangle(-162, -9, 324, 324)
				Gráfico.DrawArc(Linea, MiArco, 270, 90)
				
				MiArco = New System.Drawing.Rectangle
				
				MiArco = New System.Drawing.Rectangle(-162, 45, 324, 324)
				Gráfico.DrawArc(Linea, MiArco, 0, 90)
				
				MiArco = New System.Drawing.Rectangle
				
				Linea.Dispose()
				Gráfico.Dispose()
		End Select
	End Sub
	
	Private Sub Picture1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseUp
		' MouseButtons.Left is &H100000, so the division gives 1 for left, 2 for right and 4 for
		' middle.
		Dim Valor As Short = CShort(eventArgs.Button \ &H100000)
		Dim Shift As Short = ((System.Windows.Forms.Control.ModifierKeys) \ &H10000)
		
		Dim bX As Integer
		Dim bY As Integer
		
		Dim MinimoX As Single
		Dim MinimoY As Single
		Dim MaximoX As Single
		Dim MaximoY As Single
		
		Dim CoorX As Integer
		Dim CoorY As Integer
		
		Dim iZona As Integer
		Dim iFila As Integer
		
		Select Case DeporteElegido
			Case eDeporte.Deportes_Baloncesto, eDeporte.Deportes_BaloncestoNBA
				MinimoX = 0
				MinimoY = 0
				MaximoX = 672
				MaximoY = 360
				CoorX = eventArgs.X
				CoorY = eventArgs.Y
				' bX and bY keep the raw pixel position for the half-court and arc checks. CoorX
				' and CoorY are rescaled below before they are stored.
				bX = eventArgs.X
				bY = eventArgs.Y
				If CoorX > MaximoX Or CoorX < MinimoX Or CoorY > MaximoY Or CoorY < MinimoY Then
					MsgBox(Mensajes(183), MsgBoxStyle.Critical, Mensajes(14))
				Else
					'AJUSTAR LA MEDIDA DE LAS COORDENADAS
					CoorX = (eventArgs.X * 10000) \ 672
					CoorY = (eventArgs.Y * 5355) \ 360
					Select Case iFormatoProcedencia
						Case eFormato.Deportes_Adriano
							Me.Close()
						Case Else
							' When C1 is 2, the click must be inside the CheckSiDentro675 region.
							' When C1 and C2 are both 3, it must be on the half that matches
							' Direccion. For any other C2 with C1 = 3, it must be on the opposite
							' half and outside the region. For any other C1 the form closes
							' without storing coordinates.
							Select Case sJugada.C1
								Case 2
									If CheckSiDentro675(sJugada.Direccion, bX, bY) = 1 Then
										sJugada.CX = CoorX
										sJugada.CY = CoorY
									Else
										MsgBox(Mensajes(186), MsgBoxStyle.Critical, Mensajes(17))
                                        Exit Sub
                                    End If
								Case 3
									Select Case sJugada.C2
										Case 3
											If sJugada.Direccion = 1 Then
												If bX > 336 Then
													MsgBox(Mensajes(185), MsgBoxStyle.Critical, Mensajes(17))
                                                    Exit Sub
                                                Else
													sJugada.CX = CoorX
													sJugada.CY = CoorY
												End If
											Else
												If bX < 336 Then
													MsgBox(Mensajes(185), MsgBoxStyle.Critical, Mensajes(17))
                                                    Exit Sub
                                                Else
													sJugada.CX = CoorX
													sJugada.CY = CoorY
												End If
											End If
										Case Else
											If sJugada.Direccion = 1 Then
												If bX < 336 Then
													MsgBox(Mensajes(184), MsgBoxStyle.Critical, Mensajes(17))
                                                    Exit Sub
                                                Else
													If CheckSiDentro675(sJugada.Direccion, bX, bY) = 0 Then
														sJugada.CX = CoorX
														sJugada.CY = CoorY
													Else
														MsgBox(Mensajes(186), MsgBoxStyle.Critical, Mensajes(17))
                                                        Exit Sub
                                                    End If
                                                End If
                                            Else
                                                If bX > 336 Then
                                                    MsgBox(Mensajes(184), MsgBoxStyle.Critical, Mensajes(17))
                                                    Exit Sub
                                                Else
                                                    If CheckSiDentro675(sJugada.Direccion, bX, bY) = 0 Then
                                                        sJugada.CX = CoorX
                                                        sJugada.CY = CoorY
                                                    Else
                                                        MsgBox(Mensajes(186), MsgBoxStyle.Critical, Mensajes(17))
                                                        Exit Sub
                                                    End If
                                                End If
                                            End If
									End Select
							End Select
							' This line is reached only after a check passes or is not needed.
							' Each rejection exits earlier and leaves the form open.
							Me.Close()
					End Select
					
				End If
			Case eDeporte.Deportes_Balonmano, eDeporte.Deportes_BalonmanoNBA
				Select Case FormatoGrafico
					Case eFormatoGrafico.Deportes_RegleteBalonMano_Alt_4Lineas
						sJugada.PX = eventArgs.X
						sJugada.PY = eventArgs.Y
						' Despite its name, iFila is the column and iZona the row. Cells are
						' numbered row by row from the top left. For example, (150,60) gives
						' column 2 and row 1, so PZ = 6. Index 3 can only come from the far edge
						' pixel and joins the last cell.
						iFila = sJugada.PX \ 72
						iZona = sJugada.PY \ 48
						Select Case iFila
							Case 0
								Select Case iZona
									Case 0
										sJugada.PZ = 1
									Case 1
										sJugada.PZ = 4
									Case 2, 3
										sJugada.PZ = 7
								End Select
							Case 1
								Select Case iZona
									Case 0
										sJugada.PZ = 2
									Case 1
										sJugada.PZ = 5
									Case 2, 3
										sJugada.PZ = 8
								End Select
							Case 2, 3
								Select Case iZona
									Case 0
										sJugada.PZ = 3
									Case 1
										sJugada.PZ = 6
									Case 2, 3
										sJugada.PZ = 9
								End Select
						End Select
						Me.Close()
					Case Else
						'40a0 = TELEREGLA (Reglete balonmano, normal más norte)
						MaximoX = 720
						MaximoY = 360
						CoorX = eventArgs.X
						CoorY = eventArgs.Y
						' MinimoX and MinimoY stay at 0 here, so only clicks inside 0–720 by 0–360
						' are accepted.
						If CoorX > MaximoX Or CoorX < MinimoX Or CoorY > MaximoY Or CoorY < MinimoY Then
							MsgBox(Mensajes(183), MsgBoxStyle.Critical, Mensajes(14))
						Else
							Select Case iFormatoProcedencia
								Case eFormato.Deportes_Adriano
									Me.Close()
								Case Else
									' A zone of -1 (inside the area) is rejected and the form
									' stays open. Any other zone is copied into C3, and the
									' coordinates are stored before the form closes.
									sJugada.Zona = ZonaBalonmano(sJugada.Direccion, eventArgs.X, eventArgs.Y)
									If sJugada.Zona = -1 Then
										MsgBox(Mensajes(183), MsgBoxStyle.Critical, Mensajes(14))
									Else
										sJugada.C3 = sJugada.Zona
										Call RellenarCoordenadasBalonmano(sJugada.Direccion, eventArgs.X, eventArgs.Y)
										Me.Close()
									End If
							End Select
						End If
				End Select
		End Select
	End Sub
	
	Public Function TextoAccion() As String
		' Every branch returns the same message.
		Select Case iFormatoProcedencia
			Case eFormato.SacarEquivalenciaGoles
				TextoAccion = Mensajes(187)
			Case eFormato.SacarEquivalenciaTirosLibres
				TextoAccion = Mensajes(187)
			Case Else
				TextoAccion = Mensajes(187)
		End Select
	End Function
	
	
	''' <summary>
	''' Returns 1 inside and 0 outside a region measured from the left basket. The region is a strip
	''' at x &lt; 38 with 30 &lt; y &lt; 330, plus everything within 150 px (150² = 22500) of
	''' (38,180). For Direccion 1 the point is first reflected through the court centre, so the
	''' right basket is measured the same way.
	''' </summary>
	Function CheckSiDentro625(ByVal iDir As Short, ByVal iX As Short, ByVal iY As Short) As Short
		Dim IncX As Integer
		Dim SumCuadX As Integer
		Dim DistanciaPuntos As Integer
		
		DistanciaPuntos = 22500
		If iDir = 1 Then
			iY = 360 - iY
			iX = 672 - iX
		End If
		
		If iX < 38 Then
			If iY > 30 And iY < 330 Then
				CheckSiDentro625 = 1
			Else
				CheckSiDentro625 = 0
			End If
		Else
			IncX = iX - 38
			If iY > 180 Then
				SumCuadX = (IncX * IncX) + ((iY - 180) * (iY - 180))
				If SumCuadX > DistanciaPuntos Then
					CheckSiDentro625 = 0
				Else
					CheckSiDentro625 = 1
				End If
			Else
				SumCuadX = (IncX * IncX) + ((180 - iY) * (180 - iY))
				If SumCuadX > DistanciaPuntos Then
					CheckSiDentro625 = 0
				Else
					CheckSiDentro625 = 1
				End If
			End If
		End If
	End Function
	
	''' <summary>
	''' Same shape as CheckSiDentro625, but with a strip at x &lt; 73, 22 &lt; y &lt; 338 and radius
	''' 162 around (42,180). For example, with Direccion 0 a click at (200,180) gives 158² = 24964 ≤
	''' 26244, so the result is 1. With Direccion 1 it reflects to x = 472, which gives 430², so the
	''' result is 0.
	''' </summary>
	Function CheckSiDentro675(ByVal iDir As Short, ByVal iX As Short, ByVal iY As Short) As Short
		Dim IncX As Integer
		Dim SumCuadX As Integer
		Dim DistanciaPuntos As Integer
		
		DistanciaPuntos = 26244
		If iDir = 1 Then
			iY = 360 - iY
			iX = 672 - iX
		End If
		
		If iX < 73 Then
			If iY > 22 And iY < 338 Then
				CheckSiDentro675 = 1
			Else
				CheckSiDentro675 = 0
			End If
		Else
			IncX = iX - 42
			If iY > 180 Then
				SumCuadX = (IncX * IncX) + ((iY - 180) * (iY - 180))
				If SumCuadX > DistanciaPuntos Then
					CheckSiDentro675 = 0
				Else
					CheckSiDentro675 = 1
				End If
			Else
				SumCuadX = (IncX * IncX) + ((180 - iY) * (180 - iY))
				If SumCuadX > DistanciaPuntos Then
					CheckSiDentro675 = 0
				Else
					CheckSiDentro675 = 1
				End If
			End If
		End If
	End Function
	
	Private Sub Picture1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
		' Redraws on every repaint, so the court survives being covered or minimized. Each redraw
		' also resets Picture1's size and position.
		Select Case DeporteElegido
			Case eDeporte.Deportes_Baloncesto, eDeporte.Deportes_BaloncestoNBA
				Sacar_Dibujo_Campo_Basket()
			Case eDeporte.Deportes_Balonmano, eDeporte.Deportes_BalonmanoNBA
				Sacar_Dibujo_Campo_BalonMano()
		End Select
	End Sub
	
	
	''' <summary>
	''' Returns a zone from 1 to 7 for a click on the 720 x 360 court, or -1 inside the 108 px area
	''' around the goal. Distances are measured from the left end line after a reflection when iDir
	''' is 1. For any iDir other than 0 or 1, IncX and IncY stay 0.
	''' </summary>
	Function ZonaBalonmano(ByVal iDir As Short, ByVal iX As Integer, ByVal iY As Integer) As Short
		Const iTamanoX As Integer = 720
		Const iTamanoY As Integer = 360
		Dim IncY As Integer
		Dim IncX As Integer
		Dim yEsAlta As Boolean
		
		'Vamos a diferenciar la coordenada X de patio o del área de penalti para empezar
		Select Case iDir
			Case 1
				IncX = iTamanoX - iX
				IncY = iTamanoY - iY
			Case 0
				IncX = iX
				IncY = iY
		End Select
		
		ZonaBalonmano = 6
		' Clicks more than 558 px from the attacked end line (720 - 162) are zone 1 before any
		' other test.
		If IncX > 558 Then
			ZonaBalonmano = 1
		ElseIf IncY >= 153 And IncY <= 207 Then
			If IncX < 108 Then
				ZonaBalonmano = -1
			ElseIf IncX < 126 Then
				ZonaBalonmano = 6
			ElseIf IncX < 162 Then
				ZonaBalonmano = 5
			ElseIf IncX < 180 Then
				ZonaBalonmano = 4
			Else
				ZonaBalonmano = 3
			End If
		Else
			Dim PendienteNumeros As Double
	        ' The lower half is folded onto the upper half, so later tests measure from the post
	        ' at (0,153). yEsAlta remembers which wing the point came from.
	        If IncY > 207 Then
	            IncY = iTamanoY - IncY
	            yEsAlta = True
	        Else
	            yEsAlta = False
	        End If

	        ' The band test above has already excluded IncY from 153 to 207, and the fold maps
	        ' anything above 207 below 153. So the divisor is always positive.
	        PendienteNumeros = IncX / (153 - IncY)

            ' A shallow angle from the post counts as a wing: 2 for the lower half, 7 for the
            ' upper. For example, (10,10) gives 10/143 ≈ 0.07, so the zone is 7. Its squared
            ' distance is 20549, so it is not turned into -1.
            If PendienteNumeros < 0.422539682539683 Then 'AREA PEQUEÑA, POLO EXTERIOR
                If yEsAlta Then
                    ZonaBalonmano = 2
                Else
                    ZonaBalonmano = 7
                End If

                Dim TotalCoorAreaPequena As Long
                TotalCoorAreaPequena = (IncX * IncX) + ((153 - IncY) * (153 - IncY))
                If TotalCoorAreaPequena < 11664 Then 'AREA PEQUEÑA
                    ZonaBalonmano = -1
                End If
            Else
                If IncY < 153 Then
                    Dim TotalCoor As Long
                    ' Squared distance from the post, banded by 108², 126², 162² and 180². For
                    ' example, (100,100) gives 10000 + 53² = 12809, so the zone is 6.
                    TotalCoor = (IncX * IncX) + ((153 - IncY) * (153 - IncY))
                    If TotalCoor < 11664 Then
                        ZonaBalonmano = -1
                    ElseIf TotalCoor <= 15876 Then
                        ZonaBalonmano = 6
                    ElseIf TotalCoor <= 26244 Then
                        ZonaBalonmano = 5
                    ElseIf TotalCoor <= 32400 Then
                        ZonaBalonmano = 4
                    Else
                        ZonaBalonmano = 3
                    End If
                Else
                    If IncX < 108 Then
                        ZonaBalonmano = -1
                    ElseIf IncX < 126 Then
                        ZonaBalonmano = 6
                    ElseIf IncX < 144 Then
                        ZonaBalonmano = 5
                    ElseIf IncX < 180 Then
                        ZonaBalonmano = 4
                    Else
                        ZonaBalonmano = 3
                    End If
                End If
            End If
        End If
	End Function
	
	Sub RellenarCoordenadasBalonmano(ByVal iDir As Short, ByVal iCoorX As Integer, ByVal iCoorY As Integer)
		' For iDir 0 the click is reflected through the centre (720 - x, 360 - y). For iDir 1 it
		' is stored as clicked, which is the opposite of the reflection ZonaBalonmano applies.
		' CX/CY and nCX/nCY always receive identical values.
		If iDir = 0 Then
			sJugada.CX = 720 - iCoorX
			sJugada.CY = 360 - iCoorY
			sJugada.nCX = 720 - iCoorX
			sJugada.nCY = 360 - iCoorY
		Else
			sJugada.CX = iCoorX
			sJugada.CY = iCoorY
			sJugada.nCX = iCoorX
			sJugada.nCY = iCoorY
		End If
	End Sub
	
	Public Sub LoadFrameEquipos()
		Dim LeftOption1 As Short
		Dim TopOption1 As Short
		
		Dim iFila As Short
		
		LeftOption1 = INI_X
		TopOption1 = INI_Y
		
		
		'First, decide how many arrays exist. (alway 2, one is 1, other is 2, or viceversa).
		ReDim Option1b(2)
		For iFila = 0 To 1
			'Add a new radio button every time
			Dim tempRadioButton As System.Windows.Forms.RadioButton
			tempRadioButton = New System.Windows.Forms.RadioButton
			Me.Frame1.Controls.Add(tempRadioButton)
			
			' Each button sits 20 px below the previous one at x = 15. The Tag holds "1" or "2",
			' which Option1_CheckedChanged reads as the choice.
			Option1b(iFila) = tempRadioButton
			
			
			
			Option1b(iFila).Location = New System.Drawing.Point(CInt(LeftOption1), CInt(TopOption1))
			Option1b(iFila).Size = New System.Drawing.Size(ANCHO_RADIO_BUTTON, ALTO_RADIO_BUTTON)
			
			TopOption1 = TopOption1 + ESPACIO_POR_RADIO_BUTTON
			
			
			Option1b(iFila).Text = strEquipos(iFila).Nombre
			Option1b(iFila).Tag = Trim(CStr(iFila + 1))
			' Both CheckedChanged and Click go to the same handler, so one click can run it twice.
			' This is harmless because it returns for unchecked senders and sets the same values
			' each time.
			AddHandler Option1b(iFila).CheckedChanged, AddressOf Me.Option1_CheckedChanged
			AddHandler Option1b(iFila).Click, AddressOf Me.Option1_CheckedChanged
			
		Next iFila
		
	End Sub
	
	Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Dim Value As Short
		Dim rb As System.Windows.Forms.RadioButton = TryCast(sender, System.Windows.Forms.RadioButton)
		If rb Is Nothing Then Return
		' Only the newly checked button goes on. The CheckedChanged event from the button being
		' unchecked is ignored.
		If rb.Checked Then
			Value = CShort(rb.Tag)
		Else
			Return
		End If
		
		Label2b(0).Visible = True
		Label2b(1).Visible = True
		CmdAceptar1.Enabled = True
		
		' Tag 1 shows team 0 in the left label with Direccion 1 and team 1 on the right with 0.
		' Tag 2 swaps both the labels and the directions.
		If Value = 1 Then
			Label2b(0).Text = sEquipos(0).Equipo
			Label2b(1).Text = sEquipos(1).Equipo
			sEquipos(0).Direccion = 1
			sEquipos(1).Direccion = 0
		Else
			Label2b(0).Text = sEquipos(1).Equipo
			Label2b(1).Text = sEquipos(0).Equipo
			sEquipos(0).Direccion = 0
			sEquipos(1).Direccion = 1
		End If
	End Sub
	
	Public Sub LoadLabels()
		Dim LeftLabel2 As Short
		Dim TopLabel2 As Short
		Dim iFila As Short
		
		LeftLabel2 = 15
		TopLabel2 = 15
		ReDim Label2b(2)
		For iFila = 0 To 1
			'Add a new label every time
			Dim tempLabel As System.Windows.Forms.Label
			tempLabel = New System.Windows.Forms.Label
			Me.Picture1.Controls.Add(tempLabel)
			Label2b(iFila) = tempLabel
			Label2b(iFila).Location = New System.Drawing.Point(CInt(LeftLabel2), CInt(TopLabel2))
			Label2b(iFila).Size = New System.Drawing.Size(ANCHO_LABEL2, ALTO_LABEL2)
			Label2b(iFila).Font = New System.Drawing.Font("Microsoft Sans Serif", 16, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
			Label2b(iFila).BackColor = System.Drawing.Color.White
			' The second label starts at 2*15 + 317 = 347, just right of the midline at 336, so
			' each label sits over one half of the court.
			LeftLabel2 = (2 * LeftLabel2) + ANCHO_LABEL2
		Next iFila
	End Sub
	
	Private Sub CmdAceptar1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAceptar1.Click
		Select Case iFormatoProcedencia
			Case eFormato.Deportes_Adriano
		End Select
		' Accepting only closes the form. The chosen directions were already written into sEquipos
		' when the radio button was checked.
		Me.Close()
	End Sub
End Class
