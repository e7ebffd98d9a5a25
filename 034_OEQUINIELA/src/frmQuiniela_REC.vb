''' <summary>
''' This form shows and saves the results of one quiniela competition matchday. It holds the total
''' collected, the amount set aside for prizes and the jackpot, plus the prize amount and the number
''' of winners for each hit count from 10 to 15. On load it builds two columns of six text boxes
''' inside GroupBox_PREMIOS. Sacar_Quiniela_Acertantes and Sacar_Quiniela_Premios fill the boxes
''' from Quiniela_Cantidades and Quiniela_Jornadas through the shared ODBC connection odbcMysql.
''' Saving runs Chequear_Campos_Entrada first, which validates every box and rewrites decimal dots
''' as commas. The update handler then relies on that comma form, updates or inserts each row, and
''' asks frmQuiniela to regenerate its XML.
''' </summary>
Public Class frmQuiniela_REC
    ' Declare array de textboxs
    Dim txtPremios(5) As TextBox
    ''' <summary>
    ''' Parallel to txtPremios: the same index means the same hit count in both arrays, and every
    ''' loop in the form walks them together.
    ''' </summary>
    Dim txtAcertantes(5) As TextBox

    Private Sub frmQuiniela_REC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0

        ' Must run before any fill, clear or save, because all of those index the two arrays.
        Quiniela_Cargar_Cajas_Premios_Textos()
    End Sub

    ''' <summary>
    ''' Reads every Quiniela_Cantidades row for competition iCom and matchday iJor and writes its
    ''' prize and winner count into the boxes of its hit count. On a query error it shows the SQL
    ''' and the exception, then leaves every box untouched.
    ''' </summary>
    Sub Sacar_Quiniela_Acertantes(ByVal iCom As Integer, ByVal iJor As Int16)
        Dim sSql As String
        Dim oData As DataTable
        Dim oAdapMy As Odbc.OdbcDataAdapter

        sSql = "SELECT * FROM Quiniela_Cantidades"
        sSql = sSql & " WHERE idCompeQuiniela = " & Trim(iCom)
        sSql = sSql & "   AND JornadaQuiniela = " & Trim(CStr(iJor))

        oData = New DataTable
        Try
            oAdapMy = New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            oAdapMy.Fill(oData)
            oAdapMy.Dispose()
        Catch myerror As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & myerror.ToString)
            Exit Sub
        End Try
        oAdapMy = Nothing

        Dim l As Integer

        For l = 0 To oData.Rows.Count - 1
            ' idAciertos picks the array slot, so rows are expected to hold 10 to 15. Example:
            ' idAciertos 14 and Cantidad 1234.5 go to index 4 as "1234.50", or as "1234,50" under
            ' a culture whose decimal separator is a comma, since String.Format uses the current
            ' culture.
            txtPremios(oData.Rows(l).Item("idAciertos") - 10).Text = String.Format("{0:0.00}", oData.Rows(l).Item("Cantidad"))
            ' Hit counts with no stored row keep whatever their boxes already showed.
            txtAcertantes(oData.Rows(l).Item("idAciertos") - 10).Text = Trim(oData.Rows(l).Item("Acertantes"))
        Next

        oData = Nothing
    End Sub

    ''' <summary>
    ''' Loads the single Quiniela_Jornadas row for the competition and matchday and fills the three
    ''' total boxes from it. If no row exists, nothing is changed.
    ''' </summary>
    Sub Sacar_Quiniela_Premios(ByVal iCom As Integer, ByVal iJor As Int16)
        Dim sSql As String
        Dim oData As DataTable

        sSql = "SELECT * FROM Quiniela_Jornadas"
        sSql = sSql & " WHERE idCompeQuiniela = " & Trim(iCom)
        sSql = sSql & "   AND JornadaQuiniela = " & Trim(CStr(iJor))

        oData = New DataTable
        Dim oAdapMy As Odbc.OdbcDataAdapter
        Try
            oAdapMy = New Odbc.OdbcDataAdapter(sSql, odbcMysql)
            oAdapMy.Fill(oData)
            oAdapMy.Dispose()
        Catch myerror As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & myerror.ToString)
            Exit Sub
        End Try
        oAdapMy = Nothing

        ' *** TOTAL RECAUDADO, PREMIOS Y BOTE ***
        If oData.Rows.Count > 0 Then
            ' TOTAL RECAUDADO
            If oData.Rows(0).Item("Recaudacion") > 0 Then
                ' A zero or negative total leaves the box as it was instead of blanking it.
                ' Premios below behaves the same way.
                txt_Recaudacion.Text = String.Format("{0:0.00}", oData.Rows(0).Item("Recaudacion"))
            End If

            ' PREMIOS
            If oData.Rows(0).Item("Premios") > 0 Then
                txt_ParaPremios.Text = String.Format("{0:0.00}", oData.Rows(0).Item("Premios"))
            End If

            ' BOTE
            If oData.Rows(0).Item("Bote") > 0 Then
                txt_Bote.Text = String.Format("{0:0.00}", oData.Rows(0).Item("Bote"))
            Else
                ' A non-positive jackpot shows "0", which passes validation, since the jackpot,
                ' unlike the other two totals, may be zero.
                txt_Bote.Text = "0"
            End If
        End If

        oData = Nothing
    End Sub

    ''' <summary>
    ''' Lays out the winners column and the prizes column, six boxes each. Both loops run from index
    ''' 5 down to 0 while the top position grows, so 15 hits sits at the top and 10 hits at the
    ''' bottom. Example: index 5 at top 45, index 4 at 75, and so on down to index 0 at 45 + 5×30 =
    ''' 195.
    ''' </summary>
    Sub Quiniela_Cargar_Cajas_Premios_Textos()
        Dim TopPos As Int16 = 45
        Dim TopInc As Int16 = 30
        Dim LeftPos As Int16 = 65

        ' *** TEXT-BOX PARA LOS ACERTANTES ***
        Dim TopPos_Acerta As Int16 = TopPos
        Dim LeftPos_Acerta As Int16 = LeftPos

        For i As Int16 = txtAcertantes.Length - 1 To 0 Step -1
            txtAcertantes(i) = New TextBox
            Me.GroupBox_PREMIOS.Controls.Add(txtAcertantes(i))
            txtAcertantes(i).TextAlign = HorizontalAlignment.Right
            ' The tag carries the index, e.g. "Acertantes3" for 13 hits.
            txtAcertantes(i).Tag = "Acertantes" & Trim(i)
            txtAcertantes(i).Top = TopPos_Acerta
            txtAcertantes(i).Left = LeftPos_Acerta
            txtAcertantes(i).Width = 135
            txtAcertantes(i).Height = 21
            TopPos_Acerta = TopPos_Acerta + TopInc
        Next

        ' *** TEXT-BOX PARA LOS PREMIOS DE LOS ACERTANTES ***
        LeftPos = LeftPos + 150
        ' The prizes column starts 150 to the right of the winners column, at 65 + 150 = 215,
        ' which leaves a 15-pixel gap after the 135-wide boxes.
        Dim TopPos_Premio As Int16 = TopPos
        Dim LeftPos_Premio As Int16 = LeftPos

        For i As Int16 = txtAcertantes.Length - 1 To 0 Step -1
            txtPremios(i) = New TextBox
            Me.GroupBox_PREMIOS.Controls.Add(txtPremios(i))
            txtPremios(i).TextAlign = HorizontalAlignment.Right
            txtPremios(i).Tag = "Premios" & Trim(i)
            txtPremios(i).Top = TopPos_Premio
            txtPremios(i).Left = LeftPos_Premio
            txtPremios(i).Width = 135
            txtPremios(i).Height = 21
            TopPos_Premio = TopPos_Premio + TopInc
        Next

    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        ' Cancel only empties the fields and leaves the form open.
        Limpiar_Campos()
    End Sub

    ''' <summary>
    ''' Clears all twelve generated boxes and the three totals. It indexes txtAcertantes with the
    ''' txtPremios bound, which works because both arrays have the same length.
    ''' </summary>
    Sub Limpiar_Campos()
        Dim i As Int16

        For i = 0 To txtPremios.Length - 1
            txtPremios(i).Text = ""
            txtAcertantes(i).Text = ""
        Next

        txt_Recaudacion.Text = ""
        txt_ParaPremios.Text = ""
        txt_Bote.Text = ""
    End Sub

    ''' <summary>
    ''' Runs in this order: validate and normalise input, require a transmitter, write the six
    ''' per-hit rows if any of them was filled in, write the matchday row, then regenerate the XML.
    ''' Any database error shows the SQL and stops there. Statements already executed stay in place,
    ''' since no transaction wraps them.
    ''' </summary>
    Private Sub btnActualizar_Click(sender As Object, e As EventArgs) Handles btnActualizar.Click
        ' Validation also converts dots to commas in every box. Everything below splits amounts on
        ' the comma and depends on that.
        If Chequear_Campos_Entrada() = False Then Exit Sub

        ' A transmitter must be selected on frmQuiniela before anything is written.
        If frmQuiniela.cbTrans.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UN TRANSMISOR", MsgBoxStyle.Exclamation, "")
            frmQuiniela.cbTrans.Focus()
            Exit Sub
        End If

        ' *** SI HAY CUALQUIER PREMIO SE INDICAN LOS PREMIOS, SI NO, NO INSERTA NI ACTUALIZA NADA ***
        ' *************************************************************************
        ' *** PREMIOS DE Quiniela_Cantidades transaccion = 1 o 2 (I y/o II) ***
        ' *************************************************************************
        Dim oCmd As Odbc.OdbcCommand
        Dim iResult As Integer
        Dim sSqlJor As String
        Dim oAdapMy As Odbc.OdbcDataAdapter
        Dim oData As DataTable

        Dim bLleno As Boolean = False

        ' Any of the twelve boxes holding text counts as filled. This is the same test
        ' Chequear_Campos_Entrada uses, so when it is true all twelve were already checked as
        ' numeric.
        For idx As Int16 = txtAcertantes.Length - 1 To 0 Step -1
            If Trim(txtAcertantes(idx).Text) <> "" Then
                bLleno = True
                Exit For
            Else
                If Trim(txtPremios(idx).Text) <> "" Then
                    bLleno = True
                    Exit For
                End If
            End If
        Next

        Dim i As Int16
        Dim paValores() As String

        ' When any box is filled, all six hit-count rows are written, not just the filled ones. If
        ' none are filled, existing Quiniela_Cantidades rows are left unchanged.
        If bLleno = True Then
            For i = 0 To txtPremios.Length - 1
                sSqlJor = " SELECT * FROM Quiniela_Cantidades"
                sSqlJor = sSqlJor & " WHERE idCompeQuiniela = " & Trim(Datos_Compe_Quiniela.idCompe)
                ' Needs a matchday selected in frmQuiniela.cb_JornadaQuiniela. The item's indice
                ' member is read late-bound.
                sSqlJor = sSqlJor & "   AND JornadaQuiniela = " & Trim(frmQuiniela.cb_JornadaQuiniela.SelectedItem.indice)
                ' i + 10 maps the array index back to idAciertos, e.g. index 0 gives 10.
                sSqlJor = sSqlJor & "   AND idAciertos      = " & Trim(i + 10)
                oData = New DataTable
                Try
                    oAdapMy = New Odbc.OdbcDataAdapter(sSqlJor, odbcMysql)
                    oAdapMy.Fill(oData)
                    oAdapMy.Dispose()
                Catch myerror As Exception
                    MsgBox(", sqltmp = " & sSqlJor & ". Err: " & myerror.ToString)
                    Exit Sub
                End Try
                oAdapMy = Nothing

                paValores = Split(Trim(txtPremios(i).Text), ",")

                ' An existing row is updated and a missing one is inserted, so each competition,
                ' matchday and hit count ends up with one row as long as it started with at most
                ' one.
                If oData.Rows.Count > 0 Then
                    sSqlJor = "UPDATE Quiniela_Cantidades SET "
                    If UBound(paValores) > 0 Then
                        ' The comma form is rebuilt with a dot for the SQL text whatever the UI
                        ' culture. Example: "1234,5" splits into "1234" and "5" and becomes
                        ' Cantidad=1234.5.
                        sSqlJor = sSqlJor & "Cantidad=" & Trim(paValores(0)) & "." & Trim(paValores(1))
                    Else
                        ' With no comma the whole text is converted through CInt, e.g. "500" gives
                        ' Cantidad=500.
                        sSqlJor = sSqlJor & "Cantidad=" & Trim(CStr(CInt(paValores(0))))
                    End If
                    ' The winner count is appended as typed. Validation has already ruled out a
                    ' comma in it.
                    sSqlJor = sSqlJor & ",Acertantes=" & Trim(txtAcertantes(i).Text)
                    sSqlJor = sSqlJor & " WHERE idCompeQuiniela = " & Trim(Datos_Compe_Quiniela.idCompe)
                    sSqlJor = sSqlJor & "   AND JornadaQuiniela = " & Trim(frmQuiniela.cb_JornadaQuiniela.SelectedItem.indice)
                    sSqlJor = sSqlJor & "   AND idAciertos      = " & Trim(i + 10)

                Else
                    sSqlJor = "INSERT INTO  Quiniela_Cantidades ("
                    sSqlJor = sSqlJor & "idCompeQuiniela"
                    sSqlJor = sSqlJor & ",JornadaQuiniela"
                    sSqlJor = sSqlJor & ",idAciertos"
                    sSqlJor = sSqlJor & ",Cantidad"
                    sSqlJor = sSqlJor & ",Acertantes"
                    sSqlJor = sSqlJor & ")  VALUES ("
                    sSqlJor = sSqlJor & Trim(Datos_Compe_Quiniela.idCompe)
                    sSqlJor = sSqlJor & "," & Trim(frmQuiniela.cb_JornadaQuiniela.SelectedItem.indice)
                    sSqlJor = sSqlJor & "," & Trim(i + 10)
                    If UBound(paValores) > 0 Then
                        sSqlJor = sSqlJor & "," & Trim(paValores(0)) & "." & Trim(paValores(1))
                    Else
                        sSqlJor = sSqlJor & "," & Trim(CStr(CInt(paValores(0))))
                    End If

                    sSqlJor = sSqlJor & "," & Trim(txtAcertantes(i).Text)

                    sSqlJor = sSqlJor & ")"
                End If

                oData = Nothing


                Try
                    oCmd = New Odbc.OdbcCommand(sSqlJor, odbcMysql)
                    iResult = oCmd.ExecuteNonQuery()
                    oCmd.Dispose()
                    oCmd = Nothing
                Catch myerror As Exception
                    ' Disposes the command when ExecuteNonQuery fails, then reports the SQL and
                    ' leaves the loop.
                    If oCmd IsNot Nothing Then oCmd.Dispose()
                    oCmd = Nothing
                    MsgBox("sql = " & Trim(sSqlJor) & ", Err: " & myerror.ToString)
                    Exit Sub
                End Try
            Next
        End If

        ' *********************************************************
        ' *** COMPRUEBA SI EXISTE, CREA Ó MODIFICA Quiniela_Jornadas  ***
        ' *********************************************************
        sSqlJor = " SELECT * FROM Quiniela_Jornadas"
        ' The matchday totals are written on every save, whether or not the per-hit rows were.
        sSqlJor = sSqlJor & " WHERE idCompeQuiniela = " & Trim(Datos_Compe_Quiniela.idCompe)
        sSqlJor = sSqlJor & "   AND JornadaQuiniela = " & Trim(frmQuiniela.cb_JornadaQuiniela.SelectedItem.indice)
        oData = New DataTable
        Try
            oAdapMy = New Odbc.OdbcDataAdapter(sSqlJor, odbcMysql)
            oAdapMy.Fill(oData)
            oAdapMy.Dispose()
        Catch myerror As Exception
            MsgBox(", sqltmp = " & sSqlJor & ". Err: " & myerror.ToString)
            Exit Sub
        End Try
        oAdapMy = Nothing

        paValores = Split(Trim(txt_Recaudacion.Text), ",")

        If oData.Rows.Count > 0 Then
            paValores = Split(Trim(txt_Recaudacion.Text), ",")

            sSqlJor = "UPDATE Quiniela_Jornadas  SET "
            If UBound(paValores) > 0 Then
                ' This uses the same comma-to-dot rebuild as the per-hit amounts: "2500,75"
                ' becomes Recaudacion=2500.75.
                sSqlJor = sSqlJor & "Recaudacion=" & Trim(paValores(0)) & "." & Trim(paValores(1))
            Else
                sSqlJor = sSqlJor & "Recaudacion=" & Trim(CStr(CInt(paValores(0))))
            End If

            paValores = Split(Trim(txt_ParaPremios.Text), ",")
            If UBound(paValores) > 0 Then
                sSqlJor = sSqlJor & ",Premios=" & Trim(paValores(0)) & "." & Trim(paValores(1))
            Else
                sSqlJor = sSqlJor & ",Premios=" & Trim(CStr(CInt(paValores(0))))
            End If

            paValores = Split(Trim(txt_Bote.Text), ",")
            If UBound(paValores) > 0 Then
                sSqlJor = sSqlJor & ",Bote=" & Trim(paValores(0)) & "." & Trim(paValores(1))
            Else
                ' The jackpot may be zero, which gives Bote=0.
                sSqlJor = sSqlJor & ",Bote=" & Trim(CStr(CInt(paValores(0))))
            End If

            sSqlJor = sSqlJor & " WHERE idCompeQuiniela = " & Trim(Datos_Compe_Quiniela.idCompe)
            sSqlJor = sSqlJor & "   AND JornadaQuiniela = " & Trim(frmQuiniela.cb_JornadaQuiniela.SelectedItem.indice)

        Else
            ' Column order here must match the order of the values appended below: competition,
            ' matchday, collection, prizes, jackpot.
            sSqlJor = "INSERT INTO  Quiniela_Jornadas ("
            sSqlJor = sSqlJor & "idCompeQuiniela"
            sSqlJor = sSqlJor & ",JornadaQuiniela"
            sSqlJor = sSqlJor & ",Recaudacion"
            sSqlJor = sSqlJor & ",Premios"
            sSqlJor = sSqlJor & ",Bote"
            sSqlJor = sSqlJor & ")  VALUES ("
            sSqlJor = sSqlJor & Trim(Datos_Compe_Quiniela.idCompe)
            sSqlJor = sSqlJor & "," & Trim(frmQuiniela.cb_JornadaQuiniela.SelectedItem.indice)

            paValores = Split(Trim(txt_Recaudacion.Text), ",")
            If UBound(paValores) > 0 Then
                sSqlJor = sSqlJor & "," & Trim(paValores(0)) & "." & Trim(paValores(1))
            Else
                sSqlJor = sSqlJor & "," & Trim(CStr(CInt(paValores(0))))
            End If

            paValores = Split(Trim(txt_ParaPremios.Text), ",")
            If UBound(paValores) > 0 Then
                sSqlJor = sSqlJor & "," & Trim(paValores(0)) & "." & Trim(paValores(1))
            Else
                sSqlJor = sSqlJor & "," & Trim(CStr(CInt(paValores(0))))
            End If

            paValores = Split(Trim(txt_Bote.Text), ",")
            If UBound(paValores) > 0 Then
                sSqlJor = sSqlJor & "," & Trim(paValores(0)) & "." & Trim(paValores(1))
            Else
                sSqlJor = sSqlJor & "," & Trim(CStr(CInt(paValores(0))))
            End If

            sSqlJor = sSqlJor & ")"

        End If
        oData = Nothing

        Try
            oCmd = New Odbc.OdbcCommand(sSqlJor, odbcMysql)
            iResult = oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            oCmd = Nothing
        Catch myerror As Exception
            If oCmd IsNot Nothing Then oCmd.Dispose()
            oCmd = Nothing
            MsgBox("sql = " & Trim(sSqlJor) & ", Err: " & myerror.ToString)
            Exit Sub
        End Try

        ' This is reached only when every statement succeeded, since each failure exits earlier.
        frmQuiniela.Sacar_Xml_Quiniela()

        MsgBox("RECAUDACIÓN Y PREMIOS ACTUALIZADA", MsgBoxStyle.Information, "")
    End Sub

    ''' <summary>
    ''' Returns True only when every check passes. Each failure shows a message, focuses the
    ''' offending box and returns False, the initial value of fl_ret. From the dot replacement
    ''' onward the boxes are rewritten even if a later check fails.
    ''' </summary>
    Public Function Chequear_Campos_Entrada() As Boolean
        Dim fl_ret As Boolean = False

        ' IsNumeric follows the current culture's number format.
        If Trim(txt_Recaudacion.Text) = "" Or Not IsNumeric(txt_Recaudacion.Text) Then
            MsgBox("LA RECAUDACIÓN DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
            txt_Recaudacion.Focus()
            Exit Function
        End If
        ' CInt rounds, so a value that rounds to 0, such as 0,4 where the comma is the decimal
        ' separator, is rejected as zero too.
        If CInt(txt_Recaudacion.Text) = 0 Then
            MsgBox("LA RECAUDACIÓN NO PUEDE SER CERO", MsgBoxStyle.Exclamation, "")
            txt_Recaudacion.Focus()
            Exit Function
        End If

        If Trim(txt_ParaPremios.Text) = "" Or Not IsNumeric(txt_ParaPremios.Text) Then
            MsgBox("LO DESTINADO A PREMIOS DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
            txt_ParaPremios.Focus()
            Exit Function
        End If
        If CInt(txt_ParaPremios.Text) = 0 Then
            MsgBox("LO DESTINADO A PREMIOS NO PUEDE SER CERO", MsgBoxStyle.Exclamation, "")
            txt_ParaPremios.Focus()
            Exit Function
        End If

        ' The jackpot only has to be numeric. Unlike the collection and prizes, zero is allowed.
        If Trim(txt_Bote.Text) = "" Or Not IsNumeric(txt_Bote.Text) Then
            MsgBox("EL BOTE DEBE DE SER UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
            txt_Bote.Focus()
            Exit Function
        End If

        ' *** SI HAY CUALQUIER ACERTANTE, SE INDICAN LOS ACERTANTES, SI NO, NO INSERTA NI ACTUALIZA NADA ***
        Dim bLleno As Boolean = False
        Dim i As Int16

        For i = txtAcertantes.Length - 1 To 0 Step -1
            If Trim(txtAcertantes(i).Text) <> "" Then
                bLleno = True
                Exit For
            Else
                If Trim(txtPremios(i).Text) <> "" Then
                    bLleno = True
                    Exit For
                End If
            End If
        Next

        ' If any of the twelve boxes has text, all twelve must be numeric. If none do, the per-hit
        ' checks are skipped and the save writes only the totals.
        If bLleno = True Then
            For i = txtAcertantes.Length - 1 To 0 Step -1
                ' Checks run from index 5 down, so the first box reported is the highest hit count
                ' in error.
                If Trim(txtAcertantes(i).Text) = "" Or Not IsNumeric(txtAcertantes(i).Text) Then
                    MsgBox("DEBE DE INDICAR LOS ACERTANTES DE " & Trim(CStr(i + 10)) & " CON UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                    txtAcertantes(i).Focus()
                    Exit Function
                End If

                If Trim(txtPremios(i).Text) = "" Or Not IsNumeric(txtPremios(i).Text) Then
                    MsgBox("DEBE DE INDICAR EL PREMIO DE LOS ACERTANTES DE " & Trim(CStr(i + 10)) & " CON UN VALOR NUMÉRICO", MsgBoxStyle.Exclamation, "")
                    txtPremios(i).Focus()
                    Exit Function
                End If
            Next
        End If

        ' Dots become commas so that the checks below and the save code only deal with one
        ' separator. Example: "1.234,50" becomes "1,234,50", which splits into three parts and is
        ' rejected as having more than one decimal point.
        txt_Recaudacion.Text = Replace(txt_Recaudacion.Text, ".", ",")
        txt_ParaPremios.Text = Replace(txt_ParaPremios.Text, ".", ",")
        txt_Bote.Text = Replace(txt_Bote.Text, ".", ",")
        For i = txtAcertantes.Length - 1 To 0 Step -1
            txtAcertantes(i).Text = Replace(txtAcertantes(i).Text, ".", ",")
            txtPremios(i).Text = Replace(txtPremios(i).Text, ".", ",")
        Next

        ' *** TRAGA UNICAMENTE DOS DÍGITOS REALES MAX. CON COMA ***
        Dim paValores() As String
        ' One part is a whole number. Two parts allow at most two decimal digits, e.g. "12,345"
        ' fails because "345" has three. More parts mean more than one separator.
        paValores = txt_Recaudacion.Text.Split(",")
        Select Case paValores.Length
            Case 1
                ' *** SE HA INDICADO UN VALOR EXACTO, NO PUEDE LLEVAR DECIMALES ***
            Case 2
                ' *** TIENE COMA, LUEGO PUEDE TENER HASTA 2 DÍGITOS MAX REALES   ***
                If paValores(1).Length > 2 Then
                    MsgBox("LA RECAUDACIÓN NO PUEDE TENER MÁS DE 2 DECIMALES", MsgBoxStyle.Exclamation, "")
                    txt_Recaudacion.Focus()
                    Exit Function
                End If
            Case Else
                MsgBox("LA RECAUDACIÓN NO PUEDE TENER MÁS DE 1 PUNTO DECIMAL", MsgBoxStyle.Exclamation, "")
                txt_Recaudacion.Focus()
                Exit Function
        End Select

        ' *** TRAGA UNICAMENTE DOS DÍGITOS REALES MAX. CON COMA ***
        paValores = txt_ParaPremios.Text.Split(",")
        Select Case paValores.Length
            Case 1
                ' *** SE HA INDICADO UN VALOR EXACTO, NO PUEDE LLEVAR DECIMALES ***
            Case 2
                ' *** TIENE COMA, LUEGO PUEDE TENER HASTA 2 DÍGITOS MAX REALES   ***
                If paValores(1).Length > 2 Then
                    MsgBox("LO DESTINADO A PREMIOS NO PUEDE TENER MÁS DE 2 DECIMALES", MsgBoxStyle.Exclamation, "")
                    txt_ParaPremios.Focus()
                    Exit Function
                End If
            Case Else
                MsgBox("LO DESTINADO A PREMIOS NO PUEDE TENER MÁS DE 1 PUNTO DECIMAL", MsgBoxStyle.Exclamation, "")
                txt_ParaPremios.Focus()
                Exit Function
        End Select

        ' *** TRAGA UNICAMENTE DOS DÍGITOS REALES MAX. CON COMA ***
        paValores = txt_Bote.Text.Split(",")
        Select Case paValores.Length
            Case 1
                ' *** SE HA INDICADO UN VALOR EXACTO, NO PUEDE LLEVAR DECIMALES ***
            Case 2
                ' *** TIENE COMA, LUEGO PUEDE TENER HASTA 2 DÍGITOS MAX REALES   ***
                If paValores(1).Length > 2 Then
                    MsgBox("EL BOTE NO PUEDE TENER MÁS DE 2 DECIMALES", MsgBoxStyle.Exclamation, "")
                    txt_Bote.Focus()
                    Exit Function
                End If
            Case Else
                MsgBox("EL BOTE NO PUEDE TENER MÁS DE 1 PUNTO DECIMAL", MsgBoxStyle.Exclamation, "")
                txt_Bote.Focus()
                Exit Function
        End Select

        ' Winner counts may not contain a comma. Prize amounts follow the same two-decimal rule as
        ' the totals.
        For i = txtAcertantes.Length - 1 To 0 Step -1
            paValores = txtAcertantes(i).Text.Split(",")
            If paValores.Length > 1 Then
                ' *** TIENE COMA, NO PUEDE LLEVAR SI SON ACERTANTES           ***
                MsgBox("EL NÚMERO DE ACERTANTES DE " & Trim(CStr(i + 10)) & " NO PUEDE TENER DECIMALES ", MsgBoxStyle.Exclamation, "")
                txtAcertantes(i).Focus()
                Exit Function
            End If

            ' *** TRAGA UNICAMENTE DOS DÍGITOS REALES MAX. CON COMA ***
            paValores = txtPremios(i).Text.Split(",")
            Select Case paValores.Length
                Case 1
                    ' *** SE HA INDICADO UN VALOR EXACTO, NO PUEDE LLEVAR DECIMALES ***
                Case 2
                    ' *** TIENE COMA, LUEGO PUEDE TENER HASTA 2 DÍGITOS MAX REALES   ***
                    If paValores(1).Length > 2 Then
                        MsgBox("EL PREMIO DE LOS ACERTANTES DE " & Trim(CStr(i + 10)) & " NO PUEDE TENER MÁS DE 2 DECIMALES", MsgBoxStyle.Exclamation, "")
                        txtPremios(i).Focus()
                        Exit Function
                    End If
                Case Else
                    MsgBox("EL PREMIO DE LOS ACERTANTES DE " & Trim(CStr(i + 10)) & " NO PUEDE TENER MÁS DE 1 PUNTO DECIMAL", MsgBoxStyle.Exclamation, "")
                    txtPremios(i).Focus()
                    Exit Function
            End Select
        Next

        ' This is reached only after every field has passed, so the caller may go on to build SQL
        ' from the normalised text.
        fl_ret = True

        Return fl_ret
    End Function
 
End Class
