' Downloads a competition-and-season squads XML feed, keeps a copy on disk, and reads that copy to
' bring coach assignments and players' caps and goals totals in a MySQL database into line with
' the feed, using ADODB recordsets on bdMySQL. BajarArchivoF40 returns the saved path, or "" on
' failure, and that path is the input for ComprobarNombresEntrenadoresDesdeF40 and
' ActualizarInternacionalidadesDesdeF40. A coach found in the feed is resolved to an internal id
' in this order: by Elvitra id, then by exact name, then by creating a new row. The team's coach
' is replaced, and a mail is sent, only when that id differs from the stored one; the president
' methods follow the same path on their own tables. Each entry method reloads the module-level
' XmlFileEv and overwrites the shared node lists, so no XML state carries over from one call to
' the next.
Imports System.Xml
Imports ADODB
Module Mdl_Plantillas

    Dim urlF40 As String
    ''' <summary>
    ''' Shared XML state: each public method reloads XmlFileEv, and the node lists below hold the
    ''' current level of the walk (teams or players, then their officials or stats).
    ''' </summary>
    Dim XmlFileEv As XmlDocument
    Dim XmlEvents, XmlMan As XmlNodeList
    Dim xmlDatos As XmlNodeList


    ''' <summary>
    ''' Builds the feed URL from the ElvitraURLCompeticion template by substituting its markers,
    ''' then loads the XML and saves it under DiscoBase. Returns the saved full path, or "" when
    ''' either the download or the save throws, because the return value is set to "" first.
    ''' </summary>
    Function BajarArchivoF40(ByVal idCompeElvitra As Integer, ByVal idSeasonElvitra As Integer) As String
        BajarArchivoF40 = ""

        urlF40 = ElvitraURLCompeticion

        ' Trim on an Integer yields its text, so competition 23 and season 2015 put "23" and
        ' "2015" in place of the CCC and SSSS markers.
        urlF40 = Replace(urlF40, "CCC", Trim(idCompeElvitra))
        urlF40 = Replace(urlF40, "SSSS", Trim(idSeasonElvitra))
        urlF40 = Replace(urlF40, "TT", "f40")

        ' The credentials are placed in the URL itself, so the single Load call below needs no
        ' other authentication step.
        urlF40 = Replace(urlF40, "OMO_USER", OMO_USER)
        urlF40 = Replace(urlF40, "OMO_PASSWORD", OMO_PASSWORD)


        Dim File1, Directorio, FicheroFinal As String
        File1 = "srml-CCC-SSSS-squads.xml"
        ' The replacement includes the hyphen so that only the markers are hit; for example, 23
        ' and 2015 give "srml-23-2015-squads.xml".
        File1 = Replace(File1, "-CCC", "-" & Trim(idCompeElvitra))
        File1 = Replace(File1, "-SSSS", "-" & Trim(idSeasonElvitra))


        Try
            XmlFileEv = New Xml.XmlDocument
            ' XmlDocument.Load accepts a URL, so a network error or malformed XML ends the
            ' function here with "" returned.
            XmlFileEv.Load(urlF40)

        Catch ex1 As Exception
            Exit Function
        End Try

        FicheroFinal = ""

        Try

            'Creamos los directorios y copiamos los archivos
            Directorio = "Drasara\elvitra\Xml\" & String.Format("{0:00000}", idCompeElvitra)

            ' The directory helper gets the base disk and the relative path separately. The
            ' competition id is padded to five digits, so 23 becomes the folder
            ' Drasara\elvitra\Xml\00023.
            CrearDirectoriosNecesarios(DiscoBase, Directorio)

            Directorio = DiscoBase & "\" & Directorio
            FicheroFinal = Directorio & "\" & File1
            ' Save overwrites an existing file, so running again for the same competition and
            ' season replaces the earlier copy.
            XmlFileEv.Save(FicheroFinal)
            XmlEvents = Nothing

            ' Only reached after a successful save. An exception in this block is swallowed and
            ' the function returns "".
            BajarArchivoF40 = FicheroFinal
        Catch ex As Exception

        End Try

    End Function


    ''' <summary>
    ''' For each Team in the saved feed, strips the uID prefixes and builds "First Last" for every
    ''' TeamOfficial, then passes Manager entries to ComprobarEntrenador. Any exception, including
    ''' one thrown by the database calls, silently ends the whole walk; teams already handled keep
    ''' their changes.
    ''' </summary>
    Sub ComprobarNombresEntrenadoresDesdeF40(ByVal f40File As String)

        Dim sidEquipoElvitra, sidEntrenadorElvitra, stipo As String
        Dim sname As String
        Dim len As Int16
        Dim x As Int16
        Dim y As Int16

        Try
            XmlFileEv = New Xml.XmlDocument
            XmlFileEv.Load(f40File)

        Catch ex As Exception
            Exit Sub
        End Try

        Try
            XmlEvents = XmlFileEv.SelectNodes("SoccerFeed/SoccerDocument/Team")
            len = XmlEvents.Count
            For x = 0 To len - 1
                ' Every "t" is removed from the uID, so "t186" becomes "186". CLng later needs a
                ' purely numeric result.
                sidEquipoElvitra = Trim(XmlEvents.Item(x).SelectSingleNode("@uID").Value)
                sidEquipoElvitra = Replace(sidEquipoElvitra, "t", "")
                XmlMan = XmlEvents.Item(x).SelectNodes("TeamOfficial")
                For y = 0 To XmlMan.Count - 1
                    sidEntrenadorElvitra = Trim(XmlMan.Item(y).SelectSingleNode("@uID").Value)
                    ' Removes "man" from an id such as "man42", leaving "42".
                    sidEntrenadorElvitra = Replace(sidEntrenadorElvitra, "man", "")

                    stipo = Trim(XmlMan.Item(y).SelectSingleNode("@Type").Value)

                    ' Only the first First and the first Last node are read. A missing one leaves
                    ' Item(0) as Nothing, and the resulting exception stops the loop; otherwise
                    ' "Ana" and "Ruiz" give "Ana Ruiz".
                    xmlDatos = XmlMan.Item(y).SelectNodes("PersonName/First")
                    sname = Trim(xmlDatos.Item(0).InnerText)
                    xmlDatos = XmlMan.Item(y).SelectNodes("PersonName/Last")
                    sname = sname & " " & Trim(xmlDatos.Item(0).InnerText)

                    ' Only "Manager" triggers any work. "President" and every other Type value
                    ' fall through with no action.
                    Select Case stipo

                        Case "Manager"
                            ComprobarEntrenador(sidEquipoElvitra, sidEntrenadorElvitra, sname)
                        Case "President"

                    End Select

                Next y

            Next x
            XmlEvents = Nothing
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Compares the coach the feed names for a team with the coach stored on the team's Equipos
    ''' row. Both start at -1. A mismatch rewrites the team's coach and mails a notice that includes
    ''' the team name, both team ids and both coach ids.
    ''' </summary>
    Sub ComprobarEntrenador(ByVal sidEquipoElvitra As String, ByVal sidManager As String, ByVal sName As String)
        Dim stxt As String = ""
        Dim snbEquipo As String = ""
        Dim sConsulta As String
        Dim oRs As Recordset
        Dim idEntrenador_F40, idEntrenador_Palmares As Integer
        Dim sidEquipo As String = ""

        idEntrenador_F40 = -1
        ' CLng throws on a non-numeric id, and the exception propagates to the caller's Try block.
        sConsulta = "SELECT idEntrenador FROM Entrenadores WHERE idEntrenadorElvitra = " & CLng(sidManager)
        oRs = New Recordset
        oRs.Open(sConsulta, bdMySQL)
        If Not oRs.EOF Then
            idEntrenador_F40 = oRs.Fields("idEntrenador").Value
        Else
            'no existe el entrenador en base de datos, lo creamos
            idEntrenador_F40 = CheckifExisteEntrenador(sidManager, sName)
        End If

        oRs.Close()
        oRs = Nothing

        idEntrenador_Palmares = -1
        ' When no team has this Elvitra id, idEntrenador_Palmares stays -1, so any resolved coach
        ' counts as a change. CambiarEntrenador then writes nothing, but the mail is still sent
        ' with empty team fields.
        sConsulta = "SELECT idEntrenador, nbEquipo, idEquipo FROM Equipos WHERE idEquipoElvitra = " & CLng(sidEquipoElvitra)
        oRs = New Recordset
        oRs.Open(sConsulta, bdMySQL)
        If Not oRs.EOF Then
            snbEquipo = Trim(oRs.Fields("nbEquipo").Value)
            sidEquipo = Trim(oRs.Fields("idEquipo").Value)
            idEntrenador_Palmares = oRs.Fields("idEntrenador").Value
        End If

        oRs.Close()
        oRs = Nothing

        ' Equal ids mean no write and no mail, so processing the same feed again does not repeat
        ' notices for unchanged teams.
        If idEntrenador_F40 <> idEntrenador_Palmares Then
            'Cambiamos el entrenador y actualizamos y mandamos correo avisando del cambio
            CambiarEntrenador(idEntrenador_F40, sidEquipoElvitra)
            stxt = "Se ha cambiado el entrenador del Equipo: " & snbEquipo & ", idEquipo: " & sidEquipo & ", idEquipoElvitra: " & sidEquipoElvitra & ". Nuevo entrenador: " & sName & ", idEntrenador: " & Trim(idEntrenador_F40) & ", idEntrenadorElvitra: " & sidManager

            EnviarcorreoElvitraEs("", "Palmares: Cambio de entrenador", stxt)
        End If
    End Sub


    ''' <summary>
    ''' Returns the coach id for this Elvitra id. It tries the Elvitra id first, then an exact name match,
    ''' and creates the coach only when both fail.
    ''' </summary>
    Function CheckifExisteEntrenador(ByVal sidEntrenadorElvitra As String, ByVal sname As String) As Integer
        Dim sConsulta As String
        Dim oRs As Recordset
        Dim idEntrenador As Integer

        idEntrenador = -1

        ' Repeats the caller's Elvitra-id lookup before falling back to a name match and then to
        ' creation.
        sConsulta = "SELECT idEntrenador FROM Entrenadores WHERE idEntrenadorElvitra = " & CLng(sidEntrenadorElvitra)
        oRs = New Recordset
        oRs.Open(sConsulta, bdMySQL)

        If Not oRs.EOF Then
            idEntrenador = oRs.Fields("idEntrenador").Value

            oRs.Close()
            oRs = Nothing
        Else
            oRs.Close()
            oRs = Nothing

            ' Backslashes and single quotes are doubled, so the name can sit inside the
            ' quoted SQL literal.
            Dim sca = Replace(Replace(sname, "\", "\\"), "'", "''")
            '1- Comprobar si existe (Por Nombre) 
            sConsulta = "SELECT * FROM Entrenadores WHERE uCase(ncEntrenador) LIKE '" & UCase(sca) & "'"
            ' Matches the upper-cased name against either name column. LIKE has no wildcards here,
            ' so it acts as a case-insensitive equality, although a % or _ in the name still acts
            ' as a LIKE wildcard.
            sConsulta = sConsulta & " OR uCase(nbEntrenador) LIKE '" & UCase(sca) & "'"
            oRs = New Recordset
            ' Cursor type 2 (dynamic) and lock type 3 (optimistic) give an updatable recordset,
            ' which the Fields assignment and Update below need.
            oRs.Open(sConsulta, bdMySQL, 2, 3)
            If Not oRs.EOF Then
                ' Storing the Elvitra id links the name-matched coach, so later runs find it by Elvitra
                ' id directly.
                oRs.Fields("idEntrenadorElvitra").Value = CInt(sidEntrenadorElvitra)
                idEntrenador = oRs.Fields("idEntrenador").Value
                ' Update writes only the current row, so if several coaches share the name, only
                ' the first one returned gets the Elvitra id.
                oRs.Update()
                oRs.Close()
                oRs = Nothing
            Else
                '2- Si no be crear el entrenador y señalar en el log
                idEntrenador = DefinirEntrenadorNuevo(sidEntrenadorElvitra, sname)
            End If
        End If

        CheckifExisteEntrenador = idEntrenador
    End Function

#Region "Presidente"

    ''' <summary>
    ''' Same flow as ComprobarEntrenador, for presidents: resolve by Elvitra id or through
    ''' CheckifExistePresidente, then compare with Equipos.idPresidente. The mail omits the internal
    ''' team id because only nbEquipo is read.
    ''' </summary>
    Sub ComprobarPresidente(ByVal sidEquipoElvitra As String, ByVal sidManager As String, ByVal sName As String)
        Dim stxt As String = ""
        Dim snbEquipo As String = ""
        Dim sConsulta As String
        Dim oRs As Recordset
        Dim idPresidente_F40, idPresidente_Palmares As Integer

        idPresidente_F40 = -1
        sConsulta = "SELECT idPresidente FROM Presidentes WHERE idPresidenteElvitra = " & CLng(sidManager)
        oRs = New Recordset
        oRs.Open(sConsulta, bdMySQL)
        If Not oRs.EOF Then
            idPresidente_F40 = oRs.Fields("idPresidente").Value
        Else
            'no existe el Presidente en base de datos, lo creamos
            idPresidente_F40 = CheckifExistePresidente(sidManager, sName)
        End If

        oRs.Close()
        oRs = Nothing

        idPresidente_Palmares = -1
        sConsulta = "SELECT idPresidente, nbEquipo FROM Equipos WHERE idEquipoElvitra = " & CLng(sidEquipoElvitra)
        oRs = New Recordset
        oRs.Open(sConsulta, bdMySQL)
        If Not oRs.EOF Then
            snbEquipo = Trim(oRs.Fields("nbEquipo").Value)
            idPresidente_Palmares = oRs.Fields("idPresidente").Value
        End If

        oRs.Close()
        oRs = Nothing

        If idPresidente_F40 <> idPresidente_Palmares Then
            'Cambiamos el Presidente y actualizamos y mandamos correo avisando del cambio
            CambiarPresidente(idPresidente_F40, sidEquipoElvitra)
            stxt = "Se ha cambiado el Presidente del Equipo: " & snbEquipo & ", idEquipoElvitra: " & sidEquipoElvitra & ". Nuevo Presidente: " & sName & ", idPresidente: " & Trim(idPresidente_F40)

            EnviarcorreoElvitraEs("", "Palmares: Cambio de Presidente", stxt)
        End If
    End Sub


    ''' <summary>
    ''' Same three-step resolution as for coaches (Elvitra id, then name, then create), but the name
    ''' is matched only against nbPresidente.
    ''' </summary>
    Function CheckifExistePresidente(ByVal sidPresidenteElvitra As String, ByVal sname As String) As Integer
        Dim sConsulta As String
        Dim oRs As Recordset
        Dim idPresidente As Integer

        idPresidente = -1

        sConsulta = "SELECT idPresidente FROM Presidentes WHERE idPresidenteElvitra = " & CLng(sidPresidenteElvitra)
        oRs = New Recordset
        oRs.Open(sConsulta, bdMySQL)

        If Not oRs.EOF Then
            idPresidente = oRs.Fields("idPresidente").Value

            oRs.Close()
            oRs = Nothing
        Else
            oRs.Close()
            oRs = Nothing

            '1- Comprobar si existe (Por Nombre) 
            sConsulta = "SELECT * FROM Presidentes WHERE uCase(nbPresidente) LIKE '" & UCase(Replace(Replace(sname, "\", "\\"), "'", "''")) & "'"
            oRs = New Recordset
            oRs.Open(sConsulta, bdMySQL, 2, 3)
            If Not oRs.EOF Then
                oRs.Fields("idPresidenteElvitra").Value = CInt(sidPresidenteElvitra)
                idPresidente = oRs.Fields("idPresidente").Value
                oRs.Update()
                oRs.Close()
                oRs = Nothing
            Else
                '2- Si no be crear el Presidente y señalar en el log
                idPresidente = DefinirPresidenteNuevo(sidPresidenteElvitra, sname)
            End If
        End If

        CheckifExistePresidente = idPresidente
    End Function


#End Region

    ''' <summary>
    ''' Sets the coach of the team with this Elvitra id. It does nothing when no team has that id.
    ''' </summary>
    Sub CambiarEntrenador(ByVal idEntrenadorNuevo As Integer, ByVal sidEquipoElvitra As String)
        Dim sConsulta As String
        Dim oRs As Recordset

        sConsulta = "SELECT * FROM Equipos WHERE idEquipoElvitra = " & CLng(sidEquipoElvitra)
        oRs = New Recordset
        ' Opened updatable (dynamic, optimistic). Only the first team row with this Elvitra id is
        ' changed.
        oRs.Open(sConsulta, bdMySQL, 2, 3)
        If Not oRs.EOF Then
            oRs.Fields("idEntrenador").Value = idEntrenadorNuevo
            oRs.Update()
        End If
        oRs.Close()
        oRs = Nothing
    End Sub

    ''' <summary>
    ''' The new internal id is the current maximum plus one, so a table whose highest idEntrenador
    ''' is 840 gives 841. The row is added only after a second Elvitra-id check, and the mail is
    ''' sent only when the row is added.
    ''' </summary>
    Function DefinirEntrenadorNuevo(ByVal sidEntrenadorElvitra As String, ByVal snbEntrenador As String) As Integer
        Dim sConsulta As String
        Dim oRs As Recordset
        Dim idEntrenador As Integer = -1

        sConsulta = "SELECT MAX(idEntrenador) FROM Entrenadores"
        oRs = New Recordset
        oRs.Open(sConsulta, bdMySQL)
        If Not oRs.EOF Then
            idEntrenador = oRs.Fields(0).Value + 1
        End If
        oRs.Close()
        oRs = Nothing


        sConsulta = "SELECT * FROM Entrenadores WHERE idEntrenadorElvitra = " & CLng(sidEntrenadorElvitra)
        oRs = New Recordset
        oRs.Open(sConsulta, bdMySQL, 2, 3)
        ' The row is inserted and the mail sent only when no coach already carries this Elvitra id.
        If oRs.EOF Then
            oRs.AddNew()
            oRs.Fields("idEntrenador").Value = idEntrenador
            oRs.Fields("idDeporte").Value = 1
            oRs.Fields("idTipoEntrenador").Value = 1
            ' The name is written to both ncEntrenador and nbEntrenador, the two columns that
            ' CheckifExisteEntrenador's name match searches.
            oRs.Fields("ncEntrenador").Value = snbEntrenador
            oRs.Fields("nbEntrenador").Value = snbEntrenador
            oRs.Fields("idEntrenadorElvitra").Value = CInt(sidEntrenadorElvitra)
            oRs.Fields("Pais").Value = "ZZZ"
            oRs.Fields("Localidad").Value = ""
            oRs.Fields("Provincia").Value = ""
            oRs.Fields("FechaNac").Value = ""
            oRs.Fields("Nombre").Value = ""
            oRs.Fields("Apellidos").Value = ""
            ' UsrModif is recorded as both the creating and the modifying user.
            oRs.Fields("usrModif").Value = UsrModif
            oRs.Fields("usrAlta").Value = UsrModif

            oRs.Update()

            'enviar email
            Dim sTexto = "Se ha añadido un entrenador, nombre: " & snbEntrenador & ", idEntrenador (Nuevo):" & Trim(idEntrenador) & ", idEntrenadorElvitra: " & sidEntrenadorElvitra
            EnviarcorreoElvitraEs("", "Palmares: Entrenador nuevo", sTexto)

        End If
        oRs.Close()
        oRs = Nothing

        DefinirEntrenadorNuevo = idEntrenador
    End Function

#Region "Presidente"


    Sub CambiarPresidente(ByVal idPresidenteNuevo As Integer, ByVal sidEquipoElvitra As String)
        Dim sConsulta As String
        Dim oRs As Recordset

        sConsulta = "SELECT * FROM Equipos WHERE idEquipoElvitra = " & CLng(sidEquipoElvitra)
        oRs = New Recordset
        oRs.Open(sConsulta, bdMySQL, 2, 3)
        If Not oRs.EOF Then
            oRs.Fields("idPresidente").Value = idPresidenteNuevo
            oRs.Update()
        End If
        oRs.Close()
        oRs = Nothing
    End Sub

    ''' <summary>
    ''' Mirrors DefinirEntrenadorNuevo: MAX(idPresidente)+1, a guarded insert and a mail, with the
    ''' name stored only in nbPresidente, the column that CheckifExistePresidente matches on.
    ''' </summary>
    Function DefinirPresidenteNuevo(ByVal sidPresidenteElvitra As String, ByVal snbPresidente As String) As Integer
        Dim sConsulta As String
        Dim oRs As Recordset
        Dim idPresidente As Integer = -1

        sConsulta = "SELECT MAX(idPresidente) FROM Presidentes"
        oRs = New Recordset
        oRs.Open(sConsulta, bdMySQL)
        If Not oRs.EOF Then
            idPresidente = oRs.Fields(0).Value + 1
        End If
        oRs.Close()
        oRs = Nothing


        sConsulta = "SELECT * FROM Presidentes WHERE idPresidenteElvitra = " & CLng(sidPresidenteElvitra)
        oRs = New Recordset
        oRs.Open(sConsulta, bdMySQL, 2, 3)
        If oRs.EOF Then
            oRs.AddNew()
            oRs.Fields("idPresidente").Value = idPresidente
            oRs.Fields("nbPresidente").Value = snbPresidente
            oRs.Fields("idPresidenteElvitra").Value = CInt(sidPresidenteElvitra)
            oRs.Fields("Pais").Value = "ZZZ"
            oRs.Fields("Localidad").Value = ""
            oRs.Fields("Provincia").Value = ""
            oRs.Fields("FechaNac").Value = ""
            oRs.Fields("usrModif").Value = UsrModif
            oRs.Fields("usrAlta").Value = UsrModif

            oRs.Update()

            'enviar email
            Dim sTexto = "Se ha añadido un Presidente, nombre: " & snbPresidente & ", idPresidente (Nuevo):" & Trim(idPresidente) & ", idPresidenteElvitra: " & sidPresidenteElvitra
            EnviarcorreoElvitraEs("", "Palmares: Presidente nuevo", sTexto)

        End If
        oRs.Close()
        oRs = Nothing

        DefinirPresidenteNuevo = idPresidente
    End Function
#End Region

    ''' <summary>
    ''' Walks every Player in the saved feed, reads its "caps" and "goals" Stat values, and, when
    ''' the database total of NPJ falls short of the feed, writes one Palmares_Jugadores row
    ''' (idTipoProtagonista 6, idCompeUnico -2, Year -1) sized to close the gap. An exception ends
    ''' the whole walk and is logged with the last player id read.
    ''' </summary>
    Sub ActualizarInternacionalidadesDesdeF40(ByVal f40File As String)

        Dim i, len As Int16
        Dim j As Int16
        Dim NPJ_F40 As String = "0"
        Dim NGF_F40 As String = "0"
        Dim sidJugadorElvitra, stipo As String
        Dim snbTeam As String

        Dim idJugadorGs, idEquipoSeleccion, _
        npj_gs, ngf_gs, npj_Compe, ngf_Compe As Int32

        Dim orsj As Recordset
        Dim strsql As String

        sidJugadorElvitra = ""

        Try
            XmlFileEv = New Xml.XmlDocument
            XmlFileEv.Load(f40File)

        Catch ex As Exception
            Exit Sub
        End Try

        Try
            XmlEvents = XmlFileEv.SelectNodes("SoccerFeed/SoccerDocument/Team/Player")
            len = XmlEvents.Count
            For i = 0 To len - 1
                sidJugadorElvitra = Trim(XmlEvents.Item(i).SelectSingleNode("@uID").Value)
                ' Removes every "p" from the uID, so "p5021" becomes "5021".
                sidJugadorElvitra = Replace(sidJugadorElvitra, "p", "")

                XmlMan = XmlEvents.Item(i).SelectNodes("Stat")
                ' Reset for each player, so a player without a caps or goals Stat does not inherit
                ' the previous player's values.
                NPJ_F40 = "0"
                NGF_F40 = "0"

                For j = 0 To XmlMan.Count - 1
                    stipo = Trim(XmlMan.Item(j).SelectSingleNode("@Type").Value)

                    Select Case stipo
                        Case "caps"
                            Try
                                NPJ_F40 = Trim(XmlMan.Item(j).InnerText)
                            Catch ex As Exception
                                NPJ_F40 = "0"
                            End Try

                        Case "goals"
                            Try
                                NGF_F40 = Trim(XmlMan.Item(j).InnerText)
                            Catch ex As Exception
                                NGF_F40 = "0"
                            End Try

                        Case Else

                    End Select
                Next j

                ' A caps value of "0", a non-numeric one, or none at all, skips the player with no
                ' database access.
                If NPJ_F40 = "0" OrElse Not IsNumeric(NPJ_F40) Then GoTo sigo
                'comparar  NPJ y NGF de la base de datos y los F40

                'obtener el idequipo y jugador_global:
                snbTeam = ""
                ' Maps the feed player id to the internal player id used as idProtagonista, then
                ' finds the team stored on the row written below.
                idJugadorGs = GetIdJugadorGs(sidJugadorElvitra)
                idEquipoSeleccion = GetIdEquipoSeleccion(idJugadorGs, snbTeam)

                ' Totals across all of the player's palmares rows; -1 (no rows, or a row with no figure) counts as 0.
                npj_gs = GetSumEstadisticaJugador(idJugadorGs, "NPJ") 'los de todos los palmares
                If npj_gs = -1 Then npj_gs = 0
                ngf_gs = GetSumEstadisticaJugador(idJugadorGs, "NGF") 'los de todos los palmares
                If ngf_gs = -1 Then ngf_gs = 0

                ' npj_Compe and ngf_Compe are subtracted from the overall sums in the formula
                ' below, so that when they equal the current figures of the row being written, the
                ' sum over all rows afterwards matches the feed.
                npj_Compe = GetDatosCompeGenerica(idJugadorGs, idEquipoSeleccion, "NPJ") ' los especificos de  cada competicion Elvitra
                ngf_Compe = GetDatosCompeGenerica(idJugadorGs, idEquipoSeleccion, "NGF")

                ' Only a feed total above the database total causes a write; an equal or lower
                ' feed figure leaves the data unchanged.
                If npj_gs < CInt(NPJ_F40) Then

                    ' Example: feed caps 50, sum of all rows 45, npj_Compe 10. Then 50 - (45 - 10)
                    ' = 15 is written, which raises the total by 5 to 50. A non-positive result
                    ' skips the write.
                    If CInt(NPJ_F40) - (npj_gs - npj_Compe) > 0 Then
                        'a partir de aquí, si los datos F40 son mayores, actualizar los palmares de la BBDD
                        strsql = "SELECT * FROM Palmares_Jugadores WHERE idTipoProtagonista = 6"
                        strsql = strsql & " AND idProtagonista = " & Trim(idJugadorGs)

                        'Si el tipo de protagonista es 6 y el Titulo: 1- Total 2- Liga 3- Copa
                        strsql = strsql & " AND idCompeUnico = " & Trim(-2)

                        ' The player's row is found through the fixed markers idCompeUnico -2 and
                        ' Year -1, so every update reuses the same row instead of adding a new
                        ' one.
                        strsql = strsql & " AND Year = " & Trim(-1)

                        orsj = New Recordset
                        orsj.Open(strsql, bdMySQL, 2, 3)

                        If Not orsj.EOF Then
                            orsj.Fields("NPJ").Value = CInt(NPJ_F40) - (npj_gs - npj_Compe)
                            ' Goals use the same formula: feed 8, sum 6, ngf_Compe 2 give 8 - (6 -
                            ' 2) = 4.
                            orsj.Fields("NGF").Value = CInt(NGF_F40) - (ngf_gs - ngf_Compe)
                        Else
                            ' No such row yet, so a new one is built. The feed supplies only NPJ
                            ' and NGF, and every other counter is set to -1.
                            orsj.AddNew()
                            orsj.Fields("idTipoProtagonista").Value = 6
                            orsj.Fields("idProtagonista").Value = idJugadorGs
                            'El id de la Copa o el nombre
                            orsj.Fields("idTitulo").Value = 0

                            'Si el tipo de protagonista es 6 y el Titulo es: 1- Total 2- Liga 3- Copa
                            orsj.Fields("idCompeUnico").Value = -2

                            orsj.Fields("Year").Value = -1
                            orsj.Fields("Pais").Value = "ZZZ"
                            orsj.Fields("idEquipo").Value = idEquipoSeleccion
                            orsj.Fields("idEquipoElvitra").Value = 0
                            orsj.Fields("ExtraInfo").Value = "" 'puesto
                            orsj.Fields("UsrModif").Value = UsrModif
                            orsj.Fields("idCompeElvitra").Value = 0

                            orsj.Fields("NPJ").Value = CInt(NPJ_F40) - (npj_gs - npj_Compe)
                            orsj.Fields("NGF").Value = CInt(NGF_F40) - (ngf_gs - ngf_Compe)
                            orsj.Fields("NGC").Value = -1
                            orsj.Fields("NTA").Value = -1
                            orsj.Fields("NTR").Value = -1
                            orsj.Fields("NMJ").Value = -1
                            orsj.Fields("NMT").Value = -1
                            orsj.Fields("NMS").Value = -1
                            orsj.Fields("NAG").Value = -1
                            orsj.Fields("NRT").Value = -1
                            orsj.Fields("NRP").Value = -1
                            orsj.Fields("NTP").Value = -1
                            orsj.Fields("NPB").Value = -1
                            orsj.Fields("NDE").Value = -1
                            orsj.Fields("NIN").Value = -1


                            orsj.Fields("NPA").Value = -1
                            orsj.Fields("NFC").Value = -1
                            orsj.Fields("NFF").Value = -1
                            orsj.Fields("NPC").Value = -1
                            orsj.Fields("NPF").Value = -1
                            orsj.Fields("NVC").Value = -1
                            orsj.Fields("NVE").Value = -1
                            orsj.Fields("NPT").Value = -1
                        End If
                        ' One Update call commits either the edited existing row or the row
                        ' started by AddNew.
                        orsj.Update()
                        orsj.Close()
                        orsj = Nothing

                    End If

                End If

' Target of the GoTo that skips players whose caps value is zero or not numeric.
sigo:
            Next i

            XmlEvents = Nothing
        Catch ex As Exception
            WriteLog("Error, ActualizarInternacionalidadesDesdeF40, Jugador: " & sidJugadorElvitra & ", Err: " & ex.ToString)
        End Try
    End Sub

End Module
