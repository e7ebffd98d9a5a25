''' <summary>
''' Shared helpers for the application. They identify the user, the machine and a developer level,
''' and convert accented ANSI text either into UTF-8 byte pairs with XML escaping or into plain
''' ASCII letters. They also check date and time strings and rewrite dates between layouts, read
''' machine disk paths and next ids through the shared odbcMysql connection, and find or start
''' external programs. Ver_Maquinas_Arranque_de_Programas fills Maquina_Origen_Pgm,
''' Maquina_Destino_Pgm and Path_Arranque_Pgm, which Ejecutar_Programa_Externo reads, so it must run
''' first. Database lookups report problems as returned text starting with "ERROR", not as
''' exceptions.
''' </summary>
Module Modulos_Funciones_MIRARIX

#Region "FUNCIONES GENERALES"

    ''' <summary>
    ''' The level depends only on whether a marker file exists at a fixed local path, so it follows
    ''' the machine, not the logged-on user. With the file present the result is
    ''' USUARIO_NIVEL_DESARROLLADOR; otherwise it is -1.
    ''' </summary>
    Public Function Get_Nivel_Usuario() As Integer
        Dim i As Integer = -1

        If My.Computer.FileSystem.FileExists("c:\drasara\config\desarrollo.txt") Then
            i = USUARIO_NIVEL_DESARROLLADOR
        End If

        Get_Nivel_Usuario = i
    End Function

    Function Leer_Nombre_Usuario() As String

        Dim sName As String
        Dim iInstr As Short

        sName = My.User.Name
        If Trim(sName) = "" Then
            sName = Environment.UserName
        End If

        ' InStrRev returns 0 when there is no backslash, and the If treats 0 as False, so the
        ' whole name is returned.
        iInstr = InStrRev(sName, "\")
        If iInstr Then
            Return Mid(sName, iInstr + 1)
        Else
            Return sName
        End If

    End Function

    ''' <summary>
    ''' A failure reading the computer name gives an empty string instead of an exception, so
    ''' callers must handle "".
    ''' </summary>
    Function Leer_Nombre_Maquina() As String
        Dim sName As String

        Try
            sName = My.Computer.Name
        Catch ex As Exception
            sName = ""
        End Try

        Leer_Nombre_Maquina = sName
    End Function

    ''' <summary>
    ''' Each character with a code above 127 becomes two characters whose codes equal the UTF-8
    ''' bytes of that letter, so the text reads as UTF-8 once written out one byte per character.
    ''' For example, á (225) becomes Chr(195) &amp; Chr(161). Codes up to 127 pass unchanged,
    ''' unmapped high codes become a space, and the result is then XML-escaped by
    ''' FormatearCaracteresRaros.
    ''' </summary>
    Function ANSI_To_UTF8(ByVal sAnsi As String) As String

        Dim sUTF8, sAnsi_aux As String
        ' The counters are Short, so input is limited to 32767 characters; a longer string
        ' overflows when its length is assigned to iLongAnsi.
        Dim i, iLongAnsi As Short
        Dim iAsc As Short

        sUTF8 = ""
        iLongAnsi = Len(sAnsi)
        For i = 1 To iLongAnsi
            ' Asc gives the code in the current ANSI code page, so the Case values below are codes
            ' of that page; on a different page the same letters would carry other codes.
            iAsc = Asc(Mid(sAnsi, i, 1))
            If iAsc > 127 Then
                Select Case iAsc
                    Case 225 'á
                        sUTF8 = sUTF8 & Chr(195) & Chr(161)
                    Case 233 'é
                        sUTF8 = sUTF8 & Chr(195) & Chr(169)
                    Case 237 'í
                        sUTF8 = sUTF8 & Chr(195) & Chr(173)
                    Case 243 'ó
                        sUTF8 = sUTF8 & Chr(195) & Chr(179)
                    Case 250 'ú
                        sUTF8 = sUTF8 & Chr(195) & Chr(186)
                    Case 241 'ñ
                        sUTF8 = sUTF8 & Chr(195) & Chr(177)
                    Case 209 'Ñ
                        sUTF8 = sUTF8 & Chr(195) & Chr(145)
                    Case 193 'Á
                        sUTF8 = sUTF8 & Chr(195) & Chr(129)
                    Case 201 'É
                        sUTF8 = sUTF8 & Chr(195) & Chr(137)
                    Case 205 'Í
                        sUTF8 = sUTF8 & Chr(195) & Chr(141)
                    Case 211 'Ó
                        sUTF8 = sUTF8 & Chr(195) & Chr(147)
                    Case 218 'Ú
                        sUTF8 = sUTF8 & Chr(195) & Chr(154)
                    Case 231 'ç
                        sUTF8 = sUTF8 & Chr(195) & Chr(167)
                    Case 199 'Ç
                        sUTF8 = sUTF8 & Chr(195) & Chr(135)
                    ' ª, º and ´ (180) lie below 192 in Latin-1, so their UTF-8 form starts with
                    ' 194 instead of 195.
                    Case 170  'ª femenin
                        sUTF8 = sUTF8 & Chr(194) & Chr(170)
                    Case 186 'º masculin 
                        sUTF8 = sUTF8 & Chr(194) & Chr(186)
                    Case 228 ' ä
                        sUTF8 = sUTF8 & Chr(195) & Chr(164)
                    Case 235 ' ë
                        sUTF8 = sUTF8 & Chr(195) & Chr(171)
                    Case 239 ' ï
                        sUTF8 = sUTF8 & Chr(195) & Chr(175)
                    Case 246 ' ö
                        sUTF8 = sUTF8 & Chr(195) & Chr(182)
                    Case 252 ' ü
                        sUTF8 = sUTF8 & Chr(195) & Chr(188)
                    Case 196 'Ä
                        sUTF8 = sUTF8 & Chr(195) & Chr(132)
                    Case 203 'Ë
                        sUTF8 = sUTF8 & Chr(195) & Chr(139)
                    Case 207 'Ï
                        sUTF8 = sUTF8 & Chr(195) & Chr(143)
                    Case 214 'Ö
                        sUTF8 = sUTF8 & Chr(195) & Chr(150)
                    Case 220 'Ü
                        sUTF8 = sUTF8 & Chr(195) & Chr(156)
                    Case 224 'à
                        sUTF8 = sUTF8 & Chr(195) & Chr(160)
                    Case 232 'è
                        sUTF8 = sUTF8 & Chr(195) & Chr(168)
                    Case 236 'ì
                        sUTF8 = sUTF8 & Chr(195) & Chr(172)
                    Case 242 'ò
                        sUTF8 = sUTF8 & Chr(195) & Chr(178)
                    Case 249 'ù
                        sUTF8 = sUTF8 & Chr(195) & Chr(185)
                    Case 192 'À
                        sUTF8 = sUTF8 & Chr(195) & Chr(128)
                    Case 200 'È
                        sUTF8 = sUTF8 & Chr(195) & Chr(136)
                    Case 204 'Ì
                        sUTF8 = sUTF8 & Chr(195) & Chr(140)
                    Case 210 'Ò
                        sUTF8 = sUTF8 & Chr(195) & Chr(146)
                    Case 217 'Ù
                        sUTF8 = sUTF8 & Chr(195) & Chr(153)
                    Case 226 'â
                        sUTF8 = sUTF8 & Chr(195) & Chr(162)
                    Case 234 'ê
                        sUTF8 = sUTF8 & Chr(195) & Chr(170)
                    Case 238 'î
                        sUTF8 = sUTF8 & Chr(195) & Chr(174)
                    Case 244 'ô
                        sUTF8 = sUTF8 & Chr(195) & Chr(180)
                    Case 251 'û
                        sUTF8 = sUTF8 & Chr(195) & Chr(187)
                    Case 194 'Â
                        sUTF8 = sUTF8 & Chr(195) & Chr(130)
                    Case 202 'Ê
                        sUTF8 = sUTF8 & Chr(195) & Chr(138)
                    Case 206 'Î
                        sUTF8 = sUTF8 & Chr(195) & Chr(142)
                    Case 212 'Ô
                        sUTF8 = sUTF8 & Chr(195) & Chr(148)
                    Case 219 'Û
                        sUTF8 = sUTF8 & Chr(195) & Chr(155)
                    Case 180 '´
                        sUTF8 = sUTF8 & Chr(194) & Chr(180)

                    Case 227 'ã
                        sUTF8 = sUTF8 & Chr(195) & Chr(163)
                    Case 245 'õ
                        sUTF8 = sUTF8 & Chr(195) & Chr(181)
                    Case 195 'Ã
                        sUTF8 = sUTF8 & Chr(195) & Chr(131)
                    Case 213 'Õ
                        sUTF8 = sUTF8 & Chr(195) & Chr(149)

                    ' š, Ÿ, ˆ and Š lie outside Latin-1, so their UTF-8 lead byte is 197 or 203
                    ' instead of 195; for example š encodes as 197 161.
                    Case 154 'š
                        sUTF8 = sUTF8 & Chr(197) & Chr(161)
                    Case 159 'Ÿ
                        sUTF8 = sUTF8 & Chr(197) & Chr(184)
                    Case 221 'Ý
                        sUTF8 = sUTF8 & Chr(195) & Chr(157)

                    Case 253 'ý
                        sUTF8 = sUTF8 & Chr(195) & Chr(189)
                    Case 255 'ÿ
                        sUTF8 = sUTF8 & Chr(195) & Chr(191)

                    Case 136 'ˆ
                        sUTF8 = sUTF8 & Chr(203) & Chr(134)
                    Case 138 'Š
                        sUTF8 = sUTF8 & Chr(197) & Chr(160)
                    ' Any other high code, for example the euro sign at 128 or code 160, becomes a
                    ' single space, so no unmapped byte reaches the output.
                    Case Else
                        sUTF8 = sUTF8 & " "
                End Select
            Else
                ' Codes 0 to 127 are ASCII, whose UTF-8 form is the same single byte.
                sUTF8 = sUTF8 & Chr(iAsc)
            End If
        Next i

        ' Escaping runs after encoding. The five characters it replaces are all ASCII, so the
        ' two-character sequences built above pass through unchanged.
        sUTF8 = FormatearCaracteresRaros(sUTF8)
        ANSI_To_UTF8 = sUTF8

    End Function

    ''' <summary>
    ''' Replaces &amp;, &lt;, &gt;, the apostrophe and the double quote with their XML entities in
    ''' five passes. Each pass scans the previous pass's output, so "a&lt;b &amp; c" becomes
    ''' "a&amp;lt;b &amp;amp; c".
    ''' </summary>
    Public Function FormatearCaracteresRaros(ByVal sTexto As String) As String

        Dim sFinal As String

        Dim sTextoTmp As String
        ' Positions are Short, so text of 32767 characters or more cannot be scanned.
        Dim iposIni As Short
        Dim iPos As Short

        sFinal = ""

        sTextoTmp = sTexto
        iposIni = 1
        ' The & pass must come first. Otherwise the & in every &lt;, &gt;, &apos; and &quot; made
        ' later would be escaped again into &amp;lt; and so on.
        iPos = InStr(sTexto, "&")
        While iPos

            ' Copies the text between the previous match and this one, then the entity. iposIni
            ' then moves just past the matched character, so the next slice starts after it.
            sFinal = sFinal & Mid(sTextoTmp, iposIni, iPos - iposIni) & "&amp;"

            iposIni = iPos + 1
            iPos = InStr(iPos + 1, sTextoTmp, "&")
        End While
        ' Appends the tail after the last match, or the whole text when there was none. Mid with a
        ' start past the end returns "".
        sFinal = sFinal & Mid(sTextoTmp, iposIni)

        ' The finished pass becomes the input of the next one, and the accumulator and start
        ' position are reset.
        sTextoTmp = sFinal
        sFinal = ""
        iposIni = 1

        iPos = InStr(sTextoTmp, "<")
        While iPos

            sFinal = sFinal & Mid(sTextoTmp, iposIni, iPos - iposIni) & "&lt;"

            iposIni = iPos + 1
            iPos = InStr(iPos + 1, sTextoTmp, "<")
        End While
        sFinal = sFinal & Mid(sTextoTmp, iposIni)

        sTextoTmp = sFinal
        sFinal = ""
        iposIni = 1

        iPos = InStr(sTextoTmp, ">")
        While iPos

            sFinal = sFinal & Mid(sTextoTmp, iposIni, iPos - iposIni) & "&gt;"

            iposIni = iPos + 1
            iPos = InStr(iPos + 1, sTextoTmp, ">")
        End While
        sFinal = sFinal & Mid(sTextoTmp, iposIni)

        sTextoTmp = sFinal
        sFinal = ""
        iposIni = 1

        iPos = InStr(sTextoTmp, "'")
        While iPos

            sFinal = sFinal & Mid(sTextoTmp, iposIni, iPos - iposIni) & "&apos;"

            iposIni = iPos + 1
            iPos = InStr(iPos + 1, sTextoTmp, "'")
        End While
        sFinal = sFinal & Mid(sTextoTmp, iposIni)

        sTextoTmp = sFinal
        sFinal = ""
        iposIni = 1

        iPos = InStr(sTextoTmp, Chr(34))
        While iPos

            sFinal = sFinal & Mid(sTextoTmp, iposIni, iPos - iposIni) & "&quot;"

            iposIni = iPos + 1
            iPos = InStr(iPos + 1, sTextoTmp, Chr(34))
        End While
        sFinal = sFinal & Mid(sTextoTmp, iposIni)


        FormatearCaracteresRaros = sFinal

    End Function

    ''' <summary>
    ''' Reduces text to basic ASCII. Accented letters lose their accents (é to e, Ñ to N); the
    ''' apostrophe, ª, º, ´ and ˆ are dropped; other high codes become spaces. Spaces are then
    ''' either all removed or tidied, depending on bQuitarTodosBlancos. For example "Peña-Ruíz's"
    ''' with False becomes "Pena Ruizs", and "Pe ña" with True becomes "Pena".
    ''' </summary>
    Function DejarCaracteresBasicos(ByVal sAnsi As String, ByVal bQuitarTodosBlancos As Boolean) As String

        ' letras, numeros y simbolos en ANSI, que son caracteres validos
        Dim sAnsiFinal As String
        Dim i As Integer
        Dim iLongAnsi As Integer
        Dim iAsc As Integer

        sAnsiFinal = ""
        iLongAnsi = Len(sAnsi)
        For i = 1 To iLongAnsi
            iAsc = Asc(Mid(sAnsi, i, 1))
            ' The apostrophe (39) is let into the Select so it can be dropped; all other ASCII
            ' characters are copied unchanged in the Else branch.
            If iAsc > 127 Or iAsc = 39 Then
                Select Case iAsc
                    Case 39 ' '
                        sAnsiFinal = sAnsiFinal 'pa no dar la vara con el polypapel de los charlines.. 
                    Case 225 'á
                        sAnsiFinal = sAnsiFinal & "a"
                    Case 233 'é
                        sAnsiFinal = sAnsiFinal & "e"
                    Case 237 'í
                        sAnsiFinal = sAnsiFinal & "i"
                    Case 243 'ó
                        sAnsiFinal = sAnsiFinal & "o"
                    Case 250 'ú
                        sAnsiFinal = sAnsiFinal & "u"
                    Case 241 'ñ
                        sAnsiFinal = sAnsiFinal & "n"
                    Case 209 'Ñ
                        sAnsiFinal = sAnsiFinal & "N"
                    Case 193 'Á
                        sAnsiFinal = sAnsiFinal & "A"
                    Case 201 'É
                        sAnsiFinal = sAnsiFinal & "E"
                    Case 205 'Í
                        sAnsiFinal = sAnsiFinal & "I"
                    Case 211 'Ó
                        sAnsiFinal = sAnsiFinal & "O"
                    Case 218 'Ú
                        sAnsiFinal = sAnsiFinal & "U"
                    Case 231 'ç
                        sAnsiFinal = sAnsiFinal & "c"
                    Case 199 'Ç
                        sAnsiFinal = sAnsiFinal & "C"
                    Case 170  'ª femenin
                        sAnsiFinal = sAnsiFinal
                    Case 186 'º masculin 
                        sAnsiFinal = sAnsiFinal
                    Case 228 ' ä
                        sAnsiFinal = sAnsiFinal & "a"
                    Case 235 ' ë
                        sAnsiFinal = sAnsiFinal & "e"
                    Case 239 ' ï
                        sAnsiFinal = sAnsiFinal & "i"
                    Case 246 ' ö
                        sAnsiFinal = sAnsiFinal & "o"
                    Case 252 ' ü
                        sAnsiFinal = sAnsiFinal & "u"
                    Case 196 'Ä
                        sAnsiFinal = sAnsiFinal & "A"
                    Case 203 'Ë
                        sAnsiFinal = sAnsiFinal & "E"
                    Case 207 'Ï
                        sAnsiFinal = sAnsiFinal & "I"
                    Case 214 'Ö
                        sAnsiFinal = sAnsiFinal & "O"
                    Case 220 'Ü
                        sAnsiFinal = sAnsiFinal & "U"
                    Case 224 'à
                        sAnsiFinal = sAnsiFinal & "a"
                    Case 232 'è
                        sAnsiFinal = sAnsiFinal & "e"
                    Case 236 'ì
                        sAnsiFinal = sAnsiFinal & "i"
                    Case 242 'ò
                        sAnsiFinal = sAnsiFinal & "o"
                    Case 249 'ù
                        sAnsiFinal = sAnsiFinal & "u"
                    Case 192 'À
                        sAnsiFinal = sAnsiFinal & "A"
                    Case 200 'È
                        sAnsiFinal = sAnsiFinal & "E"
                    Case 204 'Ì
                        sAnsiFinal = sAnsiFinal & "I"
                    Case 210 'Ò
                        sAnsiFinal = sAnsiFinal & "O"
                    Case 217 'Ù
                        sAnsiFinal = sAnsiFinal & "U"
                    Case 226 'â
                        sAnsiFinal = sAnsiFinal & "a"
                    Case 234 'ê
                        sAnsiFinal = sAnsiFinal & "e"
                    Case 238 'î
                        sAnsiFinal = sAnsiFinal & "i"
                    Case 244 'ô
                        sAnsiFinal = sAnsiFinal & "o"
                    Case 251 'û
                        sAnsiFinal = sAnsiFinal & "u"
                    Case 194 'Â
                        sAnsiFinal = sAnsiFinal & "A"
                    Case 202 'Ê
                        sAnsiFinal = sAnsiFinal & "E"
                    Case 206 'Î
                        sAnsiFinal = sAnsiFinal & "I"
                    Case 212 'Ô
                        sAnsiFinal = sAnsiFinal & "O"
                    Case 219 'Û
                        sAnsiFinal = sAnsiFinal & "U"
                    Case 180 '´
                        sAnsiFinal = sAnsiFinal

                    Case 227 'ã
                        sAnsiFinal = sAnsiFinal & "a"
                    Case 245 'õ
                        sAnsiFinal = sAnsiFinal & "o"
                    Case 195 'Ã
                        sAnsiFinal = sAnsiFinal & "A"
                    Case 213 'Õ
                        sAnsiFinal = sAnsiFinal & "O"

                    Case 154 'š
                        sAnsiFinal = sAnsiFinal & "s"
                    Case 159 'Ÿ
                        sAnsiFinal = sAnsiFinal & "Y"
                    Case 221 'Ý
                        sAnsiFinal = sAnsiFinal & "Y"

                    Case 253 'ý
                        sAnsiFinal = sAnsiFinal & "y"
                    Case 255 'ÿ
                        sAnsiFinal = sAnsiFinal & "y"

                    Case 136 'ˆ
                        sAnsiFinal = sAnsiFinal
                    Case 138 'Š
                        sAnsiFinal = sAnsiFinal & "S"

                    Case 96 '`
                        sAnsiFinal = sAnsiFinal

                    ' An unmapped high code becomes a space, which the space step below then
                    ' removes or merges with neighbouring spaces.
                    Case Else
                        sAnsiFinal = sAnsiFinal & " "
                End Select
            Else
                sAnsiFinal = sAnsiFinal & Chr(iAsc)
            End If
        Next i

        ' With True, only the space character is removed, so dashes stay. With False, dashes turn
        ' into spaces and runs of spaces shrink to one.
        If bQuitarTodosBlancos Then
            sAnsiFinal = QuitarTodosLosBlancos(sAnsiFinal)
        Else
            sAnsiFinal = QuitarBlancosSobrantes(sAnsiFinal)
        End If

        DejarCaracteresBasicos = sAnsiFinal

    End Function

    ''' <summary>
    ''' Dashes become spaces and every run of spaces is reduced to one: "A - B" becomes "A B".
    ''' </summary>
    Function QuitarBlancosSobrantes(ByVal sTexto As String) As String

        Dim sFinal As String

        sFinal = Replace(sTexto, "-", " ")
        ' One Replace only halves runs: four spaces become two and three become two, so the loop
        ' repeats until no double space is left.
        sFinal = Replace(sFinal, "  ", " ")
        Do While InStr(sFinal, "  ") > 0
            sFinal = Replace(sFinal, "  ", " ")
        Loop

        Return sFinal
    End Function

    ''' <summary>
    ''' Removes only the space character; tabs and dashes are kept.
    ''' </summary>
    Function QuitarTodosLosBlancos(ByVal sTexto As String) As String
        Return Replace(sTexto, " ", "")
    End Function

    ''' <summary>
    ''' Positions used for each layout: DMA 8 = DDMMAAAA, DMA 10 = DD-MM-AAAA, AMD 8 = AAAAMMDD, AMD
    ''' 10 = AAAA-MM-DD, MA 6 = MMAAAA, MA 7 = MM-AAAA. At separator positions "-" or sSeparador is
    ''' accepted.
    ''' </summary>
    Function Fecha_Correcta(ByVal bAdmiteSoloAño As Boolean, ByVal sTitulo As String, ByVal sFecha As String, ByVal sFormato As String, ByVal iLong As Integer, ByVal sSeparador As String, ByVal bMensaje As Boolean) As Boolean
        'sSeparador                 "", "-", "/"
        'bAdmiteSoloAño
        ' iLong = 4 Solo Año
        '   Formatos AMD y DMA
        ' iLong = 8 sin separadores
        ' iLong = 10 con GUIONES
        '   Formato MA
        ' iLong = 6 MesAño
        ' iLong = 7 MesGUIONAño
        Const AÑO_MES_DIA As String = "AMD"
        Const DIA_MES_AÑO As String = "DMA"
        Const MES_AÑO As String = "MA"

        ' The layout chosen from sFormato and iLong fills these positions. Any pair not listed
        ' leaves them all at 0.
        Dim iPosAno, iPosMes, iPosDia As Short
        Dim iGuion1, iGuion2 As Short

        Dim bCorrecto As Boolean

        Dim iAnoTmp As Short
        Dim iResto As Short
        Dim bSalir As Boolean
        bCorrecto = False

        ' A four-character value ends the check early only when bAdmiteSoloAño is set and the
        ' value is either not numeric (rejected) or numeric and above 1900 (accepted). A year such
        ' as "1850", or any four characters when years alone are not allowed, falls through to the
        ' full check and then fails its length or layout test.
        If Len(sFecha) = 4 Then
            'controlamos que sea numerico y mayor de
            ' Milenio
            If bAdmiteSoloAño Then
                If Not IsNumeric(sFecha) Then
                    If bMensaje Then
                        MsgBox("SI ESTÁ INTENTANDO METER UN AÑO EN " & Trim(sTitulo) & " DEBE HACERLO CON 4 CARACTERES", MsgBoxStyle.Critical, "")
                    End If
                    bCorrecto = False
                    bSalir = True
                ElseIf CInt(sFecha) > 1900 Then
                    bCorrecto = True
                    bSalir = True
                End If
            End If
        End If


        If bSalir = False Then

            ' An unknown sFormato, or an iLong not valid for it, leaves iPosMes at 0. If the
            ' length still matches, the "INCORRECTA" message is shown.
            Select Case sFormato
                Case DIA_MES_AÑO
                    Select Case iLong
                        Case 8
                            iPosDia = 1
                            iPosMes = 3
                            iPosAno = 5
                            iGuion1 = 0
                            iGuion2 = 0

                        Case 10
                            iPosDia = 1
                            iPosMes = 4
                            iPosAno = 7
                            iGuion1 = 3
                            iGuion2 = 6
                    End Select

                Case AÑO_MES_DIA
                    Select Case iLong
                        Case 8
                            iPosDia = 7
                            iPosMes = 5
                            iPosAno = 1
                            iGuion1 = 0
                            iGuion2 = 0

                        Case 10
                            iPosDia = 9
                            iPosMes = 6
                            iPosAno = 1
                            iGuion1 = 5
                            iGuion2 = 8
                    End Select

                Case MES_AÑO
                    Select Case iLong
                        Case 6
                            iPosDia = 0
                            iPosMes = 1
                            iPosAno = 3
                            iGuion1 = 0
                            iGuion2 = 0

                        Case 7
                            iPosDia = 0
                            iPosMes = 1
                            iPosAno = 4
                            iGuion1 = 3
                            iGuion2 = 0
                    End Select

            End Select

            bCorrecto = False
            ' Length is checked before anything else, and the message quotes the expected count,
            ' for example 10 for DD-MM-AAAA.
            If Not (Len(sFecha) = iLong) Then
                If bMensaje Then
                    MsgBox("DEBE INTRODUCIR LA " & Trim(sTitulo) & " CON " & Trim(iLong) & " CARACTERES", MsgBoxStyle.Critical, "")
                End If
            ElseIf iPosMes = 0 Then
                If bMensaje Then
                    MsgBox(sTitulo & " INCORRECTA", MsgBoxStyle.Critical, "")
                End If
            Else
                ' The separator positions must hold "-" or sSeparador. Mid returns one character
                ' here, so an empty sSeparador never matches and only "-" is accepted.
                If iGuion1 > 0 Then
                    If Not Mid(sFecha, iGuion1, 1) = "-" AndAlso Not Mid(sFecha, iGuion1, 1) = sSeparador Then
                        If bMensaje Then
                            MsgBox(sTitulo & " INCORRECTA", MsgBoxStyle.Critical, "")
                        End If
                        GoTo SALIR
                    End If
                End If
                If iGuion2 > 0 Then
                    If Not Mid(sFecha, iGuion2, 1) = "-" AndAlso Not Mid(sFecha, iGuion2, 1) = sSeparador Then
                        If bMensaje Then
                            MsgBox(sTitulo & " INCORRECTA", MsgBoxStyle.Critical, "")
                        End If
                        GoTo SALIR
                    End If
                End If
                ' Month and day are compared as two-character strings, not numbers. A month must
                ' be exactly one of the listed pairs, so "13" or "1a" matches no Case and leaves
                ' bCorrecto False. The year digits are read only for the 29th of February.
                Select Case Mid(sFecha, iPosMes, 2)
                    Case "01", "03", "05", "07", "08", "10", "12"
                        ' MA layouts set iPosDia to 0, so any listed month is enough for them.
                        If iPosDia > 0 Then
                            If Mid(sFecha, iPosDia, 2) >= "01" And _
                            Mid(sFecha, iPosDia, 2) <= "31" Then
                                bCorrecto = True
                            End If
                        Else
                            bCorrecto = True
                        End If
                    Case "04", "06", "09", "11"
                        If iPosDia > 0 Then
                            If Mid(sFecha, iPosDia, 2) >= "01" And _
                            Mid(sFecha, iPosDia, 2) <= "30" Then
                                bCorrecto = True
                            End If
                        Else
                            bCorrecto = True
                        End If
                    Case "02"
                        If iPosDia > 0 Then
                            ' In February, day "29" is accepted only when the year is divisible by
                            ' 4. Every other day from "01" to "28" is accepted without a year check.
                            If Mid(sFecha, iPosDia, 2) >= "01" And Mid(sFecha, iPosDia, 2) < "30" Then
                                If Mid(sFecha, iPosDia, 2) = "29" Then
                                    ' iResto starts at 1, so a non-numeric year rejects the 29th.
                                    ' For "29022024", 2024 Mod 4 = 0 and the date is accepted; for
                                    ' "29022023" the remainder is 3 and it is rejected.
                                    iResto = 1
                                    If IsNumeric(Trim(Mid(sFecha, iPosAno, 4))) Then
                                        iAnoTmp = Trim(Mid(sFecha, iPosAno, 4))
                                        iResto = iAnoTmp Mod 4
                                    End If
                                    'bisiesto
                                    If iResto = 0 Then
                                        bCorrecto = True
                                    End If
                                Else
                                    bCorrecto = True
                                End If
                            End If
                        Else
                            bCorrecto = True
                        End If
                End Select
                ' One message covers every day or month failure, and it is shown only when
                ' bMensaje is set.
                If Not bCorrecto Then
                    If bMensaje Then
                        MsgBox(sTitulo & " INCORRECTA", MsgBoxStyle.Critical, "")
                    End If
                End If
            End If
' The separator checks jump here with bCorrecto still False; their message has already been shown.
SALIR:
        End If
        Return bCorrecto
    End Function

    ''' <summary>
    ''' Expects HHMM, for example "0930". Text that is not digits is refused with the format
    ''' message. Unlike Fecha_Correcta, the message is always shown on failure.
    ''' </summary>
    Public Function Hora_Correcta(ByVal sHora As String) As Boolean

        Dim sMensaje As String = ""
        Dim bEsHoraCorrecta As Boolean = False

        ' A wrong length gives the format message. For example "930" fails here and needs to be
        ' "0930".
        If (Len(sHora) <> 4) Then
            bEsHoraCorrecta = False
            sMensaje = "LA HORA DEBE DE TENER 4 DÍGITOS. FORMATO HHMM"
        ElseIf Not IsNumeric(Mid(sHora, 1, 2)) OrElse Not IsNumeric(Mid(sHora, 3, 2)) Then
            sMensaje = "LA HORA DEBE DE TENER 4 DÍGITOS. FORMATO HHMM"
        Else
            ' The hour must be 00 to 23 and the minutes 00 to 59, so "2400" gives the hour message
            ' and "0960" gives the minutes message.
            If (CInt(Mid(sHora, 1, 2)) > 23) Then
                sMensaje = "LA HORA NO PUEDE SER MAYOR DE 23"
            Else
                If (CInt(Mid(sHora, 3, 2)) > 59) Then
                    sMensaje = "LOS MINUTOS NO PUEDEN SER MAYOR DE 59"
                Else
                    bEsHoraCorrecta = True
                End If
            End If
        End If

        If bEsHoraCorrecta = False Then
            MsgBox(sMensaje, MsgBoxStyle.Exclamation, Nothing)
        End If

        Return bEsHoraCorrecta

    End Function

    ''' <summary>
    ''' Cuts day, month and year from fixed positions of the source layout and joins them in the
    ''' destination layout. For example "25-12-2023" from "D-M-A" to "AMD" gives "20231225". The
    ''' source is not checked, so callers usually run Fecha_Correcta first.
    ''' </summary>
    Function Formatear_Fechas(ByVal sFechaOrigen As String, ByVal sFormatOrigen As String, ByVal sFormatDestino As String) As String

        Dim sAño As String = ""
        Dim sMes As String = ""
        Dim sDia As String = ""
        Dim sFechaFinal As String = ""

        If sFechaOrigen = "" Then
            Return ""
        End If

        ' Four characters are taken to be a bare year and returned unchanged whatever the formats,
        ' matching the year-only case of Fecha_Correcta.
        If Len(sFechaOrigen) = 4 Then
            Return sFechaOrigen
        End If

        ' An unknown source layout leaves all parts empty. "D.M.A" exists only as a source, so as
        ' a destination, like any unknown one, it gives "".
        Select Case sFormatOrigen
            Case "AMD"
                sDia = Mid(sFechaOrigen, 7, 2)
                sMes = Mid(sFechaOrigen, 5, 2)
                sAño = Mid(sFechaOrigen, 1, 4)
            Case "DMA"
                sDia = Mid(sFechaOrigen, 1, 2)
                sMes = Mid(sFechaOrigen, 3, 2)
                sAño = Mid(sFechaOrigen, 5, 4)
            Case "A-M-D", "A/M/D"
                sDia = Mid(sFechaOrigen, 9, 2)
                sMes = Mid(sFechaOrigen, 6, 2)
                sAño = Mid(sFechaOrigen, 1, 4)
            Case "D-M-A", "D/M/A", "D.M.A"
                sDia = Mid(sFechaOrigen, 1, 2)
                sMes = Mid(sFechaOrigen, 4, 2)
                sAño = Mid(sFechaOrigen, 7, 4)
        End Select

        Select Case sFormatDestino
            Case "AMD"
                sFechaFinal = sAño & sMes & sDia
            Case "DMA"
                sFechaFinal = sDia & sMes & sAño

            Case "A-M-D"
                sFechaFinal = sAño & "-" & sMes & "-" & sDia
            Case "D-M-A"
                sFechaFinal = sDia & "-" & sMes & "-" & sAño

            Case "A/M/D"
                sFechaFinal = sAño & "/" & sMes & "/" & sDia
            Case "D/M/A"
                sFechaFinal = sDia & "/" & sMes & "/" & sAño
        End Select

        Formatear_Fechas = sFechaFinal
    End Function

    ''' <summary>
    ''' Reads the single column named by sDisco from Maquinas for one machine: by nbMaquina when
    ''' idMaquina is 0, otherwise by idMaquina. It returns the trimmed value, an "ERROR." text when
    ''' the row is missing or the field is null, or "" when the query fails. Callers test the first
    ''' five characters for "ERROR".
    ''' </summary>
    Function GetDiscoFromMaquina(ByVal idMaquina As Integer, ByVal nbMaquina As String, ByVal sDisco As String) As String

        Dim sqltmp As String
        Dim sClaseTMP As DataTable
        Dim da_sqlTMP As Odbc.OdbcDataAdapter


        Dim sRetorno As String = ""

        If idMaquina = 0 Then
            ' ODBC binds parameters by position, so the single ? receives the one value added
            ' below; the "@nbMaquina" name does not place it.
            sqltmp = "SELECT " & sDisco & " FROM Maquinas WHERE nbMaquina = ?"
        Else
            sqltmp = "SELECT " & sDisco & " FROM Maquinas WHERE idMaquina = " & Trim(idMaquina)
        End If

        sClaseTMP = New DataTable
        Try
            ' Fill opens the shared odbcMysql connection if it is closed and returns it to that
            ' state afterwards.
            da_sqlTMP = New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            If idMaquina = 0 Then
                da_sqlTMP.SelectCommand.Parameters.AddWithValue("@nbMaquina", Trim(nbMaquina))
            End If
            da_sqlTMP.Fill(sClaseTMP)
            da_sqlTMP.Dispose()
        Catch SqlExc As Exception
            ' After the message, GoTo skips the result handling, so sRetorno stays "".
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & SqlExc.ToString)
            GoTo FIN
        End Try
        da_sqlTMP = Nothing

        If sClaseTMP.Rows.Count > 0 Then
            ' The null test uses the column name and the read uses index 0; these are the same
            ' field, because the query selects one column.
            If IsDBNull(sClaseTMP.Rows(0).Item(sDisco)) Then
                sRetorno = "ERROR. El campo " & sDisco & " tiene un valor nulo"
            Else
                sRetorno = Trim(sClaseTMP.Rows(0).Item(0))
            End If
        Else
            ' The message names nbMaquina even when the lookup was by idMaquina.
            sRetorno = "ERROR. No encuentra la máquina " & nbMaquina & " en la BB.DD. MySQL"
        End If

        sClaseTMP = Nothing
FIN:

        Return sRetorno

    End Function

    ''' <summary>
    ''' Returns the Id of the first process whose name matches sProceso, ignoring case, or -1 when
    ''' none does. ProcessName carries no ".exe" extension, so callers pass the bare name.
    ''' </summary>
    Function Comprobar_Proceso_Ejecutandose(ByVal sProceso As String) As Integer

        Dim piProcessId As Integer = -1
        Dim sProcesoNext As String

        ' GetProcesses gives a snapshot in no set order, so with several instances running, any
        ' one of them may be returned.
        For Each p As Process In Process.GetProcesses
            If p IsNot Nothing Then
                sProcesoNext = UCase(p.ProcessName)
                If sProcesoNext = UCase(sProceso) OrElse sProcesoNext = UCase(sProceso) & ".exe" Then
                    piProcessId = p.Id
                    Exit For
                End If
            End If
        Next

        Comprobar_Proceso_Ejecutandose = piProcessId

    End Function

    ''' <summary>
    ''' Returns MAX(sCampoID) + 1 over sTabla, limited by sWhere when that is given; sWhere is raw
    ''' SQL without the WHERE keyword. An empty table, a null maximum or a failed query gives 1. For
    ''' example, a maximum of 41 gives 42.
    ''' </summary>
    Public Function Sacar_Maximo_id_Tabla(ByVal sTabla As String, ByVal sCampoID As String, ByVal sWhere As String) As Integer

        Dim sqltmp As String
        Dim tablaTMP As DataTable
        Dim da_sqlTMP As Odbc.OdbcDataAdapter

        Dim iRetorno As Integer = 1

        sqltmp = "SELECT MAX(" & sCampoID & ") FROM " & sTabla
        If sWhere <> "" Then
            sqltmp = sqltmp & " WHERE " & sWhere
        End If

        tablaTMP = New DataTable

        Try
            da_sqlTMP = New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            da_sqlTMP.Fill(tablaTMP)
            da_sqlTMP.Dispose()
        Catch SqlExc As Exception
            MsgBox(", sqltmp = " & sqltmp & ". Err: " & SqlExc.ToString)
            GoTo FIN
        End Try
        da_sqlTMP = Nothing

        If tablaTMP.Rows.Count > 0 Then
            If Not IsDBNull(tablaTMP.Rows(0).Item(0)) Then
                ' The cell is an Object, and adding 1 converts it at run time; a null was already
                ' excluded above.
                iRetorno = tablaTMP.Rows(0).Item(0) + 1
            End If
        End If

        tablaTMP = Nothing

FIN:
        Return iRetorno

    End Function

    ''' <summary>
    ''' Records the startup folder and looks up the programs disk and the update disk for the
    ''' current machine by its name in Maquina. All three are stored in module-level variables that
    ''' Ejecutar_Programa_Externo uses. Returns True only when the programs disk is non-empty and no
    ''' value starts with "ERROR".
    ''' </summary>
    Function Ver_Maquinas_Arranque_de_Programas() As Boolean

        Dim bTodoBien As Boolean = False

        DirApp = Trim(System.Windows.Forms.Application.StartupPath)

        Maquina_Origen_Pgm = GetDiscoFromMaquina(0, Maquina, "DiscoProgramas")
        Maquina_Destino_Pgm = GetDiscoFromMaquina(0, Maquina, "DiscoActualizarProgramas")
        Path_Arranque_Pgm = DirApp

        ' An empty DiscoProgramas field and a failed query both end here, because
        ' GetDiscoFromMaquina returns "" for a query error.
        If Trim(Maquina_Origen_Pgm) = "" Then
            MsgBox("ERROR. No se encuentra el Disco de programas", MsgBoxStyle.Critical, "")
        ElseIf Mid(Maquina_Origen_Pgm, 1, 5) = "ERROR" Then
            MsgBox(Maquina_Origen_Pgm, MsgBoxStyle.Critical, "")
        ElseIf Mid(Path_Arranque_Pgm, 1, 5) = "ERROR" Then
            MsgBox(Path_Arranque_Pgm, MsgBoxStyle.Critical, "")
        ElseIf Mid(Maquina_Destino_Pgm, 1, 5) = "ERROR" Then
            MsgBox(Maquina_Destino_Pgm, MsgBoxStyle.Critical, "")
        Else


            bTodoBien = True

        End If

        Return bTodoBien

    End Function

#End Region

#Region "Formatear Texto Mysql"
    ''' <summary>
    ''' Doubling each single quote lets the text sit inside a single-quoted SQL literal: "O'Neil"
    ''' becomes "O''Neil".
    ''' </summary>
    Function FormatMysqlText(ByVal sTexto As String) As String

        ' tractem les cometes simples, que donen TROÇACANYES !!

        Return Replace(sTexto, "'", "''")
    End Function
#End Region

#Region "Ejecutar Programas Externos"

    ''' <summary>
    ''' If the program is already running, it is only brought to the front. Otherwise three library
    ''' files and the executable are copied from the programs disk to the Pgm folder of the update
    ''' disk, with copy errors ignored. The executable is then started from the startup Pgm folder.
    ''' Returns True only when a new process was started; a missing executable or one already
    ''' running gives False.
    ''' </summary>
    Function Ejecutar_Programa_Externo(ByVal iOpcion As Integer, ByVal sProgramaEXE As String) As Boolean

        Dim sTexto_Llamada As String
        Dim pid As Object
        Dim DirOrigen, DirDestino, DirOrigenArranque, DirDestinoArranque As String
        Dim iProcessId As Integer

        DirOrigen = ""
        ' With an empty programs disk, DirOrigen is "", so Dir and FileCopy work with bare file
        ' names relative to the current directory.
        If Maquina_Origen_Pgm <> "" Then
            DirOrigen = Maquina_Origen_Pgm & "\"
        End If

        DirDestino = Maquina_Destino_Pgm & "\Pgm\"

        ' The test ignores case. For example, "C:\App" becomes "C:\App\Pgm\" and "C:\App\Pgm"
        ' becomes "C:\App\Pgm\", so each path ends in one Pgm folder.
        If InStr(UCase(Path_Arranque_Pgm), "\PGM") = 0 Then
            'Metemos en la dirección Actual el \pgm pq solo contiene el dir
            DirOrigenArranque = Path_Arranque_Pgm & "\Pgm\"
        Else
            DirOrigenArranque = Path_Arranque_Pgm & "\"
        End If

        Ejecutar_Programa_Externo = False

        ' Dir returns "" when the file does not exist, so the user is told to copy it and nothing
        ' is started.
        If Dir(DirOrigenArranque & sProgramaEXE & ".exe") = "" Then
            MsgBox("NO EXISTE EL PROGRAMA " & vbCr & vbCr & DirOrigenArranque & sProgramaEXE & vbCr & vbCr & "DEBE DE COPIARLO DEL SERVIDOR \pgm\puesto\")
        Else
            iProcessId = Comprobar_Proceso_Ejecutandose(sProgramaEXE)
            If iProcessId <> -1 Then
                ' AppActivate takes the process id, so the running copy gets the focus and no
                ' second instance starts.
                AppActivate(iProcessId)
            Else
                'Copiamos todas las librerías

                'Generación del XML
                If Dir(DirOrigen & "OeGenerarXml.dll") <> "" Then
                    ' A failed copy, for example a locked target file, is ignored, and the launch
                    ' goes ahead with whatever file is already in place.
                    Try
                        FileCopy(DirOrigen & "OeGenerarXml.dll", DirDestino & "OeGenerarXml.dll")
                    Catch Excepcion As Exception
                    End Try
                End If

                'DLL Generaciòn Xml para Leer y Escribir registro WEB
                If Dir(DirOrigen & "OE_DLL_XML_MYSQL.dll") <> "" Then
                    Try
                        FileCopy(DirOrigen & "OE_DLL_XML_MYSQL.dll", DirDestino & "OE_DLL_XML_MYSQL.dll")
                    Catch Excepcion As Exception
                    End Try
                End If

                'DLL Generaciòn Xml para Leer y Escribir registro WEB para Radio y Tv Programas
                If Dir(DirOrigen & "OE_DLL_XML_TV_PROGRAMAS_MYSQL.dll") <> "" Then
                    Try
                        FileCopy(DirOrigen & "OE_DLL_XML_TV_PROGRAMAS_MYSQL.dll", DirDestino & "OE_DLL_XML_TV_PROGRAMAS_MYSQL.dll")
                    Catch Excepcion As Exception
                    End Try
                End If


                ' The executable is copied to DirDestino while the launch below uses
                ' DirOrigenArranque; the new copy is what starts only when these two folders are
                ' the same.
                If Dir(DirOrigen & sProgramaEXE & ".exe") <> "" Then
                    Try
                        FileCopy(DirOrigen & sProgramaEXE & ".exe", DirDestino & sProgramaEXE & ".exe")
                    Catch Excepcion As Exception
                    End Try
                End If

                ' An option of -1 sends no arguments. Any other value builds one string starting
                ' with "&", for example ending in "&OPCION=3" for option 3, from the module-level
                ' server, sport code and user values.
                Select Case iOpcion
                    Case -1
                        sTexto_Llamada = ""
                    Case Else
                        sTexto_Llamada = "&SERVIDOR=" & Unidad_Servidor
                        sTexto_Llamada = sTexto_Llamada & "&DEPORTE=" & Trim(CodigoDeporte)
                        sTexto_Llamada = sTexto_Llamada & "&IDUSER=" & Trim(Nid_Usuario)
                        sTexto_Llamada = sTexto_Llamada & "&NIVELUSER=" & Trim(Nivel_Usuario)
                        sTexto_Llamada = sTexto_Llamada & "&OPCION=" & Trim(iOpcion)
                End Select

                ' Shell starts the program and returns its process id without waiting, so True is
                ' set as soon as the launch request succeeds.
                pid = Shell(DirOrigenArranque & sProgramaEXE & ".exe " & sTexto_Llamada, AppWinStyle.NormalFocus)
                Ejecutar_Programa_Externo = True

            End If
        End If

    End Function

#End Region

End Module
