' Handles the sports side of a live match: it loads the per-language sports texts from an XML file
' into MensajesDeportes, fills the "Alineacion" table of DsBaseDatos with both teams' players, and
' loads the match's starting data from "DatosGenerales" into shared globals. Players come either
' from a competition XML file, which ActualizarArchivo first copies into the Directo folder, or
' from an ODBC query. Both loaders need strEquipos filled for indices 0 and 1. The remaining
' functions map the shared DeporteElegido and Parte to state codes, state texts and part lengths,
' and GetTextoEstado needs CargarTextosDeportes to have run. EnviarPartidoOtrDep sends data only
' after CargarDatosInicialesOtrDep has set bTransmisionOnLine.
Imports System.Xml
Imports DalmeNex.Mdl_Globales
Imports DalmeNex.Mdl_Contenedor
Imports DalmeNex.Mdl_Baloncesto
Imports DalmeNex.Mdl_Dataset
Imports DalmeNex.Funciones_Xml

Module MdlDeportes
    ''' <summary>
    ''' Used only by CargarJugadoresFromCmp, which loads the competition file into it and clears
    ''' both fields on success.
    ''' </summary>
    Private XmlCMP As XmlDocument
    Private XmlNodeList As XmlNodeList
    Private XmlNodo As xmlNode


    ''' <summary>
    ''' Seconds since local midnight, from 0 to 86399; for example 14:05:30 gives 14*3600 + 5*60 +
    ''' 30 = 50730. The count starts again from 0 at midnight. OtrDepManejarReloj stores it in
    ''' NSgInicioJugada when play resumes.
    ''' </summary>
    Public Function GetSegundosDia() As Long
        'Obtiene el segundo del día que se está emitiendo
        'este dato dará problemas si el partido dura más de un día y cambiamos
        'el reloj del sistema a futuro
        Dim Ahora As Date = My.Computer.Clock.LocalTime
        GetSegundosDia = Ahora.Hour * 3600 + Ahora.Minute * 60 + Ahora.Second

    End Function

    Public Sub CargarTextosDeportes(ByVal iIdioma As Short)
        'carga el array de mensajes de los deportes


        Dim XmlIdm As XmlDocument
        Dim XmlNodeList1 As XmlNodeList, XmlNodeList2 As XmlNodeList
        Dim i As Short, j As Short, k As Integer


        ' The file name is fixed and does not depend on iIdioma; the language is chosen inside the
        ' file. The path is also kept in the shared FicheroTextos.
        FicheroTextos = DiscoBase + "\Drasara\Config\" & "GS_IDM_00024_00009.Xml"
        If Not My.Computer.FileSystem.FileExists(FicheroTextos) Then
            WriteLog("No existe el fichero de idiomas: " + FicheroTextos)

            ' When the file is missing, indices 0 to 499 get a placeholder text, so later lookups
            ' such as GetTextoEstado still find a string.
            ReDim MensajesDeportes(500)

            For j = 0 To 499
                MensajesDeportes(j) = "No existen textos"
            Next

            Exit Sub

        End If

        XmlIdm = New XmlDocument
        XmlIdm.Load(FicheroTextos)
        ' Each Textos block under the root Idiomas holds one language, named by its IDM attribute.
        XmlNodeList1 = XmlIdm.SelectNodes("Idiomas/Textos")

        For i = 0 To XmlNodeList1.Count - 1
            ' A missing or non-numeric IDM makes CInt throw, and nothing here catches it, so the
            ' error reaches the caller. If no block matches iIdioma, MensajesDeportes keeps its
            ' earlier contents.
            If iIdioma = CInt(Trim(XmlNodeList1.Item(i).SelectSingleNode("@IDM").Value)) Then
                'tenemos el idioma
                XmlNodeList2 = XmlNodeList1.Item(i).SelectNodes("Texto")
                k = XmlNodeList2.Count
                ' ReDim to k gives k+1 slots, 0 to k. Texts are stored by their position in the
                ' block, not by their ID attribute.
                ReDim MensajesDeportes(k)

                For j = 0 To k - 1
                    MensajesDeportes(j) = Trim(XmlNodeList2.Item(j).SelectSingleNode("@DES").Value)
                    ' The ID attribute is only checked: the third Texto should carry ID 2. A
                    ' mismatch is logged but the text still goes to its position, so the order in
                    ' the file decides which index each text gets.
                    If Not CInt(Trim(XmlNodeList2.Item(j).SelectSingleNode("@ID").Value)) = j Then
                        WriteLog("Anomalia en los textos: " + Trim(CStr(j)))
                    End If
                Next

                XmlNodeList2 = Nothing
                Exit For
            End If
        Next

        XmlNodeList1 = Nothing
        XmlIdm = Nothing

    End Sub

    Public Sub InsertarJugadores()
        Dim szFileCMP As String, szFileDirecto As String


        'lo primero es actualizar el archivo, para asegurarnos de que tenemos los datos más actualizados
        'posibles
        szFileCMP = "CMP_" & String.Format("{0:00000}", CodigoCompeticion) & ".Xml"
        ' The second argument 2 sends the copy to the Directo folder. For CodigoCompeticion 42 the
        ' name is "CMP_00042.Xml".
        ActualizarArchivo(szFileCMP, 2)
        szFileDirecto = DiscoBase + "\Drasara\Directo\" & szFileCMP

        ' ActualizarArchivo reports copy failures but does not stop, so the file is checked again
        ' here. A copy left in Directo from earlier is still loaded when the refresh failed.
        If My.Computer.FileSystem.FileExists(szFileDirecto) Then
            CargarJugadoresFromCmp(szFileDirecto)
        Else
            WriteLog("No existe el archivo: " & szFileDirecto)
            MsgBox(Mensajes(362) & " " & FicheroCmp, MsgBoxStyle.Critical, Mensajes(14))
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the lineup table from the Jg nodes of a competition file, taking players of
    ''' strEquipos(0) first and then of strEquipos(1), each team in file order, with consecutive IDs
    ''' starting at 1.
    ''' </summary>
    Public Sub CargarJugadoresFromCmp(ByVal szFileCMP As String)
        Dim i As Short, n As Integer, numJugs As Short
        Dim numnodos As Short
        Dim CodJugador As Integer, CodEquipo As Integer
        Dim IdOrden As Integer
        Dim dt As DataTable
        Dim nr As DataRow

        ' If the file cannot be loaded, a message is shown and the sub returns before the table is
        ' cleared, so the previous lineup stays.
        Try
            XmlCMP = New Xml.XmlDocument
            XmlCMP.Load(szFileCMP)
        Catch ex As Exception
            MsgBox(Mensajes(350) + ": " + szFileCMP, 16, "ATENCION")
            Exit Sub
        End Try

        dt = DsBaseDatos.Tables("Alineacion")
        dt.Clear()

        Try
            ' "*" accepts any root element name.
            XmlNodeList = XmlCMP.SelectNodes("*/Jugadores/Jg") 'Selecciona los nodos de los jugadores

            numJugs = XmlNodeList.Count 'cuantos jugadores hay???

            ' With no Jg nodes, Item(0) throws. The Catch then logs it and leaves the lineup table
            ' cleared and empty. Any later failure leaves the rows added so far.
            numnodos = XmlNodeList.Item(0).Attributes.Count 'nos indica cuantos atributos tiene el nodo, esto sirve para precargar el array
            IdOrden = 1
            ' Two passes over the same node list, one per team, so local rows come before visitor
            ' rows. Players whose CE matches neither team code are never inserted.
            For n = 0 To 1
                For i = 0 To numJugs - 1
                    ' Non-numeric CE, ID or DO values make CInt or CShort throw. The outer Catch
                    ' then logs the error and keeps the rows added before it.
                    CodEquipo = CInt(Trim(XmlNodeList.Item(i).SelectSingleNode("@CE").Value)) 'Lee el Valor del atributo
                    If CodEquipo = strEquipos(n).lCodEq Then

                        CodJugador = CInt(Trim(XmlNodeList.Item(i).SelectSingleNode("@ID").Value)) 'Lee el Valor del atributo

                        'insertamos el jugador
                        nr = dt.NewRow
                        InicializarRowDS(nr)
                        nr("ID") = IdOrden
                        IdOrden = IdOrden + 1

                        nr("NIDJugador") = CodJugador
                        nr("Borrado") = 0
                        nr("Jugador") = Trim(XmlNodeList.Item(i).SelectSingleNode("@NB").Value) 'Lee el Valor del atributo
                        nr("Dorsal") = CShort(Trim(XmlNodeList.Item(i).SelectSingleNode("@DO").Value)) 'Lee el Valor del atributo
                        nr("CodigoEquipo") = CInt(Trim(XmlNodeList.Item(i).SelectSingleNode("@CE").Value)) 'Lee el Valor del atributo
                        nr("NombreEquipo") = strEquipos(n).Nombre
                        ' Every loaded player gets position code 10, the same value
                        ' CargarJugadoresFromMySql uses.
                        nr("CodPuesto") = 10
                        ' A DE that is not numeric, such as an empty value, is stored as
                        ' demarcation 0 instead of raising an error.
                        If IsNumeric(Trim(XmlNodeList.Item(i).SelectSingleNode("@DE").Value)) Then
                            nr("CodDemarcacion") = CInt(Trim(XmlNodeList.Item(i).SelectSingleNode("@DE").Value)) 'Lee el Valor del atributo
                        Else
                            nr("CodDemarcacion") = 0

                        End If
                        ' The team index is saved as 1 for strEquipos(0) and 2 for strEquipos(1).
                        nr("CodLV") = n + 1

                        dt.Rows.Add(nr)
                    End If
                Next i
            Next n

            ' Reached only when the whole loop succeeds. On error the module fields keep the last
            ' document and node list.
            XmlNodeList = Nothing
            XmlCMP = Nothing

        Catch ex As Exception
            WriteLog("CargarJugadoresFromCmp: " & szFileCMP & ". Err: " & ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Copies szArchivo from the web file server's Flash folder into a local folder. A failure
    ''' shows a message but is not passed back to the caller.
    ''' </summary>
    Public Sub ActualizarArchivo(ByVal szArchivo As String, ByVal iDirectorioDestino As Short)
        Dim DiscoServidorFicherosWeb As String
        Dim szDestino As String

        ' In remote mode FicheroTemporal is not reassigned, so the existence check below uses
        ' whatever value the shared variable already holds.
        If TipoEnvio = TIPO_REMOTO Then
            'no actualizamos, ya usamos el de control de generación
            'de ficheros de html y archivos Xml
        Else
            DiscoServidorFicherosWeb = Sacar_Unidad_Servidor_MySql()
            ' The competition subfolder is tried first, then the Flash root; for code 42 that is
            ' "\drasara\Flash\00042\CMP_00042.Xml" and then "\drasara\Flash\CMP_00042.Xml" on the
            ' server drive.
            FicheroTemporal = DiscoServidorFicherosWeb + "\drasara\Flash\" & String.Format("{0:00000}", CodigoCompeticion) & "\" & szArchivo
            If Not My.Computer.FileSystem.FileExists(FicheroTemporal) Then
                FicheroTemporal = DiscoServidorFicherosWeb + "\drasara\Flash\" & szArchivo
            End If

        End If

        ' 1 selects Config; any other value selects Directo.
        If iDirectorioDestino = 1 Then
            szDestino = DiscoBase + "\Drasara\Config\" & szArchivo
        Else
            szDestino = DiscoBase + "\Drasara\Directo\" & szArchivo
        End If

        If My.Computer.FileSystem.FileExists(FicheroTemporal) Then
            Try
                FileCopy(FicheroTemporal, szDestino)
            Catch ex As Exception
                WriteLog("Copia de archivos, Error actualizando fichero: " + FicheroTemporal + " a " + szDestino)
                MsgBox(Mensajes(557) & " " & FicheroTemporal, MsgBoxStyle.Critical, Mensajes(14))
            End Try

        Else
            WriteLog("No existe el archivo: " & FicheroTemporal)
            MsgBox(Mensajes(556) & " " & FicheroTemporal, MsgBoxStyle.Critical, Mensajes(14))
        End If

    End Sub
    ''' <summary>
    ''' Copies the match header from the first "DatosGenerales" row with IDPAR &gt; 0 into shared
    ''' globals, then sets or restores the part timings. The application ends if no such row exists.
    ''' </summary>
    Public Sub CargarDatosInicialesOtrDep()
        Dim strFiltro As String
        Dim ntbDatosGenerales As DataTable
        Dim nr() As DataRow
        Dim I As Integer

        ntbDatosGenerales = DsBaseDatos.Tables("DatosGenerales")

        strFiltro = "IDPAR > 0"
        ' When several rows match, only the first is read.
        nr = ntbDatosGenerales.Select(strFiltro)
        If nr.Count > 0 Then
            CodEstadoPartido = nr(0)("CodEstadoPartido")
            TipoPartido = nr(0)("TipoPartido")
            sEquipos(0).Equipo = nr(0)("EquipoLocal")

            sEquipos(0).iNidEq = nr(0)("CodLocal")
            sEquipos(1).Equipo = nr(0)("EquipoVisitante")
            sEquipos(1).iNidEq = nr(0)("CodVisitante")
            'puntos
            sEquipos(0).NPuntos = nr(0)("PL")
            sEquipos(1).NPuntos = nr(0)("PV")

            sEquipos(0).NPuntosCuarto = nr(0)("PLC")
            sEquipos(1).NPuntosCuarto = nr(0)("PVC")

            'el campo de la direccion aquí será Iz / dr (local: iz-->dre; visitante dre-->iz)
            sEquipos(0).Direccion = nr(0)("D0")
            ' Only D0 is stored, so the visitor's direction is always the inverse of the local
            ' one, through DirInversa.
            sEquipos(1).Direccion = DirInversa(nr(0)("D0"))

            CapacidadEstadio = nr(0)("Capacidad")
            ' Only Case Else exists, so this block runs for every sport.
            Select Case DeporteElegido
                Case Else
                    sEquipos(0).nGolesP = nr(0)("PENL")
                    sEquipos(1).nGolesP = nr(0)("PENV")

                    Parte = nr(0)("Parte")
                    ' Stored time in seconds: minute 12 and second 30 give 750.
                    TParte = nr(0)("MinutoPartido") * 60 + nr(0)("SegundoPartido")
                    ' States 0 and 2 restart the clock at 0; the other states keep the stored
                    ' time.
                    Select Case CodEstadoPartido
                        Case 0
                            'No ha empezado
                            TParte = 0

                        Case 2
                            'descanso1
                            TParte = 0
                        Case 6
                            'por penaltis
                        Case 7
                            'Prorroga 2
                        Case 8
                            'descanso 2
                        Case 9
                            'prorroga 1
                    End Select
            End Select

            ' At state 0 the timings for the sport are chosen and saved to P1, P2 and P3. In any
            ' other state they are read back, so timings fixed at the start survive a reload
            ' mid-match. Codes not listed leave the three globals unchanged, but those values are
            ' still written.
            If CodEstadoPartido = 0 Then
                'Tiempos por parte / prórroga depende del deporte
                Select Case DeporteElegido
                    Case 5, 18, 105, 118
                        'no existe el minuto a minuto
                        'son minutos
                        TiempoParte = 0
                        ' Values in seconds; for codes 17 and 117, for example, that means 4 parts
                        ' of 480 s and an extra period of 180 s.
                        TiempoProrroga = 300
                        NumeroPartes = 10
                    Case 6, 106
                        'son cuartos
                        TiempoParte = 2400
                        TiempoProrroga = 600
                        NumeroPartes = 2
                    Case 7, 107
                        'son cuartos
                        TiempoParte = 2100
                        TiempoProrroga = 300
                        NumeroPartes = 2
                    Case 8, 108
                        'son cuartos
                        TiempoParte = 1500
                        TiempoProrroga = 300
                        NumeroPartes = 2
                    Case 17, 117
                        'son cuartos
                        TiempoParte = 480
                        TiempoProrroga = 180
                        NumeroPartes = 4
                    Case 2, 102
                        TiempoParte = 1200
                        TiempoProrroga = 300
                        NumeroPartes = 2
                End Select

                I = SetColInTabla("DatosGenerales", "P1", "CodCompeticion", CodigoCompeticion, Trim(CStr(TiempoParte)), 2)
                I = SetColInTabla("DatosGenerales", "P2", "CodCompeticion", CodigoCompeticion, Trim(CStr(TiempoProrroga)), 2)
                I = SetColInTabla("DatosGenerales", "P3", "CodCompeticion", CodigoCompeticion, Trim(CStr(NumeroPartes)), 2)
            Else
                TiempoParte = GetColFromTabla("DatosGenerales", "P1", "CodCompeticion", CodigoCompeticion)
                TiempoProrroga = GetColFromTabla("DatosGenerales", "P2", "CodCompeticion", CodigoCompeticion)
                NumeroPartes = GetColFromTabla("DatosGenerales", "P3", "CodCompeticion", CodigoCompeticion)
            End If
        Else
            ' With no header row the match cannot continue: after the log and the message, End
            ' stops the whole application at once.
            WriteLog("CargarDatosInicialesOtrDep: No existen datos generales!!!")
            MsgBox(Mensajes(558) & ": " & NombreBD, 16, Mensajes(17))
            End
        End If

        ' Set only after a successful load. Until then EnviarPartidoOtrDep returns -2.
        bTransmisionOnLine = True


    End Sub

    ''' <summary>
    ''' Builds an index into MensajesDeportes from a base chosen by sport plus the state. Under
    ''' codes 5 and 18, state 8 reads index 23 and state 3 reads 36. Under 17, state 2 reads 39. An
    ''' index beyond the loaded array throws.
    ''' </summary>
    Public Function GetTextoEstado(ByVal iEstado As Short) As String

        Select Case DeporteElegido
            Case 5, 18, 105, 118
                Select Case iEstado
                    Case 0, 6, 7, 8, 9
                        GetTextoEstado = MensajesDeportes(15 + iEstado)
                    Case Else
                        GetTextoEstado = MensajesDeportes(36)
                End Select
            Case 17, 117
                GetTextoEstado = MensajesDeportes(37 + iEstado)
            Case 73, 173
                GetTextoEstado = MensajesDeportes(110 + iEstado)
            Case Else
                GetTextoEstado = MensajesDeportes(15 + iEstado)
        End Select

    End Function

    Public Sub OtrDepManejarReloj(ByVal iOperacion As Short)
        ' Acts only in states 1, 3 to 5, or above 9. In states 0, 2 and 6 to 9 the call does
        ' nothing.
        If CodEstadoPartido = 1 Or (CodEstadoPartido > 2 And CodEstadoPartido < 6) Or CodEstadoPartido > 9 Then
            ' Operation 1 stops play and turns Label1 yellow. Any other value resumes play only if
            ' it was stopped, turns the label white and restarts the play timer from the current
            ' second of the day.
            If iOperacion = 1 Then
                JuegoParado = True
                FrmDeportes.Label1.BackColor = System.Drawing.Color.Yellow
            Else
                If JuegoParado = True Then
                    FrmDeportes.Label1.BackColor = System.Drawing.Color.White
                    JuegoParado = False
                    NSgInicioJugada = GetSegundosDia()
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Maps the shared Parte to a state code. For the default sports, Parte 2 gives 3 because 2 is
    ''' the first break state in CargarDatosInicialesOtrDep. Parte 4 gives 5, and from Parte 5 on
    ''' the code is 5 + Parte, so 5 gives 10.
    ''' </summary>
    Public Function GetCodigoFromParteDeporte() As Short
        Select Case DeporteElegido

            Case 5, 18, 105, 118
                Select Case Parte
                    Case 0
                        GetCodigoFromParteDeporte = 0 'Empezado
                    Case Else
                        GetCodigoFromParteDeporte = 1
                End Select
            Case Else
                Select Case Parte
                    Case 0 : GetCodigoFromParteDeporte = 0
                    Case 1 : GetCodigoFromParteDeporte = 1 'parte 1
                    Case 2 : GetCodigoFromParteDeporte = 3
                    Case 3 : GetCodigoFromParteDeporte = 4
                    Case 4 : GetCodigoFromParteDeporte = 5
                    Case Else
                        GetCodigoFromParteDeporte = 5 + Parte
                End Select

        End Select
    End Function

    ''' <summary>
    ''' Inserts or updates the row for one set. The filter is, for example, "Set = 3", and if
    ''' several rows match, only the first is updated.
    ''' </summary>
    Public Sub SalvarSet(ByVal iSet As Short, ByVal iMl As Short, ByVal iMv As Short, ByVal iEstado As Short)
        Dim dt As DataTable
        Dim nr As DataRow
        Dim strFiltro As String
        Dim nrs() As DataRow

        dt = DsBaseDatos.Tables("Sets")
        strFiltro = "Set = " & Trim(CStr(iSet))
        nrs = dt.Select(strFiltro)


        If nrs.Count = 0 Then
            nr = dt.NewRow
            nr("Set") = iSet
            nr("Estado") = iEstado
            nr("ML") = iMl
            nr("MV") = iMv
            dt.Rows.Add(nr)
        Else
            nrs(0)("Estado") = iEstado
            nrs(0)("ML") = iMl
            nrs(0)("MV") = iMv
        End If

    End Sub

    ''' <summary>
    ''' Returns 2 when the send is left to the remote sender, 1 when the file was copied and the
    ''' carousel generated, 0 when that copy failed, -1 when the XML conversion failed, and -2 when
    ''' no match is loaded. While bTransmitiendoOtrDep is True nothing is assigned, so the result is
    ''' the default 0.
    ''' </summary>
    Public Function EnviarPartidoOtrDep() As Integer
        'ahora, dependiendo de si estamos en modo contribución o no
        'guardamos el partido en el Carrusel o con los partidos
        'completos
        'convertimos todo a Xml
        Call GuardarEstado()

        If bTransmisionOnLine Then
            If Not bTransmitiendoOtrDep Then
                If ConvertirPartidoBasketXml() Then
                    Select Case TipoEnvio
                        Case TIPO_REMOTO
                            ' Remote mode copies nothing here; it only sets the flags that the
                            ' remote sender reads.
                            bTransmitirOtrDep = True
                            TDesdeEnvio = 2
                            EnviarPartidoOtrDep = 2
                        Case Else
                            Try
                                FileCopy(ArchivoXml, DirectorioOnLine + "\" + NombreArchivoXml)
                                GenerarCarrusel()
                                EnviarPartidoOtrDep = 1
                            Catch ex As Exception
                                WriteLog(ex.Message)
                                EnviarPartidoOtrDep = 0
                            End Try
                    End Select

                Else
                    EnviarPartidoOtrDep = -1
                End If

            End If

        Else
            EnviarPartidoOtrDep = -2
        End If

    End Function

    ''' <summary>
    ''' The branch is picked from the shared Parte, but the result is computed from iParte, so the
    ''' two should match. Under codes 17 and 117, Parte 3 gives iParte + 1 = 4 and Parte 5 gives 10.
    ''' Codes 5, 18, 105 and 118 always return 1.
    ''' </summary>
    Public Function GetCodigoEstado(ByVal iParte As Short) As Short
        Select Case DeporteElegido

            Case 17, 117
                Select Case Parte
                    Case 0, 1
                        GetCodigoEstado = iParte
                    Case 2, 3, 4
                        GetCodigoEstado = iParte + 1
                    Case 5, 6
                        GetCodigoEstado = iParte + 5
                    Case Else
                        GetCodigoEstado = iParte + 5

                End Select

            Case 5, 18, 105, 118
                GetCodigoEstado = 1

            Case Else
                Select Case Parte
                    Case 0, 1
                        GetCodigoEstado = iParte
                    Case Else
                        GetCodigoEstado = iParte + 1
                End Select
        End Select
    End Function

    ''' <summary>
    ''' The length is picked from the shared Parte: for codes 17 and 117, parts 0 to 4 use
    ''' TiempoParte and later ones the extra period. For other sports the limit is part 2. Codes 5,
    ''' 18, 105 and 118 assign nothing and return 0.
    ''' </summary>
    Public Function GetTiempoParte(ByVal iParte As Short) As Integer
        'devuelve los segundos que dura una parte de cada deporte

        Select Case DeporteElegido

            Case 17, 117
                Select Case Parte
                    Case 0 To 4
                        GetTiempoParte = TiempoParte
                    Case Else
                        GetTiempoParte = TiempoProrroga
                End Select

            Case 5, 18, 105, 118

            Case Else
                Select Case Parte
                    Case 0 To 2
                        GetTiempoParte = TiempoParte
                    Case Else
                        GetTiempoParte = TiempoProrroga
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Rebuilds the lineup with one ODBC query per team, ordered by shirt number, and fills the
    ''' same columns the CMP loader fills. IDs continue across both teams.
    ''' </summary>
    Public Sub CargarJugadoresFromMySql()
        Dim idJugador As Integer
        Dim IdOrden As Integer  ' Para guardar el Id interno del proceso
        Dim SqlTmp As String
        Dim dt As DataTable
        Dim odbcadtmp As Odbc.OdbcDataAdapter
        Dim i As Integer, n As Integer
        Dim nr As DataRow
        Dim ntbAlineacion As DataTable

        Try
            ntbAlineacion = DsBaseDatos.Tables("Alineacion")
            ntbAlineacion.Clear()

            ' Actualizarcion de los Jugadores y Alineacion
            IdOrden = 1
            For n = 0 To 1
                SqlTmp = "SELECT JT.idJugador, JUG.idDemarcacion, JT.idPuesto, JT.Dorsal, JUG.nbJugador "
                SqlTmp = SqlTmp + " FROM JugadoresTemporadas JT, Jugadores JUG"
                ' The competition and team codes are joined into the SQL text as literal values.
                SqlTmp = SqlTmp + " WHERE idCompe = " & Trim(CodigoCompeticion)
                SqlTmp = SqlTmp + " AND JT.idEquipo = " & Trim(strEquipos(n).lCodEq)
                SqlTmp = SqlTmp + " AND JT.idJugador = JUG.idJugador"
                SqlTmp = SqlTmp + " ORDER BY Dorsal"
                dt = New DataTable
                Try
                    odbcadtmp = New Odbc.OdbcDataAdapter(SqlTmp, odbcMysql)
                    odbcadtmp.Fill(dt)
                    odbcadtmp.Dispose()
                Catch ex As Exception
                    ' A failed query logs the SQL and leaves the sub, so the table keeps only the
                    ' rows added before the failure, for example the first team's when the second
                    ' query fails.
                    If odbcadtmp IsNot Nothing Then odbcadtmp.Dispose()
                    WriteLog(", sqltmp = " & SqlTmp & ". Err: " & ex.ToString)
                    Exit Sub
                End Try

                odbcadtmp = Nothing

                For i = 0 To dt.Rows.Count - 1
                    nr = ntbAlineacion.NewRow
                    InicializarRowDS(nr)
                    nr("ID") = IdOrden
                    IdOrden = IdOrden + 1

                    idJugador = dt.Rows(i)("idJugador")
                    nr("NIDJugador") = idJugador
                    nr("Borrado") = 0
                    nr("Jugador") = Trim(dt.Rows(i)("nbJugador"))
                    nr("Dorsal") = dt.Rows(i)("Dorsal")
                    nr("CodigoEquipo") = strEquipos(n).lCodEq
                    nr("NombreEquipo") = strEquipos(n).Nombre
                    nr("CodPuesto") = 10
                    ' Demarcation and shirt number are copied from the query result without
                    ' conversion.
                    nr("CodDemarcacion") = dt.Rows(i)("idDemarcacion")
                    nr("CodLV") = n + 1

                    ntbAlineacion.Rows.Add(nr)

                Next
                dt = Nothing
            Next n

        Catch ex As Exception
            WriteLog("CargarJugadoresFromMySql. Err: " & ex.ToString)
        End Try


    End Sub



End Module
