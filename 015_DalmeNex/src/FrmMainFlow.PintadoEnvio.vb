' Startup for the main flow form runs once, from the first Paint event, guarded by the shared flag
' bActivate. It loads the initial data, asks for a folder when the send type is a copy, shows the
' send counters and switches the form to online transmission. When TipoNarracion is 1 it hides
' possession, foul and operation controls. The send button turns the result code of EnviarPartido
' into a message. The delete button opens FrmNJugada and then refreshes the scoreboard.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Partial Friend Class FrmMainFlow
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	Public WithEvents Balonmano1 As System.Windows.Forms.Button
	Public WithEvents Balonmano2 As System.Windows.Forms.Button
	Public WithEvents Balonmano12 As System.Windows.Forms.Button
	Public WithEvents Balonmano11 As System.Windows.Forms.Button
	Public WithEvents Balonmano10 As System.Windows.Forms.Button
	Public WithEvents Balonmano9 As System.Windows.Forms.Button
	Public WithEvents Balonmano8 As System.Windows.Forms.Button
	Public WithEvents Balonmano7 As System.Windows.Forms.Button
	Public WithEvents Balonmano6 As System.Windows.Forms.Button
	Public WithEvents Balonmano5 As System.Windows.Forms.Button
	Public WithEvents Balonmano4 As System.Windows.Forms.Button
	Public WithEvents Balonmano3 As System.Windows.Forms.Button
	Public WithEvents Balonmano14 As System.Windows.Forms.Button
	Public WithEvents Balonmano13 As System.Windows.Forms.Button
#End Region

	
	Private Sub FrmMainFlow_Paint(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

		' Paint fires on every repaint, so this flag limits the setup to the first one. It is set
		' before the modal dialog below, so a repaint during that dialog exits here.
		If bActivate = True Then Exit Sub
		
		bActivate = True
		' CmdEliminar_Click sets this shared value to 3 before opening FrmNJugada; here it starts
		' at 0.
		iFormatoProcedencia = 0
		
		Call CargarDatosIniciales()
		
		' The directory dialog is modal, so the labels below are filled only after it closes.
		If TipoEnvio = TIPO_COPIA Then
			Dim F As New FrmSelDir2
            F.ShowDialog()
            F.Dispose()
            F = Nothing
        Else
		End If
		
		Label3b(0).Text = Mensajes(353) & ": " & Trim(sEnvios.NEnviosOK)
		Label3b(1).Text = Mensajes(354) & ": " & Trim(sEnvios.NEnviosMal)
		Label3b(2).Text = Mensajes(355) & ": " & Trim(sEnvios.HoraUltimo)
		
		CmdBasketB(15).Text = Mensajes(37)
		CmdBasketB(15).Enabled = True
		
		Frame3.Enabled = True
		
		bTransmisionOnLine = True
		
		MnPrtDfr.Text = Mensajes(279)
		LabelOnline.Text = Mensajes(300)
		
		ButtomEnviar.Enabled = False
		
		PrepararInicio()
		
		' For sports 3 and 103 ElvitraFormat keeps its loaded value; every other sport forces it to
		' 0.
		Select Case DeporteElegido
			Case 3, 103
				If ElvitraFormat = 1 Then
				End If
				
			Case Else
				ElvitraFormat = 0
		End Select

		If TipoNarracion = 1 Then
			Frame2.Visible = False
			FrameEquipoPosesion.Visible = False

			_CmdFaltas_0.Visible = False
			_CmdFaltas_1.Visible = False

			MnEspeciales.Enabled = False

			MenuOperacion.Enabled = False
			
		End If
		
	End Sub
	
	Private Sub ButtomEnviar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtomEnviar.Click

        ' Codes -2, -1 and 0 show error messages. The value 1 and any other value show information
        ' messages; for example, 2 falls through to message 90.
        Select Case Mdl_FuncionesFlow.EnviarPartido()
            Case -2
                Call MsgBox(Mensajes(64), MsgBoxStyle.Critical, Mensajes(14))
            Case -1
                Call MsgBox(Mensajes(65), MsgBoxStyle.Critical, Mensajes(14))
            Case 0
                Call MsgBox(Mensajes(73), MsgBoxStyle.Critical, Mensajes(14))
            Case 1
                Call MsgBox(Mensajes(89), MsgBoxStyle.Information, Mensajes(14))
            Case Else
                Call MsgBox(Mensajes(90), MsgBoxStyle.Information, Mensajes(14))
        End Select

	End Sub
	Private Sub CmdEliminar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdEliminar.Click

		iFormatoProcedencia = 3
		Dim fNJug As New FrmNJugada
		
        fNJug.ShowDialog()
        fNJug.Dispose()
        fNJug = Nothing
		
		' The first label shows total points and the second shows the current quarter's points,
		' for example "45 - 38".
		LabelMarcadorb(0).Text = Trim(sEquipos(0).NPuntos) & " - " & Trim(sEquipos(1).NPuntos)
		LabelMarcadorb(1).Text = Trim(sEquipos(0).NPuntosCuarto) & " - " & Trim(sEquipos(1).NPuntosCuarto)
		
	End Sub
	
End Class
