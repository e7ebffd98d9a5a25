''' <summary>
''' Imports one exchange database, given by path, and publishes it. GernerarArchivosMIX_XML reads
''' the database's DatosGenerales row and looks up the matching entry in the Partidos table of
''' bdImport. It then adds statistics to the file, hands the service lists to CopiarArchivos, stamps
''' the entry's Estado and HoraUlt, and deletes the input file. The statistics come through
''' CogerDatosDePartidoElvitra. That method first makes sure the eight extra columns exist, then
''' fills them from a per-match database (EstadisticasZonas) and a POL database
''' (EstadisticasWelrolorLatam), or sets them to zero. ActualizarTablaAlineaciones is a separate
''' step: it rewrites a competition database's line-ups and the 'Sistema' setting for both teams of
''' a match database. All data access goes through DAO dynaset recordsets, using the shared values
''' bdImport, DiscoBases, DirectorioXMLMix and NErrores.
''' </summary>
Module Mdl_Mix
    ''' <summary>
    ''' Returns nothing. Control flows as: open the input file, read the match keys, find the import
    ''' entry, add statistics, copy outputs, update the entry, delete the input. The input file is
    ''' deleted on every path except two: when CogerDatosDePartidoElvitra throws, and when the final
    ''' delete itself fails.
    ''' </summary>
    Public Sub GernerarArchivosMIX_XML(ByVal sFicheroProcesar As String, ByVal LbTmp As Label)


        Dim bdTmp As DAO.Database
        Dim DaoBase As DaoBase
        Dim szPath As String
        Dim szFicheroProcesar As String
        Dim FicheroLog As String
        Dim CodCompeticion As Integer
        Dim CodPartido As Integer
        Dim CodEstadoPartido As Integer
        Dim ServicioImportar As Short = 0

        Dim rsMIX As DAO.Recordset
        Dim sQuery As String
        Dim Equipos As String
        Dim Resultado As String
        Dim rsTmp As DAO.Recordset
        Dim DirPartido As String
        Dim Servicios As String
        Dim ServiciosWeb As String
        Dim ServiciosFin As String
        Dim szTexto As String
        Dim szDirPartidoPol As String

        DaoBase = New DaoBase
        bdTmp = Nothing

        ' If the input cannot be opened as a DAO database, it is deleted rather than left for a
        ' later pass, and the routine returns without touching bdImport.
        Try
            bdTmp = DaoBase.OpenDatabase(sFicheroProcesar)
        Catch ex As Exception
            ' The DaoBase reference is dropped before the delete is attempted; a failed delete is
            ' only logged, and the routine still exits.
            Try
                DaoBase = Nothing
                My.Computer.FileSystem.DeleteFile(sFicheroProcesar)
            Catch ex2 As Exception
                Call WriteLog("ImportarArchivoMIX: No se ha puede borrar el archivo " & sFicheroProcesar & " Err:" & ex2.ToString, 1)
            End Try
            Exit Sub
        End Try

        ' Only the first DatosGenerales row is used; every key that follows (competition, match,
        ' phase, round, teams) comes from that single row.
        sQuery = "SELECT * FROM DatosGenerales"
        rsTmp = bdTmp.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rsTmp.EOF Then
            CodPartido = rsTmp.Fields("IDPAR").Value
            CodCompeticion = rsTmp.Fields("CodCompeticion").Value
            Resultado = Trim(rsTmp.Fields("Resultado").Value)
            CodEstadoPartido = rsTmp.Fields("CodEstadoPartido").Value
            ' The round number is Jornada plus JornadaFase, padded to two digits. For example,
            ' CodFase 3, Jornada 5 and JornadaFase 2 give "03_07-", followed by the trimmed local
            ' and visiting team names joined by " - ". Equipos is used only in the not-found log
            ' message.
            Equipos = String.Format("{0:00}", rsTmp.Fields("CodFase").Value) & "_" & _
                String.Format("{0:00}", rsTmp.Fields("Jornada").Value + rsTmp.Fields("JornadaFase").Value) & "-" & _
                Trim(rsTmp.Fields("EquipoLocal").Value) & " - " & Trim(rsTmp.Fields("EquipoVisitante").Value)

            ' Builds the match database file name from fixed-width codes. For example, competition
            ' 12, phase 3, round 5+2, local 45 and visitor 7 give "00012_03_07_0045_0007.Mdb".
            ' Values wider than the pattern are not truncated, so 123 in a "00" slot stays "123".
            DirPartido = String.Format("{0:00000}", rsTmp.Fields("CodCompeticion").Value) & "_" & _
             String.Format("{0:00}", rsTmp.Fields("CodFase").Value) & "_" & _
             String.Format("{0:00}", rsTmp.Fields("Jornada").Value + rsTmp.Fields("JornadaFase").Value) & "_" & _
             String.Format("{0:0000}", rsTmp.Fields("CodLocal").Value) & "_" & _
             String.Format("{0:0000}", rsTmp.Fields("CodVisitante").Value) & ".Mdb"


            ' Uses the same name as DirPartido with a "POL_" prefix, for example
            ' "POL_00012_03_07_0045_0007.Mdb". Both names must stay in step with each other
            ' because they locate the two source databases for the same match.
            szDirPartidoPol = "POL_" & String.Format("{0:00000}", rsTmp.Fields("CodCompeticion").Value) & "_" & _
             String.Format("{0:00}", rsTmp.Fields("CodFase").Value) & "_" & _
             String.Format("{0:00}", rsTmp.Fields("Jornada").Value + rsTmp.Fields("JornadaFase").Value) & "_" & _
             String.Format("{0:0000}", rsTmp.Fields("CodLocal").Value) & "_" & _
             String.Format("{0:0000}", rsTmp.Fields("CodVisitante").Value) & ".Mdb"

        Else
            ' A file with no general data cannot be matched to an import entry, so it is closed
            ' and deleted. No log line is written to a per-match file, because FicheroLog is not
            ' known yet.
            Call WriteLog("ImportarArchivoMIX: La base " & sFicheroProcesar & " No tiene datos generales Err:", 1)
            DaoBase.CloseDatabase(bdTmp)
            DaoBase = Nothing
            My.Computer.FileSystem.DeleteFile(sFicheroProcesar)
            Exit Sub
        End If
        rsTmp.Close()


        ' The entry must match on competition, match id and the MIX import type together. If any
        ' of the three differs, the file is treated as not wanted and only deleted.
        sQuery = "SELECT * FROM Partidos WHERE idCompeticion = " & Trim(CodCompeticion) & " AND idPartido = " & Trim(CodPartido) & " AND TipoImportacion = " & Trim(TIPO_IMPORTACION_MIX)
        rsMIX = bdImport.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If Not rsMIX.EOF Then
            Servicios = Trim(rsMIX.Fields("Servicios").Value)
            ServiciosFin = Trim(rsMIX.Fields("ServiciosFin").Value)
            FicheroLog = Trim(rsMIX.Fields("FicheroLog").Value)

            ' Refresh forces the label to repaint immediately, since the rest of the work runs on
            ' the calling thread without yielding.
            LbTmp.Text = "Importando MIX: " & Trim(rsMIX.Fields("Partido").Value)
            LbTmp.Refresh()

            ' Both source databases live in a per-competition folder under DiscoBases, named by
            ' the five-digit competition code, for example "...\Drasara\Partidos\00012\". They are
            ' not required to exist; CogerDatosDePartidoElvitra checks the match database before
            ' using it.
            szFicheroProcesar = DiscoBases & "\Drasara\Partidos\" & String.Format("{0:00000}", CodCompeticion) & "\" & DirPartido
            szPath = DiscoBases & "\Drasara\Partidos\" & String.Format("{0:00000}", CodCompeticion) & "\" & szDirPartidoPol

            ' This call changes the still-open input database bdTmp, adding and filling the
            ' statistic columns. On failure, the recordset and database are closed and the
            ' exception is passed up, so the input file is kept and the entry is not stamped.
            Try
                Call CogerDatosDePartidoElvitra(szFicheroProcesar, bdTmp, FicheroLog, szPath)
            Catch ex As Exception
                rsMIX.Close()
                DaoBase.CloseDatabase(bdTmp)
                Throw
            End Try


            Call WriteLogPartido(FicheroLog, "Info: Procesing GSMIX file: " & sFicheroProcesar, 2)


            Call WriteLogPartido(FicheroLog, "Info: Start process to create Xml feeds: " & sFicheroProcesar, 2)

            ' The values read from the entry earlier are discarded here. From this point Servicios
            ' is rebuilt from the record, while ServiciosFin and ServiciosWeb are passed to
            ' CopiarArchivos as empty strings.
            Servicios = ""
            ServiciosFin = ""
            ServiciosWeb = ""

            ' When CodEstadoPartido is 7, the final services are appended to the normal ones with
            ' a comma. For example, "A" and "B" give "A,B"; "A" and "" give "A,".
            If CodEstadoPartido = 7 Then
                Servicios = Trim(rsMIX.Fields("Servicios").Value) & "," & Trim(rsMIX.Fields("ServiciosFin").Value)
                ' If both lists are empty, the joined value is a lone comma, which is reduced to
                ' an empty string.
                If Trim(Servicios) = "," Then
                    Servicios = ""
                End If
            Else
                Servicios = Trim(rsMIX.Fields("Servicios").Value)
            End If

            szTexto = ""


            ' Any non-empty text returned by CopiarArchivos is treated as an error: the shared
            ' NErrores counter goes up and the text goes to the match log. Processing continues
            ' either way.
            szTexto = CopiarArchivos(Servicios, ServiciosWeb, ServiciosFin, DirectorioXMLMix, Globales.DirectorioOnline)
            If szTexto <> "" Then
                NErrores = NErrores + 1
                Call WriteLogPartido(FicheroLog, szTexto, 1)
            End If

            Call WriteLogPartido(FicheroLog, "Info: end process to create Xml feeds: " & sFicheroProcesar, 2)

            ' The entry is stamped even when CopiarArchivos reported an error. Estado takes the
            ' state read from the file. HoraUlt records the local time with a "MIX-" prefix, for
            ' example "MIX-09:05:03".
            rsMIX.Edit()
            rsMIX.Fields("Estado").Value = CodEstadoPartido
            rsMIX.Fields("HoraUlt").Value = "MIX-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
            rsMIX.Update()
            rsMIX.Close()
        Else
            ' In this branch the file is only logged and then deleted below; no statistics are
            ' added and no outputs are copied.
            Call WriteLog("El partido " & Equipos & " NO se esta importa porque su TipoImportacion no es GsMix o no esta en la lista de partidos a importar.", 1)
            rsMIX.Close()
        End If

        ' Cleanup runs after both branches. The database must be closed before DeleteFile, or the
        ' file would still be open; a delete failure is logged and ends the routine quietly.
        Try
            DaoBase.CloseDatabase(bdTmp)
            DaoBase = Nothing
            My.Computer.FileSystem.DeleteFile(sFicheroProcesar)
        Catch ex As Exception
            Call WriteLog("ImportarArchivoMIX: No se ha puede borrar el archivo " & sFicheroProcesar & " Err:" & ex.ToString, 1)
            Exit Sub
        End Try
    End Sub
#Region "Estadisticas"
    ''' <summary>
    ''' Adds two groups of four integer columns to both Alineacion and Equipos in bdTmp, each group
    ''' only if it is missing. A newly added group is then set to 0 in every row. Existing columns
    ''' and their values are left as they are.
    ''' </summary>
    Public Sub CrearColumnasAnadidasAlPF9_Y_WelrolorLatam(ByVal bdTmp As DAO.Database)
        Dim bStatsAdd As Boolean = False
        Dim DaoField As DAO.Field
        Dim Tdef As DAO.TableDef
        Dim sQuery As String
        Dim rsTmp As DAO.Recordset

        'Ver si hay Estadisticas.
        Tdef = bdTmp.TableDefs("Alineacion")
        ' Only Alineacion is checked, and the NACC column stands for the whole first group.
        ' Equipos is assumed to match it, and its columns are created in the same pass.
        For f = 0 To Tdef.Fields.Count - 1
            Dim szCampo As String = Tdef.Fields(f).Name
            If szCampo = "NACC" Then
                bStatsAdd = True
                Exit For
            End If
        Next

        ' Each field is appended straight to the live TableDef, so it becomes part of the table
        ' schema as soon as Append returns.
        If bStatsAdd = False Then
            Try
                Tdef = bdTmp.TableDefs("Alineacion")
                DaoField = Tdef.CreateField("NACC", DAO.DataTypeEnum.dbInteger, 4)
                DaoField.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
                Tdef.Fields.Append(DaoField)
                DaoField = Tdef.CreateField("NACCI", DAO.DataTypeEnum.dbInteger, 4)
                DaoField.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
                Tdef.Fields.Append(DaoField)
                DaoField = Tdef.CreateField("NACCD", DAO.DataTypeEnum.dbInteger, 4)
                DaoField.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
                Tdef.Fields.Append(DaoField)
                DaoField = Tdef.CreateField("NACCC", DAO.DataTypeEnum.dbInteger, 4)
                DaoField.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
                Tdef.Fields.Append(DaoField)

                Tdef = bdTmp.TableDefs("Equipos")
                DaoField = Tdef.CreateField("NACC", DAO.DataTypeEnum.dbInteger, 4)
                DaoField.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
                Tdef.Fields.Append(DaoField)
                DaoField = Tdef.CreateField("NACCI", DAO.DataTypeEnum.dbInteger, 4)
                DaoField.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
                Tdef.Fields.Append(DaoField)
                DaoField = Tdef.CreateField("NACCD", DAO.DataTypeEnum.dbInteger, 4)
                DaoField.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
                Tdef.Fields.Append(DaoField)
                DaoField = Tdef.CreateField("NACCC", DAO.DataTypeEnum.dbInteger, 4)
                DaoField.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
                Tdef.Fields.Append(DaoField)
            Catch ex As Exception

            End Try

            ' En las bases de partido no estaban los campos  NACCI, NACCD y NACCC a null
            ' Aungue los tuviera con un valor, son invalidos
            sQuery = "SELECT NACC, NACCI, NACCD, NACCC FROM Alineacion"
            ' Every row is set to 0 once, right after the columns are created. Rows that no later
            ' statistic step writes, such as players with Tiempo of 0 or less in
            ' EstadisticasZonas, therefore hold 0 rather than an empty value.
            rsTmp = bdTmp.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
            While (Not rsTmp.EOF)
                rsTmp.Edit()
                rsTmp.Fields("NACC").Value = 0
                rsTmp.Fields("NACCD").Value = 0
                rsTmp.Fields("NACCI").Value = 0
                rsTmp.Fields("NACCC").Value = 0
                rsTmp.Update()
                rsTmp.MoveNext()
            End While
            rsTmp.Close()

            ' The same reset is applied to the team rows, so both tables start the group from the
            ' same state.
            sQuery = "SELECT NACC, NACCI, NACCD, NACCC FROM Equipos"
            rsTmp = bdTmp.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
            While (Not rsTmp.EOF)
                rsTmp.Edit()
                rsTmp.Fields("NACC").Value = 0
                rsTmp.Fields("NACCD").Value = 0
                rsTmp.Fields("NACCI").Value = 0
                rsTmp.Fields("NACCC").Value = 0
                rsTmp.Update()
                rsTmp.MoveNext()
            End While
            rsTmp.Close()
        End If

        ' The flag is reused for the second group, whose marker is NTKLG in Alineacion. This group
        ' is handled independently of the first, so a file may already have one group and still be
        ' given the other.
        bStatsAdd = False
        'Ver si hay Estadisticas.
        Tdef = bdTmp.TableDefs("Alineacion")
        For f = 0 To Tdef.Fields.Count - 1
            Dim szCampo As String = Tdef.Fields(f).Name
            If szCampo = "NTKLG" Then
                bStatsAdd = True
                Exit For
            End If
        Next

        ' The second group is created the same way, with the same four columns appended to both
        ' tables.
        If bStatsAdd = False Then
            Try
                Tdef = bdTmp.TableDefs("Alineacion")

                DaoField = Tdef.CreateField("NTKLG", DAO.DataTypeEnum.dbInteger, 4)
                DaoField.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
                Tdef.Fields.Append(DaoField)
                DaoField = Tdef.CreateField("NTKLP", DAO.DataTypeEnum.dbInteger, 4)
                DaoField.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
                Tdef.Fields.Append(DaoField)
                DaoField = Tdef.CreateField("NPLOK", DAO.DataTypeEnum.dbInteger, 4)
                DaoField.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
                Tdef.Fields.Append(DaoField)
                DaoField = Tdef.CreateField("NPLMAL", DAO.DataTypeEnum.dbInteger, 4)
                DaoField.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
                Tdef.Fields.Append(DaoField)

                Tdef = bdTmp.TableDefs("Equipos")
                DaoField = Tdef.CreateField("NTKLG", DAO.DataTypeEnum.dbInteger, 4)
                DaoField.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
                Tdef.Fields.Append(DaoField)
                DaoField = Tdef.CreateField("NTKLP", DAO.DataTypeEnum.dbInteger, 4)
                DaoField.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
                Tdef.Fields.Append(DaoField)
                DaoField = Tdef.CreateField("NPLOK", DAO.DataTypeEnum.dbInteger, 4)
                DaoField.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
                Tdef.Fields.Append(DaoField)
                DaoField = Tdef.CreateField("NPLMAL", DAO.DataTypeEnum.dbInteger, 4)
                DaoField.Attributes = DAO.FieldAttributeEnum.dbUpdatableField
                Tdef.Fields.Append(DaoField)
            Catch ex As Exception

            End Try

            ' As with the first group, the new columns are set to 0 in every row so that unmatched
            ' rows end up as 0 after EstadisticasWelrolorLatam.
            sQuery = "SELECT NTKLG, NTKLP, NPLOK, NPLMAL FROM Alineacion"
            rsTmp = bdTmp.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
            While (Not rsTmp.EOF)
                rsTmp.Edit()
                rsTmp.Fields("NTKLG").Value = 0
                rsTmp.Fields("NTKLP").Value = 0
                rsTmp.Fields("NPLOK").Value = 0
                rsTmp.Fields("NPLMAL").Value = 0
                rsTmp.Update()
                rsTmp.MoveNext()
            End While
            rsTmp.Close()

            sQuery = "SELECT  NTKLG, NTKLP, NPLOK, NPLMAL FROM Equipos"
            rsTmp = bdTmp.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
            While (Not rsTmp.EOF)
                rsTmp.Edit()
                rsTmp.Fields("NTKLG").Value = 0
                rsTmp.Fields("NTKLP").Value = 0
                rsTmp.Fields("NPLOK").Value = 0
                rsTmp.Fields("NPLMAL").Value = 0
                rsTmp.Update()
                rsTmp.MoveNext()
            End While
            rsTmp.Close()
        End If

    End Sub
    ''' <summary>
    ''' Adds the statistic columns to the exchange database bdTmp and fills them from the match
    ''' database sBasePartidoElvitra and the POL database szBasePolElvitra. Only the existence of
    ''' sBasePartidoElvitra decides which branch runs.
    ''' </summary>
    Public Sub CogerDatosDePartidoElvitra(ByVal sBasePartidoElvitra As String, ByVal bdTmp As DAO.Database, ByVal FicheroLog As String, ByVal szBasePolElvitra As String)

        Dim DaoBase As DaoBase
        Dim bdPolElvitra As DAO.Database

        ' This must run first: every query below, including the zeroing branch, selects the eight
        ' added columns and would fail if they were missing.
        CrearColumnasAnadidasAlPF9_Y_WelrolorLatam(bdTmp)
        If My.Computer.FileSystem.FileExists(sBasePartidoElvitra) = True Then

            DaoBase = New DaoBase
            bdPolElvitra = Nothing
            Try
                ' If the match database cannot be opened, the error is logged and the zone
                ' statistics are skipped. The columns keep their current values, which are zeros
                ' if they were just created.
                bdPolElvitra = DaoBase.OpenDatabase(sBasePartidoElvitra)
            Catch ex As Exception
                Call WriteLogPartido(FicheroLog, "No se puede abrir la base de partido de Elvitra, " & sBasePartidoElvitra & ", Err: " & ex.ToString, 1)
            End Try

            If bdPolElvitra IsNot Nothing Then
                ' Zone counts for teams and players are computed from the match database and
                ' written into bdTmp.
                Call EstadisticasZonas(bdPolElvitra, bdTmp)

                DaoBase.CloseDatabase(bdPolElvitra)
            End If
            DaoBase = Nothing
            ' Base POL de Welrolor Latam
            DaoBase = New DaoBase
            bdPolElvitra = Nothing
            Try
                bdPolElvitra = DaoBase.OpenDatabase(szBasePolElvitra)
            Catch ex As Exception
                Call WriteLogPartido(FicheroLog, "No se puede abrir la base POL de partido de Elvitra, " & szBasePolElvitra & ", Err: " & ex.ToString, 1)
            End Try

            If bdPolElvitra IsNot Nothing Then
                Call EstadisticasWelrolorLatam(bdPolElvitra, bdTmp)
                DaoBase.CloseDatabase(bdPolElvitra)
            End If
            DaoBase = Nothing

        Else
            Dim sQuery As String
            Dim rsTmp As DAO.Recordset

            ' With no match database, all eight columns are set to 0 in every player and team row,
            ' whatever values they held before.
            sQuery = "SELECT NACC, NACCI, NACCD, NACCC, NTKLG, NTKLP, NPLOK, NPLMAL FROM Alineacion"
            rsTmp = bdTmp.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
            While (Not rsTmp.EOF)
                rsTmp.Edit()
                rsTmp.Fields("NACC").Value = 0
                rsTmp.Fields("NACCI").Value = 0
                rsTmp.Fields("NACCD").Value = 0
                rsTmp.Fields("NACCC").Value = 0
                rsTmp.Fields("NTKLG").Value = 0
                rsTmp.Fields("NTKLP").Value = 0
                rsTmp.Fields("NPLOK").Value = 0
                rsTmp.Fields("NPLMAL").Value = 0
                rsTmp.Update()
                rsTmp.MoveNext()
            End While
            rsTmp.Close()

            sQuery = "SELECT NACC, NACCI, NACCD, NACCC, NTKLG, NTKLP, NPLOK, NPLMAL FROM Equipos"
            rsTmp = bdTmp.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
            While (Not rsTmp.EOF)
                rsTmp.Edit()
                rsTmp.Fields("NACC").Value = 0
                rsTmp.Fields("NACCI").Value = 0
                rsTmp.Fields("NACCD").Value = 0
                rsTmp.Fields("NACCC").Value = 0
                rsTmp.Fields("NTKLG").Value = 0
                rsTmp.Fields("NTKLP").Value = 0
                rsTmp.Fields("NPLOK").Value = 0
                rsTmp.Fields("NPLMAL").Value = 0
                rsTmp.Update()
                rsTmp.MoveNext()
            End While
            rsTmp.Close()
        End If


    End Sub
    ''' <summary>
    ''' Copies the four NTKLG/NTKLP/NPLOK/NPLMAL counts from the POL database into bdOL, first for
    ''' teams and then for players. Any row with no match in the POL database gets zeros.
    ''' </summary>
    Public Sub EstadisticasWelrolorLatam(ByVal bdPolElvitra As DAO.Database, ByVal bdOL As DAO.Database)

        Dim rsTmp As DAO.Recordset
        Dim sQuery As String
        Dim rsTmp2 As DAO.Recordset

        sQuery = "SELECT NTKLG, NTKLP, NPLOK, NPLMAL, CodLV FROM Equipos"
        rsTmp = bdOL.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)

        While (Not rsTmp.EOF)
            rsTmp.Edit()
            ' Each team is matched on CodLV, with one query per row. If the POL database holds
            ' several rows for the same CodLV, only the first is copied.
            sQuery = "SELECT NTKLG, NTKLP, NPLOK, NPLMAL FROM Equipos WHERE CodLV = " & Trim(rsTmp.Fields("CodLv").Value)
            rsTmp2 = bdPolElvitra.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If Not rsTmp2.EOF Then
                rsTmp.Fields("NTKLG").Value = rsTmp2.Fields("NTKLG").Value
                rsTmp.Fields("NTKLP").Value = rsTmp2.Fields("NTKLP").Value
                rsTmp.Fields("NPLOK").Value = rsTmp2.Fields("NPLOK").Value
                rsTmp.Fields("NPLMAL").Value = rsTmp2.Fields("NPLMAL").Value
            Else
                rsTmp.Fields("NTKLG").Value = 0
                rsTmp.Fields("NTKLP").Value = 0
                rsTmp.Fields("NPLOK").Value = 0
                rsTmp.Fields("NPLMAL").Value = 0
            End If
            ' The lookup recordset is closed before Update, so each pass of the loop opens and
            ' releases exactly one source recordset.
            rsTmp2.Close()
            rsTmp.Update()
            rsTmp.MoveNext()
        End While
        rsTmp.Close()

        sQuery = "SELECT NTKLG, NTKLP, NPLOK, NPLMAL, NIDJugador FROM Alineacion"
        rsTmp = bdOL.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
        While (Not rsTmp.EOF)
            rsTmp.Edit()
            ' Players are matched on NIDJugador, not on the shirt number, so a player must have
            ' the same id in both databases to receive values.
            sQuery = "SELECT NTKLG, NTKLP, NPLOK, NPLMAL, NIDJugador FROM Alineacion WHERE NIdJugador = " & Trim(rsTmp.Fields("NIDJugador").Value)
            rsTmp2 = bdPolElvitra.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If Not rsTmp2.EOF Then
                rsTmp.Fields("NTKLG").Value = rsTmp2.Fields("NTKLG").Value
                rsTmp.Fields("NTKLP").Value = rsTmp2.Fields("NTKLP").Value
                rsTmp.Fields("NPLOK").Value = rsTmp2.Fields("NPLOK").Value
                rsTmp.Fields("NPLMAL").Value = rsTmp2.Fields("NPLMAL").Value
            Else
                rsTmp.Fields("NTKLG").Value = 0
                rsTmp.Fields("NTKLP").Value = 0
                rsTmp.Fields("NPLOK").Value = 0
                rsTmp.Fields("NPLMAL").Value = 0
            End If
            rsTmp2.Close()
            rsTmp.Update()
            rsTmp.MoveNext()
        End While
        rsTmp.Close()

    End Sub
    ''' <summary>
    ''' Counts actions in the match database bdPar and writes the results to bdOL, first for the
    ''' teams with CodLV 1 and 2, then for each player of those teams. Four counts are produced:
    ''' NACC (all counted actions), NACCI, NACCD, and NACCC (the rest). The thresholds on Cy and the
    ''' meaning of Dir are used exactly as the queries state them.
    ''' </summary>
    Public Sub EstadisticasZonas(ByVal bdPar As DAO.Database, ByVal bdOL As DAO.Database)

        Dim CodEq As Short
        Dim rsTmp2 As DAO.Recordset
        Dim rsTmp As DAO.Recordset
        Dim sQuery As String

        ' CodLV 1 and 2 are the only team codes handled. Each must have a row in Equipos, because
        ' Edit is called straight away on whatever the query returns; an empty result has no
        ' current record to edit.
        For CodEq = 1 To 2
            sQuery = "SELECT * FROM Equipos WHERE CodLV = " & Trim(CodEq)
            rsTmp = bdOL.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
            rsTmp.Edit()

            ' Only actions with Acc below 20 count, and codes 14 and 17 are excluded. Every count
            ' in this method uses the same filter, so NACCC (the remainder) can be derived by
            ' subtraction.
            sQuery = "SELECT Acc FROM Acciones WHERE " & _
                  " Acc < 20 " & _
                  " AND Acc <> 14 And Acc <> 17" & _
                  " AND CodEq = " & Trim(CodEq)
            rsTmp2 = bdPar.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If Not rsTmp2.EOF Then
                ' DAO's RecordCount on a dynaset only reflects the records visited so far. Moving
                ' to the last record makes it the full count. The EOF check comes first because
                ' MoveLast on an empty set raises an error.
                rsTmp2.MoveLast()
                rsTmp.Fields("NACC").Value = rsTmp2.RecordCount
            Else
                rsTmp.Fields("NACC").Value = 0
            End If
            rsTmp2.Close()

            ' NACCI is made of two parts: actions with Dir 1 and Cy below 2160, plus actions with
            ' Dir 0 and Cy above 4320. This first query sets the base value.
            sQuery = "SELECT Acc FROM Acciones WHERE " & _
                 " Acc < 20 " & _
                 " AND Acc <> 14 And Acc <> 17" & _
                  " AND Dir = 1" & _
                  " AND Cy < 2160" & _
                  " AND CodEq = " & Trim(CodEq)
            rsTmp2 = bdPar.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If Not rsTmp2.EOF Then
                rsTmp2.MoveLast()
                rsTmp.Fields("NACCI").Value = rsTmp2.RecordCount
            Else
                rsTmp.Fields("NACCI").Value = 0
            End If
            rsTmp2.Close()

            ' There is no Else branch because NACCI already holds the first part, possibly 0; an
            ' empty result simply adds nothing.
            sQuery = "SELECT Acc FROM Acciones WHERE " & _
            " Acc < 20 " & _
                 " AND Acc <> 14 And Acc <> 17" & _
                  " AND Dir = 0" & _
                  " AND Cy > 4320" & _
                  " AND CodEq = " & Trim(CodEq)
            rsTmp2 = bdPar.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If Not rsTmp2.EOF Then
                rsTmp2.MoveLast()
                rsTmp.Fields("NACCI").Value = rsTmp.Fields("NACCI").Value + rsTmp2.RecordCount
            End If
            rsTmp2.Close()

            ' NACCD mirrors NACCI: actions with Dir 1 and Cy above 4320, plus actions with Dir 0
            ' and Cy below 2160.
            sQuery = "SELECT Acc FROM Acciones WHERE " & _
            " Acc < 20 " & _
                 " AND Acc <> 14 And Acc <> 17" & _
                  " AND Dir = 1" & _
                  " AND Cy > 4320" & _
                  " AND CodEq = " & Trim(CodEq)
            rsTmp2 = bdPar.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If Not rsTmp2.EOF Then
                rsTmp2.MoveLast()
                rsTmp.Fields("NACCD").Value = rsTmp2.RecordCount
            Else
                rsTmp.Fields("NACCD").Value = 0
            End If
            rsTmp2.Close()

            ' This adds the second NACCD part onto the first, which again was set earlier to a
            ' count or 0.
            sQuery = "SELECT Acc FROM Acciones WHERE " & _
            " Acc < 20 " & _
                 " AND Acc <> 14 And Acc <> 17" & _
                  " AND Dir = 0" & _
                  " AND Cy < 2160" & _
                  " AND CodEq = " & Trim(CodEq)
            rsTmp2 = bdPar.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If Not rsTmp2.EOF Then
                rsTmp2.MoveLast()
                rsTmp.Fields("NACCD").Value = rsTmp.Fields("NACCD").Value + rsTmp2.RecordCount
            End If
            rsTmp2.Close()

            ' NACCC is what is left. For example, NACC 30, NACCI 8 and NACCD 10 give 12. This
            ' covers actions with Cy from 2160 to 4320 inclusive, plus those with a Dir other than
            ' 0 or 1.
            rsTmp.Fields("NACCC").Value = (rsTmp.Fields("NACC").Value - rsTmp.Fields("NACCI").Value) - rsTmp.Fields("NACCD").Value
            rsTmp.Update()
            rsTmp.Close()
        Next

        For CodEq = 1 To 2

            ' Only players with Tiempo above 0 are recounted. Other players keep whatever values
            ' their columns already hold.
            sQuery = "SELECT * FROM Alineacion WHERE Tiempo > 0 AND CodLV = " & Trim(CodEq)
            rsTmp = bdOL.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)

            While (Not rsTmp.EOF)
                rsTmp.Edit()

                ' A player's actions are identified by team code plus shirt number (Dor against
                ' Dorsal). Two players sharing a number in the same team would therefore get the
                ' same counts.
                sQuery = "SELECT Acc FROM Acciones WHERE " & _
                 " Acc < 20 " & _
                 " AND Acc <> 14 And Acc <> 17" & _
                 " AND CodEq = " & Trim(CodEq) & _
                " AND Dor = " & Trim(rsTmp.Fields("Dorsal").Value)
                rsTmp2 = bdPar.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
                If Not rsTmp2.EOF Then
                    rsTmp2.MoveLast()
                    rsTmp.Fields("NACC").Value = rsTmp2.RecordCount
                Else
                    rsTmp.Fields("NACC").Value = 0
                End If
                rsTmp2.Close()

                sQuery = "SELECT Acc FROM Acciones WHERE " & _
                 " Acc < 20 " & _
                 " AND Acc <> 14 And Acc <> 17" & _
                      " AND Dir = 1" & _
                      " AND Cy < 2160" & _
                      " AND CodEq = " & Trim(CodEq) & _
                      " AND Dor = " & Trim(rsTmp.Fields("Dorsal").Value)
                rsTmp2 = bdPar.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
                If Not rsTmp2.EOF Then
                    rsTmp2.MoveLast()
                    rsTmp.Fields("NACCI").Value = rsTmp2.RecordCount
                Else
                    rsTmp.Fields("NACCI").Value = 0
                End If
                rsTmp2.Close()

                sQuery = "SELECT Acc FROM Acciones WHERE " & _
                 " Acc < 20 " & _
                 " AND Acc <> 14 And Acc <> 17" & _
                      " AND Dir = 0" & _
                      " AND Cy > 4320" & _
                      " AND CodEq = " & Trim(CodEq) & _
                      " AND Dor = " & Trim(rsTmp.Fields("Dorsal").Value)
                rsTmp2 = bdPar.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
                If Not rsTmp2.EOF Then
                    rsTmp2.MoveLast()
                    rsTmp.Fields("NACCI").Value = rsTmp.Fields("NACCI").Value + rsTmp2.RecordCount
                End If
                rsTmp2.Close()

                sQuery = "SELECT Acc FROM Acciones WHERE " & _
                 " Acc < 20 " & _
                 " AND Acc <> 14 And Acc <> 17" & _
                      " AND Dir = 1" & _
                      " AND Cy > 4320" & _
                      " AND CodEq = " & Trim(CodEq) & _
                      " AND Dor = " & Trim(rsTmp.Fields("Dorsal").Value)
                rsTmp2 = bdPar.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
                If Not rsTmp2.EOF Then
                    rsTmp2.MoveLast()
                    rsTmp.Fields("NACCD").Value = rsTmp2.RecordCount
                Else
                    rsTmp.Fields("NACCD").Value = 0
                End If
                rsTmp2.Close()

                sQuery = "SELECT Acc FROM Acciones WHERE " & _
                 " Acc < 20 " & _
                 " AND Acc <> 14 And Acc <> 17" & _
                      " AND Dir = 0" & _
                      " AND Cy < 2160" & _
                      " AND CodEq = " & Trim(CodEq) & _
                      " AND Dor = " & Trim(rsTmp.Fields("Dorsal").Value)
                rsTmp2 = bdPar.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
                If Not rsTmp2.EOF Then
                    rsTmp2.MoveLast()
                    rsTmp.Fields("NACCD").Value = rsTmp.Fields("NACCD").Value + rsTmp2.RecordCount
                End If
                rsTmp2.Close()

                ' The player remainder is worked out exactly as for the team, from the three
                ' values written just above in this row.
                rsTmp.Fields("NACCC").Value = (rsTmp.Fields("NACC").Value - rsTmp.Fields("NACCI").Value) - rsTmp.Fields("NACCD").Value
                rsTmp.Update()
                rsTmp.MoveNext()
            End While
            rsTmp.Close()

        Next
    End Sub

#End Region

    ''' <summary>
    ''' Refreshes the competition database szComp from the match database szPartido. It deletes both
    ''' teams' rows in Alineaciones, copies in every Alineacion row of the match, and saves each
    ''' team's 'Sistema' value in EquiposConfiguracion. If either database cannot be opened, or the
    ''' match has no general data, the routine returns without changing anything.
    ''' </summary>
    Public Sub ActualizarTablaAlineaciones(ByVal szComp As String, ByVal szPartido As String)
        Dim DaoBase As DaoBase
        Dim DaoBaseImport As DaoBase

        Dim bdComp As DAO.Database
        Dim bdPar As DAO.Database
        Dim sQuery As String
        Dim rsTmp As DAO.Recordset
        Dim rsCopia As DAO.Recordset
        Dim CodLocal As Integer
        Dim CodVisitante As Integer
        Dim Local As Short
        Dim Visitante As Short

        DaoBase = New DaoBase
        DaoBaseImport = New DaoBase

        Try
            bdPar = DaoBase.OpenDatabase(szPartido)
        Catch eD As Exception
            Exit Sub
        End Try
        ' The match database is closed before returning when the competition database fails to
        ' open.
        Try
            bdComp = DaoBase.OpenDatabase(szComp)
        Catch eD As Exception
            bdPar.Close()
            Exit Sub
        End Try

        Try
            'Poner Alineación Automática
            sQuery = "SELECT * FROM  DatosGenerales"
            rsTmp = bdPar.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If Not rsTmp.EOF Then
                CodLocal = rsTmp.Fields("CodLocal").Value
                CodVisitante = rsTmp.Fields("CodVisitante").Value
                ' LSis and VSis are stored in Short variables and later written as each team's
                ' 'Sistema' value.
                Local = rsTmp.Fields("LSis").Value
                Visitante = rsTmp.Fields("VSis").Value
            Else
                rsTmp.Close()
                bdPar.Close()
                bdComp.Close()
                Exit Sub
            End If
        Catch ex As Exception
            bdPar.Close()
            bdComp.Close()
            Exit Sub
        End Try

        'Borrar Alineaciones de la Base de Datos de la competición.
        sQuery = "SELECT * FROM Alineaciones WHERE CodigoEquipo = " & Trim(CodLocal) & " OR CodigoEquipo = " & Trim(CodVisitante)
        rsTmp = bdComp.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
        While Not rsTmp.EOF
            rsTmp.Delete()
            rsTmp.MoveNext()
        End While
        rsTmp.Close()

        Try

            sQuery = "SELECT * FROM Alineaciones"
            rsCopia = bdComp.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)

            sQuery = "SELECT * FROM Alineacion"
            rsTmp = bdPar.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)

            ' Every row of the match's Alineacion table is copied. The team for each row comes
            ' from that row's own CodigoEquipo.
            While Not rsTmp.EOF

                rsCopia.AddNew()
                ' Jornada, JornadaFase and CodFase are always written as 0, so the copied rows
                ' carry no round or phase.
                rsCopia.Fields("Jornada").Value = 0
                rsCopia.Fields("JornadaFase").Value = 0
                rsCopia.Fields("CodFase").Value = 0
                rsCopia.Fields("NIDJugador").Value = rsTmp.Fields("NIDJugador").Value
                rsCopia.Fields("Jugador").Value = Trim(rsTmp.Fields("Jugador").Value)
                rsCopia.Fields("Dorsal").Value = rsTmp.Fields("Dorsal").Value
                rsCopia.Fields("CodigoEquipo").Value = rsTmp.Fields("CodigoEquipo").Value
                rsCopia.Fields("Equipo").Value = rsTmp.Fields("NombreEquipo").Value

                ' Position codes are reduced to two values: 1, 3 and 5 become 1, and any other
                ' code, including 2, becomes 10.
                Select Case rsTmp.Fields("CodPuesto").Value
                    Case 1, 3, 5
                        rsCopia.Fields("CodPuesto").Value = 1
                    Case 2
                        rsCopia.Fields("CodPuesto").Value = 10
                    Case Else
                        rsCopia.Fields("CodPuesto").Value = 10
                End Select

                rsCopia.Fields("CodDemarcacion").Value = rsTmp.Fields("CodDemarcacion").Value
                rsCopia.Fields("PSis").Value = rsTmp.Fields("PSis").Value
                rsCopia.Update()
                rsTmp.MoveNext()
            End While

            rsTmp.Close()
            rsCopia.Close()

            ' Each team's 'Sistema' entry is an update-or-insert: the existing row is edited, or a
            ' new one is created with CodEquipo and Parametro set. Errors in this block are caught
            ' so that the databases are still closed below.
            Try
                'Actualizar Sistema.
                sQuery = "SELECT * FROM EquiposConfiguracion WHERE CodEquipo = " & Trim(CodLocal)
                sQuery = sQuery & " AND Parametro = 'Sistema'"
                rsCopia = bdComp.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
                If Not rsCopia.EOF Then
                    rsCopia.Edit()
                Else
                    rsCopia.AddNew()
                    rsCopia.Fields("CodEquipo").Value = CodLocal
                    rsCopia.Fields("Parametro").Value = "Sistema"
                End If
                rsCopia.Fields("Valor").Value = Local
                rsCopia.Update()
                rsCopia.Close()

                sQuery = "SELECT * FROM EquiposConfiguracion WHERE CodEquipo = " & Trim(CodVisitante)
                sQuery = sQuery & " AND Parametro = 'Sistema'"
                rsCopia = bdComp.OpenRecordset(sQuery, DAO.RecordsetTypeEnum.dbOpenDynaset)
                If Not rsCopia.EOF Then
                    rsCopia.Edit()
                Else
                    rsCopia.AddNew()
                    rsCopia.Fields("CodEquipo").Value = CodVisitante
                    rsCopia.Fields("Parametro").Value = "Sistema"
                End If
                rsCopia.Fields("Valor").Value = Visitante
                rsCopia.Update()
                rsCopia.Close()

            Catch ex2 As Exception

            End Try

            ' Both databases are closed only here on the normal path; an exception while copying
            ' line-ups is caught by the outer handler, which does not close them.
            bdComp.Close()
            bdPar.Close()

        Catch ex As Exception

        End Try
    End Sub


End Module
