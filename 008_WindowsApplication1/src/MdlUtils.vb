' Rewrites copied Access competition and match databases through DAO so that they point at another
' competition code and are marked as integration-test data, checks that every narrated film event
' has a matching narration text, and rebuilds the typed play string for each play from its action
' rows. Each routine opens its own database through a new DaoBase, edits or reads recordsets, and
' closes the database before it returns. Competition codes are written as five-digit zero-padded
' text, and stored file names are rewritten by replacing the paired "code\code" path segment.
' ObtenerStringJugadas drives GetStringJugada, which in turn uses GetCarCorporal for body-part
' characters.
Imports WindowsApplication1.DaoBase
Imports WindowsApplication1.AdoBase
Imports System.Data.SqlClient


Module MdlUtils

    Private szFicheroPOP As String
    Private NbPOP As String
    Private NbPF5 As String
    Private LineaPOP As String

    ''' <summary>
    ''' Edits only the first row of the Descripcion table. On an empty table nothing changes, but
    ''' the database is still closed. Each call adds the test prefix again, so running it twice on
    ''' the same copy leaves the prefix doubled.
    ''' </summary>
    Public Sub CambiarCompeticionEnBC(ByVal szBaseComp As String, ByVal lCodOri As Integer, ByVal lCodDest As Integer)
        Dim objDao As DaoBase = New DaoBase
        Dim objDatabase As DAO.Database = objDao.OpenDatabase(szBaseComp)
        Dim objRst As DAO.Recordset
        Dim szSql As String
        szSql = "SELECT Descripcion, IdentificadorCompeticion, Nid_competicion FROM Descripcion"
        objRst = objDatabase.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If Not objRst.EOF Then
            objRst.Edit()
            objRst.Fields("Descripcion").Value = "Integración - Pruebas - " & Trim$(objRst.Fields("Descripcion").Value)
            ' The text identifier is zero-padded to five digits, so lCodDest 42 is stored as
            ' "00042" while Nid_Competicion receives the plain number 42. A code with more than
            ' five digits is written in full.
            objRst.Fields("IdentificadorCompeticion").Value = String.Format("{0:00000}", lCodDest)
            objRst.Fields("Nid_Competicion").Value = lCodDest
            objRst.Update(DAO.UpdateCriteriaEnum.dbUpdateRegular, False)
        End If
        objRst.Close()
        objDao.CloseDatabase(objDatabase)
        objDao = Nothing

    End Sub

    ''' <summary>
    ''' Walks every row of BasesDeDatos, prefixing each description and moving each stored database
    ''' name to the destination competition's folder.
    ''' </summary>
    Public Sub CambiarBasePartidosCompeticion(ByVal szBaseComp As String, ByVal lCodOri As Integer, ByVal lCodDest As Integer)
        Dim objDao As DaoBase = New DaoBase
        Dim objDatabase As DAO.Database = objDao.OpenDatabase(szBaseComp)
        Dim objRst As DAO.Recordset
        Dim szSql As String
        Dim szOriNormal As String
        Dim szDestNormal As String

        ' Both codes are padded the same way as the identifiers in the other routines, so that the
        ' search text matches the stored path segment.
        szOriNormal = String.Format("{0:00000}", lCodOri)
        szDestNormal = String.Format("{0:00000}", lCodDest)

        szSql = "SELECT Descripcion, Nombre FROM BasesDeDatos"
        objRst = objDatabase.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        Do While Not objRst.EOF
            objRst.Edit()
            objRst.Fields("Descripcion").Value = "Integración - Pruebas - " & Trim$(objRst.Fields("Descripcion").Value)
            ' Only the doubled segment is replaced. With lCodOri 7 and lCodDest 42,
            ' "D:\Datos\00007\00007P01.mdb" becomes "D:\Datos\00042\00042P01.mdb", while a lone
            ' "00007" elsewhere in the name is left as it is.
            objRst.Fields("Nombre").Value = Replace(Trim$(objRst.Fields("Nombre").Value), szOriNormal & "\" & szOriNormal, szDestNormal & "\" & szDestNormal)
            objRst.Update(DAO.UpdateCriteriaEnum.dbUpdateRegular, False)
            ' MoveNext comes after Update so that each row's edit is saved before the cursor
            ' advances. Without it the loop would never reach EOF.
            objRst.MoveNext()
        Loop
        objRst.Close()
        objDao.CloseDatabase(objDatabase)
        objDao = Nothing

    End Sub
    ''' <summary>
    ''' Re-points a single match database: the first row of DatosGenerales gets the destination code
    ''' as both five-digit text and a number, and its stored name gets the same folder-segment
    ''' replacement as CambiarBasePartidosCompeticion.
    ''' </summary>
    Public Sub CambiarBasePartido(ByVal szBasePartido As String, ByVal lCodOri As Integer, ByVal lCodDest As Integer)
        Dim szOriNormal As String
        Dim szDestNormal As String
        szOriNormal = String.Format("{0:00000}", lCodOri)
        szDestNormal = String.Format("{0:00000}", lCodDest)
        Dim objDao As DaoBase = New DaoBase
        Dim objDatabase As DAO.Database = objDao.OpenDatabase(szBasePartido)
        Dim objRst As DAO.Recordset
        Dim szSql As String

        szSql = "SELECT Competicion, CodCompeticion, Nombre, Descripcion FROM DatosGenerales"
        objRst = objDatabase.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

        If Not objRst.EOF Then
            objRst.Edit()
            ' Unlike the competition routines, this one tolerates a Null description. Passing
            ' DBNull to Trim$ would raise a cast error, so a Null becomes the bare prefix instead.
            If Not IsDBNull(objRst.Fields("Descripcion").Value) Then
                objRst.Fields("Descripcion").Value = "Integración - Pruebas - " & Trim$(objRst.Fields("Descripcion").Value)
            Else
                objRst.Fields("Descripcion").Value = "Integración - Pruebas - "
            End If
            objRst.Fields("Competicion").Value = String.Format("{0:00000}", lCodDest)
            objRst.Fields("CodCompeticion").Value = lCodDest
            objRst.Fields("Nombre").Value = Replace(Trim$(objRst.Fields("Nombre").Value), szOriNormal & "\" & szOriNormal, szDestNormal & "\" & szDestNormal)

            objRst.Update(DAO.UpdateCriteriaEnum.dbUpdateRegular, False)
        End If
        objRst.Close()
        objDao.CloseDatabase(objDatabase)
        objDao = Nothing

    End Sub

    ''' <summary>
    ''' Opens TextosMarcador.Mdb under DiscoBase and the film database, then checks each selected
    ''' film event for a TextosNarracion row with the matching key. Every missing key is written to
    ''' the match log at level 2. The texts database is opened before the Try, so a failure there
    ''' reaches the caller with nothing to close.
    ''' </summary>
    Public Sub CheckIfPeliculaTieneTextos(ByVal szBasePel As String)
        Dim bdTextos As DAO.Database
        Dim objDaoTex As DaoBase = New DaoBase
        bdTextos = objDaoTex.OpenDatabase(DiscoBase & "\drasara\basesdatos\TextosMarcador.Mdb")

        Dim objDaoPel As DaoBase = New DaoBase
        Dim objDatabase As DAO.Database = Nothing
        Dim objRstTex As DAO.Recordset
        Dim objRstPel As DAO.Recordset
        Dim szSql As String
        Dim szIdTexto As String

        ' On an error both databases are closed before it reaches the caller.
        Try
            objDatabase = objDaoPel.OpenDatabase(szBasePel)
            ' Selects only events whose IDEvento is below 8, equal to 12 or 17, or from 30 to 32.
            szSql = "SELECT * FROM Pelicula WHERE (IDEvento < 8) OR"
            szSql = szSql & "(IDEvento = 12) OR (IDEvento = 17) OR (IDEvento >= 30 AND IDEvento < 33)"

            objRstPel = objDatabase.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
            Do While Not objRstPel.EOF
                ' IDEvento (00) + Codigo1 (XX) + Codigo2 (XX) + Codigo3+Inicial (XX+XX)
                szIdTexto = String.Format("{0:00}", objRstPel.Fields("IDEvento").Value)
                szIdTexto = szIdTexto & String.Format("{0:00}", objRstPel.Fields("Codigo1").Value)
                szIdTexto = szIdTexto & String.Format("{0:00}", objRstPel.Fields("Codigo2").Value)
                szIdTexto = szIdTexto & String.Format("{0:00}", objRstPel.Fields("Codigo3").Value)
                ' A Null Zona counts as 0 and falls to "00". For example, IDEvento 3, Codigo1 5,
                ' Codigo2 0, Codigo3 12 and Zona 9 give the key "0305001202".
                Select Case If(IsDBNull(objRstPel.Fields("Zona").Value), 0, objRstPel.Fields("Zona").Value)
                    Case 7, 8, 12, 13
                        szIdTexto = szIdTexto & "01"
                    Case 9, 10, 11
                        szIdTexto = szIdTexto & "02"
                    Case 14, 16
                        szIdTexto = szIdTexto & "03"
                    Case 15
                        szIdTexto = szIdTexto & "04"
                    Case Else
                        szIdTexto = szIdTexto & "00"
                End Select
                szSql = "SELECT * FROM TextosNarracion WHERE IDTexto = '" & Trim$(szIdTexto) & "'"
                objRstTex = bdTextos.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
                If objRstTex.EOF Then
                    ' szIdTexto is reused as the message buffer. This is harmless because the next
                    ' iteration rebuilds the key from scratch.
                    szIdTexto = "Error: it doesn't exist description for: " & vbCrLf
                    szIdTexto = szIdTexto & "           ID =       " & Trim$(objRstPel.Fields("ID").Value) & vbCrLf
                    szIdTexto = szIdTexto & "           IDJugada = " & Trim$(objRstPel.Fields("IDJugada").Value) & vbCrLf
                    szIdTexto = szIdTexto & "           Parte =    " & Trim$(objRstPel.Fields("Parte").Value) & vbCrLf
                    szIdTexto = szIdTexto & "           Minuto =   " & Trim$(objRstPel.Fields("Minuto").Value) & vbCrLf
                    szIdTexto = szIdTexto & "           Segundo =  " & Trim$(objRstPel.Fields("Segundo").Value) & vbCrLf
                    szIdTexto = szIdTexto & "           IDEvento = " & Trim$(objRstPel.Fields("IDEvento").Value) & vbCrLf
                    szIdTexto = szIdTexto & "           Codigo1 =  " & Trim$(objRstPel.Fields("Codigo1").Value) & vbCrLf
                    szIdTexto = szIdTexto & "           Codigo2 =  " & Trim$(objRstPel.Fields("Codigo2").Value) & vbCrLf
                    szIdTexto = szIdTexto & "           Codigo3 =  " & Trim$(objRstPel.Fields("Codigo3").Value) & vbCrLf
                    szIdTexto = szIdTexto & "           Zona =     " & Trim$(objRstPel.Fields("Zona").Value) & vbCrLf
                    WriteLogPartido(szIdTexto, 2)
                End If
                objRstTex.Close()

                objRstPel.MoveNext()
            Loop
            objRstPel.Close()

        Finally
            ' objDatabase is tested because OpenDatabase inside the Try may have failed before
            ' assigning it. The texts database is always open at this point.
            If objDatabase IsNot Nothing Then objDaoPel.CloseDatabase(objDatabase)
            objDaoTex.CloseDatabase(bdTextos)
        End Try
        objDaoPel = Nothing
        objDaoTex = Nothing

    End Sub

    ''' <summary>
    ''' Fills the StringTecleado column of every JugadasFlow row with the string rebuilt from that
    ''' play's actions. Errors are swallowed at both row and routine level, so the caller never
    ''' learns of a failure.
    ''' </summary>
    Public Sub ObtenerStringJugadas(szBasePar As String)

        Try
            Dim objDaoPar As DaoBase = New DaoBase
            Dim objDatabase As DAO.Database = objDaoPar.OpenDatabase(szBasePar)
            Dim objRst As DAO.Recordset
            Dim szSql As String

            szSql = "SELECT * FROM JugadasFlow"
            objRst = objDatabase.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

            Do While Not objRst.EOF
                objRst.Edit()
                ' A failing row is skipped and the next row is tried. The pending edit is dropped
                ' when the recordset moves on, leaving that row's column unchanged. An ID too
                ' large for the Short parameter also ends up here.
                Try
                    objRst.Fields("StringTecleado").Value = GetStringJugada(objDatabase, objRst.Fields("ID").Value)
                    objRst.Update(DAO.UpdateCriteriaEnum.dbUpdateRegular, False)
                Catch ex As Exception
                    '    Do Nothing
                End Try

                objRst.MoveNext()

            Loop
            objRst.Close()
            objDaoPar.CloseDatabase(objDatabase)
            objDaoPar = Nothing
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Concatenates, in NOrden order, one token per action of the play. Each token is the dorsal,
    ''' then an action letter with an optional body-part character, then an optional result mark. A
    ''' play with no actions, or any error while reading, gives an empty string.
    ''' </summary>
    Public Function GetStringJugada(ByVal bdTmp As DAO.Database, ByVal idJugada As Short) As String
        Dim objRstAcc As DAO.Recordset
        Dim szSql As String
        Dim szStringTmp As String
        Dim szStringFinal As String

        szSql = "SELECT * FROM Acciones WHERE IDJugada = " & Trim$(CStr(idJugada)) & " ORDER BY NOrden"

        Try
            objRstAcc = bdTmp.OpenRecordset(szSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

            szStringTmp = ""
            szStringFinal = ""
            Do While Not objRstAcc.EOF
                szStringTmp = Trim$(objRstAcc.Fields("Dor").Value)
                ' Codes 10–12, 19–20, 26–30 and 36, and any code not listed, contribute only the
                ' dorsal. Codes 32, 34 and 35 all map to "K". Code 13 appends the raw CC value
                ' rather than a body-part character.
                Select Case objRstAcc.Fields("Acc").Value
                    Case 1
                        szStringTmp = szStringTmp & "Q" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 2
                        szStringTmp = szStringTmp & "O" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 3
                        szStringTmp = szStringTmp & "W" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 4
                        szStringTmp = szStringTmp & "R" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 5
                        szStringTmp = szStringTmp & "E" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 6
                        szStringTmp = szStringTmp & "T" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 7
                        szStringTmp = szStringTmp & "U" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 8
                        szStringTmp = szStringTmp & "Y" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 9
                        szStringTmp = szStringTmp & "I" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 10, 11, 12
                        ' Pierdes el balón
                    Case 13
                        szStringTmp = szStringTmp & "S" & Trim$(objRstAcc.Fields("CC").Value)
                    Case 14
                        szStringTmp = szStringTmp & "F"
                    Case 15
                        szStringTmp = szStringTmp & "A"
                    Case 16
                        szStringTmp = szStringTmp & "D"
                    Case 17
                        szStringTmp = szStringTmp & "P"
                    Case 18
                        szStringTmp = szStringTmp & "G" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 19, 20
                        ' Robo, tiene cc y acc pero no se pone en ningun lado ( se pierden)
                    Case 21
                        szStringTmp = szStringTmp & "." & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 22
                        szStringTmp = szStringTmp & "," & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 23
                        szStringTmp = szStringTmp & "M" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 24
                        szStringTmp = szStringTmp & "N" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 25
                        szStringTmp = szStringTmp & "B" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 26, 27, 28, 29, 30
                        ' Nada(Sólo dorsal)
                    Case 31
                        szStringTmp = szStringTmp & "J" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 32
                        szStringTmp = szStringTmp & "K" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 33
                        szStringTmp = szStringTmp & "H" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 34
                        szStringTmp = szStringTmp & "K" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 35
                        szStringTmp = szStringTmp & "K" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                    Case 36
                        ' Nada
                    Case 37
                        szStringTmp = szStringTmp & "L" & GetCarCorporal(objRstAcc.Fields("CC").Value)
                End Select
                ' Results 51, 52 and 67 append "+", "-" and "@". Results 60–63 discard the action
                ' part and rebuild the token as the dorsal, a direction symbol and the raw CC
                ' value. For example, Dor 9, Acc 1, CC 2 and Res 51 give "9QZ+", while the same
                ' row with Res 60 gives "9>2".
                Select Case objRstAcc.Fields("Res").Value
                    Case 51
                        szStringTmp = szStringTmp & "+"
                    Case 52
                        szStringTmp = szStringTmp & "-"
                    Case 53, 54, 55, 56, 57, 58, 59
                        ' NADA
                    Case 60
                        szStringTmp = Trim$(objRstAcc.Fields("Dor").Value) & ">" & Trim$(objRstAcc.Fields("CC").Value)
                    Case 61
                        szStringTmp = Trim$(objRstAcc.Fields("Dor").Value) & "?" & Trim$(objRstAcc.Fields("CC").Value)
                    Case 62
                        szStringTmp = Trim$(objRstAcc.Fields("Dor").Value) & "<" & Trim$(objRstAcc.Fields("CC").Value)
                    Case 63
                        szStringTmp = Trim$(objRstAcc.Fields("Dor").Value) & "¿" & Trim$(objRstAcc.Fields("CC").Value)
                    Case 64, 65, 66
                        ' NADA
                    Case 67
                        szStringTmp = szStringTmp & "@"
                End Select

                ' Tokens are joined with no separator, so the letters and symbols themselves mark
                ' the boundaries: "9QZ+" followed by "7S3" gives "9QZ+7S3".
                szStringFinal = szStringFinal & szStringTmp
                objRstAcc.MoveNext()
            Loop
            objRstAcc.Close()
            GetStringJugada = szStringFinal
        Catch ex As Exception
            GetStringJugada = ""
        End Try

    End Function

    ''' <summary>
    ''' Maps body-part codes 1 to 5 onto "{", "Z", "X", "C" and "V". Any other value gives an empty
    ''' string, so the action keeps only its letter. A Null CC fails the conversion to Short, and
    ''' GetStringJugada's handler turns that into an empty string for the whole play.
    ''' </summary>
    Public Function GetCarCorporal(ByVal iCc As Short) As String

        Select Case iCc
            Case 1
                GetCarCorporal = "{"
            Case 2
                GetCarCorporal = "Z"
            Case 3
                GetCarCorporal = "X"
            Case 4
                GetCarCorporal = "C"
            Case 5
                GetCarCorporal = "V"
            Case Else
                GetCarCorporal = ""
        End Select


    End Function


End Module
