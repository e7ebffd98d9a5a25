' Builds the in-memory match dataset and answers lookups against the match (POB) and competition
' (CMP) XML files kept under Drasara\Directo on DiscoBase. IncluirDatos fills DatosGenerales and
' Equipos from global match state and, depending on the sport code, calls the lineup, phrase or
' player loaders; IncluirAlineaciones turns the two checked team lists of the lineup form into
' Alineacion rows. Each Get* lookup reloads its XML file on every call into the shared XmlFichero
' and xmlJugadores fields and sets them to Nothing afterwards, so lookups must run one at a time.
' In copy mode (TipoEnvio = TIPO_COPIA) several values come from MySQL helpers instead of the XML
' files. GrabarIndumentaria edits the Equipos rows that IncluirDatos rebuilds, so it has to run
' after IncluirDatos.
Option Strict Off
Option Explicit On

Imports DalmeNex.Mdl_ClasesGs
Imports DalmeNex.Mdl_Globales
Imports DalmeNex.Mdl_Dataset
Imports System.Xml

Module FunBasesDatos

    ''' <summary>
    ''' Shared by every lookup below: each one loads a fresh document here and releases it before
    ''' returning, so no state carries over between calls.
    ''' </summary>
    Dim XmlFichero As XmlDocument

    ''' <summary>
    ''' Node list reused by every lookup for whichever element set it is scanning (players, coaches,
    ''' stadiums, kits, teams), not only for players.
    ''' </summary>
    Dim xmlJugadores As XmlNodeList

    ''' <summary>
    ''' Returns the Windows machine name, or an empty string when the API call fails.
    ''' </summary>
    Public Function Leer_Nombre_Maquina() As String

        Dim sBuffer As String
        Dim lSize As Integer

        ' Pre-filled 60-character buffer that GetComputerName overwrites; its length must stay in
        ' step with lSize, which tells the API how much room it has.
        sBuffer = "123456789012345678901234567890123456789012345678901234567890"

        lSize = 60

        ' A return greater than zero is taken as success; the name is null-terminated inside the
        ' buffer, so everything before the first vbNullChar is kept and the leftover filler is
        ' dropped.
        If GetComputerName(sBuffer, lSize) > 0 Then
            Leer_Nombre_Maquina = Left(sBuffer, InStr(sBuffer, vbNullChar) - 1)
        Else
            Leer_Nombre_Maquina = ""
        End If

    End Function

    ''' <summary>
    ''' Rebuilds the Alineacion table from the players checked in the two team lists of
    ''' FrmAlineacion2 (index 0 local, 1 visitor); every row gets CodPuesto 10.
    ''' </summary>
    Sub IncluirAlineaciones()
        Dim sJugador As String
        Dim FrmAli As FrmAlineacion2
        Dim objItem As Object

        Dim lNid As Integer
        Dim shtPos As Short
        Dim shtIni As Short
        Dim shtDorsal As Short
        Dim shtTitu As Short
        Dim i As Short


        Dim dtTable As DataTable
        Dim dtRows As DataRow

        dtTable = DsBaseDatos.Tables("Alineacion")

        ' Clearing first means each call replaces the whole lineup rather than adding to it.
        dtTable.Rows.Clear()

        ' shtTitu is a running row ID across both teams: with 7 local players checked, the first
        ' visitor gets ID 8.
        shtTitu = 0
        For shtIni = 0 To 1
            ' Uses the form's default instance, so the checked items are those currently shown on
            ' screen.
            FrmAli = FrmAlineacion2

            For Each objItem In FrmAli.LstEq(shtIni).CheckedItems
                shtTitu = shtTitu + 1
                dtRows = dtTable.NewRow

                Call InicializarRowDS(dtRows)

                ' Items are late-bound (Option Strict Off); they must expose indice, nombre and,
                ' in copy mode, indicealfa.
                lNid = objItem.indice
                sJugador = objItem.nombre
                ' Item text is expected as "dorsal name", optionally with "(P)": for "10 Perez
                ' (P)" the first space is at 3, dorsal becomes 10 and the name "Perez (P)"; "(P)"
                ' is then found at 7 and the name trimmed to "Perez". With no space the dorsal is
                ' 0 and the whole text is the name.
                shtPos = InStr(sJugador, " ")

                If shtPos <> 0 Then
                    ' The trimmed text is converted to Short implicitly, so a non-numeric prefix
                    ' before the first space raises a conversion error.
                    shtDorsal = Trim(Mid(sJugador, 1, shtPos - 1))
                    sJugador = Mid(sJugador, shtPos + 1)
                Else
                    shtDorsal = 0
                End If

                shtPos = InStr(sJugador, "(P)")

                If shtPos <> 0 Then
                    sJugador = Trim(Mid(sJugador, 1, shtPos - 1))
                End If

                dtRows.Item("ID") = shtTitu
                dtRows.Item("Jugador") = sJugador
                dtRows.Item("NIDJugador") = lNid
                dtRows.Item("Dorsal") = shtDorsal
                ' In copy mode the position code comes straight from the list item; otherwise it
                ' is read from the POB or CMP file, where a player not found gives -1.
                If TipoEnvio = TIPO_COPIA Then
                    dtRows.Item("CodDemarcacion") = CShort(objItem.indicealfa)
                Else
                    dtRows.Item("CodDemarcacion") = GetDemarcacionJugador(lNid)
                End If


                ' The outer loop index picks the team: list 0 maps to strEquipos(0) with CodLV 1,
                ' list 1 to strEquipos(1) with CodLV 2.
                If shtIni = 0 Then
                    dtRows.Item("CodigoEquipo") = strEquipos(0).lCodEq
                    dtRows.Item("CodLV") = 1
                    dtRows.Item("NombreEquipo") = strEquipos(0).Nombre
                Else
                    dtRows.Item("CodigoEquipo") = strEquipos(1).lCodEq
                    dtRows.Item("CodLV") = 2
                    dtRows.Item("NombreEquipo") = strEquipos(1).Nombre
                End If
                dtRows.Item("CodPuesto") = 10  'Siempre Titular

                dtTable.Rows.Add(dtRows)

            Next

        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the single DatosGenerales row from global match state, loads sport-specific data,
    ''' then rebuilds the two-row Equipos table.
    ''' </summary>
    Sub IncluirDatos()

        Dim i As Short
        Dim dtTable As DataTable
        Dim dtRows As DataRow

        dtTable = DsBaseDatos.Tables("DatosGenerales")

        ' Only one general-data row ever exists; clearing makes repeated calls overwrite rather
        ' than accumulate.
        dtTable.Rows.Clear()

        dtRows = dtTable.NewRow
        InicializarRowDS(dtRows)

        dtRows.Item("CodFase") = gCodFase

        dtRows.Item("CodCompeticion") = CodigoCompeticion

        dtRows.Item("IDPAR") = IDPartidoCalendario
        dtRows.Item("TipoCompeticion") = TipoCompeticion


        ' Five-digit zero-padded competition code: 42 becomes "00042", the same form used in the
        ' CMP file name.
        dtRows.Item("Competicion") = String.Format("{0:00000}", CodigoCompeticion)

        dtRows.Item("Nombre") = NombreBD
        dtRows.Item("Descripcion") = Competicion

        dtRows.Item("EquipoLocal") = strEquipos(0).Nombre
        dtRows.Item("CodLocal") = strEquipos(0).lCodEq
        dtRows.Item("CorL") = strEquipos(0).CorN


        dtRows.Item("EquipoVisitante") = strEquipos(1).Nombre
        dtRows.Item("CodVisitante") = strEquipos(1).lCodEq
        dtRows.Item("CorV") = strEquipos(1).CorN


        ' Slots 4 and 5 of strArbitros hold the local and visiting coaches; slots 0 to 3 are the
        ' referees written further down.
        dtRows.Item("CodEntrenadorLocal") = DalmeNex.Mdl_Globales.strArbitros(4).lNid
        dtRows.Item("CodEntrenadorVisitante") = DalmeNex.Mdl_Globales.strArbitros(5).lNid
        dtRows.Item("EntrenadorLocal") = DalmeNex.Mdl_Globales.strArbitros(4).sNombre
        dtRows.Item("EntrenadorVisitante") = DalmeNex.Mdl_Globales.strArbitros(5).sNombre

        ' Competition types 1 and 3 store the round in Jornada; every other type stores it in
        ' JornadaFase, and the unused field is set to 0.
        Select Case TipoCompeticion
            Case 1, 3
                dtRows.Item("Jornada") = gJornada
                dtRows.Item("JornadaFase") = 0
            Case Else
                dtRows.Item("JornadaFase") = gJornada
                dtRows.Item("Jornada") = 0
        End Select

        dtRows.Item("Grupo") = gGrupo
        dtRows.Item("Fecha") = FechaPartido
        dtRows.Item("Hora") = HoraPartido

        dtRows.Item("CodEstadio") = NidEstadio
        dtRows.Item("Estadio") = Estadio
        ' Copy mode reads capacity and country codes through MySQL helpers; otherwise they come
        ' from the CMP file, where an unknown stadium gives "-1" and an unknown team "".
        If TipoEnvio = TIPO_COPIA Then
            dtRows.Item("Capacidad") = GetAttrEstadioMySql(NidEstadio, "Capacidad")
            dtRows.Item("PACOIL") = GetCodigoCOIPais(GetPaisEquipoMysql(strEquipos(0).lCodEq))
            dtRows.Item("PACOIV") = GetCodigoCOIPais(GetPaisEquipoMysql(strEquipos(1).lCodEq))
        Else
            dtRows.Item("Capacidad") = GetAttrEstadio(NidEstadio, "CP")
            dtRows.Item("PACOIL") = GetAttrEquipo(strEquipos(0).lCodEq, "PACOI")
            dtRows.Item("PACOIV") = GetAttrEquipo(strEquipos(1).lCodEq, "PACOI")
        End If


        dtRows.Item("IDArbitro1") = strArbitros(0).lNid
        dtRows.Item("Arbitro1") = strArbitros(0).sNombre
        dtRows.Item("IDArbitro2") = strArbitros(1).lNid
        dtRows.Item("Arbitro2") = strArbitros(1).sNombre
        dtRows.Item("IDArbitro3") = strArbitros(2).lNid
        dtRows.Item("Arbitro3") = strArbitros(2).sNombre
        dtRows.Item("IDArbitro4") = strArbitros(3).lNid
        dtRows.Item("Arbitro4") = strArbitros(3).sNombre
        dtRows.Item("Documentador1") = Nom_Usuario
        dtRows.Item("NIDDocumentador1") = CInt(Nid_Usuario)
        dtRows.Item("TipoPartido") = 5S 'Deporte Indoor
        ' Builds the documentation date as year/month/day with month and day zero-padded, so month
        ' 3 becomes "03".
        dtRows.Item("FechaDocumentacion") = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "/" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "/" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        dtRows.Item("CodEstadoPartido") = 0
        dtRows.Item("D0") = 0
        ' Program version is taken from the text shown on the menu form's Label1.
        dtRows.Item("VersionPrograma") = "GsOtrDeportes-" & FrmMenu.Label1.Text
        dtRows.Item("TEQ") = TEQ
        dtRows.Item("CON8") = CON8
        dtRows.Item("TipoNarracion") = TipoNarracion
        dtRows.Item("CTVS") = CTVS
        dtRows.Item("IDUNICO") = IDUNICO
        dtRows.Item("TEMP") = TEMP

        dtTable.Rows.Add(dtRows)

        ' Sport codes 3, 4, 103 and 104 load the lineup from the form; 73 and 173 first copy and
        ' load the phrase file and then load players; every other code only loads players, from
        ' MySQL in copy mode or via InsertarJugadores otherwise.
        Select Case DeporteElegido
            Case 3, 4, 103, 104
                'Solo en el caso de Deporte BM cargamos alineaciones y posiciones
                Call IncluirAlineaciones()

            Case 73, 173
                Call CopiarFicherosFrasesFPL()
                ' Phrase file path is fixed relative to DiscoBase, after CopiarFicherosFrasesFPL
                ' has run.
                Dim szFrasesPath As String = DiscoBase + "\Drasara\Config\GS_TEXTOS_FPL.Xml"
                Call CargarFrasesEnBD(szFrasesPath)
                If TipoEnvio = TIPO_COPIA Then
                    Call CargarJugadoresFrommysql()
                Else
                    Call InsertarJugadores()
                End If

            Case Else
                If TipoEnvio = TIPO_COPIA Then
                    Call CargarJugadoresFrommysql()
                Else
                    Call InsertarJugadores()
                End If
        End Select
        ' Equipos is rebuilt after the sport-specific loaders; GrabarIndumentaria later finds
        ' these rows by CodLV, so any kit colours written before this point are wiped here.
        dtTable = DsBaseDatos.Tables("Equipos")
        dtTable.Rows.Clear()
        For i = 0 To 1
            dtRows = dtTable.NewRow
            Call InicializarRowDS(dtRows)

            ' ID and CodLV are both 1 for the local team and 2 for the visitor, matching the CodLV
            ' used in Alineacion.
            dtRows.Item("ID") = i + 1
            dtRows.Item("CodLV") = i + 1
            dtRows.Item("CodigoEquipo") = strEquipos(i).lCodEq
            dtRows.Item("NombreEquipo") = strEquipos(i).Nombre
            dtTable.Rows.Add(dtRows)
        Next i

    End Sub

    ''' <summary>
    ''' Returns the named attribute of a player in the POB match file, searching local then visiting
    ''' players by NID; returns "" if the file cannot be loaded or the player is absent.
    ''' </summary>
    Function GetAtributoJugadorPartido(ByVal lNidJug As Integer, ByVal sAttr As String) As String

        Dim i As Short
        Dim shtNum As Short
        Dim sNomEq As String
        Dim shtNumEq As Short
        Dim bExit As Boolean

        GetAtributoJugadorPartido = ""
        ' Also updates the global NombrePartido as a side effect.
        NombrePartido = DiscoBase & "\Drasara\Directo\" & FicheroPartido
        Try
            XmlFichero = New XmlDocument
            ' With no resolver, loading does not fetch any external resources referenced by the
            ' file.
            XmlFichero.XmlResolver = Nothing
            XmlFichero.Load(NombrePartido)
        Catch ex2 As Exception
            Exit Function
        End Try


        'Buscamos al jugador en el POB,
        bExit = False
        For shtNumEq = 0 To 1
            If shtNumEq = 0 Then
                sNomEq = "EquipoLocal"
            Else
                sNomEq = "EquipoVisitante"
            End If
            xmlJugadores = XmlFichero.SelectNodes("*/" & sNomEq & "/Jugador")
            shtNum = xmlJugadores.Count
            For i = 0 To shtNum - 1
                ' NID is trimmed and converted to Integer before comparing; a player node without
                ' an NID attribute makes SelectSingleNode return Nothing and this line throws.
                If lNidJug = CInt(Trim(xmlJugadores.Item(i).SelectSingleNode("@NID").Value)) Then
                    GetAtributoJugadorPartido = xmlJugadores.Item(i).SelectSingleNode("@" & sAttr).Value

                    XmlFichero = Nothing
                    bExit = True
                    Exit For
                End If
            Next
            ' bExit carries the inner loop's match out to the outer team loop so the search stops
            ' at the first player found.
            If bExit Then
                Exit For
            End If
        Next


        XmlFichero = Nothing
    End Function

    ''' <summary>
    ''' Looks up a team's coach in the CMP file: sets sName from NB and returns the ID attribute, or
    ''' leaves sName "" and returns -1 when no En element has that CE team code.
    ''' </summary>
    Function GetEntrenador(ByVal lCodEq As Integer, ByRef sName As String) As Integer

        Dim i As Short
        Dim shtNum As Short
        Dim sFichero As String
        Dim ex As Exception


        sFichero = DiscoBase & "\Drasara\Directo\" & FicheroCmp

        Try
            XmlFichero = New XmlDocument
            XmlFichero.XmlResolver = Nothing
            XmlFichero.Load(sFichero)
        Catch ex2 As Exception
            ' A load failure is only reported in a message box; execution carries on to the search
            ' below.
            MsgBox(ex2.ToString, MsgBoxStyle.Critical, ("ATENCION"))
        End Try


        ' Defaults are set after the load so a not-found search leaves "" and -1.
        sName = ""
        GetEntrenador = -1

        xmlJugadores = XmlFichero.SelectNodes("*/Entrenadores/En")
        shtNum = xmlJugadores.Count
        For i = 0 To shtNum - 1
            If CInt(Trim(xmlJugadores.Item(i).SelectSingleNode("@CE").Value)) = lCodEq Then
                sName = Trim(xmlJugadores.Item(i).SelectSingleNode("@NB").Value)
                GetEntrenador = CInt(Trim(xmlJugadores.Item(i).SelectSingleNode("@ID").Value))
                Exit For
            End If
        Next

        xmlJugadores = Nothing
        XmlFichero = Nothing
    End Function

    ''' <summary>
    ''' Returns an attribute of a team element in the POB file; any code other than the local team's
    ''' selects EquipoVisitante.
    ''' </summary>
    Function GetAtributoEquipoPartido(ByVal lNidEq As Integer, ByVal sAttr As String) As String

        Dim i As Short
        Dim shtNum As Short
        Dim sNomEq As String

        GetAtributoEquipoPartido = ""
        NombrePartido = DiscoBase & "\Drasara\Directo\" & FicheroPartido
        Try
            XmlFichero = New XmlDocument
            XmlFichero.XmlResolver = Nothing
            XmlFichero.Load(NombrePartido)
        Catch ex2 As Exception
            Exit Function
        End Try

        If lNidEq = strEquipos(0).lCodEq Then
            sNomEq = "EquipoLocal"
        Else
            sNomEq = "EquipoVisitante"
        End If

        xmlJugadores = XmlFichero.SelectNodes("*/" & sNomEq)
        shtNum = xmlJugadores.Count
        ' i is never assigned here, so this always reads the first matched team node (index 0);
        ' shtNum is not used.
        GetAtributoEquipoPartido = xmlJugadores.Item(i).SelectSingleNode("@" & sAttr).Value

        XmlFichero = Nothing
    End Function

    ''' <summary>
    ''' Returns an attribute of a stadium in the CMP file, matched on its ID, or "-1" when the file
    ''' fails to load or the stadium is not listed.
    ''' </summary>
    Function GetAttrEstadio(ByVal lCodEstadio As Integer, ByVal sAttr As String) As String

        Dim i As Short
        Dim shtNum As Short
        Dim sFichero As String
        Dim ex As Exception

        GetAttrEstadio = "-1"
        sFichero = DiscoBase & "\Drasara\Directo\" & FicheroCmp

        Try
            XmlFichero = New XmlDocument
            XmlFichero.XmlResolver = Nothing
            XmlFichero.Load(sFichero)
        Catch ex2 As Exception
            ' Jumps straight to the end, leaving the "-1" default as the result.
            GoTo Salida
        End Try

        GetAttrEstadio = "-1"

        xmlJugadores = XmlFichero.SelectNodes("*/Estadios/Es")
        shtNum = xmlJugadores.Count
        For i = 0 To shtNum - 1
            If CInt(Trim(xmlJugadores.Item(i).SelectSingleNode("@ID").Value)) = lCodEstadio Then
                GetAttrEstadio = Trim(xmlJugadores.Item(i).SelectSingleNode("@" & sAttr).Value)
                Exit For
            End If
        Next

        xmlJugadores = Nothing
        XmlFichero = Nothing
Salida:

    End Function


    ''' <summary>
    ''' Returns a player's position code: from the POB file's Dem attribute when that file exists,
    ''' else from the CMP file's Jugadores list (DE attribute), and -1 when the player is absent
    ''' from whichever file was read.
    ''' </summary>
    Function GetDemarcacionJugador(ByVal lNidJug As Integer) As Short
        Dim i As Short
        Dim shtNum As Short

        Dim sNomEq As String
        Dim shtNumEq As Short
        Dim bExit As Boolean
        Dim sFichero As String

        GetDemarcacionJugador = -1
        sFichero = DiscoBase & "\Drasara\Directo\" & FicheroPartido

        ' Dir returns "" when the path does not exist, so the POB file takes priority whenever it
        ' is present.
        If Dir(sFichero) <> "" Then

            Try
                XmlFichero = New XmlDocument
                XmlFichero.XmlResolver = Nothing
                XmlFichero.Load(sFichero)
            Catch ex2 As Exception
                Exit Function
            End Try

            'Buscamos al jugador en el POB,
            bExit = False
            For shtNumEq = 0 To 1
                If shtNumEq = 0 Then
                    sNomEq = "EquipoLocal"
                Else
                    sNomEq = "EquipoVisitante"
                End If
                xmlJugadores = XmlFichero.SelectNodes("*/" & sNomEq & "/Jugador")
                shtNum = xmlJugadores.Count
                For i = 0 To shtNum - 1
                    If lNidJug = CInt(Trim(xmlJugadores.Item(i).SelectSingleNode("@NID").Value)) Then
                        GetDemarcacionJugador = CShort(xmlJugadores.Item(i).SelectSingleNode("@Dem").Value)

                        XmlFichero = Nothing
                        bExit = True
                        Exit For
                    End If
                Next
                If bExit Then
                    Exit For
                End If
            Next

            XmlFichero = Nothing

        Else
            sFichero = DiscoBase & "\Drasara\Directo\" & FicheroCmp
            If Dir(sFichero) <> "" Then


                Try
                    XmlFichero = New XmlDocument
                    XmlFichero.XmlResolver = Nothing
                    XmlFichero.Load(sFichero)
                Catch ex2 As Exception
                    ' A load failure is reported but not returned from, so the search below still
                    ' runs.
                    MsgBox(ex2.ToString, MsgBoxStyle.Critical, ("ATENCION"))
                End Try

                GetDemarcacionJugador = -1

                xmlJugadores = XmlFichero.SelectNodes("*/Jugadores/Jg")
                shtNum = xmlJugadores.Count
                For i = 0 To shtNum - 1
                    If CInt(Trim(xmlJugadores.Item(i).SelectSingleNode("@ID").Value)) = lNidJug Then
                        ' The CInt result is narrowed to Short on assignment to the function
                        ' result.
                        GetDemarcacionJugador = CInt(Trim(xmlJugadores.Item(i).SelectSingleNode("@DE").Value))
                        Exit For
                    End If
                Next

                xmlJugadores = Nothing
                XmlFichero = Nothing
            Else
                'Guardamos en el Log la falta del POB y del CMP del partido
                WriteLog("NO existe ni el POB ni el CMP del partido")
            End If
        End If

    End Function


    ''' <summary>
    ''' Returns the NID and name of the first Alineacion row for the team with CodDemarcacion 1 and
    ''' CodPuesto 1, or -1 and "" when none exists.
    ''' </summary>
    Function BM_GetPortero(ByVal lNidEq As Long, ByRef sNombre As String) As Integer

        Dim dtTable As DataTable
        Dim drBuscar() As DataRow
        Dim drRows As DataRow
        Dim criterio As String

        dtTable = DsBaseDatos.Tables("Alineacion")
        ' Builds a DataTable filter such as "CodDemarcacion = 1 AND CodPuesto = 1 AND CodigoEquipo
        ' = 25"; rows added by IncluirAlineaciones carry CodPuesto 10 and so never match it.
        criterio = "CodDemarcacion = 1 AND CodPuesto = 1 AND CodigoEquipo = " & Trim(lNidEq)

        drBuscar = dtTable.Select(criterio)

        If drBuscar.Count > 0 Then
            drRows = drBuscar(0)
            sNombre = Trim(drRows("Jugador"))
            Return CInt(drRows("NIDJugador"))
        Else
            sNombre = ""
            Return -1
        End If
    End Function


    ''' <summary>
    ''' Fills a combo with the names of one of three URL lists (1 general, 2 sending, 3
    ''' configuration); any other iTipo leaves the combo empty.
    ''' </summary>
    Public Sub CargarURLs(ByVal CbCombo As ComboBox, ByVal iTipo As Short)

        Dim shtCont As Short

        CbCombo.Items.Clear()

        Select Case iTipo
            Case 1
                ' The loop stops at UBound - 1, so the last array slot is not listed: an array
                ' with UBound 5 adds indices 0 to 4. Each item keeps its array index so the
                ' selection maps back to the array.
                For shtCont = 0 To UBound(strURLs) - 1
                    CbCombo.Items.Add(New ELista(Trim(strURLs(shtCont).Nombre), shtCont, ""))
                Next


            Case 2
                For shtCont = 0 To UBound(strURLsEnvio) - 1
                    CbCombo.Items.Add(New ELista(Trim(strURLsEnvio(shtCont).Nombre), shtCont, ""))
                Next


            Case 3
                For shtCont = 0 To UBound(strURLsConfig) - 1
                    CbCombo.Items.Add(New ELista(Trim(strURLsConfig(shtCont).Nombre), shtCont, ""))
                Next

        End Select

    End Sub


    ''' <summary>
    ''' Grabamos los codigos de color que tiene el 
    ''' partido en los equipos, dichos datos son 
    ''' utilizados por el Resaltador de alineaciones
    ''' </summary>
    ''' <param name="icodLV">Codigo de Local/Visitante (1 / 2)</param>
    ''' <param name="idUF">Identificador de la Equipación que juega en este partido</param>
    ''' <remarks></remarks>
    Public Sub GrabarIndumentaria(ByVal icodLV As Short, ByVal idUF As Short)

        Dim iPrenda As Short
        Dim sColor As String

        Dim shtNum As Short
        Dim i As Integer

        Dim dtTable As DataTable
        Dim dRows() As DataRow
        Dim cCriterio As String


        ' Only updates an existing Equipos row; if IncluirDatos has not yet built the rows, the
        ' select finds nothing and the call has no effect.
        dtTable = DsBaseDatos.Tables("Equipos")
        cCriterio = "CodLV= " & Trim(icodLV)
        dRows = dtTable.Select(cCriterio)

        If dRows.Count > 0 Then
            dRows(0)("UF") = idUF
            'Establecemos un valor por defecto en las 3 prendas
            dRows(0)("EC1") = "FFFFFF"
            dRows(0)("EC2") = "FFFFFF"
            dRows(0)("EC3") = "FFFFFF"

            If TipoEnvio = TIPO_COPIA Then
                Dim oDaEqp As Odbc.OdbcDataAdapter
                Dim dtTabEqp As DataTable
                Dim sSQLEqp As String
                Dim lCodEqp As Integer

                ' icodLV is 1 or 2, so subtracting 1 gives the strEquipos index: 1 is the local
                ' team, 2 the visitor.
                lCodEqp = strEquipos(icodLV - 1).lCodEq
                ' ODBC placeholders are positional, so the parameters must be added in the same
                ' order as the question marks; their names do not matter.
                sSQLEqp = "SELECT * FROM Equipaciones WHERE idEquipo = ? AND idEquipacion = ?"


                dtTabEqp = New DataTable

                Try
                    oDaEqp = New Odbc.OdbcDataAdapter(sSQLEqp, odbcMysql)
                    oDaEqp.SelectCommand.Parameters.AddWithValue("@idEquipo", lCodEqp)
                    oDaEqp.SelectCommand.Parameters.AddWithValue("@idEquipacion", CInt(idUF))
                    oDaEqp.Fill(dtTabEqp)

                    oDaEqp.Dispose()

                Catch exOdbc As Exception
                    ' On a query error the white defaults set above remain in the row.
                    WriteLog(exOdbc.ToString)
                    Exit Sub
                End Try

                oDaEqp = Nothing

                For i = 0 To dtTabEqp.Rows.Count - 1
                    ' Garment ids 1 to 3 map to EC1 to EC3; rows with any other id are ignored.
                    Select Case dtTabEqp.Rows(i).Item("idPrenda")
                        Case 1
                            dRows(0)("EC1") = Trim(dtTabEqp.Rows(i).Item("codColorHtml"))

                        Case 2
                            dRows(0)("EC2") = Trim(dtTabEqp.Rows(i).Item("codColorHtml"))

                        Case 3
                            dRows(0)("EC3") = Trim(dtTabEqp.Rows(i).Item("codColorHtml"))
                    End Select
                Next

                dtTabEqp = Nothing
            Else
                ' Sets the global CMP file name, e.g. competition 42 gives "CMP_00042.Xml", which
                ' the other CMP lookups also use afterwards.
                FicheroCmp = "CMP_" & String.Format("{0:00000}", CodigoCompeticion) & ".Xml"
                With My.Computer.FileSystem

                    If .FileExists(DiscoBase & "\Drasara\Directo\" & FicheroCmp) Then
                        Try
                            XmlFichero = New XmlDocument
                            XmlFichero.XmlResolver = Nothing
                            XmlFichero.Load(DiscoBase & "\Drasara\Directo\" & FicheroCmp)
                        Catch ex2 As Exception
                            WriteLog("El archivo: \Drasara\Directo\" & FicheroCmp & ", no esta bien formado")
                            MsgBox(Err.Description, MsgBoxStyle.Critical, Mensajes(14))
                            Exit Sub
                        End Try


                        ' Each child of Equipaciones is one garment of one kit, identified by team
                        ' code CE and kit id IDEqp.
                        xmlJugadores = XmlFichero.SelectNodes("Competicion/Equipaciones/*")
                        shtNum = xmlJugadores.Count

                        For i = 0 To shtNum - 1
                            'CodigoEquipo y Equipacion
                            If CInt(Trim(xmlJugadores.Item(i).SelectSingleNode("@CE").Value)) = strEquipos(icodLV - 1).lCodEq Then
                                If CInt(Trim(xmlJugadores.Item(i).SelectSingleNode("@IDEqp").Value)) = idUF Then
                                    ' The garment code is appended to "EC" to pick the column, so
                                    ' CodPrd 2 writes EC2; a code outside 1 to 3 names a column
                                    ' that the row does not have.
                                    iPrenda = Trim(xmlJugadores.Item(i).SelectSingleNode("@CodPrd").Value)
                                    sColor = Trim(xmlJugadores.Item(i).SelectSingleNode("@CodColor").Value)
                                    dRows(0)("EC" & Trim(iPrenda)) = sColor
                                End If
                            End If
                        Next

                        xmlJugadores = Nothing
                        XmlFichero = Nothing

                    End If
                End With

            End If
        End If
    End Sub


    'Función para sacar información del archivo CMP
    ''' <summary>
    ''' Devuelve el valor de un atributo de equipo
    ''' </summary>
    ''' <param name="lidEquipo">Identificador de equipo </param>
    ''' <param name="sAttr">Nombre del atributo</param>
    ''' <returns>Valor del atributo</returns>
    ''' <remarks>
    ''' Equipo es el nodo del que cogemos la información
    ''' </remarks>
    Function GetAttrEquipo(ByVal lidEquipo As Integer, ByVal sAttr As String) As String

        Dim i As Short
        Dim shtNum As Short
        Dim sFichero As String
        Dim ex As Exception

        GetAttrEquipo = ""
        sFichero = DiscoBase & "\Drasara\Directo\" & FicheroCmp

        Try
            XmlFichero = New XmlDocument
            XmlFichero.XmlResolver = Nothing
            XmlFichero.Load(sFichero)
        Catch ex2 As Exception
            GoTo Salida
        End Try

        GetAttrEquipo = ""

        xmlJugadores = XmlFichero.SelectNodes("*/Equipos/Eq")
        shtNum = xmlJugadores.Count
        For i = 0 To shtNum - 1
            If CInt(Trim(xmlJugadores.Item(i).SelectSingleNode("@ID").Value)) = lidEquipo Then
                GetAttrEquipo = Trim(xmlJugadores.Item(i).SelectSingleNode("@" & sAttr).Value)
                Exit For
            End If
        Next

        xmlJugadores = Nothing
        XmlFichero = Nothing
Salida:
    End Function

    ''' <summary>
    ''' Loads a phrase XML file into the TextosXml table, one row per element across ten fixed
    ''' sections, each row tagged with its section and item names.
    ''' </summary>
    Public Sub CargarTextosXmlEnBD(ByVal szFrasesFile As String)

        Dim i As Integer
        Dim xmlFrase As XmlDocument
        Dim xmlTextos As XmlNodeList = Nothing
        Dim DrDatos As DataRow

        Dim ExParce As Exception
        Dim dtTable As DataTable

        dtTable = Mdl_Dataset.DsBaseDatos.Tables("TextosXml")


        With My.Computer.FileSystem
            ' A missing file is only logged, and the table keeps its previous contents.
            If My.Computer.FileSystem.FileExists(szFrasesFile) Then
                Try
                    xmlFrase = New XmlDocument
                    xmlFrase.XmlResolver = Nothing
                    xmlFrase.Load(szFrasesFile)
                Catch ExParce
                    Call WriteLog("Error de Parseo: " & ExParce.ToString)
                    Exit Sub
                End Try

                Try
                    ' The table is cleared only after the file has parsed, so a malformed file
                    ' leaves the old texts in place.
                    dtTable.Rows.Clear()

                    ' Every section repeats the same pattern: select the elements, create and
                    ' initialise a row, copy ID and description, and add it; ABR is filled only
                    ' where the section carries an abbreviation.
                    xmlTextos = xmlFrase.SelectNodes("Idiomas/MENU/MN")
                    Dim Numsecciones As Integer = xmlTextos.Count - 1
                    For i = 0 To Numsecciones
                        DrDatos = dtTable.NewRow
                        Call Mdl_Dataset.InicializarRowDS(DrDatos)

                        DrDatos("ID") = Trim(xmlTextos.Item(i).SelectSingleNode("@ID").Value)
                        DrDatos("Seccion") = "MENU"
                        DrDatos("Seccion2") = ""
                        DrDatos("ITEM") = "MN"
                        DrDatos("ABR") = ""
                        DrDatos("DES") = Trim(xmlTextos.Item(i).SelectSingleNode("@DES").Value)
                        dtTable.Rows.Add(DrDatos)
                    Next
                    xmlTextos = Nothing

                    xmlTextos = xmlFrase.SelectNodes("Idiomas/TEXTOS/TX")
                    Numsecciones = xmlTextos.Count - 1
                    For i = 0 To Numsecciones
                        DrDatos = dtTable.NewRow
                        Call Mdl_Dataset.InicializarRowDS(DrDatos)

                        DrDatos("ID") = Trim(xmlTextos.Item(i).SelectSingleNode("@ID").Value)
                        DrDatos("Seccion") = "TEXTOS"
                        DrDatos("Seccion2") = ""
                        DrDatos("ITEM") = "TX"
                        DrDatos("ABR") = ""
                        DrDatos("DES") = Trim(xmlTextos.Item(i).SelectSingleNode("@DES").Value)
                        dtTable.Rows.Add(DrDatos)
                    Next
                    xmlTextos = Nothing

                    xmlTextos = xmlFrase.SelectNodes("Idiomas/ESTAJUG/ESTJ")
                    Numsecciones = xmlTextos.Count - 1
                    For i = 0 To Numsecciones
                        DrDatos = dtTable.NewRow
                        Call Mdl_Dataset.InicializarRowDS(DrDatos)

                        DrDatos("ID") = Trim(xmlTextos.Item(i).SelectSingleNode("@ID").Value)
                        DrDatos("Seccion") = "ESTAJUG"
                        DrDatos("Seccion2") = ""
                        DrDatos("ITEM") = "ESTJ"
                        DrDatos("ABR") = Trim(xmlTextos.Item(i).SelectSingleNode("@ABR").Value)
                        DrDatos("DES") = Trim(xmlTextos.Item(i).SelectSingleNode("@DES").Value)
                        dtTable.Rows.Add(DrDatos)
                    Next
                    xmlTextos = Nothing

                    xmlTextos = xmlFrase.SelectNodes("Idiomas/ESTAEQU1/ESTE")
                    Numsecciones = xmlTextos.Count - 1
                    For i = 0 To Numsecciones
                        DrDatos = dtTable.NewRow
                        Call Mdl_Dataset.InicializarRowDS(DrDatos)

                        DrDatos("ID") = Trim(xmlTextos.Item(i).SelectSingleNode("@ID").Value)
                        DrDatos("Seccion") = "ESTAEQU1"
                        DrDatos("Seccion2") = ""
                        DrDatos("ITEM") = "ESTE"
                        DrDatos("ABR") = ""
                        ' XPath attribute names are case-sensitive, so this section expects "Des"
                        ' while others expect "DES"; a mismatch yields Nothing and throws into the
                        ' catch below.
                        DrDatos("DES") = Trim(xmlTextos.Item(i).SelectSingleNode("@Des").Value)
                        dtTable.Rows.Add(DrDatos)
                    Next
                    xmlTextos = Nothing

                    ' Both ESTAEQU1 and ESTAEQU use item name ESTE, so Seccion is what tells their
                    ' rows apart.
                    xmlTextos = xmlFrase.SelectNodes("Idiomas/ESTAEQU/ESTE")
                    Numsecciones = xmlTextos.Count - 1
                    For i = 0 To Numsecciones
                        DrDatos = dtTable.NewRow
                        Call Mdl_Dataset.InicializarRowDS(DrDatos)

                        DrDatos("ID") = Trim(xmlTextos.Item(i).SelectSingleNode("@ID").Value)
                        DrDatos("Seccion") = "ESTAEQU"
                        DrDatos("Seccion2") = ""
                        DrDatos("ITEM") = "ESTE"
                        DrDatos("ABR") = ""
                        DrDatos("DES") = Trim(xmlTextos.Item(i).SelectSingleNode("@DES").Value)
                        dtTable.Rows.Add(DrDatos)
                    Next
                    xmlTextos = Nothing

                    xmlTextos = xmlFrase.SelectNodes("Idiomas/Estados/Estado")
                    Numsecciones = xmlTextos.Count - 1
                    For i = 0 To Numsecciones
                        DrDatos = dtTable.NewRow
                        Call Mdl_Dataset.InicializarRowDS(DrDatos)

                        DrDatos("ID") = Trim(xmlTextos.Item(i).SelectSingleNode("@ID").Value)
                        DrDatos("Seccion") = "Estados"
                        DrDatos("Seccion2") = ""
                        DrDatos("ITEM") = "Estado"
                        DrDatos("ABR") = ""
                        DrDatos("DES") = Trim(xmlTextos.Item(i).SelectSingleNode("@Des").Value)
                        dtTable.Rows.Add(DrDatos)
                    Next
                    xmlTextos = Nothing

                    xmlTextos = xmlFrase.SelectNodes("Idiomas/Partes/Parte")
                    Numsecciones = xmlTextos.Count - 1
                    For i = 0 To Numsecciones
                        DrDatos = dtTable.NewRow
                        Call Mdl_Dataset.InicializarRowDS(DrDatos)

                        DrDatos("ID") = Trim(xmlTextos.Item(i).SelectSingleNode("@ID").Value)
                        DrDatos("Seccion") = "Partes"
                        DrDatos("Seccion2") = ""
                        DrDatos("ITEM") = "Parte"
                        DrDatos("ABR") = Trim(xmlTextos.Item(i).SelectSingleNode("@Abr").Value)
                        DrDatos("DES") = Trim(xmlTextos.Item(i).SelectSingleNode("@Des").Value)
                        dtTable.Rows.Add(DrDatos)
                    Next
                    xmlTextos = Nothing

                    'Fases de Competición
                    xmlTextos = xmlFrase.SelectNodes("Idiomas/Fases/Fase")
                    Numsecciones = xmlTextos.Count - 1
                    For i = 0 To Numsecciones
                        DrDatos = dtTable.NewRow
                        Call Mdl_Dataset.InicializarRowDS(DrDatos)

                        DrDatos("ID") = Trim(xmlTextos.Item(i).SelectSingleNode("@ID").Value)
                        DrDatos("Seccion") = "Fases"
                        DrDatos("Seccion2") = ""
                        DrDatos("ITEM") = "Fase"
                        ' DataRow column names are looked up case-insensitively, so "Abr" here
                        ' reaches the same column as "ABR" above.
                        DrDatos("Abr") = ""
                        DrDatos("DES") = Trim(xmlTextos.Item(i).SelectSingleNode("@Des").Value)
                        dtTable.Rows.Add(DrDatos)
                    Next

                    xmlTextos = xmlFrase.SelectNodes("Idiomas/Demar/Dem")
                    Numsecciones = xmlTextos.Count - 1
                    For i = 0 To Numsecciones
                        DrDatos = dtTable.NewRow
                        Call Mdl_Dataset.InicializarRowDS(DrDatos)

                        DrDatos("ID") = Trim(xmlTextos.Item(i).SelectSingleNode("@ID").Value)
                        DrDatos("Seccion") = "Demar"
                        DrDatos("Seccion2") = ""
                        DrDatos("ITEM") = "Dem"
                        DrDatos("Abr") = ""
                        DrDatos("DES") = Trim(xmlTextos.Item(i).SelectSingleNode("@Des").Value)
                        dtTable.Rows.Add(DrDatos)
                    Next


                    xmlTextos = xmlFrase.SelectNodes("Idiomas/Pelicula/Peli")
                    Numsecciones = xmlTextos.Count - 1
                    For i = 0 To Numsecciones
                        DrDatos = dtTable.NewRow
                        Call Mdl_Dataset.InicializarRowDS(DrDatos)

                        DrDatos("ID") = Trim(xmlTextos.Item(i).SelectSingleNode("@ID").Value)
                        DrDatos("Seccion") = "Pelicula"
                        DrDatos("Seccion2") = ""
                        DrDatos("ITEM") = "Peli"
                        DrDatos("Abr") = ""
                        DrDatos("DES") = Trim(xmlTextos.Item(i).SelectSingleNode("@DES").Value)
                        dtTable.Rows.Add(DrDatos)
                    Next

                Catch ex As Exception
                    ' Any failure while reading a section is logged and ends the load, leaving the
                    ' rows added before it in the table.
                    Call WriteLog(ex.ToString)
                    Exit Sub
                End Try

                xmlFrase = Nothing

            Else
                Call WriteLog("No existe el fichero de frases: " & szFrasesFile)
            End If
        End With

    End Sub

End Module
