Option Explicit On

Imports System.IO
Imports ADODB
Imports JRO 'es la librería Microsoft Jet and Replication Objects 2. 6 Library para compactar bases

''' <summary>
''' Shared helpers that rely on module-level state such as bdImport, DBCon, bdMySQL_OPTAES,
''' FechaHoy, DiasAdicionales, DiscoBases, DiscoServidor and iModoTrabajo.
''' </summary>
Module Mdl_BasesDatos

    'DAO engine for creating database
    Friend DAODBEngine_definst As DAO.DBEngine = New DAO.DBEngine

    ''' <summary>
    ''' Close errors, including DBCon already being Nothing, are swallowed. The flag is cleared
    ''' afterwards in every case.
    ''' </summary>
    Public Sub CerrarBaseElvitra()
        '======================= 
        'Cierra la base de datos
        '=======================

        'EN ADO.NET, no es necesario cerrar la BD al salir siempre y cuando,
        'en el programa, se utilice una línea en la que aparezca la CADENA CONNECTION (excepto si 
        'estás utilizand la reconexión automática)
        'Así que simplemente la "liberamos"

        Try
            DBCon.Close()
            DBCon = Nothing
        Catch Ex As Exception

        End Try
        bBaseElvitraAbierta = False

    End Sub

    ''' <summary>
    ''' Copies only table and field definitions, not rows. It does nothing when the model file is
    ''' missing or the new file already exists, and it never overwrites. Any failure is only logged.
    ''' </summary>
    Public Sub CrearBaseSegunModelo(ByVal szBaseModelo As String, ByVal szBaseNueva As String)
        '========================================================================
        'Crea una base de datos copiando las tablas que tiene otra base modelo
        '========================================================================
        Dim oDaoModeloApp As DaoBase
        Dim oDaoNuevoApp As DaoBase
        Dim bdModelo As DAO.Database
        Dim bdNuevo As DAO.Database
        Dim campoTmp As DAO.Field
        Dim newCampo As DAO.Field
        Dim sCampo As String
        Dim tableDefinition As DAO.TableDef
        Dim newtableDefinition As DAO.TableDef
        Dim Ex As Exception

        Try

            If My.Computer.FileSystem.FileExists(szBaseModelo) Then
                'Si no existe ya la base, la creamos
                If Not My.Computer.FileSystem.FileExists(szBaseNueva) Then
                    'Abrimos la base de datos modelo
                    oDaoModeloApp = New DaoBase
                    bdModelo = oDaoModeloApp.OpenDatabase(szBaseModelo)

                    'creamos la base de datos nueva
                    oDaoNuevoApp = New DaoBase
                    bdNuevo = oDaoNuevoApp.CreateDatabase(szBaseNueva)

                    'Para cada tabla de la base modelo
                    For Each tableDefinition In bdModelo.TableDefs
                        sCampo = tableDefinition.Name
                        'De las que no son TABLAS DEL SISTEMA
                        If (InStr(UCase(sCampo), "SYS")) = 0 Then
                            'Creamos una tabla con el mismo nombre
                            newtableDefinition = bdNuevo.CreateTableDef(tableDefinition.Name)
                            'Para cada campo, los ponemos en la tabla nueva
                            For Each campoTmp In tableDefinition.Fields
                                newCampo = newtableDefinition.CreateField(campoTmp.Name, campoTmp.Type, campoTmp.Size)
                                newCampo.Attributes = campoTmp.Attributes
                                ' Only fields of types 10 and 12 get AllowZeroLength. Other fields
                                ' keep the default whatever the model says.
                                If campoTmp.Type = 10 Or campoTmp.Type = 12 Then
                                    newCampo.AllowZeroLength = True
                                End If
                                newtableDefinition.Fields.Append(newCampo)
                            Next
                            bdNuevo.TableDefs.Append(newtableDefinition) 'Añadimos a la base la nueva tabla
                        End If
                    Next
                    'Cerramos la base de datos nueva
                    oDaoNuevoApp.CloseDatabase(bdNuevo)
                    oDaoNuevoApp = Nothing
                    'Cerramos el fichero modelo
                    oDaoModeloApp.CloseDatabase(bdModelo)
                    oDaoModeloApp = Nothing
                End If
            End If

        Catch Ex
            WriteLog("Error, CrearBaseSegunModelo. No se ha podido crear la base de datos " & szBaseNueva & ". Err: " & Ex.ToString, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Blanks every column of the current record, so it must be called after AddNew or Edit. ID and
    ''' columns named with the prefixes s_, Gen_ or Aen_ are left as they are. The name checks are
    ''' case-sensitive.
    ''' </summary>
    Public Sub InicializarRecordset(ByVal rsTmp As DAO.Recordset)
        '=======================================================
        'Inicializa a cero o " " todas las columnas del registro
        '=======================================================
        Dim cc As Short
        Dim stmp As String

        For cc = 0 To rsTmp.Fields.Count - 1
            If rsTmp.Fields(cc).Type = DAO.DataTypeEnum.dbMemo Or rsTmp.Fields(cc).Type = DAO.DataTypeEnum.dbText Then
                If rsTmp.Fields(cc).Name = "CodigoWeb" Then
                    stmp = rsTmp.Fields(cc).Name
                End If
                ' A text field that rejects zero-length values gets a single space instead, so
                ' readers should Trim.
                If rsTmp.Fields(cc).AllowZeroLength Then
                    rsTmp.Fields(cc).Value = ""
                Else
                    rsTmp.Fields(cc).Value = " "
                End If
            Else
                stmp = rsTmp.Fields(cc).Name
                If rsTmp.Fields(cc).Name <> "ID" And Mid(rsTmp.Fields(cc).Name, 1, 2) <> "s_" And _
                    Mid(rsTmp.Fields(cc).Name, 1, 4) <> "Gen_" And Mid(rsTmp.Fields(cc).Name, 1, 4) <> "Aen_" Then
                    rsTmp.Fields(cc).Value = 0
                End If
            End If
        Next

        Exit Sub

    End Sub

    ''' <summary>
    ''' Deletes every row of every table whose name lacks "SYS", one row at a time. There is no Try,
    ''' so the first error reaches the caller and later tables keep their rows.
    ''' </summary>
    Public Sub VaciarTablasDeUnaBase(ByVal bdTmp As DAO.Database)
        '=======================================================
        'Vacia las tablas de una base
        '=======================================================
        Dim rsTmp As DAO.Recordset
        Dim sSql As String
        Dim sTable As String
        Dim tableDefinition As DAO.TableDef

        For Each tableDefinition In bdTmp.TableDefs
            sTable = tableDefinition.Name
            'De las que no son TABLAS DEL SISTEMA
            If (InStr(UCase(sTable), "SYS")) = 0 Then
                'Creamos una tabla con el mismo nombre
                tableDefinition = bdTmp.CreateTableDef(tableDefinition.Name)
                'Abrimos la tabla
                sSql = "SELECT * FROM " & sTable
                rsTmp = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
                'La vaciamos
                Do While Not rsTmp.EOF
                    ' Delete leaves the cursor on the deleted row, so MoveNext is what moves the
                    ' loop forward.
                    rsTmp.Delete()
                    rsTmp.MoveNext()
                Loop
                rsTmp.Close()

            End If
        Next
    End Sub

    ''' <summary>
    ''' Compacts an Access file in place through a fixed temporary file under DiscoBases. Only one
    ''' compaction can run at a time, since every call shares that path.
    ''' </summary>
    Public Sub repdatabase(ByVal szBase As String)
        ' Funcion que compacta una base de datos de access
        ' del tirón
        Dim dbEngine As JRO.JetEngine = New JRO.JetEngineClass()
        ' Esta es la contraseña de la base por si tuviera
        ' una definida
        Dim strPassword As String = ""
        ' Nombre y ruta relativa o absoluta de la base que
        ' queremos comprimir
        Dim strBase As String = szBase
        ' Nombre y ruta relativa o absoluta de la base ya
        ' comprimida
        Dim strBaseTemp As String = DiscoBases & "\drasara\log\BaseTemporal.mdb"
        ' Borramos la base temporal porque si no no funciona
        If Len(Dir(strBaseTemp)) Then Kill(strBaseTemp)
        ' The temporary file was deleted just before this because compaction will not write over
        ' an existing destination.
        Try
            ' Llamamos al método de compactación pasándole
            ' los parámetros necesarios
            dbEngine.CompactDatabase("Data Source=" & strBase & ";Jet OLEDB:Database Password=" & _
            strPassword & ";", "Data Source=" & strBaseTemp & ";Jet OLEDB:Database Password=" & _
            strPassword & "")
            ' Copy errors are swallowed, so the original may stay uncompacted and the temporary
            ' file may remain until the next call deletes it.
            Try
                ' Si todo ha ido bien copiamos la base compactada
                ' a la ruta de la base recién compactada
                My.Computer.FileSystem.CopyFile(strBaseTemp, strBase, True)
                ' Y eliminamos la temporal
                My.Computer.FileSystem.DeleteFile(strBaseTemp)
            Catch ex As Exception
            End Try
        Catch ex As Exception
            ' This is reached when compaction itself throws, and at that point the source file has
            ' not been touched.
            WriteLog(szBase & ": No se ha podido hacer copia del partido. No se compacta", 1)
        End Try
        dbEngine = Nothing
    End Sub

    ''' <summary>
    ''' Creates the import-tracking database with a Spanish sort order and a single Partidos table.
    ''' If creation fails, for example because the file already exists, it logs and returns.
    ''' </summary>
    Public Sub CrearBaseDatos(ByVal NombreBD As String)
        Dim bdBase As DAO.Database = Nothing 'La base de datos que se crea
        Dim campo As DAO.Field 'Los campos de la tabla
        Dim tabla As DAO.TableDef 'La tabla a crear
        '------------------------------------------------------------
        ' crear la base de datos
        '------------------------------------------------------------
        Try
            bdBase = DAODBEngine_definst.Workspaces(0).CreateDatabase(NombreBD, DAO.LanguageConstants.dbLangSpanish)
        Catch Ex As Exception
            WriteLog("No se ha podido crear la base " & NombreBD, 1)
            Exit Sub
        End Try

        '------------------------------------------------------------
        ' crear tablas de la base
        '------------------------------------------------------------
        tabla = bdBase.CreateTableDef("Partidos")

        campo = tabla.CreateField("IdCompeticion", DAO.DataTypeEnum.dbLong, 4)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("IdPartido", DAO.DataTypeEnum.dbLong, 8)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("Partido", DAO.DataTypeEnum.dbText, 100)
        campo.Attributes = 32
        campo.AllowZeroLength = True
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("Estado", DAO.DataTypeEnum.dbInteger, 4)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("Resultado", DAO.DataTypeEnum.dbText, 32)
        campo.Attributes = 32
        campo.AllowZeroLength = True
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("IdElvitra", DAO.DataTypeEnum.dbLong, 8)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("NombreF24", DAO.DataTypeEnum.dbText, 128)
        campo.Attributes = 32
        campo.AllowZeroLength = True
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("FechaImportacion", DAO.DataTypeEnum.dbText, 128)
        campo.Attributes = 32
        campo.AllowZeroLength = True
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("HoraUlt", DAO.DataTypeEnum.dbText, 128)
        campo.Attributes = 32
        campo.AllowZeroLength = True
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("NImportaciones", DAO.DataTypeEnum.dbInteger, 4)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("EstadoImportacion", DAO.DataTypeEnum.dbInteger, 4)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("Errores", DAO.DataTypeEnum.dbInteger, 4)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("CodFase", DAO.DataTypeEnum.dbInteger, 4)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("Jornada", DAO.DataTypeEnum.dbInteger, 4)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("CodLocal", DAO.DataTypeEnum.dbLong, 4)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("CodVisitante", DAO.DataTypeEnum.dbLong, 4)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("CodTV", DAO.DataTypeEnum.dbLong, 4)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("Servicios", DAO.DataTypeEnum.dbText, 255)
        campo.Attributes = 32
        campo.AllowZeroLength = True
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("ServiciosFin", DAO.DataTypeEnum.dbText, 255)
        campo.Attributes = 32
        campo.AllowZeroLength = True
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("FicheroLog", DAO.DataTypeEnum.dbText, 255)
        campo.Attributes = 32
        campo.AllowZeroLength = True
        tabla.Fields.Append(campo)

        ' This is a Long here but an Integer when added by the upgrade routine.
        campo = tabla.CreateField("TipoImportacion", DAO.DataTypeEnum.dbLong, 4)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("idUnico", DAO.DataTypeEnum.dbLong, 4)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("idTemp", DAO.DataTypeEnum.dbLong, 4)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("TVs", DAO.DataTypeEnum.dbText, 128)
        campo.Attributes = 32
        campo.AllowZeroLength = True
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("PACOIL", DAO.DataTypeEnum.dbText, 128)
        campo.Attributes = 32
        campo.AllowZeroLength = True
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("PACOIV", DAO.DataTypeEnum.dbText, 128)
        campo.Attributes = 32
        campo.AllowZeroLength = True
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("TEQU", DAO.DataTypeEnum.dbInteger, 4)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("idDeporte", DAO.DataTypeEnum.dbInteger, 4)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("idEquipacionLoc", DAO.DataTypeEnum.dbInteger, 4)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        campo = tabla.CreateField("idEquipacionVis", DAO.DataTypeEnum.dbInteger, 4)
        campo.Attributes = 32
        tabla.Fields.Append(campo)

        bdBase.TableDefs.Append(tabla)
        bdBase.Close()

    End Sub

    ''' <summary>
    ''' Needs StrServidorBDActivo filled by GetDatosServidorBDMySql first. A MySQLException is
    ''' logged without the password, leaves DBCon as Nothing and returns False. Other exception
    ''' types reach the caller.
    ''' </summary>
    Public Function AbrirBaseElvitra() As Boolean
        '========================================
        'Abre (conecta) la base de datos de Elvitra
        '========================================
        WriteLog("Info: Abriendo la base de Elvitra", 2)

        bConnect = False
        DBCon = New MySQLDriverCS.MySQLConnection( _
        New MySQLDriverCS.MySQLConnectionString(Trim(StrServidorBDActivo.host), _
                                                Trim(StrServidorBDActivo.database), _
                                                Trim(StrServidorBDActivo.user), _
                                                Trim(StrServidorBDActivo.password), _
                                                Trim(StrServidorBDActivo.port)).AsString)
        Try
            DBCon.Open()
            bConnect = True
        Catch ex As MySQLDriverCS.MySQLException
            Dim ssss As String
            ssss = "Error Openeing database connection: Host: " & Trim(StrServidorBDActivo.host) & Chr(13) & Chr(10)
            ssss = ssss & vbTab & vbTab & "user: " & Trim(StrServidorBDActivo.user) & Chr(13) & Chr(10)
            ssss = ssss & vbTab & vbTab & "database: " & Trim(StrServidorBDActivo.database) & Chr(13) & Chr(10)
            ssss = ssss & vbTab & vbTab & "port: " & Trim(StrServidorBDActivo.port) & Chr(13) & Chr(10)
            ssss = ssss & "Error des.: " & ex.ToString
            WriteLog(ssss, 1)
            Try
                DBCon = Nothing
            Catch exCierre As Exception

            End Try
            ' Exit Function returns the default False.
            Exit Function
        End Try
        Return bConnect

    End Function

    ''' <summary>
    ''' Always closes first, then reopens. A failure is reported by mail with the active match name,
    ''' not to the log, and the function returns False.
    ''' </summary>
    Public Function AbrirBaseMySqlElvitraES() As Boolean
        '==========================================
        'Abre (conecta) la base de datos MySQL
        'para obtener los datos de Elvitra
        '==========================================
        Dim bRes As Boolean = False 'resultado que se va a devolver

        'Primero la cerramos si existe
        Call CerrarBaseMySqlElvitraES()
        'Creamos el nuevo objeto conexión ADO
        Try
            bdADO = New ADOconnection
            bdMySQL_OPTAES = bdADO.OpenDatabase("", "", "optaesp_allsports", 4)
            bRes = True
            bBaseMySqlOPTAES_Abierta = True
        Catch ex As Exception
            bRes = False
            bBaseMySqlOPTAES_Abierta = False
            Dim sModo As String
            If iModoTrabajo = 2 Then
                sModo = "Servidor"
            Else
                sModo = "Local"
            End If

            EnviarcorreoElvitraEs("", "Error Importando partidos " & strF24.PartidoActivo, "Error: AbrirBaseMySqlElvitraES: " & ex.ToString)
        End Try

        Return bRes

    End Function

    ''' <summary>
    ''' Always returns True, even when Close throws. bdADO is only cleared when Close succeeds, and
    ''' bBaseMySqlOPTAES_Abierta is not changed here.
    ''' </summary>
    Public Function CerrarBaseMySqlElvitraES() As Boolean
        '=============================================
        'Devuelve 'true' si ha podido cerrar la BD.
        'En caso contrario devuelve 'false'
        '=============================================

        'Comprobamos si existe abierta y la cerramos
        Dim bRes As Boolean = True
        Try
            bdMySQL_OPTAES.Close()
            'y borramos el objeto de conexión
            bdADO = Nothing
        Catch ex As Exception

        End Try
        Return bRes
    End Function

    ''' <summary>
    ''' Needs bdMySQL_OPTAES open. An idSer of 0 takes the lowest idServidor, any other value takes
    ''' that exact id. Only the first row is used. With no row, StrServidorBDActivo keeps its
    ''' previous values.
    ''' </summary>
    Public Sub GetDatosServidorBDMySql(ByVal idSer As Short)
        '===================================================================
        'Carga los datos de la tabla ServidorMySql en una estructura TIPO
        '===================================================================
        Dim ssql As String = "SELECT * FROM ServidorMySql"
        Dim rs As ADODB.Recordset
        If idSer = 0 Then
            ssql = "SELECT * FROM ServidorMySql ORDER BY idServidor"
        Else
            ssql = "SELECT * FROM ServidorMySql WHERE idServidor = " & Trim(idSer)
        End If
        rs = New ADODB.Recordset
        rs.Open(ssql, bdMySQL_OPTAES)

        Do While Not rs.EOF
            StrServidorBDActivo.idServidor = CInt(rs.Fields("idServidor").Value)
            StrServidorBDActivo.host = Trim(rs.Fields("host").Value)
            StrServidorBDActivo.user = Trim(rs.Fields("user").Value)
            StrServidorBDActivo.database = Trim(rs.Fields("database").Value)
            StrServidorBDActivo.password = Trim(rs.Fields("password").Value)
            StrServidorBDActivo.port = Trim(rs.Fields("port").Value)
            Exit Do
        Loop
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Uses DBCon from AbrirBaseElvitra. Returns -1 for no row, a Null id or any error. With several
    ''' game systems the query has no ORDER BY, so "first" is whichever row the server returns
    ''' first.
    ''' </summary>
    Public Function GetPartidoSystemID(ByVal lIdElvitra As Integer) As Short
        '===========================
        'Devuelve el GAME SYSTEM ID
        '===========================
        Dim reader As System.Data.IDataReader
        Dim comm As New MySQLDriverCS.MySQLCommand
        Dim tmp As Short = -1 'Para acumular el gamesystemid
        'IMPORTANTE. PUEDE HABER VARIOS GAMES_SYSTEM PARA EL MISMO ID (Mundial)
        'SOLUCIÓN. COGEREMOS EL PRIMERO (si hay varios campeones, no pasa nada)

        comm.Connection = DBCon
        comm.CommandText = "SELECT Game_System.id as id1, Game.id FROM Game_System, Game WHERE Game.id = " _
                & Trim(lIdElvitra) & " AND Game.game_system_id = Game_System.id"
        comm.CommandType = CommandType.Text
        Try
            reader = comm.ExecuteReader
            While reader.Read
                If Not IsDBNull(reader.Item("id1")) Then
                    ' An id above 32767 overflows Short. The Catch turns that into -1, the same
                    ' result as no row.
                    tmp = CShort(reader.Item("id1"))
                Else
                    tmp = -1
                End If
                Exit While
            End While
            reader.Close()
        Catch Ex As Exception
            tmp = -1
            If reader IsNot Nothing Then reader.Close()
        End Try
        Return tmp
    End Function

    ''' <summary>
    ''' Returns the Partido names of the matching rows, each preceded by two tabs and ended by CRLF,
    ''' or "None" when there are none. An iEstadoPartido of -1 drops the Estado filter. The extra
    ''' days are counted from FechaHoy, not from szFecha.
    ''' </summary>
    Public Function GetListaPartidos(ByVal szFecha As String, ByVal iEstado As Short, ByVal iEstadoPartido As Short) As String
        Dim rsImport As DAO.Recordset
        Dim szPartidosImportandose As String 'Es el texto que contiene los PARTIDOS, que se están importando
        Dim szSql As String

        szSql = "SELECT * FROM Partidos "
        szSql = szSql & " WHERE  EstadoImportacion = " & Trim(iEstado)

        If iEstadoPartido <> -1 Then
            szSql = szSql & " AND Estado <> " & Trim(iEstadoPartido)
        End If
        szSql = szSql & " AND (FechaImportacion = '" & szFecha & "'"

        'Dentro de los días recogidos hay que considerar también los partidos
        'que se juegan al día siguiente
        For cc As Integer = 1 To DiasAdicionales
            ' FechaHoy must be yyyyMMdd text, otherwise CShort or the DateTime constructor throws.
            ' AddDays handles month and year ends, so day 31 plus 1 becomes day 01 of the next
            ' month.
            Dim d1 As New DateTime(CShort(Mid(FechaHoy, 1, 4)), _
                                   CShort(Mid(FechaHoy, 5, 2)), _
                                   CShort(Mid(FechaHoy, 7, 2)))
            d1 = d1.AddDays(cc)
            ' FechaImportacion is compared as text, so the date is rebuilt as the same zero-padded
            ' 8 digits.
            Dim szFechaSiguiente As String = String.Format("{0:0000}", d1.Year) & _
                                             String.Format("{0:00}", d1.Month) & _
                                             String.Format("{0:00}", d1.Day)
            szSql = szSql & " OR FechaImportacion = '" & szFechaSiguiente & "'"
        Next
        szSql = szSql & ")"

        rsImport = bdImport.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        szPartidosImportandose = ""
        Do While Not rsImport.EOF
            szPartidosImportandose = szPartidosImportandose & vbTab & vbTab & Trim(rsImport.Fields("Partido").Value) & vbCrLf
            rsImport.MoveNext()
        Loop
        rsImport.Close()

        If szPartidosImportandose = "" Then
            szPartidosImportandose = "None"
        End If

        Return szPartidosImportandose
    End Function

    ''' <summary>
    ''' Copies each of today's active POL files (Estado 1 to 6, EstadoImportacion 1, TipoImportacion
    ''' 1) from DiscoBases to DiscoServidor. The server copy is overwritten with no date check. A
    ''' missing local file is skipped. Failures are logged and shown in a modal MsgBox, which blocks
    ''' until it is closed.
    ''' </summary>
    Public Sub SalvaPOLJugandose()
        '======================================================================
        'Se salvan las bases, mostrando el campeonato activo en el servidor.
        'Esta función solo se utiliza para evitar el problema que se produce
        'cuando no se salva la base del servidor y se vuelve a coger el POL
        'cuando este ya está corrompido
        'El objetivo es que se pueda estar importando en cualquier sitio y 
        'salvar el POL en el servidor o que el cuadrante coga la base directamente
        'del servidor
        '
        'Se salvan los partidos entre 1 y 6 y no COMPLETOS(7)
        '======================================================================
        If iModoTrabajo = 1 Then
            'Solo se salvan si no es 0tr en modo servidor
            Exit Sub
        End If

        Dim rsImport As DAO.Recordset
        Dim sSql As String 'Contiene la instrucción insert a realizar
        Dim sFichDestino As String 'el nombre del fichero al que se va a mover el fichero.
        Dim sFich As String
        Dim sFicheroPartido As String
        Dim sTmp As String
        Dim iEstadoPartido As Integer 'el estado del partido en el que se encuantra (también sirve para guardar el estado anterior)

        'Creamos el Cursor (cogido de IMPORTDATABASE, en donde se utiliza para
        'trabajar con la BD IMPORTACIONES
        sSql = "SELECT * FROM Partidos WHERE Estado < 7 AND Estado <> 0 AND EstadoImportacion = 1 AND TipoImportacion = 1 AND FechaImportacion = '" & FechaHoy & "'"
        rsImport = bdImport.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Do While Not rsImport.EOF
            'Para cada registro, cogemos las dos bases.

            'Tenemos que mirar si existe las Bases del POL en el disco de importación
            sFicheroPartido = "POL_" & (String.Format("{0:00000}", rsImport.Fields("IdCompeticion").Value)) & "_"
            sFicheroPartido = sFicheroPartido & (String.Format("{0:00}", rsImport.Fields("CodFase").Value)) & "_"
            sFicheroPartido = sFicheroPartido & (String.Format("{0:00}", rsImport.Fields("Jornada").Value)) & "_"
            sFicheroPartido = sFicheroPartido & (String.Format("{0:0000}", rsImport.Fields("CodLocal").Value)) & "_"
            sFicheroPartido = sFicheroPartido & (String.Format("{0:0000}", rsImport.Fields("CodVisitante").Value)) & ".Mdb"
            'Si es así, entonces la salvamos
            sFichDestino = DiscoServidor & "\Drasara\Partidos\" & (String.Format("{0:00000}", rsImport.Fields("IdCompeticion").Value)) & "\" & sFicheroPartido
            sFich = DiscoBases & "\Drasara\Partidos\" & (String.Format("{0:00000}", rsImport.Fields("IdCompeticion").Value)) & "\" & sFicheroPartido
            If My.Computer.FileSystem.FileExists(sFich) Then
                'Si existe, lo salvamos
                Try
                    sTmp = Trim(rsImport.Fields("Estado").Value)
                    My.Computer.FileSystem.CopyFile(sFich, sFichDestino, True)
                Catch Ex As Exception
                    WriteLog("ERRORR saving file " & sFich & " to " & sFichDestino & ". ERR:" & Ex.ToString, 1)
                    MsgBox("Error salvando " & sFich & " a " & DiscoServidor & "\Drasara\Partidos\. NO IMPORTES este partido (" & Trim(rsImport.Fields("Partido").Value) & ") en otra máquina hasta que esta base no se salve en eel servidor", vbCritical, "Atención")
                End Try
            End If
            rsImport.MoveNext()
        Loop
        rsImport.Close()

    End Sub

    ''' <summary>
    ''' Copies today's POL files with EstadoImportacion 1 and TipoImportacion 1 from the server,
    ''' whatever their Estado. A copy happens when the local file is missing or the server file is
    ''' newer. Errors while reading file dates are ignored.
    ''' </summary>
    Public Sub TraerPOLDelServidor()
        '======================================================================
        'Se traen los POL del servidor
        'Básicamente, para evitar que cuando se ha dejado de importar en un sitio
        'y empiezo en otro, no vuelvan a importar partidos importados antes, lo
        'que me llena de basura la BD.
        'En cualquier caso, siempre que se empiece a importar viene una buena
        'hornada de partidos (¿?), no es imprescindible que se hayan remitido
        'los ficheros anteriores. Esto es mera estética. Aunque si va un
        'rato mal la cosa...
        'Teóricamente si se deja de importar en un sitio, entonces la BD de
        'importación ya se ha salvado en el servidor.
        '======================================================================
        If iModoTrabajo = 1 Then
            'Solo se traen si no es 0tr en modo servidor
            Exit Sub
        End If

        Dim rsImport As DAO.Recordset
        Dim sSql As String 'Contiene la instrucción insert a realizar
        Dim sFichDestino As String 'el nombre del fichero al que se va a mover el fichero.
        Dim sFich As String
        Dim sFicheroPartido As String
        Dim sTmp As String
        Dim iEstadoPartido As Integer 'el estado del partido en el que se encuantra (también sirve para guardar el estado anterior)

        'Creamos el Cursor (cogido de IMPORTDATABASE, en donde se utiliza para
        'trabajar con la BD IMPORTACIONES
        sSql = "SELECT * FROM Partidos WHERE EstadoImportacion = 1 AND TipoImportacion = 1 AND FechaImportacion = '" & FechaHoy & "'"
        rsImport = bdImport.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Do While Not rsImport.EOF
            'Para cada registro, cogemos las dos bases.

            'Tenemos que mirar si existe las Bases del POL en el disco de importación
            sFicheroPartido = "POL_" & (String.Format("{0:00000}", rsImport.Fields("IdCompeticion").Value)) & "_"
            sFicheroPartido = sFicheroPartido & (String.Format("{0:00}", rsImport.Fields("CodFase").Value)) & "_"
            sFicheroPartido = sFicheroPartido & (String.Format("{0:00}", rsImport.Fields("Jornada").Value)) & "_"
            sFicheroPartido = sFicheroPartido & (String.Format("{0:0000}", rsImport.Fields("CodLocal").Value)) & "_"
            sFicheroPartido = sFicheroPartido & (String.Format("{0:0000}", rsImport.Fields("CodVisitante").Value)) & ".Mdb"
            'Si es así, entonces la salvamos
            sFich = DiscoBases & "\Drasara\Partidos\" & (String.Format("{0:00000}", rsImport.Fields("IdCompeticion").Value)) & "\" & sFicheroPartido
            sFichDestino = DiscoServidor & "\Drasara\Partidos\" & (String.Format("{0:00000}", rsImport.Fields("IdCompeticion").Value)) & "\" & sFicheroPartido
            If My.Computer.FileSystem.FileExists(sFichDestino) Then
                'Si existen, comprobamos que la fecha de modificación en el servidor es mayor
                'que la local y entonces se copian.
                'Si no existe el local, y sí el del servidor, entonces también los copiamos (aquí no
                'nos preocupamos de si el registro es 0 o es completo)
                If My.Computer.FileSystem.FileExists(sFich) Then
                    Try
                        ' A file copy keeps the source's last-write time. So a POL just saved to
                        ' the server by SalvaPOLJugandose is not newer than the local one and is
                        ' not copied back. Equal or older server files leave the local file
                        ' untouched.
                        If My.Computer.FileSystem.GetFileInfo(sFichDestino).LastWriteTime > My.Computer.FileSystem.GetFileInfo(sFich).LastWriteTime Then
                            Try
                                My.Computer.FileSystem.CopyFile(sFichDestino, sFich, True)
                            Catch Ex As Exception
                                WriteLog("ERRORR copying file " & sFichDestino & " to " & sFich & ". ERR: " & Ex.ToString, 1)
                                MsgBox("Error copiando del servidor " & sFichDestino & " a " & DiscoBases & "\Drasara\Partidos\. NO IMPORTES este partido (" & Trim(rsImport.Fields("Partido").Value) & ")", vbCritical, "Atención")
                            End Try
                        End If
                    Catch Ex As Exception

                    End Try
                Else
                    'Si tenemos el del servidor pero no el local, entonces copiamos
                    Try
                        ' No overwrite flag is passed, so a local file that appeared after the
                        ' existence check makes this throw, and the error is reported below.
                        My.Computer.FileSystem.CopyFile(sFichDestino, sFich)
                    Catch Ex As Exception
                        WriteLog("ERRORR copying file " & sFichDestino & " to " & sFich & ". ERR: " & Ex.ToString, 1)
                        MsgBox("Error copiando del servidor " & sFichDestino & " a " & DiscoBases & "\Drasara\Partidos\. NO IMPORTES este partido (" & Trim(rsImport.Fields("Partido").Value) & ")", vbCritical, "Atención")
                    End Try
                End If
            End If
            rsImport.MoveNext()
        Loop
        rsImport.Close()

    End Sub

    ''' <summary>
    ''' Upgrades an older import database by adding any missing Partidos columns and backfilling
    ''' existing rows with a default: 1 for TipoImportacion, "" for text, 0 for numbers. Running it
    ''' again adds nothing. If appending a column fails, it returns at once and later columns are
    ''' not checked.
    ''' </summary>
    Public Sub AnadirColumnaABaseImportaciones(ByVal NombreBD As String)
        Dim bdBase As DAO.Database 'La base de datos que se actualiza
        Dim campo As DAO.Field 'Los campos de la tabla
        Dim tabla As DAO.TableDef
        Dim oDatabase As DaoBase
        Dim columna As Boolean
        Dim rs As DAO.Recordset
        Dim number As Integer, count As Integer
        Dim sSQL As String
        Dim j As Integer

        'Abre la base de importaciones
        oDatabase = New DaoBase
        bdBase = oDatabase.OpenDatabase(NombreBD)

        '---------------------------------------------
        'Vemos si existe la columna TipoImportacion
        '---------------------------------------------
        columna = False
        tabla = bdBase.TableDefs("Partidos")
        For number = 0 To (tabla.Fields.Count - 1)
            If tabla.Fields(number).Name = "TipoImportacion" Then
                columna = True
                Exit For
            End If
        Next
        If Not columna Then
            Try
                'No la hemos encontrado, entonces la creamos
                tabla = bdBase.TableDefs("Partidos")
                ' This is added as dbInteger, while CrearBaseDatos creates it as dbLong. DAO only
                ' uses the size argument for text fields, so the 1 here and the 16 below do not
                ' set a width.
                campo = tabla.CreateField("TipoImportacion", DAO.DataTypeEnum.dbInteger, 1)
                campo.Attributes = 32
                ' Appending a field to a TableDef that is already in TableDefs alters the table on
                ' disk straight away. That is why the backfill query below can select the new
                ' column.
                tabla.Fields.Append(campo)
            Catch ex As Exception
                Exit Sub
            End Try
            ' Crear la lectura de la BD
            sSQL = "SELECT TipoImportacion FROM Partidos"
            ' A new column holds Null in every existing row. The backfill to 1 keeps pre-upgrade
            ' matches visible to the "TipoImportacion = 1" filters in SalvaPOLJugandose and
            ' TraerPOLDelServidor.
            rs = bdBase.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Do While Not rs.EOF
                rs.Edit()
                rs.Fields("TipoImportacion").Value = 1
                rs.Update(1, False) 'Usamos un método U que aplica inmediatamente el cambio y
                '                   'mantiene el CURRENT RECORD
                rs.MoveNext()
            Loop
            rs.Close()
        End If

        '---------------------------------------------
        'Vemos si existe la columna TVs
        '---------------------------------------------
        columna = False
        tabla = bdBase.TableDefs("Partidos")
        For number = 0 To (tabla.Fields.Count - 1)
            If tabla.Fields(number).Name = "TVs" Then
                columna = True
                Exit For
            End If
        Next
        If Not columna Then
            Try
                'No la hemos encontrado, entonces la creamos
                tabla = bdBase.TableDefs("Partidos")
                campo = tabla.CreateField("TVs", DAO.DataTypeEnum.dbText, 128)
                campo.Attributes = 32
                campo.AllowZeroLength = True
                tabla.Fields.Append(campo)
            Catch ex As Exception
                Exit Sub
            End Try
            ' Crear la lectura de la BD
            sSQL = "SELECT TVs FROM Partidos"
            rs = bdBase.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Do While Not rs.EOF
                rs.Edit()
                rs.Fields("TVs").Value = ""
                rs.Update(1, False) 'Usamos un método U que aplica inmediatamente el cambio y
                '                   'mantiene el CURRENT RECORD
                rs.MoveNext()
            Loop
            rs.Close()
        End If

        '---------------------------------------------
        'Vemos si existe la columna PACOIL
        '---------------------------------------------
        columna = False
        tabla = bdBase.TableDefs("Partidos")
        For number = 0 To (tabla.Fields.Count - 1)
            If tabla.Fields(number).Name = "PACOIL" Then
                columna = True
                Exit For
            End If
        Next
        If Not columna Then
            Try
                'No la hemos encontrado, entonces la creamos
                tabla = bdBase.TableDefs("Partidos")
                ' Upgraded files get 16 characters here, while new files from CrearBaseDatos get
                ' 128. Values written to these columns must fit the shorter width.
                campo = tabla.CreateField("PACOIL", DAO.DataTypeEnum.dbText, 16)
                campo.Attributes = 32
                campo.AllowZeroLength = True
                tabla.Fields.Append(campo)
            Catch ex As Exception
                Exit Sub
            End Try
            ' Crear la lectura de la BD
            sSQL = "SELECT PACOIL FROM Partidos"
            rs = bdBase.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Do While Not rs.EOF
                rs.Edit()
                rs.Fields("PACOIL").Value = ""
                rs.Update(1, False) 'Usamos un método U que aplica inmediatamente el cambio y
                '                   'mantiene el CURRENT RECORD
                rs.MoveNext()
            Loop
            rs.Close()
        End If

        '---------------------------------------------
        'Vemos si existe la columna PACOIV
        '---------------------------------------------
        columna = False
        tabla = bdBase.TableDefs("Partidos")
        For number = 0 To (tabla.Fields.Count - 1)
            If tabla.Fields(number).Name = "PACOIV" Then
                columna = True
                Exit For
            End If
        Next
        If Not columna Then
            Try
                'No la hemos encontrado, entonces la creamos
                tabla = bdBase.TableDefs("Partidos")
                campo = tabla.CreateField("PACOIV", DAO.DataTypeEnum.dbText, 16)
                campo.Attributes = 32
                campo.AllowZeroLength = True
                tabla.Fields.Append(campo)
            Catch ex As Exception
                Exit Sub
            End Try
            ' Crear la lectura de la BD
            sSQL = "SELECT PACOIV FROM Partidos"
            rs = bdBase.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Do While Not rs.EOF
                rs.Edit()
                rs.Fields("PACOIV").Value = ""
                rs.Update(1, False) 'Usamos un método U que aplica inmediatamente el cambio y
                '                   'mantiene el CURRENT RECORD
                rs.MoveNext()
            Loop
            rs.Close()
        End If

        '---------------------------------------------
        'Vemos si existe la columna TEQU
        '---------------------------------------------
        columna = False
        tabla = bdBase.TableDefs("Partidos")
        For number = 0 To (tabla.Fields.Count - 1)
            If tabla.Fields(number).Name = "TEQU" Then
                columna = True
                Exit For
            End If
        Next
        If Not columna Then
            Try
                'No la hemos encontrado, entonces la creamos
                tabla = bdBase.TableDefs("Partidos")
                campo = tabla.CreateField("TEQU", DAO.DataTypeEnum.dbInteger, 16)
                campo.Attributes = 32
                tabla.Fields.Append(campo)
            Catch ex As Exception
                Exit Sub
            End Try
            ' Crear la lectura de la BD
            sSQL = "SELECT TEQU FROM Partidos"
            rs = bdBase.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Do While Not rs.EOF
                rs.Edit()
                rs.Fields("TEQU").Value = 0
                rs.Update(1, False) 'Usamos un método U que aplica inmediatamente el cambio y
                '                   'mantiene el CURRENT RECORD
                rs.MoveNext()
            Loop
            rs.Close()
        End If

        '---------------------------------------------
        'Vemos si existe la columna idDeporte
        '---------------------------------------------
        columna = False
        tabla = bdBase.TableDefs("Partidos")
        For number = 0 To (tabla.Fields.Count - 1)
            If tabla.Fields(number).Name = "idDeporte" Then
                columna = True
                Exit For
            End If
        Next
        If Not columna Then
            Try
                'No la hemos encontrado, entonces la creamos
                tabla = bdBase.TableDefs("Partidos")
                campo = tabla.CreateField("idDeporte", DAO.DataTypeEnum.dbInteger, 16)
                campo.Attributes = 32
                tabla.Fields.Append(campo)
            Catch ex As Exception
                Exit Sub
            End Try
            ' Crear la lectura de la BD
            sSQL = "SELECT idDeporte FROM Partidos"
            rs = bdBase.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Do While Not rs.EOF
                rs.Edit()
                rs.Fields("idDeporte").Value = 0
                rs.Update(1, False) 'Usamos un método U que aplica inmediatamente el cambio y
                '                   'mantiene el CURRENT RECORD
                rs.MoveNext()
            Loop
            rs.Close()
        End If

        '-------------------------------------------------
        'Vemos si existe la columna idEquipacionLoc
        '-------------------------------------------------
        columna = False
        tabla = bdBase.TableDefs("Partidos")
        For number = 0 To (tabla.Fields.Count - 1)
            If tabla.Fields(number).Name = "idEquipacionLoc" Then
                columna = True
                Exit For
            End If
        Next
        If Not columna Then
            Try
                'No la hemos encontrado, entonces la creamos
                tabla = bdBase.TableDefs("Partidos")
                campo = tabla.CreateField("idEquipacionLoc", DAO.DataTypeEnum.dbInteger, 16)
                campo.Attributes = 32
                tabla.Fields.Append(campo)
            Catch ex As Exception
                Exit Sub
            End Try
            ' Crear la lectura de la BD
            sSQL = "SELECT idEquipacionLoc FROM Partidos"
            rs = bdBase.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Do While Not rs.EOF
                rs.Edit()
                rs.Fields("idEquipacionLoc").Value = 0
                rs.Update(1, False) 'Usamos un método U que aplica inmediatamente el cambio y
                '                   'mantiene el CURRENT RECORD
                rs.MoveNext()
            Loop
            rs.Close()
        End If

        '-------------------------------------------------
        'Vemos si existe la columna idEquipacionVis
        '-------------------------------------------------
        columna = False
        tabla = bdBase.TableDefs("Partidos")
        For number = 0 To (tabla.Fields.Count - 1)
            If tabla.Fields(number).Name = "idEquipacionVis" Then
                columna = True
                Exit For
            End If
        Next
        If Not columna Then
            Try
                'No la hemos encontrado, entonces la creamos
                tabla = bdBase.TableDefs("Partidos")
                campo = tabla.CreateField("idEquipacionVis", DAO.DataTypeEnum.dbInteger, 16)
                campo.Attributes = 32
                tabla.Fields.Append(campo)
            Catch ex As Exception
                Exit Sub
            End Try
            ' Crear la lectura de la BD
            sSQL = "SELECT idEquipacionVis FROM Partidos"
            rs = bdBase.OpenRecordset(sSQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Do While Not rs.EOF
                rs.Edit()
                rs.Fields("idEquipacionVis").Value = 0
                rs.Update(1, False) 'Usamos un método U que aplica inmediatamente el cambio y
                '                   'mantiene el CURRENT RECORD
                rs.MoveNext()
            Loop
            rs.Close()
        End If

        'Cerramos la base de datos de Importaciones
        oDatabase.CloseDatabase(bdBase)
        oDatabase = Nothing

    End Sub

    ''' <summary>
    ''' Sets the first selected column to sValue in every row that matches sCond, or in every row
    ''' when sCond is empty. sCond is inserted as raw SQL, so quoting is up to the caller.
    ''' </summary>
    Public Sub ActualizarTabla(ByVal bdTmp As DAO.Database, ByVal sTabla As String, ByVal sCol As String, ByVal sValue As String, ByVal sCond As String)
        '===================================================
        'Actualiza el valor de una columna en una tabla
        '===================================================
        Dim rs As DAO.Recordset
        Dim sSql As String
        Dim Ex As Exception

        Try
            If sCond <> "" Then
                'Si introducimos condictional
                sSql = "SELECT " & sCol & " FROM " & sTabla & " WHERE " & sCond
            Else
                sSql = "SELECT " & sCol & " FROM " & sTabla
            End If
            rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

            Do While Not rs.EOF
                rs.Edit()
                If rs.Fields(0).Type = DAO.DataTypeEnum.dbText Or rs.Fields(0).Type = DAO.DataTypeEnum.dbMemo Then
                    rs.Fields(0).Value = Trim(sValue)
                Else
                    ' A non-numeric sValue throws here and is only logged, and rows already
                    ' updated stay updated. CInt rounds halves to even: "2.5" becomes 2 and "3.5"
                    ' becomes 4.
                    rs.Fields(0).Value = CInt(sValue)
                End If
                rs.Update(1, False) 'Usamos un método U que aplica inmediatamente el cambio y
                '                   'mantiene el CURRENT RECORD
                rs.MoveNext()
            Loop
            rs.Close()
        Catch Ex
            WriteLog("Error ActualizarTabla. Err: " & Ex.ToString, 1)
            If rs IsNot Nothing Then rs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds iValue to the column in each matching row, and a negative value decrements. There is no
    ''' Try, so errors reach the caller.
    ''' </summary>
    Public Sub IncrementarColTabla(ByVal bdTmp As DAO.Database, ByVal sTabla As String, ByVal sCol As String, ByVal iValue As Integer, ByVal sCond As String)
        '===================================================
        'Incrmeneta el valor de una columna en una tabla
        '===================================================
        Dim rs As DAO.Recordset
        Dim sSql As String
        If sCond <> "" Then
            'Si introducimos condictional
            sSql = "SELECT " & sCol & " FROM " & sTabla & " WHERE " & sCond
        Else
            sSql = "SELECT " & sCol & " FROM " & sTabla
        End If
        rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        Do While Not rs.EOF
            rs.Edit()
            rs.Fields(0).Value = rs.Fields(0).Value + iValue
            rs.Update(1, False) 'Usamos un método U que aplica inmediatamente el cambio y
            '                   'mantiene el CURRENT RECORD
            rs.MoveNext()
        Loop
        rs.Close()

    End Sub

    ''' <summary>
    ''' Fills sPartidosImportandose and NumPartidosImportandose using the same date window as
    ''' GetListaPartidos.
    ''' </summary>
    Public Sub HacerListaDePartidosImportandose()
        '=============================================
        'Hace una lista con los partidos que se están
        'importando
        '=============================================
        Dim sSql As String
        Dim rs As DAO.Recordset
        Dim lIndice As Short

        sSql = "SELECT idElvitra, EstadoImportacion FROM Partidos"
        sSql = sSql & " WHERE EstadoImportacion = 1" 'Solo los importandose de HOY
        sSql = sSql & " AND (FechaImportacion = '" & FechaHoy & "'"

        'Dentro de los días recogidos hay que considerar también los partidos
        'que se juegan al día siguiente
        For lIndice = 1 To DiasAdicionales
            Dim d1 As New DateTime(CShort(Mid(FechaHoy, 1, 4)), _
                                   CShort(Mid(FechaHoy, 5, 2)), _
                                   CShort(Mid(FechaHoy, 7, 2)))
            d1 = d1.AddDays(lIndice)
            Dim szFechaSiguiente As String = String.Format("{0:0000}", d1.Year) & _
                                             String.Format("{0:00}", d1.Month) & _
                                             String.Format("{0:00}", d1.Day)
            sSql = sSql & " OR FechaImportacion = '" & szFechaSiguiente & "'"
        Next
        sSql = sSql & ")"

        rs = bdImport.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        'Vemos si hay registros, ya que se genera un error si se intenta pasar registros de una TABLA
        'vacía
        If Not rs.EOF Then
            'hacemos un movelast, para tener el valor de los registros y hacer el movefirst
            'que inicia los valores
            rs.MoveLast(0)
            ' A dynaset's RecordCount only counts the rows visited so far. That is why MoveLast
            ' comes before reading it and MoveFirst follows to restart the loop.
            NumPartidosImportandose = rs.RecordCount
            rs.MoveFirst()
        Else
            NumPartidosImportandose = 0
        End If

        'Primero redimensionamos la matriz a los valores necesarios
        ReDim sPartidosImportandose(NumPartidosImportandose)

        lIndice = 0
        Do While Not rs.EOF
            sPartidosImportandose(lIndice).idpartido = rs.Fields("idElvitra").Value
            sPartidosImportandose(lIndice).estadoImportacion = ESTADO_IMPORTANDOSE 'Los que tienen EstadoIMPORTACION = 1
            lIndice = lIndice + 1 'Pasramos al siguiente partido
            rs.MoveNext()
        Loop
        rs.Close()

    End Sub

    ''' <summary>
    ''' Returns the trimmed value from the first matching row, or "" when there is none or on error.
    ''' sCol is also the key used to read the field, so it must be a plain column name, not an
    ''' expression.
    ''' </summary>
    Public Function GetColFromTabla(ByVal bdTmp As DAO.Database, ByVal sTabla As String, ByVal sCol As String, ByVal sCond As String) As String
        '===================================================================
        'Devuelve el valor de un campo de una tabla a partir de sus claves
        '===================================================================
        Dim rs As DAO.Recordset
        Dim szResultado As String = ""
        Dim sSql As String
        Dim Ex As Exception

        Try
            If sCond <> "" Then
                'Si introducimos condictional
                sSql = "SELECT " & sCol & " FROM " & sTabla & " WHERE " & sCond
            Else
                sSql = "SELECT " & sCol & " FROM " & sTabla
            End If
            rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If Not rs.EOF Then
                szResultado = Trim(rs.Fields(sCol).Value)
            Else
                szResultado = ""
            End If

            rs.Close()
        Catch Ex
            WriteLog("Error GetColFromTabla. Err: " & Ex.ToString, 1)
        End Try

        Return szResultado
    End Function

    ''' <summary>
    ''' Same as GetColFromTabla over ADO, using the default forward-only, read-only recordset.
    ''' </summary>
    Public Function GetColFromTablaADODB(ByVal bdTmp As ADODB.Connection, ByVal sTabla As String, ByVal sCol As String, ByVal sCond As String) As String
        '===================================================================
        'Devuelve el valor de un campo de una tabla a partir de sus claves
        '
        '===================================================================
        Dim rs As ADODB.Recordset
        Dim szResultado As String = ""
        Dim sSql As String
        Dim Ex As Exception

        Try
            If sCond <> "" Then
                'Si introducimos condictional
                sSql = "SELECT " & sCol & " FROM " & sTabla & " WHERE " & sCond
            Else
                sSql = "SELECT " & sCol & " FROM " & sTabla
            End If
            rs = New ADODB.Recordset
            rs.Open(sSql, bdTmp)
            If Not rs.EOF Then
                szResultado = Trim(rs.Fields(sCol).Value)
            Else
                szResultado = ""
            End If

            rs.Close()
            rs = Nothing
        Catch Ex
            WriteLog("Error GetColFromTablaADODB. Err: " & Ex.ToString, 1)
        End Try

        Return szResultado
    End Function

    ''' <summary>
    ''' Returns "" when the team is unknown or its Pais has no row in Paises. There is no Try, so
    ''' query errors reach the caller.
    ''' </summary>
    Public Function GetPACOIFromMySql(ByVal bdMySQLTmp As ADODB.Connection, ByVal idEquipo As Integer) As String
        '=============================================================================
        'Devuelve el PACOI (string de 3 letras) en MySql, para un idEquipo (el local ó
        'visitante)
        '=============================================================================
        Dim rs As ADODB.Recordset
        Dim szResultado As String
        Dim sSql As String

        sSql = "SELECT Paises.PaisINT, Equipos.Pais FROM Paises, Equipos"
        sSql = sSql & " WHERE idEquipo = " & Trim(idEquipo)
        sSql = sSql & " AND Paises.Pais = Equipos.Pais"
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQLTmp)
        If Not rs.EOF Then
            szResultado = Trim(rs.Fields("PaisINT").Value)
        Else
            szResultado = ""
        End If

        rs.Close()
        rs = Nothing
        Return szResultado

    End Function

    ''' <summary>
    ''' Returns 1 when the competition is not found. A non-numeric idTipoEquipo fails the
    ''' conversion, and errors reach the caller.
    ''' </summary>
    Public Function GetTipoEquipoFromMySql(ByVal bdMySQLTmp As ADODB.Connection, ByVal idCompe As Integer) As Short
        '=============================================================================
        'Devuelve el TIPO DE EQUIPO a partir de una Competición
        '=============================================================================
        Dim rs As ADODB.Recordset
        Dim iResultado As Short
        Dim sSql As String

        sSql = "SELECT idTipoEquipo FROM Competiciones"
        sSql = sSql & " WHERE idCompe = " & Trim(idCompe)
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQLTmp)
        If Not rs.EOF Then
            iResultado = Trim(rs.Fields("idTipoEquipo").Value)
        Else
            iResultado = 1 'Valor por defecto
        End If

        rs.Close()
        rs = Nothing
        Return iResultado

    End Function

    ''' <summary>
    ''' Returns "" when idTV has no row. There is no Try.
    ''' </summary>
    Public Function GetTelevisiones(ByVal bdMySQLTmp As ADODB.Connection, ByVal idTV As Integer) As String
        '=============================================================================
        'Devuelve el Id de las Televisiones en MySql
        '=============================================================================
        Dim rs As ADODB.Recordset
        Dim szResultado As String
        Dim sSql As String

        sSql = "SELECT idsTelevisiones FROM Televisiones"
        sSql = sSql & " WHERE idTV = " & Trim(idTV)
        rs = New ADODB.Recordset
        rs.Open(sSql, bdMySQLTmp)
        If Not rs.EOF Then
            szResultado = Trim(rs.Fields("idsTelevisiones").Value)
        Else
            szResultado = ""
        End If

        rs.Close()
        rs = Nothing
        Return szResultado

    End Function

    ''' <summary>
    ''' A dynamic cursor with optimistic locking is opened so rows can be written. A conflicting
    ''' change shows up as an error at Update and is logged.
    ''' </summary>
    Public Sub ActualizarTablaADODB(ByVal bdTmp As ADODB.Connection, ByVal sTabla As String, ByVal sCol As String, ByVal sValue As String, ByVal sCond As String)
        '======================================================================
        'Actualiza el valor de una columna en una tabla
        'CON ADODB
        'Basado en el método de óDATABASE, MySql, hermano de ACCESS.
        'Dado que utiliza una BD diferente a la ACCESS, se recibe un parámetro
        'adicional, que es el Handle de la base de datos al que se le va e aplicar
        'el update.
        '======================================================================
        Dim rs As ADODB.Recordset
        Dim sSql As String 'La instruccion SQL a traves de la que se va a actualizar la BD
        Dim Ex As Exception

        Try
            If sCond <> "" Then
                'Si introducimos condictional
                sSql = "SELECT " & sCol & " FROM " & sTabla & " WHERE " & sCond
            Else
                sSql = "SELECT " & sCol & " FROM " & sTabla
            End If
            rs = New ADODB.Recordset
            rs.Open(sSql, bdTmp, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Do While Not rs.EOF
                ' Only adVarChar and adLongVarChar take the text branch. Any other string type
                ' goes through CInt and fails unless the text is numeric.
                If rs.Fields(0).Type = DataTypeEnum.adVarChar Or rs.Fields(0).Type = DataTypeEnum.adLongVarChar Then
                    rs.Fields(0).Value = Trim(sValue)
                Else
                    rs.Fields(0).Value = CInt(sValue)
                End If
                rs.Update()
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing
        Catch Ex
            WriteLog("Error ActualizarTablaADODB. Err: " & Ex.ToString, 1)
        End Try
    End Sub

    ''' <summary>
    ''' Returns 1 when the team has no row for the competition or on any error, which is logged.
    ''' </summary>
    Public Function GetEquipacionesEquiposMysql(ByVal bdMySQLTmp As ADODB.Connection, ByVal idCompe As Integer, ByVal idEquipo As Integer) As Short
        '===============================
        'Devuelve el idEquipación, que
        '- es 1, si no tiene una combinación CON OTRO COLOR
        '- es 2 = More data (RARO, RARO, en buen español, las camisetas cambian a lo largo del campeonato LOL)
        '===============================
        Try
            Dim rs As ADODB.Recordset
            Dim sSql As String 'La instruccion SQL de consulta

            sSql = "SELECT idEquipacion FROM EquiposTemporadas WHERE idCompe = " & Trim(idCompe) & " AND idEquipo = " & Trim(idEquipo)
            rs = New ADODB.Recordset
            rs.Open(sSql, bdMySQLTmp)
            If Not rs.EOF Then
                ' A Null idEquipacion cannot convert to Short, so it also ends in the Catch and
                ' returns 1.
                GetEquipacionesEquiposMysql = rs.Fields("idEquipacion").Value
            Else
                GetEquipacionesEquiposMysql = 1
            End If

            rs.Close()
            rs = Nothing
        Catch ex As Exception
            GetEquipacionesEquiposMysql = 1
            WriteLog("Error GetEquipacionesEquiposMysql. Err: " & ex.ToString, 1)
        End Try
    End Function

End Module
