' Shared helpers that run queries over bdMySQL through ADODB recordsets and fill the global sql
' string, the fase title array and strIdiomas. The list loaders fill a ListBox when sTipo is "L"
' or a ComboBox when it is "C", ignoring case. Each row is wrapped in an ELista or EListaChar
' item, and the selection is cleared at the end. Any other sTipo still runs the query but fills
' nothing.
Imports System.Data.SqlClient
imports ADODB
Imports System.Data.OleDb
Module Funciones
    ' Funciones Generales
    ' **** Array de Títulos
    Public Sub Cargar_Array_Fases()
        ' Indexes count backwards from the final: 1 is the final, 0 the third-place match, 4 the
        ' round of sixteen, 10 the first round and 11 an empty title, so the array needs at least
        ' twelve slots.
        array_Titulos_Fases(10) = "1ª Ronda"
        array_Titulos_Fases(9) = "2ª Ronda"
        array_Titulos_Fases(8) = "3ª Ronda"
        array_Titulos_Fases(7) = "4ª Ronda"
        array_Titulos_Fases(6) = "5ª Ronda"
        array_Titulos_Fases(5) = "6ª Ronda"
        array_Titulos_Fases(4) = "Octavos"
        array_Titulos_Fases(3) = "Cuartos"
        array_Titulos_Fases(2) = "Semifinales"
        array_Titulos_Fases(1) = "Final"
        array_Titulos_Fases(0) = "3º-4º Puesto"
        array_Titulos_Fases(11) = ""
    End Sub
    ''' <summary>
    ''' sWhere is appended verbatim, so the caller must supply the leading space and the WHERE
    ''' keyword, or an empty string. ORDER BY is always appended, so sOrden must name a column. The
    ''' module-level rsSec is reused here rather than a local one.
    ''' </summary>
    Public Sub Cargar_Tablas(ByVal controlLista As ListBox, ByVal controlCombo As ComboBox, ByVal sTipo As String, ByVal sTabla As String, ByVal sDescri As String, ByVal sId As String, ByVal sWhere As String, ByVal sOrden As String)

        sql = "SELECT * FROM " & sTabla
        sql = sql & sWhere
        sql = sql + " ORDER BY " & sOrden

        rsSec = New Recordset
        rsSec.Open(sql, bdMySQL)

        ' Clearing first makes a repeated call replace the list instead of appending to it.
        Select Case UCase(sTipo)
            Case "L"
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Items.Clear()
        End Select

        While rsSec.EOF = False
            Select Case UCase(sTipo)
                Case "L"
                    ' Each item holds the trimmed sDescri text and the raw sId value, with an
                    ' empty third argument.
                    controlLista.Items.Add(New ELista(Trim(rsSec.Fields(sDescri).Value), rsSec.Fields(sId).Value, ""))
                Case "C"
                    controlCombo.Items.Add(New ELista(Trim(rsSec.Fields(sDescri).Value), rsSec.Fields(sId).Value, ""))
            End Select
            rsSec.MoveNext()
        End While
        ' Leaving no item selected after a refill means the user must choose explicitly.
        Select Case UCase(sTipo)
            Case "L"
                controlLista.SelectedIndex = -1
                controlLista.Text = ""
            Case "C"
                controlCombo.SelectedIndex = -1
                controlCombo.Text = ""
        End Select
        rsSec.Close()
    End Sub
    ''' <summary>
    ''' Sports are the Conceptos rows with idTipo 4, sorted by name. The control is not cleared
    ''' first, so the rows are added after whatever items it already holds.
    ''' </summary>
    Public Sub Cargar_Deportes(ByVal controlLista As ListBox, ByVal controlCombo As ComboBox, ByVal sTipo As String)

        sql = "SELECT * FROM Conceptos"
        sql = sql & " WHERE idTipo = 4"
        sql = sql & " ORDER BY nbConcepto"

        Dim rsSec As Recordset = New Recordset
        rsSec.Open(sql, bdMySQL)

        While rsSec.EOF = False
            Select Case UCase(sTipo)
                Case "L"
                    controlLista.Items.Add(New ELista(Trim(rsSec.Fields("nbConcepto").Value), rsSec.Fields("IdConcepto").Value, ""))
                Case "C"
                    controlCombo.Items.Add(New ELista(Trim(rsSec.Fields("nbConcepto").Value), rsSec.Fields("IdConcepto").Value, ""))
            End Select
            rsSec.MoveNext()
        End While
        rsSec.Close()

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
    ''' Lists only competitions of sport iDep with idEstado 0. A placeholder "00000-NO SELECCION"
    ''' with value "00000" is placed at index 0 ahead of them.
    ''' </summary>
    Public Sub Cargar_Competiciones(ByVal iDep As Integer, ByVal controlLista As ListBox, ByVal controlCombo As ComboBox, ByVal sTipo As String)

        sql = "SELECT * FROM Competiciones"
        sql = sql & " WHERE idDeporte = " & Trim(iDep)
        sql = sql & " AND idEstado = 0"
        sql = sql & " ORDER BY nbCompe"

        Dim rsSec As Recordset = New Recordset
        rsSec.Open(sql, bdMySQL)

        Select Case UCase(sTipo)
            Case "L"
                controlLista.Items.Clear()
            Case "C"
                controlCombo.Items.Clear()
        End Select

        Select Case UCase(sTipo)
            Case "L"
                controlLista.Items.Add(New EListaChar("00000" & "-" & "NO SELECCION", "00000"))
            Case "C"
                controlCombo.Items.Add(New EListaChar("00000" & "-" & "NO SELECCION", "00000"))
        End Select

        While rsSec.EOF = False
            Select Case UCase(sTipo)
                Case "L"
                    ' The id is zero-padded to five digits for both text and value. For example,
                    ' idCompe 42 with nbCompe "Liga " gives text "00042-Liga" and value "00042".
                    controlLista.Items.Add(New EListaChar(String.Format("{0:00000}", rsSec.Fields("idCompe").Value) + "-" + Trim(rsSec.Fields("nbCompe").Value), String.Format("{0:00000}", rsSec.Fields("idCompe").Value)))
                Case "C"
                    controlCombo.Items.Add(New EListaChar(String.Format("{0:00000}", rsSec.Fields("idCompe").Value) + "-" + Trim(rsSec.Fields("nbCompe").Value), String.Format("{0:00000}", rsSec.Fields("idCompe").Value)))
            End Select
            rsSec.MoveNext()
        End While
        rsSec.Close()
        rsSec = Nothing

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
    ''' Any error while creating Drasara\Noticias under Unidad_Servidor is swallowed, so callers get
    ''' no signal if the folder still does not exist.
    ''' </summary>
    Public Sub CrearDirectorios()
        If Not My.Computer.FileSystem.DirectoryExists(Unidad_Servidor + "\Drasara\Noticias") Then
            Try
                My.Computer.FileSystem.CreateDirectory(Unidad_Servidor + "\Drasara\Noticias")
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Languages are Conceptos rows with idTipo 9; they are counted first so strIdiomas can be
    ''' sized before the rows are read.
    ''' </summary>
    Public Sub CargarIdiomas()
        Dim nIdiomas As Int16 = 0
        sql = "SELECT count(*) FROM Conceptos"
        sql = sql & " WHERE idTipo = 9"
        Dim rsSec As Recordset = New Recordset
        rsSec.Open(sql, bdMySQL)
        If rsSec.EOF = False Then
            nIdiomas = rsSec.Fields(0).Value
        End If
        rsSec.Close()

        sql = "SELECT idConcepto, nbConcepto FROM Conceptos"
        sql = sql & " WHERE idTipo = 9"
        sql = sql & " ORDER BY idConcepto"
        rsSec = New Recordset
        rsSec.Open(sql, bdMySQL)

        ' ReDim takes an upper bound, so nIdiomas languages give nIdiomas+1 slots. For example, a
        ' count of 3 fills indexes 0 to 2 and leaves index 3 empty.
        ReDim strIdiomas(nIdiomas)
        Dim nCont As Int16 = 0

        While rsSec.EOF = False
            strIdiomas(nCont).idIdioma = rsSec.Fields("IdConcepto").Value
            strIdiomas(nCont).Idioma = Trim(rsSec.Fields("nbConcepto").Value)
            nCont = nCont + 1
            rsSec.MoveNext()
        End While

        rsSec.Close()
    End Sub
End Module
