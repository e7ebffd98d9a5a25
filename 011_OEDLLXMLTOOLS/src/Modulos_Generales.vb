' Helpers for building folder paths, loading a competition row into the shared Datos_Compe record
' from one of several table layouts, looking up team names, player names and the server data
' drive, counting start and end marker strings in a file, and appending timestamped lines to a
' log. Every query is built in the shared sql variable and read through an ADODB recordset on a
' connection that must already be open. Only the two competition loaders that take a connection
' catch errors, sending them to WriteLog. Because sql and Datos_Compe are shared, overlapping
' calls would overwrite each other's values.
Option Strict Off
Option Explicit On
Imports ADODB

Module Modulos_Generales


    ''' <summary>
    ''' Walks sDirectorio one level at a time under sUnidad and creates each missing folder. It
    ''' returns "" on success or when either argument is blank, and otherwise returns the text of
    ''' the last failed creation. A failure does not stop the loop, so deeper levels are still
    ''' attempted.
    ''' </summary>
    Public Function Crear_Directorios(ByVal sUnidad As String, ByVal sDirectorio As String) As String
        Dim szRes As String = ""
        Dim szDirArray() As String
        Dim szAcumDir As String
        Dim ii As Integer
        If Trim(sUnidad) = "" Then
            Return szRes
        End If
        If Trim(sDirectorio) = "" Then
            Return szRes
        End If
        ' For example, sUnidad "D:" and sDirectorio "\Datos\\Xml" split into "", "Datos", "",
        ' "Xml". The blank parts are skipped, so the loop builds D:\Datos and then D:\Datos\Xml.
        szDirArray = Split(sDirectorio, "\")
        szAcumDir = sUnidad
        For ii = 0 To szDirArray.Length - 1
            If Trim(szDirArray(ii)) <> "" Then
                szAcumDir = szAcumDir & "\" & szDirArray(ii)
                If (My.Computer.FileSystem.DirectoryExists(szAcumDir) = False) Then
                    Try
                        System.IO.Directory.CreateDirectory(szAcumDir)
                    Catch ex As Exception
                        szRes = "ERROR AL CREAR DIRECTORIO!!!! " + ex.Message.ToString()
                    End Try
                End If
            End If
        Next ii
        Crear_Directorios = szRes
    End Function


    ''' <summary>
    ''' Runs against bdMySQL with no error handling, so a failed open or a missing column goes
    ''' straight to the caller. It returns True only when a row matches. When no row matches,
    ''' Datos_Compe keeps whatever values it held before.
    ''' </summary>
    Public Function Sacar_Datos_Competicion(ByVal iCom As Integer) As Boolean
        Dim bRes As Boolean = False

        Dim rs As ADODB.Recordset

        ' sql is shared, so it holds this query until the next lookup overwrites it.
        sql = "SELECT * FROM Competiciones"
        sql = sql & " WHERE idCompe = " & Trim(CStr(iCom))
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)
        If Not rs.EOF Then
            Datos_Compe.idDeporte = rs.Fields("idDeporte").Value
            Datos_Compe.idCompe = rs.Fields("idCompe").Value
            Datos_Compe.nbCompe = rs.Fields("nbCompe").Value
            Datos_Compe.nbCompeOficial = rs.Fields("nbCompeOficial").Value
            Datos_Compe.Temporada = rs.Fields("Temporada").Value
            Datos_Compe.idTipoCompe = rs.Fields("idTipoCompe").Value
            Datos_Compe.idTipoEquipo = rs.Fields("idTipoEquipo").Value
            Datos_Compe.Division = rs.Fields("Division").Value
            Datos_Compe.NJornadas = rs.Fields("NJornadas").Value
            Datos_Compe.idTipoClasificacion = rs.Fields("idTipoClasificacion").Value
            Datos_Compe.idCompeUnico = rs.Fields("idCompeUnico").Value
            Datos_Compe.idCompeElvitra = rs.Fields("idCompeElvitra").Value
            Datos_Compe.idSeasonElvitra = rs.Fields("idSeasonElvitra").Value
            Datos_Compe.idDirectosElvitra = rs.Fields("idDirectosElvitra").Value
            bRes = True
        End If
        rs.Close()
        rs = Nothing
        Sacar_Datos_Competicion = bRes

    End Function

    ''' <summary>
    ''' Reads from the connection passed in, using the Drasara column names (Codigo,
    ''' Descripcion, Tipo...), and maps them onto the same Datos_Compe fields. An exception is
    ''' logged and gives False, but fields assigned before it stay set.
    ''' </summary>
    Public Function Sacar_Datos_Competicion_Drasara(ByVal bdTmp As Connection, ByVal iCom As Integer) As Boolean
        Dim bRes As Boolean = False

        Dim rs As ADODB.Recordset

        sql = "SELECT * FROM Competiciones"
        sql = sql & " WHERE Codigo = " & Trim(CStr(iCom))
        rs = New ADODB.Recordset
        Try
            Call rs.Open(sql, bdTmp)
            If Not rs.EOF Then

                Datos_Compe.idDeporte = rs.Fields("idDeporte").Value
                Datos_Compe.idCompe = rs.Fields("Codigo").Value
                Datos_Compe.nbCompe = rs.Fields("Descripcion").Value
                Datos_Compe.nbCompeOficial = rs.Fields("Descripcion").Value
                Datos_Compe.Temporada = rs.Fields("Temporada").Value
                Datos_Compe.idTipoCompe = rs.Fields("Tipo").Value
                Datos_Compe.idTipoEquipo = rs.Fields("TipoEquipo").Value
                Datos_Compe.Division = rs.Fields("Division").Value
                Datos_Compe.NJornadas = rs.Fields("Jornadas").Value
                Datos_Compe.idTipoClasificacion = rs.Fields("TipoClasificacion").Value
                Datos_Compe.idCompeUnico = rs.Fields("idUnico").Value
                Datos_Compe.idCompeElvitra = rs.Fields("idCompeElvitra").Value
                Datos_Compe.idSeasonElvitra = rs.Fields("idSeasonElvitra").Value
                Datos_Compe.idDirectosElvitra = rs.Fields("idDirectosElvitra").Value
                bRes = True
            End If
            rs.Close()
        Catch ex As Exception
            WriteLog(ex.ToString())
            If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
        End Try
        rs = Nothing
        Sacar_Datos_Competicion_Drasara = bRes

    End Function

    ''' <summary>
    ''' Reads the same columns as Sacar_Datos_Competicion, but on the connection passed in and
    ''' inside a Try. Any exception is logged and gives False, while fields assigned before the
    ''' failure stay set.
    ''' </summary>
    Public Function Sacar_Datos_Competicion_MySql(ByVal bdTmp As Connection, ByVal iCom As Integer) As Boolean
        Dim bRes As Boolean = False

        Dim rs As ADODB.Recordset

        sql = "SELECT * FROM Competiciones"
        sql = sql & " WHERE idCompe = " & Trim(CStr(iCom))
        rs = New ADODB.Recordset
        Try
            Call rs.Open(sql, bdTmp)
            If Not rs.EOF Then

                Datos_Compe.idDeporte = rs.Fields("idDeporte").Value
                Datos_Compe.idCompe = rs.Fields("idCompe").Value
                Datos_Compe.nbCompe = rs.Fields("nbCompe").Value
                Datos_Compe.nbCompeOficial = rs.Fields("nbCompeOficial").Value
                Datos_Compe.Temporada = rs.Fields("Temporada").Value
                Datos_Compe.idTipoCompe = rs.Fields("idTipoCompe").Value
                Datos_Compe.idTipoEquipo = rs.Fields("idTipoEquipo").Value
                Datos_Compe.Division = rs.Fields("Division").Value
                Datos_Compe.NJornadas = rs.Fields("Njornadas").Value
                Datos_Compe.idTipoClasificacion = rs.Fields("idTipoClasificacion").Value
                Datos_Compe.idCompeUnico = rs.Fields("idCompeUnico").Value
                Datos_Compe.idCompeElvitra = rs.Fields("idCompeElvitra").Value
                Datos_Compe.idSeasonElvitra = rs.Fields("idSeasonElvitra").Value
                Datos_Compe.idDirectosElvitra = rs.Fields("idDirectosElvitra").Value
                bRes = True
            End If
            rs.Close()
        Catch ex As Exception
            WriteLog(ex.ToString())
            ' Closes only if still open, because the exception may come from Open itself, leaving
            ' nothing to close.
            If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
        End Try
        rs = Nothing
        Sacar_Datos_Competicion_MySql = bRes

    End Function

    ''' <summary>
    ''' Counts how often each comma-separated string from sNodosIni and sNodosFin occurs in the
    ''' file's text, and compares the i-th start count with the i-th end count. It returns "" when
    ''' all pairs match, or a message for the first pair that differs. The search is a plain
    ''' substring search, so "&lt;a" also matches inside "&lt;abc&gt;".
    ''' </summary>
    Public Function CNC_Comprobar_Nodos_Xml(ByVal sFic As String, ByVal sNodosIni As String, ByVal sNodosFin As String) As String

        Dim szError As String
        Dim szNodosIni() As String
        Dim szNodosFin() As String
        Dim iNodosIni() As Short
        Dim iNodosFin() As Short
        Dim sFrase As String
        Dim salir As String
        Dim pos As Integer
        Dim iIn As Short
        Dim iFin As Short
        Dim k As Short
        Dim stmInput As System.IO.StreamReader
        Dim sContenido As String

        szError = ""

        szNodosIni = Split(sNodosIni, ",")
        szNodosFin = Split(sNodosFin, ",")

        ' Both count arrays get one more slot than there are entries.
        ReDim iNodosIni(0 To szNodosIni.Length)
        ReDim iNodosFin(0 To szNodosFin.Length)

        'Cargar el fichero
        stmInput = New System.IO.StreamReader(sFic, System.Text.Encoding.UTF8, True)
        sContenido = stmInput.ReadToEnd
        stmInput.Close()

        'Buscar la cadena de los Nodos Iniciales hasta no encontrar ninguno mas
        For k = 0 To szNodosIni.Length - 1
            iNodosIni(k) = 0
        Next k

        For iIn = 0 To szNodosIni.Length - 1
            salir = False
            sFrase = sContenido
            While (salir = False)
                ' Each match cuts the text just past the match, so matches are counted without
                ' overlap. For example, with "<a>" in "<a><b></b></a><a>" the loop counts 2, while
                ' "</a>" counts 1, which produces the mismatch message.
                pos = InStr(sFrase, szNodosIni(iIn))
                If pos = 0 Then
                    salir = True
                Else
                    'Cortar la frase y continuar buscando
                    sFrase = Mid(sFrase, pos + Math.Max(Len(szNodosIni(iIn)), 1))
                    iNodosIni(iIn) = iNodosIni(iIn) + 1
                End If
            End While
        Next iIn

        'Buscar la cadena de los Nodos Finales hasta no encontrar ninguno mas

        For k = 0 To szNodosFin.Length - 1
            iNodosFin(k) = 0
        Next k


        For iFin = 0 To szNodosFin.Length - 1
            salir = False
            sFrase = sContenido
            While (salir = False)
                pos = InStr(sFrase, szNodosFin(iFin))
                If pos = 0 Then
                    salir = True
                Else
                    'Cortar la frase y continuar buscando
                    sFrase = Mid(sFrase, pos + Math.Max(Len(szNodosFin(iFin)), 1))
                    iNodosFin(iFin) = iNodosFin(iFin) + 1
                End If
            End While
        Next iFin

        'Comprobar que todos los nodos iniciales tienen su nodo final correspondiente
        For k = 0 To szNodosIni.Length - 1
            ' Exit For means only the first mismatching pair is reported.
            If iNodosIni(k) <> iNodosFin(k) Then
                'Error en la cuenta de Nodos iniciales y finales
                szError = "Nodo " & szNodosIni(k) & " aparece " _
                        & Trim(CType(iNodosIni(k), String)) & " veces DISTINTO de " _
                        & szNodosFin(k) & " aparece " & Trim(CType(iNodosFin(k), String))
                Exit For
            End If
        Next k

        CNC_Comprobar_Nodos_Xml = szError

    End Function

    ''' <summary>
    ''' Appends "time: text" to FicheroLog through file number 10. Any failure, including number 10
    ''' already being in use, is swallowed and the line is lost.
    ''' </summary>
    Public Sub WriteLog(ByVal Texto As String)
        ' The time is converted to text in the current culture's format.
        Dim Hora As String = TimeOfDay
        Dim Msg As String
        Try
            FileOpen(10, FicheroLog, OpenMode.Append)
            Msg = Trim(Hora) & ": " & Texto
            PrintLine(10, Msg)
            FileClose(10)
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Returns the computer name, or "" if reading it throws.
    ''' </summary>
    Public Function Leer_Nombre_Maquina() As String
        Dim szNom As String
        Try
            szNom = My.Computer.Name
        Catch ex As Exception
            szNom = ""
        End Try
        Leer_Nombre_Maquina = szNom
    End Function

    ''' <summary>
    ''' Returns DiscoDat for the ServidorGS row with Servidor = 1 in DrasaraCentros.mdb under
    ''' Unidad. It returns "" when there is no such row, or when the file is missing, in which
    ''' case a message box is shown first. Unidad should have no trailing backslash, since
    ''' "\Drasara..." is appended to it directly.
    ''' </summary>
    Public Function Sacar_Unidad_Servidor(ByVal Unidad As String) As String
        Dim szUnidadDatos As String = ""
        Dim Tabla As ADODB.Recordset

        Dim Discos As String
        Discos = Unidad + "\Drasara\BasesDatos\DrasaraCentros.mdb"
        If My.Computer.FileSystem.FileExists(Discos) = False Then
            'Base de datos de Centros
            MsgBox("NO EXISTE LA BASE DE DATOS " & vbCr + vbCr + Discos + vbCr + vbCr + "COPIARLA DEL SERVIDOR " _
                   & "Y VOLVER A EJECUTAR EL PROGRAMA", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            Return szUnidadDatos
        End If

        Dim bdCentros As ADODB.Connection
        'Sacar los Discos
        bdADO = New ADOconnection
        bdCentros = bdADO.OpenDatabase(Unidad, "\Drasara\BasesDatos\", "DrasaraCentros", 1)

        sql = "SELECT * FROM ServidorGS"
        sql = sql & " WHERE Servidor = 1"
        Tabla = New ADODB.Recordset
        Tabla.Open(sql, bdCentros)

        If Not Tabla.EOF Then
            ' If several rows have Servidor = 1, only the first one returned is used.
            szUnidadDatos = Tabla.Fields("DiscoDat").Value
        End If

        Tabla.Close()
        Tabla = Nothing

        Call bdCentros.Close()
        Sacar_Unidad_Servidor = szUnidadDatos

    End Function


    ''' <summary>
    ''' Queries bdInfoDep without error handling. It returns the trimmed Jugador value for the
    ''' matching NIDJugador, or "" when no row matches.
    ''' </summary>
    Public Function Get_Nombre_Jugador_InfoDeportistas(ByVal idJugador As Integer) As String
        Dim szNom As String = ""
        Dim TablaJugadores As ADODB.Recordset

        'Tablas Jugadores de InfoDeP
        'Sacar el NOMBRE del Jugador
        sql = "SELECT Jugador "
        sql = sql & " FROM Jugadores"
        sql = sql & " WHERE NIDJugador = " & Trim(CStr(idJugador))
        TablaJugadores = New ADODB.Recordset
        TablaJugadores.Open(sql, bdInfoDep)

        If Not TablaJugadores.EOF Then
            szNom = Trim(TablaJugadores.Fields("Jugador").Value)
        End If

        TablaJugadores.Close()
        TablaJugadores = Nothing
        Get_Nombre_Jugador_InfoDeportistas = szNom

    End Function
    ''' <summary>
    ''' Fills datos_equipo, passed ByRef, from the Equipos row whose Codigo equals idEquipo, using
    ''' bdInfo. The only assignment to the return value is -1, so a call that completes always
    ''' returns -1.
    ''' </summary>
    Public Function Get_Datos_Equipos_Drasara(ByVal idEquipo As Integer, ByRef datos_equipo As tEqu) As Short

        Get_Datos_Equipos_Drasara = -1

        Dim rs As ADODB.Recordset
        'Sacar los datos del EQUIPO
        sql = "SELECT * FROM Equipos "
        sql = sql & " WHERE Codigo = " & Trim(CStr(idEquipo))
        rs = New ADODB.Recordset
        rs.Open(sql, bdInfo)
        ' The fields are cleared before the row check, so when no row matches the caller gets
        ' empty strings rather than stale values.
        datos_equipo.nbEquipo = ""
        datos_equipo.abrEquipo = ""
        datos_equipo.Pais = ""
        If Not rs.EOF Then
            datos_equipo.nbEquipo = Trim(rs.Fields("Nombre").Value)
            datos_equipo.abrEquipo = Trim(rs.Fields("NombreCorto").Value)
            datos_equipo.Pais = Trim(rs.Fields("Pais").Value)
        End If
        rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' Creates each level of szDir under sDiscoBase, adding a backslash after sDiscoBase only if it
    ''' lacks one. For example, "D:" with "Datos\Xml" builds D:\Datos and then D:\Datos\Xml. There
    ''' is no Try, so a creation error reaches the caller.
    ''' </summary>
    Public Sub CrearDirectoriosNecesarios(ByVal sDiscoBase As String, ByVal szDir As String)
        Dim arDirectorios() As String
        Dim ii As Short
        Dim szDirectorio As String

        arDirectorios = Split(szDir, "\")

        If Mid(sDiscoBase, Len(sDiscoBase), 1) <> "\" Then
            szDirectorio = sDiscoBase & "\"
        Else
            szDirectorio = sDiscoBase
        End If
        For ii = 0 To arDirectorios.Length - 1
            If Trim(arDirectorios(ii)) <> "" Then
                szDirectorio = szDirectorio + arDirectorios(ii)
                ' Both branches append the separator, so the next part is joined correctly whether
                ' or not this folder already existed.
                If My.Computer.FileSystem.DirectoryExists(szDirectorio) = False Then
                    Call My.Computer.FileSystem.CreateDirectory(szDirectorio)
                    szDirectorio = szDirectorio + "\"
                Else
                    szDirectorio = szDirectorio + "\"
                End If
            End If
        Next ii

    End Sub

End Module
