' A dialog with three text boxes that either edits match timing settings or shows the configured
' directories or URLs, depending on iFormatoProcedencia. In mode 601, Load shows the period and
' extra-time lengths in minutes, plus the maximum fouls for sports 3 and 103. Aceptar validates
' the boxes, converts minutes back to seconds, updates the globals and writes them to
' DatosGenerales through SetColInTabla. In the other mode the boxes only display values, and
' Aceptar closes without saving.
Option Strict Off
Option Explicit On
Public Class FrmConfiguracion2
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds the designer text boxes so the loops and the save code can address them by index.
    ''' </summary>
    Dim TxtDir() As TextBox

    Private Sub FrmConfiguracion2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Object
        Me.CenterToParent()
        ' ReDim with upper bound 3 creates slots 0 to 3, but only slots 0 to 2 are filled.
        ReDim TxtDir(3)
        TxtDir(0) = _TxtDir_0
        TxtDir(1) = _TxtDir_1
        TxtDir(2) = _TxtDir_2

        If iFormatoProcedencia = 601 Then

            Me.Text = Mensajes(169)

            Select Case DeporteElegido

                Case 3, 103
                    Me.Frame1.Text = Mensajes(323) 'Creamos un mensaje para el caso, que tiempo de juego hay que poner en minutos y en la basepara los deportes que no usen
                    ' Stored values are seconds and integer division drops the remainder, so 630
                    ' seconds shows as 10; Aceptar keeps 630 unless the minutes are edited.
                    TxtDir(0).Text = Trim((TiempoParte \ 60))
                    TxtDir(1).Text = Trim((TiempoProrroga \ 60))
                    ' Sports 3 and 103 are the only case where the third box stays visible and is
                    ' loaded with the foul limit.
                    TxtDir(2).Text = Trim(NumeroMaximoFaltas)
                    For i = 0 To 2
                        TxtDir(i).Enabled = True
                    Next

                Case 4, 104
                    Me.Frame1.Text = Mensajes(323)
                    TxtDir(0).Text = Trim((TiempoParte \ 60))
                    TxtDir(1).Text = Trim((TiempoProrroga \ 60))
                    For i = 0 To 1
                        TxtDir(i).Enabled = True
                    Next
                    ' The hidden box is set to "0" so it still passes the numeric checks in
                    ' Aceptar, which then skips saving fouls because the box is not visible.
                    TxtDir(2).Text = "0"
                    TxtDir(2).Visible = False

                Case Else
                    Me.Frame1.Text = Mensajes(323)
                    TxtDir(0).Text = Trim((TiempoParte \ 60))
                    TxtDir(1).Text = Trim((TiempoProrroga \ 60))
                    For i = 0 To 1
                        TxtDir(i).Enabled = True
                    Next
                    TxtDir(2).Text = "0"
                    TxtDir(2).Visible = False

            End Select

        Else
            Me.Text = Mensajes(169)

            If TipoEnvio = TIPO_REMOTO Then
                Me.Frame1.Text = Mensajes(542)
                ' Remote sending shows the active receive and send entries as name:url, and hides
                ' the third box.
                TxtDir(0).Text = strURLs(UrlActiva).Nombre & ":" & strURLs(UrlActiva).url
                TxtDir(1).Text = strURLsEnvio(UrlActivaEnvio).Nombre & ":" & strURLsEnvio(UrlActivaEnvio).url
                TxtDir(2).Visible = False
            Else
                Me.Frame1.Text = Mensajes(117)
                TxtDir(0).Text = DirectorioOnLine
                TxtDir(1).Text = DirectorioCarrusel
                TxtDir(2).Text = DirectorioExportar
            End If

        End If

    End Sub

    Private Sub CmdAceptar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAceptar.Click
        Dim RdoSet As Short

        If iFormatoProcedencia = 601 Then

            'Comprobar que los dos primeros campos son numericos y no vacios, y guardar los valores en la base de datos
            If Not IsNumeric(Trim(TxtDir(0).Text)) Or Not IsNumeric(Trim(TxtDir(1).Text)) Or Not IsNumeric(Trim(TxtDir(2).Text)) _
                Or Not CabeEnShort(TxtDir(0).Text, 60) Or Not CabeEnShort(TxtDir(1).Text, 60) Or Not CabeEnShort(TxtDir(2).Text) Then
                ' All three boxes must be numeric and pass CabeEnShort, with 60 passed for the two
                ' minute fields; otherwise the form stays open.
                MsgBox(Mensajes(360), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, Mensajes(14))
                Exit Sub
            Else
                'Pasamos a Segundos y lo guardamos en la Base
                If Trim(TxtDir(0).Text) <> Trim((TiempoParte \ 60)) Then
                    ' The check compares strings, so typing 12 stores 720, and "010" also counts
                    ' as a change and stores 600.
                    TiempoParte = CShort(TxtDir(0).Text) * 60
                End If
                ' Written even when unchanged, and the RdoSet result is never checked.
                RdoSet = SetColInTabla("DatosGenerales", "P1", "CodCompeticion", CodigoCompeticion, Trim(TiempoParte), 2)
                'Pasamos a Segundos y lo guardamos en la Base
                If Trim(TxtDir(1).Text) <> Trim((TiempoProrroga \ 60)) Then
                    TiempoProrroga = CShort(TxtDir(1).Text) * 60
                End If
                RdoSet = SetColInTabla("DatosGenerales", "P2", "CodCompeticion", CodigoCompeticion, Trim(TiempoProrroga), 2)

                If TxtDir(2).Visible = True Then
                    NumeroMaximoFaltas = CShort(Trim(TxtDir(2).Text))
                    RdoSet = SetColInTabla("DatosGenerales", "P3", "CodCompeticion", CodigoCompeticion, Trim(NumeroMaximoFaltas), 2)
                End If

                Select Case DeporteElegido
                    Case 3, 103
                        ' For sports 3 and 103, CodEstadoPartido below 9 resets TiempoInicial to
                        ' the period length; otherwise it uses the extra-time length.
                        If CodEstadoPartido < 9 Then
                            TiempoInicial = TiempoParte
                        Else
                            TiempoInicial = TiempoProrroga
                        End If
                End Select

            End If

        End If

        Me.Close()

    End Sub

    Private Sub CmdCancelar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancelar.Click
        ' Closes without touching the globals or the database.
        Me.Close()
    End Sub
End Class
