''' <summary>
''' Reads competitions, match calendars, country codes and TV lists over the bdMySql ADO connection,
''' and turns them into list entries or module-level match settings. The usual flow starts with
''' CargarCompeticionesMySql to fill a competition list. CargarPartidosFechasMySql then fills the
''' dates, and later the matches, of one competition. RellenarDatosPartidoFromMySql loads one chosen
''' match into globals such as strEquipos, FechaPartido and the XML file names, calling
''' GetCodigoCOIPais and Get_CTVS along the way. AbrirBaseADOAccess then opens the per-match
''' database, but only when iModoTrabajo is not 0.
''' </summary>
Module Mdl_Func_MySql

    ''' <summary>
    ''' Fills Lst1 with competitions whose idDeporte is 12, 212 or 112 and whose idEstado is 0,
    ''' sorted by name. Each entry gets nbCompe as its text and idCompe as its id, plus
    ''' "idTipoCompe|idDeporte" as its third value, so tipo 3 in sport 12 gives "3|12".
    ''' </summary>
    Public Sub CargarCompeticionesMySql(Lst1 As ListBox)

        Dim Rst1  As ADODB.Recordset
        Dim szSel As String
        Dim NuevoItem As ELista

        ' The list is cleared before the query, so after an error it holds only the rows read
        ' before the failure.
        Lst1.Items.Clear()


        szSel = "SELECT idCompe, nbCompe, idTipoCompe, idDeporte FROM Competiciones"
        ' Trim on an integer yields its string form without spaces, which builds "(idDeporte= 12
        ' OR idDeporte= 212 ...".
        szSel = szSel & " WHERE (idDeporte= " & Trim(12) & _
                        " OR idDeporte= " & Trim(212) &    _
                        " OR idDeporte= " & Trim(112) & ")"
        szSel = szSel & " AND idEstado = 0"
        szSel = szSel & " ORDER BY nbCompe"

        Rst1 = New ADODB.Recordset

        Try
            Rst1.Open(szSel, bdMySql, ADODB.CursorTypeEnum.adOpenUnspecified, _
                             ADODB.LockTypeEnum.adLockUnspecified)
            While Not Rst1.EOF

                NuevoItem = New ELista(Trim(Rst1.Fields("nbCompe").Value), _
                            Rst1.Fields("idCompe").Value, _
                            Trim(Rst1.Fields("idTipoCompe").Value) & "|" & Trim(Rst1.Fields("idDeporte").Value))
                Lst1.Items.Add(NuevoItem)
                Rst1.MoveNext()
            End While

            Rst1.Close()
            Rst1 = Nothing

        Catch ex As Exception
            ' Closes the recordset when the open succeeded but reading failed, so no cursor stays
            ' open on bdMySql.
            If Rst1 IsNot Nothing AndAlso Rst1.State <> ADODB.ObjectStateEnum.adStateClosed Then Rst1.Close()
            MsgBox("Error tratando de listar competiciones: " & ex.ToString, MsgBoxStyle.Critical, Mensajes(14))
        End Try


    End Sub


    ''' <summary>
    ''' Works in two phases. The first always refills cbFecha with the distinct dates of competition
    ''' idCompe. The second runs only when szFecha is given and fills Lst1 with the matches of that
    ''' date. A caller can pass "" to load dates only, then call again with a date taken from
    ''' cbFecha.
    ''' </summary>
    Public Sub CargarPartidosFechasMySql(ByVal Lst1 As ListBox, ByVal cbFecha As ComboBox, ByVal idCompe As Integer, ByVal szFecha As String)

        Dim Rst1        As ADODB.Recordset
        Dim Cmd         As ADODB.Command
        Dim SzSel       As String
        Dim NuevoItem   As ELista
        Dim Texto       As String
        Dim FechaJ      As String

        SzSel = "SELECT DISTINCT Fecha FROM Calendario"
        SzSel = SzSel & " WHERE idCompe = " & Trim(idCompe) & " ORDER BY Fecha"

        Try

            cbFecha.Items.Clear()
            cbFecha.Text = ""

            Rst1 = New ADODB.Recordset
            Rst1.Open(SzSel, bdMySql, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
            While Not Rst1.EOF
                ' Fecha is read as 8-character YYYYMMDD text, and the three Mid calls reorder it
                ' to DD-MM-YYYY for display.
                Texto = Mid(Trim(Rst1.Fields("Fecha").Value), 7) & "-" & _
                        Mid(Trim(Rst1.Fields("Fecha").Value), 5, 2) & "-" & _
                        Mid(Trim(Rst1.Fields("Fecha").Value), 1, 4)

                ' Dates carry id 0 because only their text matters; that text is what comes back
                ' later as szFecha.
                cbFecha.Items.Add(New ELista(Texto, 0, ""))
                Rst1.MoveNext()
            End While

            Rst1.Close()
            Rst1 = Nothing

        Catch ex As Exception

            If Rst1 IsNot Nothing AndAlso Rst1.State <> ADODB.ObjectStateEnum.adStateClosed Then Rst1.Close()
            MsgBox("Error tratando de listar los partidos de la competición seleccionada" & _
                   " de la fecha " & szFecha & ", ERR: " & ex.ToString, MsgBoxStyle.Critical, _
                   Mensajes(14))

        End Try


        ' With no date, Lst1 is not cleared and keeps its previous matches.
        If szFecha = "" Then Exit Sub

        ' Reverses the display format: from DD-MM-YYYY it takes YYYY from position 7, MM from 4-5
        ' and DD from 1-2. This rebuilds the stored YYYYMMDD text for the Fecha parameter.
        FechaJ = Mid(szFecha, 7) & Mid(szFecha, 4, 2) & Mid(szFecha, 1, 2)

        Lst1.Items.Clear()

        SzSel = "SELECT idCal, nbLoc, nbVis, idEquipoLoc, nbLoc2, nbVis2 FROM Calendario"
        SzSel = SzSel & " WHERE idCompe = " & Trim(idCompe)
        SzSel = SzSel & " AND Fecha  = ?"

        Cmd = New ADODB.Command

        Try
            Cmd.ActiveConnection = bdMySql
            Cmd.CommandText = SzSel
            ' The date is bound to the "?" placeholder as an adVarChar parameter, while idCompe is
            ' concatenated in as an integer.
            Cmd.Parameters.Append(Cmd.CreateParameter("Fecha", ADODB.DataTypeEnum.adVarChar, _
                                  ADODB.ParameterDirectionEnum.adParamInput, 255, FechaJ))
            Rst1 = Cmd.Execute()
            While Not Rst1.EOF

                ' A positive idEquipoLoc marks a pair entry, so each side shows both names joined
                ' by "#", as in "A#B - C#D". Otherwise the text is just "A - C".
                If Rst1.Fields("idEquipoLoc").Value > 0 Then
                    Texto = Trim(Rst1.Fields("nbLoc").Value) & _
                            "#" & Trim(Rst1.Fields("nbLoc2").Value) & " - " & _
                            Trim(Rst1.Fields("nbVis").Value) & "#" & _
                            Trim(Rst1.Fields("nbVis2").Value)
                Else
                    Texto = Trim(Rst1.Fields("nbLoc").Value) & " - " & Trim(Rst1.Fields("nbVis").Value)
                End If

                ' idCal becomes the entry id, which callers pass on to
                ' RellenarDatosPartidoFromMySql.
                NuevoItem = New ELista(Texto, Rst1.Fields("idCal").Value, "")
                Lst1.Items.Add(NuevoItem)
                Rst1.MoveNext()
            End While

            Rst1.Close()
            Rst1 = Nothing

        Catch ex As Exception

            If Rst1 IsNot Nothing AndAlso Rst1.State <> ADODB.ObjectStateEnum.adStateClosed Then Rst1.Close()
            MsgBox("Error tratando de listar los partidos de la competición seleccionada" & _
                    " de la fecha " & szFecha & ", ERR: " & ex.ToString, MsgBoxStyle.Critical, _
                    Mensajes(14))

        End Try


    End Sub


    ''' <summary>
    ''' Loads one calendar row, joined with its stadium and its CompeticionesUID_Detalle row, into
    ''' module-level variables. Only the first joined row is used. bEncontrado is reset first and
    ''' set True only after every field is filled, so callers should check it. After an error, some
    ''' globals may already hold the new match's values while bEncontrado stays False.
    ''' </summary>
    Public Sub RellenarDatosPartidoFromMySql(ByVal idCompe As Integer, ByVal idCal As Integer)

        Dim Rst1    As ADODB.Recordset
        Dim SzSel   As String

        bEncontrado = False

        SzSel = "SELECT CAL.*, EST.nbEstadio, UDT.Temporada,UDT.idCompeunico FROM Calendario CAL, Estadios EST, CompeticionesUID_Detalle UDT"
        SzSel = SzSel & " WHERE CAL.idCompe = " & Trim(idCompe)
        SzSel = SzSel & " AND idCal = " & Trim(idCal)
        SzSel = SzSel & " AND CAL.idEstadio = EST.idEstadio"
        SzSel = SzSel & " AND CAL.idCompe = UDT.idCompe"

        Rst1 = New ADODB.Recordset

        Try

            Rst1.Open(SzSel, bdMySql, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
            If Not Rst1.EOF Then
                ' Fase, jornada y grupo del encuentro
                CodigoFase = Rst1.Fields("CodFase").Value
                Jornada = Rst1.Fields("Jornada").Value
                Grupo = Trim(Rst1.Fields("Grupo").Value)
                ' ID del partido
                IDPartido = idCal
                ' Follows the same pair rule as the match list. With idEquipoLoc > 0 the codes
                ' come from idEquipoLoc/idEquipoVis; otherwise they come from idLoc/idVis.
                If Rst1.Fields("idEquipoLoc").Value > 0 Then
                    ' La pareja se compone de dos equipos separados por el #
                    strEquipos(0).lCodEq = Rst1.Fields("idEquipoLoc").Value
                    strEquipos(1).lCodEq = Rst1.Fields("idEquipoVis").Value

                    strEquipos(0).Nombre = Trim(Rst1.Fields("nbLoc").Value) & "#" & Trim(Rst1.Fields("nbLoc2").Value)
                    strEquipos(1).Nombre = Trim(Rst1.Fields("nbVis").Value) & "#" & Trim(Rst1.Fields("nbVis2").Value)

                    ' The country values of a pair are concatenated with no separator, unlike the
                    ' names, which use "#".
                    strEquipos(0).Pais = Trim(Rst1.Fields("PaisLoc").Value) & Trim(Rst1.Fields("PaisLoc2").Value)
                    strEquipos(1).Pais = Trim(Rst1.Fields("PaisVis").Value) & Trim(Rst1.Fields("PaisVis2").Value)

                    ' Each GetCodigoCOIPais call runs its own query, so a pair costs four lookups;
                    ' an unknown country adds "".
                    strEquipos(0).PaisCOI = GetCodigoCOIPais(Rst1.Fields("PaisLoc").Value) & GetCodigoCOIPais(Rst1.Fields("PaisLoc2").Value)
                    strEquipos(1).PaisCOI = GetCodigoCOIPais(Rst1.Fields("PaisVis").Value) & GetCodigoCOIPais(Rst1.Fields("PaisVis2").Value)

                Else


                    strEquipos(0).lCodEq = Rst1.Fields("idLoc").Value
                    strEquipos(1).lCodEq = Rst1.Fields("idVis").Value

                    strEquipos(0).Nombre = Trim(Rst1.Fields("nbLoc").Value)
                    strEquipos(1).Nombre = Trim(Rst1.Fields("nbVis").Value)

                    strEquipos(0).Pais = Trim(Rst1.Fields("PaisLoc").Value)
                    strEquipos(1).Pais = Trim(Rst1.Fields("PaisVis").Value)

                    strEquipos(0).PaisCOI = GetCodigoCOIPais(Rst1.Fields("PaisLoc").Value)
                    strEquipos(1).PaisCOI = GetCodigoCOIPais(Rst1.Fields("PaisVis").Value)

                End If
                ' Datos del Estadio
                NidEstadio = Rst1.Fields("idEstadio").Value
                Estadio = Trim(Rst1.Fields("nbEstadio").Value)
                ' Fecha y hora
                FechaPartido = Trim(Rst1.Fields("Fecha").Value)
                ' Turns YYYYMMDD into YYYY/MM/DD.
                FechaPartido = Mid(FechaPartido, 1, 4) & "/" & Mid(FechaPartido, 5, 2) & "/" & Mid(FechaPartido, 7)
                CTVS = Get_CTVS(Rst1.Fields("idTv").Value)
                HoraPartido = Trim(Rst1.Fields("Hora").Value)
                ' Every generated name follows the pattern prefix_CCCCC_FF_JJ_PPPPP, padded with
                ' zeros. For example, idCompe 42, CodigoFase 3, Jornada 7 and idCal 1234 give
                ' "Xml_00042_03_07_01234.Xml". A value wider than its mask is written in full, not
                ' cut.
                NombrePartido = "Xml_" & String.Format("{0:00000}", idCompe) & "_" & String.Format("{0:00}", CodigoFase) & _
                                "_" & String.Format("{0:00}", Jornada) & "_" & String.Format("{0:00000}", IDPartido) & ".Xml"
                ' Nombre de la Base de datos asociada al Partido

                NombreBDADO = "POB_" & String.Format("{0:00000}", idCompe) & "_" & String.Format("{0:00}", CodigoFase) & _
                               "_" & String.Format("{0:00}", Jornada) & "_" & String.Format("{0:00000}", IDPartido)

                NombreArchivoXml = "POB_" & String.Format("{0:00000}", idCompe) & "_" & String.Format("{0:00}", CodigoFase) & _
                                    "_" & String.Format("{0:00}", Jornada) & "_" & String.Format("{0:00000}", IDPartido) & ".Xml"

                NombreArchivoXmlElvitra = "PO2_" & String.Format("{0:00000}", idCompe) & "_" & String.Format("{0:00}", CodigoFase) & _
                                       "_" & String.Format("{0:00}", Jornada) & "_" & String.Format("{0:00000}", IDPartido) & ".Xml"


                ' The first segment of this name comes from CodigoCompeticion rather than idCompe,
                ' so it lines up with the other names only when both hold the same value.
                NombreNarracionXml = "PC1_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", CodigoFase) & _
                                     "_" & String.Format("{0:00}", Jornada) & "_" & String.Format("{0:00000}", IDPartido) & ".Xml"

                ' Nombre del directorio donde reside el Archivo XML de datos
                DirectorioDePartidos = DiscoBase & "\drasara\partidos\" & String.Format("{0:00000}", idCompe) & "\"
                ArchivoXml = DirectorioDePartidos & NombreArchivoXml
                ArchivoXmlElvitra = DirectorioDePartidos & NombreArchivoXmlElvitra
                ArchivoXmlComentarios = DirectorioDePartidos & NombreNarracionXml

                idUnico = Rst1.Fields("idCompeUnico").Value
                Temporada = Rst1.Fields("Temporada").Value

                bEncontrado = True
            End If

            Rst1.Close()
            Rst1 = Nothing

        Catch ex As Exception

            If Rst1 IsNot Nothing AndAlso Rst1.State <> ADODB.ObjectStateEnum.adStateClosed Then Rst1.Close()
            MsgBox("Error accediendo a los datos de partido en calendario: " & _
                   ex.ToString, MsgBoxStyle.Critical, Mensajes(14))

        End Try

    End Sub


    ''' <summary>
    ''' Maps a trimmed Paises.Pais value to its PaisINT through a parameterized query. It returns ""
    ''' when no row matches or when anything fails, because the Catch only closes the recordset.
    ''' </summary>
    Public Function GetCodigoCOIPais(ByVal codGarbetoPais As String) As String

        Dim SzSel As String
        Dim Rst1 As ADODB.Recordset
        Dim Cmd As ADODB.Command

        codGarbetoPais = Trim(codGarbetoPais)

        SzSel = "SELECT PaisINT FROM Paises WHERE Pais = ?"
        Cmd = New ADODB.Command

        GetCodigoCOIPais = ""

        Try
            Cmd.ActiveConnection = bdMySql
            Cmd.CommandText = SzSel
            Cmd.Parameters.Append(Cmd.CreateParameter("Pais", ADODB.DataTypeEnum.adVarChar, _
                                  ADODB.ParameterDirectionEnum.adParamInput, 255, codGarbetoPais))
            Rst1 = Cmd.Execute()
            If Not Rst1.EOF Then
                GetCodigoCOIPais = Trim(Rst1.Fields("PaisINT").Value)
            End If
            Rst1.Close()
            Rst1 = Nothing

        Catch ex As Exception
            If Rst1 IsNot Nothing AndAlso Rst1.State <> ADODB.ObjectStateEnum.adStateClosed Then Rst1.Close()

        End Try

    End Function

    ''' <summary>
    ''' Returns the idsTelevisiones text for the given idTv where idClase is 1 and idCategoria is 1,
    ''' with its first and last characters removed. For example, a 5-character value "{1,2}" yields
    ''' "1,2". It returns "0" when idTV is 0 or no row matches.
    ''' </summary>
    Public Function Get_CTVS(idTV As Integer) As String

        Dim SzSel  As String
        Dim rsAux  As ADODB.Recordset
        Dim CadTV  As String

        CadTV = ""

        If idTV = 0 Then
            Get_CTVS = "0"
            Exit Function
        End If

        SzSel = "SELECT * FROM Televisiones"
        SzSel = SzSel & " WHERE idClase     = 1"
        SzSel = SzSel & "   AND idCategoria = 1"
        SzSel = SzSel & "   AND idTv        = " & idTV.ToString

        rsAux = New ADODB.Recordset
        ' Nothing is caught here, so a query error goes to the caller; inside
        ' RellenarDatosPartidoFromMySql it lands in that method's Catch and bEncontrado stays
        ' False.
        rsAux.Open(SzSel, bdMySql, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)

        Try
        If Not rsAux.EOF Then
            ' Mid starts at character 2 and takes Len-2 characters, dropping one character at each
            ' end.
            CadTV = Mid(Trim(rsAux.Fields("idsTelevisiones").Value), 2, Len(rsAux.Fields("idsTelevisiones").Value) - 2)
        Else
            CadTV = "0"
        End If

        Finally
            ' The recordset is closed even when reading the field throws, for example when the
            ' value is shorter than 2 characters and the length passed to Mid goes negative.
            rsAux.Close()
        End Try
        rsAux = Nothing
        Get_CTVS = CadTV

    End Function

    ''' <summary>
    ''' Replaces bdADOAccess with a new ADOconnection and stores the result of OpenDatabase in
    ''' bdPartidoADO. Any exception is swallowed, so on failure bdPartidoADO keeps its earlier value
    ''' and the caller gets no signal.
    ''' </summary>
    Public Sub OpenConexionAdoAccess(ByVal sDisco As String, ByVal sDirPartido As String, ByVal bdName As String)

        Try
            bdADOAccess = New ADOconnection
            bdPartidoADO = bdADOAccess.OpenDatabase(sDisco, sDirPartido, bdName, 5)

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' The match database is opened only when iModoTrabajo is not 0, and Maquina is set to the
    ''' computer name just before.
    ''' </summary>
    Public Sub AbrirBaseADOAccess(ByVal sDisco As String, ByVal sDirPartido As String, ByVal nbBase As String)

        If iModoTrabajo <> 0 Then
            Maquina = My.Computer.Name
            OpenConexionAdoAccess(sDisco, sDirPartido, nbBase)
        End If
    End Sub

End Module
