' Turns a tab-separated text file into a UTF-8 XML file of text entries under an Idiomas root, and
' fills derived code columns in two tables. CrearXMLTextosBalonmano opens the input and output
' files and an ADO connection to an Access file, then writes one element per input line, tagged
' with the line's item code. "Peli" lines whose ID starts with 01 or 02 are expanded against the
' TextosXml table. The Completar subs walk a table through an updatable cursor on bdMySQL and
' write into each row a value that a Get function looks up on that same connection.
Imports System.IO

Module Mdl_Chapu
#Region "Crear XML Textos Quiniela Deportes_Compe_GS_JORNADA_IDIOMAS_4"

    ''' <summary>
    ''' Output stream for the XML file; streamR below is the input text file. Both are module-level,
    ''' so they are shared with the Catch and Finally blocks.
    ''' </summary>
    Dim stream As Stream
    Dim streamR As Stream

    Dim streamWriter As StreamWriter
    Dim streamReader As StreamReader

    Dim Linea, Line, nbFicheroXml, BaseAccess, FicheroCSV As String

    Dim sqlTmp As String
    ''' <summary>
    ''' Opened per call of CrearXMLTextosBalonmano and closed in its Finally block; only "Peli"
    ''' lines query it.
    ''' </summary>
    Dim bdHan As ADODB.Connection
    Dim rsTmp As ADODB.Recordset


    Public Sub CrearXMLTextosBalonmano()
        BaseAccess = "c:\bm\40050_00_01_06406_06431.Mdb"

        nbFicheroXml = "c:\bm\GS_MARCADOR_BM_IDIOMAS_4.Xml"
        FicheroCSV = "c:\bm\HanballText_ShortVersion_1_u.txt"

        ' If either file cannot be opened, the sub returns without output or error. streamR is
        ' closed when the input opened but creating the XML file failed.
        Try
            streamR = File.OpenRead(FicheroCSV)
            stream = File.Create(nbFicheroXml)
        Catch ex As Exception
            If streamR IsNot Nothing Then streamR.Close()
            Exit Sub
        End Try

        Dim TEXTO, Item, ID, IDIdioma, idTexto, ABR As String
        Try
            streamWriter = New StreamWriter(stream, System.Text.Encoding.UTF8)
            Linea = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
            streamWriter.WriteLine(Linea)
            Linea = "<Idiomas>"
            streamWriter.WriteLine(Linea)

            ' Opened before the loop even if no line needs it, so a failure here also discards the
            ' partial XML.
            bdHan = AbrirBaseAccessEnAdo("c:", BaseAccess)

            streamReader = New StreamReader(streamR, System.Text.Encoding.UTF8)
            'lee primera línea contenido del fichero  y vacía el stream
            Line = streamReader.ReadLine()
            Dim campos() As String
            While Line IsNot Nothing
                ' Each line needs at least 8 tab-separated fields (columns 0, 2, 3, 6 and 7 are
                ' read). Otherwise the outer Catch removes the partial file and passes the error on.
                campos = Split(Line, vbTab)
                ' The trimmed values drive the Select and the Peli prefix checks. The attributes
                ' are written from the escaped column copies, trimmed again.
                IDIdioma = Trim(campos(0))
                Item = Trim(campos(2))
                ID = Trim(campos(3))
                ABR = Trim(campos(6))
                TEXTO = Trim(campos(7))
                ' Escape replaces <, >, &, " and ' with entities, so the text can sit inside the
                ' double-quoted attributes.
                campos(3) = System.Security.SecurityElement.Escape(campos(3))
                campos(6) = System.Security.SecurityElement.Escape(campos(6))
                campos(7) = System.Security.SecurityElement.Escape(campos(7))

                ' An item code that matches no Case writes nothing for that line.
                Select Case Item
                    Case Is = "TX"  'texto
                        Linea = vbTab & vbTab & "<TX ID=""" & Trim(campos(3)) & """ DES=""" & Trim(campos(7)) & """></TX>"
                        streamWriter.WriteLine(Linea)

                    Case Is = "MN"  'menus
                        Linea = vbTab & vbTab & "<MN ID=""" & Trim(campos(3)) & """ DES=""" & Trim(campos(7)) & """></MN>"
                        streamWriter.WriteLine(Linea)

                    Case Is = "ESTJ"  'estados jugador
                        Linea = vbTab & vbTab & "<ESTJ ID=""" & Trim(campos(3)) & """ ABR=""" & Trim(campos(6)) & """ DES=""" & Trim(campos(7)) & """></ESTJ>"
                        streamWriter.WriteLine(Linea)

                    Case Is = "ESTE"  'estados de juego
                        Linea = vbTab & vbTab & "<ESTE ID=""" & Trim(campos(3)) & """ DES=""" & Trim(campos(7)) & """></ESTE>"
                        streamWriter.WriteLine(Linea)

                    Case Is = "Estado"  'estados de juego
                        Linea = vbTab & vbTab & "<Estado ID=""" & Trim(campos(3)) & """ DES=""" & Trim(campos(7)) & """></Estado>"
                        streamWriter.WriteLine(Linea)

                    Case Is = "Parte"  'partes del juego
                        Linea = vbTab & vbTab & "<Parte ID=""" & Trim(campos(3)) & """ DES=""" & Trim(campos(7)) & """></Parte>"
                        streamWriter.WriteLine(Linea)

                    Case Is = "Fase"  'fases del juego
                        Linea = vbTab & vbTab & "<Fase ID=""" & Trim(campos(3)) & """ DES=""" & Trim(campos(7)) & """></Fase>"
                        streamWriter.WriteLine(Linea)

                    Case Is = "Dem"  'defectos o demeritos
                        Linea = vbTab & vbTab & "<Dem ID=""" & Trim(campos(3)) & """ DES=""" & Trim(campos(7)) & """></Dem>"
                        streamWriter.WriteLine(Linea)

                    Case Is = "Peli"  'defectos o demeritos
                        ' For an 01 or 02 prefix, one input line can produce many Peli elements.
                        ' Each one takes its ID from a matching TextosXml row and its DES from
                        ' this line.
                        If Mid(ID, 1, 2) = "01" Or Mid(ID, 1, 2) = "02" Then
                            ' se escribe en todos los códigos de juego que coincidan

                            sqlTmp = "SELECT * FROM TextosXml WHERE ITEM = 'Peli'"
                            rsTmp = New ADODB.Recordset
                            rsTmp.Open(sqlTmp, bdHan)
                            While Not rsTmp.EOF
                                idTexto = Trim(rsTmp.Fields("ID").Value)
                                ' Example: input ID "02AAAAA5" matches database IDs that start
                                ' with "02" and have "5" as the eighth character. Any database ID
                                ' starting with "01" matches an input ID starting with "01",
                                ' whatever its other characters.
                                If Mid(idTexto, 1, 2) = Mid(ID, 1, 2) Then

                                    If Mid(idTexto, 1, 2) = "01" Then
                                        Linea = vbTab & vbTab & "<Peli ID=""" & Trim(idTexto) & """ DES=""" & Trim(campos(7)) & """></Peli>"
                                        streamWriter.WriteLine(Linea)

                                    ElseIf Mid(idTexto, 8, 1) = Mid(ID, 8, 1) Then
                                        Linea = vbTab & vbTab & "<Peli ID=""" & Trim(idTexto) & """ DES=""" & Trim(campos(7)) & """></Peli>"
                                        streamWriter.WriteLine(Linea)

                                    End If
                                End If

                                ' Without MoveNext the While never reaches EOF.
                                rsTmp.MoveNext()
                            End While

                            ' A fresh query runs for each qualifying Peli line; the recordset is
                            ' closed before the next line reuses rsTmp.
                            rsTmp.Close()
                            rsTmp = Nothing

                        Else
                            Linea = vbTab & vbTab & "<Peli ID=""" & Trim(campos(3)) & """ DES=""" & Trim(campos(7)) & """></Peli>"
                            streamWriter.WriteLine(Linea)
                        End If

                End Select


                ' si la última línea viene sin final de carro lo lee bien
                Line = streamReader.ReadLine()
            End While

            ' The root is closed only after every line has been written. Closing the writer
            ' flushes its buffer before the underlying stream is closed.
            Linea = "</Idiomas>"
            streamWriter.WriteLine(Linea)

            streamWriter.Close()
            streamWriter = Nothing
            stream.Close()

        Catch ex As Exception
            If streamWriter IsNot Nothing Then streamWriter.Close()
            streamWriter = Nothing
            stream.Close()
            File.Delete(nbFicheroXml)
            Throw
        Finally
            ' Runs on success and on failure, so the input file and the database connection are
            ' released either way.
            If streamReader IsNot Nothing Then streamReader.Close()
            streamReader = Nothing
            streamR.Close()
            ' The State check avoids closing a connection that never opened or is already closed.
            If bdHan IsNot Nothing AndAlso bdHan.State <> ADODB.ObjectStateEnum.adStateClosed Then bdHan.Close()
            bdHan = Nothing
        End Try

    End Sub

#End Region

#Region "Completar Campos Códigos Elvitra"

    ''' <summary>
    ''' The dynamic, optimistic cursor allows each row to be updated in place. GetIdEqElvitra opens
    ''' a second recordset on bdMySQL while this one is still open.
    ''' </summary>
    Sub CompletarQuinielaEquipos()
        Dim rs As ADODB.Recordset
        Dim SQL As String
        SQL = "SELECT * FROM Quiniela_Equipos"
        rs = New ADODB.Recordset
        rs.Open(SQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        While rs.EOF = False

            ' Writes -1 when no Equipos row matches the team for the current CodigoDeporte. A Null
            ' idEquipo fails the conversion to Integer and stops the loop.
            rs.Fields("idEquipoElvitra").Value = GetIdEqElvitra(rs.Fields("idEquipo").Value)
            rs.Update()
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Starts at -1 so that a missing row yields -1.
    ''' </summary>
    Function GetIdEqElvitra(ByVal idEquipo As Integer) As Integer
        GetIdEqElvitra = -1

        Dim rs As ADODB.Recordset
        Dim SQL As String
        SQL = "SELECT idEquipoElvitra FROM Equipos "
        SQL = SQL & " WHERE idEquipo = " & Trim(idEquipo)
        ' The result depends on the value CodigoDeporte holds at call time. CInt throws if that
        ' value is not numeric.
        SQL = SQL & "   AND idDeporte = " & Trim(CInt(CodigoDeporte))

        rs = New ADODB.Recordset
        rs.Open(SQL, bdMySQL)
        ' Only the first matching row is used.
        If rs.EOF = False Then GetIdEqElvitra = rs.Fields("idEquipoElvitra").Value
        rs.Close()
        rs = Nothing
    End Function

    Sub CompletarQuinielaCalendario()
        Dim rs As ADODB.Recordset
        Dim SQL As String
        SQL = "SELECT * FROM QuinielaCalendario"
        rs = New ADODB.Recordset
        rs.Open(SQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        While rs.EOF = False

            ' Both key fields must be non-Null to convert to the Integer parameters.
            rs.Fields("idCalElvitra").Value = GetGameIdElvitra(rs.Fields("idCompe").Value, rs.Fields("idCal").Value)
            rs.Update()
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' No default is assigned, so the function returns 0 when no Calendario row matches.
    ''' </summary>
    Function GetGameIdElvitra(ByVal idCompe As Integer, ByVal idCAl As Integer) As Integer
        Dim rs As ADODB.Recordset
        Dim SQL As String
        SQL = "SELECT idCalElvitra FROM Calendario "
        SQL = SQL & " WHERE idCompe = " & Trim(idCompe)
        SQL = SQL & "   AND idCal = " & Trim(idCAl)

        rs = New ADODB.Recordset
        rs.Open(SQL, bdMySQL)
        If rs.EOF = False Then GetGameIdElvitra = rs.Fields("idCalElvitra").Value
        rs.Close()
        rs = Nothing
    End Function
#End Region


End Module
