' Generates an XML file of driver profiles for one competition. FCP_Pilotos selects the drivers of
' the competition's sport from the MySQL connection and opens the module-wide streamWriter on a
' per-competition file. For each driver it writes personal and team data, then calls the three
' Incluir subs, which read the history database. Those subs write through the same streamWriter
' and sLinea, so they only work while FCP_Pilotos has the writer open and between a driver's
' opening and closing tags. The three GetCarreras functions count rows in the history table
' Resultados for one driver, team and season.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.IO
Imports System.Text

Module Modulos_Fichas_FCP

    '
    ' Fichas de pilotos de la competición
    '
    Public Function FCP_Pilotos(ByRef sMensaje As String) As Short

        Dim rs As Recordset
        Dim sSQL As String
        '
        ' Generar ficheros log
        '
        FicheroLog = "Oe_Dll_Xml_Tools_"
        ' Each date part is padded to a fixed width, so month 3 becomes "03" and the names sort by
        ' date; nothing in this module writes to the resulting FicheroLog path.
        FicheroLog = FicheroLog & String.Format("{0:0000}", Year(Today)) & "_"
        FicheroLog = FicheroLog & String.Format("{0:00}", Month(Today)) & "_"
        FicheroLog = FicheroLog & String.Format("{0:00}", Day(Today)) & ".log"
        ' The literal starts with a backslash, so Unidad_Servidor is concatenated as is and must
        ' not end with one.
        FicheroLog = Datos_DLL.Unidad_Servidor & "\drasara\log\" & FicheroLog
        '
        ' Inicializar variables
        '
        FCP_Pilotos = 0
        '
        ' Sacar datos de competición
        '
        Call Sacar_Datos_Competicion_MySql(bdMySQL, Datos_Param.iCom)
        '
        ' Crear directorios
        '
        CrearDirectoriosFichas(Datos_DLL.Unidad_Almacen, Datos_DLL.Directorio_Almacen, Datos_Param.iCom)
        ' The second call gets the five-digit, zero-padded competition folder, so competition 42
        ' gives "00042"; the output file is written into exactly that folder.
        Crear_Directorios(Datos_DLL.Unidad_Almacen, Datos_DLL.Directorio_Almacen & String.Format("{0:00000}", Datos_Param.iCom))
        '
        ' Eliminar fichero destino si no pudiéramos tener acceso a él
        '
        Dim sFicheroDestinoCom As String
        Dim sFicheroDestinoComAux As String
        '
        ' Fichero local
        '
        sFicheroDestinoComAux = "FCP_" & String.Format("{0:00000}", Datos_Param.iCom) & ".Xml"
        '
        ' Directorio local
        '
        sFicheroDestinoCom = Datos_DLL.Unidad_Almacen & Datos_DLL.Directorio_Almacen & String.Format("{0:00000}", Datos_Param.iCom) & "\" & sFicheroDestinoComAux
        ' A failed delete is swallowed. The writer below opens with append set to False, so
        ' existing content is replaced anyway whenever the file can be opened.
        If My.Computer.FileSystem.FileExists(sFicheroDestinoCom) Then
            Try
                My.Computer.FileSystem.DeleteFile(sFicheroDestinoCom)
            Catch ex As Exception

            End Try
        End If
        '
        ' Abrimos la base de datos de históricos siempre
        '
        Dim dblHistorico As Connection
        Dim oADOHistorico As New ADOconnection
        ' Opened before the Try, so if opening fails the Finally does not run and no writer has
        ' been opened yet. Once it is open, the Finally always closes it. This one connection is
        ' handed to every Incluir and GetCarreras call.
        dblHistorico = oADOHistorico.OpenDatabase(Datos_DLL.Unidad_Servidor, _
                                                 "\Drasara\BasesDatos\", _
                                                 "HistoricoF1", 1)
        Try
        '
        ' Abrir fichero
        '
        streamWriter = New System.IO.StreamWriter(sFicheroDestinoCom, False, Encoding.UTF8)

        ' Chr(34) is the double quote; the declared UTF-8 matches the Encoding.UTF8 passed to the
        ' writer.
        streamWriter.WriteLine("<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>")
        ' +++++++++++++++++++++++++++++++++++++++++++++++
        ' AMPLIACIÓN FICHERO ESTÁNDAR PARA FECHAS
        ' +++++++++++++++++++++++++++++++++++++++++++++++
        streamWriter.WriteLine("<MIRARIX>")
        sLinea = "<DG ID=" & Chr(34) & Trim(Datos_Param.iCom) & Chr(34)
        sLinea = sLinea & " DES=" & Chr(34) & ANSI_To_UTF8("Fichas Pilotos") & Chr(34)
        sLinea = sLinea & " DEP=" & Chr(34) & Trim(Datos_Compe.idDeporte) & Chr(34)
        sLinea = sLinea & " FN=" & Chr(34) & sFicheroDestinoComAux & Chr(34)
        sLinea = sLinea & " FG=" & Chr(34) & sFicheroDestinoComAux & Chr(34)
        sLinea = sLinea & " TS=" & Chr(34)
        ' TS is a 14-digit stamp: a four-digit year, then month, day, hour, minute and second,
        ' each padded to two digits, so 9 seconds is written "09".
        sLinea = sLinea & String.Format("{0:0000}", Year(Today))
        sLinea = sLinea & String.Format("{0:00}", Month(Today))
        sLinea = sLinea & String.Format("{0:00}", Day(Today))
        sLinea = sLinea & String.Format("{0:00}", Hour(TimeOfDay))
        sLinea = sLinea & String.Format("{0:00}", Minute(TimeOfDay))
        sLinea = sLinea & String.Format("{0:00}", Second(TimeOfDay))
        sLinea = sLinea & Chr(34)
        sLinea = sLinea & "></DG>"
        streamWriter.WriteLine(Chr(9) & sLinea)
        sLinea = "<fichas_pilotos>"
        streamWriter.WriteLine(Chr(9) & sLinea)
        '
        ' Sacar los pilotos
        '
        sSQL = "SELECT Jugadores.*, "
        sSQL = sSQL & " Equipos.nbEquipo,"
        sSQL = sSQL & " PA1.nbPais as nbPaisSel,"
        sSQL = sSQL & " PA2.nbPais as nbPaisNac"
        sSQL = sSQL & " FROM Jugadores"
        sSQL = sSQL & " INNER JOIN Equipos ON Equipos.idEquipo = Jugadores.idEquipo"
        sSQL = sSQL & " INNER JOIN Paises as PA1 ON PA1.Pais = Jugadores.Pais"
        sSQL = sSQL & " INNER JOIN Paises as PA2 ON PA2.Pais = Jugadores.PaisNac"
        sSQL = sSQL & " WHERE Jugadores.idDeporte = " & Trim(Datos_Compe.idDeporte)
        ' The query has no ORDER BY, so drivers appear in whatever order the server returns them.
        sSQL = sSQL & " AND Jugadores.idDemarcacion = 1"
        rs = New Recordset
        rs.Open(sSQL, bdMySQL)
        '
        ' Recorrer la selección
        '
        While rs.EOF = False
            ' The driver id written here is the same value used below as the key for all three
            ' history lookups.
            sLinea = "<ficha_piloto id="
            sLinea = sLinea & Chr(34) & Trim(rs.Fields("idJugador").Value) & Chr(34)
            sLinea = sLinea & ">"
            streamWriter.WriteLine(vbTab + vbTab & sLinea)
            '
            ' Datos personales
            '
            sLinea = "<datos_personales apodo="
            sLinea = sLinea & Chr(34) & ANSI_To_UTF8(Trim(rs.Fields("nbJugador").Value)) & Chr(34)
            sLinea = sLinea & " nombre_completo=" & Chr(34) & ANSI_To_UTF8(Trim(rs.Fields("ncJugador").Value)) & Chr(34)

            ' An 8-character value is split 4-2-2, so "12345678" becomes "1234-56-78". A
            ' 4-character value is written unchanged, and any other length gives an empty
            ' attribute.
            If Len(Trim(rs.Fields("FechaNac").Value)) = 8 Then
                sLinea = sLinea & " fecha_nacimiento=" & Chr(34) & Mid(Trim(rs.Fields("FechaNac").Value), 1, 4) & "-" & Mid(Trim(rs.Fields("FechaNac").Value), 5, 2) & "-" & Mid(Trim(rs.Fields("FechaNac").Value), 7, 2) & Chr(34)
            ElseIf Len(Trim(rs.Fields("FechaNac").Value)) = 4 Then
                sLinea = sLinea & " fecha_nacimiento=" & Chr(34) & Trim(rs.Fields("FechaNac").Value) & Chr(34)
            Else
                sLinea = sLinea & " fecha_nacimiento=" & Chr(34) & Chr(34)
            End If
            '
            ' Peso y altura
            '
            If rs.Fields("Peso").Value <> 0 Then
                sLinea = sLinea & " peso=" & Chr(34) & Trim(rs.Fields("Peso").Value) & Chr(34)
            Else
                sLinea = sLinea & " peso=" & Chr(34) & Chr(34)
            End If
            If rs.Fields("Altura").Value <> 0 Then
                sLinea = sLinea & " altura=" & Chr(34) & Trim(rs.Fields("Altura").Value) & Chr(34)
            Else
                sLinea = sLinea & " altura=" & Chr(34) & Chr(34)
            End If

            sLinea = sLinea & " pais_nacimiento=" & Chr(34) & ANSI_To_UTF8(Trim(rs.Fields("nbPaisNac").Value)) & Chr(34)
            ' A null birth town becomes an empty attribute, so localidad_nacimiento is present on
            ' every record.
            If Not IsDBNull(rs.Fields("LocalidadNac").Value) Then
                sLinea = sLinea & " localidad_nacimiento=" & Chr(34) & ANSI_To_UTF8(Trim(rs.Fields("LocalidadNac").Value)) & Chr(34)
            Else
                sLinea = sLinea & " localidad_nacimiento=" & Chr(34) & Chr(34)
            End If

            sLinea = sLinea & "></datos_personales>"
            streamWriter.WriteLine(vbTab + vbTab + vbTab & sLinea)
            '
            ' Incluir los datos deportivos
            '
            sLinea = "<datos_deportivos>"
            streamWriter.WriteLine(vbTab + vbTab + vbTab & sLinea)
            '
            sLinea = "<equipo_actual nombre=" & Chr(34) & ANSI_To_UTF8(Trim(rs.Fields("nbEquipo").Value)) & Chr(34)
            sLinea = sLinea & " id=" & Chr(34) & Trim(rs.Fields("idEquipo").Value) & Chr(34)
            sLinea = sLinea & "></equipo_actual>"
            streamWriter.WriteLine(vbTab + vbTab + vbTab + vbTab & sLinea)
            '
            sLinea = "</datos_deportivos>"
            streamWriter.WriteLine(vbTab + vbTab + vbTab & sLinea)
            '
            ' Incluir las estadísticas
            '
            Call IncluirEstadisticasPiloto(dblHistorico, rs.Fields("idJugador").Value)
            '
            ' Incluir la trayectoria
            '
            Call IncluirTrayectoriaPiloto(dblHistorico, rs.Fields("idJugador").Value)
            '
            ' Incluir el palmarés
            '
            Call IncluirPalmaresPiloto(dblHistorico, rs.Fields("idJugador").Value)
            '
            ' Cerrar la ficha del piloto
            '
            sLinea = "</ficha_piloto>"
            streamWriter.WriteLine(vbTab + vbTab & sLinea)
            '
            ' Pasar al siguiente registro
            '
            rs.MoveNext()
        End While
        '
        ' Cerrar
        '
        rs.Close()
        ' On the success path the recordset and the writer are closed and cleared here. The
        ' Finally checks then find Nothing and skip them.
        rs = Nothing

        sLinea = "</fichas_pilotos>"
        streamWriter.WriteLine(vbTab & sLinea)
        streamWriter.WriteLine("</MIRARIX>")
        ' Flushing and closing before the copy means CopiarDirectorioOnline receives a complete
        ' file.
        streamWriter.Flush()
        streamWriter.Close()
        streamWriter = Nothing
        '
        ' Copiar el directorio online
        '
        FCP_Pilotos = CopiarDirectorioOnline(sFicheroDestinoCom, sFicheroDestinoComAux, sMensaje)
        '
        ' Cerrar bases de datos de históricos
        '
        Finally
            ' An open recordset only reaches this point when an exception left the loop. The State
            ' bit test avoids calling Close on one that never opened.
            If rs IsNot Nothing AndAlso (rs.State And ObjectStateEnum.adStateOpen) <> 0 Then rs.Close()
            rs = Nothing
            If streamWriter IsNot Nothing Then
                streamWriter.Close()
                streamWriter = Nothing
            End If
            ' Runs on both the success and the exception path, so the history connection is
            ' released even when writing fails.
            dblHistorico.Close()
            oADOHistorico = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Writes the estadisticas block for one driver. ClasificacionJugadores rows ordered by season
    ''' are grouped so each distinct season gets one temporada element, with one equipo element per
    ''' row.
    ''' </summary>
    Public Sub IncluirEstadisticasPiloto(ByVal bdTmp As Connection, ByVal idPiloto As Integer)

        Dim rs As Recordset
        Dim sSQL As String
        Dim iTemporada As Short


        sLinea = "<estadisticas>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)
        '
        ' Primero sacamos el histórico de puestos
        '
        sSQL = "SELECT *"
        sSQL = sSQL & " FROM ClasificacionJugadores"
        sSQL = sSQL & " WHERE NidJugador = " & Trim(idPiloto)
        sSQL = sSQL & " ORDER BY Temporada"
        rs = New Recordset
        rs.Open(sSQL, bdTmp)
        '
        ' Recorremos el fichero y vamos creando la trayectoria
        '
        iTemporada = 0
        While rs.EOF = False
            If iTemporada <> rs.Fields("Temporada").Value Then
                If iTemporada <> 0 Then
                    sLinea = "</temporada>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab + vbTab & sLinea)
                End If
                ' With Option Strict Off, the field's value converts to Short implicitly.
                iTemporada = rs.Fields("Temporada").Value
                sLinea = "<temporada id=" & Chr(34) & Trim(iTemporada) & Chr(34)
                sLinea = sLinea & " descripcion=" & Chr(34) & Trim(iTemporada) & Chr(34) & ">"
                streamWriter.WriteLine(vbTab & vbTab & vbTab + vbTab & sLinea)
            End If
            sLinea = "<equipo id=" & Chr(34) & Trim(rs.Fields("NidEquipo").Value) & Chr(34)
            sLinea = sLinea & " nombre=" & Chr(34) & ANSI_To_UTF8(Trim(rs.Fields("Equipo").Value)) & Chr(34) & ">"
            streamWriter.WriteLine(vbTab & vbTab & vbTab + vbTab + vbTab & sLinea)
            '
            ' 29-01-2013: Añadimos la competición a las estadísticas
            '
            sLinea = "<competicion descripcion=" & Chr(34) & ANSI_To_UTF8(Datos_Compe.nbCompe) & Chr(34)
            sLinea = sLinea & " id=" & Chr(34) & Trim(Datos_Compe.idCompeUnico) & Chr(34) & " >"
            streamWriter.WriteLine(vbTab & vbTab & vbTab + vbTab + vbTab & sLinea)
            '
            ' Incluir los datos de estadísticas
            '
            sLinea = "<est name="
            sLinea = sLinea & Chr(34) & ANSI_To_UTF8("grandes premios disputados") & Chr(34)
            sLinea = sLinea & " tipo=" & Chr(34) & ANSI_To_UTF8("piloto") & Chr(34)
            ' Races, podiums and wins are counted from Resultados for this driver, team and
            ' season, while poles are read directly from the classification row.
            sLinea = sLinea & " Value=" & Chr(34) & Trim(GetCarrerasDisputadas(bdTmp, idPiloto, rs.Fields("NidEquipo").Value, iTemporada)) & Chr(34) & "></est>"
            streamWriter.WriteLine(vbTab & vbTab & vbTab + vbTab + vbTab + vbTab & sLinea)

            sLinea = "<est name="
            sLinea = sLinea & Chr(34) & ANSI_To_UTF8("poles") & Chr(34)
            sLinea = sLinea & " tipo=" & Chr(34) & ANSI_To_UTF8("piloto") & Chr(34)
            sLinea = sLinea & " Value=" & Chr(34) & Trim(rs.Fields("poles").Value) & Chr(34) & "></est>"
            streamWriter.WriteLine(vbTab & vbTab & vbTab + vbTab + vbTab + vbTab & sLinea)

            sLinea = "<est name="
            sLinea = sLinea & Chr(34) & ANSI_To_UTF8("podios") & Chr(34)
            sLinea = sLinea & " tipo=" & Chr(34) & ANSI_To_UTF8("piloto") & Chr(34)
            sLinea = sLinea & " Value=" & Chr(34) & Trim(GetCarrerasPodios(bdTmp, idPiloto, rs.Fields("NidEquipo").Value, iTemporada)) & Chr(34) & "></est>"
            streamWriter.WriteLine(vbTab & vbTab & vbTab + vbTab + vbTab + vbTab & sLinea)

            sLinea = "<est name="
            sLinea = sLinea & Chr(34) & ANSI_To_UTF8("victorias") & Chr(34)
            sLinea = sLinea & " tipo=" & Chr(34) & ANSI_To_UTF8("piloto") & Chr(34)
            sLinea = sLinea & " Value=" & Chr(34) & Trim(GetCarrerasVictorias(bdTmp, idPiloto, rs.Fields("NidEquipo").Value, iTemporada)) & Chr(34) & "></est>"
            streamWriter.WriteLine(vbTab & vbTab & vbTab + vbTab + vbTab + vbTab & sLinea)
            '
            ' Cerrar la competición
            '
            sLinea = "</competicion>"
            streamWriter.WriteLine(vbTab & vbTab & vbTab + vbTab + vbTab & sLinea)
            '
            ' Cerrar el equipo
            '
            sLinea = "</equipo>"
            streamWriter.WriteLine(vbTab & vbTab & vbTab + vbTab + vbTab & sLinea)
            '
            ' Pasamos al siguiente registro
            '
            rs.MoveNext()
        End While
        '
        ' Cerramos la temporada
        '
        If iTemporada <> 0 Then
            sLinea = "</temporada>"
            streamWriter.WriteLine(vbTab & vbTab & vbTab + vbTab & sLinea)
        End If
        '
        ' Cerrias
        '
        rs.Close()
        rs = Nothing
        '
        ' Cerrar
        '
        sLinea = "</estadisticas>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

    End Sub

    ''' <summary>
    ''' Writes the trayectoria block using the same season grouping as IncluirEstadisticasPiloto,
    ''' but the temporada element also carries points and final position.
    ''' </summary>
    Public Sub IncluirTrayectoriaPiloto(ByVal bdTmp As Connection, ByVal idPiloto As Integer)

        Dim rs As Recordset
        Dim sSQL As String
        Dim iTemporada As Short


        sLinea = "<trayectoria>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)
        '
        ' Primero sacamos el histórico de puestos
        '
        sSQL = "SELECT *"
        sSQL = sSQL & " FROM ClasificacionJugadores"
        sSQL = sSQL & " WHERE NidJugador = " & Trim(idPiloto)
        sSQL = sSQL & " ORDER BY Temporada"
        rs = New Recordset
        rs.Open(sSQL, bdTmp)
        '
        ' Recorremos el fichero y vamos creando la trayectoria
        '
        iTemporada = 0
        While rs.EOF = False
            If iTemporada <> rs.Fields("Temporada").Value Then
                If iTemporada <> 0 Then
                    sLinea = "</temporada>"
                    streamWriter.WriteLine(vbTab & vbTab + vbTab + vbTab & sLinea)
                End If
                iTemporada = rs.Fields("Temporada").Value
                sLinea = "<temporada id=" & Chr(34) & Trim(iTemporada) & Chr(34)
                sLinea = sLinea & " descripcion=" & Chr(34) & Trim(iTemporada) & Chr(34)
                ' Points and position come from the first row of each season only. Further rows of
                ' that season add equipo elements but do not change these attributes.
                sLinea = sLinea & " puntos=" & Chr(34) & FormatearPuntos(rs.Fields("Puntos").Value) & Chr(34)
                sLinea = sLinea & " puesto=" & Chr(34) & Trim(rs.Fields("Puesto").Value) & Chr(34)
                sLinea = sLinea & ">"
                streamWriter.WriteLine(vbTab & vbTab + vbTab + vbTab & sLinea)
            End If
            sLinea = "<equipo id=" & Chr(34) & Trim(rs.Fields("NidEquipo").Value) & Chr(34)
            sLinea = sLinea & " nombre=" & Chr(34) & ANSI_To_UTF8(Trim(rs.Fields("Equipo").Value)) & Chr(34)
            ' Each equipo line issues two count queries on the history connection, so the number
            ' of queries grows with the number of classification rows.
            sLinea = sLinea & " gp=" & Chr(34) & Trim(GetCarrerasDisputadas(bdTmp, idPiloto, rs.Fields("NidEquipo").Value, iTemporada)) & Chr(34)
            sLinea = sLinea & " victorias=" & Chr(34) & Trim(GetCarrerasVictorias(bdTmp, idPiloto, rs.Fields("NidEquipo").Value, iTemporada)) & Chr(34)
            sLinea = sLinea & ">"
            streamWriter.WriteLine(vbTab & vbTab + vbTab + vbTab + vbTab & sLinea)
            '
            ' Cerrar el equipo
            '
            sLinea = "</equipo>"
            streamWriter.WriteLine(vbTab & vbTab + vbTab + vbTab + vbTab & sLinea)
            '
            ' Pasamos al siguiente registro
            '
            rs.MoveNext()
        End While
        '
        ' Cerramos la temporada
        '
        If iTemporada <> 0 Then
            sLinea = "</temporada>"
            streamWriter.WriteLine(vbTab & vbTab + vbTab + vbTab & sLinea)
        End If
        '
        ' Cerrias
        '
        rs.Close()
        rs = Nothing
        '
        ' Cerrar
        '
        sLinea = "</trayectoria>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)


    End Sub

    ''' <summary>
    ''' Writes the palmares block: only classification rows with a position from 1 to 3 are read,
    ''' and each becomes its own temporada, equipo and competicion nesting.
    ''' </summary>
    Public Sub IncluirPalmaresPiloto(ByVal bdTmp As Connection, ByVal idPiloto As Integer)

        Dim rs As Recordset
        Dim sSQL As String
        Dim iTemporada As Short

        sLinea = "<palmares>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)
        '
        ' Primero sacamos el histórico de puestos
        '
        sSQL = "SELECT *"
        sSQL = sSQL & " FROM ClasificacionJugadores"
        sSQL = sSQL & " WHERE NidJugador = " & Trim(idPiloto)
        ' Both bounds are needed; position 0 is excluded along with anything above 3.
        sSQL = sSQL & " AND Puesto < 4  AND Puesto > 0"
        sSQL = sSQL & " ORDER BY Temporada"
        rs = New Recordset
        rs.Open(sSQL, bdTmp)
        '
        ' Recorremos el fichero y vamos creando la trayectoria
        '
        iTemporada = 0
        While rs.EOF = False
            ' Each qualifying row gets its own temporada element, so a season with two such rows
            ' appears twice.
            '
            ' 14-08-2013: Cambiamos la manera de sacar estos datos porque los puestos estaban mal
            '
            iTemporada = rs.Fields("Temporada").Value
            sLinea = "<temporada id=" & Chr(34) & Trim(iTemporada) & Chr(34)
            sLinea = sLinea & " descripcion=" & Chr(34) & Trim(iTemporada) & Chr(34) & ">"
            streamWriter.WriteLine(vbTab & vbTab + vbTab + vbTab & sLinea)
            sLinea = "<equipo id=" & Chr(34) & Trim(rs.Fields("NidEquipo").Value) & Chr(34)
            sLinea = sLinea & " nombre=" & Chr(34) & ANSI_To_UTF8(Trim(rs.Fields("Equipo").Value)) & Chr(34) & ">"
            streamWriter.WriteLine(vbTab & vbTab + vbTab + vbTab + vbTab & sLinea)
            '
            ' 29-01-2013: Habría que indicar en qué campeonato
            '
            sLinea = "<competicion nombre=" & Chr(34) & Datos_Compe.nbCompeOficial & Chr(34) & " id=" & Chr(34) & Trim(Trim(Datos_Compe.idCompeUnico)) & Chr(34) & " puesto=" & Chr(34) & Trim(rs.Fields("Puesto").Value) & Chr(34) & "></competicion>"
            streamWriter.WriteLine(vbTab & vbTab + vbTab + vbTab + vbTab + vbTab & sLinea)
            '
            ' Cerrar el equipo
            '
            sLinea = "</equipo>"
            streamWriter.WriteLine(vbTab & vbTab + vbTab + vbTab + vbTab & sLinea)
            '
            ' Cerrar la temporada
            '
            sLinea = "</temporada>"
            streamWriter.WriteLine(vbTab & vbTab + vbTab + vbTab & sLinea)
            '
            ' Pasamos al siguiente registro
            '
            rs.MoveNext()
        End While
        '
        ' Cerrias
        '
        rs.Close()
        rs = Nothing
        '
        ' Cerrar
        '
        sLinea = "</palmares>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

    End Sub

    ''' <summary>
    ''' Counts this driver's Resultados rows for one team and season. COUNT returns a single row
    ''' even when nothing matches, so the EOF branch only yields 0 if no row comes back.
    ''' </summary>
    Public Function GetCarrerasDisputadas(ByVal bdTmp As Connection, ByVal idPiloto As Integer, ByVal idEquipo As Integer, ByVal iTemporada As Short) As Short

        Dim rs As Recordset
        Dim sSQL As String

        '
        ' Sacamos si ha participado en las temporadas anteriores
        '
        sSQL = "SELECT COUNT (NidJugador) FROM Resultados WHERE NidJugador = " & Trim(idPiloto)
        sSQL = sSQL & " AND NidEquipo = " & Trim(idEquipo)
        sSQL = sSQL & " AND Temporada = " & Trim(iTemporada)

        rs = New Recordset
        rs.Open(sSQL, bdTmp)
        If rs.EOF = False Then
            ' With Option Strict Off, the count converts to Short implicitly, so a count above
            ' 32767 would overflow.
            GetCarrerasDisputadas = rs.Fields(0).Value
        Else
            GetCarrerasDisputadas = 0
        End If
        rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' Same query as GetCarrerasDisputadas, with Puesto limited to 1, 2 or 3, giving podium
    ''' finishes for that driver, team and season.
    ''' </summary>
    Public Function GetCarrerasPodios(ByVal bdTmp As Connection, ByVal idPiloto As Integer, ByVal idEquipo As Integer, ByVal iTemporada As Short) As Short

        Dim rs As Recordset
        Dim sSQL As String

        '
        ' Sacamos si ha participado en las temporadas anteriores
        '
        sSQL = "SELECT COUNT (NidJugador) FROM Resultados WHERE NidJugador = " & Trim(idPiloto)
        sSQL = sSQL & " AND NidEquipo = " & Trim(idEquipo)
        sSQL = sSQL & " AND Puesto < 4 AND Puesto > 0"
        sSQL = sSQL & " AND Temporada = " & Trim(iTemporada)

        rs = New Recordset
        rs.Open(sSQL, bdTmp)
        If rs.EOF = False Then
            GetCarrerasPodios = rs.Fields(0).Value
        Else
            GetCarrerasPodios = 0
        End If
        rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' Same pattern restricted to Puesto = 1. Both the statistics and the trajectory sections call
    ''' it for the same team and season.
    ''' </summary>
    Public Function GetCarrerasVictorias(ByVal bdTmp As Connection, ByVal idPiloto As Integer, ByVal idEquipo As Integer, ByVal iTemporada As Short) As Short

        Dim rs As Recordset
        Dim sSQL As String

        '
        ' Sacamos si ha participado en las temporadas anteriores
        '
        sSQL = "SELECT COUNT (NidJugador) FROM Resultados WHERE NidJugador = " & Trim(idPiloto)
        sSQL = sSQL & " AND NidEquipo = " & Trim(idEquipo)
        sSQL = sSQL & " AND Puesto = 1"
        sSQL = sSQL & " AND Temporada = " & Trim(iTemporada)

        rs = New Recordset
        rs.Open(sSQL, bdTmp)
        If rs.EOF = False Then
            GetCarrerasVictorias = rs.Fields(0).Value
        Else
            GetCarrerasVictorias = 0
        End If
        rs.Close()
        rs = Nothing

    End Function

    ''' <summary>
    ''' Treats the integer as tenths: integer division by 10 gives the whole part and Mod 10 the
    ''' last digit, so 125 becomes "12.5" and 40 becomes "4.0".
    ''' </summary>
    Public Function FormatearPuntos(ByVal nPuntos As Integer) As String

        Dim nParteEntera As Integer

        nParteEntera = nPuntos \ 10
        FormatearPuntos = Trim(nParteEntera) & "." & Trim((nPuntos Mod 10))

    End Function

End Module
