Imports System.Data.Odbc

''' <summary>
''' Piezas que el programa llama y que no estaban en sus ficheros: escritas a partir de sus llamadas
''' (FrmMenu, frmResultados_RES/CLF, frmWEB_CARRERAS/TENIS, Form2, Modulos_sql_Jugadores).
''' </summary>
Module Modulos_Generales

    ''' <summary>
    ''' Procedencias de frmResultados_RES abierto desde la lista de tareas (frmTAR abierto), cuyo
    ''' grid se refresca al grabar: 101 (menú / OPCION=9) y 106.
    ''' </summary>
    ' Deporte que 034 Modulos_Funciones_MIRARIX (enlazado) pasa en la línea de comandos
    Public CodigoDeporte As Short

    Public Enum FORMULARIO As Short
        CLASIFICACIONES_TARIFAS = 101
        CLASIFICACIONES_JORNADAS_FASES = 106
    End Enum

    '****************************************************************************************************
    'Deportes (Conceptos idTipo 4): Array_Deportes(idDeporte) = nombre y siglas
    '****************************************************************************************************
    Public Sub Cargar_Deportes()
        Dim dt As New DataTable
        Dim sSql As String = "SELECT idConcepto, nbConcepto, abrConcepto FROM Conceptos WHERE idTipo = 4"
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For Each row As DataRow In dt.Rows
            If row("idConcepto") >= 0 And row("idConcepto") <= UBound(Array_Deportes) Then
                Array_Deportes(row("idConcepto")).sDes = Trim(row("nbConcepto") & "")
                Array_Deportes(row("idConcepto")).sSig = Trim(row("abrConcepto") & "")
            End If
        Next
    End Sub

    '****************************************************************************************************
    'Estados (ConceptosDeportes idTipo 8): los comunes (idDeporte 0) y los propios del deporte encima
    '****************************************************************************************************
    Public Sub Cargar_Estados_Array(ByVal iDep As Short)
        Dim dt As New DataTable
        Dim sSql As String = "SELECT idConcepto, nbConcepto FROM ConceptosDeportes"
        sSql &= " WHERE idTipo = 8 AND idDeporte IN (0, ?)"
        sSql &= " ORDER BY idDeporte"
        For i As Short = 0 To UBound(Array_Estados)
            Array_Estados(i) = ""
        Next
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("idDeporte", iDep)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For Each row As DataRow In dt.Rows
            If row("idConcepto") >= 0 And row("idConcepto") <= UBound(Array_Estados) Then
                Array_Estados(row("idConcepto")) = Trim(row("nbConcepto") & "")
            End If
        Next
    End Sub

    Public Sub Cargar_Estados_Combo(ByVal controlCombo As ComboBox)
        controlCombo.Items.Clear()
        For i As Short = 0 To UBound(Array_Estados)
            If Trim(Array_Estados(i)) <> "" Then
                controlCombo.Items.Add(New addLista(Array_Estados(i), i, 0))
            End If
        Next
    End Sub

    '****************************************************************************************************
    'Conceptos de los deportes sDep (lista "0,9") de tipo idTipo, con los elementos fijos sAddLista /
    'iAddLista delante (iAddLista "-1": ninguno) y sWhere ("AND ...") añadido a la consulta
    '****************************************************************************************************
    Public Sub Cargar_Conceptos_Deportes_Combo(ByVal controlCombo As ComboBox, ByVal idTipo As Integer, ByVal sDep As String,
                                               ByVal sOrden As String, ByVal sAddLista As String, ByVal iAddLista As String,
                                               ByVal sWhere As String)
        Dim sqltmp As String
        Dim saWords() As String = Split(sAddLista, ",")
        Dim siwords() As String = Split(iAddLista, ",")

        controlCombo.Items.Clear()
        If Not siwords(0) = -1 Then
            For idxLista As Short = 0 To saWords.Length - 1
                controlCombo.Items.Add(New addLista(saWords(idxLista), siwords(idxLista), 0))
            Next
        End If

        sqltmp = "SELECT idConcepto, nbConcepto FROM ConceptosDeportes"
        sqltmp &= " WHERE idTipo = " & Trim(idTipo)
        sqltmp &= "   AND idDeporte IN(" & sDep & ")"
        If Trim(sWhere) <> "" Then sqltmp &= " " & sWhere
        sqltmp &= " ORDER BY " & Trim(sOrden)

        Dim dt As New DataTable
        Try
            Dim da As New OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For Each row As DataRow In dt.Rows
            controlCombo.Items.Add(New addLista(Trim(row("nbConcepto")), row("idConcepto"), 0))
        Next
    End Sub

    '****************************************************************************************************
    'Siguiente id libre de sTabla dentro del rango de Rangos (Tabla = sTablaRangos, idDeporte = iDep).
    '-1 si no hay rango o está lleno.
    '****************************************************************************************************
    Public Function Sacar_Maximo_id_Tabla_con_Rangos(ByVal sTabla As String, ByVal sCampoID As String, ByVal sWhere As String,
                                                     ByVal sTablaRangos As String, ByVal iDep As Short) As Integer
        Dim dt As New DataTable
        Dim sSql As String = "SELECT Desde, Hasta FROM Rangos WHERE Tabla = ? AND idDeporte = ?"
        Dim iDesde As Integer, iHasta As Integer, iMax As Integer

        Sacar_Maximo_id_Tabla_con_Rangos = -1
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("Tabla", sTablaRangos)
            da.SelectCommand.Parameters.AddWithValue("idDeporte", iDep)
            da.Fill(dt)
            If dt.Rows.Count = 0 Then
                MsgBox("NO EXISTEN RANGOS EN LA TABLA '" & UCase(sTabla) & "'", MsgBoxStyle.Critical, "")
                Exit Function
            End If
            iDesde = dt.Rows(0)("Desde")
            iHasta = dt.Rows(0)("Hasta")

            sSql = "SELECT MAX(" & sCampoID & ") FROM " & sTabla
            sSql &= " WHERE " & sCampoID & " BETWEEN " & Trim(iDesde) & " AND " & Trim(iHasta) & " " & sWhere
            dt = New DataTable
            da = New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If IsDBNull(dt.Rows(0)(0)) Then iMax = iDesde - 1 Else iMax = dt.Rows(0)(0)
        If iMax + 1 > iHasta Then
            MsgBox("NO EXISTEN RANGOS SUFICIENTES EN LA TABLA '" & UCase(sTabla) & "'", MsgBoxStyle.Critical, "")
            Exit Function
        End If
        Sacar_Maximo_id_Tabla_con_Rangos = iMax + 1
    End Function

    '****************************************************************************************************
    'Lunes de la semana actual en el formato de las fechas de las jornadas ("D-M-A")
    '****************************************************************************************************
    Public Function Sacar_Lunes_Semana_Actual() As String
        Dim dLunes As Date = Today.AddDays(-((Today.DayOfWeek + 6) Mod 7))
        Return Formatear_Fechas(dLunes.ToString("yyyyMMdd"), "AMD", "D-M-A")
    End Function

    '****************************************************************************************************
    'Pega en el grid lo copiado (de una web o de Excel: filas por línea, columnas por tabulador) desde la
    'columna 0. bBorrarTodo vacía antes el grid; con iNumCol > 0 se saltan las líneas con menos campos.
    '****************************************************************************************************
    Public Sub Pegar_del_Clipboard(ByVal dgv As DataGridView, ByVal bBorrarTodo As Boolean, ByVal iNumCol As Short)
        Pegar_Texto_en_Grid(dgv, Clipboard.GetText(), bBorrarTodo, iNumCol, New Char() {vbTab})
    End Sub

    Public Sub Pegar_Texto_en_Grid(ByVal dgv As DataGridView, ByVal sTexto As String, ByVal bBorrarTodo As Boolean,
                                   ByVal iNumCol As Short, ByVal cSeparadores() As Char)
        Dim sCampos() As String
        Dim iFila As Integer

        If bBorrarTodo Then dgv.Rows.Clear()
        For Each sLinea As String In Split(Replace(sTexto, vbCr, ""), vbLf)
            If Trim(sLinea) = "" Then Continue For
            If cSeparadores(0) = vbTab Then
                sCampos = sLinea.Split(cSeparadores)
            Else
                sCampos = sLinea.Split(cSeparadores, StringSplitOptions.RemoveEmptyEntries)
            End If
            If iNumCol > 0 And sCampos.Count(Function(s) Trim(s) <> "") < iNumCol Then Continue For
            iFila = dgv.Rows.Add()
            For c As Integer = 0 To Math.Min(sCampos.Length, dgv.ColumnCount) - 1
                dgv.Item(c, iFila).Value = Trim(sCampos(c))
            Next
        Next
    End Sub

End Module
