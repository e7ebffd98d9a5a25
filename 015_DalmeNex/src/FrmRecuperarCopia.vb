' Restores one of the saved copies of the current match file for the active competition over the
' working match file. The list of copies is filled once, on the first paint, from the
' competition's folder. Selecting a copy shows its last write time and reveals the restore button.
' Restoring first keeps a timestamped copy of the current file, then overwrites it with the chosen
' copy, calls SalvaPartidoEnLaBase and ends the application.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports DalmeNex.Mdl_Envios
Imports DalmeNex.Mdl_ClasesGs

Public Class FrmRecuperarCopia
	
	''' <summary>
	''' Guards the one-time fill of the list in Paint; Load resets it.
	''' </summary>
	Dim bActivate As String
	
	Private Sub FrmRecuperarCopia_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		CenterToParent()
        bActivate = False

		Frame2.Visible = False
		BtnRecuperar.Visible = False
	End Sub
	
	Private Sub FrmRecuperarCopia_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
		
		Dim Fichero As String
		Dim PartidoGenerico As String
		Dim Nombre As String
		
		' For example, NombrePartido "POB12" gives "Xml12.Xml", and the search pattern below
		' becomes "Xml12_*.Xml".
		PartidoGenerico = Replace(NombrePartido, "POB", "Xml") & ".Xml"
		
		' Paint fires on every repaint, so without this flag the list would gain duplicate entries
		' each time.
		If bActivate = False Then
			
			bActivate = True
            Nombre = Replace(PartidoGenerico, ".Xml", "_*.Xml")
			
            ' The competition code is padded to five digits (42 becomes "00042"); Dir returns the
            ' first match, or an empty string when there is none.
            Fichero = Dir(DiscoBase & "\drasara\partidos\" & String.Format("{0:00000}", CodigoCompeticion) & "\" & Nombre)
			
			While Not Fichero = ""
				
                ' The file name is stored in the item and read back later through indicealfa to
                ' build the full path.
                ListFiles.Items.Add(New ELista(Fichero, 0, Fichero))

                Fichero = Dir()
				
			End While

        End If

    End Sub


	Private Sub ListFiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListFiles.SelectedIndexChanged
		
		Dim Fich As String
		Dim FechaHora As DateTime
		Dim HoraActu As String
		
		If ListFiles.SelectedIndex > -1 Then
            Fich = DiscoBase & "\drasara\partidos\" + String.Format("{0:00000}", CodigoCompeticion) + "\" + ListFiles.SelectedItem.indicealfa

            ' The time shown is UTC and is formatted as year-month-day, then "T" and
            ' hours:minutes:seconds, each part zero-padded.
            FechaHora = My.Computer.FileSystem.GetFileInfo(Fich).LastWriteTimeUtc

            HoraActu = String.Format("{0:0000}", FechaHora.Year)
			HoraActu = HoraActu & "-" & String.Format("{0:00}", FechaHora.Month)
			HoraActu = HoraActu & "-" & String.Format("{0:00}", FechaHora.Day)

			HoraActu = HoraActu & "T" & String.Format("{0:00}", FechaHora.Hour)
			HoraActu = HoraActu & ":" & String.Format("{0:00}", FechaHora.Minute)
			HoraActu = HoraActu & ":" & String.Format("{0:00}", FechaHora.Second)
			
			Frame2.Visible = True
			TxtHora.Text = HoraActu
			BtnRecuperar.Visible = True
		End If
		
	End Sub
	
	Private Sub BtnRecuperar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRecuperar.Click
		
        Dim CopiaEnCasa As String
        Dim CopiaEnGol As String
        Dim Stamp As String
		
		If ListFiles.SelectedIndex > -1 Then
            Dim ResultadoFinal As MsgBoxResult

            ResultadoFinal = MsgBox("ESTA COPIA REEMPLAZARA EN SU TOTALIDAD AL CONTENIDO QUE TIENES AHORA. En cualquier caso se guardara una copia, EN TU MAQUINA, del contenido actual, por si quieres volver a recuperarlo. ¿QUIERES CONTINUAR CON LA RECUPERACION DE LA COPIA?", _
                                            vbYesNo, "ATENCION")

            ' 6 is the value Yes returns in a Yes/No message box.
            If (ResultadoFinal = 6) Then

				' The backup stamp uses local time, formatted as
				' year_month_day_hour_minute_second.
				Stamp = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
				Stamp = Stamp & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
				Stamp = Stamp & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
				Stamp = Stamp & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
				
				' If there is no working file, no backup is made and the restore still goes ahead.
				If My.Computer.FileSystem.FileExists(NombreBasePartido) = True Then
					' For example, "partido.Xml" becomes "partido_<stamp>.Xml" in the same folder.
					CopiaEnCasa = Replace(NombreBasePartido, ".Xml", "_" & Stamp & ".Xml")
					
                    ' If the backup fails, the restore does not go ahead.
                    Try
                        My.Computer.FileSystem.CopyFile(NombreBasePartido, CopiaEnCasa, True)
                    Catch exc As Exception
                        MsgBox("NO SE HA PODIDO GUARDAR UNA COPIA DEL CONTENIDO ACTUAL. NO SE HA RECUPERADO LA COPIA.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ATENCION")
                        Exit Sub
                    End Try
                End If

                CopiaEnGol = DiscoBase & "\drasara\partidos\" + String.Format("{0:00000}", CodigoCompeticion) + "\" + ListFiles.SelectedItem.indicealfa

				' A failure in either the copy or the save shows a message and ends the program.
				Try
					My.Computer.FileSystem.CopyFile(CopiaEnGol, NombreBasePartido, True)
                    SalvaPartidoEnLaBase()
				Catch exc2 As Exception
                    MsgBox("NO SE HA PODIDO RECUPEARA LA COPIA, SAL DEL PROGRAMA ENTRA OTRA VEZ Y REINTENTALO", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ATENCION")
					End
				End Try

                ' On success the application ends, so the restored file is loaded when the program
                ' is started again.
                MsgBox("COPIA RECUPERADA. ENTRA DE NUEVO EN EL PROGRAMA Y CONTINUA. Cuando vuelvas a entrar, si realiza la pregunta : '¿QUIERES CONSERVAR LA COPIA MAS RECIENTE (ESTA EN TU ORDENADOR)?' --  DEBES RESPONDER 'NO' ---.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "ATENCION")
                End

			End If
			
		End If

	End Sub
	
	Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Me.Close()
    End Sub
End Class
