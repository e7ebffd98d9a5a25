' Lets the user pick an entry in the first list, a competition, a date and a match, then shows and
' edits the match report stored for that match in the Noticias table. Each list handler reveals
' the next frame and records its selection in the form fields, and choosing a match calls
' RellenarCronica. RellenarCronica writes the stored report text to a temporary XML file, parses
' it and copies its parts into the text boxes and the shared lineup arrays strAlineacionL and
' strAlineacionV. CmdAceptar_Click rebuilds the report as a new XmlDocument through
' CrearXmlNoticia and the Anadir routines, saves it to disk, reads the file back as text and
' inserts or updates the Noticias row keyed by idNoticiaSel. The Anadir routines share XmlNot,
' xmlPartido and the selection fields, so they must run in the order CrearXmlNoticia calls them.
Imports System.Xml
Imports ADODB
Imports System.IO

Imports System.Text
Public Class FrmCronica

    ''' <summary>
    ''' Filled only in AnadirDG_XML from the Competiciones row, and then written to idDeporte when a
    ''' new Noticias row is inserted; CrearXmlNoticia runs before that insert, so the value is in
    ''' place by then.
    ''' </summary>
    Private idDeporteSel As Integer
    ''' <summary>
    ''' Set together with idCompeSel when a competition is chosen; the name goes into the DES
    ''' attribute of the DG element.
    ''' </summary>
    Private nbCompeSel As String
    ''' <summary>
    ''' Competition id from CbCompe, used in every query on Noticias, Calendario and Competiciones
    ''' and in the generated file name.
    ''' </summary>
    Private idCompeSel As Integer
    ''' <summary>
    ''' Match id from cbPar; it is idCal in Calendario and idAccion in Noticias, which is how a
    ''' stored report is found again for the same match.
    ''' </summary>
    Private idCalSel As Integer


    ''' <summary>
    ''' Zero means no Noticias row exists yet for the match; RellenarCronica sets it from the found
    ''' row or to 0, and CmdAceptar_Click replaces 0 with the value returned by
    ''' Sacar_Maximo_id_Tabla before saving.
    ''' </summary>
    Dim idNoticiaSel As Integer
    ''' <summary>
    ''' Team ids are set only in AnadirDG_XML from the Calendario row and read when writing the idEq
    ''' attributes, so AnadirDG_XML has to run before AnadirAlineacion and AnadirEquipos.
    ''' </summary>
    Dim idEqLsel As Integer
    Dim idEqVsel As Integer

    ''' <summary>
    ''' The document is recreated on each save by CrearXmlNoticia; xmlPartido is its Partido root
    ''' element, and every Anadir routine appends to it, so none of them works before
    ''' CrearXmlNoticia has created both.
    ''' </summary>
    Dim XmlNot As System.Xml.XmlDocument
    Dim xmlPartido As XmlNode
    Dim XmlNodo As XmlNode
    Dim XmlNodos As System.Xml.XmlNodeList

    Private bActivate As Boolean           ' Variable que vamos a utilizar de forma que nos de un origen de partida.
    '   Por experiencia se que el MDICHILD nos puede dar problemas
    '   de recursividad

    Private Sub FrmCronica_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.CenterToParent()

        bActivate = False

        ' Only the first list is filled at load; the frames and buttons below stay hidden until
        ' each earlier choice is made, so the selection fields are set in order.
        CargarListas(cb1)

        Frame3.Visible = False
        Frame4.Visible = False
        Frame5.Visible = False
        CmdAceptar.Visible = False
        CmdAdd.Visible = False

    End Sub

    ''' <summary>
    ''' The flag is tested and set only here, so the branch body runs on the first paint after Load
    ''' and later paints do nothing.
    ''' </summary>
    Private Sub FrmCronica_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        '*********************************************************************************************
        '*      Se encarga de realizar tareas que se deben de realizar en el momento de crear y 
        '*      asignar valores al objeto. Se ha detectado que en otro momento, hay fallos
        '*********************************************************************************************

        If bActivate = False Then
            bActivate = True

        End If
    End Sub

    Private Sub cb1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cb1.SelectedIndexChanged

        ' SelectedIndex is -1 when the list has no selection, and SelectedItem would then be
        ' Nothing, so nothing is loaded in that case.
        If cb1.SelectedIndex > -1 Then

            Frame3.Visible = True
            ' SelectedItem is typed Object, so the indice member is resolved by late binding at
            ' run time; the list items must expose it.
            CargarCompeticionesLista(CbCompe, cb1.SelectedItem.indice)

        End If
    End Sub

    Private Sub CbCompe_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CbCompe.SelectedIndexChanged

        If CbCompe.SelectedIndex > -1 Then

            ' The same late-bound indice and nombre members are read from the competition item.
            idCompeSel = CbCompe.SelectedItem.indice
            nbCompeSel = CbCompe.SelectedItem.nombre

            Frame4.Visible = True
            ' The match list is loaded for the date already shown, as when a date is picked.
            DateTimePicker1_ValueChanged(DateTimePicker1, EventArgs.Empty)

        End If
    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DateTimePicker1.ValueChanged


        Dim sFecha As String

        ' Builds an eight-character yyyymmdd key, padding the year to four digits and month and
        ' day to two, so month 3 becomes "03".
        sFecha = String.Format("{0:0000}", DateTimePicker1.Value.Year) + String.Format("{0:00}", DateTimePicker1.Value.Month) + String.Format("{0:00}", DateTimePicker1.Value.Day)

        cbPar.Visible = True

        ' The match list is filtered by the competition selected earlier and the date key built
        ' above.
        SeleccionarPartido(cbPar, idCompeSel, sFecha)
    End Sub

    Private Sub cbPar_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbPar.SelectedIndexChanged

        ' Choosing a match shows the edit frame and both buttons, which stay hidden until then.
        Frame5.Visible = True
        CmdAceptar.Visible = True
        CmdAdd.Visible = True
        idCalSel = cbPar.SelectedItem.indice

        RellenarCronica()

    End Sub

    ''' <summary>
    ''' Clears the lineup, goals, referee, stadium and report boxes plus the title, subtitle and
    ''' rating globals; it is used when no stored report exists and after a save.
    ''' </summary>
    Sub LimpiarCronica()

        TxtEqL.Text = ""
        TxtEqV.Text = ""
        TxtGoles.Text = ""
        TxtArb.Text = ""
        TxtCronica.Text = ""
        TxtEstadio.Text = ""

        sTituloCronica = ""
        sSubTituloCronica = ""
        sValoracion = ""

    End Sub

    ''' <summary>
    ''' Loads the stored report for the selected match: finds the Noticias row by competition and
    ''' idAccion, writes its Noticia text to a _tmp copy of the file named in subTitulo, parses that
    ''' copy and copies each Partido child into the screen and the lineup arrays, then refreshes
    ''' strEquipos through GetDatosEquipos.
    ''' </summary>
    Sub RellenarCronica()

        Dim indice1 As Short
        Dim indice2 As Short
        Dim indice3 As Short
        Dim idJugador As Integer
        Dim sLocalVisitante As String
        Dim estado As Short
        Dim sNoticia As String
        Dim FicheroXmlCabecera As String
        Dim toReadStream As StreamReader

        Dim documentoXml As XmlDocument
        Dim xmlNodosPartido As XmlNodeList
        Dim xmlNodosJugadores As XmlNodeList
        Dim xmlNodosHijos As XmlNodeList
        Dim xmlNodosAlineacion As XmlNodeList

        ' Only the first Jugador-count slots of each lineup array are written below, so this call
        ' runs first; any later slot keeps whatever it held after this routine.
        LimpiarAlineacionesCronica()

        sql = "SELECT * FROM Noticias"
        sql = sql + " WHERE idCompe = " + Trim(idCompeSel)
        ' Same keys that CmdAceptar_Click writes into idCompe and idAccion when it inserts the
        ' row.
        sql = sql + " AND  idAccion = " + Trim(idCalSel)

        Dim Rec1 As ADODB.Recordset

        Rec1 = New ADODB.Recordset
        Rec1.Open(sql, bdMySQL)
        ' If more than one row matches, only the first one is read.
        If Rec1.EOF = False Then

            ' Remembering the id makes the next save update this row instead of adding a new one.
            idNoticiaSel = Rec1.Fields("idNoticia").Value

            ' subTitulo holds the file name saved by CmdAceptar_Click, so
            ' "CRP_00012_01_05_00003_00007.Xml" becomes "CRP_00012_01_05_00003_00007_tmp.Xml" and
            ' the main file is not overwritten; Replace is case-sensitive by default, so the name
            ' must contain ".Xml" exactly as AnadirDG_XML builds it.
            FicheroXmlCabecera = DirectorioXMlCronica + Trim(Rec1.Fields("subTitulo").Value)
            FicheroXmlCabecera = Replace(FicheroXmlCabecera, ".Xml", "_tmp.Xml")

            ' A new file each time (an older, longer copy left no tail behind it).
            Globales.stream = File.Create(FicheroXmlCabecera)

            ' The Noticia column holds the text CmdAceptar_Click read back from the saved XML
            ' file.
            sNoticia = Rec1.Fields("Noticia").Value

            ' Back to the bytes GetFileInString2 read, with the same encoding; the text already holds the file's
            ' byte order mark, so no writer adds a second one (Encoding.Default is UTF-8 with a mark under Mono).
            Dim bNoticia As Byte() = System.Text.Encoding.Default.GetBytes(sNoticia)
            Globales.stream.Write(bNoticia, 0, bNoticia.Length)

            Globales.stream.Close()

            documentoXml = New XmlDocument
            ' With no resolver, loading does not fetch any external DTD or entity the text may
            ' reference.
            documentoXml.XmlResolver = Nothing

            ' The XML is parsed from the file just written rather than from the string, so
            ' decoding follows those bytes.
            documentoXml.Load(FicheroXmlCabecera)

            ' The path is taken from the document node, so it returns every child element of the
            ' root Partido in document order; the Select Case below matches them by name, so their
            ' order does not matter and unlisted names such as DG are skipped.
            xmlNodosPartido = documentoXml.SelectNodes("Partido/*")


            For indice1 = 0 To xmlNodosPartido.Count - 1

                Select Case xmlNodosPartido(indice1).Name

                    Case "Alineacion"

                        ' Each Alineacion is expected to hold one Equipo per side, as
                        ' AnadirAlineacion writes it.
                        xmlNodosHijos = xmlNodosPartido(indice1).SelectNodes("Equipo")

                        For indice2 = 0 To xmlNodosHijos.Count - 1

                            ' Every Equipo must carry EqLV: SelectSingleNode returns Nothing for a
                            ' missing attribute, and reading Value on it raises an exception.
                            sLocalVisitante = Trim(xmlNodosHijos(indice2).SelectSingleNode("@EqLV").Value)

                            ' Only "L" and "V" are handled; any other value leaves both lineups
                            ' untouched.
                            Select Case sLocalVisitante

                                Case "L"

                                    xmlNodosAlineacion = xmlNodosHijos(indice2).SelectNodes("AlineacionTexto")
                                    ' Takes the first AlineacionTexto child; AnadirAlineacion
                                    ' writes exactly one per Equipo.
                                    TxtEqL.Text = xmlNodosAlineacion(0).InnerText
                                    xmlNodosJugadores = xmlNodosHijos(indice2).SelectNodes("Jugador")

                                    For indice3 = 0 To xmlNodosJugadores.Count - 1

                                        ' The saved file holds Jugador only for named slots, so
                                        ' slots are renumbered from 0 here: if slots 0 and 2 were
                                        ' named when saved, they come back as 0 and 1. The five
                                        ' attributes must all be present; the Val attribute
                                        ' AnadirAlineacion also writes is not read back.
                                        strAlineacionL(indice3).Titular = xmlNodosJugadores(indice3).SelectSingleNode("@Tit").Value
                                        strAlineacionL(indice3).TA = xmlNodosJugadores(indice3).SelectSingleNode("@TA").Value
                                        strAlineacionL(indice3).TR = xmlNodosJugadores(indice3).SelectSingleNode("@TR").Value
                                        strAlineacionL(indice3).MinTR = xmlNodosJugadores(indice3).SelectSingleNode("@minTR").Value
                                        strAlineacionL(indice3).MinES = xmlNodosJugadores(indice3).SelectSingleNode("@minES").Value
                                        ' InnerText returns the player name held in the CDATA
                                        ' section.
                                        strAlineacionL(indice3).nbJugador = xmlNodosJugadores(indice3).InnerText()

                                    Next

                                    xmlNodosJugadores = Nothing

                                ' Visitor side, read the same way into strAlineacionV.
                                Case "V"

                                    xmlNodosAlineacion = xmlNodosHijos(indice2).SelectNodes("AlineacionTexto")
                                    TxtEqV.Text = xmlNodosAlineacion(0).InnerText
                                    xmlNodosJugadores = xmlNodosHijos(indice2).SelectNodes("Jugador")

                                    For indice3 = 0 To xmlNodosJugadores.Count - 1

                                        strAlineacionV(indice3).Titular = xmlNodosJugadores(indice3).SelectSingleNode("@Tit").Value
                                        strAlineacionV(indice3).TA = xmlNodosJugadores(indice3).SelectSingleNode("@TA").Value
                                        strAlineacionV(indice3).TR = xmlNodosJugadores(indice3).SelectSingleNode("@TR").Value
                                        strAlineacionV(indice3).MinTR = xmlNodosJugadores(indice3).SelectSingleNode("@minTR").Value
                                        strAlineacionV(indice3).MinES = xmlNodosJugadores(indice3).SelectSingleNode("@minES").Value
                                        strAlineacionV(indice3).nbJugador = xmlNodosJugadores(indice3).InnerText()

                                    Next

                                    xmlNodosJugadores = Nothing


                            End Select


                        Next


                    Case "Goles"
                        ' InnerText returns the CDATA contents written by AnadirGoles; Arbitro and
                        ' Estadio below are read the same way.
                        TxtGoles.Text = xmlNodosPartido(indice1).InnerText

                    Case "Arbitro"
                        TxtArb.Text = xmlNodosPartido(indice1).InnerText

                    Case "Estadio"
                        TxtEstadio.Text = xmlNodosPartido(indice1).InnerText

                    Case "CronicaPartido"

                        ' Children of CronicaPartido are matched by the names AnadirCronica
                        ' writes: Titulo, Subtitulo and Cronica.
                        xmlNodosHijos = xmlNodosPartido(indice1).SelectNodes("*")

                        For indice2 = 0 To xmlNodosHijos.Count - 1

                            Select Case xmlNodosHijos(indice2).Name

                                Case "Titulo"

                                    TxtTitulo.Text = xmlNodosHijos(indice2).InnerText

                                Case "Subtitulo"
                                    TxtSubtitulo.Text = xmlNodosHijos(indice2).InnerText

                                Case "Cronica"
                                    TxtCronica.Text = xmlNodosHijos(indice2).InnerText


                            End Select

                        Next


                End Select
            Next

        Else
            ' Zero tells CmdAceptar_Click to allocate a new id and insert a row.
            idNoticiaSel = 0
            LimpiarCronica()
        End If

        ' Runs whether or not a report was found, so strEquipos always reflects the selected
        ' match.
        GetDatosEquipos()

        Rec1.Close()
        Rec1 = Nothing


    End Sub

    ''' <summary>
    ''' Saves the report: builds and writes the XML file, reads it back as text, then inserts a
    ''' Noticias row or updates the existing one, and finally clears the screen.
    ''' </summary>
    Private Sub CmdAceptar_Click(sender As System.Object, e As System.EventArgs) Handles CmdAceptar.Click
        '*********************************************************************************************
        '*      Esta rutina se encarga de llamar a la rutina que se encarga de grabar la cronica del
        '*      partido en un fichero Xml para que posteriormente se pueda utilizar para componer las
        '*      noticias a diario.
        '*********************************************************************************************
        Dim sCronica As String
        Dim rec1 As ADODB.Recordset
        Dim sFechaRevision As String
        Dim sHoraRevision As String

        'Llamamos a la rutina de crear los directorios base

        CrearDirectoriosXmlCronicas()
        ' Besides writing the file, this sets FicheroXmLCronica and idDeporteSel through
        ' AnadirDG_XML, and both are used below; if no Calendario row matches, FicheroXmLCronica
        ' keeps its earlier value.
        CrearXmlNoticia()

        '--> Recuperacion de los datos de texto para su grabacion en la Base de Datos
        sCronica = GetFileInString2(DirectorioXMlCronica + FicheroXmLCronica)

        '==> Ahora debemos de crear un apartado en la web de noticias que debería de ser recuperado posteriormente en caso
        '==> de modificación. Por la tanto, lo recuperaríamos por el idCompe, con lo cual se relacionaría en la BBDD con la
        '==> Competición.

        '==> SubTitulo = FicheroXmlCabecera

        sFechaRevision = String.Format("{0:0000}", DateTimePicker1.Value.Year) + String.Format("{0:00}", DateTimePicker1.Value.Month) + String.Format("{0:00}", DateTimePicker1.Value.Day)
        ' Both stamps come from DateTimePicker1, not from the clock, so creation and revision
        ' fields carry the picker's date and time.
        sHoraRevision = String.Format("{0:00}", DateTimePicker1.Value.Hour) + String.Format("{0:00}", DateTimePicker1.Value.Minute) + String.Format("{0:00}", DateTimePicker1.Value.Second)

        Dim SUsrModif As String
        ' Joins today's date global, the current hour and minute padded to two digits, the user id
        ' and the machine name with "-"; at 9:05 the middle part is "0905".
        SUsrModif = sFechaHoy + "-" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) + "-" + Nid_Usuario + "-" + Maquina

        'Carmos el incremental de noticia

        If idNoticiaSel = 0 Then
            ' Only a match with no stored report reaches this; an existing report keeps its id.
            idNoticiaSel = Sacar_Maximo_id_Tabla("Noticias", "idNoticia")

        End If


        '==> Abrimos el Recordset
        sql = "SELECT * FROM Noticias"
        sql = sql + " WHERE idNoticia = " + Trim(idNoticiaSel)

        rec1 = New Recordset
        ' A dynamic cursor with optimistic locking allows AddNew and Update; the other recordsets
        ' here are opened with ADO's defaults, forward-only and read-only.
        rec1.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        ' No row for the id means a new report, so all key and creation fields are filled;
        ' otherwise only the revision fields change.
        If rec1.EOF Then
            rec1.AddNew()
            rec1.Fields("idNoticia").Value = idNoticiaSel
            rec1.Fields("idCompe").Value = idCompeSel
            rec1.Fields("TipoProtagonista").Value = 10
            ' Starting at -1 makes the increment below give a first revision of 0.
            rec1.Fields("idRevision").Value = -1
            rec1.Fields("idSeccion").Value = 0
            rec1.Fields("idAccion").Value = idCalSel
            rec1.Fields("FechaCreacion").Value = sFechaRevision
            rec1.Fields("HoraCreacion").Value = sHoraRevision
            rec1.Fields("FechaRevision").Value = ""
            rec1.Fields("HoraRevision").Value = ""
            rec1.Fields("usrAlta").Value = SUsrModif
            rec1.Fields("usrModif").Value = ""
            rec1.Fields("idDeporte").Value = idDeporteSel
        Else
            rec1.Fields("FechaRevision").Value = sFechaRevision
            rec1.Fields("HoraRevision").Value = sHoraRevision
            rec1.Fields("usrModif").Value = SUsrModif
        End If

        ' A new row goes from -1 to 0, and an existing row at revision 3 becomes 4.
        rec1.Fields("idRevision").Value = rec1.Fields("idRevision").Value + 1
        ' Noticia and Subtitulo are the two columns RellenarCronica reads back: the XML text and
        ' the file name it derives the _tmp path from.
        rec1.Fields("Noticia").Value = sCronica
        rec1.Fields("Titulo").Value = ""
        rec1.Fields("Subtitulo").Value = FicheroXmLCronica

        ' The changes are written here; the recordset is closed right after.
        rec1.Update()

        rec1.Close()
        rec1 = Nothing

        ' Limpiamos la pantalla de pedir la cronica

        LimpiarCronica()

    End Sub


    ''' <summary>
    ''' Builds the report document from scratch and saves it; the call order fixes the element order
    ''' under Partido (DG, Alineacion, Goles, Arbitro, Estadio, CronicaPartido), and DG must be
    ''' first because it sets the team ids and the file name used later.
    ''' </summary>
    Sub CrearXmlNoticia()

        XmlNot = New XmlDocument

        ' Declaration with UTF-8 encoding and standalone="yes", which XmlDocument.Save follows
        ' when writing the file.
        XmlNodo = XmlNot.CreateXmlDeclaration("1.0", "UTF-8", "yes")

        ' Creamos el nodo con la declaración 

        XmlNot.AppendChild(XmlNodo)

        xmlPartido = XmlNot.CreateElement("Partido")
        XmlNot.AppendChild(xmlPartido)

        ' Ahora comenzamos con la declaración de los artículos.

        ' Creamos la sección DG


        AnadirDG_XML()
        AnadirAlineacion()
        AnadirGoles()
        AnadirArbitro()
        AnadirEstadio()
        AnadirCronica()

        ' The file name was set by AnadirDG_XML; saving overwrites any earlier file of the same
        ' name.
        XmlNot.Save(DirectorioXMlCronica + FicheroXmLCronica)

    End Sub


    ''' <summary>
    ''' Writes the DG element with the competition, teams, date, time, round, phase, group, state,
    ''' score and file name from the Calendario row, then the sport, unique id and season from
    ''' Competiciones, and a build timestamp; if a query finds no row, its attributes are simply
    ''' left out.
    ''' </summary>
    Sub AnadirDG_XML()

        Dim XmlAt As XmlAttribute
        Dim rec1 As Recordset

        Dim sCompeDG As String
        Dim xmlElement As XmlElement

        '==> Creamos el elemento

        xmlElement = XmlNot.CreateElement("DG")

        ' Seleccionamos el partido en cuestion, para tener cargados los ID de equipo

        sql = "SELECT * FROM Calendario WHERE idCompe = " + Trim(idCompeSel) + " AND idCal = " + Trim(idCalSel)

        rec1 = New Recordset
        rec1.Open(sql, bdMySQL)

        If rec1.EOF = False Then


            ' These ids feed the idEq attributes written later by AnadirAlineacion.
            idEqLsel = rec1.Fields("idLoc").Value
            idEqVsel = rec1.Fields("idVis").Value

            ' Crear los atributos

            ' Nombre de la Competición

            XmlAt = XmlNot.CreateAttribute("DES")
            ' DES is the competition name; CC and ID below both hold the competition id.
            XmlAt.Value = nbCompeSel
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            ' Código de la Competición

            XmlAt = XmlNot.CreateAttribute("CC")
            ' Trim on an Integer converts it to its decimal text, so id 12 becomes "12".
            XmlAt.Value = Trim(idCompeSel)
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            'Identificador de la seccion de la pagina web

            XmlAt = XmlNot.CreateAttribute("ID")
            XmlAt.Value = Trim(idCompeSel)
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            ' Equipo Local

            XmlAt = XmlNot.CreateAttribute("EL")
            XmlAt.Value = Trim(rec1.Fields("nbLoc").Value)
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            XmlAt = XmlNot.CreateAttribute("CL")
            XmlAt.Value = Trim(rec1.Fields("idLoc").Value)
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            ' Equipo Visitante

            XmlAt = XmlNot.CreateAttribute("EV")
            XmlAt.Value = Trim(rec1.Fields("nbVis").Value)
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            XmlAt = XmlNot.CreateAttribute("CV")
            XmlAt.Value = Trim(rec1.Fields("idVis").Value)
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            ' Fecha
            XmlAt = XmlNot.CreateAttribute("Fch")
            ' Splits an eight-character value as four, two and two characters joined by "/"; Mid
            ' returns "" when the start is past the end, so a shorter value leaves empty parts.
            XmlAt.Value = Mid(Trim(rec1.Fields("Fecha").Value), 1, 4) + "/" + Mid(Trim(rec1.Fields("Fecha").Value), 5, 2) + "/" + Mid(Trim(rec1.Fields("Fecha").Value), 7, 2)
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            'Hora
            XmlAt = XmlNot.CreateAttribute("HO")
            ' Takes the first two and next two characters, so "2030" becomes "20:30".
            XmlAt.Value = Mid(Trim(rec1.Fields("Hora").Value), 1, 2) + ":" + Mid(Trim(rec1.Fields("Hora").Value), 3, 2)
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            'Jornada
            XmlAt = XmlNot.CreateAttribute("Jn")
            XmlAt.Value = Trim(rec1.Fields("Jornada").Value)
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            'Fase
            XmlAt = XmlNot.CreateAttribute("Fa")
            XmlAt.Value = Trim(rec1.Fields("CodFase").Value)
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            'Grupo
            XmlAt = XmlNot.CreateAttribute("Gr")
            XmlAt.Value = Trim(rec1.Fields("Grupo").Value)
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            'Situación del partido (Pendiente, Jugado, Aplazado)

            XmlAt = XmlNot.CreateAttribute("EP")
            XmlAt.Value = Trim(rec1.Fields("idEstado").Value)
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            'Marcador, en el caso de que haya separación del marcador final, la presentamos
            'con Goles del tiempo normal + Penalties

            XmlAt = XmlNot.CreateAttribute("GL")

            ' MarVis first holds the visitor score and is then reused for the file name.
            Dim MarVis As String

            ' If either side has penalties, both scores show them in brackets: ResLoc 1, PenLoc 4,
            ' ResVis 1, PenVis 3 give GL "1(4)" and GV "1(3)"; with both zero they are plain "1"
            ' and "1".
            If rec1.Fields("PenLoc").Value <> 0 Or rec1.Fields("PenVis").Value <> 0 Then
                XmlAt.Value = Trim(rec1.Fields("ResLoc").Value) + "(" + Trim(rec1.Fields("PenLoc").Value) + ")"
                MarVis = Trim(rec1.Fields("ResVis").Value) + "(" + Trim(rec1.Fields("PenVis").Value) + ")"

            Else
                XmlAt.Value = Trim(rec1.Fields("ResLoc").Value)
                MarVis = Trim(rec1.Fields("ResVis").Value)

            End If

            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            XmlAt = XmlNot.CreateAttribute("GV")
            XmlAt.Value = MarVis
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            'Ahora creamos el fichero

            MarVis = "CRP_" + String.Format("{0:00000}", idCompeSel) + "_" + String.Format("{0:00}", rec1.Fields("CodFase").Value) + "_" + String.Format("{0:00}", rec1.Fields("Jornada").Value) + "_" + String.Format("{0:00000}", rec1.Fields("idLoc").Value) + "_" + String.Format("{0:00000}", rec1.Fields("idVis").Value) + ".Xml"

            ' With competition 12, phase 1, round 5, home 3 and away 7 stored as numbers, the name
            ' is "CRP_00012_01_05_00003_00007.Xml"; the padding applies only when the fields come
            ' back as numbers.
            FicheroXmLCronica = MarVis

            ' FG and FN both carry the same file name.
            XmlAt = XmlNot.CreateAttribute("FG")
            XmlAt.Value = MarVis
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            ' Nombre del Fichero Xml

            XmlAt = XmlNot.CreateAttribute("FN")
            XmlAt.Value = MarVis
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            FicheroXmLCronica = MarVis

        End If


        ' Closed whether or not a row was found, before the recordset variable is reused.
        rec1.Close()
        rec1 = Nothing

        'Buscamos el nombre del Deporte

        sql = "SELECT * FROM Competiciones WHERE idCompe = " + Trim(idCompeSel)

        rec1 = New Recordset

        rec1.Open(sql, bdMySQL)


        If rec1.EOF = False Then

            ' Añadimos el deporte
            XmlAt = XmlNot.CreateAttribute("DEP")
            XmlAt.Value = Trim(rec1.Fields("idDeporte").Value)
            ' The sport id is kept for the idDeporte column of a newly inserted Noticias row.
            idDeporteSel = Trim(rec1.Fields("idDeporte").Value)
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            ' Añadimos el Id de la competición Unica
            XmlAt = XmlNot.CreateAttribute("IDUNICO")
            XmlAt.Value = Trim(rec1.Fields("idCompeUnico").Value)
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

            ' Añadimos la temporada
            XmlAt = XmlNot.CreateAttribute("TEMP")
            XmlAt.Value = Trim(rec1.Fields("Temporada").Value)
            xmlElement.Attributes.Append(XmlAt)
            XmlAt = Nothing

        End If

        rec1.Close()
        rec1 = Nothing

        ' Buscamos el sello de la noticia

        Dim sTemp As String

        ' TS is a fourteen-character yyyymmddhhmmss stamp from the local clock at build time,
        ' unlike the picker-based stamps in CmdAceptar_Click.
        sTemp = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        sCompeDG = sTemp + String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        XmlAt = XmlNot.CreateAttribute("TS")
        XmlAt.Value = sCompeDG
        xmlElement.Attributes.Append(XmlAt)
        XmlAt = Nothing


        ' Añadimos los elementos

        xmlPartido.AppendChild(xmlElement)

    End Sub

    ''' <summary>
    ''' Builds an Equipos element holding one Equipo per side, with idEq, EqLV "L" or "V" and the
    ''' lineup text box as CDATA; it uses idEqLsel and idEqVsel, so AnadirDG_XML and CrearXmlNoticia
    ''' must have run first.
    ''' </summary>
    Sub AnadirEquipos()
        Dim XmlAt As XmlAttribute
        Dim XmlEle1 As XmlNode
        Dim XmlEleCD As XmlCDataSection

        Dim XmlEquipos As XmlNode


        'Creamos el elemento raíz de los equipos

        XmlEquipos = XmlNot.CreateElement("Equipos")
        xmlPartido.AppendChild(XmlEquipos)


        ' EQUIPO LOCAL

        XmlEle1 = XmlNot.CreateElement("Equipo")

        XmlAt = XmlNot.CreateAttribute("idEq")
        XmlAt.Value = Trim(idEqLsel)
        XmlEle1.Attributes.Append(XmlAt)
        XmlAt = Nothing

        XmlAt = XmlNot.CreateAttribute("EqLV")
        XmlAt.Value = "L"
        XmlEle1.Attributes.Append(XmlAt)
        XmlAt = Nothing

        ' CDATA keeps the typed lineup text literal, with commas and brackets unescaped.
        XmlEleCD = XmlNot.CreateCDataSection(TxtEqL.Text)
        XmlEle1.AppendChild(XmlEleCD)
        XmlEleCD = Nothing

        XmlEquipos.AppendChild(XmlEle1)
        XmlEle1 = Nothing

        ' EQUIPO VISITANTE

        XmlEle1 = XmlNot.CreateElement("Equipo")

        XmlAt = XmlNot.CreateAttribute("idEq")
        XmlAt.Value = Trim(idEqVsel)
        XmlEle1.Attributes.Append(XmlAt)
        XmlAt = Nothing

        XmlAt = XmlNot.CreateAttribute("EqLV")
        XmlAt.Value = "V"
        XmlEle1.Attributes.Append(XmlAt)
        XmlAt = Nothing

        XmlEleCD = XmlNot.CreateCDataSection(TxtEqV.Text)
        XmlEle1.AppendChild(XmlEleCD)
        XmlEleCD = Nothing

        XmlEquipos.AppendChild(XmlEle1)
        XmlEle1 = Nothing

    End Sub

    ''' <summary>
    ''' The goals text is stored untrimmed, while the referee and stadium texts below are trimmed.
    ''' </summary>
    Sub AnadirGoles()
        ' Se encarga de añadir los goles dentro del XMl
        Dim XmlEle1 As XmlNode
        Dim XmlEleCD As XmlCDataSection

        XmlEle1 = XmlNot.CreateElement("Goles")

        ' Añadimos los goles

        XmlEleCD = XmlNot.CreateCDataSection(TxtGoles.Text)
        XmlEle1.AppendChild(XmlEleCD)
        XmlEleCD = Nothing

        xmlPartido.AppendChild(XmlEle1)
        XmlEle1 = Nothing


    End Sub

    ''' <summary>
    ''' Writes the trimmed referee text as CDATA in an Arbitro element under the root.
    ''' </summary>
    Sub AnadirArbitro()

        Dim xmlEle1 As XmlNode
        Dim XmlEleCD As XmlCDataSection

        xmlEle1 = XmlNot.CreateElement("Arbitro")

        ' Añadimos el Arbitro

        XmlEleCD = XmlNot.CreateCDataSection(Trim(TxtArb.Text))
        xmlEle1.AppendChild(XmlEleCD)
        XmlEleCD = Nothing

        xmlPartido.AppendChild(xmlEle1)
        xmlEle1 = Nothing

    End Sub

    ''' <summary>
    ''' Writes the trimmed stadium text as CDATA in an Estadio element under the root.
    ''' </summary>
    Sub AnadirEstadio()


        Dim xmlEle1 As XmlNode
        Dim XmlEleCD As XmlCDataSection

        xmlEle1 = XmlNot.CreateElement("Estadio")

        ' Añadimos el Estadio

        XmlEleCD = XmlNot.CreateCDataSection(Trim(TxtEstadio.Text))
        xmlEle1.AppendChild(XmlEleCD)
        XmlEleCD = Nothing

        xmlPartido.AppendChild(xmlEle1)
        xmlEle1 = Nothing

    End Sub

    ''' <summary>
    ''' Writes CronicaPartido with Titulo, Subtitulo and Cronica children, each the trimmed text box
    ''' in CDATA; these names match the ones RellenarCronica looks for.
    ''' </summary>
    Sub AnadirCronica()


        Dim TitCronica As XmlCDataSection

        Dim EleCronica As XmlNode
        Dim EleTitulo As XmlNode

        Dim EleSubtit As XmlNode
        Dim EleCron As XmlNode

        EleCronica = XmlNot.CreateElement("CronicaPartido")
        ' Appending the parent first is fine: the children added afterwards still end up inside it
        ' in the saved document.
        xmlPartido.AppendChild(EleCronica)

        ' Titulo

        EleTitulo = XmlNot.CreateElement("Titulo")

        TitCronica = XmlNot.CreateCDataSection(Trim(Me.TxtTitulo.Text))
        EleTitulo.AppendChild(TitCronica)
        TitCronica = Nothing

        EleCronica.AppendChild(EleTitulo)
        EleTitulo = Nothing

        ' Subtitulo

        EleSubtit = XmlNot.CreateElement("Subtitulo")

        TitCronica = XmlNot.CreateCDataSection(Trim(Me.TxtSubtitulo.Text))
        EleSubtit.AppendChild(TitCronica)
        TitCronica = Nothing

        EleCronica.AppendChild(EleSubtit)
        EleSubtit = Nothing


        ' Cronica

        EleCron = XmlNot.CreateElement("Cronica")

        TitCronica = XmlNot.CreateCDataSection(Trim(Me.TxtCronica.Text))
        EleCron.AppendChild(TitCronica)
        TitCronica = Nothing

        EleCronica.AppendChild(EleCron)
        EleCron = Nothing


        EleCronica = Nothing

    End Sub

    ''' <summary>
    ''' If a lineup box is blank, it first rebuilds that text from the named array slots and puts it
    ''' back in the box; it then writes Alineacion with one Equipo per side, holding the lineup text
    ''' and one Jugador per named slot. Any exception is shown and swallowed, so the save goes on
    ''' with whatever was appended.
    ''' </summary>
    Sub AnadirAlineacion()
        '********************************************************************************************
        '*      Esta rutina se va a encargar de añadir al XML la alineacion de ambos equipos
        '********************************************************************************************

        Try

            Dim Xmlat4 As XmlAttribute
            Dim xmlEleCD2 As XmlCDataSection

            Dim cadenaNoms As String
            Dim indice1 As Int16

            'Hay que comprobar si en lugar de haber puesto los nombres en
            'la caja de texto se han dejado en blanco. En ese caso se introduce
            'la alineación, que se va a buscar a las filas de jugadores, titular
            'suplente, para formatear el elemento en tabla de texto

            If Trim(TxtEqL.Text) = "" Then


                ' Slots 0 to 19 are scanned, so each lineup array needs at least 20 entries.
                cadenaNoms = ""

                'Vamos a tratar los jugadores del local

                For indice1 = 0 To 19

                    ' Empty names are skipped; if nbJugador is Nothing, VB's string comparison
                    ' treats it as "" and the slot is skipped too.
                    If strAlineacionL(indice1).nbJugador <> "" Then

                        ' Comprobamos si es el primero, en cuyo caso irá solo, en caso contrario necesita coma

                        If cadenaNoms = "" Then
                            cadenaNoms = strAlineacionL(indice1).nbJugador

                        Else
                            cadenaNoms = cadenaNoms + ", " + strAlineacionL(indice1).nbJugador

                        End If
                        ' Players "A" with no MinES and "B" with MinES "60" produce "A, B(m.60)".
                        If strAlineacionL(indice1).MinES <> "" Then cadenaNoms = cadenaNoms + "(m." + strAlineacionL(indice1).MinES + ")"

                    End If

                Next

                ' The generated list is also put back on screen and becomes the AlineacionTexto
                ' written below.
                TxtEqL.Text = cadenaNoms

            End If

            ' Same rebuild for the visitor, only when its box is blank.
            If Trim(TxtEqV.Text) = "" Then

                cadenaNoms = ""

                'Vamos a tratar los jugadores del visitante

                For indice1 = 0 To 19

                    If strAlineacionV(indice1).nbJugador <> "" Then

                        ' Comprobamos si es el primero, en cuyo caso irá solo, en caso contrario necesita coma

                        If cadenaNoms = "" Then
                            cadenaNoms = strAlineacionV(indice1).nbJugador

                        Else

                            cadenaNoms = cadenaNoms + ", " + strAlineacionV(indice1).nbJugador
                        End If

                        If strAlineacionV(indice1).MinES <> "" Then cadenaNoms = cadenaNoms + "(m." + strAlineacionV(indice1).MinES + ")"

                    End If

                Next

                TxtEqV.Text = cadenaNoms


            End If


            Dim XmlEle2 As XmlNode
            Dim XmlEle3 As XmlNode

            Dim XmlEleCD As XmlCDataSection
            Dim xmlEle1 As XmlNode
            Dim Xmlat As XmlAttribute
            Dim Xmlat2 As XmlAttribute
            Dim Xmlat3 As XmlAttribute

            '==> Primero creamos el elemento

            xmlEle1 = XmlNot.CreateElement("Alineacion")
            ' Alineacion is attached to the root first and filled in afterwards.
            xmlPartido.AppendChild(xmlEle1)

            ' Empezamos con el Equipo Local

            XmlEle2 = XmlNot.CreateElement("Equipo")

            ' The team id comes from AnadirDG_XML; it is 0 if that routine found no Calendario row
            ' since the form opened.
            Xmlat = XmlNot.CreateAttribute("idEq")
            Xmlat.Value = Trim(idEqLsel)
            XmlEle2.Attributes.Append(Xmlat)
            Xmlat = Nothing

            Xmlat = XmlNot.CreateAttribute("EqLV")
            Xmlat.Value = "L"
            XmlEle2.Attributes.Append(Xmlat)
            Xmlat = Nothing

            ' Vamos a cargar los componentes de la alineación

            XmlEle3 = XmlNot.CreateElement("AlineacionTexto")
            XmlEle2.AppendChild(XmlEle3)

            ' The lineup text is written untrimmed, exactly as it stands in the box.
            XmlEleCD = XmlNot.CreateCDataSection(TxtEqL.Text)
            XmlEle3.AppendChild(XmlEleCD)
            XmlEleCD = Nothing

            ' Only named slots produce a Jugador, so gaps in the array disappear and
            ' RellenarCronica reloads the players from slot 0 upward.
            For indice1 = 0 To 19

                If strAlineacionL(indice1).nbJugador <> "" Then
                    XmlEle3 = XmlNot.CreateElement("Jugador")

                    Xmlat = XmlNot.CreateAttribute("Tit")
                    ' Trim returns "" for a Nothing field, so an unset attribute is written as an
                    ' empty value rather than left out.
                    Xmlat.Value = Trim(strAlineacionL(indice1).Titular)
                    XmlEle3.Attributes.Append(Xmlat)
                    Xmlat = Nothing

                    Xmlat = XmlNot.CreateAttribute("minES")
                    Xmlat.Value = Trim(strAlineacionL(indice1).MinES)
                    XmlEle3.Attributes.Append(Xmlat)
                    Xmlat = Nothing

                    Xmlat = XmlNot.CreateAttribute("TA")
                    Xmlat.Value = Trim(strAlineacionL(indice1).TA)
                    XmlEle3.Attributes.Append(Xmlat)
                    Xmlat = Nothing

                    Xmlat = XmlNot.CreateAttribute("TR")
                    Xmlat.Value = Trim(strAlineacionL(indice1).TR)
                    XmlEle3.Attributes.Append(Xmlat)
                    Xmlat = Nothing

                    Xmlat = XmlNot.CreateAttribute("minTR")
                    Xmlat.Value = Trim(strAlineacionL(indice1).MinTR)
                    XmlEle3.Attributes.Append(Xmlat)
                    Xmlat = Nothing

                    Xmlat = XmlNot.CreateAttribute("Val")
                    Xmlat.Value = Trim(strAlineacionL(indice1).Val)
                    XmlEle3.Attributes.Append(Xmlat)
                    Xmlat = Nothing

                    ' The player name is written as CDATA, untrimmed.
                    XmlEleCD = XmlNot.CreateCDataSection(strAlineacionL(indice1).nbJugador)
                    XmlEle3.AppendChild(XmlEleCD)
                    XmlEleCD = Nothing

                    XmlEle2.AppendChild(XmlEle3)
                    XmlEle3 = Nothing
                End If

            Next

            ' The local Equipo is attached only after all of its players, so it always precedes
            ' the visitor.
            xmlEle1.AppendChild(XmlEle2)
            XmlEle2 = Nothing

            ' AHORA A POR EL VISITANTE

            XmlEle2 = XmlNot.CreateElement("Equipo")

            ' The visitor Equipo repeats the local structure using idEqVsel and strAlineacionV.
            Xmlat = XmlNot.CreateAttribute("idEq")
            Xmlat.Value = Trim(idEqVsel)
            XmlEle2.Attributes.Append(Xmlat)
            Xmlat = Nothing

            Xmlat = XmlNot.CreateAttribute("EqLV")
            Xmlat.Value = "V"
            XmlEle2.Attributes.Append(Xmlat)
            Xmlat = Nothing

            ' Vamos a cargar los componentes de la alineación

            XmlEle3 = XmlNot.CreateElement("AlineacionTexto")
            XmlEle2.AppendChild(XmlEle3)

            XmlEleCD = XmlNot.CreateCDataSection(TxtEqV.Text)
            XmlEle3.AppendChild(XmlEleCD)
            XmlEleCD = Nothing

            ' Metemos los jugadores en el equipo visitante

            For indice1 = 0 To 19

                If strAlineacionV(indice1).nbJugador <> "" Then

                    XmlEle3 = XmlNot.CreateElement("Jugador")

                    Xmlat = XmlNot.CreateAttribute("Tit")
                    Xmlat.Value = Trim(strAlineacionV(indice1).Titular)
                    XmlEle3.Attributes.Append(Xmlat)
                    Xmlat = Nothing

                    Xmlat = XmlNot.CreateAttribute("minES")
                    Xmlat.Value = Trim(strAlineacionV(indice1).MinES)
                    XmlEle3.Attributes.Append(Xmlat)
                    Xmlat = Nothing

                    Xmlat = XmlNot.CreateAttribute("TA")
                    Xmlat.Value = Trim(strAlineacionV(indice1).TA)
                    XmlEle3.Attributes.Append(Xmlat)
                    Xmlat = Nothing

                    Xmlat = XmlNot.CreateAttribute("TR")
                    Xmlat.Value = Trim(strAlineacionV(indice1).TR)
                    XmlEle3.Attributes.Append(Xmlat)
                    Xmlat = Nothing

                    Xmlat = XmlNot.CreateAttribute("minTR")
                    Xmlat.Value = Trim(strAlineacionV(indice1).MinTR)
                    XmlEle3.Attributes.Append(Xmlat)
                    Xmlat = Nothing


                    Xmlat = XmlNot.CreateAttribute("Val")
                    Xmlat.Value = Trim(strAlineacionV(indice1).Val)
                    XmlEle3.Attributes.Append(Xmlat)
                    Xmlat = Nothing

                    XmlEleCD = XmlNot.CreateCDataSection(strAlineacionV(indice1).nbJugador)
                    XmlEle3.AppendChild(XmlEleCD)
                    XmlEleCD = Nothing

                    XmlEle2.AppendChild(XmlEle3)
                    XmlEle3 = Nothing
                End If

            Next

            ' With the visitor attached, Alineacion holds both sides.
            xmlEle1.AppendChild(XmlEle2)
            XmlEle2 = Nothing


        Catch ex As Exception

            ' After the message, control returns to CrearXmlNoticia, which saves the document with
            ' the parts built so far.
            MsgBox(ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Copies both team ids and trimmed names of the selected match into strEquipos, slot 0 for
    ''' home and slot 1 for away; if no Calendario row matches, the slots keep their previous
    ''' values.
    ''' </summary>
    Sub GetDatosEquipos()


        sql = "SELECT * FROM Calendario WHERE idCompe = " + Trim(idCompeSel) + " AND idCal = " + Trim(idCalSel)

        Dim rec1 As Recordset
        rec1 = New Recordset
        rec1.Open(sql, bdMySQL)

        If rec1.EOF = False Then

            strEquipos(0).idEquipo = rec1.Fields("idLoc").Value
            strEquipos(1).idEquipo = rec1.Fields("idVis").Value
            strEquipos(0).nbEquipo = Trim(rec1.Fields("nbLoc").Value)
            strEquipos(1).nbEquipo = Trim(rec1.Fields("nbVis").Value)

        End If
        rec1.Close()
        rec1 = Nothing

    End Sub

    ''' <summary>
    ''' Copies the current lineup texts into the globals sEquipoLocal and sEquipoVisitante before
    ''' opening FrmAlineacionCronica; ShowDialog blocks until that form is closed.
    ''' </summary>
    Private Sub CmdAdd_Click(sender As System.Object, e As System.EventArgs) Handles CmdAdd.Click

        Dim vs1 As FrmAlineacionCronica

        sEquipoLocal = TxtEqL.Text
        sEquipoVisitante = TxtEqV.Text
        vs1 = New FrmAlineacionCronica
        vs1.ShowDialog()
        vs1 = Nothing

    End Sub

End Class
