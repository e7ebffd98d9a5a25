''' <summary>
''' Helper routines for a Windows Forms client: they report the local user and machine names,
''' re-encode characters above code 127 into two-character sequences with optional escaping of
''' markup characters, compute the next numeric id of a table on the bdMySQL connection, and fill
''' combo boxes from the ServidorGS table of the DrasaraCentros database. Each ServidorGS routine
''' replaces the shared bdADO with a new ADOconnection and opens its own connection through it from
''' Unidad_Servidor, closing it on normal return. Sacar_Maximo_id_Tabla needs bdMySQL to be open
''' already. ANSI_To_UTF8 passes its output to FormatearCaracteresRaros when bRaros is set, so
''' escaping runs on the re-encoded text.
''' </summary>
Module Funciones_MIRARIX
    ''' <summary>
    ''' Returns the fixed drive string "c:" whatever DiscoDefecto holds, so callers get the same
    ''' drive on every machine.
    ''' </summary>
    Function Sacar_Unidad_Servidor(ByVal DiscoDefecto As String) As String
        Return "c:"
    End Function
    Function Leer_Nombre_Usuario() As String
        Dim arroba As Short
        Dim sTemp As String
        Dim sRetorno As String
        sTemp = My.User.Name
        arroba = InStrRev(sTemp, "\")
        If arroba <> 0 Then
            sRetorno = Mid(sTemp, arroba + 1)
        Else
            sRetorno = sTemp
        End If
        Return sRetorno
    End Function
    Function Leer_Nombre_Maquina() As String
        ' Any failure reading the computer name is swallowed, and the caller receives an empty
        ' string instead of an exception.
        Try
            Return My.Computer.Name
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Walks the text one character at a time. Codes up to 127 are copied as they are. Each code
    ''' listed below is replaced by a pair of characters built with Chr, so the result can be longer
    ''' than the input. Every other code above 127 becomes a single space.
    ''' </summary>
    Function ANSI_To_UTF8(ByVal sAnsi As String, ByVal bRaros As Boolean) As String
        Dim sUTF8 As String
        Dim i As Short
        Dim iAsc As Short
        sUTF8 = ""
        For i = 1 To Len(sAnsi)
            ' Asc gives the character's code in the current ANSI code page, which is the value the
            ' Select Case compares against.
            iAsc = Asc(Mid(sAnsi, i, 1))
            If iAsc > 127 Then
                Select Case iAsc
                    Case 225 ' Letras con acentos.
                        sUTF8 = sUTF8 & Chr(195) & Chr(161)
                    Case 233
                        sUTF8 = sUTF8 & Chr(195) & Chr(169)
                    Case 237
                        sUTF8 = sUTF8 & Chr(195) & Chr(173)
                    Case 243
                        sUTF8 = sUTF8 & Chr(195) & Chr(179)
                    Case 250
                        sUTF8 = sUTF8 & Chr(195) & Chr(186)
                    Case 241
                        sUTF8 = sUTF8 & Chr(195) & Chr(177)
                    Case 209
                        sUTF8 = sUTF8 & Chr(195) & Chr(145)
                    Case 193
                        sUTF8 = sUTF8 & Chr(195) & Chr(129)
                    Case 201
                        sUTF8 = sUTF8 & Chr(195) & Chr(137)
                    Case 205
                        sUTF8 = sUTF8 & Chr(195) & Chr(141)
                    Case 211
                        sUTF8 = sUTF8 & Chr(195) & Chr(147)
                    Case 218
                        sUTF8 = sUTF8 & Chr(195) & Chr(154)
                    Case 231
                        sUTF8 = sUTF8 & Chr(195) & Chr(167)
                    Case 199
                        sUTF8 = sUTF8 & Chr(195) & Chr(135)
                    Case 170
                        sUTF8 = sUTF8 & Chr(194) & Chr(170)
                    Case 186
                        sUTF8 = sUTF8 & Chr(194) & Chr(186)
                    Case 228
                        sUTF8 = sUTF8 & Chr(195) & Chr(164)
                    Case 235
                        sUTF8 = sUTF8 & Chr(195) & Chr(171)
                    Case 239
                        sUTF8 = sUTF8 & Chr(195) & Chr(175)
                    Case 246
                        sUTF8 = sUTF8 & Chr(195) & Chr(182)
                    Case 252
                        sUTF8 = sUTF8 & Chr(195) & Chr(188)
                    Case 196
                        sUTF8 = sUTF8 & Chr(195) & Chr(132)
                    Case 203
                        sUTF8 = sUTF8 & Chr(195) & Chr(139)
                    Case 207
                        sUTF8 = sUTF8 & Chr(195) & Chr(143)
                    Case 214
                        sUTF8 = sUTF8 & Chr(195) & Chr(150)
                    Case 220
                        sUTF8 = sUTF8 & Chr(195) & Chr(156)
                    Case 224
                        sUTF8 = sUTF8 & Chr(195) & Chr(160)
                    Case 232
                        sUTF8 = sUTF8 & Chr(195) & Chr(168)
                    Case 236
                        sUTF8 = sUTF8 & Chr(195) & Chr(172)
                    Case 242
                        sUTF8 = sUTF8 & Chr(195) & Chr(178)
                    Case 249
                        sUTF8 = sUTF8 & Chr(195) & Chr(185)
                    Case 192
                        sUTF8 = sUTF8 & Chr(195) & Chr(128)
                    Case 200
                        sUTF8 = sUTF8 & Chr(195) & Chr(136)
                    Case 204
                        sUTF8 = sUTF8 & Chr(195) & Chr(140)
                    Case 210
                        sUTF8 = sUTF8 & Chr(195) & Chr(146)
                    Case 217
                        sUTF8 = sUTF8 & Chr(195) & Chr(153)
                    Case 226
                        sUTF8 = sUTF8 & Chr(195) & Chr(162)
                    Case 234
                        sUTF8 = sUTF8 & Chr(195) & Chr(170)
                    Case 238
                        sUTF8 = sUTF8 & Chr(195) & Chr(174)
                    Case 244
                        sUTF8 = sUTF8 & Chr(195) & Chr(180)
                    Case 251
                        sUTF8 = sUTF8 & Chr(195) & Chr(187)
                    Case 194
                        sUTF8 = sUTF8 & Chr(195) & Chr(130)
                    Case 202
                        sUTF8 = sUTF8 & Chr(195) & Chr(138)
                    Case 206
                        sUTF8 = sUTF8 & Chr(195) & Chr(142)
                    Case 212
                        sUTF8 = sUTF8 & Chr(195) & Chr(148)
                    Case 219
                        sUTF8 = sUTF8 & Chr(195) & Chr(155)
                    Case 180
                        sUTF8 = sUTF8 & Chr(194) & Chr(180)
                    Case 227
                        sUTF8 = sUTF8 & Chr(195) & Chr(163)
                    Case 245
                        sUTF8 = sUTF8 & Chr(195) & Chr(181)
                    Case 195
                        sUTF8 = sUTF8 & Chr(195) & Chr(131)
                    Case 213
                        sUTF8 = sUTF8 & Chr(195) & Chr(149)

                    Case 154    ' Letras Checas.
                        sUTF8 = sUTF8 & Chr(197) & Chr(161)
                    Case 159
                        sUTF8 = sUTF8 & Chr(197) & Chr(184)
                    Case 221
                        sUTF8 = sUTF8 & Chr(195) & Chr(157)
                    Case 253
                        sUTF8 = sUTF8 & Chr(195) & Chr(189)
                    Case 255
                        sUTF8 = sUTF8 & Chr(195) & Chr(191)
                    Case 136
                        sUTF8 = sUTF8 & Chr(203) & Chr(134)
                    Case 138
                        sUTF8 = sUTF8 & Chr(197) & Chr(160)
                    Case 216
                        sUTF8 = sUTF8 & Chr(195) & Chr(152)
                    Case 248
                        sUTF8 = sUTF8 & Chr(195) & Chr(184)

                    ' These codes end up the same as the Case Else branch, since both append one
                    ' space. Listing them changes nothing in the output.
                    Case 137, 139, 141, 142, 143, 144, 145, 146, 147, 148, 149, 150, 151, 152, 153, 155, 157, 158, 160, 162, 163, 164, 165, 166, 167, 168, 169, 171, 173, 174, 175, 176, 177, 178, 179, 181, 183, 184, 185, 187, 189, 190, 191, 197, 198, 208, 215, 222, 223, 229, 230, 240, 247, 254 ' Los códigos ASCII de los caracteres
                        sUTF8 = sUTF8 & " " ' que no tienen equivalente los quito.
                    Case Else
                        sUTF8 = sUTF8 & " "
                End Select
            Else
                sUTF8 = sUTF8 & Chr(iAsc) ' Caracteres normales y raros.
            End If
        Next i
        ' Escaping runs after re-encoding, so the entities it inserts are plain ASCII and are not
        ' touched by the table above.
        If bRaros Then 'Formatear los raros &, >, <, ... adecuados para PHP
            sUTF8 = FormatearCaracteresRaros(sUTF8)
        End If
        Return sUTF8
    End Function
    ''' <summary>
    ''' Runs five sequential passes over the text, for &amp;, &lt;, &gt;, ' and the double quote.
    ''' Each pass reads the previous pass's result from sAnterior and builds a new string in
    ''' sRetorno. An empty input finds no matches and comes back empty.
    ''' </summary>
    Function FormatearCaracteresRaros(ByVal sTexto As String) As String
        Dim sRetorno As String
        Dim lPosicion As Short
        Dim uPosicion As Short
        Dim sAnterior As String
        sRetorno = ""
        sAnterior = sTexto
        ' Pasar el signo ampersand a forma aceptable para PHP.
        uPosicion = 1
        ' The ampersand pass must run first: the later passes insert entities that begin with "&",
        ' and escaping it after them would turn "&lt;" into "&amp;lt;". Example: "a<b & c" ends as
        ' "a&lt;b &amp; c".
        lPosicion = InStr(sTexto, "&")
        While lPosicion <> 0
            sRetorno = sRetorno & Mid(sAnterior, uPosicion, lPosicion - uPosicion) & "&amp;"
            uPosicion = lPosicion + 1
            ' The search resumes one past the match, so the character just replaced is never found
            ' again.
            lPosicion = InStr(lPosicion + 1, sAnterior, "&")
        End While
        ' Appends whatever follows the last match, which is the whole text when nothing matched.
        ' sAnterior then feeds the next pass.
        sRetorno = sRetorno & Mid(sAnterior, uPosicion)
        sAnterior = sRetorno
        sRetorno = ""
        ' Pasar el signo menor a forma aceptable para PHP.
        uPosicion = 1
        ' Each later pass repeats the same scan-and-rebuild loop on the output of the pass before
        ' it.
        lPosicion = InStr(sAnterior, "<")
        While lPosicion <> 0
            sRetorno = sRetorno & Mid(sAnterior, uPosicion, lPosicion - uPosicion) & "&lt;"
            uPosicion = lPosicion + 1
            lPosicion = InStr(lPosicion + 1, sAnterior, "<")
        End While
        sRetorno = sRetorno & Mid(sAnterior, uPosicion)
        sAnterior = sRetorno
        sRetorno = ""
        ' Pasar el signo mayor a forma aceptable para PHP.
        uPosicion = 1
        lPosicion = InStr(sAnterior, ">")
        While lPosicion <> 0
            sRetorno = sRetorno & Mid(sAnterior, uPosicion, lPosicion - uPosicion) & "&gt;"
            uPosicion = lPosicion + 1
            lPosicion = InStr(lPosicion + 1, sAnterior, ">")
        End While
        sRetorno = sRetorno & Mid(sAnterior, uPosicion)
        sAnterior = sRetorno
        sRetorno = ""
        ' Pasar el signo apostrofe a forma aceptable para PHP.
        uPosicion = 1
        lPosicion = InStr(sAnterior, "'")
        While lPosicion <> 0
            sRetorno = sRetorno & Mid(sAnterior, uPosicion, lPosicion - uPosicion) & "&apos;"
            uPosicion = lPosicion + 1
            lPosicion = InStr(lPosicion + 1, sAnterior, "'")
        End While
        sRetorno = sRetorno & Mid(sAnterior, uPosicion)
        sAnterior = sRetorno
        sRetorno = ""
        ' Pasar el signo comillas dobles a forma aceptable para PHP.
        uPosicion = 1
        ' Chr(34) is the double-quote character, which cannot be written inside a VB string
        ' literal without doubling.
        lPosicion = InStr(sAnterior, Chr(34))
        While lPosicion <> 0
            sRetorno = sRetorno & Mid(sAnterior, uPosicion, lPosicion - uPosicion) & "&quot;"
            uPosicion = lPosicion + 1
            lPosicion = InStr(lPosicion + 1, sAnterior, Chr(34))
        End While
        sRetorno = sRetorno & Mid(sAnterior, uPosicion)
        Return sRetorno
    End Function
    ''' <summary>
    ''' Returns one more than the largest value of sCampoID in sTabla, or 1 when the table has no
    ''' non-null value. sTabla and sCampoID are inserted into the SQL text verbatim, so they must be
    ''' valid identifiers.
    ''' </summary>
    Function Sacar_Maximo_id_Tabla(ByVal sTabla As String, ByVal sCampoID As String) As Integer
        Dim lMaximo As Long
        Dim rsTabla As ADODB.Recordset
        Dim rsSQL As String
        Dim iIdMaximo As Integer
        rsSQL = "SELECT MAX(" & sCampoID & ") FROM " & sTabla
        ' This default of 1 survives when MAX returns NULL, as it does on an empty table. A
        ' maximum of 41 yields 42.
        lMaximo = 1
        rsTabla = New ADODB.Recordset
        rsTabla.Open(rsSQL, bdMySQL)
        If rsTabla.EOF = False Then
            If IsDBNull(rsTabla.Fields(0).Value) Then
            Else
                lMaximo = rsTabla.Fields(0).Value + 1
            End If
        End If
        ' The Long result is narrowed to Integer here.
        iIdMaximo = lMaximo
        rsTabla.Close()
        Return iIdMaximo
    End Function
    ''' <summary>
    ''' Appends items to CbCombo without clearing it. First comes a "No selección" entry with id
    ''' -9999, then one ELista per ServidorGS row, holding its trimmed Nombre and IdMaquina, sorted
    ''' by name. sCond is pasted after WHERE as raw SQL text, and an empty sCond lists every row.
    ''' </summary>
    Sub CargarMaquinas(ByVal CbCombo As System.Windows.Forms.ComboBox, ByVal sCond As String)
        Dim bdACCESS As ADODB.Connection = Nothing
        Dim rsMaquina As ADODB.Recordset = Nothing
        Dim sSQL As String
        Try
            If sCond = "" Then
                sSQL = "SELECT IdMaquina, Nombre, DiscoDat FROM ServidorGS ORDER BY Nombre"
            Else
                sSQL = "SELECT IdMaquina, Nombre, DiscoDat FROM ServidorGS WHERE " & sCond & " ORDER BY Nombre"
            End If
            bdADO = New ADOconnection
            bdACCESS = bdADO.OpenDatabase(Unidad_Servidor, "\Drasara\BasesDatos\", "DrasaraCentros", 1)
            rsMaquina = New ADODB.Recordset
            rsMaquina.Open(sSQL, bdACCESS)
            CbCombo.Items.Add(New ELista("No selección", -9999, ""))
            While rsMaquina.EOF = False
                CbCombo.Items.Add(New ELista(Trim(rsMaquina.Fields("Nombre").Value), rsMaquina.Fields("IdMaquina").Value, ""))
                rsMaquina.MoveNext()
            End While
            rsMaquina.Close()
            bdACCESS.Close()
        Catch ex As Exception
            ' Closes only the objects that exist and are open, then shows the error. Items already
            ' added stay in the combo.
            If rsMaquina IsNot Nothing AndAlso (rsMaquina.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then rsMaquina.Close()
            If bdACCESS IsNot Nothing AndAlso (bdACCESS.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then bdACCESS.Close()
            MsgBox("Error: " & ex.ToString(), MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub
    ''' <summary>
    ''' Returns the trimmed value of the column named by sDisco for one machine. The lookup uses the
    ''' name when iIdMaquina is zero or negative, so the -9999 "No selección" id falls into this
    ''' branch, and the id otherwise. A missing row or a NULL value yields "". Errors propagate to
    ''' the caller.
    ''' </summary>
    Function GetDiscoFromMaquina(ByVal iIdMaquina As Integer, ByVal sMaquina As String, ByVal sDisco As String) As String
        Dim bdACCESS As ADODB.Connection
        Dim sRetorno As String
        Dim rsServidor As ADODB.Recordset
        Dim sSQL As String
        If iIdMaquina <= 0 Then
            ' Single quotes in the name are doubled so the name stays inside its SQL string
            ' literal.
            sSQL = "SELECT " & sDisco & " FROM ServidorGS WHERE Nombre = '" & Replace(Trim(sMaquina), "'", "''") & "'"
        Else
            ' Trim here converts the integer id to its text form for concatenation.
            sSQL = "SELECT " & sDisco & " FROM ServidorGS WHERE IdMaquina = " & Trim(iIdMaquina)
        End If
        bdADO = New ADOconnection
        bdACCESS = bdADO.OpenDatabase(Unidad_Servidor, "\Drasara\BasesDatos\", "DrasaraCentros", 1)
        rsServidor = New ADODB.Recordset
        rsServidor.Open(sSQL, bdACCESS)
        If rsServidor.EOF = False Then
            If IsDBNull(rsServidor.Fields(0).Value) Then
                sRetorno = ""
            Else
                sRetorno = Trim(rsServidor.Fields(0).Value)
            End If
        Else
            sRetorno = ""
        End If
        rsServidor.Close()
        bdACCESS.Close()
        Return sRetorno
    End Function
    ''' <summary>
    ''' Replaces the combo's items with the DiscoDat value of every ServidorGS row whose Servidor is
    ''' not -1 and whose Transmisor is 1, sorted by Nombre. It then preselects the entry equal to
    ''' Unidad_OnLine.
    ''' </summary>
    Sub Sacar_Maquinas_Transmisor(ByVal controlCombo As ComboBox)
        Dim sFichero As String
        Dim bdACCESS As ADODB.Connection
        Dim rsServidor As ADODB.Recordset
        Dim sServidor As String
        Dim i As Integer
        sFichero = Unidad_Servidor & "\Drasara\BasesDatos\DrasaraCentros.mdb"
        ' Stops with a message before any query when the database file is absent, leaving the
        ' combo untouched.
        If Not My.Computer.FileSystem.FileExists(sFichero) Then
            MsgBox("NO EXISTE LA BASE DE DATOS " & vbCr & vbCr & sFichero & vbCr & vbCr & "COPIARLA DEL SERVIDOR Y VOLVER A EJECUTAR EL PROGRAMA", MsgBoxStyle.Critical, "")
            Exit Sub
        End If
        ' The query is built in the shared variable sql rather than a local, so its previous
        ' content is overwritten.
        sql = "SELECT * FROM ServidorGS"
        sql = sql & " WHERE Servidor <> -1"
        sql = sql & "   AND Transmisor = 1"
        sql = sql & " ORDER BY Nombre"
        bdADO = New ADOconnection
        ' The arguments name the same drive, folder and base name that make up the file checked
        ' above.
        bdACCESS = bdADO.OpenDatabase(Unidad_Servidor, "\Drasara\BasesDatos\", "DrasaraCentros", 1)
        rsServidor = New ADODB.Recordset
        rsServidor.Open(sql, bdACCESS)
        controlCombo.Items.Clear()
        While rsServidor.EOF = False
            sServidor = Trim(rsServidor.Fields("DiscoDat").Value)
            controlCombo.Items.Add(Trim(sServidor))
            rsServidor.MoveNext()
        End While
        rsServidor.Close()
        bdACCESS.Close()
        ' Matching ignores case. If nothing matches, or Unidad_OnLine is blank, no item is
        ' selected, because the earlier Clear leaves the combo without a selection.
        If Trim(Unidad_OnLine) <> "" Then
            For i = 0 To controlCombo.Items.Count - 1
                If UCase(controlCombo.Items(i).ToString) = UCase(Unidad_OnLine) Then
                    controlCombo.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
    End Sub
End Module
