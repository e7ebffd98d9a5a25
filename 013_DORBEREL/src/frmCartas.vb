' Fills a rich-text letter template with each collaborator's data and saves one copy per
' collaborator into a folder named after the chosen sort order. On load the form places itself
' over frmMenu, loads the template from the server drive, fills the order list and proposes a
' year. Accept checks the year and order, creates the output folder, clears the error list and
' picks a source through iProcedenciaCARTAS: one collaborator, the rows of the invoicing grid or
' the rows of a passed grid. Every collaborator goes through Rellenar_Carta_Colaborador, which
' either logs the missing fields to lstLog or reloads the template, swaps placeholders through
' Buscar_Texto and saves the result.
Imports ADODB
Public Class frmCartas
    Private Sub frmCartas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        If My.Computer.FileSystem.FileExists(Unidad_Servidor & "\Drasara\BasesDatos\carta_colaboradores_irpf.rtf") Then
            txtCarta.LoadFile(Unidad_Servidor & "\Drasara\BasesDatos\carta_colaboradores_irpf.rtf", RichTextBoxStreamType.RichText)
        Else
            MsgBox("NO PUEDE ENCONTRAR EL FICHERO:" & vbCr & vbCr & Unidad_Servidor & "\Drasara\BasesDatos\carta_colaboradores_irpf.rtf")
        End If

        cb_Orden.Items.Clear()
        ' The blank entry has index 0 and is selected by default, and Accept rejects it, so the
        ' user must pick a real order.
        cb_Orden.Items.Add(New addLista("", 0, 0))
        cb_Orden.Items.Add(New addLista("NIF - Apellidos, Nombre", 1, 0))
        cb_Orden.Items.Add(New addLista("Apellidos, Nombre", 2, 0))
        cb_Orden.Items.Add(New addLista("Nombre Apellidos", 3, 0))
        cb_Orden.SelectedIndex = 0

        ' Proposes the year before the current local clock year.
        txt_Ejercicio.Text = Trim(My.Computer.Clock.LocalTime.Year - 1)
      
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Dim sTexto As String = ""

        If Trim(txt_Ejercicio.Text) = "" Then
            MsgBox("DEBES DE INTRODUCIR EL EJERCICIO AL QUE CORRESPONDE LA DECLARACIÓN", MsgBoxStyle.Critical, "")
            Exit Sub
        End If

        If Not IsNumeric(txt_Ejercicio.Text) Then
            MsgBox("EL EJERCICIO DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If cb_Orden.SelectedIndex < 0 Then
            MsgBox("DEBES DE ELEGIR EL ORDEN EN EL QUE QUIERES SACAR LAS CARTAS")
            Exit Sub
        Else
            ' Reads the addLista index through late binding; index 0 is the blank entry added on
            ' load.
            If cb_Orden.SelectedItem.indice = 0 Then
                MsgBox("DEBES DE ELEGIR EL ORDEN EN EL QUE QUIERES SACAR LAS CARTAS")
                Exit Sub
            Else
                ' The chosen word becomes the subfolder name and drives the file naming in
                ' Rellenar_Carta_Colaborador.
                Select Case cb_Orden.SelectedItem.INDICE
                    Case 1
                        sTexto = "NIF"
                    Case 2
                        sTexto = "APELLIDOS"
                    Case 3
                        sTexto = "NOMBRE"
                End Select
            End If
        End If
         
        ' The path passed here must match the C:\Drasara\Doc\cartas\ path used in the calls below,
        ' or letters are saved to a folder that was never created.
        Crear_Directorios("C:", "\Drasara" & "\Doc" & "\cartas\" & sTexto)

        lstLog.Items.Clear()

        ' Only values 1 to 3 produce letters; any other value goes straight to the finished
        ' message.
        Select Case iProcedenciaCARTAS
            Case 1  'Individual desde el maestro 
                Rellenar_Carta_Colaborador(frmCOL.txt_idColaborador.Text, "C:\Drasara\Doc\cartas\" + sTexto)
            Case 2  'Desde los impagos
                Sacar_Cartas_Facturacion("C:\Drasara\Doc\cartas\" + sTexto)
            Case 3  'Desde el boton todos marcar todos 
                Sacar_Cartas_TodosColaboradores(dgvTmp, "C:\Drasara\Doc\cartas\" + sTexto)
        End Select

        MsgBox("PROCESO TERMINADO", MsgBoxStyle.Information, "")

        ' Each lstLog entry is one collaborator skipped for missing data, so the count equals the
        ' letters not produced.
        If lstLog.Items.Count > 0 Then
            MsgBox("NO HA SACADO " & Trim(lstLog.Items.Count) & " CARTAS. VER LISTA DE ERRORES", MsgBoxStyle.Exclamation, "")
        End If
    End Sub

    Public Sub Sacar_Cartas_TodosColaboradores(ByVal dgvCol As DataGridView, ByVal sDirectorio As String)
        Dim i As Short
        ' Processes rows 1 through RowCount - 1, with column 1 holding the collaborator id.
        For i = 1 To dgvCol.RowCount - 1
            Rellenar_Carta_Colaborador(Convert.ToInt32(dgvCol(1, i).Value), sDirectorio)
        Next
    End Sub
    Public Sub Sacar_Cartas_Facturacion(ByVal sDirectorio As String)
        Dim i As Short

        For i = 1 To frmFAC.dgvFac.RowCount - 1
            ' Column 16 of the invoicing grid holds the collaborator id, using the same row range
            ' as the loop above.
            Rellenar_Carta_Colaborador(Convert.ToInt32(frmFAC.dgvFac.Item(16, i).Value), sDirectorio)
        Next
    End Sub


    Public Sub Rellenar_Carta_Colaborador(ByVal idCol As Integer, ByVal sDirectorio As String)
        Dim rsCOL As New ADODB.Recordset
        Dim sColaborador As String = ""
        Dim sDatosCol As String = ""
        Dim iNum As Short
        Dim bDatosOk As Boolean

        sql = "SELECT * FROM Agencia_Colaboradores"
        ' idCol is an Integer, so the concatenated filter is always a plain number.
        sql = sql & " WHERE idColaborador = " & Trim(idCol)

        rsCOL.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' An unknown id returns silently and is not logged, so it is not counted in the final
        ' error message.
        If rsCOL.EOF Then
            rsCOL.Close()
            Exit Sub
        End If

        Try
        'NOMBRE DEL COLABORADOR PARA EL NOMBRE DE L ARCHIVO-------------------
        sColaborador = ""
        ' Builds "Apellido1 Apellido2, Nombre", skipping blank parts; e.g. A1, A2 and N give "A1
        ' A2, N".
        If Trim(rsCOL.Fields("Apellido1").Value) <> "" Then sColaborador = sColaborador & Trim(rsCOL.Fields("Apellido1").Value) & " "
        If Trim(rsCOL.Fields("Apellido2").Value) <> "" Then sColaborador = sColaborador & Trim(rsCOL.Fields("Apellido2").Value)
        If Trim(rsCOL.Fields("Nombre").Value) <> "" Then sColaborador = sColaborador & ", " & Trim(rsCOL.Fields("Nombre").Value)

        '---------------------------------------------------------------------

        'SI LE FALTAN DATOS NO DEBE DE SACAR LA CARTA
        bDatosOk = True
        ' A letter needs all five fields, and a blank in any of them stops it from being written.
        If Trim(rsCOL.Fields("NIF").Value) = "" Then bDatosOk = False
        If Trim(rsCOL.Fields("Direccion").Value) = "" Then bDatosOk = False
        If Trim(rsCOL.Fields("Localidad").Value) = "" Then bDatosOk = False
        If Trim(rsCOL.Fields("CP").Value) = "" Then bDatosOk = False
        If Trim(rsCOL.Fields("Provincia").Value) = "" Then bDatosOk = False

        If Not bDatosOk Then
            iNum = iNum + 1
            ' The log line lists each missing field, e.g. "A1 A2, N   falta -CP-Provincia".
            sDatosCol = sColaborador & "   falta "
            If Trim(rsCOL.Fields("NIF").Value) = "" Then sDatosCol = sDatosCol & "-NIF"
            If Trim(rsCOL.Fields("Direccion").Value) = "" Then sDatosCol = sDatosCol & "-Direccion"
            If Trim(rsCOL.Fields("Localidad").Value) = "" Then sDatosCol = sDatosCol & "-Localidad"
            If Trim(rsCOL.Fields("CP").Value) = "" Then sDatosCol = sDatosCol & "-CP"
            If Trim(rsCOL.Fields("Provincia").Value) = "" Then sDatosCol = sDatosCol & "-Provincia"
            lstLog.Items.Add(sDatosCol)
        Else
            ' The template is reloaded for every letter because Buscar_Texto overwrites the
            ' placeholders in txtCarta, so the previous collaborator's values would remain
            ' otherwise.
            txtCarta.LoadFile(Unidad_Servidor & "\Drasara\BasesDatos\carta_colaboradores_irpf.rtf", RichTextBoxStreamType.RichText)

            Me.Refresh()
            Dim sNombreRC As String
            ' Splits the NIF into everything but the last character and that last letter; e.g.
            ' "1234567Z" gives "1234567" and "Z", which is padded below to "01234567Z".
            Dim sNIF As String = Mid(rsCOL.Fields("NIF").Value, 1, Len(rsCOL.Fields("NIF").Value) - 1)
            Dim sLetraNIF As String = Mid(rsCOL.Fields("NIF").Value, Len(rsCOL.Fields("NIF").Value))

            Select Case cb_Orden.SelectedItem.indice
                Case 1  'Por NIF
                    ' The NIF-first name sorts by number, while cases 2 and 3 put the name first
                    ' with the padded NIF as a suffix.
                    sDestino = sDirectorio & "\" & If(IsNumeric(sNIF), String.Format("{0:00000000}", CInt(sNIF)), sNIF) & sLetraNIF & "_" & sColaborador & ".rtf"
                Case 2  'Apellidos,Nombre
                    sNombreRC = ""
                    If Trim(rsCOL.Fields("Apellido1").Value) <> "" Then sNombreRC = sNombreRC & Trim(rsCOL.Fields("Apellido1").Value) & " "
                    If Trim(rsCOL.Fields("Apellido2").Value) <> "" Then sNombreRC = sNombreRC & Trim(rsCOL.Fields("Apellido2").Value)
                    If Trim(rsCOL.Fields("Nombre").Value) <> "" Then sNombreRC = sNombreRC & ", " & Trim(rsCOL.Fields("Nombre").Value)
                    sDestino = sDirectorio & "\" & sNombreRC & "_" & If(IsNumeric(sNIF), String.Format("{0:00000000}", CInt(sNIF)), sNIF) & sLetraNIF & ".rtf"

                Case 3  'Nombre Apellidos
                    sNombreRC = ""
                    If Trim(rsCOL.Fields("Nombre").Value) <> "" Then sNombreRC = Trim(rsCOL.Fields("Nombre").Value) & " "
                    If Trim(rsCOL.Fields("Apellido1").Value) <> "" Then sNombreRC = sNombreRC & Trim(rsCOL.Fields("Apellido1").Value) & " "
                    If Trim(rsCOL.Fields("Apellido2").Value) <> "" Then sNombreRC = sNombreRC & Trim(rsCOL.Fields("Apellido2").Value)
                    sDestino = sDirectorio & "\" & sNombreRC & "_" & If(IsNumeric(sNIF), String.Format("{0:00000000}", CInt(sNIF)), sNIF) & sLetraNIF & ".rtf"
            End Select

            '--------------------------------------------------------------------------------------------------------------------------------------------
            'DATOS PARA MANDAR A COLABORADOR
            '--------------------------------------------------------------------------------------------------------------------------------------------
            Buscar_Texto("&Colaborador", sColaborador)
            Buscar_Texto("&Direccion", Trim(rsCOL.Fields("Direccion").Value))
            ' When CP holds a number it is padded to five digits and joined with the locality,
            ' e.g. 8001 and X give "08001 - X".
            sDatosCol = String.Format("{0:00000}", rsCOL.Fields("CP").Value)
            sDatosCol = sDatosCol & " - " & Trim(rsCOL.Fields("Localidad").Value)
            Buscar_Texto("&CP", Trim(sDatosCol))
            Buscar_Texto("&Provincia", Trim(rsCOL.Fields("Provincia").Value))

            Buscar_Texto("&Ejercicio", Trim(txt_Ejercicio.Text))

            Me.Refresh()

            ' An existing file with the same name is overwritten.
            txtCarta.SaveFile(sDestino, RichTextBoxStreamType.RichText)
        End If

        Finally
            ' Closes the recordset whether the collaborator was logged, saved or an error was
            ' raised.
            rsCOL.Close()
        End Try
    End Sub

    Public Sub Buscar_Texto(ByVal sTextoBuscar As String, ByVal sTextoReemplazar As String)
        Dim sBuscar As Integer
        ' The replacement passes through the system clipboard, so the user's clipboard contents
        ' are lost.
        Clipboard.SetText(sTextoReemplazar)

        ' Both texts are upper-cased so the search ignores case, and InStr is 1-based, which is
        ' why SelectionStart subtracts 1.
        sBuscar = InStr(1, UCase(Me.txtCarta.Text), UCase(sTextoBuscar))
        'SI LO HA ENCONTRADO REEMPLAZAR
        If sBuscar > 0 Then
            txtCarta.SelectionStart = sBuscar - 1
            txtCarta.SelectionLength = Len(sTextoBuscar)
            ' Assigning SelectedText replaces only the placeholder and keeps the surrounding
            ' rich-text formatting.
            txtCarta.SelectedText = Clipboard.GetText()
        End If
    End Sub
End Class
