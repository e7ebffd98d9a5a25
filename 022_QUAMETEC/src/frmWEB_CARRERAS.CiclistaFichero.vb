' Matches the riders of a race classification grid (dgv) against the riders registered for the
' chosen competition, and starts the import of a classification text file into that grid.
' Button1_Click_1 first requires a competition, a stage and a test to be selected, then hands the
' chosen file and the grid column numbers taken from the text boxes to
' ImportarClasificacionArchivoTxtGiro. Buscar_Ciclista_por_WebNombre works on one grid row,
' reading its name from column txtColNom and querying the ODBC connection odbcMysql filtered by
' cbCom's selected competition. Both methods therefore depend on cbCom having a selected item.
Imports System.Data.Odbc


Partial Public Class frmWEB_CARRERAS
    Inherits System.Windows.Forms.Form


''' <summary>
''' Returns True when no registered rider matches the name or the lookup fails; a match fills columns 10 to 13 of
''' the row.
''' </summary>
Public Function Buscar_Ciclista_por_WebNombre(ByVal iRowd As Integer) As Boolean
        Dim Nombre As String = ""
        Dim Apellido As String = ""
        Dim sw_no_encontrado As Boolean = False
        Dim NombreCompleto As String
        Dim Pos As Int16

        NombreCompleto = Trim(dgv.Item(CShort(txtColNom.Text), iRowd).Value)
        ' For "P.Sagan (SVK)" this gives Apellido "P" and Nombre "Sagan (SVK)", which step 47
        ' trims to "Sagan". Only the first two dot-separated parts are used.
        If InStr(NombreCompleto, ".") > 0 Then
            'el webcorredor está separado con el punto                    
            Dim datos() As String = NombreCompleto.Split(".")
            Apellido = datos(0)
            Nombre = datos(1)
        Else
            ' With no dot, Apellido stays empty, so step 88 can only match rows whose nbJugador is
            ' empty.
            Apellido = ""
            Nombre = NombreCompleto

        End If

        ' The flag starts as True, so any early exit before a match reports the rider as not
        ' found.
        sw_no_encontrado = True

        '----------------------------------------------------------
        '       elimino caracteres extraños 
        '----------------------------------------------------------
        Apellido = Trim(Replace(Apellido, Chr(194), ""))
        Apellido = Trim(Replace(Apellido, Chr(160), ""))

        Nombre = Trim(Replace(Nombre, Chr(194), ""))
        Nombre = Trim(Replace(Nombre, Chr(160), ""))
        Nombre = Trim(Replace(Nombre, "'", ""))
        'presento apellidos y me falta el nombre

        Pos = InStr(Nombre, "(")
        ' Everything from the first "(" on is dropped, so a suffix in brackets does not reach the
        ' LIKE search.
        If Pos > 0 Then
            Nombre = Trim(Mid(Nombre, 1, Pos - 1))
        End If

        Dim sql5 As String
        'busco si el corredor está identificado
        sql5 = "SELECT IFNULL(JUG.nbJugador, '')   as nbJugador  "
        sql5 = sql5 & ", IFNULL(JUG.ncJugador, '')  as ncJugador  "
        sql5 = sql5 & ", IFNULL(JUG.Pais, 'ZZZ')    as Pais "
        sql5 = sql5 & ", IFNULL(TEM.idJugador, 0)    as idJugador "
        sql5 = sql5 & ", IFNULL(TEM.idEquipo, 0)    as idEquipo "
        sql5 = sql5 & ", IFNULL(EQU.nbEquipo, '')   as nbEquipo  "
        sql5 = sql5 & ", IFNULL(EQU.abrEquipo, '')  as abrEquipo "
        sql5 = sql5 & " FROM JugadoresTemporadas TEM"
        sql5 = sql5 & " LEFT OUTER JOIN Jugadores JUG  ON JUG.idJugador = TEM.idJugador"
        sql5 = sql5 & " LEFT OUTER JOIN Equipos   EQU  ON EQU.idEquipo  = TEM.idEquipo"
        Dim sIdCompe As String = Trim(cbCom.SelectedItem.indice)
        sql5 = sql5 & " WHERE idCompe = ?"
        ' Both values are bound as ODBC "?" parameters in the order they are added below, so the
        ' order of the AddWithValue calls must match these placeholders.
        sql5 = sql5 & "   AND JUG.webJugador LIKE ?"

        Dim dtNombres As New DataTable
        Dim daNombres As OdbcDataAdapter = Nothing

        Try
            daNombres = New OdbcDataAdapter(sql5, odbcMysql)
            daNombres.SelectCommand.Parameters.AddWithValue("idCompe", sIdCompe)
            ' The name is wrapped in "%" wildcards, so "Sagan" also matches any webJugador that
            ' merely contains it. Several rows can come back, and step 88 chooses among them.
            daNombres.SelectCommand.Parameters.AddWithValue("webJugador", "%" & Trim(Nombre) & "%")
            daNombres.Fill(dtNombres)
        Catch ex As Exception
            ' After the message the function returns True and leaves the row colours as they
            ' were.
            MsgBox(", sqltmp = " & sql5 & ". Err: " & ex.ToString)
            GoTo LeerSiguienteRegistroGanadores
        Finally
            If daNombres IsNot Nothing Then
                daNombres.SelectCommand.Dispose()
                daNombres.Dispose()
            End If
        End Try

        If dtNombres.Rows.Count > 0 Then
            For j = 0 To dtNombres.Rows.Count - 1
                ' Apellido is compared with only the first character of nbJugador, so a dotted
                ' name matches only when its part before the dot is that single initial. The first
                ' matching row wins.
                If Mid(Trim(dtNombres.Rows(j).Item("nbJugador")), 1, 1) = Trim(Apellido) Then
                    '-----------------------------
                    '   grabo
                    '-----------------------------
                    dgv.Item(CShort(txtColNom.Text), iRowd).Value = Trim(dtNombres.Rows(j).Item("ncJugador"))
                    dgv.Item(10, iRowd).Value = Trim(dtNombres.Rows(j).Item("idJugador"))
                    dgv.Item(11, iRowd).Value = Trim(dtNombres.Rows(j).Item("idEquipo"))
                    dgv.Item(12, iRowd).Value = Trim(dtNombres.Rows(j).Item("abrEquipo"))
                    dgv.Item(13, iRowd).Value = Trim(dtNombres.Rows(j).Item("Pais"))

                    ' White and black undo any red marking left from an earlier failed lookup of
                    ' this row.
                    dgv.Item(CShort(txtColNom.Text), iRowd).Style.BackColor = Color.White
                    dgv.Item(CShort(txtColNom.Text), iRowd).Style.ForeColor = Color.Black
                    sw_no_encontrado = False
                    Exit For
                End If
            Next
        End If
        If sw_no_encontrado Then
            '-----------------------------
            '   marco en ROJO
            '-----------------------------
            dgv.Item(CShort(txtColNom.Text), iRowd).Style.BackColor = Color.Red
            dgv.Item(CShort(txtColNom.Text), iRowd).Style.ForeColor = Color.White
            ' Column 15 keeps the cleaned name that was searched for, so the red row shows what
            ' failed to match.
            dgv.Item(15, iRowd).Value = Trim(Apellido) & " " & Trim(Nombre)

            sw_no_encontrado = True

        End If
        dtNombres = Nothing

LeerSiguienteRegistroGanadores:

        '
        Buscar_Ciclista_por_WebNombre = sw_no_encontrado

    End Function

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        If cbCom.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA COMPETICIÓN")
            Exit Sub
        End If

        If cbJor.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA ETAPA")
            Exit Sub
        End If

        If cbPruUnico.SelectedIndex < 0 Then
            MsgBox("DEBE DE ELEGIR UNA PRUEBA")
            Exit Sub
        End If

        OpenFileDialog1.DefaultExt = ".txt"
        OpenFileDialog1.Filter = "txt documents (.txt)|*.txt"
        OpenFileDialog1.FileName = ""

        If OpenFileDialog1.ShowDialog() <> DialogResult.Cancel Then
            Dim filetmp As String = OpenFileDialog1.FileName

            Dim Npto As Integer

            ' The result is treated as the count of riders left unidentified; any value above zero
            ' blocks saving until the file is corrected and loaded again.
            Npto = ImportarClasificacionArchivoTxtGiro(idDeporte, filetmp, dgv, cbPruUnico.SelectedItem.indice, txtColPto.Text, txtColNom.Text, 3, txtColRes.Text)

            If Npto > 0 Then
                MsgBox("HAY CORREDORES NO IDENTIFICADOS (Marcados en rojo). CORRIGE SU NOMBRE Y VUELVE A CARGAR.", 16, "Atención")
                ' btnGrabar is enabled only after a load that reports no unidentified riders.
                btnGrabar.Enabled = False
            Else
                MsgBox("Datos cargados.", 64, "Atención")
                btnGrabar.Enabled = True
            End If

        End If

    End Sub


End Class
