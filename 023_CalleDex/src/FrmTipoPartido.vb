' Lets the user make one choice whose meaning depends on the shared iFormatoProcedencia, which
' must be set before the form loads. Load reads it to show either a combo-box frame (Frame1 with
' CbMaquinas) or a two-radio-button frame (Frame5), with captions from MensajesMotor or
' MensajesCiclismo. The radio handlers turn the checked button into shared values (TipoNarracion,
' iTipoCarrera, iTipoEquipo, TipoEnvio). Accept then checks the choice, stores it in other shared
' values or a table, and closes. Option Strict Off is needed because the code reads fields such as
' indicealfa from SelectedItem, which is typed as Object.
Option Strict Off
Option Explicit On

Imports System.Resources
Friend Class FrmTipoPartido
    Inherits System.Windows.Forms.Form
	
	
    ''' <summary>
    ''' Has an upper bound of 2, so it holds three slots; Load fills only 0 and 1. Every radio
    ''' handler reads slot 0, so Load must run before any button changes.
    ''' </summary>
    Private OptionSitio2(2) As RadioButton

    Private Sub CbMaquinas_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CbMaquinas.SelectedIndexChanged
		
	End Sub
	
	
	''' <summary>
	''' Each Case checks its own choice. On a failed check it shows message 189 and uses Exit Sub,
	''' which leaves the form open for another try. Every other path reaches Me.Close.
	''' </summary>
	Private Sub CmdAceptar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAceptar.Click
		Dim d As Integer
		
		Select Case iFormatoProcedencia
			
			Case FORMATO_IDIOMA_DOC
				' SelectedIndex is -1 when no entry is chosen.
				If CbMaquinas.SelectedIndex > -1 Then ' Selecciona el inidioma
                    IdiomaDoc = CbMaquinas.SelectedItem.indicealfa
                    sIdiomaDoc = CbMaquinas.SelectedItem.nombre
                Else
					MsgBox(MensajesMotor(189),MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,MensajesMotor(14))
					Exit Sub
				End If
				
			' TipoNarracion is set only by the radio handlers (1 for the first button, 2 for the
			' second). Any other value is refused here.
			Case 600 'Comentarios oTipo Narracion
				If TipoNarracion = 1 Then
					bDescargarComentarios = False
				ElseIf TipoNarracion = 2 Then 
					bDescargarComentarios = True
				Else
					MsgBox(MensajesMotor(189),MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,MensajesMotor(14))
					Exit Sub
				End If
				
			Case 307, 308 ' Cuadro control manual o txt y Look
				If CbMaquinas.SelectedIndex > -1 Then ' Selecciona la prueba 
                    ' The late-bound indice and nombre come from the items loaded by ListarPruebas
                    ' in Load. IdClf is read from the Pruebas table with GetColFromTabla, using
                    ' the chosen IdPrb. IdSubPrb and Estado are reset to 0, so no sub-test or
                    ' state from an earlier selection carries over.
                    strPrueba.IdPrb = CbMaquinas.SelectedItem.indice
                    strPrueba.Prueba = CbMaquinas.SelectedItem.nombre
                    strPrueba.IdClf = GetColFromTabla("Pruebas", "PrbIdClf", "Orden", strPrueba.IdPrb)
                    strPrueba.IdSubPrb = 0
                    strPrueba.Estado = 0
                Else
					MsgBox(MensajesMotor(189),MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,MensajesMotor(14))
					Exit Sub
				End If
				
				
			Case 305 ' Tipos de envio
				' Load sets TipoEnvio to 99 before the user chooses, so the value tested here is
				' whatever the radio handlers wrote. Either accepted type needs no further work
				' and simply closes.
				If TipoEnvio = TIPO_REMOTO Then ' Oficial
				ElseIf TipoEnvio = TIPO_COPIA Then 
				Else
					MsgBox(MensajesMotor(189),MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,MensajesMotor(14))
					Exit Sub
				End If
				
			Case 301 'Ciclismo Tipo Carrera
                ' Saves the choice as a trimmed string in the DatosGenerales row for the current
                ' Jornada. For example, a second-button choice gives iTipoCarrera 2, so "2" is
                ' stored. The result is kept in d.
                d = SetColInTabla("DatosGenerales", "TipoCarrera", "Jornada", Jornada, Trim(CStr(iTipoCarrera)), 2)
            Case 302 'Ciclismo Tipo Equipo
                d = SetColInTabla("DatosGenerales", "TipoEquipo", "Jornada", Jornada, Trim(CStr(iTipoEquipo)), 2)
            ' Cases 303, 304 and 306 do nothing here and only close, as Load gives them no
            ' controls of their own.
            Case 303 'Ajedrez Tipo Torneo
            Case 304 'Ajedrez Tipo Equipo
            Case 306 'Ajedrez Tipo informe Hts

        End Select

        Me.Close()


    End Sub
	
    Private Sub CmdCancelar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancelar.Click
        Me.Close()
    End Sub

	
	''' <summary>
	''' Cancel is hidden before the Select and again in several branches, so it is never shown. Only
	''' Accept closes the form.
	''' </summary>
	Private Sub FrmTipoPartido_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		CenterToParent()
		OptionSitio2(0) = _OptionSitio_1
		OptionSitio2(1) = _OptionSitio_2
		CmdCancelar.Visible = False
		CmdAceptar.Text = MensajesMotor(9)
		
		Select Case iFormatoProcedencia
			' caso TIPO DE INFO ENVIAR
			Case FORMATO_IDIOMA_DOC
				Me.Text = MensajesMotor(155)
				Frame1.Text = MensajesMotor(155)
				Frame1.Visible = True
				Frame5.Visible = False
				CmdAceptar.Visible = True
				CmdCancelar.Visible = False
				CargarIdiomasCombo(CbMaquinas)
            Case 600 'Comentarios oTipo Narracion
                Me.Text = MensajesMotor(40)
                CmdCancelar.Visible = False
                Frame1.Visible = False
                ' Moves Frame5 up to Frame1's place, so the radio frame takes the spot of the
                ' hidden combo frame.
                Frame5.Top = Frame1.Top
                Frame5.Visible = True
                Frame5.Text = MensajesMotor(40)
                OptionSitio2(0).Text = MensajesMotor(100)
                OptionSitio2(1).Text = MensajesMotor(101)

            Case 308
                Me.Text = MensajesMotor(157)
                Frame1.Text = MensajesMotor(157)
                Frame1.Visible = True
                Frame5.Visible = False
                CmdAceptar.Visible = True
                CmdCancelar.Visible = False
                ListarPruebas(CbMaquinas, 0)
            Case 307
                Me.Text = MensajesMotor(157)
                Frame1.Text = MensajesMotor(157)
                Frame1.Visible = True
                Frame5.Visible = False
                CmdAceptar.Visible = True
                CmdCancelar.Visible = False
                ListarPruebas(CbMaquinas, 0)
            Case 305 'Tipos de envio
                ' Clears any earlier TipoEnvio so a choice from a previous opening is not reused
                ' unless a button changes again.
                TipoEnvio = 99

                Me.Text = MensajesMotor(190)
                CmdCancelar.Visible = False
                Frame1.Visible = False
                Frame5.Top = Frame1.Top
                Frame5.Visible = True
                Frame5.Text = MensajesMotor(190)
                OptionSitio2(0).Text = MensajesMotor(188)
                OptionSitio2(1).Text = MensajesMotor(187)

            Case 301 'Ciclismo Tipo de Carrera
                CmdCancelar.Visible = False
                Frame1.Visible = False
                Frame5.Top = Frame1.Top
                Frame5.Visible = True
                Me.Text = MensajesCiclismo(88)
                Frame5.Text = MensajesCiclismo(88)
                OptionSitio2(0).Text = MensajesCiclismo(90)
                OptionSitio2(1).Text = MensajesCiclismo(89)

            Case 302 'Ciclismo Tipo de Equipo

                CmdCancelar.Visible = False
                Frame1.Visible = False
                Frame5.Top = Frame1.Top
                Frame5.Visible = True
                Me.Text = MensajesCiclismo(93)
                Frame5.Text = MensajesCiclismo(93)
                OptionSitio2(0).Text = MensajesCiclismo(91)
                OptionSitio2(1).Text = MensajesCiclismo(92)

            Case 303 'Ajedrez Tipo Torneo

            Case 304 'Ajedrez Tipo Equipo

            Case 306 'Ajedrez Tipo informe Hts

        End Select
		
	End Sub
	
	
    ''' <summary>
    ''' Choosing a button fires CheckedChanged on both buttons, one unchecking and one checking.
    ''' Each handler works out the result from OptionSitio2(0).Checked alone, so the result is the
    ''' same whichever fires last. Case 302 maps the first button to 0, not 1.
    ''' </summary>
    Private Sub _OptionSitio_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _OptionSitio_2.CheckedChanged

        Select Case iFormatoProcedencia ' Boton 1 se toma como true
            Case 600 'Comentarios oTipo Narracion
                If (OptionSitio2(0).Checked) Then
                    TipoNarracion = 1
                Else
                    TipoNarracion = 2
                End If
            Case 301 'Ciclismo Tipo carrera Velocidad Negativa
                If (OptionSitio2(0).Checked) Then
                    iTipoCarrera = 1
                Else
                    iTipoCarrera = 2
                End If
            Case 302 'Ciclismo Tipo de Equipo Llano, Negativa
                If (OptionSitio2(0).Checked) Then
                    iTipoEquipo = 0
                Else
                    iTipoEquipo = 2
                End If

            ' Covers 305 and every other format, including the combo-box ones, so any button
            ' change outside 600, 301 and 302 writes TipoEnvio.
            Case Else
                If (OptionSitio2(0).Checked) Then
                    TipoEnvio = TIPO_REMOTO
                Else
                    TipoEnvio = TIPO_COPIA
                End If
        End Select


    End Sub

    ''' <summary>
    ''' Same as the handler for _OptionSitio_2. Any change to one mapping must be made in both so
    ''' they agree.
    ''' </summary>
    Private Sub _OptionSitio_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _OptionSitio_1.CheckedChanged

        Select Case iFormatoProcedencia
            Case 600 'Comentarios o Tipo Narracion
                If (OptionSitio2(0).Checked) Then
                    TipoNarracion = 1
                Else
                    TipoNarracion = 2
                End If
            Case 301 'Ciclismo Tipo carrera Velocidad Negativa
                If (OptionSitio2(0).Checked) Then
                    iTipoCarrera = 1
                Else
                    iTipoCarrera = 2
                End If
            Case 302 'Ciclismo Tipo de Equipo Llano, Negativa 
                If (OptionSitio2(0).Checked) Then
                    iTipoEquipo = 0
                Else
                    iTipoEquipo = 2
                End If

            Case Else
                If (OptionSitio2(0).Checked) Then
                    TipoEnvio = TIPO_REMOTO
                Else
                    TipoEnvio = TIPO_COPIA
                End If
        End Select


    End Sub
End Class
