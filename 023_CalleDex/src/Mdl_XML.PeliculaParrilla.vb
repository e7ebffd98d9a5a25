' Writes XML fragments for a race commentary feed to the shared streamWriter. Each element is
' built as a string from rows of the DsBaseDatos dataset, with values filled in from module state
' such as strIdiomasNarracion, strPrueba, DeporteElegido and Categoria. The general-data routine
' writes the DG header from the first DatosGenerales row and also fills strDatosEnvio and iEstado
' for the sending code. The movie routine writes commentary events grouped by test, then the
' deleted events. The grid routine writes one PL line per driver. streamWriter must already be
' open before any of them is called, because none of them opens or closes it.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.IO

Partial Module Mdl_XML
    ''' <summary>
    ''' Writes a single DG element with competition and race attributes for the narration language
    ''' at indiceStrIdiomas, then loads strDatosEnvio with the service name and ids from the same
    ''' row.
    ''' </summary>
    Public Sub Xml_Datos_Generales_Comentarios(ByVal indiceStrIdiomas As Short)
        Dim strLine As String
        Dim s_sql As String
        Dim OrdenaPor As String
        Dim drarrayCli() As DataRow

        Dim bSalir As Boolean


        With DsBaseDatos.Tables("DatosGenerales")
            strLine = "<DG "

            s_sql = "SELECT * FROM DatosGenerales"
            ' Only this filter expression reaches DataTable.Select, because the SQL text on the
            ' line above is overwritten.
            s_sql = "IdDeporte > 0"

            drarrayCli = .Select(s_sql)

            ' Only the first matching row is read. With no match, no attributes are added and the
            ' line written is "<DG ></DG>". The competition ids in strDatosEnvio are then left as
            ' the reset set them.
            If drarrayCli.Count > 0 Then

                ' Desc carries Descripcion trimmed but unescaped. DES below repeats it through
                ' SecurityElement.Escape, which turns &, <, >, quotes and apostrophes into
                ' entities.
                strLine = strLine & "Desc=" & Chr(34) & Trim(drarrayCli(0).Item("Descripcion")) & Chr(34) & " "

                ' "{00000}" is read as placeholder index 0 with no format string, so the value is
                ' written as is. For example, 42 gives "42", not "00042". ID below behaves the
                ' same way.
                strLine = strLine & "CC=" & Chr(34) & String.Format("{00000}", drarrayCli(0).Item("CodCompeticion")) & Chr(34) & " "

                strLine = strLine & "DES=" & Chr(34) & System.Security.SecurityElement.Escape(Trim(drarrayCli(0).Item("Descripcion"))) & Chr(34) & " "

                strLine = strLine & "ID=" & Chr(34) & String.Format("{00000}", drarrayCli(0).Item("CodCompeticion")) & Chr(34) & " "

                strLine = strLine & "NbC=" & Chr(34) & Trim(drarrayCli(0).Item("NombreCarrera")) & Chr(34) & " "

                strLine = strLine & "Jn=" & Chr(34) & Trim(drarrayCli(0).Item("Jornada")) & Chr(34) & " "

                strLine = strLine & "Fch=" & Chr(34) & Trim(drarrayCli(0).Item("Fecha")) & Chr(34) & " "

                strLine = strLine & "EP=" & Chr(34) & Trim(drarrayCli(0).Item("CodCarrera")) & Chr(34) & " "
                ' The raw CodCarrera is kept in the module-level iEstado, so other code can see
                ' the same state that EP writes into the XML.
                iEstado = drarrayCli(0).Item("CodCarrera")
                strLine = strLine & "VU=" & Chr(34) & Trim(drarrayCli(0).Item("NVueltas")) & Chr(34) & " "

                strLine = strLine & "VA=" & Chr(34) & Trim(drarrayCli(0).Item("VActual")) & Chr(34) & " "

                strLine = strLine & "DEP=" & Chr(34) & Trim(DeporteElegido) & Chr(34) & " "

                ' indiceStrIdiomas must be a valid index into strIdiomasNarracion. The same entry
                ' supplies IDM, FN and FG here, and also the service fields after the element is
                ' written.
                strLine = strLine & "IDM=" & Chr(34) & Trim(strIdiomasNarracion(indiceStrIdiomas).sidIdioma) & Chr(34) & " "

                strLine = strLine & "IDPRB=" & Chr(34) & Trim(strPrueba.IdClf) & Chr(34) & " "
                ' IDPRB and ESTPRB come from strPrueba, the current test, and not from the
                ' DatosGenerales row.
                strLine = strLine & "ESTPRB=" & Chr(34) & Trim(GetEstadoPrueba(strPrueba.IdClf)) & Chr(34) & " "

                ' The FN and FG file names go in untrimmed and unescaped.
                strLine = strLine & "FN=" & Chr(34) & strIdiomasNarracion(indiceStrIdiomas).ArchivoXml & Chr(34) & " "

                strLine = strLine & "FG=" & Chr(34) & strIdiomasNarracion(indiceStrIdiomas).ArchivoXmlFG & Chr(34) & " "

                strLine = strLine & "FR=" & Chr(34) & Trim(drarrayCli(0).Item("FinR")) & Chr(34) & " "

                strLine = strLine & "IDUNICO=" & Chr(34) & Trim(drarrayCli(0).Item("idUnico")) & Chr(34) & " "
                strLine = strLine & "TEMP=" & Chr(34) & Trim(drarrayCli(0).Item("Temporada")) & Chr(34) & " "
                strLine = strLine & "NBGP=" & Chr(34) & System.Security.SecurityElement.Escape(Trim(drarrayCli(0).Item("NombreCarrera"))) & Chr(34) & " "
                ' Any exception while reading or converting idGranPremio, such as a column the
                ' table lacks, writes IDGP as an empty value so the element is still complete.
                Try
                    strLine = strLine & "IDGP=" & Chr(34) & Trim(drarrayCli(0).Item("idGranPremio")) & Chr(34) & " "
                Catch ex As Exception
                    strLine = strLine & "IDGP=" & Chr(34) & "" & Chr(34) & " "

                End Try
            End If
            ' The element is closed with an explicit end tag, not self-closed.
            strLine = strLine + "></DG>"
            ' A failed write is shown in a message box, and the method still goes on to fill
            ' strDatosEnvio.
            Try
                streamWriter.WriteLine(strLine)
            Catch ex As Exception ' Let the user know what went wrong.
                MsgBox(ex.ToString)
            End Try
            'donde
            'Desc=descripcion de la Competicion
            ' NbC= Nombre de la carrera
            ' Jn=Jornada de la carrera
            ' Fch=Fecha de la carrera
            ' EP= Estado de la prueba de la 0 a la 8
            ' IdM= abreviatura del idioma
            'año temporada
            'Nb Gp nombre de la carrera
            'id gran premio
        End With


        ' The send data is reset first, and every field is assigned after that call.
        Mdl_Envios.ResetStrArchivoEnviar()
        ' Mid takes the first three characters of the XML file name, so "ABCdef.xml" gives "ABC".
        ' A name shorter than three characters is taken whole.
        strDatosEnvio.SiglasServicio = Mid(strIdiomasNarracion(indiceStrIdiomas).ArchivoXml, 1, 3)
        strDatosEnvio.nbServicio = strIdiomasNarracion(indiceStrIdiomas).ArchivoXml
        strDatosEnvio.SiglasServicioEnHeader = strDatosEnvio.SiglasServicio
        ' The competition, unique-id and season fields are only set when a row was found. CInt
        ' throws if any of these values is not numeric.
        If drarrayCli.Count > 0 Then
            strDatosEnvio.idCompe = CInt(drarrayCli(0).Item("CodCompeticion"))
            strDatosEnvio.idCompeUnico = CInt(Trim(drarrayCli(0).Item("idUnico")))
            strDatosEnvio.idTemp = CInt(Trim(drarrayCli(0).Item("Temporada")))
        End If
        ' DeporteElegido must convert to a Short, or CShort throws.
        strDatosEnvio.idDep = CShort(Trim(DeporteElegido))
        ' The match fields home, visitor and table are set to 0.
        strDatosEnvio.idLoc = 0
        strDatosEnvio.idVis = 0
        strDatosEnvio.idTabla = 0
        strDatosEnvio.FN = strIdiomasNarracion(indiceStrIdiomas).ArchivoXml
        strDatosEnvio.FG = strIdiomasNarracion(indiceStrIdiomas).ArchivoXmlFG
        If drarrayCli.Count > 0 Then
            ' The game id is text concatenation, not a sum. CodCompeticion 12 and Jornada 3 give
            ' "123".
            strDatosEnvio.ValdeGameId = Trim(drarrayCli(0).Item("CodCompeticion")) & Trim(drarrayCli(0).Item("Jornada"))
            strDatosEnvio.ValdeMatchDay = Trim(drarrayCli(0).Item("Jornada"))
        End If


    End Sub
    ''' <summary>
    ''' Writes the Peliculas block for one narration language. It contains one Prueba element per
    ''' test, each holding that test's events in lap order, followed by an AEs block listing the ids
    ''' of every deleted event.
    ''' </summary>
    Public Sub Xml_Pelicula_Comentarios(ByVal indiceStrIdiomas As Short)
        Dim bSalir As Boolean
        Dim strLine As String
        Dim s_sql As String
        Dim OrdenaPor As String
        Dim iSubIndice As Short
        Dim iIndiceVuelta As Short
        Dim strLineTitulo As String

        ' Tests are read from Pruebas. The With block below points at Pelicula, so ".Select" calls
        ' query events.
        Dim dtPruebas As DataTable = DsBaseDatos.Tables("Pruebas")


        'Peliculas
        With DsBaseDatos.Tables("Pelicula")
            strLine = "<Peliculas>"
            streamWriter.WriteLine(strLine)
            s_sql = "idPrb > 0"
            OrdenaPor = "Orden"

            Dim drarrayMovie() As DataRow
            ' Tests are visited in their Orden sequence.
            drarrayMovie = dtPruebas.Select(s_sql, OrdenaPor)


            Dim intMaxMovie As Short
            ' UBound gives -1 for an empty result, so no Prueba element is written and only the
            ' opening and closing Peliculas tags appear.
            intMaxMovie = UBound(drarrayMovie)

            Dim iSubIndice2 As Short
            Dim iSubIndice3 As Short
            Dim iSubIndice4 As Short
            Dim iSubIndice5 As Short

            Dim eII As System.Exception

            For iSubIndice = 0 To intMaxMovie
                ' PrbIdClf links a test to the IdPrueba column of its events.
                strLine = "<Prueba " & "IDPRB =" & Chr(34) & Trim(drarrayMovie.ElementAt(iSubIndice).Item("PrbIdClf")) & Chr(34) & " >"
                streamWriter.WriteLine(strLine)

                s_sql = "Borrado = 0"
                s_sql = s_sql & " AND IdPrueba = " & Trim(drarrayMovie.ElementAt(iSubIndice).Item("PrbIdClf"))
                ' Events are kept when not deleted and belonging to this test. Events 6 and 20 are
                ' only kept in the current narration language; every other event type is kept
                ' whatever its CodigoIdioma.
                s_sql = s_sql & " AND ((IDEvento <> 6 AND  IDEvento <> 20) OR ((IDEvento = 6 OR IDEvento = 20) AND CodigoIdioma = '" & strIdiomasNarracion(indiceStrIdiomas).sidIdioma & "'))"
                ' Sorting by Vuelta then ID keeps the events of each lap together and in insertion
                ' order.
                OrdenaPor = "Vuelta, ID"


                Dim drarrayMovieXPrueba() As DataRow
                drarrayMovieXPrueba = .Select(s_sql, OrdenaPor)

                Dim intMaxMovieXPrueba As Short
                intMaxMovieXPrueba = UBound(drarrayMovieXPrueba)

                iSubIndice2 = 0
                Do While iSubIndice2 <= intMaxMovieXPrueba
                    strLine = "<Pelicula ID= " & Chr(34) & Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("ID")) & Chr(34) & " "

                    ' Categoria 15 and 16 take the lap text from the JA2 and JA3 columns instead
                    ' of the numeric Vuelta and VueltasFaltan.
                    Select Case Categoria
                        Case 15, 16
                            ' In categories 15 and 16, a Vuelta of 9999 or 99999 leaves VU and VUR
                            ' empty.
                            If (drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("Vuelta") = 9999 Or drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("Vuelta") = 99999) Then
                                strLine = strLine + "VU=" & Chr(34) & Chr(34) & " "
                                strLine = strLine + "VUR=" & Chr(34) & Chr(34) & " "
                            Else
                                strLine = strLine + "VU=" & Chr(34) & Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("JA2")) & Chr(34) & " "
                                strLine = strLine + "VUR=" & Chr(34) & Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("JA3")) & Chr(34) & " "

                            End If


                        Case Else
                            ' In other categories only 9999 is special and gives VU "-1" and VUR
                            ' "0". A Vuelta of 99999 is printed as the number.
                            If drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("Vuelta") = 9999 Then
                                strLine = strLine + "VU=" & Chr(34) & "-1" & Chr(34) & " "
                                strLine = strLine + "VUR=" & Chr(34) & "0" & Chr(34) & " "
                            Else
                                ' "{0:00}" pads to at least two digits. Lap 5 gives "05", and lap
                                ' 123 stays "123".
                                strLine = strLine + "VU=" & Chr(34) & String.Format("{0:00}", drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("Vuelta")) & Chr(34) & " "
                                strLine = strLine + "VUR=" & Chr(34) & String.Format("{0:00}", drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("VueltasFaltan")) & Chr(34) & " "
                            End If
                    End Select
                    strLine = strLine + "Hch=" & Chr(34) & Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("IDEvento")) & Chr(34) & " "

                    ' A null Eq gives Eq="", but a non-null blank Eq drops the attribute entirely.
                    ' EqA1, EqA2 and EqA3 follow the same rule.
                    If Not IsDBNull(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("Eq")) Then
                        If Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("Eq")) <> "" Then
                            strLine = strLine + "Eq=" & Chr(34) & System.Security.SecurityElement.Escape(Trim(Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("Eq")))) & Chr(34) & " "
                        End If
                    Else
                            strLine = strLine + "Eq=" & Chr(34) & "" & Chr(34) & " "
                    End If
                    ' The code fields CE, C1 to C5 and the NID fields are written without a null
                    ' check.
                    strLine = strLine + "CE=" & Chr(34) & Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("CodEq")) & Chr(34) & " "
                    If Not IsDBNull(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("Jg")) Then
                        strLine = strLine + "Jg=" & Chr(34) & System.Security.SecurityElement.Escape(Trim(Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("Jg")))) & Chr(34) & " "
                    Else
                            strLine = strLine + "Jg=" & Chr(34) & "" & Chr(34) & " "
                    End If
                    strLine = strLine + "NIDJg=" & Chr(34) & Trim(CStr(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("NIDJg"))) & Chr(34) & " "
                    strLine = strLine + "C1=" & Chr(34) & Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("C1")) & Chr(34) & " "
                    strLine = strLine + "C2=" & Chr(34) & Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("C2")) & Chr(34) & " "
                    strLine = strLine + "C3=" & Chr(34) & Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("C3")) & Chr(34) & " "
                    strLine = strLine + "C4=" & Chr(34) & Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("C4")) & Chr(34) & " "
                    strLine = strLine + "C5=" & Chr(34) & Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("C5")) & Chr(34) & " "
                    ' The player names Jg, JA1, JA2 and JA3 are escaped, and a null value gives an
                    ' empty attribute.
                    If Not IsDBNull(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("JA1")) Then
                        strLine = strLine + "JA1=" & Chr(34) & System.Security.SecurityElement.Escape(Trim(Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("JA1")))) & Chr(34) & " "
                    Else
                            strLine = strLine + "JA1=" & Chr(34) & "" & Chr(34) & " "
                    End If
                    strLine = strLine + "NIDJA1=" & Chr(34) & Trim(CStr(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("NIDJA1"))) & Chr(34) & " "
                    ' Team names EqA1 to EqA3 are trimmed but not escaped, unlike Eq.
                    If Not IsDBNull(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("EqA1")) Then
                        If Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("EqA1")) <> "" Then
                            strLine = strLine + "EqA1=" & Chr(34) & Trim(Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("EqA1"))) & Chr(34) & " "
                        End If
                    Else
                            strLine = strLine + "EqA1=" & Chr(34) & "" & Chr(34) & " "
                    End If
                    strLine = strLine + "CEqA1=" & Chr(34) & Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("CodEqA1")) & Chr(34) & " "
                    If Not IsDBNull(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("JA2")) Then
                        strLine = strLine + "JA2=" & Chr(34) & System.Security.SecurityElement.Escape(Trim(Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("JA2")))) & Chr(34) & " "
                    Else
                            strLine = strLine + "JA2=" & Chr(34) & "" & Chr(34) & " "
                    End If
                    strLine = strLine + "NIDJA2=" & Chr(34) & Trim(CStr(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("NIDJA2"))) & Chr(34) & " "

                    ' In categories 15 and 16, EqA2 and EqA3 are always empty, because JA2 and JA3
                    ' already hold the lap values there.
                    Select Case Categoria
                        Case 15, 16
                            strLine = strLine + "EqA2=" & Chr(34) & Chr(34) & " "
                        Case Else
                            If Not IsDBNull(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("EqA2")) Then
                                If Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("EqA2")) <> "" Then
                                    strLine = strLine + "EqA2=" & Chr(34) & Trim(Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("EqA2"))) & Chr(34) & " "
                                End If
                            Else
                                strLine = strLine + "EqA2=" & Chr(34) & "" & Chr(34) & " "
                            End If
                    End Select

                    strLine = strLine + "CEqA2=" & Chr(34) & Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("CodEqA2")) & Chr(34) & " "
                    If Not IsDBNull(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("JA3")) Then
                        strLine = strLine + "JA3=" & Chr(34) & System.Security.SecurityElement.Escape(Trim(Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("JA3")))) & Chr(34) & " "
                    Else
                            strLine = strLine + "JA3=" & Chr(34) & "" & Chr(34) & " "
                    End If
                    strLine = strLine + "NIDJA3=" & Chr(34) & Trim(CStr(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("NIDJA3"))) & Chr(34) & " "

                    Select Case Categoria
                        Case 15, 16
                            strLine = strLine + "EqA3=" & Chr(34) & Chr(34) & " "
                        Case Else
                            If Not IsDBNull(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("EqA3")) Then
                                If Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("EqA3")) <> "" Then
                                    strLine = strLine + "EqA3=" & Chr(34) & Trim(Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("EqA3"))) & Chr(34) & " "
                                End If
                            Else
                                strLine = strLine + "EqA3=" & Chr(34) & "" & Chr(34) & " "
                            End If
                    End Select

                    strLine = strLine + "CEqA3=" & Chr(34) & Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("CodEqA3")) & Chr(34) & " "
                    strLine = strLine + "IDM=" & Chr(34) & Trim(Trim(strIdiomasNarracion(indiceStrIdiomas).sidIdioma)) & Chr(34) & " "
                    strLine = strLine + "IDPRB=" & Chr(34) & Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("IdPrueba")) & Chr(34) & " "
                    Try
                        ' Both UTC attributes are built in one expression. If either read throws,
                        ' strLine is never assigned, so the Catch appends both as empty without
                        ' writing a partial pair.
                        strLine = strLine & "TUTC=" & Chr(34) & Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("UTC")) & Chr(34) & " " & "UTCOFF=" & Chr(34) & Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("UTCOffset")) & Chr(34) & " " 'datetime formato UTC; numero positivo o negativo (+2)
                    Catch eII
                        strLine = strLine + "TUTC=" & Chr(34) & Chr(34) & " "
                        strLine = strLine + "UTCOFF=" & Chr(34) & Chr(34) & " "

                    End Try

                    ' Event 20 writes an empty CM attribute and puts its comment raw inside a
                    ' CDATA section on a separate line. The element therefore spans three lines.
                    If drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("IDEvento") = 20 Then
                        strLine = strLine + "CM=" & Chr(34) & Chr(34) & " "
                        strLine = strLine + ">"
                        streamWriter.WriteLine(strLine)
                        strLine = "<![CDATA[" & Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("Comentario")) & "]]>"
                        streamWriter.WriteLine(strLine)
                        strLine = "</Pelicula>"
                        streamWriter.WriteLine(strLine)
                    Else
                        ' Every other event type puts the comment inside the CM attribute after
                        ' FormatearCaracteresRaros, and closes the element on the same line.
                        If Not IsDBNull(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("Comentario")) Then
                            strLine = strLine + "CM=" & Chr(34) & FormatearCaracteresRaros(Trim(drarrayMovieXPrueba.ElementAt(iSubIndice2).Item("Comentario"))) & Chr(34) & " "
                        Else
                            strLine = strLine + "CM=" & Chr(34) & Chr(34) & " "
                        End If
                        strLine = strLine + "></Pelicula>"
                        streamWriter.WriteLine(strLine)
                    End If

                    iSubIndice2 = iSubIndice2 + 1
                Loop

                ' The closing Prueba tag is written even when the test had no events, giving an
                ' empty Prueba element.
                strLine = " </Prueba>"
                streamWriter.WriteLine(strLine)

            Next

            strLine = "</Peliculas>"
            streamWriter.WriteLine(strLine)
            'AEs
            s_sql = "SELECT ID FROM Pelicula WHERE Borrado = 1 ORDER BY ID"
            ' The SQL text is again replaced by a filter expression. Deleted events are listed
            ' across all tests and languages, with no IdPrueba or language condition.
            s_sql = "Borrado = 1"
            OrdenaPor = "ID"

            Dim drarrayMovieAE() As DataRow
            drarrayMovieAE = .Select(s_sql, OrdenaPor)

            strLine = "<AEs>"
            streamWriter.WriteLine(strLine)

            Dim intMaxMovieAe As Short
            intMaxMovieAe = UBound(drarrayMovieAE)

            iSubIndice2 = 0
            Do While iSubIndice2 <= intMaxMovieAe
                ' Each deleted event contributes only its ID, in ascending ID order.
                strLine = "<AE " & "ID=" & Chr(34) & Trim(drarrayMovieAE.ElementAt(iSubIndice2).Item("ID")) & Chr(34) & "></AE>"
                streamWriter.WriteLine(strLine)
                iSubIndice2 = iSubIndice2 + 1
            Loop
            strLine = "</AEs>"
            streamWriter.WriteLine(strLine)
        End With

    End Sub
    ''' <summary>
    ''' Writes one PL line per active driver, ranked by PtoT3, then PtoT2, then PtoT1. Times and
    ''' qualifying details for the test idPrb are added by helper calls. No enclosing element is
    ''' written.
    ''' </summary>
    Public Sub GenerarClasificacionParrilla(ByVal idPrb As Short)
        Dim s_sql As String
        Dim OrdenaPor As String
        Dim bSalir As Boolean
        Dim Posicion As Short
        Dim iSubIndice As Short
        Dim iSubIndice2 As Short
        Dim iTiempoVueltas As Short
        Dim strLine As String
        Dim ePLC As System.Exception

        With DsBaseDatos.Tables("Pilotos")
            ' Deleted drivers and drivers with CodEstado 8 are left out. The driver list itself is
            ' not filtered by idPrb.
            s_sql = "Borrado = 0 AND CodEstado <> " & 8
            ' All three sort keys are ascending. Posicion is the row's place in this order, so
            ' equal keys still get distinct consecutive positions.
            OrdenaPor = "PtoT3, PtoT2, PtoT1"

            ' Any exception inside the loop ends the routine silently. Lines already written stay
            ' in the stream, and the remaining drivers are skipped.
            Try

                Dim drarrayPilotoClas() As DataRow

                drarrayPilotoClas = .Select(s_sql, OrdenaPor)

                Dim intMaxPilotClas As Short
                intMaxPilotClas = UBound(drarrayPilotoClas)

                Posicion = 1
                iSubIndice2 = 0
                Do While iSubIndice2 <= intMaxPilotClas
                    ' The lap counter is cleared for each driver, so whatever the time helper
                    ' leaves in it does not carry into the next driver's TN.
                    iTiempoVueltas = 0
                    ' The position is padded to two digits, so 1 gives "01" and 12 gives "12".
                    strLine = "<PL Pst=" & Chr(34) & String.Format("{0:00}", Posicion) & Chr(34) & " "
                    strLine = strLine + "NID=" & Chr(34) & Trim(drarrayPilotoClas.ElementAt(iSubIndice2).Item("NIDJugador")) & Chr(34) & " "
                    strLine = strLine + "Nb=" & Chr(34) & System.Security.SecurityElement.Escape(Trim(Trim(drarrayPilotoClas.ElementAt(iSubIndice2).Item("Jugador")))) & Chr(34) & " "
                    strLine = strLine + "NbEq=" & Chr(34) & System.Security.SecurityElement.Escape(Trim(Trim(drarrayPilotoClas.ElementAt(iSubIndice2).Item("NombreEquipo")))) & Chr(34) & " "
                    strLine = strLine + "NidEq=" & Chr(34) & Trim(drarrayPilotoClas.ElementAt(iSubIndice2).Item("CodigoEquipo")) & Chr(34) & " "
                    If Not IsDBNull(drarrayPilotoClas.ElementAt(iSubIndice2).Item("Pais")) Then
                        strLine = strLine + "Pais=" & Chr(34) & Trim(Trim(drarrayPilotoClas.ElementAt(iSubIndice2).Item("Pais"))) & Chr(34) & " "
                    Else
                            strLine = strLine + "Pais=" & Chr(34) & "" & Chr(34) & " "
                    End If

                    ' DIF is always written empty. The per-session values are in DIF1 to DIF3.
                    strLine = strLine + "DIF=" & Chr(34) & Chr(34) & " "
                    ' A value of 999 in PtoT1, PtoT2 or PtoT3 is written as an empty attribute
                    ' instead of the number.
                    If drarrayPilotoClas.ElementAt(iSubIndice2).Item("PtoT1") = 999 Then
                        strLine = strLine + "PT1=" & Chr(34) & Chr(34) & " "
                    Else
                        strLine = strLine + "PT1=" & Chr(34) & Trim(drarrayPilotoClas.ElementAt(iSubIndice2).Item("PtoT1")) & Chr(34) & " "

                    End If

                    ' GetTiempoTotalFormateado is called once for each of sessions 1, 2 and 3,
                    ' each time with the driver's NIDJugador, idPrb and the shared lap counter.
                    strLine = strLine + "DIF1=" & Chr(34) & Trim(GetTiempoTotalFormateado(CInt(drarrayPilotoClas.ElementAt(iSubIndice2).Item("NIDJugador")), idPrb, 1, iTiempoVueltas)) & Chr(34) & " "
                    If drarrayPilotoClas.ElementAt(iSubIndice2).Item("PtoT2") = 999 Then
                        strLine = strLine + "PT2=" & Chr(34) & Chr(34) & " "
                    Else
                        strLine = strLine + "PT2=" & Chr(34) & Trim(drarrayPilotoClas.ElementAt(iSubIndice2).Item("PtoT2")) & Chr(34) & " "

                    End If
                    strLine = strLine + "DIF2=" & Chr(34) & Trim(GetTiempoTotalFormateado(CInt(drarrayPilotoClas.ElementAt(iSubIndice2).Item("NIDJugador")), idPrb, 2, iTiempoVueltas)) & Chr(34) & " "

                    If drarrayPilotoClas.ElementAt(iSubIndice2).Item("PtoT3") = 999 Then
                        strLine = strLine + "PT3=" & Chr(34) & Chr(34) & " "
                    Else
                        strLine = strLine + "PT3=" & Chr(34) & Trim(drarrayPilotoClas.ElementAt(iSubIndice2).Item("PtoT3")) & Chr(34) & " "

                    End If
                    strLine = strLine + "DIF3=" & Chr(34) & Trim(GetTiempoTotalFormateado(CInt(drarrayPilotoClas.ElementAt(iSubIndice2).Item("NIDJugador")), idPrb, 3, iTiempoVueltas)) & Chr(34) & " "

                    If Not IsDBNull(drarrayPilotoClas.ElementAt(iSubIndice2).Item("PaCoi")) Then
                        strLine = strLine + "PACOI=" & Chr(34) & Trim(Trim(drarrayPilotoClas.ElementAt(iSubIndice2).Item("PaCoi"))) & Chr(34) & " "
                    Else
                            strLine = strLine + "PACOI=" & Chr(34) & "" & Chr(34) & " "
                    End If

                    ' TN is read after all three time calls, so it shows the counter as they left
                    ' it.
                    strLine = strLine + "TN=" & Chr(34) & Trim(CStr(iTiempoVueltas)) & Chr(34) & " "
                    If Not IsDBNull(drarrayPilotoClas.ElementAt(iSubIndice2).Item("Abreviatura")) Then
                        strLine = strLine + "ABR=" & Chr(34) & Trim(Trim(drarrayPilotoClas.ElementAt(iSubIndice2).Item("Abreviatura"))) & Chr(34) & " "
                    Else
                            strLine = strLine + "ABR=" & Chr(34) & "" & Chr(34) & " "
                    End If

                    ' Only when DeporteElegido is 11 is QEL added, using the sub-test id from
                    ' strPrueba. If that lookup fails, QEL is written empty.
                    If DeporteElegido = 11 Then
                        Try
                            strLine = strLine + "QEL=" & Chr(34) & GetEliminadoFromClf(CInt(drarrayPilotoClas.ElementAt(iSubIndice2).Item("NIDJugador")), idPrb, strPrueba.IdSubPrb) & Chr(34) & " "
                        Catch ex As Exception
                            strLine = strLine + "QEL=" & Chr(34) & Chr(34) & " "
                        End Try
                    End If
                    strLine = strLine & "></PL>"
                    streamWriter.WriteLine(strLine)


                    ' Position and row index advance together, one step per driver written.
                    Posicion = Posicion + 1
                    iSubIndice2 = iSubIndice2 + 1
                Loop
            Catch ePLC

            End Try
        End With
    End Sub

End Module
