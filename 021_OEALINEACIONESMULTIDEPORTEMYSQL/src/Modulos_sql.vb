Imports System.Data.Odbc

Module Modulos_sql

    'Nivel de usuario: desarrollador si existe el fichero de desarrollo en la maquina
    Public Function Get_Nivel_Usuario() As Integer
        Dim i As Integer = -1

        If My.Computer.FileSystem.FileExists("c:\drasara\config\desarrollo.txt") Then
            i = USUARIO_NIVEL_DESARROLLADOR
        End If

        Get_Nivel_Usuario = i
    End Function

    Public Function Leer_Nombre_Usuario() As String
        Dim sName As String = My.User.Name
        Dim iInstr As Short

        If Trim(sName) = "" Then sName = Environment.UserName

        iInstr = InStrRev(sName, "\")
        If iInstr > 0 Then sName = Mid(sName, iInstr + 1)

        Leer_Nombre_Usuario = sName
    End Function

    Public Function Leer_Nombre_Maquina() As String
        Try
            Leer_Nombre_Maquina = My.Computer.Name
        Catch ex As Exception
            Leer_Nombre_Maquina = ""
        End Try
    End Function

    'Carga en Array_Deportes la descripcion y siglas de cada deporte (Conceptos de tipo 4)
    Public Sub Cargar_Deportes()
        Dim Tabla As DataTable = Leer_Tabla("SELECT idConcepto, nbConcepto, abrConcepto FROM Conceptos WHERE idTipo = 4")

        If Tabla Is Nothing Then Exit Sub

        For Each wRow As DataRow In Tabla.Rows
            If wRow("idConcepto") >= 0 And wRow("idConcepto") <= UBound(Array_Deportes) Then
                Array_Deportes(wRow("idConcepto")).sDes = Trim(wRow("nbConcepto"))
                Array_Deportes(wRow("idConcepto")).sSig = Trim(wRow("abrConcepto"))
            End If
        Next
    End Sub

    'Competiciones del deporte: nombre, idCompe e idCompeUnico (el que usa la configuracion web)
    Public Sub Cargar_Competiciones_Combo(ByVal controlCombo As ComboBox, ByVal iDep As Integer)
        controlCombo.Items.Clear()
        controlCombo.Text = ""

        Dim Tabla As DataTable = Leer_Tabla("SELECT idCompe, nbCompe, idCompeUnico FROM Competiciones" & _
                                            " WHERE idCompe > 0 AND idDeporte = ? ORDER BY nbCompe", iDep)
        If Tabla Is Nothing Then Exit Sub

        For Each wRow As DataRow In Tabla.Rows
            controlCombo.Items.Add(New addLista(Trim(wRow("nbCompe")), wRow("idCompe"), wRow("idCompeUnico")))
        Next
    End Sub

    'Competiciones (idCompeUnico) con columnas web configuradas: indice = idCompeUnico, indice2 = idColumnasWeb.
    'bNueva pone primero la entrada -1 para dar de alta una competicion nueva.
    Public Sub Cargar_Competiciones_Config_Combo(ByVal controlCombo As ComboBox, ByVal iDep As Integer, ByVal bNueva As Boolean)
        controlCombo.Items.Clear()
        controlCombo.Text = ""

        If bNueva Then controlCombo.Items.Add(New addLista("[NUEVA COMPETICIÓN]", -1, -1))

        Dim Tabla As DataTable = Leer_Tabla("SELECT FC.idCompeUnico, FC.idColumnasWeb, IFNULL(UID.nbCompe,'') as nbCompe" & _
                                            " FROM Fichas_OD_Compe FC" & _
                                            " INNER JOIN CompeticionesUID UID ON UID.idCompeUnico = FC.idCompeUnico" & _
                                            " WHERE UID.idDeporte = ? ORDER BY nbCompe", iDep)
        If Tabla Is Nothing Then Exit Sub

        For Each wRow As DataRow In Tabla.Rows
            controlCombo.Items.Add(New addLista(String.Format("{0:00000}", wRow("idCompeUnico")) & " - " & Trim(wRow("nbCompe")), _
                                                wRow("idCompeUnico"), wRow("idColumnasWeb")))
        Next
    End Sub

    Public Sub Cargar_CompeticionesUID_Combo(ByVal controlCombo As ComboBox, ByVal iDep As Integer)
        controlCombo.Items.Clear()
        controlCombo.Text = ""

        Dim Tabla As DataTable = Leer_Tabla("SELECT idCompeUnico, nbCompe FROM CompeticionesUID" & _
                                            " WHERE idCompeUnico > 0 AND idDeporte = ? ORDER BY nbCompe", iDep)
        If Tabla Is Nothing Then Exit Sub

        For Each wRow As DataRow In Tabla.Rows
            controlCombo.Items.Add(New addLista(Trim(wRow("nbCompe")), wRow("idCompeUnico"), 0))
        Next
    End Sub

    'Equipos inscritos en la competicion
    Public Sub Cargar_Equipos_Competicion_Combo(ByVal controlCombo As ComboBox, ByVal iCom As Integer)
        controlCombo.Items.Clear()

        Dim Tabla As DataTable = Leer_Tabla("SELECT EQU.idEquipo, EQU.nbEquipo FROM EquiposTemporadas TEM" & _
                                            " INNER JOIN Equipos EQU ON EQU.idEquipo = TEM.idEquipo" & _
                                            " WHERE TEM.idCompe = ? ORDER BY EQU.nbEquipo", iCom)
        If Tabla Is Nothing Then Exit Sub

        For Each wRow As DataRow In Tabla.Rows
            controlCombo.Items.Add(New addLista(Trim(wRow("nbEquipo")), wRow("idEquipo"), 0))
        Next
    End Sub

    'Partidos finalizados (idEstado 7) del equipo en la competicion
    Public Function GetPartidosJugados(ByVal iCom As Integer, ByVal iEqu As Integer) As Integer
        Dim Tabla As DataTable = Leer_Tabla("SELECT COUNT(*) FROM Calendario" & _
                                            " WHERE idCompe = ? AND (idLoc = ? OR idVis = ?) AND idEstado = 7", iCom, iEqu, iEqu)
        If Tabla Is Nothing Then Return 0

        GetPartidosJugados = CInt(Tabla.Rows(0).Item(0))
    End Function

    'Jugadores del equipo para identificar un nombre pegado: 0 marca, 1 jugador, 2 nombre completo, 3 idJugador
    Public Sub Cargar_Jugadores_Competicion_Datagrid(ByVal dataGrid As DataGridView, ByVal iEqu As Integer)
        dataGrid.Columns.Clear()
        dataGrid.RowHeadersVisible = False
        dataGrid.AllowUserToAddRows = False
        dataGrid.AllowUserToDeleteRows = False
        dataGrid.ReadOnly = True

        dataGrid.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "c0", .Width = 40})
        dataGrid.Columns.Add("c1", "Jugador")
        dataGrid.Columns.Add("c2", "Nombre Completo")
        dataGrid.Columns.Add("c3", "NidJugador")

        Dim Tabla As DataTable = Leer_Tabla("SELECT idJugador, nbJugador, IFNULL(ncJugador,'') as ncJugador FROM Jugadores" & _
                                            " WHERE idEquipo = ? ORDER BY nbJugador", iEqu)
        If Tabla Is Nothing Then Exit Sub

        For Each wRow As DataRow In Tabla.Rows
            dataGrid.Rows.Add(False, Trim(wRow("nbJugador")), Trim(wRow("ncJugador")), Trim(wRow("idJugador")))
        Next
    End Sub

    Private Function Leer_Tabla(ByVal sql As String, ByVal ParamArray Valores() As Object) As DataTable
        Dim Tabla As New DataTable
        Try
            Dim da As New OdbcDataAdapter(sql, odbcMysql)
            For Each Valor As Object In Valores
                da.SelectCommand.Parameters.AddWithValue("@p" & Trim(da.SelectCommand.Parameters.Count), Valor)
            Next
            da.Fill(Tabla)
            da.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
            Return Nothing
        End Try
        Return Tabla
    End Function

End Module
