Imports System.Xml
Imports ADODB

Module Mdl_ImportarDatosEquipos_S7

    '*******************************************************************************
    'Importa los datos de un equipo desde el fichero XML de Elvitra
    '*******************************************************************************

    Private XmlFileEv As XmlDocument
    Private XmlEvents As XmlNodeList

    'Importamos todos los datos de los equipos (Palmares, etc...
    Public Sub CargarDatosEquipos(ByVal szFile As String)

        Dim Temporada As Integer
        Dim idTemp As Integer
        Dim iNumEquipos As Integer
        Dim idEquipo As Integer
        Dim szIdEquipo As String
        Dim fechaFund_Short As Short
        Dim szFundacion As String
        Dim szError As String


        'Cargamos datos del fichero con los eventos
        Try
            XmlFileEv = New XmlDocument
            ' On a load failure nothing is written to the database.
            XmlFileEv.Load(szFile)
        Catch ex As Exception
            szError = "Error cargando el archivo: " & szFile & ". Err: " & ex.ToString
            WriteLog("Error, CargarDatosEquipos, CargarFicheroPartido, Err: " & ex.ToString)
            MsgBox(szError, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End Try

        ' Any failure in here ends the import with a logged message. Titles saved before the failure stay in
        ' the table.
        Try

            'Primero conseguimos el C³digo de la competici³n y el idTemporada/Temporada
            XmlEvents = XmlFileEv.SelectNodes("SoccerFeed/SoccerDocument")
            iNumEquipos = XmlEvents.Count

            Temporada = Trim(XmlEvents.Item(0).SelectSingleNode("@season_id").Value)
            idTemp = Trim(XmlEvents.Item(0).SelectSingleNode("@competition_id").Value)

            XmlEvents = Nothing

            'Recorremos cada uno de los equipos que nos han venido y los cargamos en la tabla Equipos
            XmlEvents = XmlFileEv.SelectNodes("SoccerFeed/SoccerDocument/Team")
            iNumEquipos = XmlEvents.Count

            ' Only the first Team node is loaded.
            szIdEquipo = Trim(XmlEvents.Item(0).SelectSingleNode("@uID").Value)
            ' The first character of the uID is dropped, so "t186" gives 186. A non-numeric rest
            ' throws, and the outer Catch ends the import with a message.
            idEquipo = Mid(szIdEquipo, 2)

            'Cargamos los titulos y copas
            CargarPalmaresEquipo(idEquipo, XmlEvents.Item(0))

            XmlEvents = XmlFileEv.SelectNodes("SoccerFeed/SoccerDocument/team")
            XmlEvents = Nothing

            'A»o de fundacion
            Try

                ' The founding year runs in its own Try, so a bad date does not undo the titles
                ' already loaded.
                XmlEvents = XmlFileEv.SelectNodes("SoccerFeed/SoccerDocument/Team/Foundation_Date")
                iNumEquipos = XmlEvents.Count

                'Fech. Fundación
                szFundacion = Trim(XmlEvents(0).InnerText)
                ' Only the first four characters are kept and converted to Short, so "1899-11-29"
                ' becomes 1899. A non-numeric start throws, and the inner Catch skips the update.
                fechaFund_Short = Mid(szFundacion, 1, 4)

                ActualizarTabla("Equipos", "Fundacion", Trim(fechaFund_Short), "idEquipoElvitra  = " & Trim(idEquipo), 2)

                XmlEvents = Nothing

            Catch ex As Exception

            End Try

        Catch ex As Exception
            szError = "Error importando el archivo: " & szFile & ". Err: " & ex.ToString
            WriteLog("Error, CargarDatosEquipos, Err: " & ex.ToString)
            MsgBox(szError, MsgBoxStyle.Critical, "Atención")
        End Try

        XmlFileEv = Nothing

    End Sub

    'Carga los datos del palmares de un equipo recibido desde Elvitra
    Public Sub CargarPalmaresEquipo(ByVal idEqElvitra As Integer, ByVal XmlNodo As XmlNode)

        Dim i As Short
        Dim idCompeElvitra As Integer
        Dim idEquipoGs As Integer
        Dim NomEqGs As String
        Dim Extrainfo As String
        Dim YearTitulo As Integer
        Dim NumTitulos As Short
        Dim pos As Short
        Dim SQL As String
        Dim rs As Recordset
        Dim szUsrCarga As String
        Dim szFechaCarga As String
        Dim XmlEvtsHNr As XmlNodeList

        'Fecha y hora de la carga
        szFechaCarga = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        szFechaCarga = szFechaCarga & " " & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        Extrainfo = ""

        'Obtener el id propio del equipo dado el id de Elvitra
        idEquipoGs = GetIdEquipoGs(idEqElvitra)
        ' When the team has no own id, the title is still inserted with that id value and an empty
        ' name.
        If (idEquipoGs > 0) Then
            NomEqGs = GetNombreEquipoGs(idEquipoGs)
        Else
            NomEqGs = ""
        End If

        'Obtener titulos del Equipo (titulos Nacionales)
        Try

            XmlEvtsHNr = XmlNodo.SelectNodes("Honours/Competition") 'Zona Nacional
            NumTitulos = XmlEvtsHNr.Count()

            For i = 0 To NumTitulos - 1

                ' If @season, @id or @name is missing, this Catch logs the error. Without season or
                ' id the title is skipped.
                Try

                    'Comprobamos si existe el Titulo en la tabla. Si no existe insertamos nuevo registro.
                    Extrainfo = ""
                    idCompeElvitra = -1
                    YearTitulo = -1

                    'Obtnemos el año de la copa
                    szUsrCarga = Trim(XmlEvtsHNr.Item(i).SelectSingleNode("@season").Value)

                    'Eliminar de szUsrCarga la cadena Season y dejar en su lugar el a±o
                    szUsrCarga = Trim(Replace(szUsrCarga, "Season", ""))
                    ' Both "Season 2010-2011" and "2010/2011" end up as "2010/2011", so one split
                    ' handles both forms.
                    szUsrCarga = Replace(szUsrCarga, "-", "/")

                    'Nos quedamos con el primer A±o
                    pos = InStr(szUsrCarga, "/")

                    If (pos = 0) Then

                        If (IsNumeric(szUsrCarga)) Then
                            YearTitulo = CInt(szUsrCarga)
                        Else
                            YearTitulo = 0
                        End If

                    Else
                        ' The title keeps the first year, e.g. "2010/2011" gives 2010. Text that
                        ' is not numeric gives 0.
                        szUsrCarga = Mid(szUsrCarga, 1, pos - 1)

                        If (IsNumeric(szUsrCarga)) Then
                            YearTitulo = CInt(szUsrCarga)
                        Else
                            YearTitulo = 0
                        End If

                    End If


                    'Obtener el id de la Competici³n
                    idCompeElvitra = Trim(XmlEvtsHNr.Item(i).SelectSingleNode("@id").Value)
                    Extrainfo = Trim(XmlEvtsHNr.Item(i).SelectSingleNode("@name").Value)

                Catch ex As Exception
                    WriteLog("Error, CargarPalmaresEquipo, Titulo: " & Trim(i) & ", Err: " & ex.ToString)
                    ' Without a season or a competition id there is no title to store; a missing
                    ' name only leaves ExtraInfo blank, as manual titles have it.
                    If YearTitulo = -1 Or idCompeElvitra = -1 Then Continue For
                End Try

                'Obtener datos del equipo y del Titulo
                SQL = "SELECT * FROM Palmares_Equipos WHERE idDeporte = 1 AND idEquipoElvitra =" & Trim(idEqElvitra)
                SQL = SQL & " AND Year = " & Trim(YearTitulo)
                SQL = SQL & " AND idCompeElvitra = " & Trim(idCompeElvitra)

                'Obtenemos los datos
                rs = New Recordset
                ' AddNew and Update need an updatable cursor, hence the dynamic, optimistic open.
                rs.Open(SQL, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                ' A row is only added when no title matches this team, year and competition, so
                ' reloading a feed adds no duplicates.
                If (rs.EOF = True) Then

                    rs.AddNew()

                    rs.Fields("idDeporte").Value = 1
                    rs.Fields("idEquipo").Value = idEquipoGs
                    rs.Fields("idTitulo").Value = GetIdTitulo(idCompeElvitra)
                    rs.Fields("Year").Value = YearTitulo
                    rs.Fields("idEquipoElvitra").Value = idEqElvitra
                    rs.Fields("ExtraInfo").Value = Extrainfo
                    rs.Fields("idCompeUnico").Value = GetidUnicoGs(idCompeElvitra)
                    rs.Fields("idCompeElvitra").Value = idCompeElvitra

                    'Usuario de carga
                    rs.Fields("usrModif").Value = "Carga automatica - " & szFechaCarga

                    rs.Update()

                End If

                rs.Close()
                rs = Nothing

            Next 'Titulos

            XmlEvtsHNr = Nothing

        Catch ex As Exception

            ' One error outside the per-title Try stops the remaining titles.
            MsgBox("Error CargarPalmaresEquipo", MsgBoxStyle.Critical, ex.ToString)

        End Try

    End Sub

    'Incluir el codigo de la competicion de Elvitra en la tabla de palmares
    Public Sub IncluirCodigoCompElvitraEnPalmares()

        Dim SQl As String
        Dim rs As Recordset

        SQl = "SELECT * FROM Palmares_Equipos"
        rs = New Recordset
        rs.Open(SQl, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        While (rs.EOF = False)

            ' Every row in the table is overwritten, and each one is saved separately.
            rs.Fields("idCompeElvitra").Value = GetidCompElvitra(rs.Fields("idCompeUnico").Value)

            rs.Update()
            rs.MoveNext()

        End While

        rs.Close()
        rs = Nothing

    End Sub

    'Devuelve el id del titulo dado el idCompElvitra
    Public Function GetIdTitulo(ByVal idComElvitra As Integer) As Integer

        ' -1 is returned when the competition has no mapped title.
        GetIdTitulo = -1

        Dim SQL As String
        Dim rs As Recordset

        SQL = "SELECT idTitulo FROM Palmares_TitulosElvitra WHERE idDeporte = 1 AND idCompeElvitra = " & Trim(idComElvitra)

        rs = New Recordset
        rs.Open(SQL, bdMySQL)

        If (rs.EOF = False) Then
            GetIdTitulo = rs.Fields("idTitulo").Value
        End If

        rs.Close()
        rs = Nothing

    End Function

End Module
