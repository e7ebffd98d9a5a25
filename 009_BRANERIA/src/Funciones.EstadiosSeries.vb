' Stores and reads stadium assignments per sport, competition and season, and keeps the fourth
' '#'-separated field of Competiciones.InfoAdicional as a '@@@'-joined list. It also parses
' key=value strings and fills a ListBox or ComboBox from Conceptos rows. Each database routine
' builds its SQL by concatenating ids and runs it on the shared odbcMysql connection. Reads go
' through an OdbcDataAdapter and writes through an OdbcCommand, whose ExecuteNonQuery needs the
' connection already open. On any exception the routine shows the SQL and error in a MsgBox and
' returns its preset default, such as -1, 1, "" or False.
Option Strict Off
Option Explicit On

Imports System.Data.Odbc
Imports Microsoft.VisualBasic.FileIO
Imports BRANERIA.Funciones

Partial Module Funciones

    ''' <summary>
    ''' Splits the record on '#' and cuts each piece at its first '=' into a trimmed key and value.
    ''' It returns the value of the first piece whose key matches nbParam case-insensitively, or ""
    ''' if none does. Example: "A=1#b = 2" with nbParam "B" returns "2". Any later '=' stays in the
    ''' value, so "k=a=b" gives "a=b".
    ''' </summary>
    Public Function GetParamRecordValue(ByVal sParametrosRecord As String, ByVal nbParam As String) As String
        Dim sParams() As String
        Dim sDato As String
        Dim valor As String
        'Obtenemos el valor
        Dim i As Int16
        Dim iPosicion As Int16
        GetParamRecordValue = ""
        sParams = Split(sParametrosRecord, "#")
        For i = 0 To UBound(sParams)
            iPosicion = InStr(sParams(i), "=")
            ' InStr returns 0 when there is no '='; any nonzero position is treated as True.
            If iPosicion Then
                sDato = Trim(Mid(sParams(i), 1, iPosicion - 1))
                valor = Trim(Mid(sParams(i), iPosicion + 1))
            Else
                sDato = ""
                valor = ""
            End If

            If UCase(sDato) = UCase(nbParam) Then
                GetParamRecordValue = valor
                Exit For
            End If
        Next i
    End Function

    ''' <summary>
    ''' Upserts a stadium assignment keyed by sport, competition and Temporada, where idPrueba fills
    ''' the Temporada column. An existing row has its idEstadio updated, otherwise a new row is
    ''' inserted. If the lookup query fails, nothing is written.
    ''' </summary>
    Public Sub AnadirMoficarEstadioPrueba(ByVal idDeporte As Int16, ByVal idCompe As Integer, ByVal idPrueba As Integer, ByVal idEstadio As Integer)
        Dim sqlTmp As String = "SELECT * FROM EstadiosTemporadas WHERE idDeporte = " & Trim(idDeporte)
        sqlTmp = sqlTmp & " AND idCompe = " & Trim(idCompe)
        sqlTmp = sqlTmp & " AND Temporada = " & Trim(idPrueba)
        Dim tbltmp As New DataTable
        Try
            Dim odaparticipantes As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            odaparticipantes.Fill(tbltmp)
            odaparticipantes.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        ' The UPDATE uses the same three-column key as the SELECT, so every matching row gets the
        ' new stadium.
        If tbltmp.Rows.Count > 0 Then
            sqlTmp = "UPDATE  EstadiosTemporadas SET idEstadio= " & Trim(idEstadio)
            sqlTmp = sqlTmp & " WHERE idDeporte = " & Trim(idDeporte)
            sqlTmp = sqlTmp & " AND idCompe = " & Trim(idCompe)
            sqlTmp = sqlTmp & " AND Temporada = " & Trim(idPrueba)
        Else
            sqlTmp = "INSERT INTO EstadiosTemporadas ("
            sqlTmp = sqlTmp & "idDeporte"
            sqlTmp = sqlTmp & ",idCompe"
            sqlTmp = sqlTmp & ",Temporada"
            sqlTmp = sqlTmp & ",idEstadio"
            sqlTmp = sqlTmp & ") VALUES ("
            sqlTmp = sqlTmp & Trim(idDeporte)
            sqlTmp = sqlTmp & "," & Trim(idCompe)
            sqlTmp = sqlTmp & "," & Trim(idPrueba)
            sqlTmp = sqlTmp & "," & Trim(idEstadio)
            sqlTmp = sqlTmp & ")"
        End If
        tbltmp = Nothing
        Try
            Dim instruccion As New Odbc.OdbcCommand(sqlTmp, odbcMysql)
            instruccion.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " + Trim(sqlTmp) + ", " & "Err: " + ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' The stadium id is part of the key, so a row assigned to a different stadium is left
    ''' untouched.
    ''' </summary>
    Public Sub EliminarEstadioPrueba(ByVal idDeporte As Int16, ByVal idCompe As Integer, ByVal idPrueba As Integer, ByVal idEstadio As Integer)
        Dim sqlTmp As String = "DELETE FROM EstadiosTemporadas WHERE idDeporte = " & Trim(idDeporte)
        sqlTmp = sqlTmp & " AND idCompe = " & Trim(idCompe)
        sqlTmp = sqlTmp & " AND Temporada = " & Trim(idPrueba)
        sqlTmp = sqlTmp & " AND idEstadio = " & Trim(idEstadio)
        Try
            Dim instruccion As New Odbc.OdbcCommand(sqlTmp, odbcMysql)
            instruccion.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("sql = " + Trim(sqlTmp) + ", " & "Err: " + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Reads back what AnadirMoficarEstadioPrueba stores under the same three-column key. It
    ''' returns idEstadio from the first row, or -1 when there is no row or the query fails.
    ''' </summary>
    Public Function GetIdEstadioPrueba(ByVal idDeporte As Int16, ByVal idCompe As Integer, ByVal idPrueba As Integer) As Integer
        GetIdEstadioPrueba = -1
        Dim sqlTmp As String = "SELECT * FROM EstadiosTemporadas WHERE idDeporte = " & Trim(idDeporte)
        sqlTmp = sqlTmp & " AND idCompe = " & Trim(idCompe)
        sqlTmp = sqlTmp & " AND Temporada = " & Trim(idPrueba)
        Dim tbltmp As New DataTable
        Try
            Dim odaparticipantes As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            odaparticipantes.Fill(tbltmp)
            odaparticipantes.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If tbltmp.Rows.Count > 0 Then
            GetIdEstadioPrueba = tbltmp.Rows(0).Item("idEstadio")
        End If
        tbltmp = Nothing
    End Function

    Public Sub AnadirCompeticionCompeticionEspecial(ByVal idCompeEspecial As Integer, ByVal sCompe As String)
        Dim sqlTmp As String = "SELECT * FROM Competiciones WHERE idCompe = " & Trim(idCompeEspecial)
        Dim tbltmp As New DataTable
        Try
            Dim odaparticipantes As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            odaparticipantes.Fill(tbltmp)
            odaparticipantes.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If tbltmp.Rows.Count > 0 Then
            Dim sInfoAdicional As String = Trim(tbltmp.Rows(0).Item("InfoAdicional")) 'separados por #, debemos quedarnos con los campos 3
            Dim nbNew As String
            Dim aInfo() As String = Split(sInfoAdicional, "#")
            ' Three fields means no list exists yet, so sCompe starts it.
            If UBound(aInfo) = 2 Then
                nbNew = sCompe
            Else
                nbNew = aInfo(3)
                ' This is a substring test on the joined list, so sCompe is not appended when it
                ' already appears inside any entry.
                If InStr(nbNew, sCompe) = 0 Then
                    nbNew = nbNew & "@@@" & sCompe
                End If
            End If
            'Ahora hay que formar la nueva infrrmacion adicional
            sInfoAdicional = aInfo(0) & "#" & aInfo(1) & "#" & aInfo(2) & "#" & nbNew
            'Grabamos
            sqlTmp = "UPDATE  Competiciones SET InfoAdicional='" & FormatMysqlText(sInfoAdicional) & "'"
            sqlTmp = sqlTmp & " WHERE idCompe = " & Trim(idCompeEspecial)
            Try
                Dim instruccion As New Odbc.OdbcCommand(sqlTmp, odbcMysql)
                instruccion.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("sql = " + Trim(sqlTmp) + ", " & "Err: " + ex.ToString)
                Exit Sub
            End Try
        End If
        tbltmp = Nothing
    End Sub

    ''' <summary>
    ''' Joins EstadiosTemporadas to Estadios with no season filter. It takes the first row the
    ''' server returns for the sport and competition, puts its stadium name in nbEstadio and returns
    ''' its idEstadio. It returns -1 and "" when nothing matches.
    ''' </summary>
    Public Function GetDatosEstadioOlimpico(ByVal idDeporte As Int32, ByVal idCompe As Integer, ByRef nbEstadio As String) As Integer
        GetDatosEstadioOlimpico = -1
        nbEstadio = ""
        Dim sqlTmp As String = "SELECT ET.*, EST.NbEstadio FROM EstadiosTemporadas ET, Estadios EST"
        sqlTmp = sqlTmp & " WHERE ET.idDeporte = " & Trim(idDeporte)
        sqlTmp = sqlTmp & " AND ET.idCompe = " & Trim(idCompe)
        sqlTmp = sqlTmp & " AND ET.idEstadio = EST.idEstadio"
        Dim tbltmp As New DataTable
        Try
            Dim odaparticipantes As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            odaparticipantes.Fill(tbltmp)
            odaparticipantes.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If tbltmp.Rows.Count > 0 Then
            ' DataTable column lookup falls back to a case-insensitive match, which is how
            ' "nbEstadio" finds the NbEstadio column.
            nbEstadio = tbltmp.Rows(0).Item("nbEstadio")
            GetDatosEstadioOlimpico = tbltmp.Rows(0).Item("idEstadio")
        End If
        tbltmp = Nothing
    End Function

    Public Sub EliminarCompeticionCompeticionEspecial(ByVal idCompeEspecial As Integer, ByVal sCompe As String)
        Dim sqlTmp As String = "SELECT * FROM Competiciones WHERE idCompe = " & Trim(idCompeEspecial)
        Dim tbltmp As New DataTable
        Try
            Dim odaparticipantes As New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            odaparticipantes.Fill(tbltmp)
            odaparticipantes.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        If tbltmp.Rows.Count > 0 Then
            Dim sInfoAdicional As String = Trim(tbltmp.Rows(0).Item("InfoAdicional")) 'separados por #, debemos quedarnos con los campos 3
            Dim nbNew As String
            Dim aInfo() As String = Split(sInfoAdicional, "#")
            Dim aCompes() As String
            Dim i As Int16
            ' With only three fields there is no list, and the database is not updated.
            If UBound(aInfo) = 2 Then
                nbNew = ""
            Else
                nbNew = aInfo(3)
                aCompes = Split(nbNew, "@@@")
                nbNew = ""
                For i = 0 To UBound(aCompes)
                    If aCompes(i) <> sCompe Then
                        If nbNew = "" Then
                            nbNew = aCompes(i)
                        Else
                            nbNew = nbNew & "@@@" & aCompes(i)
                        End If
                    End If
                Next i
                'Ahora hay que formar la nueva infrrmacion adicional
                sInfoAdicional = aInfo(0) & "#" & aInfo(1) & "#" & aInfo(2)
                ' An emptied list drops the fourth field entirely instead of leaving a trailing
                ' '#'.
                If nbNew <> "" Then
                    sInfoAdicional = sInfoAdicional & "#" & nbNew
                End If
                'Grabamos
                sqlTmp = "UPDATE  Competiciones SET InfoAdicional='" & FormatMysqlText(sInfoAdicional) & "'"
                sqlTmp = sqlTmp & " WHERE idCompe = " & Trim(idCompeEspecial)
                Try
                    Dim instruccion As New Odbc.OdbcCommand(sqlTmp, odbcMysql)
                    instruccion.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("sql = " + Trim(sqlTmp) + ", " & "Err: " + ex.ToString)
                    Exit Sub
                End Try
            End If
        End If
        tbltmp = Nothing
    End Sub

    ''' <summary>
    ''' Returns MAX(sCampoID)+1 from sTabla as the next id. Example: a maximum of 41 gives 42. It
    ''' returns 1 when the table is empty, because MAX is then NULL, or when the query fails.
    ''' </summary>
    Function Sacar_Maximo_id_Tabla(sTabla As String, sCampoID As String) As Integer

        Dim sqlTmp As String
        Dim tblTmp As New DataTable
        Dim odatmp As OdbcDataAdapter

        sqlTmp = "SELECT MAX(" & sCampoID & ") FROM " & sTabla
        Dim iMaximo As Long = 1
        ' Preset so that the early Exit Function in the Catch block returns 1.
        Sacar_Maximo_id_Tabla = iMaximo

        Try
            odatmp = New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            odatmp.Fill(tblTmp)
            odatmp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If tblTmp.Rows.Count > 0 Then
            If Not IsDBNull(tblTmp.Rows(0).Item(0)) Then
                ' The Object from the row is widened through Option Strict Off late binding before
                ' adding 1.
                iMaximo = tblTmp.Rows(0).Item(0) + 1
            End If
        End If
        tblTmp = Nothing
        ' The Long is narrowed to the Integer return type here.
        Sacar_Maximo_id_Tabla = iMaximo
    End Function

    ''' <summary>
    ''' Works like GetParamRecordValue but splits on "##" and removes every double quote from the
    ''' key and the returned value. It reads payloads built by Cargar_Deportes_Olimpiada. Example:
    ''' "idDeporteStats"="7"##"abrDeporteStats"="ATL" with nbParam "abrDeporteStats" returns ATL.
    ''' </summary>
    Public Function GetCampoResultado(ByVal sParametrosRecord As String, ByVal nbParam As String) As String
        Dim sParams() As String
        Dim sDato As String
        Dim valor As String
        'Obtenemos el valor
        Dim i As Int16
        Dim iPosicion As Int16
        GetCampoResultado = ""
        sParams = Split(sParametrosRecord, "##")
        For i = 0 To UBound(sParams)
            iPosicion = InStr(sParams(i), "=")
            If iPosicion Then
                sDato = Trim(Mid(sParams(i), 1, iPosicion - 1))
                ' Trimming happens before the quotes are removed, so spaces inside the quotes
                ' survive.
                sDato = Replace(sDato, Chr(34), "")
                valor = Trim(Mid(sParams(i), iPosicion + 1))
            Else
                sDato = ""
                valor = ""
            End If

            If UCase(sDato) = UCase(nbParam) Then
                GetCampoResultado = Replace(valor, Chr(34), "")
                Exit For
            End If
        Next i
    End Function


    ''' <summary>
    ''' Looks up the player's Pais code and passes it to GetPais with "idPaisIso". It returns -1
    ''' when the player is missing or the query fails.
    ''' </summary>
    Public Function GetidISOPaisDeportista(ByVal idDeportista As Integer) As Integer
        GetidISOPaisDeportista = -1
        Dim sqlTmp As String = "SELECT Pais FROM Jugadores WHERE idJugador = " & Trim(idDeportista)
        Dim tblTmp As New DataTable
        Try
            Dim odaParti As OdbcDataAdapter
            odaParti = New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            odaParti.Fill(tblTmp)
            odaParti.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If tblTmp.Rows.Count > 0 Then
            Dim codPais As String = Trim(tblTmp.Rows(0).Item("Pais"))
            GetidISOPaisDeportista = GetPais("idPaisIso", codPais)
        End If
        tblTmp = Nothing
    End Function

    ''' <summary>
    ''' Fills the ListBox when sTipo is "L" and the ComboBox when it is "C", ignoring case. Any
    ''' other sTipo fills neither control. Items are the idTipo 36 Conceptos rows whose ids appear
    ''' in the list from GetDeportesDeUnaCompeticionOlimpica, ordered by name.
    ''' </summary>
    Public Sub Cargar_Deportes_Olimpiada(controlLista As ListBox, controlCombo As ComboBox, sTipo As String, idCompe As Integer, sTipos As String)
        Dim i As Integer
        Dim sqlTmp As String
        Dim tblTmp As New DataTable
        Dim odaTmp As OdbcDataAdapter
        Dim nbItem As String

        If UCase(sTipo) = "L" Then
            controlLista.Items.Clear()
        ElseIf UCase(sTipo) = "C" Then
            controlCombo.Items.Clear()
        End If

        Dim sDeportes As String = GetDeportesDeUnaCompeticionOlimpica(idCompe)

        ' The sport list is placed inside IN ( ), so an empty list skips the query and leaves the
        ' chosen control cleared.
        If sDeportes <> "" Then
            sqlTmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(36)
            sqlTmp = sqlTmp & " AND idConcepto IN (" & sDeportes & ")"
            If sTipos <> "" Then
                ' sTipos is appended verbatim after IN, so the caller must supply the parentheses,
                ' for example "(1,2)".
                sqlTmp = sqlTmp & " AND idTipoParticipante IN " & sTipos
            End If
            sqlTmp = sqlTmp & " ORDER BY nbConcepto"

            tblTmp = New DataTable
            Try
                odaTmp = New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
                odaTmp.Fill(tblTmp)
                odaTmp.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            For i = 0 To tblTmp.Rows.Count - 1
                'Debemos formar el Where in de su codeportestats para los ids
                nbItem = ""
                nbItem = nbItem & """idDeporteStats""=""" & Trim(tblTmp.Rows(i).Item("idConceptoElvitra")) & """"
                nbItem = nbItem & "##" & """abrDeporteStats""=""" & Trim(tblTmp.Rows(i).Item("abrConceptoElvitra")) & """"

                ' The payload becomes Where_In, then "##", then the two quoted pairs. Example:
                ' "W##" & "idDeporteStats"="7"##"abrDeporteStats"="ATL", which GetCampoResultado
                ' can read by key.
                nbItem = Trim(tblTmp.Rows(i).Item("Where_In")) & "##" & nbItem

                Select Case UCase(sTipo)
                    Case "L"
                        controlLista.Items.Add(New EListaIntChar(Trim(tblTmp.Rows(i).Item("nbConcepto")), tblTmp.Rows(i).Item("idConcepto"), nbItem))
                    Case "C"
                        controlCombo.Items.Add(New EListaIntChar(Trim(tblTmp.Rows(i).Item("nbConcepto")), tblTmp.Rows(i).Item("idConcepto"), nbItem))


                End Select
            Next

            tblTmp = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Lists the idTipo 47 Conceptos rows for sport iDeporte, ordered by idConcepto. A leading
    ''' "Ninguna" entry with id 0 is added first, so a caller can choose no series or group.
    ''' </summary>
    Public Sub Cargar_SeriesGrupos(iDeporte As Integer, iPrueba As Integer, controlLista As ListBox, controlCombo As ComboBox, sTipo As String)
        Dim i As Integer
        Dim sqlTmp As String
        Dim tblTmp As New DataTable
        Dim odaTmp As OdbcDataAdapter

        If UCase(sTipo) = "L" Then
            controlLista.Items.Clear()
            ' This entry is added before the query, so it remains even if the query fails or
            ' returns nothing.
            controlLista.Items.Add(New ELista("Ninguna", 0))
        ElseIf UCase(sTipo) = "C" Then
            controlCombo.Items.Clear()
            controlCombo.Items.Add(New ELista("Ninguna", 0))
        End If
        sqlTmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(47)
        sqlTmp = sqlTmp & " AND idConceptoElvitra = " & Trim(iDeporte)
        sqlTmp = sqlTmp & " ORDER BY idConcepto"
        tblTmp = New DataTable
        Try
            odaTmp = New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            odaTmp.Fill(tblTmp)
            odaTmp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        For i = 0 To tblTmp.Rows.Count - 1
            Select Case UCase(sTipo)
                Case "L"
                    controlLista.Items.Add(New ELista(Trim(tblTmp.Rows(i).Item("nbConcepto")), tblTmp.Rows(i).Item("idConcepto")))
                Case "C"
                    controlCombo.Items.Add(New ELista(Trim(tblTmp.Rows(i).Item("nbConcepto")), tblTmp.Rows(i).Item("idConcepto")))


            End Select

        Next

        tblTmp = Nothing

        ' Clears the selection so that nothing, not even "Ninguna", starts selected.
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
    ''' Runs the same Conceptos query as Cargar_SeriesGrupos. It returns True if any row's trimmed
    ''' name equals nbSerie case-insensitively, and False when none matches or the query fails.
    ''' </summary>
    Public Function CheckIfExisteSerieGrupo(ByVal iDeporte As Integer, iPrueba As Integer, nbSerie As String) As Boolean
        CheckIfExisteSerieGrupo = False
        Dim sqlTmp As String
        Dim tblTmp As New DataTable
        Dim odaTmp As OdbcDataAdapter
        Dim i As Integer

        sqlTmp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(47)
        sqlTmp = sqlTmp & " AND idConceptoElvitra = " & Trim(iDeporte)
        tblTmp = New DataTable
        Try
            odaTmp = New Odbc.OdbcDataAdapter(sqlTmp, odbcMysql)
            odaTmp.Fill(tblTmp)
            odaTmp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try
        For i = 0 To tblTmp.Rows.Count - 1
            ' Only the database name is trimmed, so an nbSerie with leading or trailing spaces
            ' never matches.
            If UCase(Trim(tblTmp.Rows(i).Item("nbConcepto"))) = UCase(nbSerie) Then
                CheckIfExisteSerieGrupo = True
            End If
        Next
        tblTmp = Nothing


    End Function

End Module
