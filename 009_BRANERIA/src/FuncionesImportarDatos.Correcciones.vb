' One-off correction routines that read rows from the Noticias, CalendarioPruebas and Conceptos
' tables through the shared ODBC connection odbcMysql, rebuild a text field in each row and write
' it back with one UPDATE per row. Each routine follows the same path: fill a DataTable from a
' SELECT, loop over its rows, build the new string, then execute an UPDATE keyed on the row's id.
' Any database error shows a MsgBox and ends the routine, and rows already updated stay changed.
' The Get… functions are integer lookup tables that supply the replacement ids to the calendar and
' results corrections. The Where_In rewrites turn '#'-separated values into quoted "name"="value"
' pairs joined by "##".
Partial Module FuncionesImportarDatos
    ''' <summary>
    ''' Each results row keeps its data as key/value text in Noticia. The serie name read from that
    ''' text is looked up again with GetIdSerieUsingName, and the id found replaces the stored one.
    ''' </summary>
    Public Sub CorregirSerieEnResultados(ByVal idDeporte As Integer, ByVal idCompe As Integer)
        Dim tbltmp As DataTable
        Dim sqltmp As String
        Dim i As Integer
        Dim txtNoticia As String
        Dim idSerie As String
        Dim nbSerie As String
        Dim idSerieCorrecta As String
        sqltmp = "SELECT * FROM Noticias WHERE idSeccion = 5000"
        sqltmp = sqltmp & " AND idDeporte = " & Trim(idDeporte)
        sqltmp = sqltmp & " AND idCompe = " & Trim(idCompe)
        tbltmp = New DataTable
        Try
            Dim odbcData As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            odbcData.Fill(tbltmp)
            odbcData.Dispose()

        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' With zero rows the loop does not run and nothing is updated.
        For i = 0 To tbltmp.Rows.Count - 1 Step 1
            txtNoticia = Trim(tbltmp.Rows(i)("Noticia"))
            idSerie = GetCampoResultado(txtNoticia, "idSerie")
            nbSerie = GetCampoResultado(txtNoticia, "Serie")
            idSerieCorrecta = GetIdSerieUsingName(idDeporte, nbSerie)
            ' The search text is the quoted key form, so with old id 12 and correct id 15,
            ' "idSerie"="12" becomes "idSerie"="15". Text without that exact pattern is left
            ' unchanged.
            txtNoticia = Replace(txtNoticia, "idSerie""=""" & Trim(idSerie), "idSerie""=""" & Trim(idSerieCorrecta))
            sqltmp = "UPDATE Noticias SET "
            ' The corrected id is also written to FechaRevision. CorregirCalendarioPruebasNatacion
            ' reads that column back as the row's current serie value.
            sqltmp = sqltmp & "FechaRevision='" & Trim(idSerieCorrecta) & "'"
            sqltmp = sqltmp & ",Noticia='" & FormatMysqlText(txtNoticia) & "'"
            sqltmp = sqltmp & " WHERE idNoticia = " & Trim(tbltmp.Rows(i)("idNoticia"))
            Dim sqlInsert As New Odbc.OdbcCommand(sqltmp, odbcMysql)
            Try
                sqlInsert.ExecuteNonQuery()

            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
                Exit Sub
            Finally
                ' Finally disposes the command even when the Catch leaves the routine.
                sqlInsert.Dispose()
            End Try
        Next
        tbltmp = Nothing
    End Sub
    ''' <summary>
    ''' Ids 1 to 10 map to 98 to 107 (id plus 97) with phase 10, so 4 gives 101. Id 11 gives 0 with
    ''' phase 1 and name "Ninguna". Any other id returns 0 and leaves both ByRef arguments as the
    ''' caller passed them.
    ''' </summary>
    Public Function GetSerieIdVela(ByVal idVela As Integer, ByRef nbSerie As String, ByRef idCodFase As Integer) As Integer
        nbSerie = nbSerie
        GetSerieIdVela = 0
        Select Case idVela
            Case 1
                idCodFase = 10
                GetSerieIdVela = 98
            Case 2
                idCodFase = 10
                GetSerieIdVela = 99
            Case 3
                idCodFase = 10
                GetSerieIdVela = 100
            Case 4
                idCodFase = 10
                GetSerieIdVela = 101
            Case 5
                idCodFase = 10
                GetSerieIdVela = 102
            Case 6
                idCodFase = 10
                GetSerieIdVela = 103
            Case 7
                idCodFase = 10
                GetSerieIdVela = 104
            Case 8
                idCodFase = 10
                GetSerieIdVela = 105
            Case 9
                idCodFase = 10
                GetSerieIdVela = 106
            Case 10
                idCodFase = 10
                GetSerieIdVela = 107
            Case 11
                idCodFase = 1
                GetSerieIdVela = 0
                nbSerie = "Ninguna"
        End Select
    End Function
    ''' <summary>
    ''' Works only on the fixed competition and idCal 49. nbPrueba is a '#'-separated string. Fields
    ''' 0 to 2 and 4 are kept, field 3 is replaced by the serie id, any fields past 4 are dropped,
    ''' and a sixth field from GetTipoParticipante is appended. Fewer than five fields makes
    ''' items(4) throw outside any Try, so the error reaches the caller.
    ''' </summary>
    Public Sub CorregirCalendarioPruebasVela()
        Dim tbltmp As DataTable
        Dim sqltmp As String
        Dim i As Integer
        Dim txtNoticia As String
        Dim idCodFase As Integer
        Dim nbSerie As String
        Dim idSerieCorrecta As Integer
        Dim items() As String
        sqltmp = "SELECT * FROM CalendarioPruebas WHERE idCompe = 11006 AND idCal = 49"
        tbltmp = New DataTable
        Try
            Dim odbcData As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            odbcData.Fill(tbltmp)
            odbcData.Dispose()

        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For i = 0 To tbltmp.Rows.Count - 1 Step 1
            ' These are reset for each row because GetSerieIdVela leaves them untouched for
            ' unmatched ids, which would otherwise carry the previous row's values forward.
            nbSerie = ""
            idCodFase = 0
            idSerieCorrecta = GetSerieIdVela(tbltmp.Rows(i)("idPruebaUnico"), nbSerie, idCodFase)
            txtNoticia = Trim(tbltmp.Rows(i)("nbPrueba"))
            items = Split(txtNoticia, "#")
            ' Example: "a#b#c#x#e" with idPruebaUnico 3 becomes "a#b#c#100#e#" followed by the
            ' participant type.
            txtNoticia = items(0) & "#" & items(1) & "#" & items(2)
            txtNoticia = txtNoticia & "#" & Trim(idSerieCorrecta)
            txtNoticia = txtNoticia & "#" & items(4)
            txtNoticia = txtNoticia & "#" & Trim(GetTipoParticipante(49, tbltmp.Rows(i)("idPrueba")))
            sqltmp = "UPDATE CalendarioPruebas SET "
            ' The phase goes into Jornada and idPruebaUnico is set to 0. A second run therefore
            ' looks up 0, gets serie 0, and writes Jornada 0.
            sqltmp = sqltmp & "Jornada=" & Trim(idCodFase)
            sqltmp = sqltmp & ",idPruebaUnico=0"
            sqltmp = sqltmp & ",nbPrueba='" & FormatMysqlText(txtNoticia) & "'"
            sqltmp = sqltmp & " WHERE id=" & Trim(tbltmp.Rows(i)("id"))
            Dim sqlInsert As New Odbc.OdbcCommand(sqltmp, odbcMysql)
            Try
                sqlInsert.ExecuteNonQuery()

            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Next
        tbltmp = Nothing
    End Sub
    ''' <summary>
    ''' Reads every row of idCal 49, whatever the competition. It keeps the first five '#' fields
    ''' and replaces or appends the sixth with the current participant type, so running it again
    ''' gives the same text while GetTipoParticipante returns the same value. Rows with fewer than
    ''' five fields throw at items(4).
    ''' </summary>
    Public Sub CorregirCalendarioPruebasVelaIdTipoParticipante()
        Dim tbltmp As DataTable
        Dim sqltmp As String
        Dim i As Integer
        Dim txtNoticia As String
        Dim items() As String
        sqltmp = "SELECT * FROM CalendarioPruebas WHERE idCal = 49"
        tbltmp = New DataTable
        Try
            Dim odbcData As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            odbcData.Fill(tbltmp)
            odbcData.Dispose()

        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For i = 0 To tbltmp.Rows.Count - 1 Step 1
            txtNoticia = Trim(tbltmp.Rows(i)("nbPrueba"))
            items = Split(txtNoticia, "#")
            txtNoticia = items(0) & "#" & items(1) & "#" & items(2) & "#" & items(3) & "#" & items(4)
            txtNoticia = txtNoticia & "#" & Trim(GetTipoParticipante(49, tbltmp.Rows(i)("idPrueba")))
            sqltmp = "UPDATE CalendarioPruebas SET "
            sqltmp = sqltmp & "nbPrueba='" & FormatMysqlText(txtNoticia) & "'"
            sqltmp = sqltmp & " WHERE id=" & Trim(tbltmp.Rows(i)("id"))
            Dim sqlInsert As New Odbc.OdbcCommand(sqltmp, odbcMysql)
            Try
                sqlInsert.ExecuteNonQuery()

            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Next
        tbltmp = Nothing
    End Sub
    ''' <summary>
    ''' Moves prueba 239 to 127, first in the calendar and then in the matching results rows. If the
    ''' calendar update fails, the Noticias rows are not touched.
    ''' </summary>
    Public Sub CorregirCalendarioPrueba230Vela()
        Dim tbltmp As DataTable
        Dim sqltmp As String
        Dim i As Integer
        Dim txtNoticia As String
        sqltmp = "UPDATE  CalendarioPruebas SET idPrueba= 127 " & " WHERE idCompe = 11006 AND idCal = 49 AND idPrueba = 239"
        Dim sqlInsert As New Odbc.OdbcCommand(sqltmp, odbcMysql)
        Try
            sqlInsert.ExecuteNonQuery()

        Catch ex As Exception
            MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
            Exit Sub
        End Try
        sqltmp = "SELECT * FROM Noticias WHERE idSeccion = 5000 AND idCompe = 11006 AND idDeporte = 49 AND Titulo = '239'"
        tbltmp = New DataTable
        Try
            Dim odbcData As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            odbcData.Fill(tbltmp)
            odbcData.Dispose()

        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For i = 0 To tbltmp.Rows.Count - 1 Step 1
            txtNoticia = Trim(tbltmp.Rows(i)("Noticia"))
            ' Only the unquoted form idPrueba=239 inside the text is rewritten. Titulo is changed
            ' to match, so these rows no longer meet the SELECT's Titulo filter.
            txtNoticia = Replace(txtNoticia, "idPrueba=239", "idPrueba=127")
            sqltmp = "UPDATE  Noticias SET "
            sqltmp = sqltmp & "Titulo='127'"
            sqltmp = sqltmp & ",Noticia='" & FormatMysqlText(txtNoticia) & "'"
            sqltmp = sqltmp & " WHERE idNoticia=" & Trim(tbltmp.Rows(i)("idNoticia"))
            ' The command variable from the calendar update is reused for each results row.
            sqlInsert = New Odbc.OdbcCommand(sqltmp, odbcMysql)
            Try
                sqlInsert.ExecuteNonQuery()

            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Next
        tbltmp = Nothing
    End Sub
    ''' <summary>
    ''' The name defaults to "Serie n", and the phase is always set to 0. Ids 1 to 9 map to 47 and
    ''' 51 to 58, 10 maps to 48, 11 maps to 49 with name "Ninguna", and 12 maps to 50. For example,
    ''' 2 gives 51 with "Serie 2", and any other id gives 0.
    ''' </summary>
    Public Function GetSerieIdNatacion(ByVal idNatacion As Integer, ByRef nbSerie As String, ByRef idCodFase As Integer) As Integer
        nbSerie = "Serie " & Trim(idNatacion)
        GetSerieIdNatacion = 0
        idCodFase = 0
        Select Case idNatacion
            Case 1
                GetSerieIdNatacion = 47
            Case 2
                GetSerieIdNatacion = 51
            Case 3
                GetSerieIdNatacion = 52
            Case 4
                GetSerieIdNatacion = 53
            Case 5
                GetSerieIdNatacion = 54
            Case 6
                GetSerieIdNatacion = 55
            Case 7
                GetSerieIdNatacion = 56
            Case 8
                GetSerieIdNatacion = 57
            Case 9
                GetSerieIdNatacion = 58
            Case 10
                GetSerieIdNatacion = 48
            Case 11
                GetSerieIdNatacion = 49
                nbSerie = "Ninguna"
            Case 12
                GetSerieIdNatacion = 50
        End Select
    End Function
    ''' <summary>
    ''' Uses FechaRevision as the row's current serie number and passes it to GetSerieIdNatacion.
    ''' </summary>
    Public Sub CorregirCalendarioPruebasNatacion()
        Dim tbltmp As DataTable
        Dim sqltmp As String
        Dim i As Integer
        Dim txtNoticia As String
        Dim idCodFase As Integer
        Dim nbSerie As String
        Dim idSerieCorrecta As Integer
        sqltmp = "SELECT * FROM Noticias WHERE idSeccion = 5000 AND idCompe = 11006 AND idDeporte = 36"
        tbltmp = New DataTable
        Try
            Dim odbcData As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            odbcData.Fill(tbltmp)
            odbcData.Dispose()

        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For i = 0 To tbltmp.Rows.Count - 1 Step 1
            nbSerie = ""
            idCodFase = 0
            ' The column value is converted to Integer at the call. A value that cannot convert
            ' throws outside any Try, and the error reaches the caller.
            idSerieCorrecta = GetSerieIdNatacion(tbltmp.Rows(i)("FechaRevision"), nbSerie, idCodFase)
            txtNoticia = Trim(tbltmp.Rows(i)("Noticia"))
            ' Rewrites the unquoted form inside the text, so idSerie=2 becomes idSerie=51.
            txtNoticia = Replace(txtNoticia, "idSerie=" + tbltmp.Rows(i)("FechaRevision"), "idSerie=" & Trim(idSerieCorrecta))
            sqltmp = "UPDATE  Noticias SET "
            ' FechaRevision is overwritten with the new id. On a second run 51 is outside 1 to 12,
            ' so those rows would be set to 0.
            sqltmp = sqltmp & "FechaRevision='" & Trim(idSerieCorrecta) & "'"
            sqltmp = sqltmp & ",Noticia='" & FormatMysqlText(txtNoticia) & "'"
            sqltmp = sqltmp & " WHERE idNoticia=" & Trim(tbltmp.Rows(i)("idNoticia"))
            Dim sqlInsert As New Odbc.OdbcCommand(sqltmp, odbcMysql)
            Try
                sqlInsert.ExecuteNonQuery()

            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Next
        tbltmp = Nothing
    End Sub
    ''' <summary>
    ''' Maps old subprueba ids to new ones: 24 to 26, 25 to 27, 26 to 29, 27 to 32 and 99 to 31.
    ''' Every other id gives 0.
    ''' </summary>
    Public Function GetIsSubpruebaPentalon(ByVal idSubPruebaAntigua As Integer) As Integer
        GetIsSubpruebaPentalon = 0
        Select Case idSubPruebaAntigua
            Case 27
                GetIsSubpruebaPentalon = 32
            Case 26
                GetIsSubpruebaPentalon = 29
            Case 25
                GetIsSubpruebaPentalon = 27
            Case 24
                GetIsSubpruebaPentalon = 26
            Case 99
                GetIsSubpruebaPentalon = 31
        End Select
    End Function
    ''' <summary>
    ''' For each Conceptos row of the given type, rebuilds Where_In from "name=value" items split on
    ''' '#'. Example: "idDeporte=5#Deporte=X" becomes "idDeporte"="5"##"Deporte"="X". The outer Try
    ''' reports errors outside the SELECT and UPDATE blocks.
    ''' </summary>
    Public Sub ReformarConceptos(ByVal idTipo As Integer)
        Try
            Dim tbltmp As DataTable
            Dim sqltmp As String
            Dim i As Integer
            Dim where_In As String
            Dim items() As String
            Dim itemIn As String
            Dim cmpIn As String
            Dim valIn As String
            Dim item As Short
            Dim pos As Short
            sqltmp = "SELECT * FROM Conceptos WHERE idTipo= " & Trim(idTipo)
            tbltmp = New DataTable
            Try
                Dim odbcData As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                odbcData.Fill(tbltmp)
                odbcData.Dispose()

            Catch ex As Exception
                MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            For i = 0 To tbltmp.Rows.Count - 1 Step 1
                where_In = Trim(tbltmp.Rows(i)("Where_In"))
                itemIn = ""
                ' Text already joined with "##" splits into empty items between the pairs, and
                ' these are skipped. Its pairs still contain '=', so a second run wraps them in
                ' another layer of quotes.
                items = Split(where_In, "#")
                For item = 0 To UBound(items)
                    ' InStr returns the first '=' (1-based), so everything after it, including
                    ' further '=' signs, belongs to the value.
                    pos = InStr(items(item), "=")
                    If pos > 0 Then
                        cmpIn = Mid(items(item), 1, pos - 1)
                        valIn = Mid(items(item), pos + 1)
                        ' The first pair starts the string, and later pairs are prefixed with
                        ' "##". Items without '=' are dropped, so a row with none is saved as an
                        ' empty Where_In.
                        If itemIn = "" Then
                            itemIn = """" & cmpIn & """=""" & valIn & """"
                        Else
                            itemIn = itemIn & "##" & """" & cmpIn & """=""" & valIn & """"
                        End If
                    Else
                        pos = pos
                    End If
                Next
                sqltmp = "UPDATE Conceptos SET " & "Where_In='" & FormatMysqlText(itemIn) & "'"
                sqltmp = sqltmp & " WHERE idTipo= " & Trim(idTipo) & " AND idConcepto = " & Trim(tbltmp.Rows(i)("idConcepto"))
                Dim sqlInsert As New Odbc.OdbcCommand(sqltmp, odbcMysql)
                Try
                    sqlInsert.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try
            Next
            tbltmp = Nothing
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Fields are labelled by position rather than parsed. Fields 0 to 4 become idDeporte, Deporte,
    ''' idModalidades, idTipo and Competicion, and extra fields are dropped. Fewer than five fields
    ''' throws, and with no outer Try the error reaches the caller.
    ''' </summary>
    Public Sub ReformarConcepto36(ByVal idTipo As Integer)
        Dim tbltmp As DataTable
        Dim sqltmp As String
        Dim i As Integer
        Dim items() As String
        Dim itemin As String
        ' The SELECT fixes the type at 36 while the UPDATE filters on the idTipo argument, so the
        ' argument must be 36 for the new text to land on the rows that were read.
        sqltmp = "SELECT * FROM Conceptos WHERE idTipo= 36"
        tbltmp = New DataTable
        Try
            Dim odbcData As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            odbcData.Fill(tbltmp)
            odbcData.Dispose()

        Catch ex As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For i = 0 To tbltmp.Rows.Count - 1 Step 1
            items = Split(Trim(tbltmp.Rows(i)("Where_In")), "#")
            itemin = """idDeporte""=""" & items(0) & """"
            itemin = itemin & "##""Deporte""=""" & items(1) & """"
            itemin = itemin & "##""idModalidades""=""" & items(2) & """"
            itemin = itemin & "##""idTipo""=""" & items(3) & """"
            itemin = itemin & "##""Competicion""=""" & items(4) & """"
            sqltmp = "UPDATE Conceptos SET " & "Where_In='" & FormatMysqlText(itemin) & "'"
            sqltmp = sqltmp & " WHERE idTipo= " & Trim(idTipo) & " AND idConcepto = " & Trim(tbltmp.Rows(i)("idConcepto"))
            Dim sqlInsert As New Odbc.OdbcCommand(sqltmp, odbcMysql)
            Try
                sqlInsert.ExecuteNonQuery()

            Catch ex As Exception
                MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        Next
        tbltmp = Nothing
    End Sub
    ''' <summary>
    ''' Same positional rebuild for type 37 with six fields: idDeporte, idPrueba, Prueba,
    ''' SubPruebas, idTipo and Orden. The SELECT again fixes the type, so idTipo must be 37 for the
    ''' updates to match the rows read.
    ''' </summary>
    Public Sub ReformarConcepto37(ByVal idTipo As Integer)
        Try
            Dim tbltmp As DataTable
            Dim sqltmp As String
            Dim i As Integer
            Dim items() As String
            Dim itemin As String
            sqltmp = "SELECT * FROM Conceptos WHERE idTipo= 37"
            tbltmp = New DataTable
            Try
                Dim odbcData As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                odbcData.Fill(tbltmp)
                odbcData.Dispose()

            Catch ex As Exception
                MsgBox(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            For i = 0 To tbltmp.Rows.Count - 1 Step 1
                ' A row with fewer than six fields throws at items(5). The outer Try shows that
                ' error and stops the loop, and the rows before it stay updated.
                items = Split(Trim(tbltmp.Rows(i)("Where_In")), "#")
                itemin = """idDeporte""=""" & items(0) & """"
                itemin = itemin & "##""idPrueba""=""" & items(1) & """"
                itemin = itemin & "##""Prueba""=""" & items(2) & """"
                itemin = itemin & "##""SubPruebas""=""" & items(3) & """"
                itemin = itemin & "##""idTipo""=""" & items(4) & """"
                itemin = itemin & "##""Orden""=""" & items(5) & """"
                sqltmp = "UPDATE Conceptos SET " & "Where_In='" & FormatMysqlText(itemin) & "'"
                sqltmp = sqltmp & " WHERE idTipo= " & Trim(idTipo) & " AND idConcepto = " & Trim(tbltmp.Rows(i)("idConcepto"))
                Dim sqlInsert As New Odbc.OdbcCommand(sqltmp, odbcMysql)
                Try
                    sqlInsert.ExecuteNonQuery()

                Catch ex As Exception
                    MsgBox("sql = " & Trim(sqltmp) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try
            Next
            tbltmp = Nothing
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
End Module
