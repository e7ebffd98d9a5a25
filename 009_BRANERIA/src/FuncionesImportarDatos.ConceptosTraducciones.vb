' Rewrites stored Conceptos data over the module's shared ODBC connection odbcMysql and reports
' caught failures through MsgBox. The Reformar routines read all concepts of one fixed type, split
' each Where_In value on "#" and write it back as "name"="value" pairs joined by "##". The
' Traducciones routines copy names or abbreviations from GetNbPruebaIdiomaStats or from XML
' exports into nbConcepto or abrConcepto, and GuardarNbPaises updates or inserts one country
' concept per selected row of the IdiomasPaises table. No work is wrapped in a transaction, so a
' routine that stops early leaves earlier rows already written.
Imports System.Xml
Imports System.Data.Odbc

Partial Module FuncionesImportarDatos

#Region "Reformar datos"

    ''' <summary>
    ''' Converts Where_In of type 38 concepts from positional text into named pairs built from the
    ''' first five "#"-separated parts.
    ''' </summary>
    Public Sub ReformarConcepto38(ByVal idTipo As Integer)
        Try
            Dim i, j As Integer, sql As String
            Dim dt As DataTable
            ' The read is fixed to idTipo 38 while the UPDATE below filters by the idTipo
            ' argument, so the rows rewritten are the rows read only when the caller passes 38.
            sql = "SELECT * FROM Conceptos WHERE idTipo= 38"
            dt = New DataTable
            Try
                ' If the read fails the message is shown and the sub returns before any row is
                ' changed.
                Dim da As New OdbcDataAdapter(sql, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            For i = 0 To dt.Rows.Count - 1
                ' Where_In must hold at least five parts separated by single "#". Fewer parts make
                ' vtWI(n) throw, the outer Catch shows it and the remaining rows stay unconverted,
                ' while extra parts are dropped. Example: "3#12#0#Final#1" becomes
                ' "idDeporte"="3"##"idPrueba"="12"##"idSubPrueba"="0"##"SubPrueba"="Final"##"ClasificacionGeneral"="1".
                ' A value already in the new form splits on each "#" of "##" into empty parts, so
                ' the conversion expects rows not yet rewritten.
                Dim vtWI() As String = Split(Trim(dt.Rows(i).Item("Where_In")), "#")
                Dim szWhereNew As String

                'idDeporte
                szWhereNew = """idDeporte""=""" & vtWI(0) & """"

                'idPrueba
                szWhereNew += "##""idPrueba""=""" & vtWI(1) & """"

                'idSubPrueba
                szWhereNew += "##""idSubPrueba""=""" & vtWI(2) & """"

                'SubPrueba
                szWhereNew += "##""SubPrueba""=""" & vtWI(3) & """"

                'ClasificacionGeneral
                szWhereNew += "##""ClasificacionGeneral""=""" & vtWI(4) & """"

                ' The rebuilt text goes through FormatMysqlText and is concatenated inside quotes,
                ' while only idConcepto travels as a parameter.
                sql = "UPDATE Conceptos SET Where_In='" & FormatMysqlText(szWhereNew) & "'"
                sql += " WHERE idTipo= " & Trim(idTipo) & " AND idConcepto = ?"


                Try
                    Using cmd As New OdbcCommand(sql, odbcMysql)
                        ' ODBC binds by position, so this one parameter fills the single "?"
                        ' placeholder, and its name is not matched against the SQL.
                        cmd.Parameters.AddWithValue("idConcepto", Trim(dt.Rows(i).Item("idConcepto")))
                        cmd.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                    ' A failed update stops the loop, and rows converted before it keep their new
                    ' Where_In.
                    Exit Sub
                End Try

            Next

            dt = Nothing

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Same conversion for type 40 concepts, with six parts mapped to idDeporte, idPrueba,
    ''' idSubPrueba, idTipo, Tipo and Resultado.
    ''' </summary>
    Public Sub ReformarConcepto40(ByVal idTipo As Integer)
        Try
            Dim i, j As Integer, sql As String
            Dim dt As DataTable
            ' As in the type 38 routine, rows are read for type 40 but updated by the idTipo
            ' argument.
            sql = "SELECT * FROM Conceptos WHERE idTipo= 40"
            dt = New DataTable
            Try
                Dim da As New OdbcDataAdapter(sql, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            For i = 0 To dt.Rows.Count - 1
                ' Needs at least six "#"-separated parts. Example: "3#12#0#7#Puntos#1" ends in
                ' ##"idTipo"="7"##"Tipo"="Puntos"##"Resultado"="1". The idTipo written here is a
                ' pair inside the Where_In text and does not change the row's own idTipo column.
                Dim vtWI() As String = Split(Trim(dt.Rows(i).Item("Where_In")), "#")
                Dim szWhereNew As String

                'idDeporte
                szWhereNew = """idDeporte""=""" & vtWI(0) & """"

                'idPrueba
                szWhereNew += "##""idPrueba""=""" & vtWI(1) & """"

                'idSubPrueba
                szWhereNew += "##""idSubPrueba""=""" & vtWI(2) & """"

                'idTipo
                szWhereNew += "##""idTipo""=""" & vtWI(3) & """"

                'Tipo
                szWhereNew += "##""Tipo""=""" & vtWI(4) & """"

                'Resultado
                szWhereNew += "##""Resultado""=""" & vtWI(5) & """"

                sql = "UPDATE Conceptos SET Where_In='" & FormatMysqlText(szWhereNew) & "'"
                sql += " WHERE idTipo= " & Trim(idTipo) & " AND idConcepto = ?"


                Try
                    Using cmd As New OdbcCommand(sql, odbcMysql)
                        cmd.Parameters.AddWithValue("idConcepto", Trim(dt.Rows(i).Item("idConcepto")))
                        cmd.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try

            Next

            dt = Nothing

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Type 42 concepts keep only two parts, idModalidades and idModalidad, and anything after the
    ''' second "#" is discarded.
    ''' </summary>
    Public Sub ReformarConcepto42(ByVal idTipo As Integer)
        Try
            Dim i, j As Integer, sql As String
            Dim dt As DataTable
            sql = "SELECT * FROM Conceptos WHERE idTipo= 42"
            dt = New DataTable
            Try
                Dim da As New OdbcDataAdapter(sql, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            For i = 0 To dt.Rows.Count - 1
                ' Example: "5#9" becomes "idModalidades"="5"##"idModalidad"="9". A value with no
                ' "#" leaves vtWI with a single element, so vtWI(1) throws.
                Dim vtWI() As String = Split(Trim(dt.Rows(i).Item("Where_In")), "#")
                Dim szWhereNew As String

                'idModalidades
                szWhereNew = """idModalidades""=""" & vtWI(0) & """"

                'idModalidad
                szWhereNew += "##""idModalidad""=""" & vtWI(1) & """"

                sql = "UPDATE Conceptos SET Where_In='" & FormatMysqlText(szWhereNew) & "'"
                sql += " WHERE idTipo= " & Trim(idTipo) & " AND idConcepto = ?"


                Try
                    Using cmd As New OdbcCommand(sql, odbcMysql)
                        cmd.Parameters.AddWithValue("idConcepto", Trim(dt.Rows(i).Item("idConcepto")))
                        cmd.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try

            Next

            dt = Nothing

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Type 47 concepts map four parts to idDeporte, idPrueba, idSerie and Serie.
    ''' </summary>
    Public Sub ReformarConcepto47(ByVal idTipo As Integer)
        Try
            Dim i, j As Integer, sql As String
            Dim dt As DataTable
            sql = "SELECT * FROM Conceptos WHERE idTipo= 47"
            dt = New DataTable
            Try
                Dim da As New OdbcDataAdapter(sql, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try
            For i = 0 To dt.Rows.Count - 1
                ' Example: "3#12#4#Semifinal" becomes
                ' "idDeporte"="3"##"idPrueba"="12"##"idSerie"="4"##"Serie"="Semifinal".
                Dim vtWI() As String = Split(Trim(dt.Rows(i).Item("Where_In")), "#")
                Dim szWhereNew As String

                'idDeporte
                szWhereNew = """idDeporte""=""" & vtWI(0) & """"

                'idPrueba
                szWhereNew += "##""idPrueba""=""" & vtWI(1) & """"

                'idSerie
                szWhereNew += "##""idSerie""=""" & vtWI(2) & """"

                'Serie
                szWhereNew += "##""Serie""=""" & vtWI(3) & """"

                sql = "UPDATE Conceptos SET Where_In='" & FormatMysqlText(szWhereNew) & "'"
                ' Only idConcepto is bound. idTipo is concatenated from the argument, which must
                ' be 47 for the rows read to be the ones updated.
                sql += " WHERE idTipo= " & Trim(idTipo) & " AND idConcepto = ?"

                Try
                    Using cmd As New OdbcCommand(sql, odbcMysql)
                        cmd.Parameters.AddWithValue("idConcepto", Trim(dt.Rows(i).Item("idConcepto")))
                        cmd.ExecuteNonQuery()
                    End Using
                Catch ex As Exception
                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                    Exit Sub
                End Try

            Next

            dt = Nothing

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub


#End Region

#Region "Traducciones mirarix"
    ''' <summary>
    ''' Overwrites nbConcepto of each type 53 concept in turn with the text GetNbPruebaIdiomaStats
    ''' returns for its idConcepto, with the first argument fixed at 0.
    ''' </summary>
    Public Sub ImportarTraduccionesPruebasStats()
        Try
            Dim i, j As Integer, sql As String
            Dim dt As DataTable
            Dim szNb As String
            '53 = Pruebas stats
            sql = "SELECT * FROM Conceptos WHERE idTipo= " & Trim(53)
            dt = New DataTable
            Try
                Dim da As New OdbcDataAdapter(sql, odbcMysql)
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox(", sqltmp = " & sql & ". Err: " & ex.ToString)
                Exit Sub
            End Try

            For i = 0 To dt.Rows.Count - 1

                ' The id reaches GetNbPruebaIdiomaStats as read from the row, untrimmed, whereas
                ' the UPDATE parameter below uses its trimmed text.
                szNb = GetNbPruebaIdiomaStats(0, dt.Rows(i).Item("idConcepto"))

                ' Whatever string comes back replaces the stored name, and no row is skipped.
                sql = "UPDATE Conceptos SET nbConcepto='" & FormatMysqlText(szNb) & "'"
                sql += " WHERE idTipo= " & Trim(53) & " AND idConcepto = ?"


                Try
                    Using cmd As New OdbcCommand(sql, odbcMysql)
                        cmd.Parameters.AddWithValue("idConcepto", Trim(dt.Rows(i).Item("idConcepto")))
                        cmd.ExecuteNonQuery()
                    End Using

                Catch ex As Exception
                    MsgBox("sql = " & Trim(sql) & ", Err: " & ex.ToString)
                    Exit Sub

                End Try

            Next

            dt = Nothing

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Reads an XML export and copies each fase abbreviation into abrConcepto of the type 56
    ''' concept whose idConcepto equals idFase.
    ''' </summary>
    Public Sub CargarTraduccionesFasesStatsDeXml(ByVal szFile As String)
        Dim xdoc As XmlDocument
        Dim oNodeList As XmlNodeList
        Dim i, j As Integer
        Dim szNbAbr, szIdConcepto, szSql As String

        xdoc = New XmlDocument
        Try
            xdoc.Load(szFile)
        Catch ex As Exception
            ' A missing or unreadable file ends the sub before any update.
            MsgBox("ERROR AL CARGAR EL FICHERO " & vbCr & vbCr & "C:" & szFile, MsgBoxStyle.Critical, "")
            Exit Sub
        End Try

        ' Only IdiomasFasesStats elements directly under the NewDataSet root are processed, and an
        ' empty list means nothing is written.
        oNodeList = xdoc.SelectNodes("NewDataSet/IdiomasFasesStats")
        For i = 0 To oNodeList.Count - 1
            ' Every element must contain idDeporte, nbFase and idPrueba as well as the two fields
            ' used in the update. A missing child makes SelectSingleNode return Nothing, reading
            ' InnerText then throws, and with no outer Try here the exception goes to the caller.
            szNbAbr = Trim(oNodeList(i).SelectSingleNode("nbFaseAbr").InnerText)
            szIdConcepto = Trim(oNodeList(i).SelectSingleNode("idFase").InnerText)

            Dim szIdDeporte As String = Trim(oNodeList(i).SelectSingleNode("idDeporte").InnerText)
            Dim szNbConcepto As String = Trim(oNodeList(i).SelectSingleNode("nbFase").InnerText)
            Dim szIdConceptoRel As String = Trim(oNodeList(i).SelectSingleNode("idPrueba").InnerText)

            'UPDATE 
            szSql = "UPDATE Conceptos SET abrConcepto='" & FormatMysqlText(Trim(szNbAbr)) & "'"
            szSql += " WHERE idTipo = " & Trim(56)
            ' An idFase with no matching row updates nothing, and no row is created.
            szSql += " AND idConcepto = ?"

            Try
                Using cmd As New OdbcCommand(szSql, odbcMysql)
                    cmd.Parameters.AddWithValue("idConcepto", Trim(szIdConcepto))
                    cmd.ExecuteNonQuery()
                End Using

            Catch ex As Exception
                MsgBox("sql = " & Trim(szSql) & ", Err: " & ex.ToString)
                ' The first failed update stops the import, and earlier elements stay written.
                Exit Sub

            End Try
        Next

        xdoc = Nothing
    End Sub

    ''' <summary>
    ''' Same import for series: nbSerieAbr goes to abrConcepto of the type 57 concept whose
    ''' idConcepto equals idSerie.
    ''' </summary>
    Public Sub CargarTraduccionesSeriesStatsDeXml(ByVal szFile As String)
        Dim xdoc As XmlDocument
        Dim oNodeList As XmlNodeList
        Dim i, j As Integer
        Dim szNbAbr, szIdConcepto, szSql As String

        xdoc = New XmlDocument
        Try
            xdoc.Load(szFile)
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO " & vbCr & vbCr & "C:" & szFile, MsgBoxStyle.Critical, "")
            Exit Sub
        End Try

        oNodeList = xdoc.SelectNodes("NewDataSet/IdiomasSeriesStats")
        For i = 0 To oNodeList.Count - 1
            ' Besides these two, idFase, idDeporte, nbSerie and idPrueba must be present in each
            ' element, since reading InnerText of a missing child throws outside any Try.
            szNbAbr = Trim(oNodeList(i).SelectSingleNode("nbSerieAbr").InnerText)
            szIdConcepto = Trim(oNodeList(i).SelectSingleNode("idSerie").InnerText)

            Dim szIdFase As String = Trim(oNodeList(i).SelectSingleNode("idFase").InnerText)
            Dim szIdDeporte As String = Trim(oNodeList(i).SelectSingleNode("idDeporte").InnerText)
            Dim szNbConcepto As String = Trim(oNodeList(i).SelectSingleNode("nbSerie").InnerText)
            Dim szIdConceptoRel As String = Trim(oNodeList(i).SelectSingleNode("idPrueba").InnerText)

            'UPDATE 
            szSql = "UPDATE Conceptos SET abrConcepto='" & FormatMysqlText(Trim(szNbAbr)) & "'"
            ' Matching uses type 57 and idSerie only. idFase and idPrueba from the element take no
            ' part in choosing the row.
            szSql += " WHERE idTipo = " & Trim(57)
            szSql += " AND idConcepto = ?"

            Try
                Using cmd As New OdbcCommand(szSql, odbcMysql)
                    cmd.Parameters.AddWithValue("idConcepto", Trim(szIdConcepto))
                    cmd.ExecuteNonQuery()
                End Using

            Catch ex As Exception
                MsgBox("sql = " & Trim(szSql) & ", Err: " & ex.ToString)
                Exit Sub

            End Try
        Next

        xdoc = Nothing
    End Sub

    ''' <summary>
    ''' This pruebas import targets type 53, the same type whose nbConcepto
    ''' ImportarTraduccionesPruebasStats rewrites, but it writes abrConcepto instead.
    ''' </summary>
    Public Sub CargarTraduccionesPruebasStatsDeXml(ByVal szFile As String)
        Dim xdoc As XmlDocument
        Dim oNodeList As XmlNodeList
        Dim i, j As Integer
        Dim szNbAbr, szIdConcepto, szSql As String

        xdoc = New XmlDocument
        Try
            xdoc.Load(szFile)
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO " & vbCr & vbCr & "C:" & szFile, MsgBoxStyle.Critical, "")
            Exit Sub
        End Try
        oNodeList = xdoc.SelectNodes("NewDataSet/IdiomasPruebasStats")
        For i = 0 To oNodeList.Count - 1
            ' The value stored as the abbreviation is the nbPrueba element. idDeporte and
            ' nbPruebaING must exist too, because a missing child throws outside any Try.
            szNbAbr = Trim(oNodeList(i).SelectSingleNode("nbPrueba").InnerText)
            szIdConcepto = Trim(oNodeList(i).SelectSingleNode("idPrueba").InnerText)

            Dim szidDeporte As String = Trim(oNodeList(i).SelectSingleNode("idDeporte").InnerText)
            Dim sznbPruebaING As String = Trim(oNodeList(i).SelectSingleNode("nbPruebaING").InnerText)

            'UPDATE 
            szSql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(53)
            szSql += " AND idConcepto = " & Trim(szIdConcepto)

            szSql = "UPDATE Conceptos SET abrConcepto='" & FormatMysqlText(Trim(szNbAbr)) & "'"
            szSql += " WHERE idTipo = " & Trim(53)
            szSql += " AND idConcepto = ?"

            Try
                Using cmd As New OdbcCommand(szSql, odbcMysql)
                    cmd.Parameters.AddWithValue("idConcepto", Trim(szIdConcepto))
                    cmd.ExecuteNonQuery()
                End Using

            Catch ex As Exception
                MsgBox("sql = " & Trim(szSql) & ", Err: " & ex.ToString)
                Exit Sub

            End Try
        Next

        xdoc = Nothing
    End Sub
#End Region

#Region "Traduccion Geo"

    ''' <summary>
    ''' Saves country names for language idIdioma as concepts of type idTipo. Each selected
    ''' IdiomasPaises row with a non-null nbPais either updates the existing concept with that id or
    ''' inserts a new one.
    ''' </summary>
    Public Sub GuardarNbPaises(ByVal idIdioma As Integer, ByVal idTipo As Integer)
        Try
            Dim i As Short, szSql As String
            Dim dt As DataTable
            ' CargarXMLsIdioma runs first with the language id, and DsBaseIdiomasPaises is read
            ' only after it returns.
            CargarXMLsIdioma(idIdioma)

            Dim dtCont As DataTable = DsBaseIdiomasPaises.Tables("IdiomasPaises")
            Dim drIdioma() As DataRow

            ' This is a DataTable.Select filter expression, not SQL, and it leaves out rows whose
            ' idPaisIso is 0 or below.
            szSql = "idPaisIso > 0"

            drIdioma = dtCont.Select(szSql)

            ' i is a Short, so more selected rows than a Short can index raise an overflow, which
            ' the outer Catch reports before ending the run.
            For i = 0 To drIdioma.Count - 1

                ' Rows without a country name are skipped entirely, neither updated nor inserted.
                If Not IsDBNull(drIdioma(i).Item("nbPais")) Then

                    ' Existence check: the concept id is the trimmed idPaisIso, bound as the only
                    ' positional parameter.
                    szSql = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(idTipo) & " AND idConcepto = ?"
                    dt = New DataTable
                    Try
                        Dim da As New OdbcDataAdapter(szSql, odbcMysql)
                        da.SelectCommand.Parameters.AddWithValue("idConcepto", Trim(drIdioma(i).Item("idPaisIso")))
                        da.Fill(dt)
                        da.Dispose()
                    Catch ex As Exception
                        MsgBox(", sqltmp = " & szSql & ". Err: " & ex.ToString)
                        Exit Sub
                    End Try

                    ' If a concept of this type already has idConcepto equal to idPaisIso, only
                    ' its two name columns change and its abbreviations and Where_In are kept.
                    ' Otherwise a full row is inserted.
                    If dt.Rows.Count > 0 Then
                        szSql = "UPDATE Conceptos SET "
                        szSql += "nbConcepto='" & FormatMysqlText(drIdioma(i).Item("nbPais")) & "'"
                        ' In this branch a failure formatting nbPaisENG is not caught locally. It
                        ' reaches the outer Catch and ends the whole run, whereas the INSERT
                        ' branch falls back to an empty string.
                        szSql += ",nbConceptoING='" & FormatMysqlText(drIdioma(i).Item("nbPaisENG")) & "'"
                        szSql += " WHERE idTipo = " & Trim(idTipo) & " AND idConcepto = ?"
                    Else



                        ' The INSERT names nine columns, and the VALUES list below must stay in
                        ' the same order: idTipo, the id placeholder, PaisIso, nbPais, 0,
                        ' PaisGarbeto, PaisCoi, the Where_In text and nbPaisENG.
                        szSql = "INSERT INTO Conceptos ("

                        szSql += "idTipo"

                        szSql += ",idConcepto"

                        szSql += ",abrConcepto"

                        szSql += ",nbConcepto"

                        szSql += ",idConceptoElvitra"

                        szSql += ",nbConceptoGSM"

                        szSql += ",abrConceptoElvitra"

                        szSql += ",Where_In"

                        szSql += ",nbConceptoING"

                        szSql += ") VALUES ("

                        szSql += Trim(idTipo)

                        ' This is the only "?" in the INSERT, so the parameter added after the
                        ' branch fills idConcepto here just as it fills the WHERE of the UPDATE.
                        szSql += ",?"

                        szSql += ",'" & FormatMysqlText(drIdioma(i).Item("PaisIso")) & "'"

                        szSql += ",'" & FormatMysqlText(drIdioma(i).Item("nbPais")) & "'"

                        szSql += ",0"

                        szSql += ",'" & FormatMysqlText(drIdioma(i).Item("PaisGarbeto")) & "'"

                        szSql += ",'" & FormatMysqlText(drIdioma(i).Item("PaisCoi")) & "'"

                        ' Where_In stores fixed text naming which source column fed each target
                        ' column, matching the pairing in the values above. It is not in the "##"
                        ' pair format of the Reformar routines.
                        szSql += ",'" & "abrConcepto=PaisIso,abrConceptoElvitra=PaisCoi,nbConceptoGsm=PaisGarbeto" & "'"

                        ' If nbPaisENG cannot be read or formatted, nbConceptoING is stored as an
                        ' empty string and the insert still runs.
                        Try
                            szSql += ",'" & FormatMysqlText(drIdioma(i).Item("nbPaisENG")) & "'"
                        Catch ex As Exception
                            szSql += ",''"
                        End Try

                        szSql += ")"

                    End If

                    ' One command runs whichever statement was built, and one parameter suffices
                    ' because each statement holds exactly one placeholder.
                    Try
                        Using cmd As New OdbcCommand(szSql, odbcMysql)
                            cmd.Parameters.AddWithValue("idConcepto", Trim(drIdioma(i).Item("idPaisIso")))
                            cmd.ExecuteNonQuery()
                        End Using

                    Catch ex As Exception
                        MsgBox("sql = " & Trim(szSql) & ", Err: " & ex.ToString)
                        ' A failed statement ends the run, and countries already saved stay saved.
                        Exit Sub

                    End Try

                End If
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

#End Region


End Module
