' Writes match XML files from the tables behind bdPartidoADO: the POP file with its PO3 and PO2
' companions during play, and the PF5 file at the end when strF24.ServiciosFin asks for it.
' CrearXMLDirecto, CrearFicheroWelrodor and XMLFormatoPF5 each open a file into the module's
' stream and streamWriter, write the declaration and a Partido root, and then call section subs in
' a set order. Each section opens its own recordset, appends tab-indented lines built by string
' concatenation, and closes the recordset. The writer is closed before any copy to
' DirectorioOnline. Failures are reported through WriteLogPartido and EnviarcorreoElvitraEs and
' usually end only the current file, without raising to the caller.
Imports System.IO
Imports System.Text
Imports ADODB

Module Mdl_XMLPOP
    ''' <summary>
    ''' Shared by every writer in this module. The section subs (Xml_Datos_Generales, Xml_EquiposPOP
    ''' and the rest) write to whatever streamWriter holds at the time. Only one file can be open at
    ''' once, so CrearXMLDirecto, CrearFicheroWelrodor and XMLFormatoPF5 must run one after another and
    ''' never overlap.
    ''' </summary>
    Private stream As Stream
    ''' <summary>
    ''' Each file-producing sub sets this to a new UTF-8 StreamWriter over stream and resets it to
    ''' Nothing once closed. A section sub called while no file is open therefore fails on its first
    ''' WriteLine with a NullReferenceException.
    ''' </summary>
    Private streamWriter As StreamWriter
    ''' <summary>
    ''' Holds the competition folder first and then the full POP path. ListarPeliculaTexto, the PO3
    ''' copy and the PO2 name are all derived from it. Error messages in CrearFicheroWelrodor also
    ''' quote it.
    ''' </summary>
    Private szFicheroPOP As String
    ''' <summary>
    ''' File name of the POP document. It is set only when DatosGenerales has a row; otherwise it
    ''' keeps whatever an earlier call left. Xml_Datos_Generales writes it into FN and FG, so the
    ''' PO2 file, which reuses that sub, carries the POP name as well.
    ''' </summary>
    Private NbPOP As String
    ''' <summary>
    ''' PF5 counterpart of NbPOP, filled by GenerarXML_FinPartido. PF5_Xml_Datos_Generales and the
    ''' online copy in XMLFormatoPF5 both read it, so it must be set before XMLFormatoPF5 runs.
    ''' </summary>
    Private NbPF5 As String
    ''' <summary>
    ''' Scratch text for the declaration and root tags in CrearXMLDirecto and CrearFicheroWelrodor;
    ''' its value carries no meaning between calls.
    ''' </summary>
    Private LineaPOP As String

    ''' <summary>
    ''' Entry point for the live POP file. It reads the naming fields from DatosGenerales, makes the
    ''' competition folder under DirectorioXML and writes the file through the shared writer. It
    ''' then builds the text list if enabled, copies POP and PO3 to DirectorioOnline, and finally
    ''' writes PO2. DirectorioXML and DirectorioOnline are joined to names without a separator, so
    ''' both must already end with one.
    ''' </summary>
    Sub CrearXMLDirecto()
        ' Utilizar streams para crear el XML
        Dim iCodCompeticion As Integer

        Dim strSQL As String
        Dim rsTemp As Recordset

        ' These three hold, in turn, the derived PO2 path, the local PO3 path and the bare PO3
        ' name used for the online copy.
        Dim szFicheroPO2 As String
        Dim szFicheroPOP_adicional As String
        Dim szFicheroPO3 As String

        Try

            ' Only the first DatosGenerales row is read here and in every other sub of the module
            ' that reads this table.
            strSQL = "SELECT * FROM DatosGenerales"
            rsTemp = New Recordset

            rsTemp.Open(strSQL, bdPartidoADO, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            If rsTemp.EOF = False Then
                ' Worked example: CodCompeticion 12, CodFase 1, Jornada 3, JornadaFase 2, CodLocal
                ' 34 and CodVisitante 56 give POP_00012_01_05_00034_00056.Xml. The padding widths
                ' are minimums, so a code of 123456 is written in full as six digits rather than
                ' cut.
                NbPOP = "POP_" & String.Format("{0:00000}", rsTemp.Fields("CodCompeticion").Value) & "_"
                iCodCompeticion = rsTemp.Fields("CodCompeticion").Value

                NbPOP = NbPOP & String.Format("{0:00}", rsTemp.Fields("CodFase").Value) & "_"
                ' The round number is the sum of Jornada and JornadaFase, formatted after adding.
                ' So 3 plus 2 gives 05, and 98 plus 4 gives 102.
                NbPOP = NbPOP & String.Format("{0:00}", rsTemp.Fields("Jornada").Value + rsTemp.Fields("JornadaFase").Value) & "_"
                NbPOP = NbPOP & String.Format("{0:00000}", rsTemp.Fields("CodLocal").Value) & "_"
                NbPOP = NbPOP & String.Format("{0:00000}", rsTemp.Fields("CodVisitante").Value)
                NbPOP = NbPOP & ".Xml"
            End If

            ' If the table is empty, NbPOP is not rebuilt. However, iCodCompeticion stays 0, and
            ' the check below stops the run before the stale name is used.
            rsTemp.Close()
            rsTemp = Nothing
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error  CrearXMLDirecto. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: CrearXMLDirecto, No se puede crear los archivos XNL del partido: " & ex.ToString)
            Return
        End Try

        ' A zero code covers both an empty DatosGenerales and a stored code of 0. Either way
        ' nothing is written, and the mail warns that this can happen at the start of an import.
        If iCodCompeticion = 0 Then
            WriteLogPartido(FicheroLogPartido, "Error  CrearXMLDirecto. Err: El código de competición es 0", 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: CrearXMLDirecto, Error: El código de competición es 0 de DatosGenerales de partido. Este error puede ocurrir al comenzar a importar un partido, Si Ocurre continuamente llama a los tecnicos. Los achivos XML del partido no se están generando")
            Return
        End If

        ' Files are grouped per competition: with code 12 the folder is DirectorioXML followed
        ' directly by 00012.
        szFicheroPOP = DirectorioXML & String.Format("{0:00000}", iCodCompeticion)

        ' CreateDirectory also creates any absent parent folders along the path.
        If My.Computer.FileSystem.DirectoryExists(szFicheroPOP) = False Then
            My.Computer.FileSystem.CreateDirectory(szFicheroPOP)
        End If

        ' From here szFicheroPOP is the full path, for example the 00012 folder, a backslash and
        ' POP_00012_01_05_00034_00056.Xml.
        szFicheroPOP = szFicheroPOP & "\" & NbPOP

        ' The old file is deleted first. If the delete fails, the write below still goes ahead;
        ' File.Create truncates the old content, so none of it stays after the new closing tag.
        If My.Computer.FileSystem.FileExists(szFicheroPOP) = True Then
            Try
                My.Computer.FileSystem.DeleteFile(szFicheroPOP)
            Catch ex As Exception
                WriteLogPartido(FicheroLogPartido, "Error  CrearXMLDirecto. No se puede borrar el archivo " & szFicheroPOP & ". Es posible que el Xml del partido no este bien, compreuba, Err: " & ex.ToString, 1)
                EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: CrearXMLDirecto, No se puede crear los archivos XML del partido: " & ex.ToString)
            End Try
        End If


        Try
            ' If opening throws, no writer has been made yet. The sub reports and returns without
            ' touching streamWriter, and none of the copies or the PO2 file are produced.
            stream = File.Create(szFicheroPOP)
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error  CrearXMLDirecto. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error  CrearXMLDirecto. No se puede borrar el archivo " & szFicheroPOP & ". Es posible que el Xml del partido no este bien, comprueba, Err: " & ex.ToString)
            Return
        End Try

        Try
            ' Encoding.UTF8 makes the writer emit a byte order mark before the declaration, and
            ' the declaration names UTF-8 to match.
            streamWriter = New StreamWriter(stream, Encoding.UTF8)

            ' Escribir las cabeceras
            LineaPOP = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
            streamWriter.WriteLine(LineaPOP)

            ' Inside the root, the section subs below write in this order: DG; EquipoLocal and
            ' EquipoVisitante with their players; Peliculas, Goles, AEs, AMs, RCTOS, Posesion,
            ' Cambios and Tarjetas. The file shows the elements in exactly the order of these
            ' calls, so reordering the calls reorders the document.
            LineaPOP = "<Partido>"
            streamWriter.WriteLine(LineaPOP)

            ' Los datos generales del partido
            Xml_Datos_Generales()

            ' Los equipos
            Xml_EquiposPOP()

            ' Los datos de la película
            Xml_Pelicula()

            ' Detalle de los goles
            DetalleGoles()

            ' Actualizamos la lista de acciones eliminadas
            AccionesEliminadas()

            ' Actualizamos la lista de acciones modificadas
            AccionesModificados()

            ' Despues de 2º Parte
            Xml_ResultadoPartes()

            ' Despues de 3º Parte
            XML_Posesion5()

            ' Detalle de los cambios
            Xml_DetalleCambios()

            ' DetalleTarjetas
            Xml_DetalleTarjetas()

            ' The root is closed only when every section returned normally; any exception skips
            ' this line and goes to the catch below.
            LineaPOP = "</Partido>"
            streamWriter.WriteLine(LineaPOP)

            ' Closing the StreamWriter flushes buffered text to the file, so the sections' output
            ' is only sure to be on disk after this call. Every later step copies or reads the
            ' file, which is why they all come after it.
            streamWriter.Close()
            streamWriter = Nothing
            stream.Close()

        Catch ex As Exception
            ' Reached by any section failure, including the rethrow from XML_Posesion5. The file
            ' stays on disk with whatever was flushed and without its closing root tag. The sub
            ' then returns, so the text list, the online copies, PO3 and PO2 are all skipped for
            ' this run.
            WriteLogPartido(FicheroLogPartido, "Error  CrearXMLDirecto. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error  CrearXMLDirecto. Error creando el archivo " & szFicheroPOP & ". Err: " & ex.ToString)

            streamWriter.Close()
            streamWriter = Nothing
            stream.Close()

            Return
        End Try

        ' Crear el archivo de textos (Tabla de Textos en la película, con Descripcion, Cap1, Cap12, etc)
        If bExisteTablaTextos = True Then
            ' The text list is built from the finished POP path after the writer has been closed,
            ' and only when bExisteTablaTextos is set.
            ListarPeliculaTexto(szFicheroPOP)
        End If

        ' Copiar el fichero, si hay directoriio a los directorios online
        If DirectorioOnline <> "" Then
            ' InStr returns the 1-based position or 0, so POP anywhere in strF24.Servicios enables
            ' the copy, for example in POP,PO3.
            If InStr(strF24.Servicios, "POP") <> 0 Then
                Try
                    ' The copy overwrites an online file of the same name. A failure is logged and
                    ' mailed, but the PO3 and PO2 steps still run.
                    My.Computer.FileSystem.CopyFile(szFicheroPOP, DirectorioOnline & NbPOP, True)
                Catch ex As Exception
                    WriteLogPartido(FicheroLogPartido, "CrearXmlDirecto. Err: " & ex.ToString, 1)
                    EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error CrearXmlDirecto, no se puede pasar a directorio Online (POP). Origen: " & szFicheroPOP & ", Destino: " & DirectorioOnline & NbPOP & "Error: " & ex.ToString)
                End Try
            End If
        End If

        ' Igualmente pasamos el XML a PO3
        If InStr(strF24.Servicios, "PO3") <> 0 Then
            ' Igualmente pasamos el XML a PO3
            szFicheroPOP_adicional = Path.GetDirectoryName(szFicheroPOP) & "\" & Replace(NbPOP, "POP", "PO3")
            ' Replace swaps every POP in the name, but the rest of NbPOP is digits, underscores
            ' and .Xml, so only the prefix changes. POP_00012_01_05_00034_00056.Xml becomes
            ' PO3_00012_01_05_00034_00056.Xml in the same folder.
            Try
                My.Computer.FileSystem.CopyFile(szFicheroPOP, szFicheroPOP_adicional, True)
            Catch ex As Exception
                WriteLogPartido(FicheroLogPartido, "CrearXmlDirecto. Err: " & ex.ToString, 1)
                EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error CrearXmlDirecto, no se puede copiar como fichero PO3. Origen: " & szFicheroPOP & ", Destino: " & szFicheroPOP_adicional & "Error: " & ex.ToString)
            End Try

            ' Y al directorio de Online
            If DirectorioOnline <> "" Then
                Try
                    szFicheroPO3 = Replace(NbPOP, "POP", "PO3")
                    ' The online PO3 copy is taken from the local PO3 file. If the local copy
                    ' failed above, this one fails as well and is reported separately.
                    My.Computer.FileSystem.CopyFile(szFicheroPOP_adicional, DirectorioOnline & szFicheroPO3, True)
                Catch ex As Exception
                    WriteLogPartido(FicheroLogPartido, "CrearXmlDirecto. Err: " & ex.ToString, 1)
                    EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error CrearXmlDirecto, no se puede pasar a directorio Online (PO3). Origen: " & szFicheroPOP_adicional & "Destino : " & DirectorioOnline & szFicheroPO3 & ". Error: " & ex.ToString)
                End Try
            End If
        End If


        ' PO2 is tied to the POP service flag rather than a PO2 entry. It is produced whenever POP
        ' is listed, even with DirectorioOnline empty.
        If InStr(strF24.Servicios, "POP") <> 0 Then
            ' Generar el archivo especial de importacion del XML
            szFicheroPO2 = Path.GetDirectoryName(szFicheroPOP) & "\" & Replace(NbPOP, "POP_", "PO2_")

            ' Runs only after the POP writer has been closed above, because CrearFicheroWelrodor
            ' reuses the shared stream and streamWriter.
            CrearFicheroWelrodor(szFicheroPO2)
        End If

    End Sub


    ' **********************************************************************************************************************************
    Sub Xml_Datos_Generales()
        ' Writes the single DG element from the first DatosGenerales row: names, codes, date and
        ' time, score, current part and clock, possession shares and several identifiers. When the
        ' table is empty nothing at all is written, so the file then has no DG element. Both the
        ' POP and the PO2 writers call this sub.
        Dim strSQL As String
        Dim rsTemp As Recordset

        Dim szLinea As String

        Dim iCampos As Integer

        Dim poss_mil_local_2dec As Integer
        Dim poss_mil_visitante_2dec As Integer
        Dim poss_mil_juego_parado_2dec As Integer

        Dim iTPosesionLocal As Integer
        Dim iTPosesionVisitante As Integer
        Dim iTJuegoParado As Integer

        ' The whole element is built as one string and written with one WriteLine at the end. An
        ' exception part-way therefore adds no partial DG line to the file.
        szLinea = "<DG "

        ' Pasar el orden y nombre de la competicion de entrada a encode (2 formas, Descripcion y nombre)
        strSQL = "SELECT * FROM DatosGenerales"
        rsTemp = New Recordset

        ' Opened with ADO's defaults, a forward-only, read-only cursor, which is enough because
        ' the row is read once.
        rsTemp.Open(strSQL, bdPartidoADO)

        If rsTemp.EOF = False Then
            ' DES and Desc carry the same trimmed Descripcion, just as ID and CC below carry the
            ' same competition code.
            szLinea = szLinea & "DES=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("Descripcion").Value)) & """ "
            szLinea = szLinea & "Desc=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("Descripcion").Value)) & """ "

            ' Competition codes are padded to five digits, as in the file name. CL and CV pad team
            ' codes to four, so team 34 appears as 0034 here but 00034 in the file name.
            szLinea = szLinea & "ID=""" & String.Format("{0:00000}", rsTemp.Fields("CodCompeticion").Value) & """ "
            szLinea = szLinea & "CC=""" & String.Format("{0:00000}", rsTemp.Fields("CodCompeticion").Value) & """ "

            szLinea = szLinea & "EL=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("EquipoLocal").Value)) & """ "
            szLinea = szLinea & "CL=""" & String.Format("{0:0000}", rsTemp.Fields("CodLocal").Value) & """ "

            szLinea = szLinea & "EV=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("EquipoVisitante").Value)) & """ "
            szLinea = szLinea & "CV=""" & String.Format("{0:0000}", rsTemp.Fields("CodVisitante").Value) & """ "

            szLinea = szLinea & "EnL=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("EntrenadorLocal").Value)) & """ "
            szLinea = szLinea & "EnV=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("EntrenadorVisitante").Value)) & """ "

            ' Unlike the file name, the round here is not padded: Jornada 3 plus JornadaFase 2
            ' gives Jn 5.
            szLinea = szLinea & "Jn=""" & Trim(rsTemp.Fields("Jornada").Value + rsTemp.Fields("JornadaFase").Value) & """ "

            ' A phase code of 0 yields an empty Fa; any other value is padded to two digits, so 1
            ' becomes 01.
            If rsTemp.Fields("CodFase").Value <> 0 Then
                szLinea = szLinea & "Fa=""" & String.Format("{0:00}", rsTemp.Fields("CodFase").Value) & """ "
            Else
                szLinea = szLinea & "Fa="""" "
            End If

            ' A null Grupo is written as an empty Gr value rather than being passed to Trim.
            If IsDBNull(rsTemp.Fields("Grupo").Value) = False Then
                szLinea = szLinea & "Gr=""" & Trim(rsTemp.Fields("Grupo").Value) & """ "
            Else
                szLinea = szLinea & "Gr="""" "
            End If

            szLinea = szLinea & "Fch=""" & Trim(rsTemp.Fields("Fecha").Value) & """ "
            ' The null test is on Fecha and Hora. Hora is read as text whose first four characters are
            ' HHMM, so "2045" gives "20:45".
            If IsDBNull(rsTemp.Fields("Fecha").Value) = False And IsDBNull(rsTemp.Fields("Hora").Value) = False Then
                szLinea = szLinea & "HO=""" & Mid(rsTemp.Fields("Hora").Value, 1, 2) & ":" & Mid(rsTemp.Fields("Hora").Value, 3, 2) & """ "
            Else
                ' When either Fecha or Hora is null, HO holds a single space rather than being
                ' empty. TPLSJP, TPVSJP, Tp, TAt and HRI below use the same single-space fallback.
                szLinea = szLinea & "HO="" "" "
            End If

            ' Est is filled only when the stadium code is present and not 0; otherwise it is
            ' empty.
            If IsDBNull(rsTemp.Fields("CodEstadio").Value) = False And rsTemp.Fields("CodEstadio").Value <> 0 Then
                szLinea = szLinea & "Est=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("Estadio").Value)) & """ "
            Else
                szLinea = szLinea & "Est="""" "
            End If

            ' Spectator count and occupancy are copied as stored after Trim, with no padding or
            ' rounding.
            szLinea = szLinea & "NEsp=""" & Trim(rsTemp.Fields("NumeroEspectadores").Value) & """ "
            szLinea = szLinea & "POc=""" & Trim(rsTemp.Fields("PorcentajeOcupacion").Value) & """ "

            If IsDBNull(rsTemp.Fields("Arbitro").Value) = False Then
                szLinea = szLinea & "Arb=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("Arbitro").Value)) & """ "
            Else
                szLinea = szLinea & "Arb="""" "
            End If

            szLinea = szLinea & "EP=""" & Trim(rsTemp.Fields("CodEstadoPartido").Value) & """ "

            ' The score comes from EquiposPel rather than DatosGenerales: GL takes NumGolesAFavor
            ' from the CodLV 1 row and GV from the CodLV 2 row. Xml_EquiposPOP uses the same
            ' numbering, writing CodLV 1 as EquipoLocal.
            szLinea = szLinea & "GL=""" & GetColFromTablaADODB(bdPartidoADO, "EquiposPel", "NumGolesAFavor", "CodLV=1") & """ "
            szLinea = szLinea & "GV=""" & GetColFromTablaADODB(bdPartidoADO, "EquiposPel", "NumGolesAFavor", "CodLV=2") & """ "

            szLinea = szLinea & "Prt=""" & Trim(rsTemp.Fields("Parte").Value) & """ "

            ' Absent clock values are written as 00, and present ones are padded, so minute 7
            ' becomes 07.
            If IsDBNull(rsTemp.Fields("MinutoPartido").Value) = False Then
                szLinea = szLinea & "MP=""" & String.Format("{0:00}", rsTemp.Fields("MinutoPartido").Value) & """ "
            Else
                szLinea = szLinea & "MP=""00"" "
            End If
            If IsDBNull(rsTemp.Fields("SegundoPartido").Value) = False Then
                szLinea = szLinea & "SP=""" & String.Format("{0:00}", rsTemp.Fields("SegundoPartido").Value) & """ "
            Else
                szLinea = szLinea & "SP=""00"" "
            End If

            ' Calcular % de posesion
            iTPosesionLocal = rsTemp.Fields("TPosesionLocal").Value
            iTPosesionVisitante = rsTemp.Fields("TPosesionVisitante").Value
            iTJuegoParado = rsTemp.Fields("TJuegoParado").Value

            ' Shares are whole percentages by integer division, and stopped play takes the
            ' remainder, so the three total 100 whenever any time is recorded. Example: 1200, 900
            ' and 300 total 2400, giving local 50, visitor 37 (37.5 rounded down) and stopped 13.
            ' With all three at 0, every share is written as 0 instead of dividing by zero.
            iCampos = iTPosesionLocal + iTPosesionVisitante + iTJuegoParado
            If iCampos <> 0 Then
                poss_mil_local_2dec = (iTPosesionLocal * 100) \ iCampos
                poss_mil_visitante_2dec = (iTPosesionVisitante * 100) \ iCampos
                poss_mil_juego_parado_2dec = 100 - poss_mil_local_2dec - poss_mil_visitante_2dec
            Else
                poss_mil_local_2dec = 0
                poss_mil_visitante_2dec = 0
                poss_mil_juego_parado_2dec = 0
            End If

            szLinea = szLinea & "TPL=""" & Trim(poss_mil_local_2dec) & """ "
            szLinea = szLinea & "TPV=""" & Trim(poss_mil_visitante_2dec) & """ "
            szLinea = szLinea & "TJP=""" & Trim(poss_mil_juego_parado_2dec) & """ "

            ' This second pair leaves stopped play out. With 1200 and 900 the total is 2100,
            ' giving local 57 (57.14 rounded down) and visitor 43. If both are 0, the pair is
            ' written as spaces.
            iCampos = iTPosesionLocal + iTPosesionVisitante
            If iCampos <> 0 Then
                poss_mil_local_2dec = (iTPosesionLocal * 100) \ iCampos
                poss_mil_visitante_2dec = 100 - poss_mil_local_2dec
                szLinea = szLinea & "TPLSJP=""" & Trim(poss_mil_local_2dec) & """ "
                szLinea = szLinea & "TPVSJP=""" & Trim(poss_mil_visitante_2dec) & """ "
            Else
                szLinea = szLinea & "TPLSJP="" "" "
                szLinea = szLinea & "TPVSJP="" "" "
            End If


            ' DuracionPartido is split into whole sixties and a remainder, each padded to two
            ' digits. So 5730 gives 95:30, and 6000 gives 100:00 because padding never cuts
            ' digits.
            szLinea = szLinea & "TT=""" & String.Format("{0:00}", rsTemp.Fields("DuracionPartido").Value \ 60) & ":" & String.Format("{0:00}", rsTemp.Fields("DuracionPartido").Value Mod 60) & """ "

            If IsDBNull(rsTemp.Fields("Temperatura").Value) = True Then
                szLinea = szLinea & "Tp="" "" "
            Else
                szLinea = szLinea & "Tp=""" & Trim(rsTemp.Fields("Temperatura").Value) & """ "
            End If
            If IsDBNull(rsTemp.Fields("TAtmos").Value) = True Then
                szLinea = szLinea & "TAt="" "" "
            Else
                szLinea = szLinea & "TAt=""" & Trim(rsTemp.Fields("TAtmos").Value) & """ "
            End If

            ' Añadir el resto de información de Acciones
            If IsDBNull(rsTemp.Fields("Capacidad").Value) = False Then
                ' A null Capacidad gives an empty CAPA; the codes from NES to CEnV that follow are
                ' trimmed and copied as stored.
                szLinea = szLinea & "CAPA=""" & Trim(rsTemp.Fields("Capacidad").Value) & """ "
            Else
                szLinea = szLinea & "CAPA="""" "
            End If
            szLinea = szLinea & "NES=""" & Trim(rsTemp.Fields("CodEstadio").Value) & """ "
            szLinea = szLinea & "NIV=""" & Trim(rsTemp.Fields("NivelDoc").Value) & """ "
            ' FN and FG both hold NbPOP, the name set by CrearXMLDirecto, even when this sub is
            ' writing the PO2 file.
            szLinea = szLinea & "FN=""" & NbPOP & """ "
            szLinea = szLinea & "FG=""" & NbPOP & """ "
            szLinea = szLinea & "CArb=""" & Trim(rsTemp.Fields("IDArbitro").Value) & """ "
            szLinea = szLinea & "CEnL=""" & Trim(rsTemp.Fields("CodEntrenadorLocal").Value) & """ "
            szLinea = szLinea & "CEnV=""" & Trim(rsTemp.Fields("CodEntrenadorVisitante").Value) & """ "

            If IsDBNull(rsTemp.Fields("LocalCorto").Value) = False Then
                szLinea = szLinea & "CORL=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("LocalCorto").Value)) & """ "
            Else
                szLinea = szLinea & "CORL="""" "
            End If
            If IsDBNull(rsTemp.Fields("VisitanteCorto").Value) = False Then
                szLinea = szLinea & "CORV=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("VisitanteCorto").Value)) & """ "
            Else
                szLinea = szLinea & "CORV="""" "
            End If
            If IsDBNull(rsTemp.Fields("HoraRealInicio").Value) = False Then
                szLinea = szLinea & "HRI=""" & Trim(rsTemp.Fields("HoraRealInicio").Value) & """ "
            Else
                szLinea = szLinea & "HRI="" "" "
            End If
            szLinea = szLinea & "IDPAR=""" & Trim(rsTemp.Fields("IDPAR").Value) & """ "
            ' NSQ is always written with an empty value.
            szLinea = szLinea & "NSQ="""" "
            szLinea = szLinea & "TCOM=""" & Trim(rsTemp.Fields("TipoCompeticion").Value) & """ "
            szLinea = szLinea & "DEP=""" & Trim(rsTemp.Fields("idDeporte").Value) & """ "
            ' Fourteen digits in local time, year first down to seconds, all from a single reading
            ' of the clock.
            Dim dtAhora As Date = My.Computer.Clock.LocalTime
            szLinea = szLinea & "TS=""" & String.Format("{0:0000}", dtAhora.Year) & String.Format("{0:00}", dtAhora.Month) & String.Format("{0:00}", dtAhora.Day) & String.Format("{0:00}", dtAhora.Hour) & String.Format("{0:00}", dtAhora.Minute) & String.Format("{0:00}", dtAhora.Second) & """ "
            szLinea = szLinea & "IDUNICO=""" & Trim(rsTemp.Fields("idUnico").Value) & """ "

            ' Atributos para la generacion automatica de esta pieza (NO USADOS)
            szLinea = szLinea & "TEMP=""" & Trim(rsTemp.Fields("idTemp").Value) & """ "
            szLinea = szLinea & "GDN=""" & Trim(rsTemp.Fields("Narrado").Value) & """ "
            szLinea = szLinea & "PACOIL=""" & Trim(rsTemp.Fields("PACOIL").Value) & """ "
            szLinea = szLinea & "PACOIV=""" & Trim(rsTemp.Fields("PACOIV").Value) & """ "
            szLinea = szLinea & "CTVS=""" & Trim(rsTemp.Fields("TVs").Value) & """ "
            szLinea = szLinea & "TEQU=""" & Trim(rsTemp.Fields("TEQU").Value) & """ "


            ' WIDPAR is the only DatosGenerales column read inside a Try. If reading or trimming
            ' it throws for any reason, such as the column being absent from this database, the
            ' attribute becomes -1. It is also the last attribute, so it has no trailing space
            ' before the end of the tag.
            Try
                szLinea = szLinea & "WIDPAR=""" & Trim(rsTemp.Fields("WIDPAR").Value) & """"
            Catch ex As Exception
                szLinea = szLinea & "WIDPAR=""-1"""
            End Try

            ' DG is closed with an explicit end tag rather than a self-closing one, and written
            ' one tab deep under Partido.
            szLinea = szLinea & "></DG>"
            streamWriter.WriteLine(vbTab & szLinea)
        End If

        ' The recordset is closed whether or not a row was found.
        rsTemp.Close()
        rsTemp = Nothing

    End Sub


    ' **********************************************************************************************************************************
    Sub Xml_EquiposPOP()
        ' Writes one element per EquiposPel row, ordered by CodLV so that the CodLV 1 side comes
        ' first as EquipoLocal. Every other CodLV value is written as EquipoVisitante. Each team
        ' element holds its statistics as attributes and encloses that side's players, written by
        ' Xml_JugadoresPOP.
        Dim strSQL As String
        Dim rsTemp As Recordset
        Dim szLinea As String
        Dim szLineaIniEnd As String

        ' Componenets color
        Dim szDato As String

        strSQL = "SELECT * FROM EquiposPel ORDER BY CodLV"
        rsTemp = New Recordset

        rsTemp.Open(strSQL, bdPartidoADO)

        While rsTemp.EOF = False
            If rsTemp.Fields("CodLV").Value = 1 Then
                szLinea = "<EquipoLocal "
                szLineaIniEnd = "</EquipoLocal>"
            Else
                szLinea = "<EquipoVisitante "
                szLineaIniEnd = "</EquipoVisitante>"
            End If

            szLinea = szLinea & "Nb=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("NombreEquipo").Value)) & """ "
            szLinea = szLinea & "CE=""" & String.Format("{0:0000}", rsTemp.Fields("NIDEquipo").Value) & """ "
            szLinea = szLinea & "ST=""" & Trim(rsTemp.Fields("Sis").Value) & """ "

            ' Color 1
            szDato = Hex(rsTemp.Fields("C1").Value)
            ' Colours become six hex digits with the byte pairs reversed. Hex gives uppercase
            ' digits without leading zeros, the Mid on 000000 pads to six, and the next line swaps
            ' the first and last pairs. Example: 255 gives FF, padded 0000FF, written FF0000. A
            ' value needing more than six hex digits, including any negative value, makes the
            ' padding length negative, and Mid then throws an ArgumentException.
            szDato = Mid("000000", 1, 6 - Len(szDato)) & szDato
            szDato = Mid(szDato, 5, 2) & Mid(szDato, 3, 2) & Mid(szDato, 1, 2)
            szLinea = szLinea & "EC1=""" & Trim(szDato) & """ "

            ' Color 2
            szDato = Hex(rsTemp.Fields("C2").Value)
            ' Same conversion as EC1; for example 33023 gives 80FF, padded 0080FF, written FF8000.
            szDato = Mid("000000", 1, 6 - Len(szDato)) & szDato
            szDato = Mid(szDato, 5, 2) & Mid(szDato, 3, 2) & Mid(szDato, 1, 2)
            szLinea = szLinea & "EC2=""" & Trim(szDato) & """ "
            ' Color 3
            szDato = Hex(rsTemp.Fields("C3").Value)
            szDato = Mid("000000", 1, 6 - Len(szDato)) & szDato
            szDato = Mid(szDato, 5, 2) & Mid(szDato, 3, 2) & Mid(szDato, 1, 2)
            szLinea = szLinea & "EC3=""" & Trim(szDato) & """ "


            'PALABRAS NUEVO FICHERO CODIFICADO CON TABLA  SELECTOR
            szLinea = szLinea & "UF=""" & Trim(rsTemp.Fields("CEqui").Value) & """ "


            ' AC copies AliC and, like UF above, is written as stored after Trim.
            szLinea = szLinea & "AC=""" & Trim(rsTemp.Fields("AliC").Value) & """ "

            szLinea = szLinea & "NP=""" & Trim(rsTemp.Fields("NumPosesiones").Value) & """ "
            szLinea = szLinea & "NJ=""" & Trim(rsTemp.Fields("NumJugadas").Value) & """ "
            szLinea = szLinea & "NC=""" & Trim(rsTemp.Fields("NumCambios").Value) & """ "


            ' Los datos de las jugadas
            szLinea = szLinea & "NGM=""" & Trim(rsTemp.Fields("NumGolesAFavor").Value) & """ "
            ' The team attributes follow a fixed order. They include counts against the team, such
            ' as NRC, NPC, NCC and NFJF, that the player elements do not carry.
            szLinea = szLinea & "NGE=""" & Trim(rsTemp.Fields("NumGolesEnContra").Value) & """ "
            szLinea = szLinea & "NR=""" & Trim(rsTemp.Fields("NumRematesAFavor").Value) & """ "
            szLinea = szLinea & "NRC=""" & Trim(rsTemp.Fields("NumRematesEnContra").Value) & """ "
            szLinea = szLinea & "NRF=""" & Trim(rsTemp.Fields("NumRematesFuera").Value) & """ "
            szLinea = szLinea & "NRM=""" & Trim(rsTemp.Fields("NumRematesPoste").Value) & """ "
            szLinea = szLinea & "NRP=""" & Trim(rsTemp.Fields("NumRematesPorteria").Value) & """ "
            szLinea = szLinea & "NROR=""" & Trim(rsTemp.Fields("NumRematesOtroResultado").Value) & """ "
            szLinea = szLinea & "NA=""" & Trim(rsTemp.Fields("NumAsistencias").Value) & """ "
            szLinea = szLinea & "NAG=""" & Trim(rsTemp.Fields("NumAsistenciasGol").Value) & """ "
            szLinea = szLinea & "NIP=""" & Trim(rsTemp.Fields("NumIntervencionesPortero").Value) & """ "
            szLinea = szLinea & "NPD=""" & Trim(rsTemp.Fields("NumParadas").Value) & """ "
            szLinea = szLinea & "NCA=""" & Trim(rsTemp.Fields("NumCentrosArea").Value) & """ "
            szLinea = szLinea & "NJA=""" & Trim(rsTemp.Fields("NumJugadasArea").Value) & """ "
            szLinea = szLinea & "NFC=""" & Trim(rsTemp.Fields("NumFaltasEnContra").Value) & """ "
            szLinea = szLinea & "NFR=""" & Trim(rsTemp.Fields("NumFaltasAFavor").Value) & """ "
            szLinea = szLinea & "NBR=""" & Trim(rsTemp.Fields("NumBalonesRecuperados").Value) & """ "
            szLinea = szLinea & "NBP=""" & Trim(rsTemp.Fields("NumBalonesPerdidos").Value) & """ "
            szLinea = szLinea & "NPF=""" & Trim(rsTemp.Fields("NumPenaltyAFavor").Value) & """ "
            szLinea = szLinea & "NPC=""" & Trim(rsTemp.Fields("NumPenaltyEnContra").Value) & """ "
            szLinea = szLinea & "NTA=""" & Trim(rsTemp.Fields("NumTarjetasAmarillas").Value) & """ "
            szLinea = szLinea & "NTR=""" & Trim(rsTemp.Fields("NumTarjetasRojas").Value) & """ "
            szLinea = szLinea & "NFJF=""" & Trim(rsTemp.Fields("NumFueraJuegoAFavor").Value) & """ "
            szLinea = szLinea & "NFJC=""" & Trim(rsTemp.Fields("NumFueraJuegoEnContra").Value) & """ "
            szLinea = szLinea & "NCC=""" & Trim(rsTemp.Fields("NumCornersEnContra").Value) & """ "
            szLinea = szLinea & "NCF=""" & Trim(rsTemp.Fields("NumCornersAFavor").Value) & """ "
            szLinea = szLinea & "NGLP=""" & Trim(rsTemp.Fields("NumGolesLanzaPenaltys").Value) & """ "
            szLinea = szLinea & "NPS=""" & Trim(rsTemp.Fields("NumPases").Value) & """ "
            szLinea = szLinea & "NPOK=""" & Trim(rsTemp.Fields("NumPasesOK").Value) & """ "
            szLinea = szLinea & "NDS=""" & Trim(rsTemp.Fields("NumDesp").Value) & """ "
            szLinea = szLinea & "NIR=""" & Trim(rsTemp.Fields("NumRegatesInt").Value) & """ "
            szLinea = szLinea & "NROK=""" & Trim(rsTemp.Fields("NumRegatesOK").Value) & """ "
            szLinea = szLinea & "NRG=""" & Trim(rsTemp.Fields("NumRegateadoInt").Value) & """ "
            szLinea = szLinea & "NGOK=""" & Trim(rsTemp.Fields("NumRegateadoSi").Value) & """ "
            ' PCP, PCC, NCI, NCD and NCX come from NPCP, NPCC, NCAI, NCAD and NCAC; the PF5 team
            ' element stops just before these five.
            szLinea = szLinea & "PCP=""" & Trim(rsTemp.Fields("NPCP").Value) & """ "
            szLinea = szLinea & "PCC=""" & Trim(rsTemp.Fields("NPCC").Value) & """ "
            szLinea = szLinea & "NCI=""" & Trim(rsTemp.Fields("NCAI").Value) & """ "
            szLinea = szLinea & "NCD=""" & Trim(rsTemp.Fields("NCAD").Value) & """ "
            szLinea = szLinea & "NCX=""" & Trim(rsTemp.Fields("NCAC").Value) & """ "

            ' The start tag is closed with a plain > so that the players can be nested inside it;
            ' the matching end tag is written after them.
            szLinea = szLinea & ">"
            streamWriter.WriteLine(vbTab & szLinea)
            ' CodLV is passed to a Short parameter and then placed in the player query, so it must
            ' be a small whole number.
            Xml_JugadoresPOP(rsTemp.Fields("CodLV").Value)
            streamWriter.WriteLine(vbTab & szLineaIniEnd)

            rsTemp.MoveNext()
        End While
        ' An empty EquiposPel writes no team elements at all.
        rsTemp.Close()

    End Sub

    ' **********************************************************************************************************************************
    Sub Xml_JugadoresPOP(ByVal iCodLV As Short)
        ' Writes one Jugador element per line-up row of the given side. Rows must not be flagged
        ' Borrado and must have CodPuesto of 10 or less; they are ordered by CodPuesto and then
        ' PSIS. Each element has an explicit end tag and two tabs of indent, so it sits inside its
        ' team element.
        Dim strSQL As String
        Dim rsTemp As Recordset
        Dim szLinea As String

        ' Obtenemos la alineacion ordenada
        strSQL = "SELECT *  FROM AlineacionPel WHERE Borrado = 0 AND CodLV = " & Trim(iCodLV) & " AND CodPuesto <= 10  ORDER BY  CodPuesto, PSIS"

        rsTemp = New Recordset
        rsTemp.Open(strSQL, bdPartidoADO)

        While rsTemp.EOF = False
            ' Dorsal, NID, Nb and Pst come straight from the row; only the player name passes
            ' through ANSI_To_UTF8.
            szLinea = "<Jugador Dorsal=""" & Trim(rsTemp.Fields("Dorsal").Value) & """ "
            szLinea = szLinea & "NID=""" & Trim(rsTemp.Fields("NIDJugador").Value) & """ "
            szLinea = szLinea & "Nb=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("Jugador").Value)) & """ "
            szLinea = szLinea & "Pst=""" & Trim(rsTemp.Fields("Puesto").Value) & """ "

            ' CodDemarcacion is compared as trimmed text. The values 1 to 4 map to P, D, C and A;
            ' anything else, including an empty value or 5, writes Dem as empty.
            Dim szDemarcacion As String = Trim(rsTemp.Fields("CodDemarcacion").Value)
            If szDemarcacion = CStr(1) Then
                szLinea = szLinea & "Dem=""P"" "
            ElseIf szDemarcacion = "2" Then
                szLinea = szLinea & "Dem=""D"" "
            ElseIf szDemarcacion = CStr(3) Then
                szLinea = szLinea & "Dem=""C"" "
            ElseIf szDemarcacion = CStr(4) Then
                szLinea = szLinea & "Dem=""A"" "
            Else
                szLinea = szLinea & "Dem="""" "
            End If

            szLinea = szLinea & "PS=""" & Trim(rsTemp.Fields("PSis").Value) & """ "
            ' TJ is Tiempo divided by 60 with the remainder dropped, so 5399 gives 89 and 59 gives
            ' 0.
            szLinea = szLinea & "TJ=""" & Trim(rsTemp.Fields("Tiempo").Value \ 60) & """ "


            szLinea = szLinea & "NGM=""" & Trim(rsTemp.Fields("NumGolesAFavor").Value) & """ "
            szLinea = szLinea & "NGE=""" & Trim(rsTemp.Fields("NumGolesEnContra").Value) & """ "
            ' The player NR reads NumRemates, whereas the team NR reads NumRematesAFavor.
            szLinea = szLinea & "NR=""" & Trim(rsTemp.Fields("NumRemates").Value) & """ "
            szLinea = szLinea & "NRF=""" & Trim(rsTemp.Fields("NumRematesFuera").Value) & """ "
            szLinea = szLinea & "NRM=""" & Trim(rsTemp.Fields("NumRematesPoste").Value) & """ "
            szLinea = szLinea & "NRP=""" & Trim(rsTemp.Fields("NumRematesPorteria").Value) & """ "
            szLinea = szLinea & "NROR=""" & Trim(rsTemp.Fields("NumRematesOtroResultado").Value) & """ "
            szLinea = szLinea & "NA=""" & Trim(rsTemp.Fields("NumAsistencias").Value) & """ "
            szLinea = szLinea & "NAG=""" & Trim(rsTemp.Fields("NumAsistenciasGol").Value) & """ "
            szLinea = szLinea & "NIP=""" & Trim(rsTemp.Fields("NumIntervencionesPortero").Value) & """ "
            szLinea = szLinea & "NPD=""" & Trim(rsTemp.Fields("NumParadas").Value) & """ "
            szLinea = szLinea & "NCA=""" & Trim(rsTemp.Fields("NumCentrosArea").Value) & """ "
            szLinea = szLinea & "NJA=""" & Trim(rsTemp.Fields("NumJugadasArea").Value) & """ "
            szLinea = szLinea & "NFC=""" & Trim(rsTemp.Fields("NumFaltasEnContra").Value) & """ "
            szLinea = szLinea & "NFR=""" & Trim(rsTemp.Fields("NumFaltasAFavor").Value) & """ "
            szLinea = szLinea & "NBR=""" & Trim(rsTemp.Fields("NumBalonesRecuperados").Value) & """ "
            szLinea = szLinea & "NBP=""" & Trim(rsTemp.Fields("NumBalonesPerdidos").Value) & """ "
            szLinea = szLinea & "NTA=""" & Trim(rsTemp.Fields("NumTarjetasAmarillas").Value) & """ "
            szLinea = szLinea & "NTR=""" & Trim(rsTemp.Fields("NumTarjetasRojas").Value) & """ "
            szLinea = szLinea & "NFJC=""" & Trim(rsTemp.Fields("NumFueraJuegoEnContra").Value) & """ "
            szLinea = szLinea & "NPS=""" & Trim(rsTemp.Fields("NumPases").Value) & """ "
            szLinea = szLinea & "NPOK=""" & Trim(rsTemp.Fields("NumPasesOK").Value) & """ "
            szLinea = szLinea & "NDS=""" & Trim(rsTemp.Fields("NumDesp").Value) & """ "
            szLinea = szLinea & "NIR=""" & Trim(rsTemp.Fields("NumRegatesInt").Value) & """ "
            szLinea = szLinea & "NROK=""" & Trim(rsTemp.Fields("NumRegatesOK").Value) & """ "
            szLinea = szLinea & "NRG=""" & Trim(rsTemp.Fields("NumRegateadoInt").Value) & """ "
            szLinea = szLinea & "NGOK=""" & Trim(rsTemp.Fields("NumRegateadoSi").Value) & """ "
            szLinea = szLinea & "PCP=""" & Trim(rsTemp.Fields("NPCP").Value) & """ "
            szLinea = szLinea & "PCC=""" & Trim(rsTemp.Fields("NPCC").Value) & """ "
            szLinea = szLinea & "NCI=""" & Trim(rsTemp.Fields("NCAI").Value) & """ "
            szLinea = szLinea & "NCD=""" & Trim(rsTemp.Fields("NCAD").Value) & """ "
            szLinea = szLinea & "NCX=""" & Trim(rsTemp.Fields("NCAC").Value) & """ "

            szLinea = szLinea & "></Jugador>"

            streamWriter.WriteLine(vbTab & vbTab & szLinea)
            rsTemp.MoveNext()
        End While
        rsTemp.Close()
    End Sub


    ' **********************************************************************************************************************************
    Sub Xml_Pelicula()
        ' Writes the Peliculas list with one self-closing Pelicula element per row not flagged
        ' Borrado. Rows are in match-time order by Parte, Minuto and Segundo, and ID breaks ties
        ' between rows at the same second. An empty table still writes the open and close tags.
        Dim szLinea As String, strSQL As String
        Dim rsTemp As Recordset

        strSQL = "SELECT * FROM Pelicula WHERE Borrado = 0 ORDER BY Parte, Minuto,Segundo, ID"
        rsTemp = New Recordset

        rsTemp.Open(strSQL, bdPartidoADO)

        szLinea = "<Peliculas>"
        streamWriter.WriteLine(vbTab & szLinea)

        While rsTemp.EOF = False
            ' The ID attribute has a space after the equals sign, which XML permits. Mn and Sg are
            ' padded to two digits, so minute 5, second 3 becomes 05 and 03.
            szLinea = "<Pelicula ID= """ & Trim(rsTemp.Fields("ID").Value) & """ "
            szLinea = szLinea & "Mn=""" & String.Format("{0:00}", rsTemp.Fields("Minuto").Value) & """ "
            szLinea = szLinea & "Sg=""" & String.Format("{0:00}", rsTemp.Fields("Segundo").Value) & """ "

            szLinea = szLinea & "Prt=""" & Trim(rsTemp.Fields("Parte").Value) & """ "
            ' Hch carries IDEvento, the value the branches below switch on.
            szLinea = szLinea & "Hch=""" & Trim(rsTemp.Fields("IDEvento").Value) & """ "
            szLinea = szLinea & "Eq=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("Equipo").Value)) & """ "
            szLinea = szLinea & "CE=""" & String.Format("{0:0000}", rsTemp.Fields("idEquipo").Value) & """ "
            szLinea = szLinea & "Jg=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("JG").Value)) & """ "
            szLinea = szLinea & "Imp=""" & Trim(rsTemp.Fields("Importancia").Value) & """ "

            szLinea = szLinea & "CX=""" & Trim(rsTemp.Fields("CX").Value) & """ "
            szLinea = szLinea & "CY=""" & Trim(rsTemp.Fields("CY").Value) & """ "
            szLinea = szLinea & "C1=""" & Trim(rsTemp.Fields("C1").Value) & """ "
            szLinea = szLinea & "C2=""" & Trim(rsTemp.Fields("C2").Value) & """ "
            szLinea = szLinea & "C3=""" & Trim(rsTemp.Fields("C3").Value) & """ "

            'imagino que para la repetición quieren asi rapido que el segundo jugador sea 0
            If rsTemp.Fields("IDEvento").Value = 34 Then
                ' For IDEvento 34, JA1 is the literal 0 and JA2 carries the Comentario column;
                ' every other event copies JA1 and JA2.
                szLinea = szLinea & "JA1=""" & "0" & """ "
                szLinea = szLinea & "JA2=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("Comentario").Value)) & """ "
            Else
                szLinea = szLinea & "JA1=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("JA1").Value)) & """ "
                szLinea = szLinea & "JA2=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("JA2").Value)) & """ "
            End If

            szLinea = szLinea & "C4=""" & Trim(rsTemp.Fields("Zona").Value) & """ "
            szLinea = szLinea & "ACX=""" & Trim(rsTemp.Fields("CXA").Value) & """ "
            szLinea = szLinea & "ACY=""" & Trim(rsTemp.Fields("CYA").Value) & """ "

            ' Los dorsales
            szLinea = szLinea & "D1=""" & Trim(rsTemp.Fields("dorJg").Value) & """ "
            ' D1, D2 and D3 copy dorJg, dorJA1 and dorJA2, in the same order as Jg, JA1 and JA2.
            szLinea = szLinea & "D2=""" & Trim(rsTemp.Fields("dorJA1").Value) & """ "
            szLinea = szLinea & "D3=""" & Trim(rsTemp.Fields("dorJA2").Value) & """ "

            ' Traemos el valor para las tarjetas que cambia
            If rsTemp.Fields("IDEvento").Value = 3 Then
                ' C5 is derived only for IDEvento 3 when C3 is none of 5, 6 and 3; all other rows
                ' get 0. Xml_Pelicula_WelrodorAntiguo uses the same zone table but excludes only 5
                ' and 6. A row with C3 of 3 can therefore get a non-zero C5 there and 0 here.
                If rsTemp.Fields("C3").Value <> 5 And rsTemp.Fields("C3").Value <> 6 And rsTemp.Fields("C3").Value <> 3 Then
                    Select Case rsTemp.Fields("Zona").Value
                        ' Zone groups: 7, 8, 12 and 13 give 1; 9, 10 and 11 give 2; 14 and 16 give
                        ' 3; 15 gives 4; any other zone gives 0. For example, Zona 11 writes C5 as
                        ' 2.
                        Case 7, 8, 12, 13
                            szLinea = szLinea & "C5=""1"" "
                        Case 9, 10, 11
                            szLinea = szLinea & "C5=""2"" "
                        Case 14, 16
                            szLinea = szLinea & "C5=""3"" "
                        Case 15
                            szLinea = szLinea & "C5=""4"" "
                        Case Else
                            szLinea = szLinea & "C5=""0"" "
                    End Select
                Else
                    szLinea = szLinea & "C5=""0"" "
                End If
            Else
                szLinea = szLinea & "C5=""0"" "
            End If

            szLinea = szLinea & "PX=""" & Trim(rsTemp.Fields("PX").Value) & """ "
            szLinea = szLinea & "PY=""" & Trim(rsTemp.Fields("PY").Value) & """ "

            ' The three player ID reads are guarded together: if any read throws, the catch
            ' appends -1 for NIDJg, NIDJA1 and NIDJA2.
            Try
                szLinea = szLinea & "NIDJg=""" & Trim(rsTemp.Fields("idJg").Value) & """ "
                szLinea = szLinea & "NIDJA1=""" & Trim(rsTemp.Fields("idJA1").Value) & """ "
                szLinea = szLinea & "NIDJA2=""" & Trim(rsTemp.Fields("idJA2").Value) & """ "
            Catch ex As Exception
                szLinea = szLinea & "NIDJg=""-1"" "
                szLinea = szLinea & "NIDJA1=""-1"" "
                szLinea = szLinea & "NIDJA2=""-1"" "
            End Try

            ' Pelicula elements are self-closing, unlike most other elements in the file, and are
            ' indented two tabs inside Peliculas.
            szLinea = szLinea & " />"
            streamWriter.WriteLine(vbTab & vbTab & szLinea)

            rsTemp.MoveNext()
        End While

        szLinea = "</Peliculas>"
        streamWriter.WriteLine(vbTab & szLinea)

        rsTemp.Close()
    End Sub


    ' **********************************************************************************************************************************
    Sub AccionesEliminadas()
        ' Lists, in ID order, every Pelicula row flagged Borrado = 1 as an empty AE element
        ' holding only its ID. The file thus names deleted actions even though Xml_Pelicula leaves
        ' them out. The AEs wrapper is written even when there are none.
        Dim szLinea As String = "<AEs>"
        streamWriter.WriteLine(vbTab & szLinea)
        Dim strSQL As String, rsTemp As Recordset

        strSQL = "SELECT * FROM Pelicula WHERE Borrado = 1 ORDER BY ID"
        rsTemp = New Recordset

        rsTemp.Open(strSQL, bdPartidoADO)

        While rsTemp.EOF = False
            szLinea = "<AE ID=""" & Trim(rsTemp.Fields("ID").Value) & """></AE>"

            streamWriter.WriteLine(vbTab & vbTab & szLinea)

            rsTemp.MoveNext()
        End While
        rsTemp.Close()
        rsTemp = Nothing

        szLinea = "</AEs>"
        streamWriter.WriteLine(vbTab & szLinea)
    End Sub

    ' **********************************************************************************************************************************
    Sub AccionesModificados()
        ' Same shape as AccionesEliminadas, but for rows that are not deleted and have idJugada =
        ' 1. Each becomes an empty AM element with its ID, and the AMs wrapper is always written.
        Dim szLinea As String = "<AMs>"
        streamWriter.WriteLine(vbTab & szLinea)
        Dim strSQL As String, rsTemp As Recordset

        strSQL = "SELECT * FROM Pelicula WHERE Borrado = 0 AND idJugada = 1 ORDER BY ID"
        rsTemp = New Recordset

        rsTemp.Open(strSQL, bdPartidoADO)

        While rsTemp.EOF = False
            szLinea = "<AM ID=""" & Trim(rsTemp.Fields("ID").Value) & """></AM>"

            streamWriter.WriteLine(vbTab & vbTab & szLinea)

            rsTemp.MoveNext()
        End While
        rsTemp.Close()
        rsTemp = Nothing

        szLinea = "</AMs>"
        streamWriter.WriteLine(vbTab & szLinea)
    End Sub


    ' **********************************************************************************************************************************
    Sub Xml_ResultadoPartes()
        ' Writes one RC element per part, from 1 to strTiempoF24.parte. Each gives per-part counts
        ' of the non-deleted idEvento 2 rows for each side. If parte is 0, the loop runs no times
        ' and RCTOS is written empty.
        Dim i As Short, iLoc As Short, iVis As Short
        Dim szLinea As String = "<RCTOS>"
        streamWriter.WriteLine(vbTab & szLinea)

        For i = 1 To strTiempoF24.parte
            Dim strSQL As String, rsTemp As Recordset

            ' One query runs per part; i is appended as a number, so part 2 selects Parte = 2.
            strSQL = "SELECT * FROM Pelicula WHERE idEvento = 2 AND  Borrado = 0 AND Parte = " & Trim(i)
            rsTemp = New Recordset

            rsTemp.Open(strSQL, bdPartidoADO)

            ' Counts restart at 0 for each part, so MLC and MVC are per-part figures rather than
            ' running totals.
            iLoc = 0
            iVis = 0
            While rsTemp.EOF = False
                ' Rows whose idEquipo equals StrEquipos(0).nidGs count for MLC, and every other
                ' row counts for MVC. Example: a part with two rows for that team and one for
                ' another writes MLC 2 and MVC 1.
                If rsTemp.Fields("idEquipo").Value = StrEquipos(0).nidGs Then
                    iLoc = iLoc + 1
                Else
                    iVis = iVis + 1
                End If
                rsTemp.MoveNext()
            End While

            szLinea = "<RC ID=""" & Trim(i) & """"
            szLinea = szLinea & " MLC=""" & Trim(iLoc) & """"
            szLinea = szLinea & " MVC=""" & Trim(iVis) & """"

            szLinea = szLinea & " ></RC>"
            streamWriter.WriteLine(vbTab & vbTab & szLinea)

            ' Each part's recordset is closed before the next part's query opens.
            rsTemp.Close()
            rsTemp = Nothing
        Next i

        szLinea = "</RCTOS>"
        streamWriter.WriteLine(vbTab & szLinea)

    End Sub

    ' **********************************************************************************************************************************
    ' Sacar el detalle de los goles
    Sub DetalleGoles()
        ' Writes a Gol element per JugadasGol row in ID order, each enclosing the AccionesGol rows
        ' that share its idPel, ordered by Orden. One extra query runs per goal. A goal with no
        ' matching actions is still written with an empty body.
        Dim szLinea As String, strSQL As String
        Dim rsTemp As Recordset
        Dim rsAcc As Recordset

        szLinea = "<Goles>"
        streamWriter.WriteLine(vbTab & szLinea)

        strSQL = "SELECT * FROM JugadasGol ORDER BY ID"
        rsTemp = New Recordset

        rsTemp.Open(strSQL, bdPartidoADO)

        While rsTemp.EOF = False
            szLinea = "<Gol ID=""" & Trim(rsTemp.Fields("ID").Value) & """"
            szLinea = szLinea & " IDPEL=""" & Trim(rsTemp.Fields("idPel").Value) & """"
            szLinea = szLinea & " NA=""" & Trim(rsTemp.Fields("NAcciones").Value) & """"
            szLinea = szLinea & " TD=""" & Trim(rsTemp.Fields("TD").Value) & """"
            szLinea = szLinea & " CI=""" & Trim(rsTemp.Fields("CI").Value) & """"
            szLinea = szLinea & " IX=""" & Trim(rsTemp.Fields("IX").Value) & """"
            szLinea = szLinea & " IY=""" & Trim(rsTemp.Fields("IY").Value) & """"

            ' HR is read inside a Try. Any failure, such as the column being absent, writes HR as
            ' empty instead of stopping the file.
            Try
                szLinea = szLinea & " HR=""" & Trim(rsTemp.Fields("HR").Value) & """"
            Catch ex As Exception
                szLinea = szLinea & " HR="""""
            End Try

            szLinea = szLinea & ">"
            streamWriter.WriteLine(vbTab & vbTab & szLinea)

            ' idPel is placed into the SQL unquoted, so it must be numeric for the query to parse.
            strSQL = "SELECT * FROM AccionesGol WHERE idPel = " & Trim(rsTemp.Fields("idPel").Value) & " ORDER BY Orden"
            rsAcc = New Recordset
            rsAcc.Open(strSQL, bdPartidoADO)

            While rsAcc.EOF = False
                ' The Acc ID is Orden plus one, so Orden 0 is written as ID 1 and Orden 4 as ID 5.
                szLinea = "<Acc ID=""" & Trim(rsAcc.Fields("Orden").Value + 1) & """"
                szLinea = szLinea & " Eq=""" & Trim(rsAcc.Fields("CodLV").Value) & """"
                szLinea = szLinea & " DO=""" & Trim(rsAcc.Fields("Dorsal").Value) & """"
                szLinea = szLinea & " AC=""" & Trim(rsAcc.Fields("Acc").Value) & """"
                szLinea = szLinea & " CC=""" & Trim(rsAcc.Fields("CC").Value) & """"
                szLinea = szLinea & " RE=""" & Trim(rsAcc.Fields("Res").Value) & """"
                szLinea = szLinea & " UB=""" & Trim(rsAcc.Fields("UB").Value) & """"
                szLinea = szLinea & " Cx=""" & Trim(rsAcc.Fields("Cx").Value) & """"
                szLinea = szLinea & " Cy=""" & Trim(rsAcc.Fields("Cy").Value) & """"
                szLinea = szLinea & " ZP=""" & Trim(rsAcc.Fields("ZP").Value) & """"
                szLinea = szLinea & " CPS=""" & Trim(rsAcc.Fields("CPS").Value) & """"
                szLinea = szLinea & " PX=""" & Trim(rsAcc.Fields("PX").Value) & """"
                szLinea = szLinea & " PY=""" & Trim(rsAcc.Fields("PY").Value) & """"

                szLinea = szLinea & "></Acc>"
                ' Actions are indented three tabs, one level inside their Gol.
                streamWriter.WriteLine(vbTab & vbTab & vbTab & szLinea)

                rsAcc.MoveNext()
            End While
            rsAcc.Close()
            rsAcc = Nothing

            szLinea = "</Gol>"
            streamWriter.WriteLine(vbTab & vbTab & szLinea)

            rsTemp.MoveNext()
        End While

        rsTemp.Close()
        rsTemp = Nothing

        szLinea = "</Goles>"
        streamWriter.WriteLine(vbTab & szLinea)
    End Sub

    ' Generar el xml para que Optalive genere la página de resumen al terminar el partido
    Sub GenerarXML_FinPartido()
        ' Runs only when PF5 appears in strF24.ServiciosFin. It rebuilds the naming fields from
        ' DatosGenerales into NbPF5 and passes the path to XMLFormatoPF5. Unlike CrearXMLDirecto,
        ' a zero competition code does not stop it. With an empty table, the folder part becomes
        ' 00000 and NbPF5 keeps whatever an earlier call left.
        Dim iCodCompeticion As Integer

        If InStr(strF24.ServiciosFin, "PF5") <> 0 Then
            Dim strSQL As String
            Dim rsTemp As Recordset

            Dim szFicheroPF5 As String

            Try
                strSQL = "SELECT * FROM DatosGenerales"
                rsTemp = New Recordset

                rsTemp.Open(strSQL, bdPartidoADO, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                If rsTemp.EOF = False Then
                    ' Same pattern as the POP name with a PF5 prefix; the earlier example gives
                    ' PF5_00012_01_05_00034_00056.Xml.
                    NbPF5 = "PF5_" & String.Format("{0:00000}", rsTemp.Fields("CodCompeticion").Value) & "_"
                    iCodCompeticion = rsTemp.Fields("CodCompeticion").Value

                    NbPF5 = NbPF5 & String.Format("{0:00}", rsTemp.Fields("CodFase").Value) & "_"
                    NbPF5 = NbPF5 & String.Format("{0:00}", rsTemp.Fields("Jornada").Value + rsTemp.Fields("JornadaFase").Value) & "_"
                    NbPF5 = NbPF5 & String.Format("{0:00000}", rsTemp.Fields("CodLocal").Value) & "_"
                    NbPF5 = NbPF5 & String.Format("{0:00000}", rsTemp.Fields("CodVisitante").Value)
                    NbPF5 = NbPF5 & ".Xml"
                End If

                rsTemp.Close()
                rsTemp = Nothing
            Catch ex As Exception
                ' A failure while reading the naming fields is logged and mailed, and no PF5 file
                ' is attempted.
                WriteLogPartido(FicheroLogPartido, "Error GenerarXML_FinPartido. Err: " & ex.ToString, 1)
                EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: GenerarXML_FinPartido, No se puede crear los archivos XNL del partido: " & ex.ToString)
                Return
            End Try

            ' The competition folder is not created here. If CrearXMLDirecto has not made it,
            ' File.Create fails and the error is logged and mailed.
            szFicheroPF5 = DirectorioXML & String.Format("{0:00000}", iCodCompeticion)
            ' With code 12, the path is DirectorioXML, 00012, a backslash and the PF5 name.
            szFicheroPF5 = szFicheroPF5 & "\" & NbPF5


            XMLFormatoPF5(szFicheroPF5)

        End If

    End Sub

    ''' <summary>
    ''' Writes the PF5 file to szFicheroDestino through the same module stream and writer as the POP
    ''' subs, then copies it to DirectorioOnline. The copy is named from NbPF5, not from
    ''' szFicheroDestino, so NbPF5 must already name this file.
    ''' </summary>
    Sub XMLFormatoPF5(ByVal szFicheroDestino As String)
        Dim LineaPF5 As String

        ' A failed delete is ignored. The file is then opened with File.Create, which truncates
        ' any old content.
        If My.Computer.FileSystem.FileExists(szFicheroDestino) = True Then
            Try
                My.Computer.FileSystem.DeleteFile(szFicheroDestino)
            Catch Ex As Exception
            End Try
        End If

        Try
            ' If the file cannot be opened, the error is logged and mailed and nothing else runs,
            ' including the online copy.
            stream = File.Create(szFicheroDestino)
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error  XMLFormatoPF5. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error  XMLFormatoPF5. No se puede borrar el archivo " & szFicheroDestino & ". Es posible que el Xml del partido no este bien, compreuba, Err: " & ex.ToString)
            Return
        End Try


        Try
            streamWriter = New StreamWriter(stream, Encoding.UTF8)

            ' Escribir las cabeceras
            LineaPF5 = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
            streamWriter.WriteLine(LineaPF5)

            ' Sections inside the root, in order: DG; EquipoLocal and EquipoVisitante with
            ' players; Peliculas limited to IDEvento 4 and 5; and the RES block from
            ' PF5_Xml_Carrusel.
            LineaPF5 = "<Partido>"
            streamWriter.WriteLine(LineaPF5)

            ' Los datos generales del partido
            PF5_Xml_Datos_Generales()

            ' Los equipos
            PF5_Xml_Equipos()

            ' Los datos de la película
            PF5_Xml_Pelicula()

            ' Los fuera del area
            PF5_Xml_Carrusel()

            LineaPF5 = "</Partido>"
            streamWriter.WriteLine(LineaPF5)

            ' The writer is closed before the online copy, so the copied file holds everything
            ' flushed by the sections.
            streamWriter.Close()
            streamWriter = Nothing
            stream.Close()

        Catch ex As Exception
            ' Any section failure lands here. The partial file is closed, left on disk and not
            ' copied online.
            WriteLogPartido(FicheroLogPartido, "Error  XMLFormatoPF5. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error  XMLFormatoPF5. No se puede borrar el archivo " & szFicheroDestino & ". Es posible que el Xml del partido no este bien, compreuba, Err: " & ex.ToString)
            streamWriter.Close()
            streamWriter = Nothing
            stream.Close()
            Return
        End Try

        If DirectorioOnline <> "" Then
            Try
                ' Overwrites any online file of the same name; a failure is logged and mailed.
                My.Computer.FileSystem.CopyFile(szFicheroDestino, DirectorioOnline & NbPF5, True)
            Catch ex As Exception
                WriteLogPartido(FicheroLogPartido, "XMLFormatoPF5. Err: " & ex.ToString, 1)
                EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error XMLFormatoPF5, no se puede pasar a directorio Online: " & ex.ToString)
            End Try
        End If

    End Sub

    ' **********************************************************************************************************************************
    Sub PF5_Xml_Datos_Generales()
        ' Builds the DG element for the PF5 file. Up to CEnV it matches Xml_Datos_Generales
        ' attribute for attribute, except that FN and FG take NbPF5. After that it writes empty
        ' CPOL, POL, CPOV and POV, then IDPAR, NSQ, TCOM, DEP, TS, IDUNICO and TEMP. It leaves out
        ' the short names, HRI, GDN through TEQU, and WIDPAR.
        Dim strSQL As String
        Dim rsTemp As Recordset

        Dim szLinea As String

        Dim iCampos As Integer

        Dim poss_mil_local_2dec As Integer
        Dim poss_mil_visitante_2dec As Integer
        Dim poss_mil_juego_parado_2dec As Integer

        Dim iTPosesionLocal As Integer
        Dim iTPosesionVisitante As Integer
        Dim iTJuegoParado As Integer

        strSQL = "SELECT * FROM DatosGenerales"
        rsTemp = New Recordset

        rsTemp.Open(strSQL, bdPartidoADO)

        If rsTemp.EOF = False Then
            ' The opening <DG text is started only once a row exists, so an empty table produces
            ' no DG text at all.
            szLinea = "<DG "
            szLinea = szLinea & "DES=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("Descripcion").Value)) & """ "
            szLinea = szLinea & "Desc=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("Descripcion").Value)) & """ "

            szLinea = szLinea & "ID=""" & String.Format("{0:00000}", rsTemp.Fields("CodCompeticion").Value) & """ "
            szLinea = szLinea & "CC=""" & String.Format("{0:00000}", rsTemp.Fields("CodCompeticion").Value) & """ "

            szLinea = szLinea & "EL=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("EquipoLocal").Value)) & """ "
            szLinea = szLinea & "CL=""" & String.Format("{0:0000}", rsTemp.Fields("CodLocal").Value) & """ "

            szLinea = szLinea & "EV=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("EquipoVisitante").Value)) & """ "
            szLinea = szLinea & "CV=""" & String.Format("{0:0000}", rsTemp.Fields("CodVisitante").Value) & """ "

            szLinea = szLinea & "EnL=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("EntrenadorLocal").Value)) & """ "
            szLinea = szLinea & "EnV=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("EntrenadorVisitante").Value)) & """ "

            szLinea = szLinea & "Jn=""" & Trim(rsTemp.Fields("Jornada").Value + rsTemp.Fields("JornadaFase").Value) & """ "

            If rsTemp.Fields("CodFase").Value <> 0 Then
                szLinea = szLinea & "Fa=""" & String.Format("{0:00}", rsTemp.Fields("CodFase").Value) & """ "
            Else
                szLinea = szLinea & "Fa="""" "
            End If

            If IsDBNull(rsTemp.Fields("Grupo").Value) = False Then
                szLinea = szLinea & "Gr=""" & Trim(rsTemp.Fields("Grupo").Value) & """ "
            Else
                szLinea = szLinea & "Gr="""" "
            End If

            szLinea = szLinea & "Fch=""" & Trim(rsTemp.Fields("Fecha").Value) & """ "
            If IsDBNull(rsTemp.Fields("Fecha").Value) = False And IsDBNull(rsTemp.Fields("Hora").Value) = False Then
                szLinea = szLinea & "HO=""" & Mid(rsTemp.Fields("Hora").Value, 1, 2) & ":" & Mid(rsTemp.Fields("Hora").Value, 3, 2) & """ "
            Else
                szLinea = szLinea & "HO="" "" "
            End If

            If IsDBNull(rsTemp.Fields("CodEstadio").Value) = False And rsTemp.Fields("CodEstadio").Value <> 0 Then
                szLinea = szLinea & "Est=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("Estadio").Value)) & """ "
            Else
                szLinea = szLinea & "Est="""" "
            End If

            szLinea = szLinea & "NEsp=""" & Trim(rsTemp.Fields("NumeroEspectadores").Value) & """ "
            szLinea = szLinea & "POc=""" & Trim(rsTemp.Fields("PorcentajeOcupacion").Value) & """ "

            If IsDBNull(rsTemp.Fields("Arbitro").Value) = False Then
                szLinea = szLinea & "Arb=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("Arbitro").Value)) & """ "
            Else
                szLinea = szLinea & "Arb="""" "
            End If

            szLinea = szLinea & "EP=""" & Trim(rsTemp.Fields("CodEstadoPartido").Value) & """ "

            szLinea = szLinea & "GL=""" & GetColFromTablaADODB(bdPartidoADO, "EquiposPel", "NumGolesAFavor", "CodLV=1") & """ "
            szLinea = szLinea & "GV=""" & GetColFromTablaADODB(bdPartidoADO, "EquiposPel", "NumGolesAFavor", "CodLV=2") & """ "

            szLinea = szLinea & "Prt=""" & Trim(rsTemp.Fields("Parte").Value) & """ "

            If IsDBNull(rsTemp.Fields("MinutoPartido").Value) = False Then
                szLinea = szLinea & "MP=""" & String.Format("{0:00}", rsTemp.Fields("MinutoPartido").Value) & """ "
            Else
                szLinea = szLinea & "MP=""00"" "
            End If
            If IsDBNull(rsTemp.Fields("SegundoPartido").Value) = False Then
                szLinea = szLinea & "SP=""" & String.Format("{0:00}", rsTemp.Fields("SegundoPartido").Value) & """ "
            Else
                szLinea = szLinea & "SP=""00"" "
            End If

            ' Calcular % de posesion
            iTPosesionLocal = rsTemp.Fields("TPosesionLocal").Value
            iTPosesionVisitante = rsTemp.Fields("TPosesionVisitante").Value
            iTJuegoParado = rsTemp.Fields("TJuegoParado").Value

            iCampos = iTPosesionLocal + iTPosesionVisitante + iTJuegoParado
            ' Same whole-percent arithmetic as the POP DG: 1000, 1000 and 1000 give local 33,
            ' visitor 33 and stopped play the remaining 34.
            If iCampos <> 0 Then
                poss_mil_local_2dec = (iTPosesionLocal * 100) \ iCampos
                poss_mil_visitante_2dec = (iTPosesionVisitante * 100) \ iCampos
                poss_mil_juego_parado_2dec = 100 - poss_mil_local_2dec - poss_mil_visitante_2dec
            Else
                poss_mil_local_2dec = 0
                poss_mil_visitante_2dec = 0
                poss_mil_juego_parado_2dec = 0
            End If

            szLinea = szLinea & "TPL=""" & Trim(poss_mil_local_2dec) & """ "
            szLinea = szLinea & "TPV=""" & Trim(poss_mil_visitante_2dec) & """ "
            szLinea = szLinea & "TJP=""" & Trim(poss_mil_juego_parado_2dec) & """ "

            iCampos = iTPosesionLocal + iTPosesionVisitante
            ' Without stopped play, 1000 and 1000 give 50 and 50; a zero total writes both as
            ' spaces.
            If iCampos <> 0 Then
                poss_mil_local_2dec = (iTPosesionLocal * 100) \ iCampos
                poss_mil_visitante_2dec = 100 - poss_mil_local_2dec
                szLinea = szLinea & "TPLSJP=""" & Trim(poss_mil_local_2dec) & """ "
                szLinea = szLinea & "TPVSJP=""" & Trim(poss_mil_visitante_2dec) & """ "
            Else
                szLinea = szLinea & "TPLSJP="" "" "
                szLinea = szLinea & "TPVSJP="" "" "
            End If


            szLinea = szLinea & "TT=""" & String.Format("{0:00}", rsTemp.Fields("DuracionPartido").Value \ 60) & ":" & String.Format("{0:00}", rsTemp.Fields("DuracionPartido").Value Mod 60) & """ "

            If IsDBNull(rsTemp.Fields("Temperatura").Value) = True Then
                szLinea = szLinea & "Tp="" "" "
            Else
                szLinea = szLinea & "Tp=""" & Trim(rsTemp.Fields("Temperatura").Value) & """ "
            End If
            If IsDBNull(rsTemp.Fields("TAtmos").Value) = True Then
                szLinea = szLinea & "TAt="" "" "
            Else
                szLinea = szLinea & "TAt=""" & Trim(rsTemp.Fields("TAtmos").Value) & """ "
            End If

            ' Añadir el resto de información de Acciones
            If IsDBNull(rsTemp.Fields("Capacidad").Value) = False Then
                szLinea = szLinea & "CAPA=""" & Trim(rsTemp.Fields("Capacidad").Value) & """ "
            Else
                szLinea = szLinea & "CAPA="""" "
            End If
            szLinea = szLinea & "NES=""" & Trim(rsTemp.Fields("CodEstadio").Value) & """ "
            szLinea = szLinea & "NIV=""" & Trim(rsTemp.Fields("NivelDoc").Value) & """ "
            szLinea = szLinea & "FN=""" & NbPF5 & """ "
            szLinea = szLinea & "FG=""" & NbPF5 & """ "
            szLinea = szLinea & "CArb=""" & Trim(rsTemp.Fields("IDArbitro").Value) & """ "
            szLinea = szLinea & "CEnL=""" & Trim(rsTemp.Fields("CodEntrenadorLocal").Value) & """ "
            szLinea = szLinea & "CEnV=""" & Trim(rsTemp.Fields("CodEntrenadorVisitante").Value) & """ "

            ' CPOL, POL, CPOV and POV are always written with empty values.
            szLinea = szLinea & "CPOL=""""" & " "

            szLinea = szLinea & "POL=""""" & " "

            szLinea = szLinea & "CPOV=""""" & " "

            szLinea = szLinea & "POV=""""" & " "

            szLinea = szLinea & "IDPAR=""" & Trim(rsTemp.Fields("IDPAR").Value) & """ "
            szLinea = szLinea & "NSQ="""" "
            szLinea = szLinea & "TCOM=""" & Trim(rsTemp.Fields("TipoCompeticion").Value) & """ "
            szLinea = szLinea & "DEP=""" & Trim(rsTemp.Fields("idDeporte").Value) & """ "
            ' TS reads My.Computer.Clock.LocalTime separately for each of its six parts: year in
            ' four digits, then month, day, hour, minute and second in two digits each.
            szLinea = szLinea & "TS=""" & String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second) & """ "
            szLinea = szLinea & "IDUNICO=""" & Trim(rsTemp.Fields("idUnico").Value) & """ "

            ' Atributos para la generacion automatica de esta pieza (NO USADOS)
            szLinea = szLinea & "TEMP=""" & Trim(rsTemp.Fields("idTemp").Value) & """ "


            ' TEMP is the last attribute and keeps its trailing space before the closing >.
            szLinea = szLinea & "></DG>"
            streamWriter.WriteLine(vbTab & szLinea)
        End If

        rsTemp.Close()
        rsTemp = Nothing

    End Sub

    ' **********************************************************************************************************************************
    Sub PF5_Xml_Equipos()
        ' Team elements for PF5, built like Xml_EquiposPOP with the same colour conversion and
        ' attribute order. They end at NGOK, without PCP, PCC, NCI, NCD and NCX, and the players
        ' come from PF5_Xml_Jugadores.
        Dim strSQL As String
        Dim rsTemp As Recordset
        Dim szLinea As String
        Dim szLineaIniEnd As String

        ' Componenets color
        Dim szDato As String

        strSQL = "SELECT * FROM EquiposPel ORDER BY CodLV"
        rsTemp = New Recordset

        rsTemp.Open(strSQL, bdPartidoADO)

        While rsTemp.EOF = False
            If rsTemp.Fields("CodLV").Value = 1 Then
                szLinea = "<EquipoLocal "
                szLineaIniEnd = "</EquipoLocal>"
            Else
                szLinea = "<EquipoVisitante "
                szLineaIniEnd = "</EquipoVisitante>"
            End If

            szLinea = szLinea & "Nb=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("NombreEquipo").Value)) & """ "
            szLinea = szLinea & "CE=""" & String.Format("{0:0000}", rsTemp.Fields("NIDEquipo").Value) & """ "
            szLinea = szLinea & "ST=""" & Trim(rsTemp.Fields("Sis").Value) & """ "

            ' Color 1
            szDato = Hex(rsTemp.Fields("C1").Value)
            ' The middle byte pair stays in place when the pairs are reversed. Example: 65280
            ' gives FF00, padded 00FF00, and is written unchanged as 00FF00.
            szDato = Mid("000000", 1, 6 - Len(szDato)) & szDato
            szDato = Mid(szDato, 5, 2) & Mid(szDato, 3, 2) & Mid(szDato, 1, 2)
            szLinea = szLinea & "EC1=""" & Trim(szDato) & """ "

            ' Color 2
            szDato = Hex(rsTemp.Fields("C2").Value)
            szDato = Mid("000000", 1, 6 - Len(szDato)) & szDato
            szDato = Mid(szDato, 5, 2) & Mid(szDato, 3, 2) & Mid(szDato, 1, 2)
            szLinea = szLinea & "EC2=""" & Trim(szDato) & """ "
            ' Color 3
            szDato = Hex(rsTemp.Fields("C3").Value)
            szDato = Mid("000000", 1, 6 - Len(szDato)) & szDato
            szDato = Mid(szDato, 5, 2) & Mid(szDato, 3, 2) & Mid(szDato, 1, 2)
            szLinea = szLinea & "EC3=""" & Trim(szDato) & """ "

            'PALABRAS NUEVO FICHERO CODIFICADO CON TABLA  SELECTOR
            szLinea = szLinea & "UF=""" & Trim(rsTemp.Fields("CEqui").Value) & """ "


            szLinea = szLinea & "AC=""" & Trim(rsTemp.Fields("AliC").Value) & """ "

            szLinea = szLinea & "NP=""" & Trim(rsTemp.Fields("NumPosesiones").Value) & """ "
            szLinea = szLinea & "NJ=""" & Trim(rsTemp.Fields("NumJugadas").Value) & """ "
            szLinea = szLinea & "NC=""" & Trim(rsTemp.Fields("NumCambios").Value) & """ "


            ' Los datos de las jugadas
            szLinea = szLinea & "NGM=""" & Trim(rsTemp.Fields("NumGolesAFavor").Value) & """ "
            szLinea = szLinea & "NGE=""" & Trim(rsTemp.Fields("NumGolesEnContra").Value) & """ "
            szLinea = szLinea & "NR=""" & Trim(rsTemp.Fields("NumRematesAFavor").Value) & """ "
            szLinea = szLinea & "NRC=""" & Trim(rsTemp.Fields("NumRematesEnContra").Value) & """ "
            szLinea = szLinea & "NRF=""" & Trim(rsTemp.Fields("NumRematesFuera").Value) & """ "
            szLinea = szLinea & "NRM=""" & Trim(rsTemp.Fields("NumRematesPoste").Value) & """ "
            szLinea = szLinea & "NRP=""" & Trim(rsTemp.Fields("NumRematesPorteria").Value) & """ "
            szLinea = szLinea & "NROR=""" & Trim(rsTemp.Fields("NumRematesOtroResultado").Value) & """ "
            szLinea = szLinea & "NA=""" & Trim(rsTemp.Fields("NumAsistencias").Value) & """ "
            szLinea = szLinea & "NAG=""" & Trim(rsTemp.Fields("NumAsistenciasGol").Value) & """ "
            szLinea = szLinea & "NIP=""" & Trim(rsTemp.Fields("NumIntervencionesPortero").Value) & """ "
            szLinea = szLinea & "NPD=""" & Trim(rsTemp.Fields("NumParadas").Value) & """ "
            szLinea = szLinea & "NCA=""" & Trim(rsTemp.Fields("NumCentrosArea").Value) & """ "
            szLinea = szLinea & "NJA=""" & Trim(rsTemp.Fields("NumJugadasArea").Value) & """ "
            szLinea = szLinea & "NFC=""" & Trim(rsTemp.Fields("NumFaltasEnContra").Value) & """ "
            szLinea = szLinea & "NFR=""" & Trim(rsTemp.Fields("NumFaltasAFavor").Value) & """ "
            szLinea = szLinea & "NBR=""" & Trim(rsTemp.Fields("NumBalonesRecuperados").Value) & """ "
            szLinea = szLinea & "NBP=""" & Trim(rsTemp.Fields("NumBalonesPerdidos").Value) & """ "
            szLinea = szLinea & "NPF=""" & Trim(rsTemp.Fields("NumPenaltyAFavor").Value) & """ "
            szLinea = szLinea & "NPC=""" & Trim(rsTemp.Fields("NumPenaltyEnContra").Value) & """ "
            szLinea = szLinea & "NTA=""" & Trim(rsTemp.Fields("NumTarjetasAmarillas").Value) & """ "
            szLinea = szLinea & "NTR=""" & Trim(rsTemp.Fields("NumTarjetasRojas").Value) & """ "
            szLinea = szLinea & "NFJF=""" & Trim(rsTemp.Fields("NumFueraJuegoAFavor").Value) & """ "
            szLinea = szLinea & "NFJC=""" & Trim(rsTemp.Fields("NumFueraJuegoEnContra").Value) & """ "
            szLinea = szLinea & "NCC=""" & Trim(rsTemp.Fields("NumCornersEnContra").Value) & """ "
            szLinea = szLinea & "NCF=""" & Trim(rsTemp.Fields("NumCornersAFavor").Value) & """ "
            szLinea = szLinea & "NGLP=""" & Trim(rsTemp.Fields("NumGolesLanzaPenaltys").Value) & """ "
            szLinea = szLinea & "NPS=""" & Trim(rsTemp.Fields("NumPases").Value) & """ "
            szLinea = szLinea & "NPOK=""" & Trim(rsTemp.Fields("NumPasesOK").Value) & """ "
            szLinea = szLinea & "NDS=""" & Trim(rsTemp.Fields("NumDesp").Value) & """ "
            szLinea = szLinea & "NIR=""" & Trim(rsTemp.Fields("NumRegatesInt").Value) & """ "
            szLinea = szLinea & "NROK=""" & Trim(rsTemp.Fields("NumRegatesOK").Value) & """ "
            szLinea = szLinea & "NRG=""" & Trim(rsTemp.Fields("NumRegateadoInt").Value) & """ "
            szLinea = szLinea & "NGOK=""" & Trim(rsTemp.Fields("NumRegateadoSi").Value) & """ "

            szLinea = szLinea & ">"
            streamWriter.WriteLine(vbTab & szLinea)
            ' This side's players are written between the team's start tag and its end tag.
            PF5_Xml_Jugadores(rsTemp.Fields("CodLV").Value)
            streamWriter.WriteLine(vbTab & szLineaIniEnd)

            rsTemp.MoveNext()
        End While
        rsTemp.Close()

    End Sub

    ' **********************************************************************************************************************************
    Sub PF5_Xml_Jugadores(ByVal iCodLV As Short)
        ' Same selection and ordering as Xml_JugadoresPOP: rows not flagged Borrado with CodPuesto
        ' of 10 or less. The attributes are the same up to NGOK, without the five that follow it
        ' there.
        Dim strSQL As String
        Dim rsTemp As Recordset
        Dim szLinea As String

        ' Obtenemos la alineacion ordenada
        strSQL = "SELECT *  FROM AlineacionPel WHERE Borrado = 0 AND CodLV = " & Trim(iCodLV) & " AND CodPuesto <= 10  ORDER BY  CodPuesto, PSIS"

        rsTemp = New Recordset
        rsTemp.Open(strSQL, bdPartidoADO)

        While rsTemp.EOF = False
            szLinea = "<Jugador Dorsal=""" & Trim(rsTemp.Fields("Dorsal").Value) & """ "
            szLinea = szLinea & "NID=""" & Trim(rsTemp.Fields("NIDJugador").Value) & """ "
            szLinea = szLinea & "Nb=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("Jugador").Value)) & """ "
            szLinea = szLinea & "Pst=""" & Trim(rsTemp.Fields("Puesto").Value) & """ "

            ' An unknown code gives an empty Dem here, whereas GetDemarcacionJugadorPF5 returns a
            ' single space for the same case.
            Dim szDemarcacion As String = Trim(rsTemp.Fields("CodDemarcacion").Value)
            If szDemarcacion = CStr(1) Then
                szLinea = szLinea & "Dem=""P"" "
            ElseIf szDemarcacion = "2" Then
                szLinea = szLinea & "Dem=""D"" "
            ElseIf szDemarcacion = CStr(3) Then
                szLinea = szLinea & "Dem=""C"" "
            ElseIf szDemarcacion = CStr(4) Then
                szLinea = szLinea & "Dem=""A"" "
            Else
                szLinea = szLinea & "Dem="""" "
            End If

            szLinea = szLinea & "PS=""" & Trim(rsTemp.Fields("PSis").Value) & """ "
            ' Minutes played are Tiempo divided by 60, rounded down, so 2700 gives 45.
            szLinea = szLinea & "TJ=""" & Trim(rsTemp.Fields("Tiempo").Value \ 60) & """ "


            szLinea = szLinea & "NGM=""" & Trim(rsTemp.Fields("NumGolesAFavor").Value) & """ "
            szLinea = szLinea & "NGE=""" & Trim(rsTemp.Fields("NumGolesEnContra").Value) & """ "
            szLinea = szLinea & "NR=""" & Trim(rsTemp.Fields("NumRemates").Value) & """ "
            szLinea = szLinea & "NRF=""" & Trim(rsTemp.Fields("NumRematesFuera").Value) & """ "
            szLinea = szLinea & "NRM=""" & Trim(rsTemp.Fields("NumRematesPoste").Value) & """ "
            szLinea = szLinea & "NRP=""" & Trim(rsTemp.Fields("NumRematesPorteria").Value) & """ "
            szLinea = szLinea & "NROR=""" & Trim(rsTemp.Fields("NumRematesOtroResultado").Value) & """ "
            szLinea = szLinea & "NA=""" & Trim(rsTemp.Fields("NumAsistencias").Value) & """ "
            szLinea = szLinea & "NAG=""" & Trim(rsTemp.Fields("NumAsistenciasGol").Value) & """ "
            szLinea = szLinea & "NIP=""" & Trim(rsTemp.Fields("NumIntervencionesPortero").Value) & """ "
            szLinea = szLinea & "NPD=""" & Trim(rsTemp.Fields("NumParadas").Value) & """ "
            szLinea = szLinea & "NCA=""" & Trim(rsTemp.Fields("NumCentrosArea").Value) & """ "
            szLinea = szLinea & "NJA=""" & Trim(rsTemp.Fields("NumJugadasArea").Value) & """ "
            szLinea = szLinea & "NFC=""" & Trim(rsTemp.Fields("NumFaltasEnContra").Value) & """ "
            szLinea = szLinea & "NFR=""" & Trim(rsTemp.Fields("NumFaltasAFavor").Value) & """ "
            szLinea = szLinea & "NBR=""" & Trim(rsTemp.Fields("NumBalonesRecuperados").Value) & """ "
            szLinea = szLinea & "NBP=""" & Trim(rsTemp.Fields("NumBalonesPerdidos").Value) & """ "
            szLinea = szLinea & "NTA=""" & Trim(rsTemp.Fields("NumTarjetasAmarillas").Value) & """ "
            szLinea = szLinea & "NTR=""" & Trim(rsTemp.Fields("NumTarjetasRojas").Value) & """ "
            szLinea = szLinea & "NFJC=""" & Trim(rsTemp.Fields("NumFueraJuegoEnContra").Value) & """ "
            szLinea = szLinea & "NPS=""" & Trim(rsTemp.Fields("NumPases").Value) & """ "
            szLinea = szLinea & "NPOK=""" & Trim(rsTemp.Fields("NumPasesOK").Value) & """ "
            szLinea = szLinea & "NDS=""" & Trim(rsTemp.Fields("NumDesp").Value) & """ "
            szLinea = szLinea & "NIR=""" & Trim(rsTemp.Fields("NumRegatesInt").Value) & """ "
            szLinea = szLinea & "NROK=""" & Trim(rsTemp.Fields("NumRegatesOK").Value) & """ "
            szLinea = szLinea & "NRG=""" & Trim(rsTemp.Fields("NumRegateadoInt").Value) & """ "
            szLinea = szLinea & "NGOK=""" & Trim(rsTemp.Fields("NumRegateadoSi").Value) & """ "
            szLinea = szLinea & "></Jugador>"

            streamWriter.WriteLine(vbTab & vbTab & szLinea)
            rsTemp.MoveNext()
        End While
        rsTemp.Close()
    End Sub


    ' **********************************************************************************************************************************
    Sub PF5_Xml_Pelicula()
        ' Writes only the non-deleted Pelicula rows with IDEvento 4 or 5, in time order. Compared
        ' with Xml_Pelicula, it drops C5, PX, PY and the guarded NIDJg block. It writes the raw
        ' player IDs as CJg, CJA1 and CJA2, plus their demarcation letters.
        Dim szLinea As String, strSQL As String
        Dim rsTemp As Recordset

        strSQL = "SELECT * FROM Pelicula WHERE Borrado = 0 AND (IDEvento = 4 OR IDEvento = 5) ORDER BY Parte, Minuto,Segundo, ID"
        rsTemp = New Recordset

        rsTemp.Open(strSQL, bdPartidoADO)

        szLinea = "<Peliculas>"
        streamWriter.WriteLine(vbTab & szLinea)

        While rsTemp.EOF = False
            szLinea = "<Pelicula ID= """ & Trim(rsTemp.Fields("ID").Value) & """ "
            szLinea = szLinea & "Mn=""" & String.Format("{0:00}", rsTemp.Fields("Minuto").Value) & """ "
            szLinea = szLinea & "Sg=""" & String.Format("{0:00}", rsTemp.Fields("Segundo").Value) & """ "

            szLinea = szLinea & "Prt=""" & Trim(rsTemp.Fields("Parte").Value) & """ "
            szLinea = szLinea & "Hch=""" & Trim(rsTemp.Fields("IDEvento").Value) & """ "
            szLinea = szLinea & "Eq=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("Equipo").Value)) & """ "
            szLinea = szLinea & "CE=""" & String.Format("{0:0000}", rsTemp.Fields("idEquipo").Value) & """ "
            szLinea = szLinea & "Jg=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("JG").Value)) & """ "
            szLinea = szLinea & "Imp=""" & Trim(rsTemp.Fields("Importancia").Value) & """ "

            szLinea = szLinea & "CX=""" & Trim(rsTemp.Fields("CX").Value) & """ "
            szLinea = szLinea & "CY=""" & Trim(rsTemp.Fields("CY").Value) & """ "
            szLinea = szLinea & "C1=""" & Trim(rsTemp.Fields("C1").Value) & """ "
            szLinea = szLinea & "C2=""" & Trim(rsTemp.Fields("C2").Value) & """ "
            szLinea = szLinea & "C3=""" & Trim(rsTemp.Fields("C3").Value) & """ "

            'imagino que para la repetición quieren asi rapido que el segundo jugador sea 0
            If rsTemp.Fields("IDEvento").Value = 34 Then
                szLinea = szLinea & "JA1=""" & "0" & """ "
                szLinea = szLinea & "JA2=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("Comentario").Value)) & """ "
            Else
                szLinea = szLinea & "JA1=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("JA1").Value)) & """ "
                szLinea = szLinea & "JA2=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("JA2").Value)) & """ "
            End If

            szLinea = szLinea & "C4=""" & Trim(rsTemp.Fields("Zona").Value) & """ "
            szLinea = szLinea & "ACX=""" & Trim(rsTemp.Fields("CXA").Value) & """ "
            szLinea = szLinea & "ACY=""" & Trim(rsTemp.Fields("CYA").Value) & """ "

            ' Los dorsales
            szLinea = szLinea & "D1=""" & Trim(rsTemp.Fields("dorJg").Value) & """ "
            szLinea = szLinea & "D2=""" & Trim(rsTemp.Fields("dorJA1").Value) & """ "
            szLinea = szLinea & "D3=""" & Trim(rsTemp.Fields("dorJA2").Value) & """ "

            ' Los id's de los jugadores
            szLinea = szLinea & "CJg=""" & Trim(rsTemp.Fields("idJg").Value) & """ "
            szLinea = szLinea & "CJA1=""" & Trim(rsTemp.Fields("idJA1").Value) & """ "
            szLinea = szLinea & "CJA2=""" & Trim(rsTemp.Fields("idJA2").Value) & """ "

            ' Los demarcaciones de los jugadores
            szLinea = szLinea & "DJg=""" & GetDemarcacionJugadorPF5(bdPartidoADO, rsTemp.Fields("idJg").Value) & """ "
            ' Each letter costs one AlineacionPel query, so every row makes three extra queries.
            ' The IDs are passed to an Integer parameter, so a null ID raises a conversion error,
            ' which reaches the handler in XMLFormatoPF5.
            szLinea = szLinea & "DJA1=""" & GetDemarcacionJugadorPF5(bdPartidoADO, rsTemp.Fields("idJA1").Value) & """ "
            szLinea = szLinea & "DJA2=""" & GetDemarcacionJugadorPF5(bdPartidoADO, rsTemp.Fields("idJA2").Value) & """"


            ' The last attribute has no trailing space, so a space is added before the
            ' self-closing />.
            szLinea = szLinea & " />"
            streamWriter.WriteLine(vbTab & vbTab & szLinea)

            rsTemp.MoveNext()
        End While

        szLinea = "</Peliculas>"
        streamWriter.WriteLine(vbTab & szLinea)

        rsTemp.Close()
    End Sub

    ''' <summary>
    ''' Returns the demarcation letter for a player ID, using the first AlineacionPel row with that
    ''' NIDJugador, with no filter on Borrado or side. Codes 1 to 4 give P, D, C and A; any other
    ''' code, or no matching row, gives a single space. For example, a player whose row holds 3
    ''' gives C.
    ''' </summary>
    Public Function GetDemarcacionJugadorPF5(ByVal bdTmp As ADODB.Connection, ByVal lNIDJ As Integer) As String
        Dim strSQL As String, rsTemp As Recordset

        strSQL = "SELECT CodDemarcacion FROM AlineacionPel WHERE NIDJugador = " & Trim(lNIDJ)
        rsTemp = New Recordset

        rsTemp.Open(strSQL, bdPartidoADO)

        If rsTemp.EOF = False Then
            ' The value is compared as a number here, unlike the trimmed-text comparison in the
            ' player writers.
            Select Case rsTemp.Fields("CodDemarcacion").Value
                Case 1
                    GetDemarcacionJugadorPF5 = "P"
                Case 2
                    GetDemarcacionJugadorPF5 = "D"
                Case 3
                    GetDemarcacionJugadorPF5 = "C"
                Case 4
                    GetDemarcacionJugadorPF5 = "A"
                Case Else
                    GetDemarcacionJugadorPF5 = " "
            End Select
        Else
            GetDemarcacionJugadorPF5 = " "
        End If

        rsTemp.Close()
        rsTemp = Nothing
    End Function


    ' **********************************************************************************************************************************
    Sub PF5_Xml_Carrusel()
        ' Writes the RES block. It holds one RE element summarising the match from DatosGenerales
        ' and EquiposPel. Inside it comes a GOL element per non-deleted IDEvento 2 row in time
        ' order, with the running score, an adjusted minute, a TI value from C2, and the team and
        ' player. The local code read from DatosGenerales decides which side each row counts for.
        Dim strSQL As String
        Dim rsTemp As Recordset

        Dim szLinea As String

        Dim iLoc As Integer, iVis As Integer

        Dim iGolesLoc As Integer, iGolesVis As Integer
        Dim iGolesTot As Integer
        Dim i As Integer
        Dim iMinutoReal As String
        Dim iRecepcion As Long

        i = 0

        szLinea = "<RES>"
        streamWriter.WriteLine(vbTab & szLinea)

        strSQL = "SELECT * FROM DatosGenerales"
        rsTemp = New Recordset

        rsTemp.Open(strSQL, bdPartidoADO)

        ' If DatosGenerales is empty, the RE start tag is not written and iLoc and iVis stay 0.
        ' The GOL rows and the RE end tag below are still written.
        If rsTemp.EOF = False Then
            ' RE carries an empty ID attribute, with a space after the equals sign.
            szLinea = "<RE ID= """" "

            If IsDBNull(rsTemp.Fields("Grupo").Value) = False Then
                szLinea = szLinea & "GR=""" & Trim(rsTemp.Fields("Grupo").Value) & """ "
            Else
                szLinea = szLinea & "GR="""" "
            End If

            szLinea = szLinea & "CL=""" & String.Format("{0:0000}", rsTemp.Fields("CodLocal").Value) & """ "
            ' The local and visitor codes are kept as whole numbers for matching goal rows below.
            iLoc = rsTemp.Fields("CodLocal").Value
            szLinea = szLinea & "EL=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("EquipoLocal").Value)) & """ "
            szLinea = szLinea & "CV=""" & String.Format("{0:0000}", rsTemp.Fields("CodVisitante").Value) & """ "
            iVis = rsTemp.Fields("CodVisitante").Value
            szLinea = szLinea & "EV=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("EquipoVisitante").Value)) & """ "

            ' GL and GV take each side's NumGolesAFavor as text, while NG below sums the same two
            ' values.
            szLinea = szLinea & "GL=""" & GetColFromTablaADODB(bdPartidoADO, "EquiposPel", "NumGolesAFavor", "CodLV=1") & """ "
            szLinea = szLinea & "GV=""" & GetColFromTablaADODB(bdPartidoADO, "EquiposPel", "NumGolesAFavor", "CodLV=2") & """ "

            szLinea = szLinea & "FP=""" & Trim(rsTemp.Fields("Fecha").Value) & """ "
            If IsDBNull(rsTemp.Fields("Fecha").Value) = False And IsDBNull(rsTemp.Fields("Hora").Value) = False Then
                szLinea = szLinea & "HI=""" & Mid(rsTemp.Fields("Hora").Value, 1, 2) & ":" & Mid(rsTemp.Fields("Hora").Value, 3, 2) & """ "
            Else
                szLinea = szLinea & "HI="" "" "
            End If

            szLinea = szLinea & "ES=""" & Trim(rsTemp.Fields("CodEstadoPartido").Value) & """ "

            ' NG is the sum of both sides' NumGolesAFavor converted to Integer: 2 and 1 give 3.
            iGolesLoc = GetColFromTablaADODB(bdPartidoADO, "EquiposPel", "NumGolesAFavor", "CodLV=1")
            iGolesVis = GetColFromTablaADODB(bdPartidoADO, "EquiposPel", "NumGolesAFavor", "CodLV=2")
            szLinea = szLinea & "NG=""" & Trim(iGolesLoc + iGolesVis) & """ "
            ' NT is the total of NumTarjetasRojas over all EquiposPel rows, as summed by
            ' GetNTarjetas.
            szLinea = szLinea & "NT=""" & Trim(GetNTarjetas()) & """ "
            ' PL and PV copy each side's NumGolesLanzaPenaltys.
            szLinea = szLinea & "PL=""" & GetColFromTablaADODB(bdPartidoADO, "EquiposPel", "NumGolesLanzaPenaltys", "CodLV=1") & """ "
            szLinea = szLinea & "PV=""" & GetColFromTablaADODB(bdPartidoADO, "EquiposPel", "NumGolesLanzaPenaltys", "CodLV=2") & """ "
            ' EST is written from Estadio without checking CodEstadio, unlike Est in the DG
            ' element.
            szLinea = szLinea & "EST=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("Estadio").Value)) & """ "

            szLinea = szLinea & ">"
            streamWriter.WriteLine(vbTab & vbTab & szLinea)
        End If

        rsTemp.Close()
        rsTemp = Nothing

        strSQL = "SELECT * FROM Pelicula WHERE IDevento = 2 AND Borrado <> 1 ORDER BY Parte, Minuto, Segundo"
        iGolesTot = 0
        iGolesLoc = 0
        iGolesVis = 0

        ' Detectar los goles
        strSQL = "SELECT * FROM Pelicula WHERE IDevento = 2 AND Borrado <> 1 ORDER BY Parte, Minuto, Segundo"
        rsTemp = New Recordset
        rsTemp.Open(strSQL, bdPartidoADO)

        iGolesTot = 0
        ' iGolesTot numbers the GOL elements from 1 in time order, and ML and MV give the score
        ' after each goal. Example: goals by local, visitor, local give ML/MV 1/0, then 1/1, then
        ' 2/1.
        While rsTemp.EOF = False
            iGolesTot = iGolesTot + 1
            szLinea = "<GOL ID=""" & Trim(iGolesTot) & """ "

            ' idEquipo is trimmed to text and compared with the Integer iLoc, which Visual Basic
            ' does numerically. Any row not matching the local code counts for the visitor.
            If Trim(rsTemp.Fields("idEquipo").Value) = iLoc Then
                iGolesLoc = iGolesLoc + 1
                iRecepcion = iLoc

                ' Si es del equipo local poner el dorsal del jugador luego el dorsal que ha recibido el pase para el gol
            Else
                iGolesVis = iGolesVis + 1
                iRecepcion = iVis

            End If

            szLinea = szLinea & "ML=""" & Trim(iGolesLoc) & """ "
            szLinea = szLinea & "MV=""" & Trim(iGolesVis) & """ "

            szLinea = szLinea & "PA=""" & Trim(rsTemp.Fields("Parte").Value) & """ "

            ' Añadir los 15 minutos del descanso
            Select Case rsTemp.Fields("Parte").Value
                ' Part 1 minutes are shifted up by one and capped: minute 0 gives 1, 44 gives 45,
                ' and 45 or later gives 45.
                Case 1
                    If rsTemp.Fields("Minuto").Value >= 45 Then
                        iMinutoReal = "45"
                    Else
                        iMinutoReal = rsTemp.Fields("Minuto").Value + 1
                    End If
                ' Part 2 adds 46 and caps at 90, so minute 12 gives 58 and 47 gives 90.
                Case 2
                    If rsTemp.Fields("Minuto").Value >= 45 Then
                        iMinutoReal = "90"
                    Else
                        iMinutoReal = rsTemp.Fields("Minuto").Value + 46
                    End If
                ' Part 3 adds 91 and caps at 105, so minute 3 gives 94 and 20 gives 105.
                Case 3
                    If rsTemp.Fields("Minuto").Value >= 15 Then
                        iMinutoReal = "105"
                    Else
                        iMinutoReal = Trim(rsTemp.Fields("Minuto").Value + 91)
                    End If
                ' Any other part value adds 106 with no cap, so part 4 minute 3 gives 109.
                Case Else
                    iMinutoReal = Trim(rsTemp.Fields("Minuto").Value + 106)
            End Select

            ' iMinutoReal is a String, so the sums above were converted to text when assigned.
            szLinea = szLinea & "MI=""" & Trim(iMinutoReal) & """ "
            ' JU passes JG through ANSI_To_UTF8 without the Trim used for names elsewhere.
            szLinea = szLinea & "JU=""" & ANSI_To_UTF8(rsTemp.Fields("JG").Value) & """ "

            ' Comprobamos si es penalty
            Select Case rsTemp.Fields("C2").Value
                ' TI is 2 for C2 of 5, 1 for C2 of 3, and 0 for any other value.
                Case 5
                    szLinea = szLinea & "TI=""2"" "
                Case 3
                    szLinea = szLinea & "TI=""1"" "
                Case Else
                    szLinea = szLinea & "TI=""0"" "
            End Select

            ' CE pads the team to four digits, and CJ copies idJg as stored.
            szLinea = szLinea & "CE=""" & String.Format("{0:0000}", rsTemp.Fields("idEquipo").Value) & """ "
            szLinea = szLinea & "CJ=""" & Trim(rsTemp.Fields("idJg").Value) & """ "

            ' Each GOL element has a single space as content and is indented three tabs inside RE.
            szLinea = szLinea & " > </GOL>  "
            streamWriter.WriteLine(vbTab & vbTab & vbTab & szLinea)

            rsTemp.MoveNext()
        End While
        rsTemp.Close()
        rsTemp = Nothing

        ' RE is closed after the goals, so the GOL elements are its children.
        szLinea = "</RE>"
        streamWriter.WriteLine(vbTab & vbTab & szLinea)

        ' The written text is a space followed by </RES >. The first space is whitespace before
        ' the tag, and a space before > is allowed in an end tag.
        szLinea = " </RES " & ">"
        streamWriter.WriteLine(vbTab & szLinea)
    End Sub

    ''' <summary>
    ''' Sums NumTarjetasRojas over every EquiposPel row; an empty table gives 0.
    ''' </summary>
    Function GetNTarjetas() As Integer
        Dim strSQL As String
        Dim rsTemp As Recordset

        GetNTarjetas = 0

        strSQL = "SELECT NumTarjetasRojas FROM EquiposPel"
        rsTemp = New Recordset
        rsTemp.Open(strSQL, bdPartidoADO)

        While rsTemp.EOF = False
            GetNTarjetas = GetNTarjetas + rsTemp.Fields("NumTarjetasRojas").Value
            rsTemp.MoveNext()
        End While
        rsTemp.Close()
        rsTemp = Nothing
    End Function

    ''' <summary>
    ''' Writes the Peliculas list for the PO2 file. Rows not flagged Borrado are read in ID order. A
    ''' row is written only if its Parte, Minuto and Segundo are not earlier than those of the last
    ''' row written, so out-of-order actions are dropped rather than sorted. Example: ID 10 (part 1,
    ''' min 5, sec 0), ID 11 (1, 3, 20), ID 12 (1, 6, 0) writes 10 and 12 and skips 11.
    ''' </summary>
    Sub Xml_Pelicula_WelrodorAntiguo()
        Dim szLinea As String, strSQL As String
        Dim rsTemp As Recordset

        Dim iPartePrev As Integer
        Dim iMinutoPrev As Integer
        Dim iSegundoPrev As Integer

        ' Sorting by ID first means Parte, Minuto and Segundo only order rows that share an ID.
        strSQL = "SELECT * FROM Pelicula WHERE Borrado = 0 ORDER BY ID , Parte, Minuto, Segundo"
        rsTemp = New Recordset

        rsTemp.Open(strSQL, bdPartidoADO)

        szLinea = "<Peliculas>"
        streamWriter.WriteLine(vbTab & szLinea)

        ' The reference time starts at part 0, minute 0, second 0, so the first row passes unless
        ' it holds negative values.
        iPartePrev = 0
        iMinutoPrev = 0
        iSegundoPrev = 0
        While rsTemp.EOF = False
            ' Field values are converted to EstaEnOrden's Short parameters; a value outside the
            ' Short range raises an overflow.
            If EstaEnOrden(iPartePrev, iMinutoPrev, iSegundoPrev, rsTemp.Fields("Parte").Value, rsTemp.Fields("Minuto").Value, rsTemp.Fields("Segundo").Value) = True Then
                szLinea = "<Pelicula ID= """ & Trim(rsTemp.Fields("ID").Value) & """ "
                szLinea = szLinea & "Mn=""" & String.Format("{0:00}", rsTemp.Fields("Minuto").Value) & """ "
                szLinea = szLinea & "Sg=""" & String.Format("{0:00}", rsTemp.Fields("Segundo").Value) & """ "

                szLinea = szLinea & "Prt=""" & Trim(rsTemp.Fields("Parte").Value) & """ "
                szLinea = szLinea & "Hch=""" & Trim(rsTemp.Fields("IDEvento").Value) & """ "
                szLinea = szLinea & "Eq=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("Equipo").Value)) & """ "
                szLinea = szLinea & "CE=""" & String.Format("{0:0000}", rsTemp.Fields("idEquipo").Value) & """ "
                szLinea = szLinea & "Jg=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("JG").Value)) & """ "
                szLinea = szLinea & "Imp=""" & Trim(rsTemp.Fields("Importancia").Value) & """ "

                szLinea = szLinea & "CX=""" & Trim(rsTemp.Fields("CX").Value) & """ "
                szLinea = szLinea & "CY=""" & Trim(rsTemp.Fields("CY").Value) & """ "
                szLinea = szLinea & "C1=""" & Trim(rsTemp.Fields("C1").Value) & """ "
                szLinea = szLinea & "C2=""" & Trim(rsTemp.Fields("C2").Value) & """ "
                szLinea = szLinea & "C3=""" & Trim(rsTemp.Fields("C3").Value) & """ "

                'imagino que para la repetición quieren asi rapido que el segundo jugador sea 0
                If rsTemp.Fields("IDEvento").Value = 34 Then
                    szLinea = szLinea & "JA1=""" & "0" & """ "
                    szLinea = szLinea & "JA2=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("Comentario").Value)) & """ "
                Else
                    szLinea = szLinea & "JA1=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("JA1").Value)) & """ "
                    szLinea = szLinea & "JA2=""" & ANSI_To_UTF8(Trim(rsTemp.Fields("JA2").Value)) & """ "
                End If

                szLinea = szLinea & "C4=""" & Trim(rsTemp.Fields("Zona").Value) & """ "
                szLinea = szLinea & "ACX=""" & Trim(rsTemp.Fields("CXA").Value) & """ "
                szLinea = szLinea & "ACY=""" & Trim(rsTemp.Fields("CYA").Value) & """ "

                ' Los dorsales
                szLinea = szLinea & "D1=""" & Trim(rsTemp.Fields("dorJg").Value) & """ "
                szLinea = szLinea & "D2=""" & Trim(rsTemp.Fields("dorJA1").Value) & """ "
                szLinea = szLinea & "D3=""" & Trim(rsTemp.Fields("dorJA2").Value) & """ "

                ' Traemos el valor para las tarjetas que cambia
                If rsTemp.Fields("IDEvento").Value = 3 Then
                    ' Only C3 values 5 and 6 skip the zone table here; a C3 of 3 is mapped like
                    ' any other value.
                    If rsTemp.Fields("C3").Value <> 5 And rsTemp.Fields("C3").Value <> 6 Then
                        Select Case rsTemp.Fields("Zona").Value
                            Case 7, 8, 12, 13
                                szLinea = szLinea & "C5=""1"" "
                            Case 9, 10, 11
                                szLinea = szLinea & "C5=""2"" "
                            Case 14, 16
                                szLinea = szLinea & "C5=""3"" "
                            Case 15
                                szLinea = szLinea & "C5=""4"" "
                            Case Else
                                szLinea = szLinea & "C5=""0"" "
                        End Select
                    Else
                        szLinea = szLinea & "C5=""0"" "
                    End If
                Else
                    szLinea = szLinea & "C5=""0"" "
                End If

                ' The PO2 action ends at PY, with no NIDJg, NIDJA1 or NIDJA2 attributes.
                szLinea = szLinea & "PX=""" & Trim(rsTemp.Fields("PX").Value) & """ "
                szLinea = szLinea & "PY=""" & Trim(rsTemp.Fields("PY").Value) & """ "

                szLinea = szLinea & " />"
                streamWriter.WriteLine(vbTab & vbTab & szLinea)
                ' The reference time moves only when a row is written, so a skipped row never
                ' lowers it.
                iPartePrev = rsTemp.Fields("Parte").Value
                iMinutoPrev = rsTemp.Fields("Minuto").Value
                iSegundoPrev = rsTemp.Fields("Segundo").Value
            End If

            rsTemp.MoveNext()
        End While

        szLinea = "</Peliculas>"
        streamWriter.WriteLine(vbTab & szLinea)

        rsTemp.Close()
    End Sub


    ''' <summary>
    ''' Returns True when the new time (iParN, iMinN, iSecN) equals or follows the previous one,
    ''' comparing part first, then minute, then second. Example: previous 1, 44, 59 and new 2, 0, 0
    ''' give True at the part test. Previous 2, 10, 30 and new 2, 10, 15 give False at the second
    ''' test. Equal times give True.
    ''' </summary>
    Function EstaEnOrden(ByVal iPar As Short, ByVal iMin As Short, ByVal iSec As Short, ByVal iParN As Short, ByVal iMinN As Short, ByVal iSecN As Short) As Boolean
        If iPar > iParN Then
            EstaEnOrden = False
        ElseIf iParN > iPar Then
            EstaEnOrden = True
        ElseIf iMin > iMinN Then
            EstaEnOrden = False
        ElseIf iMinN > iMin Then
            EstaEnOrden = True
        ElseIf iSec > iSecN Then
            EstaEnOrden = False
        Else
            EstaEnOrden = True
        End If

    End Function


    ''' <summary>
    ''' Writes the PO2 file at szFicheroPO2, then copies it online under the file-name part of the
    ''' path. Its sections are DG; teams with players; the time-filtered Peliculas from
    ''' Xml_Pelicula_WelrodorAntiguo; Goles, AEs and RCTOS. AMs, Posesion, Cambios and Tarjetas are
    ''' not written.
    ''' </summary>
    Sub CrearFicheroWelrodor(ByVal szFicheroPO2 As String)
        Dim PosPO2 As Short
        Dim szCabeceraNombreFich As String = ""

        ' Quitar la cabecera
        PosPO2 = InStr(szFicheroPO2, "PO2")
        ' szCabeceraNombreFich is the text from the first PO2 in the full path to its end. With a
        ' path ending in \00012\PO2_00012_01_05_00034_00056.Xml, that is just the file name. If
        ' the path holds no PO2, it stays empty.
        If PosPO2 <> 0 Then
            szCabeceraNombreFich = Mid(szFicheroPO2, PosPO2)
        End If

        ' Borrar el fichero destino
        If My.Computer.FileSystem.FileExists(szFicheroPO2) = True Then
            ' A failed delete is logged and mailed but does not stop the write.
            Try
                My.Computer.FileSystem.DeleteFile(szFicheroPO2)
            Catch ex As Exception
                WriteLogPartido(FicheroLogPartido, "Error   CrearFicheroWelrodor No se puede borrar el archivo " & szFicheroPO2 & ". Es posible que el Xml del partido no este bien, compreuba, Err: " & ex.ToString, 1)
                EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error: CrearFicheroWelrodor, No se puede crear los archivos XNL del partido: " & ex.ToString)
            End Try
        End If

        Try
            ' An open failure is logged and mailed and ends the sub, leaving no file and making no
            ' online copy.
            stream = File.Create(szFicheroPO2)
        Catch ex As Exception
            WriteLogPartido(FicheroLogPartido, "Error   CrearFicheroWelrodor. Err: " & ex.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error   CrearFicheroWelrodor. No se puede borrar el archivo " & szFicheroPOP & ". Es posible que el Xml del partido no este bien, compreuba, Err: " & ex.ToString)
            Return
        End Try

        Try
            streamWriter = New StreamWriter(stream, Encoding.UTF8)

            ' Escribir las cabeceras
            LineaPOP = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
            streamWriter.WriteLine(LineaPOP)

            LineaPOP = "<Partido>"
            streamWriter.WriteLine(LineaPOP)

            ' Los datos generales del partido
            Xml_Datos_Generales()

            ' Los equipos
            Xml_EquiposPOP()

            ' Pelicula de acciones con la codificacion antigua
            Xml_Pelicula_WelrodorAntiguo()

            ' Detalle de los goles
            DetalleGoles()

            ' Actualizamos la lista de acciones eliminadas
            AccionesEliminadas()

            ' Despues de 2º Parte
            Xml_ResultadoPartes()

            LineaPOP = "</Partido>"
            streamWriter.WriteLine(LineaPOP)

            ' Closing the writer flushes the file before the online copy below reads it.
            streamWriter.Close()
            streamWriter = Nothing
            stream.Close()

        Catch ex As Exception
            ' This handler only mails the error; it does not write to the log. The partial file is
            ' then closed and not copied.
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error   CrearFicheroWelrodor. Error generando el archivo " & szFicheroPOP & ".  Err: " & ex.ToString)
            streamWriter.Close()
            streamWriter = Nothing
            stream.Close()
            Return
        End Try

        If DirectorioOnline <> "" Then
            Try
                ' The copy lands directly in DirectorioOnline under the PO2 file name, overwriting
                ' any earlier one.
                My.Computer.FileSystem.CopyFile(szFicheroPO2, DirectorioOnline & szCabeceraNombreFich, True)
            Catch ex As Exception
                WriteLogPartido(FicheroLogPartido, "Error CrearFicheroWelrodor, no se puede pasar a directorio Online. Origen: " & szFicheroPO2 & ", Destino = " & DirectorioOnline & szCabeceraNombreFich & ". Error: " & ex.ToString, 1)
                EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error CrearFicheroWelrodor, no se puede pasar a directorio Online. Origen: " & szFicheroPO2 & ", Destino = " & DirectorioOnline & szCabeceraNombreFich & ". Error: " & ex.ToString)
            End Try
        End If
    End Sub


    ' **********************************************************************************************************************************
    Sub XML_Posesion5()
        ' Writes the Posesion block from Posesion5 rows ordered by Parte and Minuto. Only rows
        ' whose Duracion is 300 or more become Blq elements. Each one carries its part, a minute
        ' relative to that part, the duration, and the PL and PV values.
        Dim strSQL As String
        Dim rsTemp As Recordset

        Dim szLinea As String

        Dim iMinutoReal As Integer

        strSQL = "SELECT * FROM Posesion5 ORDER BY Parte, Minuto"
        rsTemp = New Recordset
        ' Errors here are mailed, the recordset is closed and the error is passed on to
        ' CrearXMLDirecto's handler, which stops the file.
        Try
            rsTemp.Open(strSQL, bdPartidoADO)

            ' The Posesion start tag is written only after the query has opened, so a failed Open
            ' adds no Posesion text to the file.
            szLinea = "<Posesion>"
            streamWriter.WriteLine(vbTab & szLinea)

            While rsTemp.EOF = False
                ' A Duracion of 299 is left out and 300 is written; rows below the threshold still
                ' advance the cursor.
                If rsTemp.Fields("Duracion").Value >= 300 Then
                    Select Case rsTemp.Fields("Parte").Value
                        Case 1
                            iMinutoReal = rsTemp.Fields("Minuto").Value
                        Case 2
                            ' Minutes are made relative to their part. Part 2 subtracts 45, part 3
                            ' subtracts 90 and part 4 subtracts 105, so part 2 minute 60 gives 15
                            ' and part 4 minute 110 gives 5. Part 1 and any other part keep the
                            ' stored minute.
                            iMinutoReal = rsTemp.Fields("Minuto").Value - 45
                        Case 3
                            iMinutoReal = rsTemp.Fields("Minuto").Value - 90
                        Case 4
                            iMinutoReal = rsTemp.Fields("Minuto").Value - 105
                        Case Else
                            iMinutoReal = rsTemp.Fields("Minuto").Value
                    End Select

                    szLinea = "<Blq Prt=""" & Trim(rsTemp.Fields("Parte").Value) & """"
                    szLinea = szLinea & " Mn=""" & Trim(iMinutoReal) & """"
                    szLinea = szLinea & " TB=""" & Trim(rsTemp.Fields("Duracion").Value) & """"
                    ' PL and PV copy TPLSP and TPVSP unchanged; no percentage is computed here.
                    szLinea = szLinea & " PL=""" & Trim(rsTemp.Fields("TPLSP").Value) & """"
                    szLinea = szLinea & " PV=""" & Trim(rsTemp.Fields("TPVSP").Value) & """"
                    szLinea = szLinea & "></Blq>"

                    streamWriter.WriteLine(vbTab & vbTab & szLinea)
                End If

                rsTemp.MoveNext()
            End While

            szLinea = "</Posesion>"
            streamWriter.WriteLine(vbTab & szLinea)

            rsTemp.Close()
            rsTemp = Nothing
        Catch ex As Exception
            EnviarcorreoElvitraEs("", "Error importando partido " & strF24.PartidoActivo, "Error  XML_Posesion5: " & ex.ToString)
            ' ADO raises an error when Close is called on a recordset that is not open, so State
            ' is checked first. A failed Open leaves the recordset closed.
            If rsTemp.State <> ObjectStateEnum.adStateClosed Then rsTemp.Close()
            Throw
        End Try
    End Sub


    ' **********************************************************************************************************************************
    Sub Xml_DetalleCambios()
        ' Lists every non-deleted IDEvento 5 row in time order as a Cambio element. Each gives the
        ' Pelicula ID, part, padded minute and second, team, idJg as IDJ1 and idJA1 as IDJ2. The
        ' Cambios wrapper is written even with no rows.
        Dim szLinea As String = "<Cambios>"
        streamWriter.WriteLine(vbTab & szLinea)
        Dim strSQL As String, rsTemp As Recordset

        strSQL = "SELECT * FROM Pelicula WHERE idEvento = 5"
        strSQL = strSQL & " AND Borrado = 0"
        strSQL = strSQL & " ORDER BY Parte, Minuto, Segundo"
        rsTemp = New Recordset

        rsTemp.Open(strSQL, bdPartidoADO)

        While rsTemp.EOF = False
            szLinea = "<Cambio "
            szLinea = szLinea & " IDPEL=""" & Trim(rsTemp.Fields("ID").Value) & """"
            szLinea = szLinea & " Prt=""" & Trim(rsTemp.Fields("Parte").Value) & """ "
            ' Minute and second are padded to two digits, so minute 7, second 5 gives 07 and 05.
            ' The doubled spaces between some attributes are ignored by XML readers.
            szLinea = szLinea & " Mn=""" & String.Format("{0:00}", rsTemp.Fields("Minuto").Value) & """ "
            szLinea = szLinea & " Sg=""" & String.Format("{0:00}", rsTemp.Fields("Segundo").Value) & """ "
            szLinea = szLinea & " IDEQ=""" & Trim(rsTemp.Fields("idEquipo").Value) & """"
            szLinea = szLinea & " IDJ1=""" & Trim(rsTemp.Fields("idJg").Value) & """"
            szLinea = szLinea & " IDJ2=""" & Trim(rsTemp.Fields("idJA1").Value) & """"

            Try
                ' HR is GetUTC_Evento applied to the trimmed TimeStamp. Any exception, including
                ' an absent column, writes HR as empty instead of stopping the file.
                szLinea = szLinea & " HR=""" & GetUTC_Evento(Trim(rsTemp.Fields("TimeStamp").Value)) & """"
            Catch ex As Exception
                szLinea = szLinea & " HR="""""
            End Try


            szLinea = szLinea & "></Cambio>"
            streamWriter.WriteLine(vbTab & vbTab & szLinea)

            rsTemp.MoveNext()
        End While
        rsTemp.Close()
        rsTemp = Nothing

        szLinea = "</Cambios>"
        streamWriter.WriteLine(vbTab & szLinea)
    End Sub


    ''' <summary>
    ''' Lists the non-deleted IDEvento 4 rows whose C2 is 1, in time order, as Tarjeta elements.
    ''' Each gives the Pelicula ID, part, padded minute and second, team, idJg and C1, plus HR from
    ''' GetUTC_Evento. It is the last section written before the root closes in CrearXMLDirecto.
    ''' </summary>
    Sub Xml_DetalleTarjetas()
        Dim szLinea As String = "<Tarjetas>"
        streamWriter.WriteLine(vbTab & szLinea)
        Dim strSQL As String, rsTemp As Recordset

        strSQL = "SELECT * FROM Pelicula WHERE idEvento = 4"
        strSQL = strSQL & " AND Borrado = 0"
        ' IDEvento 4 rows with any C2 other than 1 are not listed here, although Xml_Pelicula
        ' still writes them as actions.
        strSQL = strSQL & " AND C2 = 1"
        strSQL = strSQL & " ORDER BY Parte, Minuto, Segundo"

        rsTemp = New Recordset

        rsTemp.Open(strSQL, bdPartidoADO)

        While rsTemp.EOF = False
            szLinea = "<Tarjeta "
            szLinea = szLinea & " IDPEL=""" & Trim(rsTemp.Fields("ID").Value) & """"
            szLinea = szLinea & " Prt=""" & Trim(rsTemp.Fields("Parte").Value) & """ "
            szLinea = szLinea & " Mn=""" & String.Format("{0:00}", rsTemp.Fields("Minuto").Value) & """ "
            szLinea = szLinea & " Sg=""" & String.Format("{0:00}", rsTemp.Fields("Segundo").Value) & """ "
            szLinea = szLinea & " IDEQ=""" & Trim(rsTemp.Fields("idEquipo").Value) & """"
            szLinea = szLinea & " IDJ1=""" & Trim(rsTemp.Fields("idJg").Value) & """"
            szLinea = szLinea & " C1=""" & Trim(rsTemp.Fields("C1").Value) & """"


            Try
                ' HR falls back to empty on any exception, as in Xml_DetalleCambios.
                szLinea = szLinea & " HR=""" & GetUTC_Evento(Trim(rsTemp.Fields("TimeStamp").Value)) & """"
            Catch ex As Exception
                szLinea = szLinea & " HR="""""
            End Try

            szLinea = szLinea & "></Tarjeta>"
            streamWriter.WriteLine(vbTab & vbTab & szLinea)

            rsTemp.MoveNext()
        End While
        rsTemp.Close()
        rsTemp = Nothing

        szLinea = "</Tarjetas>"
        streamWriter.WriteLine(vbTab & szLinea)
    End Sub


End Module
