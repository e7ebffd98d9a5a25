' Imports a comments XML file into the MySQL Comentarios table through the shared ODBC connection
' odbcMysql. A first pass gathers the id of each comentario element and fetches the rows already
' stored under those ids. A second pass reads every attribute of each element and compares it with
' the fetched rows: unknown ids are inserted, known ids whose idEstado differs get their state
' updated, and unchanged ones are skipped. The file is deleted only when the run reaches its end,
' so a parse or query failure leaves it on disk.
#Region "Imports"

Imports System
Imports System.Xml
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem

#End Region

Partial Module Mdl_XML

#Region "Comentarios"

    ''' <summary>
    ''' Takes the full path of the comments file and relies on the module-level bConexionMySql,
    ''' odbcMysql and szMaquina, so the connection state is shared with the rest of the module.
    ''' </summary>
    Sub CargarEnBaseArchivoComentarios(ByVal szFileComentarios As String)
        'En la bbdd tenemos un campo x con nbCom:
        'nbCom: idEvento + ### + texto comentario

        Dim oXMLdocComentarios As Xml.XmlDocument
        Dim oXMLnlFiles As XmlNodeList
        Dim oXMLdaFiles As System.Data.Odbc.OdbcDataAdapter
        Dim oXMLdtFiles As System.Data.DataTable

        ' As an Int16 loop counter, i can index at most 32767 comentario nodes before the For loop
        ' overflows.
        Dim i As Int16
        'parametros principales del archivo
        Dim szSQL As String
        Dim iIndice As Long
        Dim idCompe As Integer
        Dim iJornada As Integer
        Dim idPruebaUnico As Integer
        Dim iVuelta As Integer
        Dim idEstado As Integer
        Dim idEvento As Integer
        Dim szNodoError As String
        Dim cmdXMLcomentarios As System.Data.Odbc.OdbcCommand
        Dim iRow As Integer
        ' Holds three cases for the current element: 0 means the id is not in the table, 1 means
        ' it exists with another idEstado, and 2 means it exists with the same idEstado.
        Dim bExiste As Integer
        Dim bError As Boolean
        Dim idIdioma As String
        Dim szFilterComentarios As String
        Dim szComentario As String

        ' Opens the connection only when the flag says it is closed and stores the result back, so
        ' later calls reuse an open connection.
        If bConexionMySql = False Then
            bConexionMySql = Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL)
        End If

        If bConexionMySql = True Then
            oXMLdocComentarios = New XmlDocument()
            Try
                ' A file that cannot be parsed is logged and the method returns before the delete
                ' at the end, so the file stays in place.
                oXMLdocComentarios.Load(szFileComentarios)
            Catch ex As Exception
                WriteLog("Error, DescaragarArchivo, Error de Parseo: " & ex.ToString)
                Exit Sub
            End Try

            szFilterComentarios = ""
            oXMLnlFiles = oXMLdocComentarios.SelectNodes("comentarios/comentario")
            If oXMLnlFiles.Count > 0 Then
                For i = 0 To oXMLnlFiles.Count - 1
                    bError = False
                    idIdioma = ""
                    Try
                        ' The id goes through a Long, so a missing or non-numeric id throws and is
                        ' left out of the filter. For example, ids " 42 " and "7" build the filter
                        ' "'42','7'".
                        iIndice = Trim(oXMLnlFiles.Item(i).SelectSingleNode("@id").Value)
                        If szFilterComentarios = "" Then
                            szFilterComentarios = "'" & Trim(iIndice) & "'"
                        Else
                            szFilterComentarios = szFilterComentarios & ",'" & Trim(iIndice) & "'"
                        End If

                    Catch exArg As Exception
                        Try
                            ' Re-reading @id only to log it can throw again when the attribute is
                            ' absent, which the inner catch reports instead.
                            szNodoError = "@id=" & Trim(oXMLnlFiles.Item(i).SelectSingleNode("@id").Value)

                            WriteLog("Error, DescaragarArchivo, Xml mal formado, alguno de sus atributos no esta bien. Atributos: " & szNodoError)
                        Catch ex2 As Exception
                            WriteLog("Error, DescaragarArchivo, Fallo en lectura xml,  " & ex2.ToString)
                        End Try
                        bError = True
                    End Try

                Next
                oXMLnlFiles = Nothing
                ' With no valid ids the query becomes IN (NULL). It stays valid SQL and returns no
                ' rows, so every element in the second pass is treated as new.
                If szFilterComentarios = "" Then szFilterComentarios = "NULL"
                'seleccionamos los indicados en el XML
                szSQL = "SELECT usrModif as idComentario, idEstado " & _
                    " FROM Comentarios" & _
                    " WHERE usrModif IN (" & szFilterComentarios & ")"

                oXMLdtFiles = New System.Data.DataTable()
                Try
                    ' The XML id is stored in the usrModif column and aliased as idComentario, the
                    ' name the comparison loop below reads.
                    oXMLdaFiles = New System.Data.Odbc.OdbcDataAdapter(szSQL, odbcMysql)
                    oXMLdaFiles.Fill(oXMLdtFiles)

                    oXMLdaFiles.Dispose()
                Catch exF As Exception
                    WriteLog(exF.ToString)
                    ' A failed lookup returns before the file is deleted, because without the
                    ' existing rows the method could not tell inserts from updates.
                    Exit Sub
                End Try
                oXMLdaFiles = Nothing

                ' The second pass re-checks every element, because it needs all eight attributes
                ' while the first pass only read @id.
                oXMLnlFiles = oXMLdocComentarios.SelectNodes("comentarios/comentario")
                For i = 0 To oXMLnlFiles.Count - 1
                    bError = False
                    idIdioma = ""
                    Try
                        ' Any missing attribute, or a non-numeric value for a numeric field,
                        ' throws and marks the element as an error, so it is neither inserted nor
                        ' updated.
                        iIndice = Trim(oXMLnlFiles.Item(i).SelectSingleNode("@id").Value)
                        idCompe = Trim(oXMLnlFiles.Item(i).SelectSingleNode("@idCompe").Value)
                        iJornada = Trim(oXMLnlFiles.Item(i).SelectSingleNode("@jornada").Value)
                        idPruebaUnico = Trim(oXMLnlFiles.Item(i).SelectSingleNode("@idPruebaUnico").Value)
                        idEstado = Trim(oXMLnlFiles.Item(i).SelectSingleNode("@idEstado").Value)
                        iVuelta = Trim(oXMLnlFiles.Item(i).SelectSingleNode("@vuelta").Value)
                        idIdioma = Trim(oXMLnlFiles.Item(i).SelectSingleNode("@idioma").Value)
                        idEvento = Trim(oXMLnlFiles.Item(i).SelectSingleNode("@idEvento").Value)

                    Catch exArg As Exception
                        Try
                            szNodoError = "@id=" & Trim(oXMLnlFiles.Item(i).SelectSingleNode("@id").Value)
                            szNodoError = szNodoError & " @idCompe=" & Trim(oXMLnlFiles.Item(i).SelectSingleNode("@idCompe").Value)
                            szNodoError = szNodoError & " @jornada=" & Trim(oXMLnlFiles.Item(i).SelectSingleNode("@jornada").Value)
                            szNodoError = szNodoError & " @idPruebaUnico=" & Trim(oXMLnlFiles.Item(i).SelectSingleNode("@idPruebaUnico").Value)
                            szNodoError = szNodoError & " @idEstado=" & Trim(oXMLnlFiles.Item(i).SelectSingleNode("@idEstado").Value)
                            szNodoError = szNodoError & " @vuelta=" & Trim(oXMLnlFiles.Item(i).SelectSingleNode("@vuelta").Value)
                            szNodoError = szNodoError & " @idEvento=" & Trim(oXMLnlFiles.Item(i).SelectSingleNode("@idEvento").Value)

                            WriteLog_TH("Error, DescaragarArchivo, Xml mal formado, alguno de sus atributos no esta bien. Atributos: " & szNodoError)
                        Catch ex2 As Exception
                            WriteLog_TH("Error, DescaragarArchivo, Fallo en lectura xml,  " & ex2.ToString)
                        End Try
                        bError = True
                    End Try

                    If bError = False Then
                        bExiste = 0
                        ' Scans the fetched rows one by one. For example, a stored row with id 42
                        ' and idEstado 3 gives 2 when the XML idEstado is 3, and gives 1 when it
                        ' is 5.
                        For iRow = 0 To oXMLdtFiles.Rows.Count - 1
                            If oXMLdtFiles.Rows(iRow).Item("idComentario") = Trim(iIndice) Then
                                If oXMLdtFiles.Rows(iRow).Item("idEstado") = idEstado Then
                                    bExiste = 2
                                Else
                                    bExiste = 1
                                End If
                                Exit For
                            End If
                        Next
                        Select Case bExiste
                            Case 0
                                ' The numeric fields are written into the SQL text, while
                                ' idIdioma, nbCom and usrAlta use ? placeholders. ODBC binds these
                                ' by position, so the AddWithValue calls must keep the order of
                                ' the placeholders.
                                szSQL = "INSERT INTO  Comentarios ("
                                szSQL = szSQL & "idCompe"
                                szSQL = szSQL & ",usrModif"
                                szSQL = szSQL & ",idIdioma"
                                szSQL = szSQL & ",Jornada"
                                szSQL = szSQL & ",idPruebaUnico"
                                szSQL = szSQL & ",vuelta"
                                szSQL = szSQL & ",idEstado"
                                szSQL = szSQL & ",nbCom"
                                szSQL = szSQL & ",usrAlta"
                                szSQL = szSQL & ") VALUES ("
                                szSQL = szSQL & Trim(idCompe)
                                szSQL = szSQL & ",'" & Trim(iIndice) & "'"
                                szSQL = szSQL & ",?"
                                szSQL = szSQL & "," & Trim(iJornada)
                                szSQL = szSQL & "," & Trim(idPruebaUnico)
                                szSQL = szSQL & "," & Trim(iVuelta)
                                szSQL = szSQL & "," & Trim(idEstado)
                                szNodoError = ""
                                szComentario = ""
                                Try
                                    szNodoError = Trim(oXMLnlFiles.Item(i).InnerText)

                                    ' Single quotes are stripped from the text, which is then
                                    ' stored as idEvento + "###" + text. For example, idEvento 15
                                    ' with text "Gol" becomes "15###Gol".
                                    szNodoError = Replace(szNodoError, "'", "")
                                    szComentario = Trim(idEvento) & "###" & szNodoError
                                Catch ex5 As Exception
                                    Try
                                        WriteLog("Error, DescaragarArchivo, Sentencia SQL:  " & szSQL & ". ERR: Comentario mal escrito: " & Trim(oXMLnlFiles.Item(i).InnerText) & ". Err: " & ex5.ToString)
                                        szComentario = Trim(idEvento) & "###" & Mid(szNodoError, 2)
                                    Catch ex6 As Exception
                                        szComentario = ""
                                    End Try
                                End Try
                                szSQL = szSQL & ",?"
                                szSQL = szSQL & ",?"
                                szSQL = szSQL & ")"

                                cmdXMLcomentarios = New System.Data.Odbc.OdbcCommand(szSQL, odbcMysql)
                                cmdXMLcomentarios.Parameters.AddWithValue("idIdioma", Trim(idIdioma))
                                cmdXMLcomentarios.Parameters.AddWithValue("nbCom", szComentario)
                                ' usrAlta records the UTC import time, a fixed import label and
                                ' szMaquina, so the row shows when and on which machine it was
                                ' loaded.
                                cmdXMLcomentarios.Parameters.AddWithValue("usrAlta", Trim(Date.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss") & "-Importado de Servidores Web-" & szMaquina))
                                Try
                                    ' A failed insert is only logged, and the loop moves on to the
                                    ' next element.
                                    cmdXMLcomentarios.ExecuteNonQuery()
                                Catch exI As Exception
                                    WriteLog(" , " & exI.ToString)
                                End Try
                                cmdXMLcomentarios.Dispose()
                            Case 1
                                'Si existe, solo actualizamos la información que hubiera cambiado con respecto al XML
                                szSQL = "UPDATE Comentarios SET idEstado = " & Trim(idEstado) & " " & _
                                    " WHERE usrModif = '" & Trim(iIndice) & "'"
                                ' Only idEstado is changed for an existing row, so changes to
                                ' other attributes or to the text in the XML are not applied.
                                cmdXMLcomentarios = New System.Data.Odbc.OdbcCommand(szSQL, odbcMysql)
                                Try
                                    cmdXMLcomentarios.ExecuteNonQuery()
                                Catch exI As Exception
                                    WriteLog(" , " & exI.ToString)
                                End Try
                                cmdXMLcomentarios.Dispose()
                            ' Rows that already match the XML need no statement.
                            Case 2
                        End Select
                    End If

                Next
            End If

            oXMLnlFiles = Nothing
            oXMLdocComentarios = Nothing
            Try
                ' Deletion errors are ignored. Elements that failed above are not retried, because
                ' they are gone with the file.
                My.Computer.FileSystem.DeleteFile(szFileComentarios)
            Catch ex As Exception
            End Try

        End If


    End Sub

#End Region

End Module
