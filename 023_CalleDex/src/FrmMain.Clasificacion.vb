' Drives the race classification screen: it loads drivers into the grid from MySQL or a CGF file,
' switches how driver names are shown, sends the match and commentaries on a timer while
' narrating, and closes the session. ListarClasificacion rebuilds FlexClf1 from the in-memory
' "Clasificacion" table for the current test and sub-test, ordered by Puesto. The handlers share
' form-level state (strPrueba, TipoNarracion, TipoEnvio, bGenerarClf, bGenerarPelicula, Contador).
' Handlers raise the generate flags, and Timer1_Tick sends the match on a later tick if either
' flag is set. CargarDatosIniciales copies the test's lap counts and state into the controls and
' selects the matching state in CbCarrera.
Imports System.Data.OleDb
Imports Microsoft.Win32.Registry


Partial Friend Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Menus"
    Public Sub MnOnline_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnOnline.Click

        ' Both branches open the same FrmSelDir2 dialog; they differ only in the value left in
        ' iFormatoProcedencia before it opens.
        If TipoEnvio = TIPO_REMOTO Then
            iFormatoProcedencia = FORMATO_SEL_URL_ENVIO
            Dim MenuForm1 As New FrmSelDir2
            MenuForm1.ShowDialog()
            MenuForm1.Dispose()
            MenuForm1 = Nothing
        Else
            iFormatoProcedencia = FORMATO_ONLINE
            Dim MenuForm1 As New FrmSelDir2
            MenuForm1.ShowDialog()
            MenuForm1.Dispose()
            MenuForm1 = Nothing
        End If

    End Sub

    Public Sub MnParrilla_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnParrilla.Click

        ' The source depends on the classification id: 1 loads from MySQL, and 12 loads from the
        ' CGF file unless DeporteElegido is 11, which loads the grid classification for the
        ' current Jornada instead. Any other id loads nothing, but the copy is still saved and the
        ' grid relisted.
        Select Case strPrueba.IdClf
            Case 1 'Clasificacion mysql
                CargarPilotosDeClasificacionMySql(CodigoCompeticion, LstPilotos, 5)
            Case 12 'CGF
                If DeporteElegido = 11 Then
                    CargarClasificacionDeParrillaMysql(CodigoCompeticion, Jornada, 13)
                Else
                    Call CargarPilotosDeCGF(ArchivoCGF, LstPilotos, 5)
                End If
        End Select
        SalvarCopiaPartido()

        ' Once loaded, the load menus stay disabled until MnRecargar re-enables them after a Yes
        ' confirmation.
        MnParrilla.Enabled = False
        MnBase.Enabled = False
        MnRecargar.Enabled = True
        LstPilotos.Enabled = True
        ListarClasificacion()


    End Sub

    Public Sub MnRecargar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnRecargar.Click
        ' Answering No leaves all three menus as they are.
        Dim ButtonSelected1 As MsgBoxResult = MsgBox(MensajesMotor(67), vbYesNo, MensajesMotor(14))
        If ButtonSelected1 = MsgBoxResult.Yes Then
            MnParrilla.Enabled = True
            MnBase.Enabled = True
            MnRecargar.Enabled = False
        End If
    End Sub

    Public Sub MnSalir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnSalir.Click
        Dim iRes As Integer
        Dim ButtonSelected As MsgBoxResult = MsgBox("¿Quieres salir del programa? ", vbYesNo, MensajesMotor(14))
        If ButtonSelected = MsgBoxResult.No Then Exit Sub

        If bDescargarComentarios = True Then
            ' Any error while stopping the comments thread is swallowed so that exit goes on.
            Try
                ThreadComentarios.Stopt()
            Catch ex As Exception

            End Try
        End If
        EstadoInterno = 7

        Cursor = Cursors.WaitCursor
        ' The FinR column of the current Jornada row gets "7" only when the race state is 7, and
        ' "0" otherwise.
        If CodEstadoCarrera = 7 Then
            iRes = SetColInTabla("DatosGenerales", "FinR", "Jornada", Jornada, "7", 2)
        Else
            iRes = SetColInTabla("DatosGenerales", "FinR", "Jornada", Jornada, "0", 2)
        End If

        SalvarCopiaPartido()

        If TipoNarracion = 2 Then
            ' Both flags are raised before this final send so that it includes the classification
            ' and the bGenerarPelicula output.
            bGenerarClf = True
            bGenerarPelicula = True
            EnviarPartido()
        End If

        If bEntornoPruebas = False Then
            SalvaPartidoEnLaBase()
        End If

        ' The export runs only in copy send mode with narration type 2 outside the test
        ' environment; the database save above runs for any narration type outside tests.
        If TipoEnvio = TIPO_COPIA And TipoNarracion = 2 And bEntornoPruebas = False Then
            ExportarPartido()
        End If


        Cursor = Cursors.Default
        Me.Close()

        ' End terminates the process after the form closes; any exception it raises is ignored.
        Try
            End
        Catch ex As Exception

        End Try
    End Sub

    Public Sub MnTiempo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnTiempo.Click
        iFormatoProcedencia = 202
        Dim MenuForm1 As New FrmEspectadores
        MenuForm1.ShowDialog()
        MenuForm1.Dispose()
        MenuForm1 = Nothing
    End Sub

    Public Sub MnUApellido_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnUApellido.Click
        MnUApellido.Enabled = False
        MnUNombre.Enabled = True
        ' TipoNombre 1, 2 and 3 pick the Jugador, Apellido and Abreviatura columns that
        ' ListarClasificacion reads from Pilotos.
        TipoNombre = 2
        CargarPilotosDeBaseCarrera(LstPilotos)
        PonerTextoAFrame1()
    End Sub

    Public Sub MnUNombre_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnUNombre.Click
        MnUApellido.Enabled = True
        MnUNombre.Enabled = False
        TipoNombre = 1
        CargarPilotosDeBaseCarrera(LstPilotos)
        PonerTextoAFrame1()
    End Sub

    Public Sub MnUAbr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnUAbr.Click
        MnUApellido.Enabled = True
        MnUNombre.Enabled = True
        MnUAbr.Enabled = False
        TipoNombre = 3
        CargarPilotosDeBaseCarrera(LstPilotos)
        PonerTextoAFrame1()
    End Sub

    Private Sub MnIdiomasGenerados_Click(sender As System.Object, e As System.EventArgs) Handles MnIdiomasGenerados.Click
        Dim Frm As New FrmIdmNarracion
        Frm.ShowDialog()
    End Sub
#End Region

#Region "Timer"
    Private Sub MskTiempo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MskTiempo.Enter
        ' Sending HOME on entry puts the caret at the start of the masked time field.
        SendKeys.Send("{HOME}")
    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        ' With narration type 2, every 15th tick sends the match if either generate flag is set,
        ' then the tick count restarts.
        Contador += 1
        If TipoNarracion = 2 Then
            If Contador = 15 Then
                If bGenerarClf = True Or bGenerarPelicula = True Then EnviarPartido()
                Contador = 0
            End If
        End If

        ' Remote send mode does nothing more here. Otherwise commentaries are checked once the
        ' counter passes 5, so from the 6th tick. The counter resets only when a new comment is
        ' found, so the check then runs on every tick until one arrives.
        If TipoEnvio = TIPO_REMOTO Then
        Else
            If TipoNarracion = 2 Then
                ContadorTiempoEnvioComentarios = ContadorTiempoEnvioComentarios + 1
                If ContadorTiempoEnvioComentarios > 5 Then
                    If bConexionMySql = True Then
                        If CheckIfComentarioNuevoEnMySql() = True Then
                            bGenerarPelicula = True
                            ' Miramos si hay algún fichero de comentarios que enviar
                            EnviarFicheroComentariosMysql()
                            ContadorTiempoEnvioComentarios = 0
                        End If
                    Else
                        ' Without a live connection this tick only tries to reconnect instead of
                        ' checking.
                        bConexionMySql = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
                    End If
                End If
            Else
                ' Outside narration type 2 the timer only keeps the MySQL connection open.
                If bConexionMySql = False Then
                    bConexionMySql = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
                End If
            End If
        End If
    End Sub
#End Region

    Public Sub CargarDatosIniciales()
        Dim sFTMP As String
        Dim iMax As Short
        Dim iPos As Short
        Dim Tabla As DataTable
        Dim MiFila As DataRow()

        Tabla = DsBaseDatos.Tables("Pruebas")

        ' Only the first Pruebas row matching the current classification id is read; if none
        ' matches, strPrueba keeps its earlier values.
        sFTMP = "PrbIdClf = " & Trim(strPrueba.IdClf)
        MiFila = Tabla.Select(sFTMP)

        If MiFila.Count > 0 Then
            CodEstadoCarrera = CShort(MiFila(0).Item("Estado"))
            strPrueba.Estado = CShort(MiFila(0).Item("Estado"))
            strPrueba.VueltasTotales = CShort(MiFila(0).Item("VueltasTotales"))
            strPrueba.VueltaActual = CShort(MiFila(0).Item("VueltaActual"))
        End If

        Tabla = DsBaseDatos.Tables("DatosGenerales")
        sFTMP = "IdDeporte > 0"
        MiFila = Tabla.Select(sFTMP)

        If MiFila.Count > 0 Then
            TxtVueltab(0).Text = Trim(strPrueba.VueltasTotales)
            Vueltas = strPrueba.VueltasTotales
            UpVuelta.Value = CDec(Trim(strPrueba.VueltaActual))
            VueltaActual = strPrueba.VueltaActual
            ' Laps left including the current one: 50 total with current lap 48 shows 3.
            TxtVueltab(2).Text = Trim(strPrueba.VueltasTotales - strPrueba.VueltaActual + 1)
            ' On the last lap VueltasFaltan is 0 only when the state is 7, else 1; so 50 of 50
            ' with state 7 gives 0 while the text box still shows 1.
            If strPrueba.VueltaActual = strPrueba.VueltasTotales Then
                If strPrueba.Estado = 7 Then
                    VueltasFaltan = 0
                Else
                    VueltasFaltan = 1
                End If
            Else
                VueltasFaltan = strPrueba.VueltasTotales - strPrueba.VueltaActual + 1
            End If
        End If

        ' State 0 forces the lap counter to 0 whatever lap is stored.
        If CodEstadoCarrera = 0 Then
            UpVuelta.Value = 0
        End If

        iMax = CbCarrera.Items.Count - 1
        ' Selects the combo item whose indice equals the race state; if none matches, the
        ' selection is left unchanged.
        For iPos = 0 To iMax
            If CbCarrera.Items(iPos).indice = CodEstadoCarrera Then
                CbCarrera.SelectedIndex = iPos
                Exit For
            End If
        Next

    End Sub

    Public Sub ListarClasificacion()
        Dim T1 As String
        Dim i As Short
        Dim varFila As DataGridViewRow
        Dim varCelda As DataGridViewCell
        Dim iPO As Short

        Dim MisCamposC() As String
        Dim Tabla As DataTable
        Dim MiFila() As DataRow
        Dim imf As Short
        Dim Nombre1 As String
        Dim Campoorder As String
        Dim NombreTabla As String

        ' Cells are added by position, so this order of twelve column names must match the column
        ' order of FlexClf1.
        ReDim MisCamposC(11)

        MisCamposC(0) = "Puesto"
        MisCamposC(1) = "Dorsal"
        MisCamposC(2) = "Jugador"
        MisCamposC(3) = "NEntradasBoxes"
        MisCamposC(4) = "TipoNeumatico"
        MisCamposC(5) = "TextoDiferencia"
        MisCamposC(6) = "NidJugador"
        MisCamposC(7) = "TipoDif"
        MisCamposC(8) = "Diferencia"
        MisCamposC(9) = "TotalTiempo"
        MisCamposC(10) = "TotalMilesimas"
        MisCamposC(11) = "Eliminado"

        Tabla = DsBaseDatos.Tables("Clasificacion")

        T1 = ""
        NombreTabla = ""
        ' Any other TipoNombre leaves NombreTabla empty.
        Select Case TipoNombre
            Case &H1S
                NombreTabla = "Jugador"
            Case &H2S
                NombreTabla = "Apellido"
            Case &H3S
                NombreTabla = "Abreviatura"
        End Select
        T1 = "IdPrb = " & Trim(strPrueba.IdClf) & " AND IdSubPrb = " & Trim(strPrueba.IdSubPrb)
        Campoorder = "Puesto"

        imf = 12

        Try
            NumeroPilotos = 0
            MiFila = Tabla.Select(T1, Campoorder)
            FlexClf1.Rows.Clear()
            ' An empty selection gives UBound of -1, so the loop adds no rows and NumeroPilotos
            ' stays 0.
            For iPO = 0 To UBound(MiFila)
                Nombre1 = GetColDeTabla("Pilotos", NombreTabla, "NIDJugador = " & Trim(MiFila(iPO).Item("NIDJugador")))
                NumeroPilotos = NumeroPilotos + 1
                varFila = New DataGridViewRow
                For i = 0 To UBound(MisCamposC)
                    varCelda = New DataGridViewTextBoxCell
                    ' A null field still adds an empty cell, which keeps later cells in their
                    ' columns.
                    If Not IsDBNull(MiFila(iPO).Item(MisCamposC(i))) Then
                        If i = 4 Then 'Tipo de neumatico
                            ' The tyre type is shown as message text at 456 plus the stored value;
                            ' a stored 2 shows MensajesMotor(458).
                            varCelda.Value = MensajesMotor(456 + MiFila(iPO).Item(MisCamposC(i)))
                        Else
                            varCelda.Value = Trim(MiFila(iPO).Item(MisCamposC(i)))
                        End If
                        ' The Jugador cell is replaced by the name from Pilotos in the chosen
                        ' column, but only when the Jugador field itself is not null.
                        If i = 2 Then
                            varCelda.Value = Nombre1
                        End If
                    End If
                    varFila.Cells.Add(varCelda)
                Next
                FlexClf1.Rows.Add(varFila)
                Try
                    ' NumeroPilotos - 1 is the index of the row just added; rows with a non-empty
                    ' Eliminado are highlighted, and comparison errors are ignored.
                    If MiFila(iPO).Item("Eliminado") <> "" Then
                        FlexClf1.Rows((NumeroPilotos) - 1).DefaultCellStyle.BackColor = Color.Aquamarine
                    End If
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
            MsgBox("Error: " + ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try

        OldRowSel = 0
        Frame2.Enabled = True


    End Sub

    Public Sub MarcarPilotoLst(cLista As ListBox, lNidP As Integer)
        Dim indice As Short
        Dim iMax As Short

        ' Selects each entry whose indice equals lNidP and clears the selection on every other
        ' entry.
        iMax = cLista.Items.Count - 1
        For indice = 0 To iMax
            If cLista.Items(indice).indice = lNidP Then
                cLista.SelectedIndex = indice
            Else
                cLista.SetSelected(indice, False)
            End If

        Next
    End Sub

    Private Sub MnIdm_Click(sender As System.Object, e As System.EventArgs) Handles MnIdm.Click
        iFormatoProcedencia = FORMATO_IDIOMA_DOC
        Dim FF As New FrmTipoPartido
        FF.ShowDialog()
        FF.Dispose()
        FF = Nothing
    End Sub

    Private Sub BtnFTurno_Click(sender As System.Object, e As System.EventArgs) Handles BtnFTurno.Click
        Dim IdDepCarr As Integer

        ' Requires a selected item in CbCarrera; its id names the column that receives the end
        ' time, e.g. id 3 writes hh:mm:ss to "HF3".
        IdDepCarr = CbCarrera.SelectedItem.indice
        ' The state becomes 7 for any narration type; the steps below run only for type 2.
        strPrueba.Estado = 7

        If TipoNarracion = 2 Then
            Dim sTiempo As String = String.Format("{0:00}", TimeOfDay.Hour) + ":" + String.Format("{0:00}", TimeOfDay.Minute) + ":" + String.Format("{0:00}", TimeOfDay.Second)
            ActualizaHoraPrueba(strPrueba.IdClf, "HF" & Trim(IdDepCarr), sTiempo)
            ResetAccion()
            ' The turn end is recorded as a move with C1 = 10 + sub-test (sub-test 2 gives 12) and
            ' Hch 10. It is then saved, and the flags let the timer send it.
            sJugada.C1 = 10 + strPrueba.IdSubPrb
            sJugada.Hch = 10
            GrabarJugada()
            SalvarCopiaPartido()
            bGenerarClf = True
            bGenerarPelicula = True

            ' Disabling the button keeps the turn end from being recorded twice.
            BtnFTurno.Enabled = False
            ActivarMenusClfSegunDeportePrueba()
        End If
    End Sub

End Class
