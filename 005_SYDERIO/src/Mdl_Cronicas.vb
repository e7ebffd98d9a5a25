' Supports writing match reports. It fills combo and checked-list boxes with competitions and
' matches from bdMySQL, keeps both lineups in module arrays, adds players to per-team squad XML
' files, and exports a saved report to an Excel workbook. For lineups, LimpiarAlineacionesCronica
' blanks L, V and X, callers fill L and V, and then OrdenarAlineaciones uses X as scratch to put
' the starters first. Every query is built in the shared global sql, so each call overwrites the
' text an earlier one left there. The export writes each line through Excel_Linea_Cronica, which
' shares the paging fields xlsLinea and xlsPagina with its caller.
Imports System.Xml

Module Mdl_Cronicas

    ''' <summary>
    ''' A fixed C: path, whereas the squad files are placed under Unidad_Servidor.
    ''' </summary>
    Public DirectorioXMlCronica As String = "c:\drasara\Cronicas\Xml\"

    Public sTituloCronica As String
    Public sSubTituloCronica As String
    Public sValoracion As String
    Public sEquipoLocal As String
    Public sEquipoVisitante As String
    Public Const STRING_VACIA As String = "V@CIO"

    Public Const SEPARADOR_NOTICIA As String = "###"

    Public sTextoNoticia As String

    ''' <summary>
    ''' Every field is text. OrdenarAlineaciones treats a Titular of "" or "0" as a non-starter and
    ''' any other value as a starter.
    ''' </summary>
    Public Structure DATOS_ALINEACION
        Dim nbJugador As String
        Dim MinES As String
        Dim TA As String
        Dim TR As String
        Dim MinTR As String
        Dim Val As String
        Dim Titular As String
    End Structure

    Public Structure DATOS_EQUIPO
        Dim idEquipo As Integer
        Dim nbEquipo As String
        Dim res As String
        Dim pen As String
    End Structure

    ''' <summary>
    ''' Three slots, indexes 0 to 2.
    ''' </summary>
    Public strEquipos(2) As DATOS_EQUIPO

    ''' <summary>
    ''' Slots 0 to 20 exist, but the clearing and copy-back loops only touch 0 to 19. A sort
    ''' writes only slots 0 to 19.
    ''' </summary>
    Public strAlineacionL(20) As DATOS_ALINEACION
    Public strAlineacionV(20) As DATOS_ALINEACION
    ''' <summary>
    ''' Scratch buffer for OrdenarAlineaciones. After a sort it still holds the sorted visiting
    ''' lineup.
    ''' </summary>
    Public strAlineacionX(20) As DATOS_ALINEACION

    Public FicheroXmLCronica As String

    ' Libro Excel de la crónica: el partido y su resultado bajo el título de cada página
    Private sPartidoExcel As String

    ' Fichero de Eventos
    Private XmlFileEventos As XmlDocument
    Private XmlEvs As XmlNodeList

    ''' <summary>
    ''' Fields are set to "" rather than Nothing, so the Titular tests in OrdenarAlineaciones see
    ''' cleared slots as non-starters and sort them after the starters.
    ''' </summary>
    Public Sub LimpiarAlineacionesCronica()

        Dim i As Short

        For i = 0 To 19
            strAlineacionL(i).nbJugador = ""
            strAlineacionL(i).MinES = ""
            strAlineacionL(i).TA = ""
            strAlineacionL(i).TR = ""
            strAlineacionL(i).MinTR = ""
            strAlineacionL(i).Val = ""
            strAlineacionL(i).Titular = ""

        Next
        For i = 0 To 19
            strAlineacionV(i).nbJugador = ""
            strAlineacionV(i).MinES = ""
            strAlineacionV(i).TA = ""
            strAlineacionV(i).TR = ""
            strAlineacionV(i).MinTR = ""
            strAlineacionV(i).Val = ""
            strAlineacionV(i).Titular = ""

        Next
        For i = 0 To 19
            strAlineacionX(i).nbJugador = ""
            strAlineacionX(i).MinES = ""
            strAlineacionX(i).TA = ""
            strAlineacionX(i).TR = ""
            strAlineacionX(i).MinTR = ""
            strAlineacionX(i).Val = ""
            strAlineacionX(i).Titular = ""

        Next

    End Sub

    ''' <summary>
    ''' Each folder is created only if it is missing, and any failure is swallowed. The method then
    ''' returns normally, and the error surfaces later when something is saved there. Only the C:
    ''' drive is covered; the squad folder under Unidad_Servidor is not, unless that prefix is "c:".
    ''' </summary>
    Public Sub CrearDirectoriosXmlCronicas()

        Dim eX As Exception

        '   En el caso de estar definido como unidad de trabajo
        If Not My.Computer.FileSystem.DirectoryExists("c:\Drasara\Cronicas") Then
            Try
                My.Computer.FileSystem.CreateDirectory("c:\Drasara\Cronicas")
            Catch eX
            End Try
        End If

        If Not My.Computer.FileSystem.DirectoryExists("c:\Drasara\Cronicas\xml") Then
            Try
                My.Computer.FileSystem.CreateDirectory("c:\Drasara\Cronicas\xml")
            Catch eX
            End Try
        End If
        If Not My.Computer.FileSystem.DirectoryExists("c:\Drasara\Cronicas\equipos") Then
            Try
                My.Computer.FileSystem.CreateDirectory("c:\Drasara\Cronicas\equipos")
            Catch eX
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Reads the whole file as bytes and decodes them with the process's default encoding. No byte
    ''' order mark is removed, so one stays as leading characters in the string. ReadAllBytes throws
    ''' if the file does not exist.
    ''' </summary>
    Public Function GetFileInString2(ByVal szfile As String) As String

        Dim pEncoding As System.Text.Encoding = System.Text.Encoding.Default
        Dim gid As Byte()
        Dim ret As String

        gid = My.Computer.FileSystem.ReadAllBytes(szfile)
        ret = ""

        ' convertir de tipo Byte() a String
        ret = pEncoding.GetString(gid)

        GetFileInString2 = ret

    End Function

    ''' <summary>
    ''' The first item is built with id 0, which matches the idLista = 0 case of
    ''' CargarCompeticionesLista and its checked-list twin, where they load their default
    ''' competition set.
    ''' </summary>
    Public Sub CargarListas(ByVal cbl As System.Windows.Forms.ComboBox)

        Dim rsL As ADODB.Recordset
        Dim cLista As ELista

        ' Only lists of type 4 are offered, sorted by name.
        sql = "SELECT * FROM Listas WHERE idTipoLista = 4"
        sql += " ORDER BY nbLista"
        rsL = New ADODB.Recordset
        rsL.Open(sql, bdMySQL)
        '
        cbl.Text = ""
        cbl.Items.Clear()
        cLista = New ELista("Todas las competiciones", 0, "")
        cbl.Items.Add(cLista)

        ' Cargamos todas las competiciones
        Do While Not rsL.EOF

            cLista = New ELista(Trim(rsL.Fields("nbLista").Value), _
                                rsL.Fields("idLista").Value, _
                                "")
            cbl.Items.Add(cLista)
            rsL.MoveNext()
        Loop
        rsL.Close()
        rsL = Nothing

    End Sub

    ''' <summary>
    ''' Clears the box and reloads it, so any earlier selection is lost. Each item is built from
    ''' nbCompe and idCompe.
    ''' </summary>
    Public Sub CargarCompeticionesLista(ByVal cbl As System.Windows.Forms.ComboBox, _
                                        ByVal idLista As Integer)

        Dim rsC As ADODB.Recordset
        Dim cLista As ELista


        ' With no list chosen, this shows active competitions (idEstado 0) that pass fixed sport,
        ' country and team-type filters.
        If idLista = 0 Then
            sql = "SELECT  idCompe, nbCompe  " & _
                    " FROM Competiciones" & _
                    " WHERE idEstado = 0" & _
                    " AND idDeporte = 1" & _
                    " AND Pais='ESP'" & _
                    " AND idTipoEquipo = 1"
            sql += " ORDER By nbCompe"

        Else

            ' The list's items are joined to Competiciones by matching idItem to idCompe. idLista
            ' is an Integer, so Trim only turns it into text: 7 gives "WHERE idLista = 7".
            sql = "SELECT  LIS.idItem, COM.nbCompe, COM.idCompe" & _
                    " FROM Listas_Items LIS, Competiciones COM"
            sql += " WHERE idLista = " & Trim(idLista)
            sql += " AND idItem = idCompe"
            sql += " ORDER By nbCompe"

        End If
        rsC = New ADODB.Recordset
        rsC.Open(sql, bdMySQL)

        cbl.Text = ""
        cbl.Items.Clear()

        ' Cargamos todas las competiciones
        Do While Not rsC.EOF

            cLista = New ELista(Trim(rsC.Fields("nbCompe").Value), _
                                                    rsC.Fields("idCompe").Value, _
                                                    "")
            cbl.Items.Add(cLista)

            rsC.MoveNext()

        Loop
        rsC.Close()
        rsC = Nothing

    End Sub

    ''' <summary>
    ''' Runs the same two queries and the same loading as CargarCompeticionesLista, but into a
    ''' CheckedListBox. A change to either query has to be made in both routines.
    ''' </summary>
    Public Sub CargarCompeticionesListaCheckedList(ByVal cbl As System.Windows.Forms.CheckedListBox, _
                                        ByVal idLista As Integer)

        Dim rsC As ADODB.Recordset
        Dim cLista As ELista

        If idLista = 0 Then
            sql = "SELECT  idCompe, nbCompe  " & _
                    " FROM Competiciones" & _
                    " WHERE idEstado = 0" & _
                    " AND idDeporte = 1" & _
                    " AND Pais='ESP'" & _
                    " AND idTipoEquipo = 1"
            sql += " ORDER By nbCompe"

        Else
            sql = "SELECT  LIS.idItem, COM.nbCompe, COM.idCompe" & _
                    " FROM Listas_Items LIS, Competiciones COM"
            sql += " WHERE idLista = " & Trim(idLista)
            sql += " AND idItem = idCompe"
            sql += " ORDER By nbCompe"

        End If

        rsC = New ADODB.Recordset
        rsC.Open(sql, bdMySQL)

        cbl.Text = ""
        cbl.Items.Clear()

        ' Cargamos todas las competiciones
        Do While Not rsC.EOF

            cLista = New ELista(Trim(rsC.Fields("nbCompe").Value), _
                                                    rsC.Fields("idCompe").Value, _
                                                    "")
            cbl.Items.Add(cLista)

            rsC.MoveNext()

        Loop
        rsC.Close()
        rsC = Nothing

    End Sub

    ''' <summary>
    ''' Each item is built from "local - visitor" as its text, idCal, and "idLoc#idVis" (for example
    ''' "15#22"), so both team ids travel with the match.
    ''' </summary>
    Public Sub SeleccionarPartido(ByVal cbl As System.Windows.Forms.ComboBox, _
                                  ByVal idCompe As Integer, _
                                  ByVal sfecha As String)

        Dim rsC As ADODB.Recordset
        Dim cLista As ELista
        Dim spart As String
        Dim cmd As ADODB.Command
        Dim sValorFecha As String

        sql = "SELECT  idCal, idLoc, idVis, nbLoc, nbVis, Jornada, CodFase" & _
                " FROM Calendario"
        sql += " WHERE idCompe = " & Trim(idCompe)
        ' The date is bound as a text parameter, while idCompe, an Integer, is concatenated
        ' directly into the text.
        sql += " AND Fecha = ?"

        ' Appending "" turns a Nothing date into an empty string. The parameter size is the text
        ' length plus one, so a 10-character date gives 11.
        sValorFecha = sfecha & ""
        cmd = New ADODB.Command
        cmd.ActiveConnection = bdMySQL
        cmd.CommandText = sql
        cmd.Parameters.Append(cmd.CreateParameter("Fecha", ADODB.DataTypeEnum.adVarChar, _
                                                  ADODB.ParameterDirectionEnum.adParamInput, _
                                                  Len(sValorFecha) + 1, sValorFecha))
        rsC = cmd.Execute()

        cbl.Text = ""
        cbl.Items.Clear()

        ' Cargamos todos los partidos
        Do While Not rsC.EOF

            spart = Trim(rsC.Fields("nbLoc").Value) & " - " & Trim(rsC.Fields("nbVis").Value)
            cLista = New ELista(spart, _
                                rsC.Fields("idCal").Value, _
                                Trim(rsC.Fields("idLoc").Value) & "#" & Trim(rsC.Fields("idVis").Value))
            cbl.Items.Add(cLista)

            rsC.MoveNext()

        Loop
        rsC.Close()
        rsC = Nothing

    End Sub
    ''' <summary>
    ''' Runs the same query and builds the same items as SeleccionarPartido, but into a
    ''' CheckedListBox; keep the two routines in step.
    ''' </summary>
    Public Sub SeleccionarPartidoCheckedList(ByVal lst1 As System.Windows.Forms.CheckedListBox, _
                                            ByVal idCompe As Integer, _
                                            ByVal sfecha As String)

        Dim rsC As ADODB.Recordset
        Dim cLista As ELista
        Dim spart As String
        Dim cmd As ADODB.Command
        Dim sValorFecha As String

        sql = "SELECT  idCal, idLoc, idVis, nbLoc, nbVis, Jornada, CodFase" & _
                " FROM Calendario"
        sql += " WHERE idCompe = " & Trim(idCompe)
        sql += " AND Fecha = ?"

        sValorFecha = sfecha & ""
        cmd = New ADODB.Command
        cmd.ActiveConnection = bdMySQL
        cmd.CommandText = sql
        cmd.Parameters.Append(cmd.CreateParameter("Fecha", ADODB.DataTypeEnum.adVarChar, _
                                                  ADODB.ParameterDirectionEnum.adParamInput, _
                                                  Len(sValorFecha) + 1, sValorFecha))
        rsC = cmd.Execute()

        lst1.Text = ""
        lst1.Items.Clear()

        ' Cargamos todos los partidos
        Do While Not rsC.EOF

            spart = Trim(rsC.Fields("nbLoc").Value) & " - " & Trim(rsC.Fields("nbVis").Value)
            cLista = New ELista(spart, _
                                rsC.Fields("idCal").Value, _
                                Trim(rsC.Fields("idLoc").Value) & "#" & Trim(rsC.Fields("idVis").Value))
            lst1.Items.Add(cLista)

            rsC.MoveNext()

        Loop
        rsC.Close()
        rsC = Nothing

    End Sub
    ''' <summary>
    ''' idEquipo is padded to five digits, so team 37 gives plantilla_00037.Xml. The file gets a
    ''' declaration and an empty Plantilla root. Save replaces any existing file and throws if the
    ''' equipos folder does not exist.
    ''' </summary>
    Public Sub CrearXMlPlantillaEquipo(ByVal idEquipo As Integer)

        Dim FichPlantilla As String
        Dim xml As XmlDocument
        Dim xNode As XmlNode


        FichPlantilla = Unidad_Servidor & "\drasara\cronicas\equipos\" & _
                                        "plantilla_" & String.Format("{0:00000}", idEquipo) & ".Xml"

        ' Creamos la estructura XML para su lectura y grabación
        ' Crear documento
        xml = New XmlDocument

        xNode = xml.CreateXmlDeclaration("1.0", "UTF-8", "yes")
        xml.AppendChild(xNode)
        xNode = Nothing

        xNode = xml.CreateElement("Plantilla")
        ' Grabar
        xml.AppendChild(xNode)
        xml.Save(FichPlantilla)

    End Sub

    Public Sub DarDeAltaXMlPlantillaEquipo( _
                ByVal idEquipo As Integer, _
                ByVal ncJugador As String, _
                ByVal nbJugador As String)

        Dim FichPlantilla As String
        Dim xml As XmlDocument
        Dim xNode, xNodeCat, xNodeElem As XmlNode
        Dim ListaResultados As XmlNodeList
        Dim xa As XmlAttribute
        Dim xCData As XmlCDataSection
        Dim nJugador As Integer

        FichPlantilla = Unidad_Servidor & "\drasara\cronicas\equipos\" & _
                                            "plantilla_" & String.Format("{0:00000}", idEquipo) & ".Xml"

        ' Creating the empty file first means the Load below always finds a Plantilla root.
        If Not My.Computer.FileSystem.FileExists(FichPlantilla) Then
            CrearXMlPlantillaEquipo(idEquipo)
        End If

        ' Creamos la estructura XML para su lectura y grabación
        ' Crear documento
        xml = New XmlDocument
        xml.Load(FichPlantilla)
        ' The path is relative to the document, so this picks the Jugador children of the root.
        ListaResultados = xml.SelectNodes("Plantilla/Jugador")
        ' Ids come from the current count, not from the highest id present: with three players,
        ' the new one gets "4".
        nJugador = ListaResultados.Count + 1


        xNodeCat = xml.SelectSingleNode("Plantilla")

        xNode = xml.CreateElement("Jugador")
        xa = xml.CreateAttribute("idJugador")
        xa.Value = Trim(nJugador)
        xNode.Attributes.Append(xa)
        xa = Nothing
        ' The node is attached before its children are added. They still appear in the saved file
        ' because the tree holds references to them.
        xNodeCat.AppendChild(xNode)

        xNodeElem = xml.CreateElement("nbJugador")
        ' Names are stored as CDATA, so characters such as & or < are kept as typed rather than
        ' escaped.
        xCData = xml.CreateCDataSection(nbJugador)

        xNodeElem.AppendChild(xCData)
        xCData = Nothing
        xNode.AppendChild(xNodeElem)
        xNodeElem = xml.CreateElement("ncJugador")
        xCData = xml.CreateCDataSection(ncJugador)

        xNodeElem.AppendChild(xCData)
        xCData = Nothing
        xNode.AppendChild(xNodeElem)
        xml.Save(FichPlantilla)

    End Sub

    ''' <summary>
    ''' Builds a parameter string. For example, iCom 5 and iJor 3 give
    ''' "COM=5&amp;FAS=0&amp;JORINI=1&amp;JORFIN=3&amp;XMLCODUNICO=0&amp;XML=0&amp;CLFFIN=1".
    ''' </summary>
    Public Function Calcular_Clasificacion_MySQL(ByVal iCom As Integer, ByVal iJor As Short) As Integer

        Dim iResultado As Integer

        Dim sDirectorio As String = ""
        Dim sQuery As String = ""

        sQuery = "COM=" & Trim(iCom)

        sQuery += "&FAS=0"

        ' Jornada 0 asks for the range 0 to 0; any other value asks for jornadas 1 up to iJor.
        Select Case iJor
            Case 0
                sQuery += "&JORINI=0"
                sQuery += "&JORFIN=0"

            Case Else
                sQuery += "&JORINI=1"
                sQuery += "&JORFIN=" & Trim(iJor)

        End Select

        sQuery += "&XMLCODUNICO=0"
        sQuery += "&XML=0"
        sQuery += "&CLFFIN=1"

        Dim sResult As String

        sResult = ""

        Return iResultado

    End Function

    ''' <summary>
    ''' Reorders each lineup, keeping the original order within each group. Starters (Titular
    ''' neither "" nor "0") fill slots 0 upward and the rest follow them, from slot 11 when there
    ''' are 11 starters. The layout expects at most 11 starters. Every slot 0 to 19 is rewritten.
    ''' </summary>
    Public Sub OrdenarAlineaciones()

        Dim i, x, y As Short

        '     STRUCTURAS UTILIZADAS PARA ORDENAR LAS ALINEACIONES DE CADA EQUIPO
        '

        x = 0
        ' The first pass only counts the starters. That count is the first slot the non-starters
        ' take.
        For i = 0 To 19
            If strAlineacionL(i).Titular <> "" And strAlineacionL(i).Titular <> "0" Then
                x += 1
            End If
        Next
        ' Example: starters found at slots 2 and 5 land in X(0) and X(1). Non-starters go from the
        ' slot after the last starter, so the 20 entries fill slots 0 to 19.
        y = x
        x = 0
        ' Starters and the rest fill X in one pass from two cursors: x starts at 0 and y starts at
        ' the starter count.
        For i = 0 To 19
            If strAlineacionL(i).Titular <> "" And strAlineacionL(i).Titular <> "0" Then
                strAlineacionX(x).nbJugador = strAlineacionL(i).nbJugador
                strAlineacionX(x).MinES = strAlineacionL(i).MinES
                strAlineacionX(x).MinTR = strAlineacionL(i).MinTR
                strAlineacionX(x).TA = strAlineacionL(i).TA
                strAlineacionX(x).TR = strAlineacionL(i).TR
                strAlineacionX(x).Titular = strAlineacionL(i).Titular
                strAlineacionX(x).Val = strAlineacionL(i).Val
                x += 1
            Else
                strAlineacionX(y).nbJugador = strAlineacionL(i).nbJugador
                strAlineacionX(y).MinES = strAlineacionL(i).MinES
                strAlineacionX(y).MinTR = strAlineacionL(i).MinTR
                strAlineacionX(y).TA = strAlineacionL(i).TA
                strAlineacionX(y).TR = strAlineacionL(i).TR
                strAlineacionX(y).Titular = strAlineacionL(i).Titular
                strAlineacionX(y).Val = strAlineacionL(i).Val
                y += 1
            End If
        Next
        '
        ' AHORA PASAMOS DE X A L
        For i = 0 To 19
            ' Copying back makes L the sorted lineup; X is only a work area.
            strAlineacionL(i).nbJugador = strAlineacionX(i).nbJugador
            strAlineacionL(i).MinES = strAlineacionX(i).MinES
            strAlineacionL(i).MinTR = strAlineacionX(i).MinTR
            strAlineacionL(i).TA = strAlineacionX(i).TA
            strAlineacionL(i).TR = strAlineacionX(i).TR
            strAlineacionL(i).Titular = strAlineacionX(i).Titular
            strAlineacionL(i).Val = strAlineacionX(i).Val
        Next

        '
        x = 0
        ' The same three steps run for the visiting lineup. They reuse X, which overwrites the
        ' local copy left there.
        For i = 0 To 19
            If strAlineacionV(i).Titular <> "" And strAlineacionV(i).Titular <> "0" Then
                x += 1
            End If
        Next
        y = x
        x = 0
        For i = 0 To 19
            If strAlineacionV(i).Titular <> "" And strAlineacionV(i).Titular <> "0" Then
                strAlineacionX(x).nbJugador = strAlineacionV(i).nbJugador
                strAlineacionX(x).MinES = strAlineacionV(i).MinES
                strAlineacionX(x).MinTR = strAlineacionV(i).MinTR
                strAlineacionX(x).TA = strAlineacionV(i).TA
                strAlineacionX(x).TR = strAlineacionV(i).TR
                strAlineacionX(x).Titular = strAlineacionV(i).Titular
                strAlineacionX(x).Val = strAlineacionV(i).Val
                x += 1
            Else
                strAlineacionX(y).nbJugador = strAlineacionV(i).nbJugador
                strAlineacionX(y).MinES = strAlineacionV(i).MinES
                strAlineacionX(y).MinTR = strAlineacionV(i).MinTR
                strAlineacionX(y).TA = strAlineacionV(i).TA
                strAlineacionX(y).TR = strAlineacionV(i).TR
                strAlineacionX(y).Titular = strAlineacionV(i).Titular
                strAlineacionX(y).Val = strAlineacionV(i).Val
                y += 1
            End If
        Next
        '
        ' AHORA PASAMOS DE X A V
        For i = 0 To 19
            ' After this copy, X still holds the sorted visiting lineup.
            strAlineacionV(i).nbJugador = strAlineacionX(i).nbJugador
            strAlineacionV(i).MinES = strAlineacionX(i).MinES
            strAlineacionV(i).MinTR = strAlineacionX(i).MinTR
            strAlineacionV(i).TA = strAlineacionX(i).TA
            strAlineacionV(i).TR = strAlineacionX(i).TR
            strAlineacionV(i).Titular = strAlineacionX(i).Titular
            strAlineacionV(i).Val = strAlineacionX(i).Val
        Next
    End Sub

    ''' <summary>
    ''' Pasa a un libro Excel la crónica grabada del partido (la fila de Noticias que graba FrmCronica: idCompe,
    ''' idAccion = idCal, el XML en Noticia y el nombre de su fichero en SubTitulo). Cada página lleva arriba el
    ''' título y el partido, y sus líneas desde LINEA_INICIO_EXCEL; cada LINEA_SALTO_EXCEL líneas empieza otra.
    ''' El libro va a c:\Drasara\Cronicas con el nombre del fichero de la crónica en .xls, y ese es el nombre que
    ''' devuelve; sin crónica grabada lo deja en el log y devuelve "".
    ''' </summary>
    Public Function Generar_Excel_Cronica(ByVal lstLog As System.Windows.Forms.ListBox, ByVal idCompe As Integer, _
                                          ByVal idCal As Integer, ByVal nbPartido As String) As String

        Dim rsC As ADODB.Recordset
        Dim cmd As ADODB.Command
        Dim documentoXml As XmlDocument
        Dim xlsExcel, xlsLibro As Object
        ' Excel's file-format value for the 97-2003 .xls workbook, which matches the .xls name
        ' given to NombreLibro.
        Const xlExcel8 As Integer = 56

        sql = "SELECT Noticia, SubTitulo FROM Noticias"
        ' Both values are bound as integer parameters. If several rows match, only the first one
        ' is exported.
        sql += " WHERE idCompe = ? AND idAccion = ? AND TipoProtagonista = 10"

        cmd = New ADODB.Command
        cmd.ActiveConnection = bdMySQL
        cmd.CommandText = sql
        cmd.Parameters.Append(cmd.CreateParameter("idCompe", ADODB.DataTypeEnum.adInteger, _
                                                  ADODB.ParameterDirectionEnum.adParamInput, 4, idCompe))
        cmd.Parameters.Append(cmd.CreateParameter("idAccion", ADODB.DataTypeEnum.adInteger, _
                                                  ADODB.ParameterDirectionEnum.adParamInput, 4, idCal))
        rsC = cmd.Execute()

        ' No workbook is created in this case, and NombreLibro keeps whatever the previous export
        ' left in it.
        If rsC.EOF Then
            rsC.Close()
            lstLog.Items.Add(New ELista("Sin crónica grabada : " & nbPartido, 0, ""))
            Return ""
        End If

        ' El texto se leyó del fichero con la codificación por defecto (GetFileInString2): se vuelve a bytes con
        ' ella, y el XML se carga con la marca de orden de bytes que Save dejó al principio.
        documentoXml = New XmlDocument
        ' With no resolver, Load does not fetch DTDs or other external resources named in the
        ' stored text.
        documentoXml.XmlResolver = Nothing
        documentoXml.Load(New IO.MemoryStream(System.Text.Encoding.Default.GetBytes(CStr(rsC.Fields("Noticia").Value))))
        ' VB Replace compares case-sensitively by default, so only a name ending exactly in ".Xml"
        ' becomes ".xls". For example, "partido.Xml" gives partido.xls inside the Cronicas folder.
        NombreLibro = "c:\Drasara\Cronicas\" & Replace(Trim(rsC.Fields("SubTitulo").Value), ".Xml", ".xls")
        rsC.Close()
        rsC = Nothing

        ' Missing attributes come back as "" from Texto_Xml_Cronica, so the title is still built,
        ' only with gaps.
        xlsTituloHoja = "CRÓNICA  " & Texto_Xml_Cronica(documentoXml, "Partido/DG/@DES") & _
                        "  -  Jornada " & Texto_Xml_Cronica(documentoXml, "Partido/DG/@Jn") & _
                        "  -  " & Texto_Xml_Cronica(documentoXml, "Partido/DG/@Fch") & " " & Texto_Xml_Cronica(documentoXml, "Partido/DG/@HO")
        ' Joins the EL, GL, GV and EV attributes as "EL  GL - GV  EV". The result becomes the
        ' second header row on every page.
        sPartidoExcel = Texto_Xml_Cronica(documentoXml, "Partido/DG/@EL") & "  " & _
                        Texto_Xml_Cronica(documentoXml, "Partido/DG/@GL") & " - " & Texto_Xml_Cronica(documentoXml, "Partido/DG/@GV") & _
                        "  " & Texto_Xml_Cronica(documentoXml, "Partido/DG/@EV")

        ' Late-bound automation needs Excel to be installed; CreateObject throws otherwise.
        xlsExcel = CreateObject("Excel.Application")
        xlsExcel.Visible = False
        xlsLibro = xlsExcel.Workbooks.Add()

        ' La primera línea abre la página 1
        xlsPagina = 0
        xlsLinea = 1

        Excel_Linea_Cronica(xlsExcel, Texto_Xml_Cronica(documentoXml, "Partido/CronicaPartido/Titulo"), True)
        Excel_Linea_Cronica(xlsExcel, Texto_Xml_Cronica(documentoXml, "Partido/CronicaPartido/Subtitulo"), True)
        Excel_Linea_Cronica(xlsExcel, "", False)
        Excel_Linea_Cronica(xlsExcel, "Alineación " & Texto_Xml_Cronica(documentoXml, "Partido/DG/@EL") & ":", True)
        Excel_Texto_Cronica(xlsExcel, Texto_Xml_Cronica(documentoXml, "Partido/Alineacion/Equipo[@EqLV='L']/AlineacionTexto"))
        Excel_Linea_Cronica(xlsExcel, "Alineación " & Texto_Xml_Cronica(documentoXml, "Partido/DG/@EV") & ":", True)
        Excel_Texto_Cronica(xlsExcel, Texto_Xml_Cronica(documentoXml, "Partido/Alineacion/Equipo[@EqLV='V']/AlineacionTexto"))
        Excel_Linea_Cronica(xlsExcel, "", False)
        ' The label is written even when the section is empty, giving "Goles: " alone.
        Excel_Texto_Cronica(xlsExcel, "Goles: " & Texto_Xml_Cronica(documentoXml, "Partido/Goles"))
        Excel_Texto_Cronica(xlsExcel, "Árbitro: " & Texto_Xml_Cronica(documentoXml, "Partido/Arbitro"))
        Excel_Texto_Cronica(xlsExcel, "Estadio: " & Texto_Xml_Cronica(documentoXml, "Partido/Estadio"))
        Excel_Linea_Cronica(xlsExcel, "", False)
        Excel_Texto_Cronica(xlsExcel, Texto_Xml_Cronica(documentoXml, "Partido/CronicaPartido/Cronica"))

        ' The Cronicas folder has to exist before SaveAs, because NombreLibro points into it.
        CrearDirectoriosXmlCronicas()
        ' Deleting first means SaveAs never meets an existing file, which would make Excel ask
        ' whether to replace it.
        If My.Computer.FileSystem.FileExists(NombreLibro) Then Kill(NombreLibro)
        xlsLibro.SaveAs(NombreLibro, xlExcel8)
        xlsLibro.Close()
        xlsExcel.Quit()
        xlsLibro = Nothing
        xlsExcel = Nothing

        Return NombreLibro

    End Function

    ''' <summary>El texto del nodo o atributo del XML de la crónica; "" si no está.</summary>
    Private Function Texto_Xml_Cronica(ByVal documentoXml As XmlDocument, ByVal sRuta As String) As String
        ' A path ending in @name selects an attribute, whose InnerText is its value. For an
        ' element, InnerText joins the text of all its descendants, CDATA included.
        Dim xNodo As XmlNode = documentoXml.SelectSingleNode(sRuta)
        If xNodo Is Nothing Then Return ""
        Return Trim(xNodo.InnerText)
    End Function

    ''' <summary>Un texto de la crónica, un párrafo en cada línea.</summary>
    Private Sub Excel_Texto_Cronica(ByVal xlsExcel As Object, ByVal sTexto As String)
        Dim sParrafo As String
        ' Removing CR before splitting on LF means that CRLF and bare LF endings both give one
        ' line per paragraph. An empty text still yields one empty element, so it takes one row.
        For Each sParrafo In Split(Replace(sTexto, vbCr, ""), vbLf)
            Excel_Linea_Cronica(xlsExcel, Trim(sParrafo), False)
        Next
    End Sub

    ''' <summary>
    ''' Escribe una línea en la columna A de xlsLinea. Pasada la última línea de la página (LINEA_SALTO_EXCEL)
    ''' empieza otra: su cabecera (título, partido y número de página) y sus líneas desde LINEA_INICIO_EXCEL.
    ''' </summary>
    Private Sub Excel_Linea_Cronica(ByVal xlsExcel As Object, ByVal sTexto As String, ByVal bNegrita As Boolean)

        ' The test compares against the page's last row. On page 1, rows 7 to 59 take text. When
        ' xlsLinea reaches 60 (greater than 1*59), page 2 starts, with its header on rows 60, 62
        ' and 64 and text from row 66.
        If xlsLinea > xlsPagina * LINEA_SALTO_EXCEL Then
            xlsPagina += 1
            iLinea1 = (xlsPagina - 1) * LINEA_SALTO_EXCEL
            xlsExcel.Cells(iLinea1 + 1, 1) = xlsTituloHoja
            xlsExcel.Cells(iLinea1 + 3, 1) = sPartidoExcel
            xlsExcel.Cells(iLinea1 + 5, 1) = "Página " & Trim(xlsPagina)
            ' The bold range covers the title and match rows, with the blank row between them.
            ' Only the title gets size 14, and the page number stays plain.
            xlsRango = "A" & Trim(iLinea1 + 1) & ":A" & Trim(iLinea1 + 3)
            xlsExcel.Range(xlsRango).Font.Bold = True
            xlsExcel.Range("A" & Trim(iLinea1 + 1)).Font.Size = 14
            xlsLinea = iLinea1 + LINEA_INICIO_EXCEL
        End If

        ' An empty line writes nothing, yet the row is still used up by the increment below.
        If sTexto <> "" Then
            xlsRango = "A" & Trim(xlsLinea)
            xlsExcel.Range(xlsRango).Value = sTexto
            xlsExcel.Range(xlsRango).Font.Bold = bNegrita
        End If
        xlsLinea += 1

    End Sub

End Module
