' Fills Windows Forms combo boxes and a grid for circuit-level screens by reading from the bdMySQL
' connection through ADODB recordsets. Circuit choices come from the Estadios table filtered by
' sport. Record details come from the Noticias table, filtered on idSeccion, idDeporte, idAccion,
' Prioridad and, where given, idRevision and HoraCreacion. Each combo filler clears its box before
' adding addLista items built from a display text, a numeric id and 0. Each query opens its own
' recordset and closes it once the rows are read.
Imports ADODB
Module MdlCircuitos
#Region "Segundo Nivel Circuitos"
    Public Sub CargarCircuitos(ByVal cb1 As ComboBox, ByVal idDeporte As Integer)
        Dim Objrs As New Recordset
        sql = "SELECT idEstadio"
        sql = sql & ", nbEstadio, Localidad, Pais"
        sql = sql & " FROM Estadios "
        sql = sql & " WHERE idDeporte = " & Trim(idDeporte)
        ' Sorting by country and then stadium name groups circuits by country in the list.
        sql = sql & " ORDER BY Pais, nbEstadio"
        Objrs.Open(sql, bdMySQL)
        cb1.Items.Clear()
        While Not Objrs.EOF
            ' The display text takes the form "Pais - NbEstadio (Localidad)", with each part
            ' trimmed. The idEstadio value travels with the item as its id.
            Dim sCircuito = Trim(Objrs.Fields("Pais").Value) & " - " & Trim(Objrs.Fields("NbEstadio").Value) & " (" & Trim(Objrs.Fields("Localidad").Value) & ")"
            cb1.Items.Add(New addLista(sCircuito, Objrs.Fields("idEstadio").Value, 0))
            Objrs.MoveNext()
        End While
        Objrs.Close()
    End Sub
    Function GetInfoAdicionalCircuito(ByVal idTipo As Integer, ByVal idDeporte As Integer, ByVal idCat As Integer _
                                    , ByVal idCircuito As Integer, ByVal idTiporecord As String, ByVal idTemporada As Integer) As String
        Dim sRetorno As String = ""
        Dim Objrs As Recordset
        Dim sql As String
        sql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(idTipo)
        sql = sql & " AND idDeporte = " & Trim(idDeporte)
        sql = sql & " AND idAccion = " & Trim(idCircuito)
        sql = sql & " AND Prioridad = " & Trim(idCat)
        sql = sql & " AND idRevision = " & Trim(idTemporada)
        ' An empty record type leaves out the HoraCreacion condition, so a row of any record type
        ' can match.
        If Not idTiporecord = "" Then
            ' Backslashes are doubled and single quotes are doubled so the value stays inside the
            ' SQL literal. For example, a\b'c becomes a\\b''c.
            sql = sql & " AND HoraCreacion ='" & Replace(Replace(Trim(idTiporecord), "\", "\\"), "'", "''") & "'"
        End If
        Objrs = New Recordset
        Objrs.Open(sql, bdMySQL)
        ' Only the first matching row is read, and its Noticia text is returned. When no row
        ' matches, the result is an empty string.
        If Not Objrs.EOF Then
            sRetorno = Trim(Objrs.Fields("Noticia").Value)
        End If
        Objrs.Close()
        Return sRetorno
    End Function
    Public Sub CargarTemporadas(ByVal cb1 As ComboBox, ByVal bTodas As Boolean)
        Dim iYearActual As Integer = My.Computer.Clock.GmtTime.Year
        cb1.Items.Clear()
        If bTodas Then cb1.Items.Add(New addLista("Todas", 0, 0))
        Dim i As Integer
        ' Seasons are listed newest first, counting down from the current UTC year to 1949. That
        ' gives year − 1949 + 1 entries, after an optional "Todas" entry with id 0.
        For i = iYearActual To 1949 Step -1
            Dim sTemporada = Trim(i)
            cb1.Items.Add(New addLista(sTemporada, i, 0))
        Next

    End Sub
    Public Sub cargarTiposDeRecord(ByVal Cb1 As ComboBox)
        Cb1.Items.Clear()
        ' The ids stored with these entries are 1, 3 and 4, and no entry uses 2.
        Cb1.Items.Add(New addLista("Vuelta rápida en Carrera", 1, 0))
        Cb1.Items.Add(New addLista("Pole mas rápida", 3, 0))
        Cb1.Items.Add(New addLista("Velocidad máxima", 4, 0))
    End Sub
    Public Sub ListarRecords(ByVal Dg1 As DataGridView, ByVal idTipo As Integer, ByVal idDeporte As Integer, ByVal idCat As Integer _
              , ByVal idCircuito As Integer, ByVal idTiporecord As String)
        Dim row As DataGridViewRow
        Dim Col As DataGridViewCell
        Dim Dr As Recordset
        Dim sql As String
        Dg1.Rows.Clear()
        ' The filters are the same as in GetInfoAdicionalCircuito except that there is no season
        ' condition. All seasons are listed, with the highest idRevision first.
        sql = "SELECT * FROM Noticias WHERE idSeccion = " & Trim(idTipo)
        sql = sql & " AND idDeporte = " & Trim(idDeporte)
        sql = sql & " AND idAccion = " & Trim(idCircuito)
        sql = sql & " AND Prioridad = " & Trim(idCat)
        If Not idTiporecord = "" Then
            sql = sql & " AND HoraCreacion ='" & Replace(Replace(Trim(idTiporecord), "\", "\\"), "'", "''") & "'"
        End If
        sql = sql & " ORDER BY idRevision DESC"
        Dr = New Recordset
        Dr.Open(sql, bdMySQL)

        Do While Not Dr.EOF
            Dim Noticia As String
            Dim sResultado As String
            Noticia = Trim(Dr.Fields("Noticia").Value)
            ' Each row gets six cells in a fixed order: season, Jugador, Equipo, FechaCreacion,
            ' Titulo, SubTitulo. The grid's columns must follow that order.
            row = New DataGridViewRow
            Col = New DataGridViewTextBoxCell
            Col.Value = Trim(Dr.Fields("idRevision").Value)
            row.Cells.Add(Col)

            ' The player and team values are not table columns. They are taken out of the Noticia
            ' text by GetCampoResultado.
            sResultado = Modulos_Funciones_MIRARIX.GetCampoResultado(Noticia, "Jugador")
            Col = New DataGridViewTextBoxCell
            Col.Value = sResultado
            row.Cells.Add(Col)

            sResultado = Modulos_Funciones_MIRARIX.GetCampoResultado(Noticia, "Equipo")
            Col = New DataGridViewTextBoxCell
            Col.Value = sResultado
            row.Cells.Add(Col)

            Col = New DataGridViewTextBoxCell
            Col.Value = Trim(Dr.Fields("FechaCreacion").Value)
            row.Cells.Add(Col)
            Col = New DataGridViewTextBoxCell
            Col.Value = Trim(Dr.Fields("Titulo").Value)
            row.Cells.Add(Col)
            Col = New DataGridViewTextBoxCell
            Col.Value = Trim(Dr.Fields("SubTitulo").Value)
            row.Cells.Add(Col)
            Dg1.Rows.Add(row)
            Dr.MoveNext()
        Loop
        Dr.Close()
        Dr = Nothing
    End Sub
#End Region

End Module
