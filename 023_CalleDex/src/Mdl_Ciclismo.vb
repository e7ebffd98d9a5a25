''' <summary>
''' Keeps the cycling race state in the shared DataSet DsBaseDatos: the race header in
''' DatosGenerales, classification definitions in Itos with their rider rows in Clasificacion, race
''' situations in Situacion with their Grupos, the Lideres table and the Pelicula event log. Editing
''' routines soft-delete by setting Borrado instead of removing rows, and several take new IDs as
''' the highest existing ID plus one. EnviarCiclismo saves this state and, when transmitting, calls
''' ConvertirEtapaXml_Twitt. That routine opens the module-wide streamWriter and has the Xml_*
''' writers append the DG, LISTACLF, LISTASIT, LDRS and Peliculas sections in that order, then
''' closes the file, which is copied or queued per language. The writers and film helpers depend on
''' that open stream, so they only work between its creation and Close.
''' </summary>
Module Mdl_Ciclismo

    ''' <summary>
    ''' Module-wide XML state used by CargarLideresDeCGF: XmlCMP holds the loaded document and
    ''' XmlNodeList, XmlNodos and XmlPuestos hold the JOR, classification and position node lists,
    ''' each set back to Nothing after its loop. CargarTextosCiclismo declares a local named
    ''' XmlNodo, which hides this field inside that method.
    ''' </summary>
    Private XmlCMP As Xml.XmlDocument
    Private XmlNodeList As Xml.XmlNodeList
    Private XmlNodo As Xml.XmlNodeList
    Private XmlNodos As Xml.XmlNodeList
    Private XmlPuestos As Xml.XmlNodeList

    ''' <summary>
    ''' Delegates to CargarEquiposCorredoresFromMySql for the competition in the global
    ''' CodigoCompeticion, so that global must hold the right code before this is called.
    ''' </summary>
    Public Sub InsertarEquiposCorredores()
        Call CargarEquiposCorredoresFromMySql(CodigoCompeticion)
    End Sub
    ''' <summary>
    ''' Delegates to CargarLideresDeMySql for the competition in CodigoCompeticion, the same global
    ''' InsertarEquiposCorredores uses.
    ''' </summary>
    Public Sub InsertarLideres()
        Call CargarLideresDeMySql(CodigoCompeticion)
    End Sub
    ''' <summary>
    ''' Looks up a team by CodigoEquipo in the in-memory Equipos table, deleted rows included. It
    ''' returns the trimmed full name and passes the short name back through szNbCorto. Both outputs
    ''' are reset to "" first, so an unknown code yields "" in each, and only the first matching row
    ''' is used.
    ''' </summary>
    Public Function GetDatosEquipo(lNidE As Integer, ByRef szNbCorto As String) As String
        Dim wTable As DataTable
        Dim NbEq As String
        Dim szCondicion As String

        wTable = DsBaseDatos.Tables("Equipos")
        NbEq = ""
        szNbCorto = ""

        szCondicion = "SELECT NombreEquipo, NombreCortoEquipo FROM Equipos WHERE CodigoEquipo = " & Trim(lNidE)

        ' DataTable.Select filter syntax with the code turned into text by Trim, e.g. 12 gives
        ' "CodigoEquipo = 12".
        szCondicion = "CodigoEquipo = " & Trim(lNidE)
        Dim Rows() As DataRow = wTable.Select(szCondicion)
        If Rows.Count > 0 Then
            NbEq = Trim(Rows(0).Item("NombreEquipo"))
            szNbCorto = Trim(Rows(0).Item("NombreCortoEquipo"))
        End If
        Return NbEq

    End Function
    ''' <summary>
    ''' Fills MensajesCiclismo with the UI texts for language iIdioma from a fixed XML file under
    ''' DiscoBase. The file holds Idiomas/Textos elements tagged with an IDM attribute, each
    ''' containing Texto elements with ID and DES. The first Textos whose IDM equals iIdioma is
    ''' loaded and the search stops. If none matches, MensajesCiclismo keeps whatever it held before
    ''' the call.
    ''' </summary>
    Public Sub CargarTextosCiclismo(iIdioma As Int16)
        Dim xXml As Xml.XmlDocument
        Dim XmlNodo, XmlPunto As Xml.XmlNodeList
        Dim i, ii As Int16
        Dim j, jj As Integer

        FicheroTextos = DiscoBase + "\Drasara\Config\GS_IDM_00025_00009.Xml"

        ' Without the file, the message slots are filled with a placeholder so lookups such as
        ' MensajesCiclismo(159) still return text. ReDim(500) creates indexes 0 to 500 and the
        ' loop fills 0 to 499, leaving index 500 as Nothing.
        If My.Computer.FileSystem.FileExists(FicheroTextos) = False Then
            WriteLog("No existe el fichero de idiomas: " & FicheroTextos)
            ReDim MensajesCiclismo(500)
            For i = 0 To 499
                MensajesCiclismo(i) = "No existen textos"
            Next

        Else

            xXml = New Xml.XmlDocument
            ' Clearing the resolver stops Load from fetching external DTDs or entities referenced
            ' by the file.
            xXml.XmlResolver = Nothing
            xXml.Load(FicheroTextos)

            XmlNodo = xXml.SelectNodes("Idiomas/Textos")
            jj = XmlNodo.Count

            For ii = 0 To jj - 1
                ' IDM is trimmed and parsed as an integer. A Textos element without IDM makes
                ' SelectSingleNode return Nothing, and the Value access then throws; nothing in
                ' this method catches it.
                If iIdioma = CInt(Trim(XmlNodo.Item(ii).SelectSingleNode("@IDM").Value)) Then
                    XmlPunto = XmlNodo.Item(ii).SelectNodes("Texto")
                    j = XmlPunto.Count

                    ' The array is sized from the number of Texto children, so j texts give
                    ' indexes 0 to j. Texts are stored by their position in the file, not by their
                    ' ID attribute.
                    ReDim MensajesCiclismo(j)
                    For i = 0 To j - 1 ' En codigo del mensaje puede no empezar en cero y haber huecos.
                        MensajesCiclismo(i) = Trim(XmlPunto.Item(i).SelectSingleNode("@DES").Value)
                        ' Because storage is positional, each position whose ID differs is logged.
                        ' For example, IDs 0, 1, 3 store the third text at index 2 and log "2",
                        ' and every later text stays shifted.
                        If CInt(Trim(XmlPunto.Item(i).SelectSingleNode("@ID").Value)) <> i Then
                            WriteLog("Anomalia en los textos: " & Trim(i))
                        End If
                    Next
                    XmlPunto = Nothing
                    Exit For
                End If
            Next

            XmlNodo = Nothing
            xXml = Nothing

        End If
    End Sub
    ''' <summary>
    ''' Copies the race header into module globals from the first DatosGenerales row with IdDeporte
    ''' &gt; 0: total km, current km, race state code, display name, race type and team mode. With
    ''' no such row the globals keep their earlier values. CShort throws OverflowException if a
    ''' numeric column falls outside the Int16 range.
    ''' </summary>
    Public Sub CargarDatosInicialesCiclismo()

        Dim wTable As DataTable
        Dim sCondicion As String

        wTable = DsBaseDatos.Tables("DatosGenerales")
        sCondicion = "IdDeporte > 0"
        Dim Rows() As DataRow = wTable.Select(sCondicion)
        If Rows.Count > 0 Then
            NKMs = CShort(Rows(0).Item("NKm"))
            KmActual = CShort(Rows(0).Item("KmActual"))
            CodEstadoCarrera = CShort(Rows(0).Item("CodCarrera"))
            ' Joins the two text columns with a separator, e.g. Descripcion "Desc" and
            ' NombreCarrera "Stage 3" give "Desc - Stage 3".
            NbCarrera = Trim(Rows(0).Item("Descripcion")) & " - " & Trim(Rows(0).Item("NombreCarrera"))
            ' These two values steer later branching. When both are 2,
            ' InsertarCorredorClasificacion builds team rows. iTipoCarrera = 2 also changes how KA
            ' and KF are computed and how the film is ordered in the XML writers.
            iTipoCarrera = CShort(Rows(0).Item("TipoCarrera"))
            iTipoEquipo = CShort(Rows(0).Item("TipoEquipo"))

        End If

    End Sub
    ''' <summary>
    ''' Appends a classification definition to Itos with the next free ID and Borrado = 0. The row
    ''' is only added to the DataTable; saving happens elsewhere.
    ''' </summary>
    Public Sub AnadirClasificacion(ByVal iTipo As Int16, ByVal sDes As String, ByVal nKm As Int32)
        ' Tipo : Manual o Automatico
        Dim wTableOpciones As DataTable
        Dim szCondicion As String
        Dim warrOrden As String
        Dim Rows() As DataRow
        Dim wrowActualizar As DataRow
        Dim iId As Int32


        wTableOpciones = DsBaseDatos.Tables("Itos")
        szCondicion = "ID > -1"
        warrOrden = "ID DESC"

        ' Descending order puts the highest ID first. Soft-deleted rows are included, so an ID
        ' freed by EliminarClasificacion is never handed out again; e.g. IDs 1, 2 and a deleted 7
        ' give a new ID of 8.
        Rows = wTableOpciones.Select(szCondicion, warrOrden)
        If Rows.Count > 0 Then
            iId = CInt(Rows(0).Item("ID") + 1)
        Else
            iId = 1
        End If

        wrowActualizar = wTableOpciones.NewRow
        ' InicializarRowDS runs before the explicit assignments below, so any of these columns it
        ' sets are overwritten.
        InicializarRowDS(wrowActualizar)

        wrowActualizar.Item("ID") = iId
        wrowActualizar.Item("Tipo") = iTipo
        wrowActualizar.Item("Descripcion") = sDes
        wrowActualizar.Item("Km") = nKm
        wrowActualizar.Item("Borrado") = 0

        wTableOpciones.Rows.Add(wrowActualizar)

    End Sub
    ''' <summary>
    ''' Soft-deletes a classification definition by setting Borrado = 1 on the Itos row with that
    ''' ID. Its rows in Clasificacion are left as they are, and an unknown ID does nothing.
    ''' </summary>
    Public Sub EliminarClasificacion(ByVal iID As Int32)
        Dim wTableItos As DataTable
        Dim szCondicion As String
        Dim Rows() As DataRow

        wTableItos = DsBaseDatos.Tables("Itos")
        szCondicion = "ID = " & Trim(iID)
        Rows = wTableItos.Select(szCondicion)
        If Rows.Count > 0 Then
            Rows(0).Item("Borrado") = 1
        End If

    End Sub

    ''' <summary>
    ''' Places rider or team lNidC at position iPuesto in classification iClf, with difference text
    ''' sDiff. An existing live row for the same entrant is updated in place. Otherwise a new row is
    ''' filled from Equipos or Corredores, and every other live row at that position or below is
    ''' pushed down one place.
    ''' </summary>
    Public Sub InsertarCorredorClasificacion(ByVal iClf As Int16, ByVal lNidC As Int32, ByVal iPuesto As Int16, ByVal sDiff As String)
        Dim wTableClasifiaciones As DataTable
        Dim szCondicion, sDifPuesto As String
        Dim Rows() As DataRow
        Dim wrowActua As DataRow
        Dim i As Int16

        Dim RowsCr() As DataRow
        Dim wTableAux As DataTable


        wTableClasifiaciones = DsBaseDatos.Tables("Clasificacion")

        ' The global iTipoClfElegida, not the iClf argument, decides the difference format. For
        ' time types 4 to 7 the leader keeps the raw value and everyone else gets a leading "+",
        ' with mm:ss widened to include hours. For example, "01:23" becomes "+00:01:23" and
        ' "1:02:03" becomes "+1:02:03".
        Select Case iTipoClfElegida
            Case 4, 5, 6, 7
                If iPuesto = 1 Then
                    sDifPuesto = sDiff
                Else
                    If Len(sDiff) = 5 Then 'mm:ss
                        sDifPuesto = "+00:" & sDiff
                    Else
                        sDifPuesto = "+" & sDiff
                    End If
                End If
            Case Else
                sDifPuesto = sDiff
        End Select

        ' The numeric arguments are concatenated into the filter as plain digits through Trim.
        szCondicion = "Borrado = 0 " & _
                             " AND IdClf = " & Trim(iClf) & _
                             " AND NIDJugador = " & Trim(lNidC)

        Rows = wTableClasifiaciones.Select(szCondicion)
        ' When the entrant already has a live row only Puesto and Diferencia change, and other
        ' entrants' positions are left as they are on this path.
        If Rows.Count > 0 Then

            Rows(0).Item("Puesto") = iPuesto
            Rows(0).Item("Diferencia") = sDifPuesto


        Else

            ' New rows start from InicializarRowDS defaults and are given Borrado 0, so the
            ' live-row filters used by the XML writers see them at once.
            wrowActua = wTableClasifiaciones.NewRow
            InicializarRowDS(wrowActua)

            wrowActua("IdClf") = iClf
            wrowActua("Borrado") = 0
            wrowActua("Puesto") = iPuesto
            wrowActua("Diferencia") = sDifPuesto
            wrowActua("NIDJugador") = lNidC
            ' IdOri links the row to its source classification through the global iClfOri.
            ' GetIdClfaListar and GetNewClfIF later find rows by this value.
            wrowActua("IdOri") = iClfOri

            ' Team entries are used when race type and team mode are both 2, except for
            ' classification type 6. Team rows use CodigoEquipo as the NIDJugador key and get
            ' Dorsal 0, which the writers output as an empty DO or A5.
            If iTipoCarrera = 2 And iTipoEquipo = 2 And iTipoClfElegida <> 6 Then

                wTableAux = DsBaseDatos.Tables("Equipos")
                szCondicion = "CodigoEquipo = " & Trim(lNidC)
                RowsCr = wTableAux.Select(szCondicion)
                If RowsCr.Count > 0 Then
                    wrowActua("NombreEquipo") = Trim(RowsCr(0).Item("NombreCortoEquipo"))
                    wrowActua("Nombre") = Trim(RowsCr(0).Item("NombreEquipo"))
                    wrowActua("CodigoEquipo") = Trim(RowsCr(0).Item("CodigoEquipo"))
                    wrowActua("Pais") = Trim(RowsCr(0).Item("Pais"))
                    wrowActua("PaisCOI") = Trim(RowsCr(0).Item("PaisCOI"))
                    wrowActua("Dorsal") = 0
                End If

            Else
                ' If the rider or team is not found, the row is still added with only the fields
                ' set above plus InicializarRowDS defaults.
                wTableAux = DsBaseDatos.Tables("Corredores")
                szCondicion = "NIDJugador = " & Trim(lNidC)
                RowsCr = wTableAux.Select(szCondicion)
                If RowsCr.Count > 0 Then
                    wrowActua("NombreEquipo") = Trim(RowsCr(0).Item("NomCortoEquipo"))
                    wrowActua("Nombre") = Trim(RowsCr(0).Item("Jugador"))
                    wrowActua("CodigoEquipo") = Trim(RowsCr(0).Item("CodigoEquipo"))
                    wrowActua("Pais") = Trim(RowsCr(0).Item("Pais"))
                    wrowActua("PaisCOI") = Trim(RowsCr(0).Item("PaisCOI"))
                    wrowActua("Dorsal") = CShort(RowsCr(0).Item("Dorsal"))
                End If

            End If

            ' The new row is added before renumbering, which is why the shift below excludes
            ' lNidC; otherwise the new row would move down too.
            wTableClasifiaciones.Rows.Add(wrowActua)

            ' actualizar el resto de puestos, dependiendo de la clasificacion
            szCondicion = "Borrado = 0 " & _
                         " AND IdClf = " & Trim(iClf) & _
                         " AND NIDJugador <> " & Trim(lNidC) & _
                         " AND Puesto >= " & Trim(iPuesto)

            ' Worked case: live positions 1 to 5 and a new entrant inserted at 3. The old 3, 4 and
            ' 5 become 4, 5 and 6, while the new row keeps 3.
            Rows = wTableClasifiaciones.Select(szCondicion)
            If Rows.Count > 0 Then
                For i = 0 To Rows.Count - 1
                    Rows(i).Item("Puesto") = Rows(i).Item("Puesto") + 1
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Maps a bib number to the NIDJugador of a live Corredores row and returns -1 when no live
    ''' rider carries it. With duplicate bibs, the first row Select returns is used.
    ''' </summary>
    Public Function GetNIdCorredor(ByVal iDorsal As Int16) As Integer
        Dim wTable As DataTable
        Dim sCondi As String
        Dim Rows() As DataRow

        wTable = DsBaseDatos.Tables("Corredores")
        sCondi = "SELECT NIDJugador FROM Corredores WHERE Borrado = 0 AND Dorsal = " & Trim(iDorsal)
        sCondi = "Borrado = 0 AND Dorsal = " & Trim(iDorsal)
        Rows = wTable.Select(sCondi)
        If Rows.Count > 0 Then
            Return CInt(Rows(0).Item("NIDJugador"))
        Else
            Return -1
        End If

    End Function
    ''' <summary>
    ''' Builds a rider label as name, short team and country, e.g. "Name(TEAM)(ESP)". It uses
    ''' NombreCorto when iCorto is 1 and Jugador otherwise, and returns "" for an unknown rider.
    ''' Deleted riders are included.
    ''' </summary>
    Public Function GetNombreCorredor(ByVal lNidC As Int32, ByVal iCorto As Int16) As String
        Dim wTable As DataTable
        Dim Sql, sNb As String

        wTable = DsBaseDatos.Tables("Corredores")

        sNb = ""
        Sql = "NIDJugador = " & Trim(lNidC)
        Dim Rows() As DataRow = wTable.Select(Sql)

        ' Exceptions from column reads or conversions are swallowed. The function then returns
        ' whatever sNb held at that point, which is the bare name if only the team and country
        ' part failed.
        Try
            If Rows.Count > 0 Then
                If iCorto = 1 Then
                    sNb = Rows(0).Item("NombreCorto")
                Else
                    sNb = Rows(0).Item("Jugador")
                End If

                sNb = sNb & "(" & Trim(Rows(0).Item("NomCortoEquipo")) & ")(" & Trim(Rows(0).Item("Pais")) & ")"

            Else
                sNb = ""
            End If
        Catch Exc As Exception
            Sql = Exc.ToString
        End Try


        Return sNb

    End Function
    ''' <summary>
    ''' Soft-deletes the live row of lNidC in classification iClf. The remaining positions are not
    ''' renumbered, so a gap is left; e.g. removing position 2 from 1 to 4 leaves 1, 3 and 4.
    ''' </summary>
    Public Sub EliminardeClasificacion(ByVal iClf As Int16, ByVal lNidC As Int64)
        Dim wTableClasifiaciones As DataTable
        Dim szCondicion As String
        Dim Rows() As DataRow

        wTableClasifiaciones = DsBaseDatos.Tables("Clasificacion")

        szCondicion = "Borrado = 0" & _
                             " AND IdClf = " & Trim(iClf) & _
                             " AND NIDJugador = " & Trim(lNidC)
        Rows = wTableClasifiaciones.Select(szCondicion)
        If Rows.Count > 0 Then
            Rows(0).Item("Borrado") = 1
        End If

    End Sub
    ''' <summary>
    ''' Returns the next situation ID as the highest IDSituacion plus one, deleted rows included, or
    ''' 1 for an empty table. It only computes the number; AddSituacion creates the row.
    ''' </summary>
    Public Function GetIDSituacion() As Int32
        Dim wTable As DataTable
        Dim sCondi, sOrden As String
        Dim Rows() As DataRow

        wTable = DsBaseDatos.Tables("Situacion")
        sCondi = "IDSituacion > -1"
        sOrden = "IDSituacion DESC"
        Rows = wTable.Select(sCondi, sOrden)
        If Rows.Count > 0 Then
            Return CInt(Rows(0).Item("IDSituacion") + 1)
        Else
            Return 1
        End If

    End Function
    ''' <summary>
    ''' Adds a live Situacion row at kilometre KM. TC stores the elapsed race time from
    ''' GetTiempoCarrera, which is "" when no start time is set.
    ''' </summary>
    Public Sub AddSituacion(ByVal lIdSit As Int32, ByVal KM As Int16)
        Dim wTable As DataTable
        Dim wRow As DataRow


        wTable = DsBaseDatos.Tables("Situacion")
        wRow = wTable.NewRow

        InicializarRowDS(wRow)

        wRow.Item("IDSituacion") = lIdSit
        wRow.Item("KM") = KM
        wRow.Item("TC") = GetTiempoCarrera()
        wRow.Item("Borrado") = 0

        wTable.Rows.Add(wRow)
    End Sub
    ''' <summary>
    ''' Picks the live situation furthest along the course: highest KM first, then highest ID at
    ''' that KM. For example, (ID 3, KM 50) and (ID 5, KM 40) give 3. Returns -1 when no live
    ''' situation exists.
    ''' </summary>
    Public Function GetGetIDSituacionMasAltaValida() As Int32
        Dim wTable As DataTable
        Dim sCondi, sOrden As String
        Dim Rows() As DataRow

        wTable = DsBaseDatos.Tables("Situacion")
        sCondi = "Borrado = 0"
        sOrden = "KM DESC, IDSituacion DESC"

        Rows = wTable.Select(sCondi, sOrden)
        If Rows.Count > 0 Then
            Return CInt(Rows(0).Item("IDSituacion"))
        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Clones every live group of situation lIdSituacionAnt into situation lIdSit, in group order,
    ''' keeping group IDs, rider counts, member lists and leader flags. Only the time gaps are
    ''' entered again.
    ''' </summary>
    Public Sub CopiarSituacion(ByVal lIdSit As Int32, ByVal lIdSituacionAnt As Int32)
        Dim wTable As DataTable
        Dim sCondi, sOrden As String
        Dim Rows() As DataRow
        Dim wRow As DataRow
        Dim i As Int16
        Dim szTiempo As String
        Dim bOk As Boolean

        wTable = DsBaseDatos.Tables("Grupos")
        sCondi = "Borrado = 0 AND IDSituacion = " & Trim(lIdSituacionAnt)
        sOrden = "IDGrupo"

        Rows = wTable.Select(sCondi, sOrden)
        For i = 0 To UBound(Rows)
            wRow = wTable.NewRow
            InicializarRowDS(wRow)

            wRow.Item("IDSituacion") = lIdSit
            wRow.Item("IDGrupo") = Rows(i).Item("IDGrupo")
            wRow.Item("Borrado") = 0
            szTiempo = ""
            wRow.Item("NCrr") = Rows(i).Item("NCrr")

            ' Group 1 carries no gap. Every other group's gap is asked from the user, with the
            ' previous gap prefilled.
            If Rows(i).Item("IDGrupo") <> 1 Then
                bOk = False

                ' The prompt repeats until ComprobarTiempoMinutosSegundos accepts the text.
                ' InputBox returns "" on Cancel, which fails the check, so the loop only ends with
                ' a valid mm:ss gap.
                While bOk = False
                    szTiempo = InputBox("" & MensajesCiclismo(69) & " " & MensajesCiclismo(70) & " 1 - " & Trim(Rows(i).Item("IDGrupo")), _
                                        "", _
                                        Trim(Rows(i).Item("Diff")), _
                                        -1, -1)
                    If ComprobarTiempoMinutosSegundos(szTiempo) = False Then
                        MsgBox(MensajesCiclismo(159), MsgBoxStyle.Critical, MensajesCiclismo(141))
                    Else
                        bOk = True
                    End If
                End While

                wRow.Item("Diff") = szTiempo

            Else
                wRow.Item("Diff") = ""

            End If
            ' Member and leader columns are copied unchanged, so the new situation starts with the
            ' same composition as the old one.
            wRow.Item("Componentes") = Rows(i).Item("Componentes")
            wRow.Item("ComponentesPa") = Rows(i).Item("ComponentesPa")
            wRow.Item("ComponentesPaCOI") = Rows(i).Item("ComponentesPaCOI")
            wRow.Item("ComponentesEq") = Rows(i).Item("ComponentesEq")
            wRow.Item("ComponentesNID") = Rows(i).Item("ComponentesNID")
            wRow.Item("ComponentesDO") = Rows(i).Item("ComponentesDO")

            wRow.Item("Lider") = Rows(i).Item("Lider")
            wRow.Item("Lider2") = Rows(i).Item("Lider2")
            wRow.Item("Lider3") = Rows(i).Item("Lider3")
            wRow.Item("Lider5") = Rows(i).Item("Lider5")
            wRow.Item("Lider7") = Rows(i).Item("Lider7")
            wRow.Item("PPrincipal") = Rows(i).Item("PPrincipal")

            wTable.Rows.Add(wRow)
        Next

    End Sub
    ''' <summary>
    ''' Saves the race and, when online transmission is on, regenerates the XML and delivers it.
    ''' GuardarEstadoCiclismo writes KmActual and CodEstadoCarrera back and saves again.
    ''' SalvaPartidoEnLaBase runs only when bEntornoPruebas is 0.
    ''' </summary>
    Public Sub EnviarCiclismo()
        Dim szHoraCad As String
        Dim sCodError As String
        Dim nStatus As Int32
        Dim ii As Int32

        SalvarCopiaPartido()

        szHoraCad = Format(My.Computer.Clock.LocalTime.Hour, "00") & "_" & Format(My.Computer.Clock.LocalTime.Minute, "00") & "_" & Format(My.Computer.Clock.LocalTime.Second, "00")

        Call GuardarEstadoCiclismo()

        If bEntornoPruebas = 0 Then
            Call SalvaPartidoEnLaBase()
        End If

        If bTransmisionOnLine = True Then
            NumeroArchivosTransmitir = 1
            ' ConvertirEtapaXml_Twitt writes the files and fills strIdiomasNarracion(n).Fichero
            ' and ArchivoXml, which the delivery loop below reads, so it has to run first.
            Call ConvertirEtapaXml_Twitt(ArchivoXml)
            'crear archivos de datos tennis, ciclismo, formula 1 ...

            If TipoEnvio = TIPO_REMOTO Then 'Fichero Normal ---------------------------------------------
                ' With TipoEnvio equal to TIPO_REMOTO the file is only flagged through
                ' bTransmitir. Nothing is copied here, and the counters and labels further down
                ' are skipped on this path.
                bTransmitir = True
            Else 'Archivos Remotos-----------------------------------------------------------
                'Comprobar si hay directorio de envio remoto     
                If DirectorioOnline = "" Then
                    ' An empty DirectorioOnline stops delivery with an error box. The status
                    ' labels below are still refreshed afterwards.
                    MsgBox(MensajesMotor(71), MsgBoxStyle.Critical, MensajesMotor(14))
                Else
                    Try
                        ' One delivery per entry from 0 to NumeroIdiomas - 1.
                        ' ConvertirEtapaXml_Twitt sets NumeroIdiomas to 1, so only entry 0 is
                        ' sent.
                        For nStatus = 0 To (NumeroIdiomas) - 1 'bucle de envios por cada idioma
                            'Mirar si idiomas o solo idioma por defecto
                            If InStr(UCase(DirectorioOnline), "REMOTO") > 0 Then
                                sCodError = ""
                                ' When the directory name contains "REMOTO" in any letter case,
                                ' each file is queued through SalvarFicheroAEnviar instead of
                                ' being copied. A non-zero return counts as a failed send, and
                                ' sCodError carries the reason.
                                ii = SalvarFicheroAEnviar(idTransmisor, strIdiomasNarracion(nStatus).Fichero, sCodError)

                                If ii <> 0 Then 'error en la carga de ficheros
                                    sCodError = "ERROR al guardar en Envios Remotos el archivo " & ArchivoXml & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & sCodError
                                    MsgBox(sCodError, vbCritical, "Atencion")
                                    sEnvios.NEnviosMal = sEnvios.NEnviosMal + 1
                                Else
                                    sEnvios.NEnviosOK = sEnvios.NEnviosOK + 1
                                    sEnvios.HoraUltimo = Format(My.Computer.Clock.LocalTime.Hour, "00") & ":" & Format(My.Computer.Clock.LocalTime.Minute, "00") & ":" & Format(My.Computer.Clock.LocalTime.Second, "00")
                                End If
                            Else
                                Try
                                    ' Plain folder delivery overwrites any file with the same name
                                    ' in DirectorioOnline. A failed copy is counted and shown, and
                                    ' the loop moves on to the next language.
                                    My.Computer.FileSystem.CopyFile(strIdiomasNarracion(nStatus).Fichero, _
                                                                    DirectorioOnline & "\" & strIdiomasNarracion(nStatus).ArchivoXml, _
                                                                    True)
                                    sEnvios.NEnviosOK = sEnvios.NEnviosOK + 1
                                    sEnvios.HoraUltimo = Format(My.Computer.Clock.LocalTime.Hour, "00") & ":" & Format(My.Computer.Clock.LocalTime.Minute, "00") & ":" & Format(My.Computer.Clock.LocalTime.Second, "00")
                                Catch ex As Exception
                                    sEnvios.NEnviosMal = sEnvios.NEnviosMal + 1
                                    MsgBox(MensajesMotor(18) & ": " & strIdiomasNarracion(nStatus).Fichero & " --> " & DirectorioOnline & strIdiomasNarracion(nStatus).ArchivoXml & ", Err: " & ex.ToString, MsgBoxStyle.Critical, MensajesMotor(14))
                                End Try
                            End If
                        Next
                    Catch
                    End Try
                End If

                Try
                    ' The labels on FrmTextC show cumulative OK and failed counts and the time of
                    ' the last success. TDesdeEnvio is reset, and any error while updating the
                    ' form is ignored.
                    FrmTextC.Label14.Text = MensajesMotor(217) & ": " & Trim(sEnvios.NEnviosOK)
                    FrmTextC.Label15.Text = MensajesMotor(218) & ": " & Trim(sEnvios.NEnviosMal)
                    FrmTextC.Label16.Text = MensajesMotor(219) & ": " & Trim(sEnvios.HoraUltimo)
                    TDesdeEnvio = 0
                Catch
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the current km and race state from the globals back into the DatosGenerales header
    ''' row, then saves a copy. With no header row, only the save happens.
    ''' </summary>
    Public Sub GuardarEstadoCiclismo()
        Dim wTable As DataTable
        Dim sCondi As String
        Dim Rows() As DataRow

        wTable = DsBaseDatos.Tables("DatosGenerales")
        sCondi = "IdDeporte > 0"
        Rows = wTable.Select(sCondi)
        If Rows.Count > 0 Then
            Rows(0).Item("KMActual") = KmActual
            Rows(0).Item("CodCarrera") = CodEstadoCarrera

        End If
        SalvarCopiaPartido()

    End Sub
    ''' <summary>
    ''' Returns the label of classification lIdClf from Itos, deleted rows included. IDs missing
    ''' from Itos fall back by range: 5000 and above get MensajesCiclismo(12), 1000 to 4999 get the
    ''' current sClfElegida, and lower ones get "". These are the ranges GetNewClfIF assigns to
    ''' derived classifications.
    ''' </summary>
    Public Function GetDescripcionFromItos(ByVal lIdClf As Int32) As String
        Dim wTableOpciones As DataTable
        Dim szCondicion As String
        Dim Rows() As DataRow

        wTableOpciones = DsBaseDatos.Tables("Itos")
        szCondicion = "ID = " & Trim(lIdClf)

        Rows = wTableOpciones.Select(szCondicion)
        If Rows.Count > 0 Then
            Return Trim(Rows(0).Item("Descripcion"))
        Else
            If lIdClf >= 5000 Then
                Return MensajesCiclismo(12)
            ElseIf lIdClf >= 1000 Then
                Return sClfElegida
            Else
                Return ""
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns Itos.Tipo for the ID, deleted rows included, or 0 when it is absent. The trimmed
    ''' string is converted implicitly to Int16.
    ''' </summary>
    Public Function GetTipoFromItos(ByVal lIdClf As Int32) As Int16
        Dim wTableOpciones As DataTable
        Dim szCondicion As String
        Dim Rows() As DataRow

        wTableOpciones = DsBaseDatos.Tables("Itos")
        szCondicion = "ID = " & Trim(lIdClf)

        Rows = wTableOpciones.Select(szCondicion)
        If Rows.Count > 0 Then
            Return Trim(Rows(0).Item("Tipo"))
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Returns the classification's kilometre from Itos, deleted rows included, or 0 when it is
    ''' absent.
    ''' </summary>
    Public Function GetKmFromItos(ByVal lIdClf As Int32) As Int16
        Dim wTableOpciones As DataTable
        Dim szCondicion As String
        Dim Rows() As DataRow

        wTableOpciones = DsBaseDatos.Tables("Itos")
        szCondicion = "ID = " & Trim(lIdClf)

        Rows = wTableOpciones.Select(szCondicion)
        If Rows.Count > 0 Then
            Return CShort(Rows(0).Item("Km"))
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Logs a situation as a film entry with event code 13, the current km, the situation ID in C1
    ''' and the remaining distance in C5, then saves. Xml_PeliculaCiclismo_s routes code 13 to
    ''' IncluirSituacionXMLPelicula, which reads C1 as the IDSituacion. ID 0 is ignored.
    ''' </summary>
    Public Sub AnadirSituacionAPelicula(ByVal lIdSituacion As Int32)

        If lIdSituacion = 0 Then Exit Sub

        ResetAccion()
        sJugada.Hch = 13
        sJugada.Vuelta = KmActual
        sJugada.C1 = lIdSituacion
        ' Remaining distance, e.g. NKMs 180 at KmActual 45 gives 135.
        sJugada.C5 = NKMs - KmActual
        sJugada.Coment = ""
        sJugada.idIdioma = IdiomaDoc

        ' Race state 0 stores Vuelta -1, which IncluirSituacionXMLPelicula writes as an empty KA.
        If CodEstadoCarrera = 0 Then sJugada.Vuelta = -1
        GrabarJugada()
        SalvarCopiaPartido()

    End Sub
    ''' <summary>
    ''' Logs a classification as film event 14, with its ID in C1 and its label in Coment, then
    ''' saves. In race type 2 the entry is stamped with KmActual, KmClfContrareloj in C4 and
    ''' NumParticipantes minus KmActual in C5, and its type comes from the ID range. Other races
    ''' take the km from Itos and skip the write when a live event 14 already exists for the same
    ''' classification.
    ''' </summary>
    Public Sub AnadirClasificacionAPelicula(ByVal lIdClasificacion As Int32)
        Dim NoHacerNada As Boolean

        NoHacerNada = False

        ResetAccion()
        sJugada.Hch = 14
        sJugada.C1 = lIdClasificacion 'itos.ID
        If iTipoCarrera = 2 Then
            sJugada.Vuelta = KmActual
            sJugada.C4 = KmClfContrareloj
            sJugada.C5 = NumParticipantes - sJugada.Vuelta

            NoHacerNada = False
            ' Derived IDs of 1000 and above are not in Itos, so their type is chosen by range
            ' instead of looked up. On this path NoHacerNada stays False, so the same
            ' classification can be logged more than once.
            If lIdClasificacion >= 5000 Then
                sJugada.C3 = 7 ' Abandono
            ElseIf lIdClasificacion >= 1000 Then
                sJugada.C3 = 4 'Manual
            Else
                sJugada.C3 = GetTipoFromItos(lIdClasificacion)
            End If
        Else
            sJugada.Vuelta = GetKmFromItos(lIdClasificacion)
            sJugada.C5 = NKMs - sJugada.Vuelta

            ' Race state 7 pins the entry to the end: Vuelta 9999 sorts after every real km in the
            ' film, and C5 0 means no distance left. IncluirClasificacionXMLPelicula then writes
            ' C4 as KA with an empty KF.
            If CodEstadoCarrera = 7 Then
                sJugada.Vuelta = 9999
                sJugada.C5 = 0
            End If
            sJugada.C3 = GetTipoFromItos(lIdClasificacion)
            NoHacerNada = CheckIfClfYaAnadida(lIdClasificacion)

            ' Types 5 and 6 record the full race distance in C4, which
            ' IncluirClasificacionXMLPelicula emits as KA when Vuelta is 9999 or below 1.
            If sJugada.C3 = 5 Or sJugada.C3 = 6 Then
                sJugada.C4 = NKMs
            End If
        End If

        sJugada.Coment = GetDescripcionFromItos(lIdClasificacion)

        If Not NoHacerNada Then
            GrabarJugada()
            SalvarCopiaPartido()
        End If

    End Sub
    ''' <summary>
    ''' Writes one film entry for a situation: a Pelicula element followed by one GRP child per live
    ''' group of situation C1, in group order. Nothing is written when the situation has no live
    ''' groups. C2 is the live group count at write time, not the stored C2.
    ''' </summary>
    Public Sub IncluirSituacionXMLPelicula(ByVal wrow As DataRow, ByVal sIdioma As String)
        Dim sLinea As String
        Dim szCondicion, szOrden As String
        Dim wRowsG() As DataRow
        Dim wTable As DataTable
        Dim j As Int16

        wTable = DsBaseDatos.Tables("Grupos")
        szCondicion = "Borrado  = 0 AND IDSituacion = " & Trim(wrow("C1"))
        szOrden = "IDGrupo"

        wRowsG = wTable.Select(szCondicion, szOrden)
        If wRowsG.Count > 0 Then
            sLinea = "<Pelicula ID= """ & Trim(wrow("ID")) & """ "
            ' Vuelta below 1 or equal to 9999, the markers set by AnadirSituacionAPelicula and
            ' AnadirClasificacionAPelicula, gives an empty KA.
            If wrow("Vuelta") < 1 Or wrow("Vuelta") = 9999 Then
                sLinea = sLinea & "KA=""" & """ "
            Else
                sLinea = sLinea & "KA=""" & Trim(wrow("Vuelta")) & """ "
            End If

            sLinea = sLinea & "KF=""" & Trim(wrow("C5")) & """ "
            sLinea = sLinea & "HCH=""" & Trim(wrow("IDEvento")) & """ "
            sLinea = sLinea & "C1=""" & Trim(wrow("C1")) & """ "
            sLinea = sLinea & "C2=""" & Trim(wRowsG.Count) & """ "
            sLinea = sLinea & "C3=""" & Trim(wrow("C3")) & """ "
            sLinea = sLinea & "C4=""" & Trim(wrow("C4")) & """ "
            sLinea = sLinea & "C5=""" & Trim(wrow("C5")) & """ "
            sLinea = sLinea & "IDM=""" & Trim(sIdioma) & """ "
            ' If the UTC or UTCOffset column is absent or cannot be turned into text, both
            ' attributes are written empty instead of the entry being abandoned.
            Try
                sLinea = sLinea & "TUTC=""" & Trim(wrow("UTC")) & """ " & "UTCOFF=""" & Trim(wrow("UTCOffset")) & """ "
            Catch ex As Exception
                sLinea = sLinea & "TUTC=""" & """ "
                sLinea = sLinea & "UTCOFF=""" & """ "
            End Try

            If Not IsDBNull(wrow("Comentario")) Then
                ' FormatearCaracteresRaros prepares the comment text for the CM attribute.
                sLinea = sLinea & "CM=""" & FormatearCaracteresRaros(Trim(wrow("Comentario"))) & """ "
            Else
                sLinea = sLinea & "CM=""" & """ "
            End If
            sLinea = sLinea & " >"
            streamWriter.WriteLine(sLinea)


            For j = 0 To UBound(wRowsG)
                sLinea = "<GRP ID=""" & Trim(wRowsG(j).Item("IDGrupo")) & """ "
                sLinea = sLinea & "A1=""" & Trim(wRowsG(j).Item("NCrr")) & """ "
                sLinea = sLinea & "A2=""" & Trim(wRowsG(j).Item("Lider")) & """ "
                sLinea = sLinea & "A3=""" & Trim(wRowsG(j).Item("PPrincipal")) & """ "

                ' Gaps keep their stored short form with a "+" added, e.g. "01:20" becomes
                ' "+01:20". The LISTASIT section instead widens mm:ss to "+00:01:20".
                sLinea = sLinea & "A4=""" & GetDiferenciaSitFormateadaPel(wRowsG(j).Item("Diff")) & """ "
                sLinea = sLinea & "A5=""" & EscaparAtributoXml(Trim(wRowsG(j).Item("Componentes"))) & """ "
                sLinea = sLinea & "A6=""" & EscaparAtributoXml(Trim(wRowsG(j).Item("ComponentesEq"))) & """ "
                sLinea = sLinea & "A7=""" & Trim(wRowsG(j).Item("ComponentesPa")) & """ "
                sLinea = sLinea & "A8=""" & Trim(wRowsG(j).Item("ComponentesPacoi")) & """ "
                sLinea = sLinea & "A9=""" & Trim(wRowsG(j).Item("ComponentesNid")) & """ "

                sLinea = sLinea & " />"
                streamWriter.WriteLine(sLinea)

            Next

            sLinea = "</Pelicula>"
            streamWriter.WriteLine(sLinea)

        End If

    End Sub
    ''' <summary>
    ''' Writes a classification film entry: a Pelicula element plus one GRP per live Clasificacion
    ''' row of classification C1, ordered by Puesto and identified by that position. Nothing is
    ''' written for a classification with no live rows.
    ''' </summary>
    Public Sub IncluirClasificacionXMLPelicula(ByVal wRow As DataRow, ByVal sIdioma As String)
        Dim sLinea As String
        Dim szCondicion, szOrden As String
        Dim wRowA() As DataRow
        Dim wTable As DataTable
        Dim j As Int16

        wTable = DsBaseDatos.Tables("Clasificacion")
        szCondicion = "Borrado  = 0 AND IDClf = " & Trim(wRow("C1"))
        szOrden = "Puesto"

        wRowA = wTable.Select(szCondicion, szOrden)
        If wRowA.Count > 0 Then
            sLinea = "<Pelicula ID= """ & Trim(wRow("ID")) & """ "
            ' Only a non-type-2 race with a real km uses Vuelta and C5 for KA and KF. Every other
            ' branch writes C4 as KA with an empty KF; C4 is where AnadirClasificacionAPelicula
            ' stored KmClfContrareloj or NKMs.
            If wRow("Vuelta") < 1 Or wRow("Vuelta") = 9999 Then
                If iTipoCarrera = 2 Then
                    sLinea = sLinea & "KA=""" & Trim(wRow("C4")) & """ "
                    sLinea = sLinea & "KF=""" & """ "
                Else
                    sLinea = sLinea & "KA=""" & Trim(wRow("C4")) & """ "
                    sLinea = sLinea & "KF=""" & """ "
                End If

            Else
                If iTipoCarrera = 2 Then
                    sLinea = sLinea & "KA=""" & Trim(wRow("C4")) & """ "
                    sLinea = sLinea & "KF=""" & """ "
                Else
                    sLinea = sLinea & "KA=""" & Trim(wRow("Vuelta")) & """ "
                    sLinea = sLinea & "KF=""" & Trim(wRow("C5")) & """ "
                End If
            End If
            sLinea = sLinea & "HCH=""" & Trim(wRow("IDEvento")) & """ "
            sLinea = sLinea & "C1=""" & Trim(wRow("C1")) & """ "
            sLinea = sLinea & "C2=""" & Trim(wRowA.Count) & """ "
            sLinea = sLinea & "C3=""" & Trim(wRow("C3")) & """ "
            ' C4 itself is written empty; where it is needed, its value already appears as KA.
            sLinea = sLinea & "C4=""" & """ "
            sLinea = sLinea & "C5=""" & Trim(wRow("C5")) & """ "
            sLinea = sLinea & "IDM=""" & Trim(sIdioma) & """ "
            Try
                sLinea = sLinea & "TUTC=""" & Trim(wRow("UTC")) & """ " & "UTCOFF=""" & Trim(wRow("UTCOffset")) & """ "
            Catch ex As Exception
                sLinea = sLinea & "TUTC=""" & """ "
                sLinea = sLinea & "UTCOFF=""" & """ "
            End Try

            If Not IsDBNull(wRow("Comentario")) Then
                sLinea = sLinea & "CM=""" & FormatearCaracteresRaros(Trim(wRow("Comentario"))) & """ "
            Else
                sLinea = sLinea & "CM=""" & """ "
            End If
            sLinea = sLinea & " >"
            streamWriter.WriteLine(sLinea)


            For j = 0 To UBound(wRowA)
                sLinea = "<GRP ID=""" & Trim(wRowA(j).Item("Puesto")) & """ "
                sLinea = sLinea & "A1=""" & Trim(wRowA(j).Item("Nombre")) & """ "
                sLinea = sLinea & "A2=""" & Trim(wRowA(j).Item("Pais")) & """ "
                sLinea = sLinea & "A3=""" & Trim(wRowA(j).Item("NombreEquipo")) & """ "

                ' The film entry's C3 holds the classification type. Types 1 to 3 get a points
                ' suffix, e.g. Diferencia "25" becomes "25 Puntos". Every other type goes through
                ' GetDiferenciaClfFormateada, so cases 4 to 7 and Else produce the same text.
                Select Case wRow("C3")
                    Case 1, 2, 3
                        sLinea = sLinea & "A4=""" & Trim(wRowA(j).Item("Diferencia")) & " Puntos""" & " "

                    Case 4, 5, 6, 7
                        sLinea = sLinea & "A4=""" & GetDiferenciaClfFormateada(wRowA(j).Item("Diferencia"), wRowA(j).Item("Puesto")) & """ "
                    Case Else
                        sLinea = sLinea & "A4=""" & GetDiferenciaClfFormateada(wRowA(j).Item("Diferencia"), wRowA(j).Item("Puesto")) & """ "
                End Select

                ' Team rows carry Dorsal 0, so A5 is left empty for them.
                If wRowA(j).Item("Dorsal") = 0 Then
                    sLinea = sLinea & "A5=""" & """ "
                Else
                    sLinea = sLinea & "A5=""" & Trim(wRowA(j).Item("Dorsal")) & """ "
                End If

                ' A6 and A7 are written as empty attributes, so each GRP keeps the same A1 to A9
                ' attribute set as the situation entries.
                sLinea = sLinea & "A6=""" & """ "
                sLinea = sLinea & "A7=""" & """ "
                sLinea = sLinea & "A8=""" & Trim(wRowA(j).Item("PaisCoi")) & """ "
                sLinea = sLinea & "A9=""" & Trim(wRowA(j).Item("NIDJugador")) & """ "

                sLinea = sLinea & " />"
                streamWriter.WriteLine(sLinea)

            Next

            sLinea = "</Pelicula>"
            streamWriter.WriteLine(sLinea)

        End If


    End Sub
    ''' <summary>
    ''' True when a live film entry with event code 14 already points at classification lIdClf in
    ''' C1. AnadirClasificacionAPelicula uses it to avoid logging the same classification twice.
    ''' </summary>
    Public Function CheckIfClfYaAnadida(ByVal lIdClf As Int16) As Boolean
        Dim wTable As DataTable
        Dim szCondicion As String
        Dim Rows() As DataRow


        wTable = DsBaseDatos.Tables("Pelicula")
        szCondicion = "Borrado  = 0 AND IDEvento = " & Trim(14) & " AND C1= " & Trim(lIdClf)

        Rows = wTable.Select(szCondicion)
        If Rows.Count = 0 Then
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Counts live riders as the number of Corredores rows with Borrado = 0, returned as Int16.
    ''' </summary>
    Public Function GetNumeroCorredores() As Int16
        Dim wTable As DataTable
        Dim szCondicion As String
        Dim Rows() As DataRow


        wTable = DsBaseDatos.Tables("Corredores")
        szCondicion = "SELECT count(*) FROM Corredores WHERE Borrado = 0"
        szCondicion = "Borrado = 0"

        Rows = wTable.Select(szCondicion)
        Return Rows.Count

    End Function

    ''' <summary>
    ''' Counts live teams as the number of Equipos rows with Borrado = 0, returned as Int16.
    ''' </summary>
    Public Function GetNumeroEquipos() As Int16
        Dim wTable As DataTable
        Dim szCondicion As String
        Dim Rows() As DataRow


        wTable = DsBaseDatos.Tables("Equipos")
        szCondicion = "SELECT COUNT(*) FROM Equipos WHERE Borrado = 0"
        szCondicion = "Borrado = 0"

        Rows = wTable.Select(szCondicion)
        Return Rows.Count

    End Function
    ''' <summary>
    ''' Allocates the next IdClf for a derived classification in Clasificacion. When it continues an
    ''' existing series, it seeds the new ID with a copy of the previous rows. Type 4 uses IDs from
    ''' 1000 below 5000, type 7 starts at 5000, and other types look at IDs up to 5000 with a base
    ''' of 5000.
    ''' </summary>
    Public Function GetNewClfIF(ByVal iTipoClf As Int16) As Int16
        Dim wTable As DataTable
        Dim szCondicion, sOrden As String
        Dim Rows() As DataRow
        Dim iValorIn, iId, i, IdA As Int16
        Dim j, k As Int32

        Dim wrowActua As DataRow

        wTable = DsBaseDatos.Tables("Clasificacion")


        IdA = -1

        Select Case iTipoClf
            Case 4
                iValorIn = 1000
                szCondicion = "Borrado = 0 AND IdClf < 5000"
                sOrden = "IdClf DESC"
            Case 7
                iValorIn = 5000
                szCondicion = "Borrado = 0 AND IdClf >= 5000"
                sOrden = "IdClf DESC"
            Case Else
                iValorIn = 5000 'Normalmente deberia estar aqui
                szCondicion = "Borrado = 0 AND IdClf <= 5000"
                sOrden = "IdClf DESC"
        End Select

        Rows = wTable.Select(szCondicion, sOrden)

        ' Starts at the range base if nothing at or above it exists, otherwise takes the highest
        ' plus one. For type 4, a highest live IdClf of 1002 returns 1003, a highest of 12 returns
        ' 1000, and no rows returns 1000.
        If Rows.Count > 0 Then
            iId = CShort(Rows(0).Item("IdClf"))

            If iId < iValorIn Then
                iId = iValorIn
                IdA = -1
            Else
                ' Continuing a series uses the global iClfOri as the origin; a fresh start leaves
                ' IdA at -1 and creates no rows.
                IdA = iClfOri
                iId = iId + 1
            End If
        Else
            IdA = -1
            iId = iValorIn
        End If

        ' The return value is fixed here; the copy below does not change it.
        GetNewClfIF = iId

        If IdA > 0 Then
            szCondicion = "Borrado = 0 AND IdOri = " & Trim(IdA)
            sOrden = "IdClf DESC"


            ' Rows still holds the first query, so i is the highest IdClf found there, which is
            ' the classification being superseded (1002 in the example above).
            If Rows.Count > 0 Then
                i = CShort(Rows(0).Item("IdClf"))
            Else
                i = -1
            End If

            szCondicion = "Borrado = 0 And IdClf = " & Trim(i)
            sOrden = "IdClf DESC"

            Rows = wTable.Select(szCondicion, sOrden)
            ' Each live row of that classification is copied column by column into a new row under
            ' the new IdClf, so positions, names, differences and IdOri carry over. The old rows
            ' stay live under their old ID.
            For k = 0 To UBound(Rows)
                wrowActua = wTable.NewRow
                InicializarRowDS(wrowActua)

                For j = 0 To Rows(k).Table.Columns.Count - 1
                    wrowActua(j) = Rows(k).Item(j)
                Next
                wrowActua("idClf") = iId
                wTable.Rows.Add(wrowActua)
            Next
        End If

    End Function
    ''' <summary>
    ''' Returns the newest IdClf of the derived series whose IdOri is iIdOri, or 0 when none exists.
    ''' Xml_Datos_ItosCiclismo_s uses it to list the latest copy of a type 4 or 7 classification.
    ''' </summary>
    Public Function GetIdClfaListar(ByVal iIdOri As Int32) As Int32
        Dim wTable As DataTable
        Dim szCondicion, sOrden As String
        Dim Rows() As DataRow


        wTable = DsBaseDatos.Tables("Clasificacion")
        szCondicion = "Borrado = 0 AND IdOri = " & Trim(iIdOri)
        sOrden = "IdClf DESC"


        Rows = wTable.Select(szCondicion, sOrden)
        If Rows.Count > 0 Then
            Return CInt(Rows(0).Item("IdClf"))
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Returns the input when it is a 24-hour "HH:MM" value and "" otherwise. For example, "09:05"
    ''' and "23:59" pass, while "24:00", "9:05" and "12:60" give "".
    ''' </summary>
    Public Function CheckSiHoraValida(ByVal sHri As String) As String
        Dim sHra As String

        sHra = ""

        If Len(sHri) <> 5 Then
            sHra = ""
        Else
            If Mid(sHri, 3, 1) <> ":" Then
                sHra = ""
            Else
                If Mid(sHri, 3, 1) <> ":" Then
                    sHra = ""
                Else
                    If CShort(Mid(sHri, 1, 2)) >= 24 Then
                        sHra = ""
                    Else
                        If CShort(Mid(sHri, 4, 2)) >= 60 Then
                            sHra = ""

                        Else
                            sHra = sHri

                        End If
                    End If
                End If
            End If
        End If

        Return sHra

    End Function
    ''' <summary>
    ''' Returns the time elapsed since the start time HRI of the current Jornada as "HH:MM:SS". It
    ''' returns "" when HRI is empty, "0" or unreadable, because the Catch covers every step.
    ''' </summary>
    Public Function GetTiempoCarrera() As String
        Dim szHRI, stLocal As String
        Dim lSegsI, lSegsLCl, lTransco As Int32
        Try

            szHRI = GetColDeTabla("DatosGenerales", "HRI", "Jornada = " & Trim(Jornada))
            If szHRI = "" Or szHRI = "0" Then
                Return ""
            End If

            ' HRI is parsed by position as "HH:MM", e.g. "22:30" gives 81000 seconds. Any seconds
            ' part in HRI is ignored.
            lSegsI = CShort(Mid(szHRI, 1, 2)) * 3600 + CShort(Mid(szHRI, 4, 2)) * 60

            Dim Ahora As Date = My.Computer.Clock.LocalTime
            lSegsLCl = Ahora.Hour * 3600
            lSegsLCl = lSegsLCl + (Ahora.Minute * 60)
            lSegsLCl = lSegsLCl + Ahora.Second

            ' A clock earlier than the start is taken as the next day. With a start of 22:30 and a
            ' clock of 01:15:20: 4520 + 86400 - 81000 = 9920 seconds, formatted as 02:45:20.
            If lSegsLCl < lSegsI Then lSegsLCl = lSegsLCl + 86400

            lTransco = lSegsLCl - lSegsI

            stLocal = Format(lTransco \ 3600, "00")
            lTransco = lTransco Mod 3600
            stLocal = stLocal & ":" & Format(lTransco \ 60, "00")
            lTransco = lTransco Mod 60
            stLocal = stLocal & ":" & Format(lTransco, "00")

            Return stLocal
        Catch ex As Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Refills the list box with two fixed entries, then every live team sorted by name, shown as
    ''' "SHORT - Full name" with CodigoEquipo as the value. ListarCorredores treats the fixed values
    ''' 0 and -1 as all riders by bib and all riders by name.
    ''' </summary>
    Public Sub ListarEquiposCiclismo(ByVal LstControl As ListBox)
        Dim NbEq, szCondicion, szOrden As String
        Dim i As Int16
        Dim wTable As DataTable


        wTable = DsBaseDatos.Tables("Equipos")
        szCondicion = "Borrado = 0"
        szOrden = "NombreEquipo"

        Dim Rows() As DataRow = wTable.Select(szCondicion, szOrden)


        LstControl.Items.Clear()

        ' The fixed entries are added first, so they always sit at indexes 0 and 1 ahead of the
        ' teams.
        LstControl.Items.Add(New ELista(MensajesCiclismo(4), 0, ""))
        LstControl.Items.Add(New ELista(MensajesCiclismo(139), -1, ""))

        For i = 0 To UBound(Rows)
            NbEq = Trim(Rows(i).Item("NombreCortoEquipo")) & " - " & Trim(Rows(i).Item("NombreEquipo"))

            LstControl.Items.Add(New ELista(NbEq, CInt(Rows(i).Item("CodigoEquipo")), ""))
        Next


    End Sub
    ''' <summary>
    ''' Fills the list box with live riders. lCodEq -1 lists all riders sorted by name, short or
    ''' full per bNbCorto; 0 lists all by bib; any other value lists that team by bib. Each entry
    ''' shows e.g. "007-Name(TEAM)" and carries NIDJugador plus the padded bib.
    ''' </summary>
    Public Sub ListarCorredores(ByVal LstControl As ListBox, ByVal lCodEq As Int32, ByVal bNbCorto As Boolean)
        Dim szCondicion, szOrden, Dorsal As String
        Dim i As Int16
        Dim wTable As DataTable


        wTable = DsBaseDatos.Tables("Corredores")
        szCondicion = "Borrado = 0"

        Select Case lCodEq
            Case -1
                If bNbCorto = True Then szOrden = "NombreCorto" Else szOrden = "Jugador"
            Case 0
                szOrden = "Dorsal"
            Case Else
                szCondicion = szCondicion & "  AND CodigoEquipo = " & Trim(lCodEq)
                szOrden = "Dorsal"
        End Select

        Dim Rows() As DataRow = wTable.Select(szCondicion, szOrden)


        LstControl.Items.Clear()

        For i = 0 To UBound(Rows)
            ' Bibs are zero-padded to three digits, so 7 shows as "007"; bibs above 999 print in
            ' full.
            Dorsal = Format(Rows(i).Item("Dorsal"), "000") & "-"
            If bNbCorto = True Then Dorsal = Dorsal & Trim(Rows(i).Item("NombreCorto")) Else Dorsal = Dorsal & Trim(Rows(i).Item("Jugador"))
            Dorsal = Dorsal & "(" & Trim(Rows(i).Item("NomCortoEquipo")) & ")"
            LstControl.Items.Add(New ELista(Dorsal, CInt(Rows(i).Item("NIDJugador")), Format(Rows(i).Item("Dorsal"), "000")))
        Next


    End Sub
    ''' <summary>
    ''' Returns the rider's name, short when iCorto is 1, and fills country, short team, COI code
    ''' and bib through the ByRef arguments. When the rider is unknown or any read fails, every
    ''' output is reset to "" or 0, so callers never keep values from an earlier call.
    ''' </summary>
    Public Function GetDatosCorredor(ByVal lNidC As Int32, ByVal iCorto As Int16, _
                                     ByRef sPais As String, ByRef sEq As String, _
                                     ByRef iDor As Int16, ByRef sPaisCoi As String) As String
        Dim wTable As DataTable
        Dim Sql, sNb As String

        wTable = DsBaseDatos.Tables("Corredores")

        sNb = ""
        Sql = "NIDJugador = " & Trim(lNidC)
        Dim Rows() As DataRow = wTable.Select(Sql)

        Try
            If Rows.Count > 0 Then
                If iCorto = 1 Then
                    sNb = Rows(0).Item("NombreCorto")
                Else
                    sNb = Rows(0).Item("Jugador")
                End If
                sEq = Trim(Rows(0).Item("NomCortoEquipo"))
                sPais = Trim(Rows(0).Item("Pais"))
                sPaisCoi = Trim(Rows(0).Item("PaisCOI"))
                iDor = CShort(Rows(0).Item("Dorsal"))
            Else
                sNb = ""
                iDor = 0
                sPais = ""
                sPaisCoi = ""
                sEq = ""
            End If
        Catch Exc As Exception
            iDor = 0
            sPais = ""
            sPaisCoi = ""
            sEq = ""
            sNb = ""
        End Try

        Return sNb

    End Function
    ''' <summary>
    ''' Validates a minutes:seconds gap. The text before the first colon and the text after it must
    ''' both be numeric and at most 60, and the digits together must not be zero. For example,
    ''' "05:30" passes, "00:00" fails as zero, "05:61" fails, and "530" fails for lacking a colon.
    ''' </summary>
    Public Function ComprobarTiempoMinutosSegundos(ByVal szTiempo As String) As Boolean
        Dim nn As Int16
        Dim cCad As String

        nn = InStr(szTiempo, ":")
        If nn > 0 Then
            cCad = Mid(szTiempo, 1, nn - 1)
            If IsNumeric(cCad) = True Then

                If CShort(cCad) > 60 Then
                    Return False

                Else
                    cCad = Mid(szTiempo, nn + 1)
                    If IsNumeric(cCad) = True Then
                        If CShort(cCad) > 60 Then
                            Return False
                        Else
                            ' With the colon removed, the remaining digits are read as one number
                            ' to reject an all-zero time; e.g. "00:00" gives 0.
                            cCad = Replace(szTiempo, ":", "")
                            If CShort(cCad) = 0 Then
                                Return False
                            Else
                                Return True
                            End If
                        End If

                    Else
                        Return False
                    End If
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Returns the NID stored as leader of classification idClf, or 0 when Lideres has no row for
    ''' it. Borrado is not checked.
    ''' </summary>
    Public Function GetLiderID(ByVal idClf As Int16) As Int32
        Dim wTable As DataTable
        Dim szCondicion As String
        Dim wRow() As DataRow

        wTable = DsBaseDatos.Tables("Lideres")
        szCondicion = "IDCLF = " & Trim(idClf)
        wRow = wTable.Select(szCondicion)
        If wRow.Count > 0 Then
            Return CInt(wRow(0).Item("NID"))
        Else
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Loads leaders from an XML file. Each JOR element whose ID attribute is 999999 holds
    ''' classification nodes. For classifications 1, 2, 3 and 5, the first child whose ID is 1 is
    ''' stored in Lideres through IncluirLiderEnBase. A missing file, or any load or parse error,
    ''' shows a message, and rows stored before an error stay in place.
    ''' </summary>
    Public Sub CargarLideresDeCGF(ByVal szFileCGF As String)


        If My.Computer.FileSystem.FileExists(szFileCGF) = False Then
            MsgBox(MensajesMotor(350) & ": " & szFileCGF, MsgBoxStyle.Critical, "ATENCION")
        Else
            Dim lIdeClf, lNidEq As Int32
            Dim lNid, lDor As Int32
            Dim nClf, nJor, nPu, i, j As Int16
            Dim INew, jNew As Int16
            Dim sC3, sPa, sCOI, sE As String
            XmlCMP = New Xml.XmlDocument
            XmlCMP.XmlResolver = Nothing

            Try

                XmlCMP.Load(szFileCGF)

                XmlNodeList = XmlCMP.SelectNodes("*/JOR")

                nJor = XmlNodeList.Count
                If nJor <> 0 Then
                    i = XmlNodeList.Item(0).Attributes.Count
                End If

                For INew = 0 To nJor - 1
                    lIdeClf = CInt(Trim(XmlNodeList.Item(INew).SelectSingleNode("@ID").Value))
                    If lIdeClf = 999999 Then
                        'actualizacion
                        XmlNodos = XmlNodeList.Item(INew).ChildNodes
                        nClf = XmlNodos.Count

                        For jNew = 0 To nClf - 1
                            ' nClf is reused for the classification ID. VB evaluates a For loop's
                            ' bounds once on entry, so this does not change how many children are
                            ' visited.
                            nClf = CInt(Trim(XmlNodos.Item(jNew).SelectSingleNode("@ID").Value))
                            XmlPuestos = XmlNodos.Item(jNew).ChildNodes
                            i = XmlPuestos.Count

                            Select Case nClf
                                Case 1, 2, 3, 5
                                    ' The position loop stops at the first child with ID 1, so
                                    ' only one leader per classification is taken even if the file
                                    ' lists more.
                                    For j = 0 To i - 1
                                        nPu = CShort(Trim(XmlPuestos.Item(j).SelectSingleNode("@ID").Value))
                                        If nPu = 1 Then
                                            sE = Trim(XmlPuestos.Item(j).SelectSingleNode("@NJ").Value)
                                            sC3 = Trim(XmlPuestos.Item(j).SelectSingleNode("@CON3").Value)
                                            sPa = Trim(XmlPuestos.Item(j).SelectSingleNode("@PACOI").Value)
                                            sCOI = Trim(XmlPuestos.Item(j).SelectSingleNode("@NE").Value)
                                            ' CE, CJ and DO are trimmed strings converted
                                            ' implicitly to integers. A non-numeric value raises
                                            ' an exception that ends the whole load through the
                                            ' outer Catch.
                                            lNidEq = Trim(XmlPuestos.Item(j).SelectSingleNode("@CE").Value)
                                            lNid = Trim(XmlPuestos.Item(j).SelectSingleNode("@CJ").Value)
                                            lDor = Trim(XmlPuestos.Item(j).SelectSingleNode("@DO").Value)
                                            'incluir lider
                                            IncluirLiderEnBase(nClf, lNid, sE, lNidEq, sCOI, lDor, sC3, sPa)

                                            Exit For
                                        End If
                                    Next
                            End Select
                            XmlPuestos = Nothing

                        Next

                        XmlNodos = Nothing

                    End If

                Next
                XmlNodeList = Nothing

                XmlCMP = Nothing

            Catch Exc As Exception
                MsgBox(MensajesMotor(350) & ": " & szFileCGF, MsgBoxStyle.Critical, "ATENCION")

            End Try


        End If
    End Sub

    ''' <summary>
    ''' Inserts or updates the single Lideres row for classification idClf, so each classification
    ''' keeps one leader. Both team-name columns receive sEq. Any failure is reported with all
    ''' parameters in a message box instead of being passed to the caller.
    ''' </summary>
    Public Sub IncluirLiderEnBase(ByVal idClf As Int16, ByVal lNidC As Int32, ByVal sNB As String, _
                                  ByVal lNidEq As Int32, ByVal sEq As String, ByVal lDor As Int16, _
                                  ByVal sPa As String, ByVal sPaCoi As String)

        Dim wTable As DataTable
        Dim sCondi As String
        Dim wRow As DataRow

        wTable = DsBaseDatos.Tables("Lideres")

        Try

            sCondi = "IDCLF = " & Trim(idClf)
            Dim rows() As DataRow = wTable.Select(sCondi)

            If rows.Count > 0 Then
                ' The update path writes the same IDCLF back and resets Borrado to 0, so a
                ' soft-deleted leader row becomes live again.
                rows(0).Item("IDCLF") = idClf
                rows(0).Item("NID") = lNidC
                rows(0).Item("NB") = sNB
                rows(0).Item("NombreEquipo") = sEq
                rows(0).Item("NombreCortoEquipo") = sEq
                rows(0).Item("CodigoEquipo") = lNidEq
                rows(0).Item("Pais") = sPa
                rows(0).Item("Borrado") = 0
                rows(0).Item("PaisCOI") = sPaCoi
                rows(0).Item("Dorsal") = lDor
            Else
                wRow = wTable.NewRow
                InicializarRowDS(wRow)
                wRow.Item("IDCLF") = idClf
                wRow.Item("NID") = lNidC
                wRow.Item("NB") = sNB
                wRow.Item("NombreEquipo") = sEq
                wRow.Item("NombreCortoEquipo") = sEq
                wRow.Item("CodigoEquipo") = lNidEq
                wRow.Item("Pais") = sPa
                wRow.Item("Borrado") = 0
                wRow.Item("PaisCOI") = sPaCoi
                wRow.Item("Dorsal") = lDor
                wTable.Rows.Add(wRow)

            End If

        Catch ex As Exception
            MsgBox("Error IncluirLiderEnBase, Parametros, idClf = " & Trim(idClf) & ", IdCorredor = " & Trim(lNidC) & ", Nb Corredor : " & Trim(sNB) & ", Dorsal: " & Trim(CInt(lDor)) & _
                   ", Equipo : " & Trim(sEq) & ", idEquipo : " & Trim(lNidEq) & ", Pais(Coi): " & Trim(sPaCoi) & ", Pais: " & Trim(sPa), vbCritical, "ATENCION")

        End Try

    End Sub
    ''' <summary>
    ''' True only when the stored leader of idClf is rider lNidC.
    ''' </summary>
    Public Function CheckIfCorredorLider(ByVal idClf As Int16, ByVal lNidC As Int32) As Boolean
        Dim wTable As DataTable
        Dim sCondi As String
        Dim wRw() As DataRow

        wTable = DsBaseDatos.Tables("Lideres")
        sCondi = "IDCLF = " & Trim(idClf) & " AND NID = " & Trim(lNidC)
        wRw = wTable.Select(sCondi)

        If wRw.Count > 0 Then
            Return True
        Else
            Return False
        End If


    End Function
    ''' <summary>
    ''' Formats a classification gap for output. Position 1 keeps the raw value, zero gaps become
    ''' "m.t.", and others get a single leading "+" with a zero hour part dropped. For example,
    ''' "+00:01:23" and "00:01:23" both give "+01:23", "01:02:03" gives "+01:02:03", and "+1:02:03"
    ''' stays as it is.
    ''' </summary>
    Public Function GetDiferenciaClfFormateada(ByVal sTime As String, ByVal iPuesto As Int16) As String

        If iPuesto = 1 Then
            GetDiferenciaClfFormateada = sTime
            Exit Function
        End If

        ' Only these exact spellings count as zero; e.g. "0:00" falls through and becomes "+0:00".
        Select Case sTime
            Case "00:00", "00:00:00", "+00:00:00"
                GetDiferenciaClfFormateada = "m.t."
                Exit Function
            Case Else

        End Select

        If Mid(sTime, 1, 4) = "+00:" Then
            GetDiferenciaClfFormateada = "+" & Mid(sTime, 5)
        ElseIf Mid(sTime, 1, 3) = "00:" Then
            GetDiferenciaClfFormateada = "+" & Mid(sTime, 4)
        ElseIf Mid(sTime, 1, 1) = "+" Then
            GetDiferenciaClfFormateada = sTime
        Else
            GetDiferenciaClfFormateada = "+" & sTime
        End If


    End Function
    ''' <summary>
    ''' Formats a situation gap for LISTASIT. Empty text stays empty, mm:ss is widened to
    ''' "+00:mm:ss", and longer text just gets a "+". For example, "01:20" gives "+00:01:20" and
    ''' "1:01:20" gives "+1:01:20".
    ''' </summary>
    Public Function GetDiferenciaSitFormateada(ByVal sTime As String) As String

        If Trim(sTime) = "" Then
            GetDiferenciaSitFormateada = ""
            Exit Function
        Else
            If Len(sTime) = 5 Then
                'mm:ss
                GetDiferenciaSitFormateada = "+00:" & sTime
            Else
                GetDiferenciaSitFormateada = "+" & sTime
            End If
        End If

    End Function
    ''' <summary>
    ''' Film variant: every non-empty gap just gets a leading "+", so mm:ss stays short, e.g.
    ''' "01:20" gives "+01:20". Both length branches give the same result.
    ''' </summary>
    Public Function GetDiferenciaSitFormateadaPel(ByVal sTime As String) As String

        If Trim(sTime) = "" Then
            GetDiferenciaSitFormateadaPel = ""
            Exit Function
        Else
            If Len(sTime) = 5 Then
                'mm:ss
                GetDiferenciaSitFormateadaPel = "+" & sTime
            Else
                GetDiferenciaSitFormateadaPel = "+" & sTime
            End If
        End If

    End Function
    ''' <summary>
    ''' True when at least one live Itos row has type iTipo.
    ''' </summary>
    Public Function CheckIfExisteClf(ByVal iTipo As Int16) As Boolean
        Dim wTable As DataTable
        Dim sCondi As String
        Dim wRow() As DataRow

        wTable = DsBaseDatos.Tables("Itos")
        sCondi = "Borrado = 0 AND Tipo = " & Trim(iTipo)
        wRow = wTable.Select(sCondi)

        If wRow.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Builds the list of narration languages in strIdiomasNarracion. The first
    ''' NumeroIdiomasConfiguracion entries are left as configured. Each language code found in live
    ''' film entries that is not yet in slots 0 to 9 is appended after them with iTipo 1. If the
    ''' count is still 0, IdiomaDoc becomes the only entry.
    ''' </summary>
    Public Sub GetIdiomasNarracionCiclismo()
        Dim wTableTwitt As DataTable
        Dim i As Int16
        Dim j As Int16
        Dim SzOrdenar, sCondiTwitt As String
        Dim Rows() As DataRow
        Dim sIdioma As String

        wTableTwitt = DsBaseDatos.Tables("Pelicula")

        NumeroIdiomas = NumeroIdiomasConfiguracion 'por si no hubiera narraciones
        sCondiTwitt = "Borrado = 0"
        SzOrdenar = "CodigoIdioma"

        Rows = wTableTwitt.Select(sCondiTwitt, SzOrdenar)


        ' j is the next free slot, so the array needs room for the configured languages plus every
        ' new code. CheckIfIdiomaYaExiste only looks at the first ten slots.
        j = NumeroIdiomasConfiguracion
        sIdioma = "-1"
        For i = 0 To UBound(Rows)

            ' Rows come sorted by CodigoIdioma. Repeats are filtered by CheckIfIdiomaYaExiste,
            ' which also catches codes already present among the configured entries.
            If sIdioma <> Trim(Rows(i).Item("CodigoIdioma")) Then
                If Not CheckIfIdiomaYaExiste(Trim(Rows(i).Item("CodigoIdioma"))) Then
                    NumeroIdiomas = NumeroIdiomas + 1
                    strIdiomasNarracion(j).sidIdioma = Trim(Rows(i).Item("CodigoIdioma"))
                    strIdiomasNarracion(j).iTipo = 1
                    j = j + 1
                End If
            End If

        Next


        If NumeroIdiomas = 0 Then
            'no hay narraciones
            NumeroIdiomas = 1
            strIdiomasNarracion(0).sidIdioma = IdiomaDoc
            strIdiomasNarracion(0).iTipo = 1
        End If

    End Sub
    ''' <summary>
    ''' Linear search of slots 0 to 9 of strIdiomasNarracion by exact string match; a code held in a
    ''' later slot is reported as absent.
    ''' </summary>
    Public Function CheckIfIdiomaYaExiste(ByVal sIdioma As String) As Boolean
        Dim i As Int16

        CheckIfIdiomaYaExiste = False

        For i = 0 To 9
            If strIdiomasNarracion(i).sidIdioma = sIdioma Then
                CheckIfIdiomaYaExiste = True
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Writes a text film entry (event 20). The attribute element carries an empty CM and the
    ''' stored C2. The comment follows as raw text inside a CDATA section, so markup characters in
    ''' it are not escaped.
    ''' </summary>
    Public Sub IncluirTwittXMLPelicula(ByVal wRow As DataRow)
        Dim sLinea As String

        sLinea = "<Pelicula ID= """ & Trim(wRow("ID")) & """ "
        ' KA and KF follow the same rules as in IncluirClasificacionXMLPelicula: C4 as KA with an
        ' empty KF, unless a non-type-2 race has a real km.
        If wRow("Vuelta") < 1 Or wRow("Vuelta") = 9999 Then
            If iTipoCarrera = 2 Then
                sLinea = sLinea & "KA=""" & Trim(wRow("C4")) & """ "
                sLinea = sLinea & "KF=""" & """ "
            Else
                sLinea = sLinea & "KA=""" & Trim(wRow("C4")) & """ "
                sLinea = sLinea & "KF=""" & """ "
            End If

        Else
            If iTipoCarrera = 2 Then
                sLinea = sLinea & "KA=""" & Trim(wRow("C4")) & """ "
                sLinea = sLinea & "KF=""" & """ "
            Else
                sLinea = sLinea & "KA=""" & Trim(wRow("Vuelta")) & """ "
                sLinea = sLinea & "KF=""" & Trim(wRow("C5")) & """ "
            End If

        End If
        sLinea = sLinea & "HCH=""" & Trim(wRow("IDEvento")) & """ "
        sLinea = sLinea & "C1=""" & Trim(wRow("C1")) & """ "
        sLinea = sLinea & "C2=""" & Trim(wRow("C2")) & """ "
        sLinea = sLinea & "C3=""" & Trim(wRow("C3")) & """ "
        sLinea = sLinea & "C4=""" & """ "
        sLinea = sLinea & "C5=""" & Trim(wRow("C5")) & """ "
        sLinea = sLinea & "IDM=""" & Trim(Trim(wRow("CodigoIdioma"))) & """ "
        Try
            sLinea = sLinea & "TUTC=""" & Trim(wRow("UTC")) & """ " & "UTCOFF=""" & Trim(wRow("UTCOffset")) & """ "
        Catch ex As Exception
            sLinea = sLinea & "TUTC=""" & """ "
            sLinea = sLinea & "UTCOFF=""" & """ "

        End Try
        sLinea = sLinea & "CM=""" & """ "
        sLinea = sLinea & " >"
        streamWriter.WriteLine(sLinea)

        If Not IsDBNull(wRow("Comentario")) Then
            sLinea = "<![CDATA[" & Trim(wRow("Comentario")) & "]]>"
        Else
            sLinea = "<![CDATA[]]>"
        End If
        streamWriter.WriteLine(sLinea)

        sLinea = "</Pelicula>"
        streamWriter.WriteLine(sLinea)
    End Sub
    ''' <summary>
    ''' Writes the stage XML for each narration language as one UTF-8 file, with all sections
    ''' wrapped in a Partido root. The language list is rebuilt first, but NumeroIdiomas is then set
    ''' to 1, so only entry 0 (FichPOB under the POB_ names) is produced. The other branch names
    ''' files by replacing "POB_" with "PO" plus the language code.
    ''' </summary>
    Public Sub ConvertirEtapaXml_Twitt(ByVal FichPOB As String)
        Dim i As Int16
        Dim cad As String
        Dim sFich As String

        GetIdiomasNarracionCiclismo()
        NumeroIdiomas = 1

        For i = 0 To NumeroIdiomas - 1
            If i = 0 Then
                sFich = FichPOB
                strIdiomasNarracion(i).ArchivoXml = NombreArchivoXml
                ' The FG name pads the competition code to five digits, e.g. 123 gives
                ' "POB_00123.Xml".
                strIdiomasNarracion(i).ArchivoXmlFG = "POB_" & Format(CodigoCompeticion, "00000") & ".Xml"

            Else
                ' E.g. code "2" turns "POB_00123.Xml" into "PO2_00123.Xml"; the Binary compare
                ' makes the match case-sensitive.
                sFich = Replace(FichPOB, "POB_", "PO" & Trim(strIdiomasNarracion(i).sidIdioma) & "_", 1, -1, CompareMethod.Binary)
                strIdiomasNarracion(i).ArchivoXml = Replace(NombreArchivoXml, "POB_", "PO" & Trim(strIdiomasNarracion(i).sidIdioma) & "_", 1, -1, CompareMethod.Binary)
                strIdiomasNarracion(i).ArchivoXmlFG = "PO" & Trim(strIdiomasNarracion(i).sidIdioma) & "_" & Format(CodigoCompeticion, "00000") & ".Xml"

            End If

            ' Fichero is the path EnviarCiclismo later copies or queues.
            strIdiomasNarracion(i).Fichero = sFich

            Try

                ' The stream goes into the module-wide streamWriter, which every Xml_* writer and
                ' film helper appends to. False overwrites any existing file.
                streamWriter = New IO.StreamWriter(sFich, False, System.Text.Encoding.UTF8)

                cad = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
                streamWriter.WriteLine(cad)

                cad = "<Partido>"
                streamWriter.WriteLine(cad)

                ' The sections are written in a fixed order: header, classification lists,
                ' situations, leaders, film. The language passed to the header also decides its FN
                ' and FG names.
                Xml_Datos_GeneralesCiclismo_s(Trim(strIdiomasNarracion(i).sidIdioma))

                Xml_Datos_ItosCiclismo_s()
                Xml_Datos_SituacionCiclismo_s()

                Xml_Datos_Lideres_s()
                Xml_PeliculaCiclismo_s(strIdiomasNarracion(i).sidIdioma)

                cad = "</Partido>"
                streamWriter.WriteLine(cad)

                'limpia y cierra el stream
                streamWriter.Flush()
                streamWriter.Close()
                streamWriter = Nothing

            Catch ex As Exception
                ' On an error, the stream is closed, the exception is shown and the loop moves on
                ' to the next language.
                If streamWriter IsNot Nothing Then
                    Try
                        streamWriter.Close()
                    Catch
                    End Try
                    streamWriter = Nothing
                End If
                MsgBox(ex.ToString)
            End Try

        Next

    End Sub
    'Seccion Ciclismo---------------------------------------------------------------------------
    Public Sub Xml_Datos_GeneralesCiclismo_s(ByVal sIdioma As String)
        ' Writes the single DG header element from the first DatosGenerales row with IdDeporte >
        ' 0, and fills strDatosEnvio with the identifiers used for sending. With no header row,
        ' the element holds only PERFIL, and the send record keeps only the fields set without the
        ' row.
        Dim sLinea, szCondicion, nfich1, nfich2 As String
        Dim wTable As DataTable

        nfich1 = ""
        nfich2 = ""

        wTable = DsBaseDatos.Tables("DatosGenerales")

        sLinea = "<DG "

        szCondicion = "IdDeporte > 0"
        Dim wRow() As DataRow = wTable.Select(szCondicion)
        If wRow.Count > 0 Then
            sLinea = sLinea & "DESC=""" & wRow(0).Item("Descripcion") & """" & " "
            sLinea = sLinea & "CC=""" & Format(wRow(0).Item("CodCompeticion"), "00000") & """ "
            sLinea = sLinea & "DES=""" & wRow(0).Item("Descripcion") & """" & " "
            sLinea = sLinea & "ID=""" & Format(wRow(0).Item("CodCompeticion"), "00000") & """ "
            sLinea = sLinea & "NBC=""" & wRow(0).Item("NombreCarrera") & """" & " "
            sLinea = sLinea & "JN=""" & Trim(wRow(0).Item("Jornada")) & """ "
            sLinea = sLinea & "FCH=""" & Trim(wRow(0).Item("Fecha")) & """ "
            sLinea = sLinea & "EP=""" & Trim(wRow(0).Item("CodCarrera")) & """ "
            sLinea = sLinea & "TET=""" & Trim(wRow(0).Item("TipoCarrera")) & """ "
            sLinea = sLinea & "MOD=""" & Trim(wRow(0).Item("TipoEquipo")) & """ "
            sLinea = sLinea & "KMS=""" & Trim(wRow(0).Item("NKm")) & """ "
            sLinea = sLinea & "KA=""" & Trim(wRow(0).Item("KmActual")) & """ "
            If iTipoCarrera = 2 Then
                ' KF is what remains: participants minus the current count in race type 2,
                ' otherwise km left; e.g. NKm 180 and KmActual 45 give 135.
                sLinea = sLinea & "KF=""" & Trim(NumParticipantes - wRow(0).Item("KmActual")) & """ "
            Else
                sLinea = sLinea & "KF=""" & Trim(wRow(0).Item("NKm") - wRow(0).Item("KmActual")) & """ "
            End If

            sLinea = sLinea & "TCOM=""" & Trim(wRow(0).Item("TipoCompeticion")) & """ "
            sLinea = sLinea & "DEP=""" & Trim(DeporteElegido) & """ "
            sLinea = sLinea & "IDM=""" & sIdioma & """ "
            sLinea = sLinea & "FR=""" & Trim(wRow(0).Item("FinR")) & """ "
            '-------------------------------------------------------------------------------------
            If sIdioma = "0" Then
                nfich1 = NombreArchivoXml
                nfich2 = "POB_" & Format(wRow(0).Item("CodCompeticion"), "00000") & ".Xml"
            Else
                nfich1 = Replace(NombreArchivoXml, "POB_", "PO" & sIdioma & "_", 1, -1, CompareMethod.Binary)

                nfich2 = "PO" & sIdioma & "_" & Format(wRow(0).Item("CodCompeticion"), "00000") & ".Xml"
            End If

            sLinea = sLinea & "FN=""" & nfich1 & """ "
            sLinea = sLinea & "FG=""" & nfich2 & """ "
            sLinea = sLinea & "TC=""" & GetTiempoCarrera() & """ "
            sLinea = sLinea & "IDUNICO=""" & Trim(wRow(0).Item("idUnico")) & """ "
            sLinea = sLinea & "TEMP=""" & Trim(wRow(0).Item("Temporada")) & """ "
            ' CTVS may be absent from the table; a failed read writes the attribute empty.
            Try
                sLinea = sLinea & "CTVS=""" & Trim(wRow(0).Item("CTVS")) & """ "
            Catch ex As Exception
                sLinea = sLinea & "CTVS=""" & """ "

            End Try
        End If
        ' This read sits outside the row check. With no header row, wRow(0) throws and PERFIL
        ' falls back to "0", as it does when idPerfil is missing.
        Try
            sLinea = sLinea & "PERFIL=""" & Trim(wRow(0).Item("idPerfil")) & """ "
        Catch ex As Exception
            sLinea = sLinea & "PERFIL=""0"" "
        End Try

        sLinea = sLinea & "></DG>"
        streamWriter.WriteLine(sLinea)


        'DATOS DE ENVIOS
        Call ResetStrArchivoEnviar()

        ' The service codes are the first three characters of the FN name, e.g. "POB". If no
        ' header row was found, nfich1 is "" and so are the codes.
        strDatosEnvio.SiglasServicio = Mid(nfich1, 1, 3)
        strDatosEnvio.nbServicio = NombreArchivoXml
        strDatosEnvio.SiglasServicioEnHeader = Mid(nfich1, 1, 3)
        If wRow.Count > 0 Then
            strDatosEnvio.idCompe = CInt(wRow(0).Item("CodCompeticion"))
            strDatosEnvio.idCompeUnico = CInt(Trim(wRow(0).Item("idUnico")))
            strDatosEnvio.idTemp = CInt(Trim(wRow(0).Item("Temporada")))
        End If
        strDatosEnvio.idDep = CShort(Trim(DeporteElegido))
        strDatosEnvio.idLoc = 0
        strDatosEnvio.idVis = 0
        strDatosEnvio.idTabla = 0
        strDatosEnvio.FG = nfich2
        strDatosEnvio.FN = nfich1
        If wRow.Count > 0 Then
            ' The game ID concatenates competition code and matchday as text, e.g. 123 and 4 give
            ' "1234".
            strDatosEnvio.ValdeGameId = Trim(wRow(0).Item("CodCompeticion")) & Trim(wRow(0).Item("Jornada"))
            strDatosEnvio.ValdeMatchDay = Trim(wRow(0).Item("Jornada"))
        End If


    End Sub
    ''' <summary>
    ''' Writes LISTACLF: one CLF per live Itos entry ordered by KM then Tipo, each followed by its
    ''' entrants as CRR elements ordered by position. If selecting the rows of one CLF fails, its
    ''' entrants are skipped but the CLF is still closed. An error outside that still closes
    ''' LISTACLF.
    ''' </summary>
    Public Sub Xml_Datos_ItosCiclismo_s()

        Dim sLinea, szCondicion, szOrden As String
        Dim wTable, wTableC As DataTable
        Dim i, j, n As Int32


        wTable = DsBaseDatos.Tables("Itos")
        wTableC = DsBaseDatos.Tables("Clasificacion")

        szCondicion = "Borrado = 0 AND ID > -1"
        szOrden = "KM, Tipo"

        sLinea = "<LISTACLF> "
        streamWriter.WriteLine(sLinea)
        Try
            Dim Rows() As DataRow = wTable.Select(szCondicion, szOrden)


            ' szCondicion and szOrden are reused for the entrant query. The Itos rows were already
            ' selected, so overwriting them does not affect this loop.
            For i = 0 To UBound(Rows)
                sLinea = "<CLF ID=" & """" & Trim(Rows(i).Item("ID")) & """ "
                sLinea = sLinea & "TIP=""" & Trim(Rows(i).Item("Tipo")) & """ "
                sLinea = sLinea & "KM=""" & Trim(Rows(i).Item("KM")) & """ "
                sLinea = sLinea & "DES=""" & EscaparAtributoXml(Rows(i).Item("Descripcion")) & """" & " "
                sLinea = sLinea & " >"
                streamWriter.WriteLine(sLinea)

                ' Types 4 and 7 are listed from their derived copy: GetIdClfaListar gives the
                ' newest IdClf whose IdOri is this ID, or 0 when there is none. Other types list
                ' Clasificacion rows keyed by the Itos ID itself.
                If Rows(i).Item("Tipo") = 4 Or Rows(i).Item("Tipo") = 7 Then
                    'Listar el clasificacion original
                    n = GetIdClfaListar(Rows(i).Item("ID"))
                    szCondicion = "Borrado = 0 AND IDClf = " & Trim(n)
                    szOrden = "Puesto"
                Else
                    szCondicion = "Borrado = 0 AND IDClf = " & Trim(Rows(i).Item("ID"))
                    szOrden = "Puesto"
                End If

                ' An error on one rider is logged and that rider is skipped. The closing CLF tag is
                ' still written, so the XML stays well formed.
                Try
                    Dim RowsC() As DataRow = wTableC.Select(szCondicion, szOrden)


                    For j = 0 To UBound(RowsC)
                      Try
                        sLinea = "<CRR PTO=""" & Trim(RowsC(j).Item("Puesto")) & """ "
                        sLinea = sLinea & "NID=""" & Trim(RowsC(j).Item("NIDJugador")) & """ "
                        sLinea = sLinea & "NB=""" & EscaparAtributoXml(RowsC(j).Item("Nombre")) & """" & " "
                        sLinea = sLinea & "MED=""" & RowsC(j).Item("Diferencia") & """" & " "
                        sLinea = sLinea & "EQ=""" & EscaparAtributoXml(RowsC(j).Item("NombreEquipo")) & """" & " "
                        sLinea = sLinea & "PA=""" & RowsC(j).Item("Pais") & """" & " "
                        sLinea = sLinea & "CE=""" & Trim(RowsC(j).Item("CodigoEquipo")) & """ "
                        ' Team entries have bib 0 and get an empty DO.
                        If RowsC(j).Item("Dorsal") = 0 Then
                            sLinea = sLinea & "DO=""" & """ "
                        Else
                            sLinea = sLinea & "DO=""" & Trim(RowsC(j).Item("Dorsal")) & """ "
                        End If
                        sLinea = sLinea & "PACOI=""" & RowsC(j).Item("PaisCOI") & """" & " "

                        sLinea = sLinea & " />"
                        streamWriter.WriteLine(sLinea)
                      Catch ExcCrr As Exception
                        WriteLog("Error al listar la clasificacion, fila " & Trim(j) & ": " & ExcCrr.Message)
                      End Try

                    Next

                Catch Exc As Exception

                End Try

                sLinea = "</CLF>"
                streamWriter.WriteLine(sLinea)


            Next
        Catch ex As Exception

        End Try
        sLinea = "</LISTACLF> "
        streamWriter.WriteLine(sLinea)

    End Sub

    ''' <summary>
    ''' Turns a column value into attribute text. Nothing and DBNull give "". Anything else is
    ''' converted to String, and &lt;, &gt;, &amp;, double quotes and apostrophes are replaced by
    ''' XML entities.
    ''' </summary>
    Private Function EscaparAtributoXml(ByVal oValor As Object) As String
        If oValor Is Nothing OrElse IsDBNull(oValor) Then Return ""
        Return System.Security.SecurityElement.Escape(CStr(oValor))
    End Function

    ''' <summary>
    ''' Writes LISTASIT: one SIT per live situation ordered by KM then ID. Each SIT holds a GRP per
    ''' live group in group order, with its rider count, leader flags, gap and member lists. An
    ''' error abandons the remaining situations, but the inner Catch lets the closing tag still be
    ''' written.
    ''' </summary>
    Public Sub Xml_Datos_SituacionCiclismo_s()

        Try

            Dim sLinea, szCondicion, szOrden As String
            Dim wTable, wTableG As DataTable
            Dim i, j As Int16


            wTable = DsBaseDatos.Tables("Situacion")
            wTableG = DsBaseDatos.Tables("Grupos")
            szCondicion = "Borrado = 0"
            szOrden = "KM, IDSituacion"

            sLinea = "<LISTASIT> "
            streamWriter.WriteLine(sLinea)
            Try

                Dim Rows() As DataRow = wTable.Select(szCondicion, szOrden)


                For i = 0 To UBound(Rows)
                    sLinea = "<SIT ID=" & """" & Trim(Rows(i).Item("IDSituacion")) & """ "
                    sLinea = sLinea & "KM=""" & Trim(Rows(i).Item("KM")) & """ "
                    sLinea = sLinea & "TC=""" & Trim(Rows(i).Item("TC")) & """ "
                    sLinea = sLinea & " >"
                    streamWriter.WriteLine(sLinea)

                    ' The filter variables are reused for the group query; the situation rows were
                    ' already selected, so the outer loop is unaffected.
                    szCondicion = "Borrado = 0 AND IDSituacion = " & Trim(Rows(i).Item("IDSituacion"))
                    szOrden = "IDGrupo"
                    Dim RowsG() As DataRow = wTableG.Select(szCondicion, szOrden)


                    For j = 0 To UBound(RowsG)
                        sLinea = "<GRP ID=""" & Trim(RowsG(j).Item("IDGrupo")) & """ "
                        sLinea = sLinea & "NCG=""" & Trim(RowsG(j).Item("NCrr")) & """ "
                        sLinea = sLinea & "LD=""" & Trim(RowsG(j).Item("Lider")) & """ "
                        sLinea = sLinea & "PP=""" & Trim(RowsG(j).Item("PPrincipal")) & """ "

                        ' Gaps are widened here, e.g. "01:20" becomes "+00:01:20", unlike in the
                        ' film GRP entries.
                        sLinea = sLinea & "DIF=""" & GetDiferenciaSitFormateada(RowsG(j).Item("Diff")) & """ "
                        sLinea = sLinea & "COMPCO=""" & EscaparAtributoXml(RowsG(j).Item("Componentes")) & """" & " "
                        sLinea = sLinea & "COMPEQ=""" & EscaparAtributoXml(RowsG(j).Item("ComponentesEq")) & """" & " "
                        sLinea = sLinea & "COMPPA=""" & RowsG(j).Item("ComponentesPa") & """" & " "

                        sLinea = sLinea & "LD2=""" & Trim(RowsG(j).Item("Lider2")) & """ "
                        sLinea = sLinea & "LD3=""" & Trim(RowsG(j).Item("Lider3")) & """ "
                        sLinea = sLinea & "LD5=""" & Trim(RowsG(j).Item("Lider5")) & """ "

                        sLinea = sLinea & "COMPPACOI=""" & RowsG(j).Item("ComponentesPaCoi") & """" & " "
                        sLinea = sLinea & "COMPID=""" & RowsG(j).Item("ComponentesNid") & """" & " "

                        sLinea = sLinea & " />"
                        streamWriter.WriteLine(sLinea)

                    Next

                    sLinea = "</SIT>"
                    streamWriter.WriteLine(sLinea)

                Next
            Catch ex As Exception

            End Try


            sLinea = "</LISTASIT> "
            streamWriter.WriteLine(sLinea)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Writes LDRS with one LDR per Lideres row whose IDCLF is positive, ordered by IDCLF. Borrado
    ''' is not filtered. Each element is written with an explicit closing tag and no content.
    ''' </summary>
    Public Sub Xml_Datos_Lideres_s()

        Dim sLinea, szCondicion, szOrden As String
        Dim wTable As DataTable
        Dim i As Int16


        wTable = DsBaseDatos.Tables("Lideres")
        szCondicion = "IDCLF > 0"
        szOrden = "IDCLF"

        sLinea = "<LDRS>"
        streamWriter.WriteLine(sLinea)
        Try
            Dim Rows() As DataRow = wTable.Select(szCondicion, szOrden)


            For i = 0 To UBound(Rows)
                sLinea = "<LDR IDCLF=""" & Trim(Rows(i).Item("IDCLF")) & """ "
                sLinea = sLinea & "NID=""" & Trim(Rows(i).Item("NID")) & """ "
                sLinea = sLinea & "NB=""" & EscaparAtributoXml(Trim(Rows(i).Item("NB"))) & """ "
                sLinea = sLinea & "DO=""" & Trim(Rows(i).Item("Dorsal")) & """ "
                sLinea = sLinea & "CE=""" & Trim(Rows(i).Item("CodigoEquipo")) & """ "
                sLinea = sLinea & "EQ=""" & EscaparAtributoXml(Trim(Rows(i).Item("NombreEquipo"))) & """ "
                sLinea = sLinea & "PA=""" & Trim(Rows(i).Item("Pais")) & """ "
                sLinea = sLinea & "PACOI=""" & Trim(Rows(i).Item("PaisCoi")) & """ "

                sLinea = sLinea & " >"
                sLinea = sLinea & "</LDR>"
                streamWriter.WriteLine(sLinea)
            Next
        Catch ex As Exception

        End Try


        sLinea = "</LDRS> "
        streamWriter.WriteLine(sLinea)


    End Sub

    ''' <summary>
    ''' Writes the Peliculas section from all live film entries. Race type 2 orders them by ID
    ''' alone; other races order by Vuelta then ID, so entries pinned at 9999 come last. Codes 13,
    ''' 14 and 20 go to the situation, classification and text writers, and every other event
    ''' becomes one self-closed Pelicula element. An error on one entry is logged and the loop moves
    ''' on.
    ''' </summary>
    Public Sub Xml_PeliculaCiclismo_s(ByVal sIdioma As String)
        Dim sLinea, szCondicion, szOrden As String
        Dim wTable As DataTable
        Dim i As Int16

        wTable = DsBaseDatos.Tables("Pelicula")

        If iTipoCarrera = 2 Then
            szOrden = "ID"
        Else
            szOrden = "Vuelta, ID"
        End If

        szCondicion = "Borrado = 0"
        sLinea = "<Peliculas>"
        streamWriter.WriteLine(sLinea)
        Try
            Dim Rows() As DataRow = wTable.Select(szCondicion, szOrden)


            For i = 0 To UBound(Rows)
              Try

                Select Case Rows(i).Item("IDEvento")
                    Case 13
                        Call IncluirSituacionXMLPelicula(Rows(i), sIdioma)
                    Case 14
                        Call IncluirClasificacionXMLPelicula(Rows(i), sIdioma)

                    Case 20
                        Call IncluirTwittXMLPelicula(Rows(i))
                    Case Else
                        sLinea = "<Pelicula ID= """ & Trim(Rows(i).Item("ID")) & """ "
                        ' Generic entries get an empty KA below km 1, in type-2 races and at 9999,
                        ' and the stored Vuelta otherwise; KF is always C5.
                        If Rows(i).Item("Vuelta") < 1 Then
                            sLinea = sLinea & "KA=""" & """ "
                        Else
                            If iTipoCarrera = 2 Then
                                sLinea = sLinea & "KA=""" & """ "
                            Else
                                If Rows(i).Item("Vuelta") = 9999 Then
                                    sLinea = sLinea & "KA=""" & """ "
                                Else
                                    sLinea = sLinea & "KA=""" & Trim(Rows(i).Item("Vuelta")) & """ "

                                End If
                            End If
                        End If
                        sLinea = sLinea & "KF=""" & Trim(Rows(i).Item("C5")) & """ "
                        sLinea = sLinea & "HCH=""" & Trim(Rows(i).Item("IDEvento")) & """ "
                        sLinea = sLinea & "C1=""" & Trim(Rows(i).Item("C1")) & """ "
                        sLinea = sLinea & "C2=""" & Trim(Rows(i).Item("C2")) & """ "
                        sLinea = sLinea & "C3=""" & Trim(Rows(i).Item("C3")) & """ "
                        sLinea = sLinea & "C4=""" & Trim(Rows(i).Item("C4")) & """ "
                        sLinea = sLinea & "C5=""" & Trim(Rows(i).Item("C5")) & """ "
                        sLinea = sLinea & "IDM=""" & Trim(Trim(Rows(i).Item("CodigoIdioma"))) & """ "
                        Try
                            sLinea = sLinea & "TUTC=""" & Trim(Rows(i).Item("UTC")) & """ " & "UTCOFF=""" & Trim(Rows(i).Item("UTCOffset")) & """ "
                        Catch ex As Exception
                            sLinea = sLinea & "TUTC=""" & """ "
                            sLinea = sLinea & "UTCOFF=""" & """ "

                        End Try

                        If Not IsDBNull(Rows(i).Item("Comentario")) Then
                            sLinea = sLinea & "CM=""" & FormatearCaracteresRaros(Trim(Rows(i).Item("Comentario"))) & """ "
                        Else
                            sLinea = sLinea & "CM=""" & """ "
                        End If
                        sLinea = sLinea & " />"
                        streamWriter.WriteLine(sLinea)

                End Select

              Catch exEntrada As Exception
                WriteLog("Error al escribir la entrada de pelicula " & Trim(i) & ": " & exEntrada.Message)
              End Try

            Next
        Catch ex As Exception

        End Try


        sLinea = "</Peliculas>"
        streamWriter.WriteLine(sLinea)


    End Sub
End Module
