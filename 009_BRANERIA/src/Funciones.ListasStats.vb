' Fills WinForms list boxes and combo boxes from the Conceptos table through the shared ODBC
' connection odbcMysql, and builds attribute strings and new ids for Conceptos rows. Each loader
' clears the chosen control and runs one SELECT built by string concatenation. It then wraps each
' row in an EListaIntChar that carries the display text, the idConcepto and a string of
' "key"="value" pairs joined by "##", and finally clears the selection. Cargar_Fases_Stats and
' Cargar_Series_Stats both match nbConceptoGsm against idPrueba, and Cargar_Series_Stats also
' matches HistoricoRes against idFase. A failed query shows a message box with the SQL and the
' error, then leaves the method.
Partial Module Funciones

    ''' <summary>
    ''' Loads Conceptos rows of type Especialidades_ModalidadesStats whose idConceptoElvitra equals
    ''' iDeporte and whose HistoricoRes text equals idModalidad. They go into controlLista when
    ''' sTipo is "L" or into controlCombo when it is "C", in any letter case. Any other sTipo leaves
    ''' both controls untouched, though the query still runs. Only the control named by sTipo is
    ''' used, so the other may be Nothing.
    ''' </summary>
    Public Sub Cargar_Pruebas_Stats(ByVal controlLista As System.Windows.Forms.ListBox, _
                              ByVal controlCombo As System.Windows.Forms.ComboBox, _
                              ByVal sTipo As String, _
                                 ByVal iDeporte As Integer, _
                                 ByVal idModalidad As Integer)
        '
        'CARGAR DE ARRAY LISTA O COMBO SEGUN SEA CharO N
        'sTipo = L = lista    C = combo
        Dim ds As DataTable
        Dim sql As String
        Dim i As Integer
        Dim sAtributos As String
        Dim sExtra As String
        Dim sajuste As String

        If_lista_limpiar_map:
        ' Clearing happens before the query, so a failed query leaves the control empty rather
        ' than showing stale items.
        Select Case UCase(sTipo)
            Case "L"
                controlLista.Text = ""
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Text = ""
                controlCombo.Items.Clear()
        End Select

        sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(TipoConceptos.Especialidades_ModalidadesStats)
        sql = sql & " AND idConceptoElvitra = " & Trim(iDeporte)
        ' HistoricoRes is compared as quoted text, so an idModalidad of 4 becomes '4' in the SQL.
        sql = sql & " AND HistoricoRes ='" & Trim(idModalidad) & "'"
        ' Keeps only rows whose Where_In contains the fixed pattern or is empty; rows with any
        ' other Where_In text are never listed.
        sql = sql & " AND (Where_In LIKE '%#2020-%' " & " Or Where_In ='')"
        sql = sql & " ORDER BY nbConcepto"

        ds = New DataTable
        Try
            Dim adMysql As New Odbc.OdbcDataAdapter(sql, odbcMysql)
            adMysql.Fill(ds)
            adMysql.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        ' Each attribute string has the form "idDeporte"="x"##"idTipoParticipante"="y"##...; an
        ' idConceptoElvitra of 5 gives a first pair of "idDeporte"="5". idDeporteStats is taken
        ' from nbConceptoGsm, not from idConceptoElvitra.
        For i = 0 To ds.Rows.Count - 1
            sAtributos = """idDeporte""=" & """" & Trim(ds.Rows(i).Item("idConceptoElvitra")) & """"
            sAtributos = sAtributos & "##" & """idTipoParticipante""=" & """" & Trim(ds.Rows(i).Item("idTipoParticipante")) & """"
            sAtributos = sAtributos & "##" & """" & "idDeporteStats" & """=" & """" & Trim(ds.Rows(i).Item("nbConceptoGsm")) & """"
            sAtributos = sAtributos & "##" & """" & "idModalidad" & """=" & """" & Trim(ds.Rows(i).Item("HistoricoRes")) & """"
            sAtributos = sAtributos & "##" & """" & "idTipoEnfrentamiento" & """=" & """" & Trim(ds.Rows(i).Item("abrConceptoElvitra")) & """"
            '
            Select Case UCase(sTipo)
                Case "L"
                    ' The display text is the trimmed nbConcepto, and the item's id is idConcepto
                    ' as the row returns it.
                    controlLista.Items.Add(New EListaIntChar((Trim(ds.Rows(i).Item("nbConcepto"))), ds.Rows(i).Item("idConcepto"), sAtributos))
                Case "C"
                    controlCombo.Items.Add(New EListaIntChar((Trim(ds.Rows(i).Item("nbConcepto"))), ds.Rows(i).Item("idConcepto"), sAtributos))
            End Select
        Next
        ds = Nothing

        ' Setting SelectedIndex to -1 and clearing Text leaves nothing chosen after a reload, so
        ' the user must pick again.
        Select Case UCase(sTipo)
            Case "L"
                controlLista.SelectedIndex = -1
                controlLista.Text = ""
            Case "C"
                controlCombo.SelectedIndex = -1
                controlCombo.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' Loads Conceptos rows of type FasesStats whose idConceptoElvitra equals iDeporte and whose
    ''' nbConceptoGsm text equals idPrueba. Rows are limited to HistoricoRes values of '3', '8' or
    ''' empty and to a non-empty nbConcepto. The control is chosen by sTipo in the same way as in
    ''' Cargar_Pruebas_Stats.
    ''' </summary>
    Public Sub Cargar_Fases_Stats(ByVal controlLista As System.Windows.Forms.ListBox, _
                              ByVal controlCombo As System.Windows.Forms.ComboBox, _
                              ByVal sTipo As String, _
                                 ByVal iDeporte As Integer, _
                                 ByVal idPrueba As Integer)
        '
        'CARGAR DE ARRAY LISTA O COMBO SEGUN SEA CharO N
        'sTipo = L = lista    C = combo
        Dim ds As DataTable
        Dim sql As String
        Dim i As Integer
        Dim sAtributos As String
        Dim sExtra As String
        Dim sajuste As String

        If_lista_limpiar_map:
        Select Case UCase(sTipo)
            Case "L"
                controlLista.Text = ""
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Text = ""
                controlCombo.Items.Clear()
        End Select

        sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(TipoConceptos.FasesStats)
        sql = sql & " AND idConceptoElvitra = " & Trim(iDeporte)
        ' idPrueba is compared as quoted text against nbConceptoGsm, so a value of 12 becomes
        ' '12'.
        sql = sql & " AND nbConceptoGsm ='" & Trim(idPrueba) & "'"
        sql = sql & " AND HistoricoRes IN ('3','8','')" & " AND nbConcepto <> ''"
        sql = sql & " AND (Where_In LIKE '%#2020-%'" & " Or Where_In ='')"
        sql = sql & " ORDER BY nbConcepto"

        ds = New DataTable
        Try
            Dim adMysql As New Odbc.OdbcDataAdapter(sql, odbcMysql)
            adMysql.Fill(ds)
            adMysql.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        ' The attributes carry idDeporte, idPrueba (from nbConceptoGsm) and ClfGeneral (from
        ' HistoricoRes), so each item keeps whichever of the allowed HistoricoRes values its row
        ' had.
        For i = 0 To ds.Rows.Count - 1
            sAtributos = """idDeporte""=" & """" & Trim(ds.Rows(i).Item("idConceptoElvitra")) & """"
            sAtributos = sAtributos & "##" & """" & "idPrueba" & """=" & """" & Trim(ds.Rows(i).Item("nbConceptoGsm")) & """"
            sAtributos = sAtributos & "##" & """" & "ClfGeneral" & """=" & """" & Trim(ds.Rows(i).Item("HistoricoRes")) & """"

            Select Case UCase(sTipo)
                Case "L"
                    ' Items show abrConcepto while the query orders by nbConcepto, so the shown
                    ' labels need not appear in alphabetical order.
                    controlLista.Items.Add(New EListaIntChar((Trim(ds.Rows(i).Item("abrConcepto"))), ds.Rows(i).Item("idConcepto"), sAtributos))
                Case "C"
                    controlCombo.Items.Add(New EListaIntChar((Trim(ds.Rows(i).Item("abrConcepto"))), ds.Rows(i).Item("idConcepto"), sAtributos))
            End Select
        Next
        ds = Nothing

        Select Case UCase(sTipo)
            Case "L"
                controlLista.SelectedIndex = -1
                controlLista.Text = ""
            Case "C"
                controlCombo.SelectedIndex = -1
                controlCombo.Text = ""
        End Select
    End Sub
    ''' <summary>
    ''' Loads Conceptos rows of type JornadasStats that match iDeporte, idFase (against
    ''' Historicores) and idPrueba (against nbConceptoGsm). If no row matches, it numbers items from
    ''' generic template rows instead. The control is chosen by sTipo in the same way as in
    ''' Cargar_Pruebas_Stats.
    ''' </summary>
    Public Sub Cargar_Series_Stats(ByVal controlLista As System.Windows.Forms.ListBox, _
                            ByVal controlCombo As System.Windows.Forms.ComboBox, _
                            ByVal sTipo As String, _
                               ByVal iDeporte As Integer, _
                               ByVal idPrueba As Integer, _
                               ByVal idFase As Integer)
        '
        'CARGAR DE ARRAY LISTA O COMBO SEGUN SEA CharO N
        'sTipo = L = lista    C = combo
        Dim ds As DataTable
        Dim sql As String
        Dim i As Integer
        Dim sAtributos As String
        Dim sExtra As String
        Dim sajuste As String
        '
        If_lista_limpiar_map:
        Select Case UCase(sTipo)
            Case "L"
                controlLista.Text = ""
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Text = ""
                controlCombo.Items.Clear()
        End Select

        sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(TipoConceptos.JornadasStats)
        sql = sql & " AND idConceptoElvitra = " & Trim(iDeporte)
        sql = sql & " AND Historicores ='" & Trim(idFase) & "'"
        sql = sql & " AND nbConceptoGsm ='" & Trim(idPrueba) & "'"
        sql = sql & " ORDER BY nbConcepto"

        ds = New DataTable
        Try
            Dim adMysql As New Odbc.OdbcDataAdapter(sql, odbcMysql)
            adMysql.Fill(ds)
            adMysql.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        ' Only an empty result triggers the fallback. If rows exist but every abrConcepto is
        ' blank, the control stays empty instead.
        If ds.Rows.Count > 0 Then
            For i = 0 To ds.Rows.Count - 1
                ' Rows with a blank abrConcepto are skipped, because that field is the label shown
                ' in the control.
                If Trim(ds.Rows(i).Item("abrConcepto")) <> "" Then
                    sAtributos = """idDeporte""=" & """" & Trim(ds.Rows(i).Item("idConceptoElvitra")) & """"
                    sAtributos = sAtributos & "##" & """" & "idPrueba" & """=" & """" & Trim(ds.Rows(i).Item("nbConceptoGsm")) & """"
                    sAtributos = sAtributos & "##" & """" & "idFase" & """=" & """" & Trim(ds.Rows(i).Item("HistoricoRes")) & """"
                    ' idEvent comes from abrConceptoElvitra and ClfFase comes from
                    ' idTipoParticipante, even though other loaders here put these columns under
                    ' different keys.
                    sAtributos = sAtributos & "##" & """idEvent""=" & """" & Trim(ds.Rows(i).Item("abrConceptoElvitra")) & """"
                    sAtributos = sAtributos & "##" & """" & "ClfFase" & """=" & """" & Trim(ds.Rows(i).Item("idTipoParticipante")) & """"

                    Select Case UCase(sTipo)
                        Case "L"
                            controlLista.Items.Add(New EListaIntChar((Trim(ds.Rows(i).Item("abrConcepto"))), ds.Rows(i).Item("idConcepto"), sAtributos))
                        Case "C"
                            controlCombo.Items.Add(New EListaIntChar((Trim(ds.Rows(i).Item("abrConcepto"))), ds.Rows(i).Item("idConcepto"), sAtributos))
                    End Select
                End If

            Next
        Else
            '----> el ARRAY JORNADAS NO EXISTE EN BBDD, CREARLOS  1-20
            ds = Nothing

            ' Template rows are those with idConceptoElvitra 0 and Historicores '0'. Only how many
            ' there are is used; their column values are not read.
            sql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(TipoConceptos.JornadasStats)
            sql = sql & " AND idConceptoElvitra = 0"
            sql = sql & " AND Historicores ='0'"
            sql = sql & " ORDER BY nbConcepto"

            ds = New DataTable
            Try
                Dim adMysql As New Odbc.OdbcDataAdapter(sql, odbcMysql)
                adMysql.Fill(ds)
                adMysql.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try

            ' Attributes come from the parameters, with idEvent fixed to "0" and ClfFase fixed to
            ' "F". For example, three template rows give the items "Jornada 1", "Jornada 2" and
            ' "Jornada 3" with ids 1, 2 and 3, not idConcepto values from the table.
            For i = 0 To ds.Rows.Count - 1
                sAtributos = """idDeporte""=" & """" & Trim(iDeporte) & """"
                sAtributos = sAtributos & "##" & """" & "idPrueba" & """=" & """" & Trim(idPrueba) & """"
                sAtributos = sAtributos & "##" & """" & "idFase" & """=" & """" & Trim(idFase) & """"
                sAtributos = sAtributos & "##" & """idEvent""=" & """0"""
                sAtributos = sAtributos & "##" & """" & "ClfFase" & """=" & """F"""

                Select Case UCase(sTipo)
                    Case "L"
                        sAtributos = controlLista.Items.Add(New EListaIntChar(("Jornada " & Trim((i + 1))), i + 1, sAtributos))
                    Case "C"
                        controlCombo.Items.Add(New EListaIntChar(("Jornada " & Trim((i + 1))), i + 1, sAtributos))
                End Select
            Next
            ds = Nothing

        End If

        Select Case UCase(sTipo)
            Case "L"
                controlLista.SelectedIndex = -1
                controlLista.Text = ""
            Case "C"
                controlCombo.SelectedIndex = -1
                controlCombo.Text = ""
        End Select
    End Sub
    ''' <summary>
    ''' Clears the combo first, so repeated calls do not duplicate entries. The values are not
    ''' consecutive (1 is followed by 7), so callers must read an item's value rather than its
    ''' index.
    ''' </summary>
    Public Sub CargarComboEstados(cb1 As ComboBox)
        With cb1
            .Items.Clear()
            .Items.Add(New ELista("Sin comenzar", 0))
            .Items.Add(New ELista("Disputandose", 1))
            .Items.Add(New ELista("Finalizada", 7))
            .Items.Add(New ELista("Suspendida", 8))
            .Items.Add(New ELista("Aplazada", 9))
            .Items.Add(New ELista("Anulada", 100))
        End With
    End Sub
    ''' <summary>
    ''' Clears the combo and refills it with four fixed items whose values 0 to 3 equal their index.
    ''' </summary>
    Public Sub CargarComboMedallas(cb1 As ComboBox)
        With cb1
            .Items.Clear()
            .Items.Add(New ELista("Ninguna", 0))
            .Items.Add(New ELista("Oro", 1))
            .Items.Add(New ELista("Plata", 2))
            .Items.Add(New ELista("Bronce", 3))
        End With
    End Sub
    ''' <summary>
    ''' Loads Conceptos rows of type Deportes_Modalidades_Olimpicas with idConceptoElvitra above -1
    ''' into the control chosen by sTipo. The rows can be filtered by the idTipo value read from
    ''' each row's Where_In. INtipo is a comma-separated list, with or without parentheses, and an
    ''' empty INtipo means no filter.
    ''' </summary>
    Public Sub Cargar_Deportes_De_Conceptos(ByVal controlLista As System.Windows.Forms.ListBox, _
                                            ByVal controlCombo As System.Windows.Forms.ComboBox, _
                                            ByVal sTipo As String, _
                                            ByVal INtipo As String)
        '
        Dim i As Integer
        Dim j As Short
        Dim ititem As Short
        Dim nregs As Short
        Dim sAtributos As String

        Dim ds As DataTable
        Dim sql As String
        Dim arrTipos() As String
        Dim sit0 As String
        Dim Lprocesa As Boolean
        '
        Select Case UCase(sTipo)
            Case "L"
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Items.Clear()
        End Select

        ' For example, "(3, 7)" becomes "3, 7" and splits into "3" and " 7". Each part is trimmed
        ' when compared, so nregs is 2 and rows whose Where_In idTipo is 3 or 7 pass.
        sit0 = Replace(INtipo, "(", "")
        sit0 = Replace(sit0, ")", "")

        arrTipos = Split(sit0, ",")

        ' Splitting an empty string still yields one element, so the count is taken from the text
        ' itself; this is what makes an empty INtipo mean no filter.
        If sit0 <> "" Then
            nregs = UBound(arrTipos) + 1
        Else
            nregs = 0
        End If

        sql = "SELECT idConcepto, nbConcepto, Where_In, idConceptoElvitra, abrConceptoElvitra FROM Conceptos WHERE idTipo = " & Trim(TipoConceptos.Deportes_Modalidades_Olimpicas)
        ' Rows with idConceptoElvitra -1 are excluded from the sport list.
        sql = sql & " AND idConceptoElvitra > -1" & " ORDER BY nbConcepto" 'ES EL IDPADRE EN OSTATS Q T LO INDICA SI ES TIPO DEPORTE.=-1

        ds = New DataTable

        Try
            Dim adMysql As New Odbc.OdbcDataAdapter(sql, odbcMysql)
            adMysql.Fill(ds)
            adMysql.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To ds.Rows.Count - 1
            ' The value GetCampoResultado returns for key idTipo is compared as text, so "03" does
            ' not match a listed "3".
            Dim idConceptoTmp As String = GetCampoResultado(Trim(ds.Rows(i).Item("Where_In")), "idTipo")

            '--->FILTRAR PARA QUEDARNOS SOLO CON LOS MISMOS TIPOS 
            If nregs > 0 Then
                Lprocesa = False
                For j = 0 To UBound(arrTipos)
                    If idConceptoTmp = Trim(arrTipos(j)) Then
                        Lprocesa = True
                        Exit For
                    End If
                Next j
            Else
                Lprocesa = True
            End If

            If Lprocesa Then
                ' sit0 is reused here to hold the attribute string: the row's whole Where_In, then
                ' "##", then the idDeporteStats and abrDeporteStats pairs.
                sit0 = """" & "idDeporteStats" & """=" & """" & Trim(ds.Rows(i).Item("idConceptoElvitra")) & """"
                sit0 = sit0 & "##" & """" & "abrDeporteStats" & """=" & """" & Trim(ds.Rows(i).Item("abrConceptoElvitra")) & """"
                sit0 = Trim(ds.Rows(i).Item("Where_In")) & "##" & sit0

                Select Case UCase(sTipo)
                    Case "L"
                        controlLista.Items.Add(New EListaIntChar((Trim(ds.Rows(i).Item("nbConcepto"))), ds.Rows(i).Item("idConcepto"), sit0))
                    Case "C"
                        controlCombo.Items.Add(New EListaIntChar((Trim(ds.Rows(i).Item("nbConcepto"))), ds.Rows(i).Item("idConcepto"), sit0))
                End Select
            End If
        Next
        ds = Nothing
    End Sub
    ''' <summary>
    ''' Builds the attribute string for the Deportes_Modalidades_Olimpicas row whose idConcepto
    ''' equals idDeporte. It returns "" when no row matches or the query fails, and only the first
    ''' row is read.
    ''' </summary>
    Public Function GetAttrsDeporteOlimpico(idDeporte) As String
        GetAttrsDeporteOlimpico = ""

        Dim stmp As String = ""
        Dim idTipoParticipante As String
        Dim Instrucciones_con_Campos As String
        Dim ds1 As DataTable
        Dim SQL1 As String

        SQL1 = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(TipoConceptos.Deportes_Modalidades_Olimpicas)
        SQL1 = SQL1 & " AND idConcepto = " & Trim(idDeporte)

        ds1 = New DataTable
        Try
            Dim adMysql As New Odbc.OdbcDataAdapter(SQL1, odbcMysql)
            adMysql.Fill(ds1)
            adMysql.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & SQL1 & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If ds1.Rows.Count > 0 Then
            ' The keys are sidDeporteStats (from abrConceptoElvitra), idDeporteStats (from
            ' idConceptoElvitra), idTipo (from idTipoParticipante) and idModalidades (from
            ' HistoricoRes). Deporte and Competicion follow, read from Where_In through
            ' GetCampoResultado.
            stmp = """sidDeporteStats" & """=" & """" & Trim(ds1.Rows(0).Item("abrConceptoElvitra")) & """"
            stmp = stmp & "##" & """" & "idDeporteStats" & """=" & """" & Trim(ds1.Rows(0).Item("idConceptoElvitra")) & """"
            Instrucciones_con_Campos = Trim(ds1.Rows(0).Item("Where_In"))
            idTipoParticipante = Trim(ds1.Rows(0).Item("idTipoParticipante"))
            stmp = stmp & "##" & """" & "idTipo" & """=" & """" & Trim(idTipoParticipante) & """"
            '
            stmp = stmp & "##" & """" & "idModalidades" & """=" & """" & Trim(ds1.Rows(0).Item("HistoricoRes")) & """"
            '
            idTipoParticipante = GetCampoResultado(Instrucciones_con_Campos, "Deporte")
            ' idTipoParticipante is reused as a scratch variable for each value read from
            ' Where_In.
            stmp = stmp & "##" & """" & "Deporte" & """=" & """" & Trim(idTipoParticipante) & """"
            idTipoParticipante = GetCampoResultado(Instrucciones_con_Campos, "Competicion")
            stmp = stmp & "##" & """" & "Competicion" & """=" & """" & Trim(idTipoParticipante) & """"
            GetAttrsDeporteOlimpico = stmp
        End If

        ds1 = Nothing

    End Function
    ''' <summary>
    ''' Returns the next idConcepto for concept type idTipo: the current maximum plus one, but never
    ''' below a floor of 57000 for JornadasStats or 20000 for any other type. On a query error it
    ''' returns 0.
    ''' </summary>
    Public Function GetIdConceptoOlimpicoDefinidaEnGarbeto(ByVal idTipo As Integer) As Integer
        GetIdConceptoOlimpicoDefinidaEnGarbeto = 0

        Dim ds1 As DataTable
        Dim SQL1 As String

        SQL1 = "SELECT Max(idConcepto) FROM Conceptos WHERE idTipo = " & Trim(idTipo)
        ' For idTipo 57, only ids below 1000000 count toward the maximum, so larger ids of that
        ' type do not raise the next id.
        If idTipo = 57 Then
            SQL1 = SQL1 & " AND idConcepto < " & Trim(1000000)
        End If

        ds1 = New DataTable
        Try
            Dim adMysql As New Odbc.OdbcDataAdapter(SQL1, odbcMysql)
            adMysql.Fill(ds1)
            adMysql.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & SQL1 & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If ds1.Rows.Count > 0 Then
            ' MAX over no matching rows yields one row holding NULL, which leads to the floor
            ' branch below.
            If Not IsDBNull(ds1.Rows(0).Item(0)) Then
                Select Case idTipo
                    Case TipoConceptos.JornadasStats
                        ' For example, a maximum of 57012 gives 57013, while a maximum of 56999 or
                        ' 300 gives 57000.
                        If ds1.Rows(0).Item(0) > 56999 Then
                            GetIdConceptoOlimpicoDefinidaEnGarbeto = ds1.Rows(0).Item(0) + 1
                        Else
                            GetIdConceptoOlimpicoDefinidaEnGarbeto = 57000
                        End If
                    Case TipoConceptos.FasesStats
                        If ds1.Rows(0).Item(0) > 19999 Then
                            GetIdConceptoOlimpicoDefinidaEnGarbeto = ds1.Rows(0).Item(0) + 1
                        Else
                            GetIdConceptoOlimpicoDefinidaEnGarbeto = 20000
                        End If
                    Case TipoConceptos.Especialidades_ModalidadesStats
                        If ds1.Rows(0).Item(0) > 19999 Then
                            GetIdConceptoOlimpicoDefinidaEnGarbeto = ds1.Rows(0).Item(0) + 1
                        Else
                            GetIdConceptoOlimpicoDefinidaEnGarbeto = 20000
                        End If
                    Case Else
                        ' With the 20000 floor, a maximum of 20045 gives 20046, while a maximum of
                        ' 150 gives 20000.
                        If ds1.Rows(0).Item(0) > 19999 Then
                            GetIdConceptoOlimpicoDefinidaEnGarbeto = ds1.Rows(0).Item(0) + 1
                        Else
                            GetIdConceptoOlimpicoDefinidaEnGarbeto = 20000
                        End If
                End Select
            Else
                Select Case idTipo
                    Case TipoConceptos.JornadasStats
                        GetIdConceptoOlimpicoDefinidaEnGarbeto = 57000
                    Case TipoConceptos.FasesStats
                        GetIdConceptoOlimpicoDefinidaEnGarbeto = 20000
                    Case TipoConceptos.Especialidades_ModalidadesStats
                        GetIdConceptoOlimpicoDefinidaEnGarbeto = 20000
                    Case Else
                        GetIdConceptoOlimpicoDefinidaEnGarbeto = 20000
                End Select
            End If
        Else
            ' Reached only if the result has no row at all; the same floors apply as for a NULL
            ' maximum.
            Select Case idTipo
                Case TipoConceptos.JornadasStats
                    GetIdConceptoOlimpicoDefinidaEnGarbeto = 57000
                Case TipoConceptos.FasesStats
                    GetIdConceptoOlimpicoDefinidaEnGarbeto = 20000
                Case TipoConceptos.Especialidades_ModalidadesStats
                    GetIdConceptoOlimpicoDefinidaEnGarbeto = 20000
                Case Else
                    GetIdConceptoOlimpicoDefinidaEnGarbeto = 20000
            End Select
        End If

        ds1 = Nothing

    End Function

End Module
