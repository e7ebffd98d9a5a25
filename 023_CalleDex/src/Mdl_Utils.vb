' Generates and sends the XML files for every stage or race of a competition, and the comments XML
' for each narration language that needs one. GenerarXmlTodasCarrerasEtapas reads the
' competition's stages from the database through the shared ODBC connection. For each stage it
' sets the module-wide match identifiers and file paths, loads the match and sends it by a cycling
' or a motor path chosen by DeporteElegido. The motor path ends in EnviarFicheroComentariosMysql.
' The callees read these globals, so they must be set before each stage is loaded and sent.
Option Strict Off
Option Explicit On

Imports System.Data.Odbc
Imports System.Linq

Module Mdl_Utils
    ''' <summary>
    ''' Languages come from GetIdiomasNarracion, which must run first so that strIdiomasNarracion
    ''' and NumeroIdiomas are filled; when NumeroIdiomas is 0 the loop does nothing.
    ''' </summary>
    Public Sub EnviarFicheroComentariosMysql()
        Dim nIndice As Int16

        GetIdiomasNarracion()

        For nIndice = 0 To NumeroIdiomas - 1
            ' Only languages with iTipo 2 get a comments XML, and each one is copied online right
            ' after it is generated.
            If strIdiomasNarracion(nIndice).iTipo = 2 Then
                GenerarXmlComentariosMySql(nIndice)
                CopiarAOnlineFicheroComentarios(nIndice)
            End If
        Next

    End Sub

    Public Function GenerarXmlTodasCarrerasEtapas(ByVal idDeporte As Integer, ByVal idCompe As Integer) As String
        ' This default is what is returned when no stage is generated, including when the query
        ' itself fails.
        GenerarXmlTodasCarrerasEtapas = "No hay etapas/carreras a generar"

        Dim DtsAdaptador As OdbcDataAdapter
        Dim DtMysqlTabla As DataTable
        Dim strCadena As String

        Dim nFila As Integer
        Dim idCal As Integer
        Dim Jornada As Integer

        Dim PartidosGenerados As String = ""

        ' Only news items in section 10000 with revision 2 are picked, and each is matched to its
        ' calendar row through idAccion = idCal, so the stages come in idAccion order.
        strCadena = "SELECT NT.idNoticia, CAL.Jornada, CAL.idCal " &
            "FROM Noticias NT, Calendario CAL " &
             "WHERE NT.idSeccion = " & Trim(10000)

        strCadena = strCadena & " AND NT.idCompe = " & Trim(idCompe) &
            " AND idRevision = " & Trim(2)

        strCadena = strCadena & " AND NT.idCompe = CAL.idCompe"
        strCadena = strCadena & " AND idAccion = CAL.idCal"

        strCadena = strCadena & " ORDER BY idAccion"

        Try
            DtMysqlTabla = New DataTable

            'Cargamos la tabla con los resultados
            Try
                DtsAdaptador = New _
                 OdbcDataAdapter(strCadena, odbcMysql)

                DtsAdaptador.Fill(DtMysqlTabla)

                DtsAdaptador.Dispose()
            Catch ex As Exception
                WriteLog(ex.ToString)
                ' A failed load is only logged, and the function returns the default message.
                Exit Function
            End Try

            PartidosGenerados = ""
            DtsAdaptador = Nothing
            'Recorremos la tabla de MYSQL
            For nFila = 0 To DtMysqlTabla.Rows.Count - 1

                Jornada = CInt(DtMysqlTabla.Rows(nFila).Item("Jornada"))
                ' szJornada and IDPartido are globals, so they must be set here for the routines
                ' called below to see this stage.
                szJornada = Trim(Jornada)

                ' Recuperamos el partido
                idCal = CInt(DtMysqlTabla.Rows(nFila).Item("idCal"))
                IDPartido = idCal

                ' For example idCompe 42, Jornada 3 and idCal 1234 give
                ' "Xml_00042_00_03_01234.Xml"; the formats pad to at least 5 and 2 digits and do
                ' not cut longer numbers.
                NbArchivoPartido = "Xml_" & String.Format("{0:00000}", idCompe) & "_00" & "_" &
                String.Format("{0:00}", Jornada) & "_" & String.Format("{0:00000}", idCal) & ".Xml"

                NombreBasePartido = DiscoBase & "\drasara\Partidos\" &
                String.Format("{0:00000}", CodigoCompeticion) & "\" & NbArchivoPartido

                NombreArchivoXml = "POB_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", Jornada) & ".Xml"
                NombreArchivoXmlComentarios = "PC1_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", Jornada) & ".Xml"

                DirectorioXml = DiscoBase & "\drasara\Partidos\" & String.Format("{0:00000}", CodigoCompeticion) & "\"

                ArchivoXml = DirectorioXml & NombreArchivoXml
                ArchivoXmlComentarios = DirectorioXml & NombreArchivoXmlComentarios

                'Creamos los directorios si no existían
                CrearDirectoriosNecesarios(DiscoBase, "drasara\Partidos\" & String.Format("{0:00000}", CodigoCompeticion))
                CrearDirectoriosNecesarios(DiscoBase, "drasara\PartidosXml\" & String.Format("{0:00000}", CodigoCompeticion))

                ' The stage is sent and listed only when GetArchivoFromBase returns a positive
                ' value; other stages are skipped silently.
                If GetArchivoFromBase(NombreBasePartido, CodigoCompeticion,
                                      idCal, 2, False) > 0 Then

                    ' Clearing the tables drops the previous stage's data before the
                    ' sport-specific tables are added again.
                    DsBaseDatos.Tables.Clear()

                    bTransmisionOnLine = True

                    'Siempre los generamos
                    bGenerarClf = True
                    bGenerarPelicula = True

                    ' Sports 9 and 109 take the cycling path; every other value takes the motor
                    ' path, which also sends the PC1 comments file.
                    Select Case DeporteElegido
                        Case 9, 109
                            'Ciclismo
                            'Añadimos las tablas necesarias
                            AnadirTablasCiclismo()
                            'Si existe una copia del partido la carga
                            RecuperarCopiaPartido()
                            'Sacamos los idiomas de comentarios
                            CogerIdiomasComentariosCiclismo(FicheroConfiguracion)
                            'Enviamos
                            EnviarCiclismo()
                        Case Else
                            'Motor
                            'Añadimos las tablas necesarias
                            AnadirTablasMotor()
                            'Si existe una copia del partido la carga
                            RecuperarCopiaPartido()
                            'Sacamos los idiomas de los comentarios a descargar
                            CogerIdiomasADescargar(FicheroConfiguracion)

                            'Enviamos el XML POB
                            EnviarPartido()
                            'Enviamos el XML PC1
                            EnviarFicheroComentariosMysql()
                    End Select

                    ' Each sent stage adds its file name on a new line, and this list becomes the
                    ' returned text.
                    PartidosGenerados = PartidosGenerados & vbNewLine & NbArchivoPartido

                End If


            Next

            DtMysqlTabla = Nothing
        Catch ex As Exception
            ' An error here stops the loop, but the stages already sent stay in PartidosGenerados
            ' and are still reported below.
            MsgBox("ERROR generando POB's: " & ex.ToString)
        End Try

        If PartidosGenerados <> "" Then
            GenerarXmlTodasCarrerasEtapas = "Carreras/Etapas generadas" & vbNewLine & PartidosGenerados
        End If

    End Function

End Module
