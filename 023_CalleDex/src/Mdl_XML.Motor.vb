Imports System.IO
Imports System.Xml
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Security.Cryptography
Imports System.Math
Imports System.Runtime.InteropServices


Partial Module Mdl_XML
   '***************************************************************************************************************************************
   Public Sub IncluirComentariosMotorDeMySqlAPelicula(sIdioma As String)
      '***************************************************************************************************************************************
      ' Localizar los hechos que se han recibido en el servidor para ser traducidos y se han subido.

      ' Hay que verificar que no se incluye en la tabla de la pelicula ningun comentario duplicado, ya que este ha podido
      ' recibir el usuario a traves del motor.xml.

      Dim sqltmp As String
      Dim sqlFiltro As String
      Dim sqlOrden As String
      Dim IdComentario As Int64
      Dim parTraduccion As String
      Dim parCodigoIdioma As String

      Dim Tabla As DataTable
      Dim adaptador As OdbcDataAdapter
      Dim loadedRows As DataRow()
      Dim reccount As Integer
      Dim IDMySql As Long
      Dim bActualizadaPeli As Boolean

      Dim TablaPelicula As DataTable

      Dim nuevafila As DataRow

      ' Events are merged first, with language "99". That call also reopens the MySQL connection
      ' when bConexionMySql is False, and the IDs it assigns are counted before the comments below
      ' are numbered.
      IncluirHechosMotorDeMySqlAPelicula("99")

      TablaPelicula = DsBaseDatos.Tables("Pelicula")

      Try

         bActualizadaPeli = False
         ' 1. LEER LOS COMENTARIOS YA INCLUIDOS EN LA PELICULA A PARTIR DE MYSQL, SI LOS HUBIESE.
         IDMySql = 0
         ' The highest idMysql among this language's non-deleted rows is the watermark. Rows
         ' flagged Borrado are ignored; if no such row exists the watermark stays 0 and every
         ' active server row is fetched.
         sqlFiltro = "Borrado  = 0 AND CodigoIdioma = '" & sIdioma & "'"
         sqlOrden = "idMysql DESC"
         loadedRows = TablaPelicula.Select(sqlFiltro, sqlOrden)
         If loadedRows.Count > 0 Then
            If Not IsDBNull(loadedRows(0).Item("idMysql")) Then
               IDMySql = loadedRows(0).Item("idMysql")
            End If
         Else
            IDMySql = 0
         End If

         ' Obtener el ultimo comentario de la pelicula
         sqlFiltro = "ID > 0"
         sqlOrden = "ID DESC"
         loadedRows = TablaPelicula.Select(sqlFiltro, sqlOrden)
         If loadedRows.Count > 0 Then
            If Not IsDBNull(loadedRows(0).Item("ID")) Then
               IdComentario = loadedRows(0).Item("ID")
            End If
         Else
            IdComentario = 0
         End If

         ' crear sentencia de lectura que permita recuperar datos de la BBDD. desde el último 
         sqltmp = "SELECT * FROM Comentarios"
         sqltmp = sqltmp & " WHERE idCompe = " & Trim(CodigoCompeticion)
         ' Only server rows newer than the watermark are read, which keeps rows already merged
         ' from being added twice.
         sqltmp = sqltmp & " AND idCom  > " & Trim(IDMySql)          ' Sólo obtiene los ultimos comentarios
         sqltmp = sqltmp & " AND Jornada = ?"
         sqltmp = sqltmp & " AND idEstado = 0"                                  ' 0=Activo; 1=Traducido/Revision; 2=Aceptado
         sqltmp = sqltmp & " AND idIdioma = ?"                                  ' idioma que toca cargar en la base de datos

         ' Obtener los hechos del idioma/subidos
         Tabla = New DataTable
         Try
            adaptador = New OdbcDataAdapter(sqltmp, odbcMysql)
            adaptador.SelectCommand.Parameters.AddWithValue("@Jornada", szJornada)
            adaptador.SelectCommand.Parameters.AddWithValue("@idIdioma", sIdioma)
            adaptador.Fill(Tabla)
            adaptador.Dispose()
            adaptador = Nothing
         Catch ex As Exception
            WriteLog(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            ' Leaving here also skips the deletion pass, and bConexionMySql is left as it was.
            Exit Sub
         End Try

         ' generar un registro en la tabla de la pelicula por cada comentario que haya que incluir
         For reccount = 0 To Tabla.Rows.Count - 1
            ' Obtener el numero del evento
            parTraduccion = Trim(Tabla.Rows(reccount).Item("nbCom"))    ' cadena con toda la información del comentario
            ' extraer el evento que se pasa en el texto (buscar ### en el texto que identifica el nuevo id)...
            Dim iPos2 As Integer = InStr(parTraduccion, "###")
            If iPos2 <> 0 Then
               ' Obtener el texto con el id
               Dim parIdEvento As String
               parIdEvento = Mid(parTraduccion, 1, iPos2 - 1)

               Dim iPos3 As Integer = InStr(parIdEvento, "@#@")
               If iPos3 <> 0 Then
                  parCodigoIdioma = Mid(parIdEvento, 1, iPos3 - 1)
               Else
                  parCodigoIdioma = parIdEvento
               End If

               parTraduccion = Mid(parTraduccion, iPos2 + 3)
            Else
               ' No comprendido en el texto, se debe coger el de 'desarrollo' en el momento d egenerarse la tabla de hechos
               parCodigoIdioma = Trim(6)
            End If

            IdComentario = IdComentario + 1
            ' Incluir el comentario en la tabla de la pelicula con lo que se debe actualizar la tabla de la pelicula
            nuevafila = TablaPelicula.NewRow()
            nuevafila("ID") = IdComentario
            ' A non-numeric prefix is logged and the default event 6 is used, as when there is no "###".
            Try
               nuevafila("IDEvento") = CInt(parCodigoIdioma)
            Catch exEvento As Exception
               WriteLog("IncluirComentariosMotorDeMySqlAPelicula, idevent = " & parCodigoIdioma & ". Err: " & exEvento.Message)
               nuevafila("IDEvento") = 6
            End Try
            nuevafila("Vuelta") = Tabla.Rows(reccount).Item("Vuelta")
            ' Laps remaining are only computed when idPruebaUnico is 1. Vuelta -1 or 999 gives 0;
            ' otherwise Vueltas 60 and Vuelta 45 give 15.
            If Tabla.Rows(reccount).Item("idPruebaUnico") = 1 Then
               If Tabla.Rows(reccount).Item("Vuelta") = -1 Then
                  nuevafila("VueltasFaltan") = 0
               Else
                  If Tabla.Rows(reccount).Item("Vuelta") = 999 Then
                     nuevafila("VueltasFaltan") = 0
                  Else
                     nuevafila("VueltasFaltan") = Vueltas - Tabla.Rows(reccount).Item("Vuelta")
                  End If
               End If
            Else
               nuevafila("VueltasFaltan") = 0
            End If
            ' Commentary rows carry no drivers, teams or counters, so these columns get zeros and
            ' empty strings.
            nuevafila("C1") = 0
            nuevafila("C2") = 0
            nuevafila("C3") = 0
            nuevafila("C4") = 0
            nuevafila("C5") = 0
            nuevafila("Jg") = ""
            nuevafila("JA1") = ""
            nuevafila("JA2") = ""
            nuevafila("JA3") = ""
            nuevafila("NIDJg") = 0
            nuevafila("NIDJA1") = 0
            nuevafila("NIDJA2") = 0
            nuevafila("NIDJA3") = 0
            nuevafila("CodEq") = 0
            nuevafila("CodEqA1") = 0
            nuevafila("CodEqA2") = 0
            nuevafila("CodEqA3") = 0
            nuevafila("Eq") = ""
            nuevafila("EqA1") = ""
            nuevafila("EqA2") = ""
            nuevafila("EqA3") = ""
            nuevafila("Comentario") = parTraduccion
            nuevafila("CodigoIdioma") = Trim(Tabla.Rows(reccount).Item("idIdioma"))
            nuevafila("IdPrueba") = Tabla.Rows(reccount).Item("idPruebaUnico")
            nuevafila("Borrado") = 0
            ' Kept so the next run's watermark and the deletion pass below can find this row.
            nuevafila("idMysql") = Trim(Tabla.Rows(reccount).Item("idCom"))
            nuevafila("UTC") = Date.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss")       '  "2014-01-15T09:34:23"
            ' The "zz" format yields the sign and two hour digits only, for example "+04".
            nuevafila("UTCOffset") = Date.Now.ToString("zz")                     '  "+04:00"
            TablaPelicula.Rows.Add(nuevafila)

            bActualizadaPeli = True
         Next
         Tabla = Nothing

      Catch ex As Exception
         ' Clearing the flag makes the next event merge reopen the connection.
         bConexionMySql = False
         WriteLog("ERROR, IncluirComentariosMotorDeMySqlAPelicula: " & ex.ToString)
      End Try


      ' Runs even when step 1 failed, since it has its own handler.
      Try
         ' 2. Actualizar el estado de los comentarios que se han borrado en MySql
         sqltmp = "SELECT idCom FROM Comentarios"
         sqltmp = sqltmp & " WHERE idCompe = " & Trim(CodigoCompeticion)
         sqltmp = sqltmp & " AND Jornada = ?"
         ' Any server state other than 0 counts as no longer active.
         sqltmp = sqltmp & " AND idEstado <> 0"                                  ' 0=Activo; 1=Traducido/Revision; 2=Aceptado
         sqltmp = sqltmp & " AND idIdioma = ?"                                   ' idioma que toca cargar en la base de datos

         ' Obtener los hechos del idioma/subidos
         Tabla = New DataTable
         Try
            adaptador = New OdbcDataAdapter(sqltmp, odbcMysql)
            adaptador.SelectCommand.Parameters.AddWithValue("@Jornada", szJornada)
            adaptador.SelectCommand.Parameters.AddWithValue("@idIdioma", sIdioma)
            adaptador.Fill(Tabla)

            adaptador.Dispose()
            adaptador = Nothing
         Catch ex As Exception
            WriteLog(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Sub
         End Try

         ' marcar como borrados en la tabla de la pelicula los comentarios que ya no estan activos
         For reccount = 0 To Tabla.Rows.Count - 1
            sqlFiltro = "idMySql = " & Trim(Tabla.Rows(reccount).Item("idCom"))
            loadedRows = TablaPelicula.Select(sqlFiltro)
            If loadedRows.Count > 0 Then
               ' Only the first local row with that idMysql is flagged. bActualizadaPeli is set
               ' only when the flag actually changes.
               If loadedRows(0).Item("Borrado") <> 1 Then
                  bActualizadaPeli = True
               End If
               loadedRows(0).Item("Borrado") = 1
            End If
         Next
         Tabla = Nothing

      Catch ex As Exception
         bConexionMySql = False
         WriteLog("ERROR, IncluirComentariosMotorDeMySqlAPelicula: " & ex.ToString)
      End Try

   End Sub

   '***************************************************************************************************************************************
   Public Sub IncluirHechosMotorDeMySqlAPelicula(sIdioma As String)
      '***************************************************************************************************************************************
      ' Localizar los hechos que se han recibido en el servidor para ser traducidos y se han subido

      If Not bConexionMySql Then
         ' Opened only when the flag says the connection is closed. If opening fails, nothing
         ' below runs.
         bConexionMySql = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
      End If
      Try
         Dim sqltmp As String
         Dim IdComentario As Int64
         Dim sqlFiltro As String
         Dim sqlOrden As String
         Dim Tabla As DataTable
         Dim adaptador As OdbcDataAdapter
         Dim nuevafila As DataRow
         Dim result As Integer
         Dim comm As OdbcCommand

         Dim loadedRows As DataRow()
         Dim reccount As Integer

         Dim TablaPelicula As DataTable

         Dim bActualizadaPeli As Boolean
         Dim IDMysql As Long
         Dim sLinea As String
         Dim aDatos() As String
         Dim aDato() As String
         Dim j As Int16

         TablaPelicula = DsBaseDatos.Tables("Pelicula")

         bActualizadaPeli = False
         IDMysql = 0

         If bConexionMySql Then

            ' Obtener el ultimo comentario de la pelicula
            sqlFiltro = "ID > 0"
            sqlOrden = "ID DESC"
            loadedRows = TablaPelicula.Select(sqlFiltro, sqlOrden)
            If loadedRows.Count > 0 Then
               If Not IsDBNull(loadedRows(0).Item("ID")) Then
                  IdComentario = loadedRows(0).Item("ID")
               End If
            Else
               IdComentario = 0
            End If

            ' crear sentencia de lectura que permita recuperar datos de la BBDD. desde el último 
            sqltmp = "SELECT * FROM Comentarios"
            sqltmp = sqltmp & " WHERE idCompe = " & Trim(CodigoCompeticion)
            sqltmp = sqltmp & " AND Jornada = ?"
            sqltmp = sqltmp & " AND idEstado = 0"                                  ' 0=Activo; 1=Traducido/Revision; 2=Aceptado
            sqltmp = sqltmp & " AND idIdioma = ?"                                  ' idioma que toca cargar en la base de datos

            Try

               ' Obtener los hechos del idioma/subidos
               Tabla = New DataTable
               Try
                  adaptador = New OdbcDataAdapter(sqltmp, odbcMysql)
                  adaptador.SelectCommand.Parameters.AddWithValue("@Jornada", szJornada)
                  adaptador.SelectCommand.Parameters.AddWithValue("@idIdioma", sIdioma)
                  adaptador.Fill(Tabla)

                  adaptador.Dispose()
                  adaptador = Nothing
               Catch ex As Exception
                  WriteLog(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                  Exit Sub
               End Try

               For reccount = 0 To Tabla.Rows.Count - 1
                  IdComentario = IdComentario + 1
                  nuevafila = TablaPelicula.NewRow()

                  ' Extraer en sLinea la linea del idioma que se está tratando porque en nbcom puede venir más de un idioma
                  sLinea = Trim(Tabla.Rows(reccount).Item("nbCom"))
                  ' nbCom is a list of "Column===Value" pairs joined by "###", each naming a
                  ' Pelicula column. For example, "ID===7###Vuelta===12" gives the next local ID
                  ' and Vuelta "12". An unknown column, or a pair without "===", throws into the
                  ' handler below.
                  aDatos = Split(sLinea, "###")
                  For j = 0 To UBound(aDatos)
                     aDato = Split(aDatos(j), "===")
                     If aDato(0) = "ID" Then
                        nuevafila(aDato(0)) = IdComentario
                     Else
                        nuevafila(aDato(0)) = Trim(aDato(1))
                     End If
                  Next
                  ' Set after the pairs, so it overrides any idMysql sent in nbCom.
                  nuevafila("idMysql") = Tabla.Rows(reccount).Item("idCom")
                  nuevafila("UTC") = Date.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss")       '  "2014-01-15T09:34:23"
                  nuevafila("UTCOffset") = Date.Now.ToString("zz")                     '  "+04:00"

                  TablaPelicula.Rows.Add(nuevafila)

                  bActualizadaPeli = True

                  ' Actualizar el estado de los comentarios que se han descargado de MySql
                  sqltmp = "UPDATE Comentarios SET idIdioma = 999"
                  sqltmp = sqltmp & " WHERE idCompe = " & Trim(CodigoCompeticion)
                  sqltmp = sqltmp & " AND Jornada = ?"
                  sqltmp = sqltmp & " AND idEstado = 0"                                  ' 0=Activo; 1=Traducido/Revision; 2=Aceptado
                  sqltmp = sqltmp & " AND idIdioma = ?"                                  ' idioma que toca cargar en la base de datos
                  sqltmp = sqltmp & " AND idCom = ?"

                  comm = New OdbcCommand(sqltmp, odbcMysql)
                  comm.Parameters.AddWithValue("@Jornada", szJornada)
                  comm.Parameters.AddWithValue("@idIdioma", sIdioma)
                  comm.Parameters.AddWithValue("@idCom", Tabla.Rows(reccount).Item("idCom"))
                  ' A failed update is logged and the local row is withdrawn, so it is fetched again next run.
                  Try
                     result = comm.ExecuteNonQuery
                  Catch ex As Exception
                     WriteLog(" , " & ex.ToString)
                     TablaPelicula.Rows.Remove(nuevafila)
                     IdComentario = IdComentario - 1
                  End Try

                  comm = Nothing
               Next

               Tabla = Nothing

               ' 2. Actualizar el estado de los comentarios que se han borrado en MySql
               sqltmp = "SELECT idCom FROM Comentarios"
               sqltmp = sqltmp & " WHERE idCompe = " & Trim(CodigoCompeticion)
               sqltmp = sqltmp & " AND Jornada = ?"
               sqltmp = sqltmp & " AND idEstado <> 0"                                  ' 0=Activo; 1=Traducido/Revision; 2=Aceptado
               ' Rows retagged to 999 are included here because once downloaded they no longer
               ' carry the language code.
               sqltmp = sqltmp & " AND (idIdioma = ? OR idIdioma = 999)"               ' idioma que toca cargar en la base de datos

               ' Obtener los hechos del idioma/subidos
               Tabla = New DataTable
               Try
                  adaptador = New OdbcDataAdapter(sqltmp, odbcMysql)
                  adaptador.SelectCommand.Parameters.AddWithValue("@Jornada", szJornada)
                  adaptador.SelectCommand.Parameters.AddWithValue("@idIdioma", sIdioma)
                  adaptador.Fill(Tabla)

                  adaptador.Dispose()
                  adaptador = Nothing
               Catch ex As Exception
                  WriteLog(", sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                  Exit Sub
               End Try

               ' marcar como borrados en la tabla de la pelicula los comentarios que ya no estan activos
               For reccount = 0 To Tabla.Rows.Count - 1

                  sqlFiltro = "idMySql = " & Trim(Tabla.Rows(reccount).Item("idCom"))
                  loadedRows = TablaPelicula.Select(sqlFiltro)
                  If loadedRows.Count > 0 Then
                     If loadedRows(0).Item("Borrado") <> 1 Then
                        bActualizadaPeli = True
                     End If
                     loadedRows(0).Item("Borrado") = 1
                  End If

               Next

               Tabla = Nothing
            Catch ex As Exception
               bConexionMySql = False
               WriteLog("Error, IncluirHechosMotorDeMySqlAPelicula, idioma = " & Trim(sIdioma) & ". Err: " & ex.ToString)
            End Try
         End If

      Catch ex As Exception
         WriteLog("Error, IncluirHechosMotorDeMySqlAPelicula, idioma = " & Trim(sIdioma) & ". Err: " & ex.ToString)
      End Try

   End Sub

   '***************************************************************************************************************************************
   Public Sub Xml_Datos_ClasificacionGeneral()
      '***************************************************************************************************************************************
      Dim linea As String
      Dim Dblr As Short

      ' Standings are recomputed first so the XML matches the current tables.
      CalcularClasificacionGeneral()

      Dim TablaClasificacion As DataTable
      Dim sW1 As String
      Dim sW2 As String

      TablaClasificacion = DsBaseDatos.Tables("ClasificacionGeneral")

      ' ****************************************************************************************************
      ' Pasamos a XML los pilotos de la Clasificacion General
      ' ****************************************************************************************************
      linea = "<CLASIFICACIONGENERAL>"
      ' streamWriter has to be open already; this writes a fragment, not a whole document.
      streamWriter.WriteLine(linea)
      '**********************************************************************************************
      sW1 = "idJugador > 0"
      sW2 = "PuestoNuevo"

      ' A line is written only once it is complete. An error therefore skips the remaining
      ' drivers, but the closing tag below still balances the output.
      Try
         linea = "<PILOTOS>"
         streamWriter.WriteLine(linea)

         ' An empty result gives UBound -1 and no PLT lines.
         Dim dblrows() As DataRow = TablaClasificacion.Select(sW1, sW2)
         For Dblr = 0 To UBound(dblrows)
            ' "{0:00}" pads to two digits, so 3 becomes "03".
            linea = "<PLT Pst=" & Chr(34) & String.Format("{0:00}", dblrows(Dblr).Item("PuestoNuevo")) & Chr(34) & " "
            linea = linea & "NID=" & Chr(34) & Trim(dblrows(Dblr).Item("idJugador")) & Chr(34) & " "
            linea = linea & "Nb=" & Chr(34) & System.Security.SecurityElement.Escape(Trim(dblrows(Dblr).Item("nbJugador"))) & Chr(34) & " "
            linea = linea & "PuestoAnt=" & Chr(34) & Trim(Trim(dblrows(Dblr).Item("Puesto"))) & Chr(34) & " "
            linea = linea & "Var=" & Chr(34) & Trim(Trim(dblrows(Dblr).Item("Var"))) & Chr(34) & " "

            Dim szPuntos As String
            ' Points are stored in tenths and printed with a comma: 125 gives "12,5" and 120 gives
            ' "12". A negative value loses its tenth because Mod returns a negative remainder, so
            ' -125 gives "-12".
            szPuntos = Trim(CInt(dblrows(Dblr).Item("PuntosTotal")) \ 10)
            If CInt(dblrows(Dblr).Item("PuntosTotal")) Mod 10 > 0 Then
               szPuntos = szPuntos & "," & Trim(CInt(dblrows(Dblr).Item("PuntosTotal")) Mod 10)
            End If
            linea = linea & "Puntos=" & Chr(34) & Trim(szPuntos) & Chr(34) & " "

            szPuntos = Trim(CInt(dblrows(Dblr).Item("Puntos")) \ 10)
            If CInt(dblrows(Dblr).Item("Puntos")) Mod 10 > 0 Then
               szPuntos = szPuntos & "," & Trim(CInt(dblrows(Dblr).Item("Puntos")) Mod 10)
            End If
            linea = linea & "PuntosAnt=" & Chr(34) & Trim(szPuntos) & Chr(34) & " "

            linea = linea & "></PLT>"
            streamWriter.WriteLine(linea)
         Next
      Catch ex As Exception
      End Try

      linea = "</PILOTOS>"
      streamWriter.WriteLine(linea)

      ' ****************************************************************************************************
      ' Pasamos a XML los equipos de la Clasificacion General
      ' ****************************************************************************************************
      TablaClasificacion = DsBaseDatos.Tables("ClasificacionGeneralMarcas")
      sW1 = "idEquipo > 0"
      sW2 = "PuestoNuevo"

      ' Same rule as for drivers: an error skips the remaining teams, and the closing tag is still
      ' written.
      Try
         linea = "<EQUIPOS>"
         streamWriter.WriteLine(linea)

         Dim dblrows() As DataRow = TablaClasificacion.Select(sW1, sW2)
         For Dblr = 0 To UBound(dblrows)
            linea = "<EQU Pst=" & Chr(34) & String.Format("{0:00}", dblrows(Dblr).Item("PuestoNuevo")) & Chr(34) & " "
            linea = linea & "NID=" & Chr(34) & Trim(dblrows(Dblr).Item("idEquipo")) & Chr(34) & " "
            linea = linea & "Nb=" & Chr(34) & System.Security.SecurityElement.Escape(Trim(dblrows(Dblr).Item("nbEquipo"))) & Chr(34) & " "
            linea = linea & "PuestoAnt=" & Chr(34) & Trim(Trim(dblrows(Dblr).Item("Puesto"))) & Chr(34) & " "
            linea = linea & "Var=" & Chr(34) & Trim(Trim(dblrows(Dblr).Item("Var"))) & Chr(34) & " "

            Dim szPuntos As String
            ' Same tenths format as for drivers.
            szPuntos = Trim(CInt(dblrows(Dblr).Item("PuntosTotal")) \ 10)
            If CInt(dblrows(Dblr).Item("PuntosTotal")) Mod 10 > 0 Then
               szPuntos = szPuntos & "," & Trim(CInt(dblrows(Dblr).Item("PuntosTotal")) Mod 10)
            End If
            linea = linea & "Puntos=" & Chr(34) & Trim(szPuntos) & Chr(34) & " "

            szPuntos = Trim(CInt(dblrows(Dblr).Item("Puntos")) \ 10)
            If CInt(dblrows(Dblr).Item("Puntos")) Mod 10 > 0 Then
               szPuntos = szPuntos & "," & Trim(CInt(dblrows(Dblr).Item("Puntos")) Mod 10)
            End If
            linea = linea & "PuntosAnt=" & Chr(34) & Trim(szPuntos) & Chr(34) & " "

            linea = linea & "></EQU>"
            streamWriter.WriteLine(linea)
         Next
      Catch ex As Exception
      End Try

      linea = "</EQUIPOS>"
      streamWriter.WriteLine(linea)

      linea = "</CLASIFICACIONGENERAL>"
      streamWriter.WriteLine(linea)

   End Sub

   '***************************************************************************************************************************************
   Public Sub CargarEnBaseArchivosComentarios()
      '***************************************************************************************************************************************
      Dim bIdioma As Short
      Dim sNombreArchivo As String

      For bIdioma = 0 To UBound(strIdiomasDescarga)
         ' For language "2", competition 37 and round "05", the name is
         ' comentarios_idm_2_00037_5.Xml. CInt drops leading zeros from the round and throws if
         ' the round is not numeric.
         sNombreArchivo = "c:\Drasara\Comentarios\comentarios_idm_" & Trim(strIdiomasDescarga(bIdioma).sidIdioma) & "_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & Trim(CInt(szJornada)) & ".Xml"
         ' A language with no file is skipped without any message.
         If My.Computer.FileSystem.FileExists(sNombreArchivo) Then
            CargarEnBaseArchivoComentarios(sNombreArchivo)
         End If
      Next

   End Sub
End Module
