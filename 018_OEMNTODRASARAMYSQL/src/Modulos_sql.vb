Imports System.Data.Odbc

''' <summary>
''' Cargas de combos y rejillas del mantenimiento (ODBC sobre odbcMysql). Los valores van como
''' parámetros "?"; los trozos sWhere que dan los formularios se añaden tal cual.
''' </summary>
Module Modulos_sql

    ''' <summary>
    ''' Ejecuta la SELECT con sus parámetros (por orden de los "?") y devuelve la tabla; Nothing si falla.
    ''' </summary>
    Public Function Leer_Tabla(ByVal sSql As String, ByVal ParamArray valores() As Object) As DataTable
        Dim dt As New DataTable
        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            For Each v As Object In valores
                da.SelectCommand.Parameters.AddWithValue("?", v)
            Next
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sSql & ". Err: " & ex.ToString)
            Return Nothing
        End Try
        Return dt
    End Function

    Public Sub Cargar_Deportes()
        'Nombres y siglas de los deportes en Array_Deportes, por idDeporte
        Dim dt As DataTable = Leer_Tabla("SELECT idConcepto, nbConcepto, abrConcepto FROM Conceptos WHERE idTipo = 4")
        If dt Is Nothing Then Exit Sub
        For Each r As DataRow In dt.Rows
            If r("idConcepto") >= 0 AndAlso r("idConcepto") <= UBound(Array_Deportes) Then
                Array_Deportes(r("idConcepto")).sDes = Trim(r("nbConcepto"))
                Array_Deportes(r("idConcepto")).sSig = Trim(r("abrConcepto"))
            End If
        Next
    End Sub

    Public Sub Cargar_Titulos_Fases()
        Array_Titulos_Fases(10) = "1ª Ronda"
        Array_Titulos_Fases(9) = "2ª Ronda"
        Array_Titulos_Fases(8) = "3ª Ronda"
        Array_Titulos_Fases(7) = "4ª Ronda"
        Array_Titulos_Fases(6) = "5ª Ronda"
        Array_Titulos_Fases(5) = "6ª Ronda"
        Array_Titulos_Fases(4) = "Octavos"
        Array_Titulos_Fases(3) = "Cuartos"
        Array_Titulos_Fases(2) = "Semifinales"
        Array_Titulos_Fases(1) = "Final"
        Array_Titulos_Fases(0) = ""
    End Sub

    Public Function CheckIfMaquinaDefinida(ByVal nbMaquina As String) As String
        CheckIfMaquinaDefinida = nbMaquina
    End Function

    ''' <summary>
    ''' bLimpiar vacía antes el combo. sAddLista / iAddLista: elementos fijos delante ("-1" = ninguno).
    ''' </summary>
    Public Sub Cargar_Conceptos_Combo(ByVal bLimpiar As Boolean, ByVal controlCombo As ComboBox, ByVal idTipo As Integer,
                                      ByVal sOrden As String, ByVal sAddLista As String, ByVal iAddLista As String)
        If bLimpiar Then controlCombo.Items.Clear()
        Cargar_Conceptos_Combo(controlCombo, "SELECT idConcepto, nbConcepto FROM Conceptos WHERE idTipo = ? ORDER BY " & sOrden,
                               sAddLista, iAddLista, idTipo)
    End Sub

    Public Sub Cargar_Conceptos_Deportes_Combo(ByVal controlCombo As ComboBox, ByVal idTipo As Integer, ByVal sDep As String,
                                               ByVal sOrden As String, ByVal sAddLista As String, ByVal iAddLista As String)
        controlCombo.Items.Clear()
        Cargar_Conceptos_Combo(controlCombo, "SELECT idConcepto, nbConcepto FROM ConceptosDeportes WHERE idTipo = ? AND idDeporte IN (" & sDep & ") ORDER BY " & sOrden,
                               sAddLista, iAddLista, idTipo)
    End Sub

    Private Sub Cargar_Conceptos_Combo(ByVal controlCombo As ComboBox, ByVal sSql As String, ByVal sAddLista As String, ByVal iAddLista As String, ByVal idTipo As Integer)
        Dim saWords() As String = Split(sAddLista, ",")
        Dim siWords() As String = Split(iAddLista, ",")
        If siWords(0) <> -1 Then
            For i As Short = 0 To saWords.Length - 1
                controlCombo.Items.Add(New addLista(saWords(i), siWords(i), 0))
            Next
        End If
        Dim dt As DataTable = Leer_Tabla(sSql, idTipo)
        If dt Is Nothing Then Exit Sub
        For Each r As DataRow In dt.Rows
            controlCombo.Items.Add(New addLista(Trim(r("nbConcepto")), r("idConcepto"), 0))
        Next
    End Sub

    Public Sub Cargar_Paises_Combo(ByVal controlCombo As ComboBox)
        controlCombo.Items.Clear()
        Dim dt As DataTable = Leer_Tabla("SELECT Pais, nbPais FROM Paises ORDER BY nbPais")
        If dt Is Nothing Then Exit Sub
        For Each r As DataRow In dt.Rows
            controlCombo.Items.Add(New addListaChar(Trim(r("nbPais")), Trim(r("Pais"))))
        Next
    End Sub

    ''' <summary>
    ''' Combo de una tabla: texto sNombre, indice sCodigo, indice2 sCodigo2 (texto si bCodigo2Char).
    ''' idDep -1 = sin filtro de deporte; sWhere sin AND delante.
    ''' </summary>
    Sub Cargar_Tablas_Combo(ByVal controlCombo As ComboBox, ByVal sTabla As String, ByVal sNombre As String, ByVal sCodigo As String,
                            ByVal sCodigo2 As String, ByVal idDep As Short, ByVal sWhere As String, ByVal bCodigo2Char As Boolean)
        controlCombo.Items.Clear()
        Dim sSql As String = "SELECT * FROM " & sTabla & " WHERE " & sCodigo & " IS NOT NULL"
        If idDep <> -1 Then sSql = sSql & " AND idDeporte IN (0," & Trim(CStr(idDep)) & ")"
        If Trim(sWhere) <> "" Then sSql = sSql & " AND " & Trim(sWhere)
        sSql = sSql & " ORDER BY " & sNombre
        Dim dt As DataTable = Leer_Tabla(sSql)
        If dt Is Nothing Then Exit Sub
        For Each r As DataRow In dt.Rows
            If bCodigo2Char Then
                controlCombo.Items.Add(New addListaIntChar(Trim(r(sNombre)), CInt(r(sCodigo)), Trim(r(sCodigo2))))
            Else
                controlCombo.Items.Add(New addLista(Trim(r(sNombre)), CInt(r(sCodigo)), CInt(r(sCodigo2))))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clientes master o de envíos (indice2 = idTipoEnvio). idCliMaster > 0 filtra los de envíos.
    ''' </summary>
    Sub Cargar_Clientes_Combo(ByVal cbCli As ComboBox, ByVal idTipoCli As Int16, ByVal idCliMaster As Integer, ByVal bTodos As Boolean)
        Dim sSql As String = ""
        Select Case idTipoCli
            Case TIPO_CLIENTE_MASTER
                sSql = "SELECT idClienteMaster, nbClienteMaster, 0 FROM ClientesMaster ORDER BY nbClienteMaster"
            Case TIPO_CLIENTE_ENVIOS
                sSql = "SELECT idCliente, nbCliente, idTipoEnvio FROM Clientes WHERE (? <= 0 OR idClienteMaster = ?) ORDER BY nbCliente"
        End Select
        Dim dt As DataTable = Leer_Tabla(sSql, idCliMaster, idCliMaster)
        If dt Is Nothing Then Exit Sub
        cbCli.Items.Clear()
        If bTodos Then cbCli.Items.Add(New addLista("[TODOS]", -1, 0))
        For Each r As DataRow In dt.Rows
            cbCli.Items.Add(New addLista(Trim(r(1)), r(0), If(IsDBNull(r(2)), 0, r(2))))
        Next
    End Sub

    ''' <summary>
    ''' Productos "SIG-Nombre" (indice = idProducto, indice2 = idTipoProducto). idTipoPro -1 = todos.
    ''' </summary>
    Public Sub Cargar_Productos_Combo(ByVal cb As ComboBox, ByVal idTipoPro As Integer, ByVal sWhere As String, ByVal bTodos As Boolean)
        Dim sSql As String = "SELECT idProducto, SiglasProducto, nbProducto, idTipoProducto FROM Productos WHERE (? = -1 OR idTipoProducto = ?)"
        If Trim(sWhere) <> "" Then sSql = sSql & " " & sWhere
        sSql = sSql & " ORDER BY SiglasProducto"
        Dim dt As DataTable = Leer_Tabla(sSql, idTipoPro, idTipoPro)
        If dt Is Nothing Then Exit Sub
        cb.Items.Clear()
        If bTodos Then cb.Items.Add(New addLista(" [TODOS]", -1, 0))
        For Each r As DataRow In dt.Rows
            cb.Items.Add(New addLista(Trim(r("SiglasProducto")) & "-" & Trim(r("nbProducto")), r("idProducto"), r("idTipoProducto")))
        Next
    End Sub

    ''' <summary>
    ''' Competiciones (indice2 = sCampoIndice2). iDep &lt;= 0 todas, con separador por deporte;
    ''' iEstado/iTipoEqu -1 = sin filtro; bTodas añade [TODAS] (-99) delante.
    ''' </summary>
    Public Sub Cargar_Competiciones_Combo(ByVal controlCombo As ComboBox, ByVal iDep As Integer, ByVal iEstado As Int16, ByVal sCampoIndice2 As String,
                                          ByVal iTipoEqu As Int16, ByVal sWhere As String, ByVal bTodas As Boolean)
        Dim sSql As String = "SELECT idDeporte, nbCompe, idCompe, IFNULL(DEP.nbConcepto,'') as nbDeporte, " & sCampoIndice2 & " as indice2"
        sSql = sSql & " FROM Competiciones COM LEFT OUTER JOIN Conceptos DEP ON DEP.idConcepto = COM.idDeporte AND DEP.idTipo = 4"
        sSql = sSql & " WHERE idCompe > 0 AND (? <= 0 OR idDeporte = ?) AND (? = -1 OR idEstado = ?) AND (? = -1 OR idTipoEquipo = ?)"
        If Trim(sWhere) <> "" Then sSql = sSql & " " & sWhere
        sSql = sSql & " ORDER BY idDeporte, nbCompe"
        Dim dt As DataTable = Leer_Tabla(sSql, iDep, iDep, iEstado, iEstado, iTipoEqu, iTipoEqu)
        controlCombo.Items.Clear()
        controlCombo.Text = ""
        If dt Is Nothing Then Exit Sub
        If bTodas Then controlCombo.Items.Add(New addLista("[TODAS]", -99, 0))
        Dim iDeporte As Integer = 0
        For Each r As DataRow In dt.Rows
            If iDep < 0 AndAlso iDeporte <> r("idDeporte") Then
                controlCombo.Items.Add(New addLista("----------- " & Trim(r("nbDeporte")) & " -------------", -1 * r("idDeporte"), 0))
            End If
            controlCombo.Items.Add(New addLista(Trim(r("nbCompe")), r("idCompe"), Val(r("indice2").ToString)))
            iDeporte = r("idDeporte")
        Next
        If bTodas Or controlCombo.Items.Count = 1 Then controlCombo.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Rejilla de solo lectura enlazada a la consulta.
    ''' </summary>
    Public Sub Cargar_DataGrid(ByVal dgv As DataGridView, ByVal sSql As String, ByVal ParamArray valores() As Object)
        Dim dt As DataTable = Leer_Tabla(sSql, valores)
        If dt Is Nothing Then Exit Sub
        dgv.DataSource = dt.DefaultView
        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.ReadOnly = True
        dgv.ClearSelection()
    End Sub

    Public Sub Cargar_Competiciones_DataGrid(ByVal dgv As DataGridView, ByVal iDep As Integer)
        Cargar_DataGrid(dgv, "SELECT idCompe, nbCompe, Temporada, idEstado, FechaInicio, FechaFin, idTipoClasificacion FROM Competiciones WHERE idDeporte = ? ORDER BY Temporada DESC, nbCompe", iDep)
    End Sub

    Public Sub Cargar_Arbitros_Datagrid(ByVal dgv As DataGridView, ByVal iDep As Integer, ByVal sWhere As String)
        Cargar_DataGrid(dgv, "SELECT nbArbitro, idArbitro, ncArbitro, idArbitroElvitra, Pais, Localidad, Provincia, FechaNac, Profesion, idTipoArbitro, InternacionalNro, Division, Colegio, Observaciones FROM Arbitros WHERE idDeporte = ? " & sWhere & " ORDER BY nbArbitro", iDep)
    End Sub

    ''' <summary>
    ''' Vacía cajas de texto, combos y casillas del formulario (a cualquier profundidad).
    ''' </summary>
    Public Sub Limpiar_Campos_Formulario(ByVal ctlPadre As Control)
        For Each ctl As Control In ctlPadre.Controls
            If TypeOf ctl Is TextBox Then
                ctl.Text = ""
            ElseIf TypeOf ctl Is ComboBox Then
                CType(ctl, ComboBox).SelectedIndex = -1
                ctl.Text = ""
            ElseIf TypeOf ctl Is CheckBox Then
                CType(ctl, CheckBox).Checked = False
            End If
            If ctl.HasChildren Then Limpiar_Campos_Formulario(ctl)
        Next
    End Sub

    ''' <summary>
    ''' Alterna la rejilla entre el ancho del formulario (bMax) y su hueco junto a gbDatos.
    ''' </summary>
    Public Sub Maximizar_Minimizar_GroupBox(ByVal bMax As Boolean, ByVal frm As Form, ByVal gbGrid As GroupBox, ByVal gbDatos As GroupBox, ByVal dgv As DataGridView)
        If bMax AndAlso gbGrid.Width < gbDatos.Left - gbGrid.Left Then
            gbGrid.Width = frm.ClientSize.Width - (gbGrid.Left * 2)
            gbGrid.BringToFront()
            dgv.ScrollBars = ScrollBars.Both
        Else
            gbGrid.Width = gbDatos.Left - gbGrid.Left - 2
        End If
        dgv.Width = gbGrid.Width - (dgv.Left * 2) - 1
    End Sub

End Module
