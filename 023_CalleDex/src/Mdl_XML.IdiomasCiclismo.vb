' Builds the list of narration languages and their XML output files for the current competition
' and round, and merges cycling comments from the MySQL Comentarios table into the in-memory
' Pelicula table. GetIdiomasNarracion fills the shared strIdiomasNarracion array and NumeroIdiomas
' from three sources: the distinct language codes in Pelicula, the fixed codes 1 and 8, and, when
' TipoNarracion is 2, languages that only have comments.
' IncluirComentariosCiclismoDeMySqlAPelicula appends comments newer than the highest stored
' idMysql as Pelicula rows, marks withdrawn ones as deleted, and calls EnviarCiclismo when
' anything changed. GetEliminadoFromClf looks up one player's Eliminado value in the Clasificacion
' table. The methods share module state such as CodigoCompeticion, szJornada, DsBaseDatos and
' odbcMysql.
Option Strict Off
Option Explicit On

Imports System

Imports System.Xml

Imports CalleDex.Modulos_Connection_String_odbc
Imports System.Data.Odbc

Partial Module Mdl_XML

    ''' <summary>
    ''' Resets and rebuilds strIdiomasNarracion and NumeroIdiomas, so callers should read only the
    ''' first NumeroIdiomas entries. Entries from Pelicula and the two fixed codes get iTipo 1, and
    ''' languages that only have comments get iTipo 2.
    ''' </summary>
    Public Sub GetIdiomasNarracion()

        Dim dTableTemporicas As DataTable = DsBaseDatos.Tables("Pelicula")

        Dim filter As String
        Dim sort As String
        Dim i As Short
        Dim j As Short
        Dim k As Integer
        Dim daOdbc As OdbcDataAdapter
        Dim lstCodigos As New List(Of String)

        ' ReDim discards the previous contents and gives slots 0 to 10, so at most eleven entries
        ' can be filled per call.
        ReDim strIdiomasNarracion(10)
        NumeroIdiomas = 0

        ''''''''''''''''''''''''''''''''''''''
        'TABLA PELICULA *********************************************************************** 
        ''''''''''''''''''''''''''''''''''''''
        'COLOCAR CONDICIONES DE BUSQUEDA:
        filter = "Borrado = 0"
        'Ordenado segun se visualiza de forma natural en los DataGridView
        sort = "CodigoIdioma"
        ' Sorting by CodigoIdioma puts equal codes next to each other, so comparing each row with
        ' the previous code is enough to keep one entry per distinct code.
        Dim foundRowsT As DataRow() = dTableTemporicas.Select(filter, sort)
        Dim sIdiomaAnterior As String = ""

        i = 0

        Dim sCodigoIdiomas As String = ""
        For j = 0 To UBound(foundRowsT)

            'Solo quiero obtener los archivos correspondientes a idiomas nuevos
            If Trim(foundRowsT(j).Item("CodigoIdioma")) <> sIdiomaAnterior Then
                sIdiomaAnterior = Trim(foundRowsT(j).Item("CodigoIdioma"))

                ' Builds one "?" placeholder per distinct code. Each placeholder is matched below
                ' by one parameter from lstCodigos, in the same order.
                If sCodigoIdiomas = "" Then
                    sCodigoIdiomas = sCodigoIdiomas & "?"
                Else
                    sCodigoIdiomas = sCodigoIdiomas & ",?"
                End If
                lstCodigos.Add(sIdiomaAnterior)

                NumeroIdiomas = NumeroIdiomas + 1

                strIdiomasNarracion(i).sidIdioma = Trim(foundRowsT(j).Item("CodigoIdioma"))

                ' Code "0" maps to file prefix PC1 and "1" to PC2, and any other code is used as
                ' it is. For example, with CodigoCompeticion 123 and szJornada "4", code "1" gives
                ' PC2_00123_04.Xml and PC2_00123.Xml. Code "5" gives PC5_00123_04.Xml for both
                ' names, because the Else branch keeps the round in ArchivoXmlFG.
                Select Case strIdiomasNarracion(i).sidIdioma

                    Case "0"

                        strIdiomasNarracion(i).ArchivoXml = "PC1_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", CInt(szJornada)) & ".Xml"
                        strIdiomasNarracion(i).ArchivoXmlFG = "PC1_" & String.Format("{0:00000}", CodigoCompeticion) & ".Xml"

                    Case "1"

                        strIdiomasNarracion(i).ArchivoXml = "PC2_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", CInt(szJornada)) & ".Xml"
                        strIdiomasNarracion(i).ArchivoXmlFG = "PC2_" & String.Format("{0:00000}", CodigoCompeticion) & ".Xml"

                    Case Else

                        strIdiomasNarracion(i).ArchivoXml = "PC" & strIdiomasNarracion(i).sidIdioma & "_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", CInt(szJornada)) & ".Xml"
                        strIdiomasNarracion(i).ArchivoXmlFG = "PC" & strIdiomasNarracion(i).sidIdioma & "_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", CInt(szJornada)) & ".Xml"

                End Select

                ' Fichero is built by plain concatenation, so DirectorioXml is expected to end
                ' with its path separator.
                strIdiomasNarracion(i).Fichero = DirectorioXml & strIdiomasNarracion(i).ArchivoXml
                strIdiomasNarracion(i).iTipo = 1
                i = i + 1

            End If

        Next

        'Ya que en la narracion el castellano = 1 y no 2 como en Ciclismo, hay que annadirlo

        NumeroIdiomas = NumeroIdiomas + 1

        ' The fixed entry for code "1" is written at NumeroIdiomas - 1 after the increment, so it
        ' goes right after the entries from the loop. It is added unconditionally.
        strIdiomasNarracion(NumeroIdiomas - 1).sidIdioma = "1"
        strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXml = "PC2_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", CInt(szJornada)) & ".Xml"
        strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXmlFG = "PC2_" & String.Format("{0:00000}", CodigoCompeticion) & ".Xml"
        strIdiomasNarracion(NumeroIdiomas - 1).Fichero = DirectorioXml & strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXml
        strIdiomasNarracion(NumeroIdiomas - 1).iTipo = 1
        ' Codes 1 and 8 go into the NOT IN list as quoted literals, not as placeholders, so they
        ' add no parameters to the query below.
        If sCodigoIdiomas = "" Then
            sCodigoIdiomas = sCodigoIdiomas & "'1'"
        Else
            sCodigoIdiomas = sCodigoIdiomas & ",'1'"
        End If

        NumeroIdiomas = NumeroIdiomas + 1

        ' Code 8 is always added as well, with the PC8 prefix and iTipo 1.
        strIdiomasNarracion(NumeroIdiomas - 1).sidIdioma = "8"
        strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXml = "PC8_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", CInt(szJornada)) & ".Xml"
        strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXmlFG = "PC8_" & String.Format("{0:00000}", CodigoCompeticion) & ".Xml"
        strIdiomasNarracion(NumeroIdiomas - 1).Fichero = DirectorioXml & strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXml
        strIdiomasNarracion(NumeroIdiomas - 1).iTipo = 1
        If sCodigoIdiomas = "" Then
            sCodigoIdiomas = sCodigoIdiomas & "'8'"
        Else
            sCodigoIdiomas = sCodigoIdiomas & ",'8'"
        End If

        'Tambien obtenemos los archivos clasificaciones 99 y 999 de Narracion
        sCodigoIdiomas = sCodigoIdiomas & ",'99','999'"

        ' Only when TipoNarracion is 2 are languages added that have pending comments but no
        ' Pelicula rows.
        If TipoNarracion = 2 Then

            Dim dTable As DataTable

            ' Here filter is reused to hold SQL text, not a DataTable filter expression.
            filter = "SELECT DISTINCT idIdioma FROM Comentarios WHERE idEstado = 0 AND idCompe = ? AND idIdioma NOT IN (" & sCodigoIdiomas & ")"
            'Hay que annadir los comentarios para los idiomas que los tengan y no tengan clasificacion o parrilla para su idioma
            filter = filter & " AND Jornada = ?"

            dTable = New DataTable

            Try
                ' ODBC binds "?" markers by position, not by name. The parameters are therefore
                ' added in the order the markers appear: idCompe, then each language code, then
                ' Jornada.
                daOdbc = New OdbcDataAdapter(filter, odbcMysql)
                daOdbc.SelectCommand.Parameters.AddWithValue("idCompe", Trim(CodigoCompeticion))
                For Each sCodigo As String In lstCodigos
                    daOdbc.SelectCommand.Parameters.AddWithValue("idIdioma", sCodigo)
                Next
                daOdbc.SelectCommand.Parameters.AddWithValue("Jornada", szJornada)
                daOdbc.Fill(dTable)
                daOdbc.Dispose()
            Catch ex1 As Exception
                ' On failure the method keeps the entries built so far, and NumeroIdiomas already
                ' counts the two fixed codes.
                WriteLog(", sqltmp = " & filter & ". Err: " & ex1.ToString)
                Exit Sub
            End Try
            daOdbc = Nothing

            ' Each returned idIdioma takes the next slot after NumeroIdiomas. It uses the same
            ' file-name mapping as above but gets iTipo 2.
            For k = 0 To dTable.Rows.Count - 1

                NumeroIdiomas = NumeroIdiomas + 1
                strIdiomasNarracion(NumeroIdiomas - 1).sidIdioma = Trim(dTable.Rows(k).Item("idIdioma"))

                Select Case strIdiomasNarracion(NumeroIdiomas - 1).sidIdioma

                    Case "0"

                        strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXml = "PC1_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", CInt(szJornada)) & ".Xml"
                        strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXmlFG = "PC1_" & String.Format("{0:00000}", CodigoCompeticion) & ".Xml"

                    Case "1"

                        strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXml = "PC2_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", CInt(szJornada)) & ".Xml"
                        strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXmlFG = "PC2_" & String.Format("{0:00000}", CodigoCompeticion) & ".Xml"

                    Case Else

                        strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXml = "PC" & strIdiomasNarracion(NumeroIdiomas - 1).sidIdioma & "_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", CInt(szJornada)) & ".Xml"
                        strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXmlFG = "PC" & strIdiomasNarracion(NumeroIdiomas - 1).sidIdioma & "_" & String.Format("{0:00000}", CodigoCompeticion) & "_" & String.Format("{0:00}", CInt(szJornada)) & ".Xml"

                End Select

                strIdiomasNarracion(NumeroIdiomas - 1).Fichero = DirectorioXml & strIdiomasNarracion(NumeroIdiomas - 1).ArchivoXml
                strIdiomasNarracion(NumeroIdiomas - 1).iTipo = 2

            Next

            dTable = Nothing

        End If

    End Sub

    ''
    ''Name: IncluirComentariosCiclismoDeMySqlAPelicula
    ''Comentarios:
    ''  Lee de la tabla Comentarios todos aquellos comentarios que no han sido enviados hasta esos momentos y los annade a la tabla Pelicula.
    ''11/07/2016 Uso de 'Comentarios.idIdioma'
    ''
    Public Sub IncluirComentariosCiclismoDeMySqlAPelicula()

        Dim qstdt As String
        Dim filter As String
        Dim sort As String
        Dim foundRows As DataRow()

        Dim sComenCiclismo As String
        Dim sremove As Integer
        Dim idevent As String
        Dim ilen As Integer
        Dim i As Integer
        Dim lLastIDMysql As Long
        Dim lLastIDPelicula As Long
        Dim IncluidoAlgunComen As Boolean
        Dim daOdbc As OdbcDataAdapter

        ' The outer Catch only logs, so a failure after some rows were added still reaches the
        ' send check at the end.
        Try

            Dim dTableClasficacion As DataTable = DsBaseDatos.Tables("Pelicula")

            IncluidoAlgunComen = False
            lLastIDMysql = 0

            ''''''''''''''''''''''''''''''''''''''
            'Leo en la tabla Peliculas el codigo mayor del 'idMysql' añadido anteriormente. 
            ''''''''''''''''''''''''''''''''''''''

            'COLOCAR CONDICIONES DE BUSQUEDA:

            filter = "Borrado  = 0"
            'Ordenado segun se visualiza de forma natural en los DataGridView
            sort = "idMysql DESC"
            'Obtengo el idMysql mayor de cualquier evento (menos borrados)
            foundRows = dTableClasficacion.Select(filter, sort)
            ' lLastIDMysql stays 0 when Pelicula has no non-deleted rows or the top value is null,
            ' and then every active comment of the round is fetched.
            If foundRows.Count > 0 Then
                If Not IsDBNull(foundRows(0).Item("idMysql")) Then
                    lLastIDMysql = foundRows(0).Item("idMysql")
                End If
            End If

            'Busco el ID mayor
            filter = "ID > 0"
            'Ordenado segun se visualiza de forma natural en los DataGridView
            sort = "ID DESC"
            'Obtengo el ID mayor de cualquier evento
            foundRows = dTableClasficacion.Select(filter, sort)

            ' New rows take IDs counting up from the largest existing ID. With no positive ID, the
            ' first new row gets 1.
            If foundRows.Count > 0 Then

                If Not IsDBNull(foundRows(0).Item("ID")) Then
                    lLastIDPelicula = foundRows(0).Item("ID")
                End If

            Else
                lLastIDPelicula = 0
            End If

            ' Fetches only comments for this competition and round that have idEstado 0 and an
            ' idCom above the highest idMysql already stored. Each comment is therefore copied
            ' once, as long as idCom keeps growing.
            qstdt = "SELECT * FROM Comentarios"
            qstdt = qstdt & " WHERE idCompe = ?"
            qstdt = qstdt & " AND idCom  > ?"
            qstdt = qstdt & " AND Jornada = ?"
            qstdt = qstdt & " AND idEstado = 0"

            Dim dTable As DataTable = New DataTable


            Try
                daOdbc = New OdbcDataAdapter(qstdt, odbcMysql)
                daOdbc.SelectCommand.Parameters.AddWithValue("idCompe", Trim(CodigoCompeticion))
                daOdbc.SelectCommand.Parameters.AddWithValue("idCom", lLastIDMysql)
                daOdbc.SelectCommand.Parameters.AddWithValue("Jornada", szJornada)
                daOdbc.Fill(dTable)
                daOdbc.Dispose()
            Catch ex1 As Exception
                WriteLog(", sqltmp = " & qstdt & ". Err: " & ex1.ToString)
                ' A query failure logs and returns at once, so EnviarCiclismo is not reached in
                ' that call.
                Exit Sub
            End Try
            daOdbc = Nothing

            'Por cada Registro 'i'. No hay que borrar Pelicula de codigos superiores lLastID
            For i = 0 To dTable.Rows.Count - 1

                ' nbCom may carry a header before "###", and the part of that header before "@#@"
                ' is the event number. For example, "3@#@x###Texto" gives idevent "3" and comment
                ' "Texto". Text without "###" is kept whole and gets event 6.
                sComenCiclismo = Trim(dTable.Rows(i).Item("nbCom"))

                'Lista con (Id(1 o 2)Comen_Mysql###idevento)
                ilen = InStr(sComenCiclismo, "###")

                Dim TipoCom As String

                If ilen <> 0 Then

                    TipoCom = Mid$(sComenCiclismo, 1, ilen - 1)
                    sremove = InStr(TipoCom, "@#@")
                    'Aplicamos la funcion InStr. Que nos devolvera la primera posicion
                    If sremove <> 0 Then
                        idevent = Mid$(TipoCom, 1, sremove - 1)
                    Else
                        idevent = TipoCom
                    End If

                    'Eliminamos la cabecera del comentario del CICLISMO el resto del comentarios
                    sComenCiclismo = Mid$(sComenCiclismo, ilen + 3)
                Else
                    ' Trim(6) turns the number into the string "6", which CInt then converts back
                    ' below.
                    idevent = Trim(6)
                End If

                'Pueden estar repetidos respecto al ID del comentario asociado al idMysql (idCom).
                'Luego es mala solucion
                lLastIDPelicula = lLastIDPelicula + 1

                ' NewRow uses the Pelicula schema, but the row only becomes part of the table when
                ' Rows.Add runs below.
                Dim drNuevo As DataRow = dTableClasficacion.NewRow

                drNuevo.Item("ID") = lLastIDPelicula
                ' If the prefix is not numeric, the default event 6 is used, as when there is no "###".
                Try
                    drNuevo.Item("IDEvento") = CInt(idevent)
                Catch exEvento As Exception
                    WriteLog("IncluirComentariosCiclismoDeMySqlAPelicula, idevent = " & idevent & ". Err: " & exEvento.Message)
                    drNuevo.Item("IDEvento") = 6
                End Try
                drNuevo.Item("Vuelta") = dTable.Rows(i).Item("Vuelta")
                ' Fields that comments do not use are set to 0 or an empty string rather than left
                ' null.
                drNuevo.Item("VueltasFaltan") = 0

                drNuevo.Item("C1") = 0
                drNuevo.Item("C2") = 0
                drNuevo.Item("C3") = 0
                drNuevo.Item("C4") = 0
                drNuevo.Item("C5") = 0

                drNuevo.Item("Jg") = ""
                drNuevo.Item("JA1") = ""
                drNuevo.Item("JA2") = ""
                drNuevo.Item("JA3") = ""

                drNuevo.Item("NIDJg") = 0
                drNuevo.Item("NIDJA1") = 0
                drNuevo.Item("NIDJA2") = 0
                drNuevo.Item("NIDJA3") = 0

                drNuevo.Item("CodEq") = 0
                drNuevo.Item("CodEqA1") = 0
                drNuevo.Item("CodEqA2") = 0
                drNuevo.Item("CodEqA3") = 0

                drNuevo.Item("Eq") = ""
                drNuevo.Item("EqA1") = ""
                drNuevo.Item("EqA2") = ""
                drNuevo.Item("EqA3") = ""

                drNuevo.Item("Comentario") = sComenCiclismo

                ' CodigoIdioma ties the row to a language for GetIdiomasNarracion. The next call
                ' uses idMysql as its lower bound, and the deletion pass below searches by it.
                drNuevo.Item("CodigoIdioma") = Trim(dTable.Rows(i).Item("idIdioma"))

                drNuevo.Item("IdPrueba") = 0
                drNuevo.Item("Borrado") = 0
                drNuevo.Item("idMysql") = Trim(dTable.Rows(i).Item("idCom"))
                '20170605
                drNuevo.Item("UTC") = System.DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss")
                ' UTC holds the current UTC time, with the "T" copied literally. UTCOffset holds
                ' the local offset in signed hours, such as "+02".
                drNuevo.Item("UTCOffset") = System.DateTime.Now.ToString("zz")

                dTableClasficacion.Rows.Add(drNuevo)

                IncluidoAlgunComen = True

            Next 'i

            dTable = Nothing

            ''''''''''''''''''''''''''''''''''''''
            'ELIMINAR COMENTARIOS BORRANDOS DESPUES DE ENVIADOS
            qstdt = "SELECT idCom FROM Comentarios"
            ' Comments whose idEstado is no longer 0 are marked Borrado = 1 in Pelicula rather
            ' than removed from it.
            qstdt = qstdt & " WHERE idCompe = ?"
            qstdt = qstdt & " AND Jornada = ?"
            qstdt = qstdt & " AND idEstado <> 0"

            dTable = New DataTable

            Try
                daOdbc = New OdbcDataAdapter(qstdt, odbcMysql)
                daOdbc.SelectCommand.Parameters.AddWithValue("idCompe", Trim(CodigoCompeticion))
                daOdbc.SelectCommand.Parameters.AddWithValue("Jornada", szJornada)
                daOdbc.Fill(dTable)
                daOdbc.Dispose()
            Catch ex1 As Exception
                WriteLog(", sqltmp = " & qstdt & ". Err: " & ex1.ToString)
                Exit Sub
            End Try
            daOdbc = Nothing

            For i = 0 To dTable.Rows.Count - 1

                ' idCom is placed into the filter text unquoted, so it must be numeric for Select
                ' to parse it.
                filter = "idMySql = " & Trim(dTable.Rows(i).Item("idCom"))

                foundRows = dTableClasficacion.Select(filter)

                ' Only the first matching row is updated. The change flag is raised only when
                ' Borrado was not already 1, so repeated calls on unchanged data do not send
                ' again.
                If foundRows.Count > 0 Then

                    'Vuelvo a actualizar
                    If foundRows(0).Item("Borrado") <> 1 Then
                        IncluidoAlgunComen = True
                    End If
                    foundRows(0).Item("Borrado") = 1

                End If

            Next

            dTable = Nothing

        Catch ex As Exception
            WriteLog("Error, IncluirComentariosCiclismoDeMySqlAPelicula: " & ex.ToString)
        End Try

        ' EnviarCiclismo runs only when at least one row was added or newly marked as deleted.
        If IncluidoAlgunComen = True Then
            EnviarCiclismo()
        End If

    End Sub

    ''' <summary>
    ''' Returns the trimmed Eliminado value of the first Clasificacion row matching player, test and
    ''' sub-test. It returns an empty string when nothing matches, when the value is null, or when
    ''' the lookup throws, because the Catch is empty.
    ''' </summary>
    Public Function GetEliminadoFromClf(ByVal lNidJ As Integer, ByVal iPrbId As Short, ByVal idSubPrb As Short) As String

        Dim filter As String

        Dim dTableClf As DataTable = DsBaseDatos.Tables("Clasificacion")

        GetEliminadoFromClf = ""

        ' The three values are joined into the filter unquoted, with Trim turning each number into
        ' its string form.
        filter = "NIDJugador = " & Trim(lNidJ) & _
        " AND IdPrb = " & Trim(iPrbId) & _
        " AND idSubPrb = " & Trim(idSubPrb)


        Try

            Dim foundRowsClf As DataRow() = dTableClf.Select(filter)

            If foundRowsClf.Count > 0 Then

                If Not IsDBNull(foundRowsClf(0).Item("Eliminado")) Then
                    GetEliminadoFromClf = Trim(foundRowsClf(0).Item("Eliminado").ToString)
                Else
                    GetEliminadoFromClf = ""
                End If

            End If

        Catch ex As Exception

        End Try


    End Function

End Module
