' Validates and repairs a match database held in DAO tables, logs match events to a per-match text
' file, copies result files to destination folders, and maps external system IDs to local ones.
' CheckAcciones runs a fixed sequence of checks over the Acciones, Alineacion and JugadasFlow
' tables. It logs each problem through WriteLogPartido, gathers the messages into ErrorString, and
' also deletes or rewrites some rows on the way. WriteLogPartido depends on the shared
' FicheroLogPartido, TraceLevel and DiscoBase values, and the overload that takes a file name
' changes FicheroLogPartido for every later call. CopiarArchivos reports copy failures as text
' instead of raising them.
Partial Module MdlEventos

    Public Function CheckAcciones(ByVal bdTmp As DAO.Database, ByRef ErrorString As String) As Boolean

        Dim Ok As Boolean
        Dim rs As DAO.Recordset
        Dim rsAlineacion As DAO.Recordset
        Dim sSql As String
        Dim CodLv As Short
        Dim Dorsal As Short
        Dim sTexto As String
        Dim Encontrado As Boolean


        Dim IDJugada As Short
        Dim Dor As Short


        ' Ok starts True and each failed check clears it and appends to ErrorString, but the
        ' checks keep running, so the caller gets every problem in one pass. The function also
        ' changes the database: rows with an invalid Dor are deleted, and some Ry and A1 values
        ' are rewritten.
        Ok = True
        ErrorString = ""

        sSql = "SELECT Dor, IDJugada, ID FROM Acciones"
        rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If rs.EOF Then

            WriteLogPartido("Accion, Acciones Table empty", 1)
            ErrorString = ErrorString & "Accion, Acciones Table empty" & vbCrLf
            Ok = False
        End If
        rs.Close()


        sSql = "SELECT  * FROM Alineacion"
        rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If rs.EOF Then

            WriteLogPartido("Accion, Alineacion Table empty", 1)
            ErrorString = ErrorString & "Accion, Alineacion Table empty" & vbCrLf
            Ok = False
        End If
        rs.Close()

        ' Covers CodLv 1 and 2 only. A back number used more than once within one CodLv triggers
        ' an email listing the clashing players. This check never changes Ok or ErrorString, so
        ' duplicates alone do not fail the validation.
        For CodLv = 1 To 2

            sSql = "SELECT Dorsal, count(*) FROM Alineacion WHERE CodLV = " + Trim(CStr(CodLv)) + " GROUP BY Dorsal"
            rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Do While Not rs.EOF

                ' Fields(1) is the unnamed count(*) column, so a value of 2 means two lineup rows
                ' share this Dorsal.
                If rs.Fields(1).Value > 1 Then

                    sSql = "SELECT Jugador, Dorsal, NombreEquipo, NIDJugador, idElvitra FROM Alineacion WHERE Dorsal = " + Trim(rs.Fields("Dorsal").Value) + " AND CodLV = " + Trim(CodLv)
                    rsAlineacion = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

                    sTexto = "Dorsal duplicado:"
                    Do While Not rsAlineacion.EOF
                        sTexto = sTexto + vbCrLf
                        sTexto = sTexto + rsAlineacion.Fields("Jugador").Value
                        sTexto = sTexto + "Dorsal: " + Trim(rsAlineacion.Fields("Dorsal").Value) + ", IDElvitra: " + Trim(rsAlineacion.Fields("idElvitra").Value)

                        rsAlineacion.MoveNext()
                    Loop
                    rsAlineacion.Close()
                    sTexto = sTexto + vbCrLf
                    sTexto = sTexto + "Corrigelo porque puede estar dando lugar a una mala identificación de jugadores."
                    Mdl_Jugadores.Enviarcorreo("", "Error importando partidos, Dorsal duplicado. " + PartidoActivo, sTexto, True)
                End If


                rs.MoveNext()
            Loop
            rs.Close()
        Next CodLv


        sSql = "SELECT  * FROM JugadasFlow"
        rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If rs.EOF Then

            WriteLogPartido("Accion, JugadasFlow Table empty", 1)
            ErrorString = ErrorString & "Accion, JugadasFlow Table empty" & vbCrLf
            Ok = False
        End If
        rs.Close()


        sSql = "SELECT Dor, IDJugada, ID FROM Acciones WHERE Dor < 1"
        rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        ' Each play that has an action with Dor below 1 is deleted as a whole through
        ' BorrarJugada, identified by its IDJugada, and only a failed deletion clears Ok.
        Do While Not rs.EOF

            WriteLogPartido("ERROR: CheckAcciones, Back Number no valid, IDJugada = " + Trim(CStr(rs.Fields("IDjugada").Value)) + ", ID: " + Trim(CStr(rs.Fields("ID").Value)) + ", Dor: " + Trim(rs.Fields("Dor").Value), 1)

            ErrorString = ErrorString & "ERROR: CheckAcciones, Back Number no valid, IDJugada = " + Trim(CStr(rs.Fields("IDjugada").Value)) + ", ID: " + Trim(CStr(rs.Fields("ID").Value)) + ", Dor: " + Trim(rs.Fields("Dor").Value) + vbCrLf

            ' The IDs are copied before the deletion because the current record may no longer be
            ' readable once the play is gone.
            IDJugada = CShort(rs.Fields("IDjugada").Value)
            Dor = CShort(rs.Fields("Dor").Value)
            If BorrarJugada(bdTmp, CInt(rs.Fields("IDjugada").Value)) = True Then

                WriteLogPartido("Info.: CheckAcciones, The move (ID: " + Trim(CStr(IDJugada)) + ") has been deleted because it has an invalid Back Number (Dor = " + Trim(CStr(Dor)) + ")", 1)
                ' After a successful deletion the query is reopened rather than advanced, so rows
                ' that the deletion removed drop out of the set. The loop ends when no invalid
                ' rows remain or every remaining one has failed to delete. Example: three bad
                ' actions in one play go away in a single deletion, and the reopened set is empty.
                rs.Close()
                rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Else
                Ok = False
                rs.MoveNext()
            End If
        Loop
        rs.Close()

        ' CodEq must be 1 or 2. Rows outside that range are only reported, never corrected or
        ' deleted.
        sSql = "SELECT CodEq, IDJugada, ID FROM Acciones WHERE CodEq < 1 OR CodEq > 2"
        rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Do While Not rs.EOF

            WriteLogPartido("Accion, Back Team id, CodEq no valid, IDJugada = " + Trim(CStr(rs.Fields("IDjugada").Value)) + ", ID: " + Trim(CStr(rs.Fields("ID").Value)) + ", Dor: " + Trim(Trim(rs.Fields("CodEq").Value)), 1)

            ErrorString = ErrorString & "Accion, Back Team id, CodEq no valid, IDJugada = " + Trim(CStr(rs.Fields("IDjugada").Value)) + ", ID: " + Trim(CStr(rs.Fields("ID").Value)) + ", Dor: " + Trim(Trim(rs.Fields("CodEq").Value)) + vbCrLf

            Ok = False
            rs.MoveNext()
        Loop
        rs.Close()

        ' Negative durations fail the check. Zero durations are only warned about later, in
        ' CheckFinalResults.
        sSql = "SELECT ID, TiempoDuracion, NAcciones FROM JugadasFlow WHERE TiempoDuracion < 0"
        rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Do While Not rs.EOF

            WriteLogPartido("Error, JugadasFlow:TiempoDuracion < 0, ID = " + Trim(CStr(rs.Fields("ID").Value)) + ", TiempoDuracion: " + Trim(rs.Fields("TiempoDuracion").Value) + ", NAcciones: " + Trim(Trim(rs.Fields("NAcciones").Value)), 1)

            ErrorString = ErrorString & "Error, JugadasFlow:TiempoDuracion < 0, ID = " + Trim(CStr(rs.Fields("ID").Value)) + ", TiempoDuracion: " + Trim(rs.Fields("TiempoDuracion").Value) + ", NAcciones: " + Trim(rs.Fields("NAcciones").Value) + vbCrLf

            Ok = False
            rs.MoveNext()
        Loop
        rs.Close()

        ' Detectamos movimientos que por muchos reproceso en que las acciones que lo componen en la sequencia de introducción pueden perder su secuencia de Norden o no estr en orden
        'Esto puede provocar que en el movimiento solo se esté guardando los movimientos entre la accion con NOrden = 0 y la última introducida 
        sSql = "SELECT * FROM Acciones WHERE NOrden = 0 AND (A1 = 1 OR A1= 8 OR A1 = 10 OR A1 = 11 OR A1 = 12)"
        rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Do While Not rs.EOF

            ' The whole offending row is dumped field by field, so the same block of text goes to
            ' the log and to ErrorString.
            sTexto = "Error, Acciones: Impossible move, A1 field incompatible with NOrden = 0, first action in the move." & vbCrLf
            sTexto = sTexto & "           ID =       " + Trim(CStr(rs.Fields("ID").Value)) & vbCrLf
            sTexto = sTexto & "           IDJugada = " + Trim(CStr(rs.Fields("IDJugada").Value)) & vbCrLf
            sTexto = sTexto & "           NOrden =   " + Trim(CStr(rs.Fields("NOrden").Value)) + vbCrLf
            sTexto = sTexto & "           CodEq =    " + Trim(CStr(rs.Fields("CodEq").Value)) + vbCrLf
            sTexto = sTexto & "           Dor =      " + Trim(CStr(rs.Fields("Dor").Value)) + vbCrLf
            sTexto = sTexto & "           Acc =      " + Trim(CStr(rs.Fields("Acc").Value)) + vbCrLf
            sTexto = sTexto & "           Res =      " + Trim(CStr(rs.Fields("Res").Value)) + vbCrLf
            sTexto = sTexto & "           Zp =       " + Trim(CStr(rs.Fields("Zp").Value)) + vbCrLf
            sTexto = sTexto & "           A1 =       " + Trim(CStr(rs.Fields("A1").Value)) + vbCrLf

            WriteLogPartido(sTexto, 1)

            ErrorString = ErrorString & sTexto
            Ok = False

            rs.MoveNext()
        Loop
        rs.Close()


        ' For actions with Res 60 to 63, Ry is overwritten with Cy. This runs before
        ' ArreglarDireccionAcciones, which works on the same database.
        sSql = "SELECT Cy, Ry FROM Acciones WHERE Res = 60 or Res = 61 OR Res = 62 or Res = 63"
        rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Do While Not rs.EOF

            rs.Edit()
            rs.Fields("Ry").Value = rs.Fields("Cy").Value
            rs.Update()

            rs.MoveNext()
        Loop
        rs.Close()

        ArreglarDireccionAcciones(bdTmp)


        ' For each action with Acc 18 whose A1 is not 3, A1 is recomputed from the play it belongs
        ' to.
        sSql = "SELECT * FROM Acciones WHERE Acc = " + Trim(CStr(18)) + " AND A1 <> 3"
        rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Do While Not rs.EOF

            ' The actions are ordered by NOrden, so index 0 of sJugada holds the first action of
            ' the play.
            sSql = "SELECT * FROM Acciones WHERE IDJugada = " + Trim(rs.Fields("IDJugada").Value) + " ORDER BY NOrden"
            rsAlineacion = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
            If Not rsAlineacion.EOF Then

                ' MoveLast is needed because a DAO dynaset's RecordCount only counts the records
                ' visited so far. Example: a play with 4 actions sizes sJugada to indices 0 to 3.
                rsAlineacion.MoveLast()
                ReDim sJugada(rsAlineacion.RecordCount - 1)

                rsAlineacion.MoveFirst()

                Dim iAct As Short


                iAct = 0
                Do While Not rsAlineacion.EOF

                    sJugada(iAct).iA1 = CShort(rsAlineacion.Fields("A1").Value)
                    sJugada(iAct).iA2 = CShort(rsAlineacion.Fields("A2").Value)
                    sJugada(iAct).iAcc = CShort(rsAlineacion.Fields("Acc").Value)
                    sJugada(iAct).iCc = CShort(rsAlineacion.Fields("Cc").Value)
                    sJugada(iAct).iCodEq = CShort(rsAlineacion.Fields("CodEq").Value)
                    sJugada(iAct).iCX = CShort(rsAlineacion.Fields("CX").Value)
                    sJugada(iAct).iCY = CShort(rsAlineacion.Fields("CY").Value)
                    sJugada(iAct).iDir = CShort(rsAlineacion.Fields("Dir").Value)
                    sJugada(iAct).iDor = CShort(rsAlineacion.Fields("Dor").Value)
                    sJugada(iAct).iFl = CShort(rsAlineacion.Fields("Fl").Value)
                    sJugada(iAct).iPx = CShort(rsAlineacion.Fields("Px").Value)
                    sJugada(iAct).iPy = CShort(rsAlineacion.Fields("Py").Value)
                    sJugada(iAct).iRd = CShort(rsAlineacion.Fields("RDir").Value)
                    sJugada(iAct).iRes = CShort(rsAlineacion.Fields("Res").Value)
                    sJugada(iAct).iRx = CShort(rsAlineacion.Fields("Rx").Value)
                    sJugada(iAct).iRy = CShort(rsAlineacion.Fields("Ry").Value)
                    sJugada(iAct).iUbi = CShort(rsAlineacion.Fields("Ubi").Value)
                    sJugada(iAct).iZp = CShort(rsAlineacion.Fields("Zp").Value)
                    iAct = iAct + 1

                    rsAlineacion.MoveNext()
                Loop

                Dim iAccionOrigen As Short
                ' sJugada is filled with the whole play before GetOrigenRemate is called with this
                ' action's NOrden and IDJugada. The result is then written into A1.
                iAccionOrigen = GetOrigenRemate(bdTmp, CShort(rs.Fields("NOrden").Value), CShort(rs.Fields("IDJugada").Value))
                rs.Edit()
                rs.Fields("A1").Value = iAccionOrigen
                rs.Update()
                ' Shrinks the shared array back to a single element once this action has been
                ' handled.
                ReDim sJugada(0)
            End If
            rsAlineacion.Close()

            rs.MoveNext()
        Loop
        rs.Close()

        Return Ok
    End Function

    ''' <summary>
    ''' Opens the database at the given path on its own, so it can run after CheckAcciones has
    ''' released its connection.
    ''' </summary>
    Public Sub CheckFinalResults(ByVal szBasePar As String)

        Dim DaoObj As DaoBase

        Dim bdTmp As DAO.Database
        Dim rs As DAO.Recordset
        Dim sSql As String


        DaoObj = New DaoBase
        bdTmp = DaoObj.OpenDatabase(szBasePar)

        sSql = "SELECT ID, TiempoDuracion, NAcciones FROM JugadasFlow WHERE TiempoDuracion = 0"
        rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
        Do While Not rs.EOF

            ' Category 2 messages are written only when TraceLevel is not 0, so this warning is
            ' silent at trace level 0.
            WriteLogPartido("Warning, JugadasFlow:TiempoDuracion = 0, ID = " + Trim(CStr(rs.Fields("ID").Value)) + ", NAcciones: " + Trim(rs.Fields("NAcciones").Value), 2)

            rs.MoveNext()
        Loop
        rs.Close()

        DaoObj.CloseDatabase((bdTmp))
        DaoObj = Nothing

    End Sub

    ''' <summary>
    ''' Replaces the shared log path before writing, so every later call to the two-argument
    ''' overload also writes to this file.
    ''' </summary>
    Public Sub WriteLogPartido(ByVal FicheroLog As String, ByVal Texto As String, ByVal iCat As Short)
        FicheroLogPartido = FicheroLog
        WriteLogPartido(Texto, iCat)
    End Sub

    ''' <summary>
    ''' At TraceLevel 0 only category 1 messages are written. At any other level every category is
    ''' written. Each entry is one line with the time of day in front of the text.
    ''' </summary>
    Public Sub WriteLogPartido(ByVal Texto As String, ByVal iCat As Short)

        Dim SzFecha2 As Object
        Dim ex As Exception
        Dim ex2 As Exception

        Select Case TraceLevel

            Case 0

                If iCat = 1 Then
                    Try
                        SzFecha2 = TimeOfDay

                        ' Creates the log folder under DiscoBase when it is missing. The file
                        ' itself is FicheroLogPartido, which may sit somewhere else.
                        If My.Computer.FileSystem.DirectoryExists(DiscoBase + "\drasara\log") = False Then
                            MkDir(DiscoBase + "\drasara\log")
                        End If


                        ' File number 1 is fixed, and the file is opened and closed around each
                        ' single line. Any I/O error is swallowed, so logging never stops the
                        ' caller.
                        FileOpen(1, FicheroLogPartido, OpenMode.Append)
                        PrintLine(1, Trim(SzFecha2) + ": " + Texto)
                        FileClose(1)

                    Catch ex
                    End Try
                End If

            Case Else

                Try
                    SzFecha2 = TimeOfDay

                    If My.Computer.FileSystem.DirectoryExists(DiscoBase + "\drasara\log") = False Then
                        MkDir(DiscoBase + "\drasara\log")
                    End If

                    FileOpen(1, FicheroLogPartido, OpenMode.Append)
                    PrintLine(1, Trim(SzFecha2) + ": " + Texto)
                    FileClose(1)

                Catch ex2
                End Try
        End Select

    End Sub

    ''' <summary>
    ''' Returns an empty string on success, or one line per failed copy to the destination. Names
    ''' are joined directly onto the folders, so both folder arguments need a trailing separator.
    ''' Existing files are overwritten.
    ''' </summary>
    Public Function CopiarArchivos(ByVal sFicheroPOL As String, ByVal sFicheroPOP As String, ByVal sFicheroPOC As String, ByVal szDirOriGen As String, ByVal szDirDestino As String) As String


        Dim ArchivosErrores As String
        Dim sDocumentos() As String
        Dim Contador As Integer


        ArchivosErrores = ""

        ' With no destination folder, only the POP file is published to PathWebServer, any error
        ' is ignored, and the result is always empty.
        If szDirDestino = "" Then
            ' Salimos con exito.

            If sFicheroPOP <> "" Then


                ' The web server copy runs only when PathWebServer is not empty. Its failures are
                ' never added to the returned text.
                If Trim(PathWebServer <> "") Then

                    Try
                        My.Computer.FileSystem.CopyFile(szDirOriGen + sFicheroPOP, PathWebServer + sFicheroPOP, True)
                    Catch ex As Exception
                    End Try
                End If
            End If

            CopiarArchivos = ArchivosErrores
            Exit Function

        End If


        If sFicheroPOP <> "" Then

            Try
                My.Computer.FileSystem.CopyFile(szDirOriGen + sFicheroPOP, szDirDestino + sFicheroPOP, True)
            Catch ex As Exception
                ArchivosErrores = ArchivosErrores + "Error copiando " + szDirOriGen + sFicheroPOP + " a " + szDirDestino + sFicheroPOP + ". Err: " + ex.ToString + vbCrLf
            End Try

            If Trim(PathWebServer <> "") Then

                Try
                    My.Computer.FileSystem.CopyFile(szDirOriGen + sFicheroPOP, PathWebServer + sFicheroPOP, True)
                Catch ex As Exception
                End Try
            End If
        End If

        If sFicheroPOL <> "" Then
            Try
                My.Computer.FileSystem.CopyFile(szDirOriGen + sFicheroPOL, szDirDestino + sFicheroPOL, True)
            Catch ex As Exception
                ArchivosErrores = ArchivosErrores + "Error copiando " + szDirOriGen + sFicheroPOL + " a " + szDirDestino + sFicheroPOL + ". Err: " + ex.ToString + vbCrLf
            End Try
        End If

        If sFicheroPOC <> "" Then

            ' sFicheroPOC may list several names separated by commas. Example: "a.doc,b.doc" gives
            ' two copies, and a failure on one does not stop the other. Spaces after the commas
            ' stay part of the names.
            sDocumentos = Split(sFicheroPOC, ",")

            For Contador = 0 To UBound(sDocumentos)
                Try
                    My.Computer.FileSystem.CopyFile(szDirOriGen + sDocumentos(Contador), szDirDestino + sDocumentos(Contador), True)
                Catch ex As Exception
                    ArchivosErrores = ArchivosErrores + "Error copiando " + szDirOriGen + sDocumentos(Contador) + " a " + szDirDestino + sDocumentos(Contador) + ". Err: " + ex.ToString + vbCrLf
                End Try
            Next
        End If

        CopiarArchivos = ArchivosErrores

    End Function


    ''' <summary>
    ''' Maps an external system ID to the local SistemasJuego ID. It returns 0 when there is no
    ''' match, and the ID of the first row returned when several rows match.
    ''' </summary>
    Public Function GetGSSistema(ByVal bdTmp As DAO.Database, ByVal idSisElvitra As Short) As Short

        Dim rs As DAO.Recordset
        Dim sSql As String

        sSql = "SELECT ID FROM SistemasJuego WHERE IDElvitra = " + Trim(CStr(idSisElvitra))
        rs = bdTmp.OpenRecordset(sSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If Not rs.EOF Then
            GetGSSistema = rs.Fields("ID").Value
        Else
            GetGSSistema = 0
        End If

        rs.Close()

    End Function

End Module
