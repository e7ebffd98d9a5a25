' Reads an XML soccer feed of teams and players (SoccerFeed/SoccerDocument/Team/Player/Stat) and
' turns each player into the shared strJugador structure. ActualizarJugadoresDesdeF40 inserts
' players that are not yet in the MySQL Jugadores table through ADODB. CargarJugadoresDesdeF40EnDS
' instead rebuilds an in-memory "Jugadores" table in DsBaseDatos through CrearBaseTemporalF40 and
' appends one row per player with ActualizarDatosF40DS. Both loaders keep their XML nodes and the
' current player in module-level fields, so one pass must finish before another starts, and
' strJugador must be fully filled before it is written out.
Imports ADODB
Imports System
Imports System.Data
Imports ADODB.CursorTypeEnum
Imports ADODB.LockTypeEnum
Imports System.Xml


Module Mdl_F40


    ''' <summary>
    ''' These XML fields are shared by both loaders and are replaced on every load. XmlEvents holds
    ''' the Team nodes, xmlDatos holds the Player nodes of the current team and XmlMan holds the
    ''' Stat nodes of the current player.
    ''' </summary>
    Dim XmlFileEv As XmlDocument, XmlEvents As XmlNodeList, XmlMan As XmlNodeList, xmlDatos As XmlNodeList

    ''' <summary>
    ''' Holds one player's feed values as strings. Each field is filled from a Stat element whose
    ''' Type attribute matches it, and the last two fields are filled from the enclosing Team
    ''' element.
    ''' </summary>
    Public Structure STR_JUGADOR_ELVITRA
        Public idJugElvitra As String
        Public sName As String
        Public Apell As String
        Public sAlias As String
        Public Fecha As String
        Public Pais As String
        Public Ciudad As String
        Public Peso As String
        Public Alt As String
        Public Dorsal As String
        Public Demar As String
        Public nbEquipo As String
        Public idEquipoElvitra As String
    End Structure

    ''' <summary>
    ''' The single working record for both loaders. Team fields are set once per team, and the
    ''' player fields are reset for every player.
    ''' </summary>
    Public strJugador As STR_JUGADOR_ELVITRA


    ''' <summary>
    ''' For each player in the feed, it looks up the numeric feed id in Jugadores, limited to
    ''' idDeporte 1 or 101. When no row is found, it parses the Stat elements and inserts a new row
    ''' tagged with idDeporte. Rows that already exist are left untouched, so running the import
    ''' again only adds new players.
    ''' </summary>
    Public Sub ActualizarJugadoresDesdeF40(idDeporte As Integer, f40File As String)
        Dim i As Int16, j As Int16, k As Int16, m As Int16, rs As ADODB.Recordset, sql As String, nodeN As String

        ' If the file cannot be loaded or parsed, the method returns quietly and the database is
        ' left unchanged.
        Try
            XmlFileEv = New XmlDocument
            XmlFileEv.Load(f40File)
        Catch ex As Exception

            Exit Sub
        End Try

        ' Any exception inside the loops ends the whole import, including the remaining teams and
        ' players. The Catch block then releases the recordset that is currently open.
        Try
            XmlEvents = XmlFileEv.SelectNodes("SoccerFeed/SoccerDocument/Team")
            m = XmlEvents.Count()

            For j = 0 To XmlEvents.Count() - 1

                strJugador.idEquipoElvitra = ""
                ' Every "t" in the team uID is removed, not only a leading one, so "t123" becomes
                ' "123". A Team element without a uID attribute throws here and ends the run.
                strJugador.idEquipoElvitra = Replace(XmlEvents.Item(j).SelectSingleNode("@uID").Value, "t", "")
                strJugador.nbEquipo = XmlEvents.Item(j).SelectSingleNode("Name").InnerText

                xmlDatos = XmlEvents.Item(j).SelectNodes("Player")

                For i = 0 To xmlDatos.Count - 1

                    ' Resetting the fields keeps values from the previous player from carrying
                    ' over when a Stat element is missing.
                    strJugador.idJugElvitra = ""
                    strJugador.sName = ""
                    strJugador.Apell = ""
                    strJugador.sAlias = ""
                    strJugador.Fecha = ""
                    strJugador.Pais = ""
                    strJugador.Ciudad = ""
                    strJugador.Peso = ""
                    strJugador.Alt = ""
                    strJugador.Dorsal = ""
                    strJugador.Demar = ""
                    strJugador.nbEquipo = ""

                    strJugador.idJugElvitra = Trim(xmlDatos.Item(i).SelectSingleNode("@uID").Value)

                    ' Every "p" is removed, so "p4567" becomes "4567".
                    strJugador.idJugElvitra = Replace(strJugador.idJugElvitra, "p", "")
                    ' CLng throws on an id that is not numeric, which ends the whole import. It
                    ' also drops leading zeros, so "p0045" is looked up as 45.
                    sql = "SELECT * FROM Jugadores WHERE idJugadorElvitra = " & CStr(CLng(strJugador.idJugElvitra))
                    sql = sql & " AND idDeporte IN (1, 101)"

                    rs = New Recordset
                    ' The recordset uses a dynamic cursor with optimistic locking so that AddNew
                    ' can be called on the same recordset when the query finds nothing.
                    rs.Open(sql, Globales.bdMySQL, adOpenDynamic, adLockOptimistic)

                    ' EOF right after Open means no row matched, and only then is the player built
                    ' and inserted.
                    If rs.EOF Then
                        XmlMan = xmlDatos.Item(i).SelectNodes("Stat")

                        For k = 0 To XmlMan.Count - 1

                            ' The Stat Type attribute chooses the field to fill. Unrecognised
                            ' types are ignored, and when a type repeats, the later element
                            ' overwrites the earlier one.
                            nodeN = Trim(XmlMan.Item(k).SelectSingleNode("@Type").Value)
                            Select Case nodeN
                                Case "first_name"
                                    Try
                                        strJugador.sName = Trim(XmlMan.Item(k).InnerText)
                                    Catch ex As Exception
                                        strJugador.sName = ""
                                    End Try
                                Case "last_name"
                                    Try

                                        strJugador.Apell = Trim(XmlMan.Item(k).InnerText)
                                    Catch ex As Exception
                                        strJugador.Apell = ""
                                    End Try
                                Case "known_name"
                                    Try

                                        strJugador.sAlias = Trim(XmlMan.Item(k).InnerText)
                                    Catch ex As Exception
                                        strJugador.sAlias = ""
                                    End Try
                                Case "birth_date"
                                    Try


                                        ' Hyphens are removed from the date, so "1990-05-17" is
                                        ' stored as "19900517".
                                        strJugador.Fecha = Replace(Trim(XmlMan.Item(k).InnerText), "-", "")
                                    Catch ex As Exception
                                        strJugador.Fecha = "9999"
                                    End Try
                                Case "birth_place"
                                    Try


                                        strJugador.Ciudad = Trim(XmlMan.Item(k).InnerText)
                                    Catch ex As Exception
                                        strJugador.Ciudad = ""
                                    End Try
                                Case "weight"
                                    Try


                                        strJugador.Peso = Trim(XmlMan.Item(k).InnerText)
                                    Catch ex As Exception
                                        strJugador.Peso = ""
                                    End Try
                                Case "height"
                                    Try


                                        strJugador.Alt = Trim(XmlMan.Item(k).InnerText)
                                    Catch ex As Exception
                                        strJugador.Alt = ""
                                    End Try
                                Case "jersey_num"
                                    Try


                                        strJugador.Dorsal = Trim(XmlMan.Item(k).InnerText)
                                    Catch ex As Exception
                                        strJugador.Dorsal = ""
                                    End Try

                                ' Position text is mapped to codes 1 to 4, and any text not listed
                                ' becomes 3. When the player has no real_position Stat, Demar
                                ' stays empty.
                                Case "real_position"
                                    Select Case Trim(XmlMan.Item(k).InnerText)
                                        Case "Goalkeeper"
                                            strJugador.Demar = "1"
                                        Case "Central Defender", "Full back", "Wing Back"
                                            strJugador.Demar = "2"
                                        Case "Central Midfielder", "Defensive Midfielder", "Attacking Midfielder"
                                            strJugador.Demar = "3"
                                        Case "Winger", "Striker"
                                            strJugador.Demar = "4"
                                        Case Else
                                            strJugador.Demar = "3"
                                    End Select
                                Case "country"
                                    ' This call has no local Try, so any exception it raises ends
                                    ' the whole import.
                                    strJugador.Pais = GetPaisDeElvitraUsingElvitraName(Trim(XmlMan.Item(k).InnerText))
                            End Select
                        Next

                        ' When there is no known_name, the alias is "first last", so "Juan" and
                        ' "Pérez" give "Juan Pérez". When both names are empty, the alias is a
                        ' single space.
                        If strJugador.sAlias = "" Then strJugador.sAlias = strJugador.sName & " " & strJugador.Apell
                        ' The literal "Unknown" in weight, height or jersey number is stored as
                        ' "0".
                        If strJugador.Peso = "Unknown" Then strJugador.Peso = "0"
                        If strJugador.Alt = "Unknown" Then strJugador.Alt = "0"
                        If strJugador.Dorsal = "Unknown" Then strJugador.Dorsal = "0"

                        ' AddNew on the empty recordset starts the new row, and its fields are set
                        ' below.
                        rs.AddNew()
                        rs.Fields("idDeporte").Value = Trim(CStr(idDeporte))
                        ' idJugador and idJugadorElvitra both receive the same feed number.
                        rs.Fields("idJugador").Value = Trim(strJugador.idJugElvitra)
                        rs.Fields("idJugadorElvitra").Value = Trim(strJugador.idJugElvitra)
                        rs.Fields("nbJugador").Value = strJugador.sAlias
                        rs.Fields("ncJugador").Value = strJugador.sName & " " & strJugador.Apell
                        rs.Fields("FechaNac").Value = strJugador.Fecha
                        rs.Fields("Altura").Value = Trim(strJugador.Alt)
                        rs.Fields("Peso").Value = Trim(strJugador.Peso)
                        rs.Fields("Pais").Value = Trim(strJugador.Pais)
                        rs.Fields("idDemarcacion").Value = Trim(strJugador.Demar)
                        ' The team id is resolved through GetIdEqGs from the feed team id and
                        ' nbEquipo.
                        rs.Fields("idEquipo").Value = Trim(GetIdEqGs(Trim(strJugador.idEquipoElvitra), strJugador.nbEquipo))
                        rs.Fields("Dorsal").Value = Trim(strJugador.Dorsal)
                        rs.Fields("LocalidadNac").Value = Trim(strJugador.Ciudad)
                        ' usrAlta records the import source and the local clock time. The time
                        ' text follows the machine's culture settings.
                        rs.Fields("usrAlta").Value = "F40-Elvitra-" & My.Computer.Clock.LocalTime.ToString()

                        ' Update commits the new row. A database error here is caught by the outer
                        ' Catch and stops the run.
                        rs.Update()
                    End If

                    ' The recordset is closed for every player, whether or not a row was inserted.
                    rs.Close()
                    rs = Nothing

                Next
            Next
            XmlEvents = Nothing


        Catch ex As Exception
            ' If the failure happened partway through filling a new row, the pending AddNew is
            ' cancelled before closing, so no half-filled row is written.
            If rs IsNot Nothing AndAlso rs.State = ObjectStateEnum.adStateOpen Then
                If rs.EditMode <> EditModeEnum.adEditNone Then rs.CancelUpdate()
                rs.Close()
            End If
            rs = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The temporary table is recreated first, so even when the file cannot be loaded, the caller
    ''' gets an empty Jugadores table. Every player is appended without any database lookup, so
    ''' players that appear twice produce two rows. Errors during parsing are swallowed and leave
    ''' whatever rows were already added.
    ''' </summary>
    Public Sub CargarJugadoresDesdeF40EnDS(f40File As String)
        CrearBaseTemporalF40()

        Dim i As Int16, j As Int16, k As Int16, m As Int16, nodeN As String

        Try
            XmlFileEv = New XmlDocument
            XmlFileEv.Load(f40File)
        Catch ex As Exception

            Exit Sub
        End Try

        Try
            XmlEvents = XmlFileEv.SelectNodes("SoccerFeed/SoccerDocument/Team")
            m = XmlEvents.Count()

            For j = 0 To XmlEvents.Count() - 1

                strJugador.idEquipoElvitra = ""
                strJugador.idEquipoElvitra = Replace(XmlEvents.Item(j).SelectSingleNode("@uID").Value, "t", "")
                strJugador.nbEquipo = XmlEvents.Item(j).SelectSingleNode("Name").InnerText

                xmlDatos = XmlEvents.Item(j).SelectNodes("Player")

                For i = 0 To xmlDatos.Count - 1

                    strJugador.idJugElvitra = ""
                    strJugador.sName = ""
                    strJugador.Apell = ""
                    strJugador.sAlias = ""
                    strJugador.Fecha = ""
                    strJugador.Pais = ""
                    strJugador.Ciudad = ""
                    strJugador.Peso = ""
                    strJugador.Alt = ""
                    strJugador.Dorsal = ""
                    strJugador.Demar = ""
                    ' In this loader the team name is set again for every player, so each row
                    ' carries its team name.
                    strJugador.nbEquipo = XmlEvents.Item(j).SelectSingleNode("Name").InnerText

                    ' A Player element without a uID attribute throws here and silently ends the
                    ' load through the outer Catch.
                    strJugador.idJugElvitra = Trim(xmlDatos.Item(i).SelectSingleNode("@uID").Value)

                    strJugador.idJugElvitra = Replace(strJugador.idJugElvitra, "p", "")


                    XmlMan = xmlDatos.Item(i).SelectNodes("Stat")

                    For k = 0 To XmlMan.Count - 1

                        nodeN = Trim(XmlMan.Item(k).SelectSingleNode("@Type").Value)
                        Select Case nodeN
                            Case "first_name"
                                Try
                                    strJugador.sName = Trim(XmlMan.Item(k).InnerText)
                                Catch ex As Exception
                                    strJugador.sName = ""
                                End Try
                            Case "last_name"
                                Try

                                    strJugador.Apell = Trim(XmlMan.Item(k).InnerText)
                                Catch ex As Exception
                                    strJugador.Apell = ""
                                End Try
                            Case "known_name"
                                Try

                                    strJugador.sAlias = Trim(XmlMan.Item(k).InnerText)
                                Catch ex As Exception
                                    strJugador.sAlias = ""
                                End Try
                            Case "birth_date"
                                Try


                                    ' Unlike the database path, the birth date is kept exactly as
                                    ' given, hyphens included.
                                    strJugador.Fecha = Trim(XmlMan.Item(k).InnerText)
                                Catch ex As Exception
                                    strJugador.Fecha = "9999"
                                End Try
                            Case "birth_place"
                                Try


                                    strJugador.Ciudad = Trim(XmlMan.Item(k).InnerText)
                                Catch ex As Exception
                                    strJugador.Ciudad = ""
                                End Try
                            Case "weight"
                                Try


                                    strJugador.Peso = Trim(XmlMan.Item(k).InnerText)
                                Catch ex As Exception
                                    ' In this path, failures for weight, height and jersey number
                                    ' fall back to "0" rather than an empty string.
                                    strJugador.Peso = "0"
                                End Try
                            Case "height"
                                Try


                                    strJugador.Alt = Trim(XmlMan.Item(k).InnerText)
                                Catch ex As Exception
                                    strJugador.Alt = "0"
                                End Try
                            Case "jersey_num"
                                Try


                                    strJugador.Dorsal = Trim(XmlMan.Item(k).InnerText)
                                Catch ex As Exception
                                    strJugador.Dorsal = "0"
                                End Try

                            Case "real_position"
                                Select Case Trim(XmlMan.Item(k).InnerText)
                                    Case "Goalkeeper"
                                        strJugador.Demar = "1"
                                    Case "Central Defender", "Full back", "Wing Back"
                                        strJugador.Demar = "2"
                                    Case "Central Midfielder", "Defensive Midfielder", "Attacking Midfielder"
                                        strJugador.Demar = "3"
                                    Case "Winger", "Striker"
                                        strJugador.Demar = "4"
                                    Case Else
                                        strJugador.Demar = "3"
                                End Select
                            Case "country"
                                strJugador.Pais = GetPaisDeElvitraUsingElvitraName(Trim(XmlMan.Item(k).InnerText))
                        End Select
                    Next

                    ' These defaults are applied before the row is copied out, so the table
                    ' receives the same normalised values as the database path.
                    If strJugador.sAlias = "" Then strJugador.sAlias = strJugador.sName & " " & strJugador.Apell
                    If strJugador.Peso = "Unknown" Then strJugador.Peso = "0"
                    If strJugador.Alt = "Unknown" Then strJugador.Alt = "0"
                    If strJugador.Dorsal = "Unknown" Then strJugador.Dorsal = "0"


                    ' Copies the current contents of strJugador into a new row. It must come after
                    ' the Stat loop and the defaults above.
                    ActualizarDatosF40DS()

                Next
            Next
            XmlEvents = Nothing


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds DsBaseDatos with a single string-only Jugadores table whose columns match the
    ''' fields of STR_JUGADOR_ELVITRA. The round_type and idEstado columns are not assigned by
    ''' ActualizarDatosF40DS.
    ''' </summary>
    Public Sub CrearBaseTemporalF40()
        Dim tbl As DataTable

        Try
            ' This clears every table in DsBaseDatos, not only Jugadores, and any error from Clear
            ' is ignored.
            DsBaseDatos.Tables.Clear()
        Catch e As Exception
        End Try
        Try
            ' Create new DataTable instance. 
            tbl = New DataTable("Jugadores")

            tbl.Columns.Add("idJugElvitra", Type.GetType("System.String"))
            tbl.Columns.Add("sName", Type.GetType("System.String"))
            tbl.Columns.Add("Apell", Type.GetType("System.String"))
            tbl.Columns.Add("sAlias", Type.GetType("System.String"))
            tbl.Columns.Add("Fecha", Type.GetType("System.String"))
            tbl.Columns.Add("Pais", Type.GetType("System.String"))
            tbl.Columns.Add("Ciudad", Type.GetType("System.String"))
            tbl.Columns.Add("Peso", Type.GetType("System.String"))
            tbl.Columns.Add("Alt", Type.GetType("System.String"))
            tbl.Columns.Add("Dorsal", Type.GetType("System.String"))
            tbl.Columns.Add("Demar", Type.GetType("System.String"))
            tbl.Columns.Add("round_type", Type.GetType("System.String"))
            tbl.Columns.Add("idEstado", Type.GetType("System.String"))
            tbl.Columns.Add("nbEquipo", Type.GetType("System.String"))
            tbl.Columns.Add("idEquipoElvitra", Type.GetType("System.String"))
            DsBaseDatos.Tables.Add(tbl)
            tbl = Nothing
        Catch e As Exception
            ' A failure while building the table is shown to the user, and the dataset is left
            ' without a Jugadores table.
            MsgBox(e.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Appends one row built from strJugador to the Jugadores table. CrearBaseTemporalF40 must have
    ''' run first, otherwise the table lookup returns Nothing and NewRow fails.
    ''' </summary>
    Public Sub ActualizarDatosF40DS()
        Dim row As DataRow
        Dim tbl As DataTable
        tbl = DsBaseDatos.Tables("Jugadores")
        row = tbl.NewRow
        ' InicializarRowDS runs before the assignments below, so any column assigned here
        ' overrides whatever it set. Columns not assigned here keep its values.
        InicializarRowDS(row)

        row("idJugElvitra") = strJugador.idJugElvitra
        row("sName") = strJugador.sName
        row("Apell") = strJugador.Apell
        row("sAlias") = strJugador.sAlias
        row("Fecha") = strJugador.Fecha
        row("Pais") = strJugador.Pais
        row("Ciudad") = strJugador.Ciudad
        row("Peso") = strJugador.Peso
        row("Alt") = strJugador.Alt
        row("Dorsal") = strJugador.Dorsal
        row("Demar") = strJugador.Demar
        row("nbEquipo") = strJugador.nbEquipo
        row("idEquipoElvitra") = strJugador.idEquipoElvitra
        tbl.Rows.Add(row)

    End Sub

End Module
