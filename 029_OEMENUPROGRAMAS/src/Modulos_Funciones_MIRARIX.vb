' Shared helpers for a desktop program: they identify the user and machine, convert and escape
' text, check and reformat date and time strings, find or stop running processes, read the general
' XML settings, and fetch settings and program files over HTTP. Much of the state is shared
' variables such as paramGenerales, DiscoBase, odbcMysql, bAdobeCCInstalado and the Pgm path
' variables. LeerConfiguracionGeneral must fill paramGenerales before the download routines build
' their URLs, and the ODBC connection must be open before the table and mail routines run. The
' download helpers create a temporary folder through CrearDirectoriosNecesarios and return an
' empty string on failure. The update routines read that empty string as nothing to copy.
Imports System.Xml

Module Modulos_Funciones_MIRARIX

    ''' <summary>
    ''' Win32 lookup of a top-level window by class name and/or window title through the ANSI entry
    ''' point; it returns 0 when no window matches.
    ''' </summary>
    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer

    ''' <summary>
    ''' Module-private stream and writer used by DescargarCorreosAFichero to write the mail file;
    ''' both are closed there before the database deletion step.
    ''' </summary>
    Private stream As System.IO.Stream
    Private streamWriter As System.IO.StreamWriter

    ''' <summary>
    ''' Has only two outcomes: -1, or USUARIO_NIVEL_DESARROLLADOR when the marker file exists on
    ''' drive C. No other level from the list below is ever produced here.
    ''' </summary>
    Public Function Get_Nivel_Usuario() As Integer
        Dim sDisco As String
        Dim iNivel As Integer

        '-1   Desarrollador
        ' 0   Usuario VPN
        ' 1   Usuario Servidor
        ' 2.. Por Oficinas

        iNivel = -1

        sDisco = "c:"
        ' The drive is fixed to "c:", so the marker file is looked for on drive C only, whatever
        ' drive the program runs from.
        If My.Computer.FileSystem.FileExists(sDisco & "\drasara\config\desarrollo.txt") Then
            iNivel = USUARIO_NIVEL_DESARROLLADOR
        End If

        Return iNivel
    End Function

    ''' <summary>
    ''' Besides returning the drive, this resets the shared Maquina_Servidor_Pgm to empty and
    ''' iMaquinaconVPN to 0, so callers that read those afterwards always see the reset values.
    ''' </summary>
    Public Function Sacar_Unidad_Servidor() As String
        Dim sDisco As String 'Unidad de Bases de Datos

        sDisco = ""
        Maquina_Servidor_Pgm = ""
        iMaquinaconVPN = 0

        sDisco = "c:"

        Return sDisco
    End Function

    Public Function Leer_Nombre_Usuario() As String
        Dim sNombreUsuario As String, iPos As Short
        sNombreUsuario = My.User.Name

        If Trim(sNombreUsuario) = "" Then sNombreUsuario = Environment.UserName

        ' InStrRev finds the last backslash, so only the part after the final separator is kept; a
        ' name with no backslash is returned unchanged.
        iPos = InStrRev(sNombreUsuario, "\")
        If iPos <> 0 Then
            Leer_Nombre_Usuario = Mid(sNombreUsuario, iPos + 1)
        Else
            Leer_Nombre_Usuario = sNombreUsuario
        End If

    End Function

    ''' <summary>
    ''' Any exception while reading the machine name yields an empty string instead of propagating.
    ''' </summary>
    Public Function Leer_Nombre_Maquina() As String
        Try
            Leer_Nombre_Maquina = My.Computer.Name
        Catch ex As Exception
            Leer_Nombre_Maquina = ""
        End Try

    End Function

    ''' <summary>
    ''' The argument is ignored; the result is always the local machine name.
    ''' </summary>
    Public Function CheckIfMaquinaDefinida(nbMaquina As String) As String
        Return My.Computer.Name
    End Function

    ''' <summary>
    ''' Builds the result character by character. Characters with code 127 or below are copied as
    ''' they are. Each listed accented or symbol character is replaced by a two-character pair. Any
    ''' other code above 127 becomes a single space. The whole result then has its XML-special
    ''' characters escaped. For "año" the loop emits "a", the pair for ñ, then "o", so the length
    ''' grows from 3 to 4.
    ''' </summary>
    Public Function ANSI_To_UTF8(ByVal sAnsi As String) As String
        Dim i As Short
        Dim nCar As Short
        Dim sDestino As String
        sDestino = ""
        For i = 1 To Len(sAnsi)
            ' Asc returns the code in the current ANSI code page, so the case values below match
            ' only text held in that code page.
            nCar = Asc(Mid(sAnsi, i, 1))
            If nCar > 127 Then
                Select Case nCar
                    Case 225 'á
                        sDestino = sDestino & Chr(195) & Chr(161)
                    Case 233 'é
                        sDestino = sDestino & Chr(195) & Chr(169)
                    Case 237 'í
                        sDestino = sDestino & Chr(195) & Chr(173)
                    Case 243 'ó
                        sDestino = sDestino & Chr(195) & Chr(179)
                    Case 250 'ú
                        sDestino = sDestino & Chr(195) & Chr(186)
                    Case 241 'ñ
                        sDestino = sDestino & Chr(195) & Chr(177)
                    Case 209 'Ñ
                        sDestino = sDestino & Chr(195) & Chr(145)
                    Case 193 'Á
                        sDestino = sDestino & Chr(195) & Chr(129)
                    Case 201 'É
                        sDestino = sDestino & Chr(195) & Chr(137)
                    Case 205 'Í
                        sDestino = sDestino & Chr(195) & Chr(141)
                    Case 211 'Ó
                        sDestino = sDestino & Chr(195) & Chr(147)
                    Case 218 'Ú
                        sDestino = sDestino & Chr(195) & Chr(154)
                    Case 231 'ç
                        sDestino = sDestino & Chr(195) & Chr(167)
                    Case 199 'Ç
                        sDestino = sDestino & Chr(195) & Chr(135)
                    Case 170 'ª
                        sDestino = sDestino & Chr(194) & Chr(170)
                    Case 186 'º
                        sDestino = sDestino & Chr(194) & Chr(186)
                    Case 228 'ä
                        sDestino = sDestino & Chr(195) & Chr(164)
                    Case 235 'ë
                        sDestino = sDestino & Chr(195) & Chr(171)
                    Case 239  'ï
                        sDestino = sDestino & Chr(195) & Chr(175)
                    Case 246  'ö
                        sDestino = sDestino & Chr(195) & Chr(182)
                    Case 252  'ü
                        sDestino = sDestino & Chr(195) & Chr(188)
                    Case 196  'Ä
                        sDestino = sDestino & Chr(195) & Chr(132)
                    Case 203  'Ë
                        sDestino = sDestino & Chr(195) & Chr(139)
                    Case 207  'Ï
                        sDestino = sDestino & Chr(195) & Chr(143)
                    Case 214  'Ö
                        sDestino = sDestino & Chr(195) & Chr(150)
                    Case 220  'Ü
                        sDestino = sDestino & Chr(195) & Chr(156)
                    Case 224  'à
                        sDestino = sDestino & Chr(195) & Chr(160)
                    Case 232  'è
                        sDestino = sDestino & Chr(195) & Chr(168)
                    Case 236  'ì
                        sDestino = sDestino & Chr(195) & Chr(172)
                    Case 242  'ò
                        sDestino = sDestino & Chr(195) & Chr(178)
                    Case 249  'ù
                        sDestino = sDestino & Chr(195) & Chr(185)
                    Case 192  'À
                        sDestino = sDestino & Chr(195) & Chr(128)
                    Case 200  'È
                        sDestino = sDestino & Chr(195) & Chr(136)
                    Case 204  'Ì
                        sDestino = sDestino & Chr(195) & Chr(140)
                    Case 210  'Ò
                        sDestino = sDestino & Chr(195) & Chr(146)
                    Case 217  'Ù
                        sDestino = sDestino & Chr(195) & Chr(153)
                    Case 226  'â
                        sDestino = sDestino & Chr(195) & Chr(162)
                    Case 234  'ê
                        sDestino = sDestino & Chr(195) & Chr(170)
                    Case 238  'î
                        sDestino = sDestino & Chr(195) & Chr(174)
                    Case 244  'ô
                        sDestino = sDestino & Chr(195) & Chr(180)
                    Case 251  'û
                        sDestino = sDestino & Chr(195) & Chr(187)
                    Case 194  'Â
                        sDestino = sDestino & Chr(195) & Chr(130)
                    Case 202  'Ê
                        sDestino = sDestino & Chr(195) & Chr(138)
                    Case 206  'Î
                        sDestino = sDestino & Chr(195) & Chr(142)
                    Case 212  'Ô
                        sDestino = sDestino & Chr(195) & Chr(148)
                    Case 219  'Û
                        sDestino = sDestino & Chr(195) & Chr(155)
                    Case 180  '´
                        sDestino = sDestino & Chr(194) & Chr(180)
                    Case 227  'ã
                        sDestino = sDestino & Chr(195) & Chr(163)
                    Case 245  'õ
                        sDestino = sDestino & Chr(195) & Chr(181)
                    Case 195  'Ã
                        sDestino = sDestino & Chr(195) & Chr(131)
                    Case 213  'Õ
                        sDestino = sDestino & Chr(195) & Chr(149)
                    Case 154  'š
                        sDestino = sDestino & Chr(197) & Chr(161)
                    Case 159  'Ÿ
                        sDestino = sDestino & Chr(197) & Chr(184)
                    Case 221  'Ý
                        sDestino = sDestino & Chr(195) & Chr(157)
                    Case 253  'ý
                        sDestino = sDestino & Chr(195) & Chr(189)
                    Case 255  'ÿ
                        sDestino = sDestino & Chr(195) & Chr(191)
                    Case 136  'ˆ
                        sDestino = sDestino & Chr(203) & Chr(134)
                    Case 138  'Š
                        sDestino = sDestino & Chr(197) & Chr(160)
                    ' Unlisted high characters are not dropped but turned into a space, which
                    ' keeps word boundaries.
                    Case Else
                        sDestino = sDestino & " "
                End Select
            Else
                sDestino = sDestino & Chr(nCar)
            End If
        Next i
        ' Escaping runs after conversion, so the returned text is ready to embed in XML content or
        ' attribute values.
        sDestino = FormatearCaracteresRaros(sDestino)
        ANSI_To_UTF8 = sDestino
    End Function

    ''' <summary>
    ''' Runs five passes in a fixed order: &amp;, &lt;, &gt;, ' and the double quote. Each pass
    ''' copies the text between matches and appends the entity in place of the match. The &amp; pass
    ''' must come first so that the ampersands of entities added by later passes are not escaped
    ''' again. For "a&lt;b&amp;c" the first pass gives "a&lt;b&amp;amp;c" and the second gives
    ''' "a&amp;lt;b&amp;amp;c".
    ''' </summary>
    Public Function FormatearCaracteresRaros(sTexto As String) As String
        Dim sCadena As String, sFinal As String, iPos As Short, iPosFirst As Short

        sFinal = ""
        sCadena = sTexto
        iPosFirst = 1
        iPos = InStr(sTexto, "&")
        Do While iPos <> 0
            ' iPos - iPosFirst is the length of the stretch before the match; iPosFirst then moves
            ' one past the matched character.
            sFinal = sFinal & Mid(sCadena, iPosFirst, iPos - iPosFirst) & "&amp;"
            iPosFirst = iPos + 1
            iPos = InStr(iPos + 1, sCadena, "&")
        Loop
        ' Appends whatever follows the last match, or the whole text when there was none.
        sFinal = sFinal & Mid(sCadena, iPosFirst)

        sCadena = sFinal
        sFinal = ""
        iPosFirst = 1
        iPos = InStr(sCadena, "<")
        Do While iPos <> 0
            sFinal = sFinal & Mid(sCadena, iPosFirst, iPos - iPosFirst) & "&lt;"
            iPosFirst = iPos + 1
            iPos = InStr(iPos + 1, sCadena, "<")
        Loop
        sFinal = sFinal & Mid(sCadena, iPosFirst)

        sCadena = sFinal
        sFinal = ""
        iPosFirst = 1
        iPos = InStr(sCadena, ">")
        Do While iPos <> 0
            sFinal = sFinal & Mid(sCadena, iPosFirst, iPos - iPosFirst) & "&gt;"
            iPosFirst = iPos + 1
            iPos = InStr(iPos + 1, sCadena, ">")
        Loop
        sFinal = sFinal & Mid(sCadena, iPosFirst)

        sCadena = sFinal
        sFinal = ""
        iPosFirst = 1
        iPos = InStr(sCadena, "'")
        Do While iPos <> 0
            sFinal = sFinal & Mid(sCadena, iPosFirst, iPos - iPosFirst) & "&apos;"
            iPosFirst = iPos + 1
            iPos = InStr(iPos + 1, sCadena, "'")
        Loop
        sFinal = sFinal & Mid(sCadena, iPosFirst)

        sCadena = sFinal
        sFinal = ""
        iPosFirst = 1
        iPos = InStr(sCadena, Chr(34))
        Do While iPos <> 0
            sFinal = sFinal & Mid(sCadena, iPosFirst, iPos - iPosFirst) & "&quot;"
            iPosFirst = iPos + 1
            iPos = InStr(iPos + 1, sCadena, Chr(34))
        Loop
        sFinal = sFinal & Mid(sCadena, iPosFirst)

        FormatearCaracteresRaros = sFinal
    End Function

    ''' <summary>
    ''' Reduces text to plain ASCII. Accented letters map to their base letter. Apostrophes, ª, º, ´
    ''' and ˆ are dropped. Any other code above 127 becomes a space. The result then has either
    ''' every blank removed or runs of blanks collapsed, as bQuitarTodosBlancos chooses.
    ''' </summary>
    Public Function DejarCaracteresBasicos(ByVal sAnsi As String, bQuitarTodosBlancos As Boolean) As String
        Dim i As Integer
        Dim nCar As Integer
        Dim sDestino As String
        sDestino = ""
        For i = 1 To Len(sAnsi)
            nCar = Asc(Mid(sAnsi, i, 1))
            ' Code 39 (the apostrophe) is let into the Select only so it can be removed; the 96
            ' case is never reached because 96 is below 128 and not 39.
            If nCar > 127 Or nCar = 39 Then
                Select Case nCar
                    Case 39  '
                        sDestino = sDestino
                    Case 225 'á
                        sDestino = sDestino & "a"
                    Case 233 'é
                        sDestino = sDestino & "e"
                    Case 237 'í
                        sDestino = sDestino & "i"
                    Case 243 'ó
                        sDestino = sDestino & "o"
                    Case 250 'ú
                        sDestino = sDestino & "u"
                    Case 241 'ñ
                        sDestino = sDestino & "n"
                    Case 209 'Ñ
                        sDestino = sDestino & "N"
                    Case 193 'Á
                        sDestino = sDestino & "A"
                    Case 201 'É
                        sDestino = sDestino & "E"
                    Case 205 'Í
                        sDestino = sDestino & "I"
                    Case 211 'Ó
                        sDestino = sDestino & "O"
                    Case 218 'Ú
                        sDestino = sDestino & "U"
                    Case 231 'ç
                        sDestino = sDestino & "c"
                    Case 199 'Ç
                        sDestino = sDestino & "C"
                    Case 170 'ª
                        sDestino = sDestino
                    Case 186 'º
                        sDestino = sDestino
                    Case 228 'ä
                        sDestino = sDestino & "a"
                    Case 235 'ë
                        sDestino = sDestino & "e"
                    Case 239  'ï
                        sDestino = sDestino & "i"
                    Case 246  'ö
                        sDestino = sDestino & "o"
                    Case 252  'ü
                        sDestino = sDestino & "u"
                    Case 196  'Ä
                        sDestino = sDestino & "A"
                    Case 203  'Ë
                        sDestino = sDestino & "E"
                    Case 207  'Ï
                        sDestino = sDestino & "I"
                    Case 214  'Ö
                        sDestino = sDestino & "O"
                    Case 220  'Ü
                        sDestino = sDestino & "U"
                    Case 224  'à
                        sDestino = sDestino & "a"
                    Case 232  'è
                        sDestino = sDestino & "e"
                    Case 236  'ì
                        sDestino = sDestino & "i"
                    Case 242  'ò
                        sDestino = sDestino & "o"
                    Case 249  'ù
                        sDestino = sDestino & "u"
                    Case 192  'À
                        sDestino = sDestino & "A"
                    Case 200  'È
                        sDestino = sDestino & "E"
                    Case 204  'Ì
                        sDestino = sDestino & "I"
                    Case 210  'Ò
                        sDestino = sDestino & "O"
                    Case 217  'Ù
                        sDestino = sDestino & "U"
                    Case 226  'â
                        sDestino = sDestino & "a"
                    Case 234  'ê
                        sDestino = sDestino & "e"
                    Case 238  'î
                        sDestino = sDestino & "i"
                    Case 244  'ô
                        sDestino = sDestino & "o"
                    Case 251  'û
                        sDestino = sDestino & "u"
                    Case 194  'Â
                        sDestino = sDestino & "A"
                    Case 202  'Ê
                        sDestino = sDestino & "E"
                    Case 206  'Î
                        sDestino = sDestino & "I"
                    Case 212  'Ô
                        sDestino = sDestino & "O"
                    Case 219  'Û
                        sDestino = sDestino & "U"
                    Case 180  '´
                        sDestino = sDestino
                    Case 227  'ã
                        sDestino = sDestino & "a"
                    Case 245  'õ
                        sDestino = sDestino & "o"
                    Case 195  'Ã
                        sDestino = sDestino & "A"
                    Case 213  'Õ
                        sDestino = sDestino & "O"
                    Case 154  'š
                        sDestino = sDestino & "s"
                    Case 159  'Ÿ
                        sDestino = sDestino & "Y"
                    Case 221  'Ý
                        sDestino = sDestino & "Y"
                    Case 253  'ý
                        sDestino = sDestino & "y"
                    Case 255  'ÿ
                        sDestino = sDestino & "y"
                    Case 136  'ˆ
                        sDestino = sDestino
                    Case 138  'Š
                        sDestino = sDestino & "S"
                    Case 96  '`
                        sDestino = sDestino
                    Case Else
                        sDestino = sDestino & " "
                End Select
            Else
                sDestino = sDestino & Chr(nCar)
            End If
        Next i
        ' With True, "San Pablo" becomes "SanPablo". With False, hyphens also turn into blanks and
        ' repeated blanks collapse, so "San--Pablo" becomes "San Pablo".
        If bQuitarTodosBlancos Then
            sDestino = QuitarTodosLosBlancos(sDestino)
        Else
            sDestino = QuitarBlancosSobrantes(sDestino)
        End If

        DejarCaracteresBasicos = sDestino
    End Function

    ''' <summary>
    ''' Hyphens are turned into blanks first, so they take part in the collapsing. The loop repeats
    ''' until no double blank remains, because one Replace pass over four blanks leaves two.
    ''' </summary>
    Public Function QuitarBlancosSobrantes(sTexto As String) As String
        Dim sDestino As String
        sDestino = Replace(Replace(sTexto, "-", " "), "  ", " ")
        Do While InStr(sDestino, "  ") > 0
            sDestino = Replace(sDestino, "  ", " ")
        Loop
        QuitarBlancosSobrantes = sDestino
    End Function

    Public Function QuitarTodosLosBlancos(sTexto As String) As String
        QuitarTodosLosBlancos = Replace(sTexto, " ", "")
    End Function

    ''' <summary>
    ''' Checks sFecha against a layout picked by sFormato and iLong. The layouts are DMA or AMD with
    ''' 8 or 10 characters, and MA with 6 or 7 characters. The check covers length, separator
    ''' positions and day-in-month range. Returns True only when all checks pass. When bMensaje is
    ''' set, every failure shows a message box naming sTitulo.
    ''' </summary>
    Public Function Fecha_Correcta(bAdmiteSoloAño As Boolean, sTitulo As String, sFecha As String, sFormato As String, iLong As Integer, sSeparador As String, bMensaje As Boolean) As Boolean
        Dim iPosSep1 As Short, iPosSep2 As Short, iPosAño As Short
        Dim iPosDia As Short, iPosMes As Short, bCorrecto As Boolean

        ' A 4-character value is taken as a bare year only when bAdmiteSoloAño is set. A number
        ' above 1900 passes at once, a non-number fails, and a number of 1900 or less falls
        ' through to the normal checks, where the length test then usually rejects it.
        If Len(sFecha) = 4 Then
            If bAdmiteSoloAño Then
                If Not IsNumeric((sFecha)) Then
                    If bMensaje Then MsgBox("SI ESTÁ INTENTANDO METER UN AÑO EN " & Trim(sTitulo) & " DEBE HACERLO CON 4 CARACTERES", MsgBoxStyle.Critical, "")
                    Fecha_Correcta = False
                    Exit Function
                ElseIf CInt(sFecha) > 1900 Then
                    Fecha_Correcta = True
                    Exit Function
                End If
            End If
        End If

        ' Positions are 1-based starting points of each two-digit part (four digits for the year).
        ' For DMA with 10 characters, "DD/MM/AAAA" has the day at 1, month at 4, year at 7 and
        ' separators at 3 and 6. A position of 0 means the part is absent.
        Select Case sFormato
            Case "DMA"
                Select Case iLong
                    Case 8
                        iPosDia = 1
                        iPosMes = 3
                        iPosAño = 5
                        iPosSep1 = 0
                        iPosSep2 = 0
                    Case 10
                        iPosDia = 1
                        iPosMes = 4
                        iPosAño = 7
                        iPosSep1 = 3
                        iPosSep2 = 6
                End Select
            Case "AMD"
                Select Case iLong
                    Case 8
                        iPosDia = 7
                        iPosMes = 5
                        iPosAño = 1
                        iPosSep1 = 0
                        iPosSep2 = 0
                    Case 10
                        iPosDia = 9
                        iPosMes = 6
                        iPosAño = 1
                        iPosSep1 = 5
                        iPosSep2 = 8
                End Select
            Case "MA"
                Select Case iLong
                    Case 6
                        iPosDia = 0
                        iPosMes = 1
                        iPosAño = 3
                        iPosSep1 = 0
                        iPosSep2 = 0
                    Case 7
                        iPosDia = 0
                        iPosMes = 1
                        iPosAño = 4
                        iPosSep1 = 3
                        iPosSep2 = 0
                End Select
        End Select

        Fecha_Correcta = False

        If Len(sFecha) <> iLong Then
            If bMensaje Then MsgBox("DEBE INTRODUCIR LA " & Trim(sTitulo) & " CON " & Trim(iLong) & " CARACTERES", MsgBoxStyle.Critical, "")
        ElseIf iPosSep1 > 0 AndAlso Mid(sFecha, iPosSep1, 1) <> "-" AndAlso Mid(sFecha, iPosSep1, 1) <> sSeparador Then
            If bMensaje Then MsgBox(sTitulo & " INCORRECTA", MsgBoxStyle.Critical, "")
        ElseIf iPosSep2 > 0 AndAlso Mid(sFecha, iPosSep2, 1) <> "-" AndAlso Mid(sFecha, iPosSep2, 1) <> sSeparador Then
            If bMensaje Then MsgBox(sTitulo & " INCORRECTA", MsgBoxStyle.Critical, "")
        ElseIf iPosMes = 0 Then
            If bMensaje Then MsgBox(sTitulo & " INCORRECTA", MsgBoxStyle.Critical, "")
        Else
            bCorrecto = False
            ' Months outside 01-12 match no case, so bCorrecto stays False and the date is
            ' rejected.
            Select Case Mid(sFecha, iPosMes, 2)
                Case "01", "03", "05", "07", "08", "10", "12"
                    If iPosDia > 0 Then
                        ' The bounds are compared as strings, which works because both sides are
                        ' two characters. Month "04" with day "31" fails the 30-day group, while
                        ' day "30" passes it.
                        If Mid(sFecha, iPosDia, 2) >= "01" And Mid(sFecha, iPosDia, 2) <= "31" Then
                            bCorrecto = True
                        End If
                    Else
                        bCorrecto = True
                    End If
                Case "04", "06", "09", "11"
                    If iPosDia > 0 Then
                        If Mid(sFecha, iPosDia, 2) >= "01" And Mid(sFecha, iPosDia, 2) <= "30" Then
                            bCorrecto = True
                        End If
                    Else
                        bCorrecto = True
                    End If
                Case "02"
                    If iPosDia > 0 Then
                        ' February accepts days "01" to "29"; day "29" also needs a numeric year
                        ' divisible by 4, so a year ending in 24 passes and one ending in 23
                        ' fails.
                        If Mid(sFecha, iPosDia, 2) >= "01" And Mid(sFecha, iPosDia, 2) < "30" Then
                            If Mid(sFecha, iPosDia, 2) = "29" Then
                                If IsNumeric(Trim(Mid(sFecha, iPosAño, 4))) AndAlso CShort(Trim(Mid(sFecha, iPosAño, 4))) Mod 4 = 0 Then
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
            If Not bCorrecto Then
                If bMensaje Then MsgBox(sTitulo & " INCORRECTA", MsgBoxStyle.Critical, "")
            End If
        End If

        Fecha_Correcta = bCorrecto
    End Function

    ''' <summary>
    ''' Expects exactly four characters in HHMM form. For "0930" it returns True, and for "2400" it
    ''' fails with the hours message. On any failure it shows a warning message box itself, so
    ''' callers need not report it.
    ''' </summary>
    Public Function Hora_Correcta(sHora As String) As Boolean
        Dim sMensaje As String

        sMensaje = ""
        Hora_Correcta = False
        ' The length check comes first so that the Mid calls below always read two characters from
        ' each half.
        If Len(sHora) <> 4 Then
            Hora_Correcta = False
            sMensaje = "LA HORA DEBE DE TENER 4 DÍGITOS. FORMATO HHMM"
        ElseIf Not IsNumeric(Mid(sHora, 1, 2)) OrElse Not IsNumeric(Mid(sHora, 3, 2)) Then
            sMensaje = "LA HORA DEBE DE TENER 4 DÍGITOS. FORMATO HHMM"
        ElseIf CInt(Mid(sHora, 1, 2)) > 23 Then
            sMensaje = "LA HORA NO PUEDE SER MAYOR DE 23"
        ElseIf CInt(Mid(sHora, 3, 2)) > 59 Then
            sMensaje = "LOS MINUTOS NO PUEDEN SER MAYOR DE 59"
        Else
            Hora_Correcta = True
        End If

        If Not Hora_Correcta Then MsgBox(sMensaje, MsgBoxStyle.Exclamation)

    End Function

    ''' <summary>
    ''' Splits sFechaOrigen into day, month and year by fixed positions for sFormatOrigen and joins
    ''' them in the order and separator of sFormatDestino. A value in "A-M-D" becomes "DDMMAAAA" in
    ''' "DMA". An empty input gives an empty result, and a 4-character input (a bare year) is
    ''' returned unchanged.
    ''' </summary>
    Public Function Formatear_Fechas(sFechaOrigen As String, sFormatOrigen As String, sFormatDestino As String) As String
        Dim sAño As String, sMes As String, sDia As String, sFecha As String

        sAño = ""
        sMes = ""
        sDia = ""
        sFecha = ""
        If sFechaOrigen = "" Then
            Formatear_Fechas = ""
            Exit Function
        End If

        If Len(sFechaOrigen) = 4 Then
            Formatear_Fechas = sFechaOrigen
            Exit Function
        End If

        'Decodificamos la fecha
        Select Case sFormatOrigen
            Case "AMD"
                sDia = Mid(sFechaOrigen, 7, 2)
                sMes = Mid(sFechaOrigen, 5, 2)
                sAño = Mid(sFechaOrigen, 1, 4)
            Case "DMA"
                sDia = Mid(sFechaOrigen, 1, 2)
                sMes = Mid(sFechaOrigen, 3, 2)
                sAño = Mid(sFechaOrigen, 5, 4)
            ' The slash and hyphen forms share the same positions, so the actual separator
            ' character in the input is never checked.
            Case "A-M-D", "A/M/D"
                sDia = Mid(sFechaOrigen, 9, 2)
                sMes = Mid(sFechaOrigen, 6, 2)
                sAño = Mid(sFechaOrigen, 1, 4)
            Case "D-M-A", "D/M/A"
                sDia = Mid(sFechaOrigen, 1, 2)
                sMes = Mid(sFechaOrigen, 4, 2)
                sAño = Mid(sFechaOrigen, 7, 4)
        End Select

        'Formateamos la fecha
        Select Case sFormatDestino
            Case "AMD"
                sFecha = sAño & sMes & sDia
            Case "DMA"
                sFecha = sDia & sMes & sAño
            Case "A-M-D"
                sFecha = sAño & "-" & sMes & "-" & sDia
            Case "D-M-A"
                sFecha = sDia & "-" & sMes & "-" & sAño
            Case "A/M/D"
                sFecha = sAño & "/" & sMes & "/" & sDia
            Case "D/M/A"
                sFecha = sDia & "/" & sMes & "/" & sAño
        End Select
        Formatear_Fechas = sFecha
    End Function

    ''' <summary>
    ''' None of the three arguments is used. The function probes a fixed list of install folders on
    ''' drive C in order, and the first one found wins. It returns "" when none exists.
    ''' </summary>
    Public Function GetDiscoFromMaquina(idMaquina As Integer, nbMaquina As String, sDisco As String) As String
        Dim sCadenaConexion As String = ""

        If My.Computer.FileSystem.DirectoryExists("c:\GsDrasara\") Then
            sCadenaConexion = "c:\GsDrasara"
        End If

        If My.Computer.FileSystem.DirectoryExists("c:\GsDrasara\") Then
            sCadenaConexion = "c:\GsDrasara"
        End If
        If sCadenaConexion = "" Then

            If My.Computer.FileSystem.DirectoryExists("C:\Archivos de programa\GsDrasara") Then
                sCadenaConexion = "C:\Archivos de programa\GsDrasara"
            End If

        End If

        If sCadenaConexion = "" Then
            If My.Computer.FileSystem.DirectoryExists("C:\Archivos de programa (x86)\GsDrasara") Then
                sCadenaConexion = "C:\Archivos de programa (x86)\GsDrasara"
            End If
        End If

        If sCadenaConexion = "" Then
            If My.Computer.FileSystem.DirectoryExists("C:\Program Files\GsDrasara") Then
                sCadenaConexion = "C:\Program Files\GsDrasara"
            End If
        End If

        If sCadenaConexion = "" Then
            If My.Computer.FileSystem.DirectoryExists("C:\Program Files (x86)\GsDrasara") Then
                sCadenaConexion = "C:\Program Files (x86)\GsDrasara"
            End If
        End If

        GetDiscoFromMaquina = sCadenaConexion
    End Function

    ''' <summary>
    ''' Returns the Id of the first process whose upper-cased name equals the upper-cased sProceso.
    ''' It returns -1 when no process matches and 0 when listing the processes fails.
    ''' </summary>
    Public Function Comprobar_Proceso_Ejecutandose(sProceso As String) As Integer
        Dim proc As System.Diagnostics.Process
        Dim nbProceso As String

        Try
            Comprobar_Proceso_Ejecutandose = -1
            For Each proc In System.Diagnostics.Process.GetProcesses
                If proc IsNot Nothing Then
                    ' A process that ends while the list is read has no name any more: skip it.
                    Try
                        nbProceso = UCase(proc.ProcessName)
                        ' En Mono todo programa .NET es el proceso mono (mono-sgen): su exe es el primer .exe de su línea de órdenes.
                        If nbProceso Like "MONO*" Then nbProceso = UCase(IO.Path.GetFileNameWithoutExtension(Split(IO.File.ReadAllText("/proc/" & proc.Id & "/cmdline"), vbNullChar).FirstOrDefault(Function(s) UCase(s) Like "*.EXE")))
                    Catch ex As InvalidOperationException
                        Continue For
                    Catch ex As IO.IOException
                        Continue For
                    End Try
                    If nbProceso = UCase(sProceso) OrElse nbProceso = UCase(sProceso) & ".exe" Then
                        Comprobar_Proceso_Ejecutandose = proc.Id
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            Comprobar_Proceso_Ejecutandose = 0
        End Try
    End Function

    ''' <summary>
    ''' Kills only the first matching process. The return value is never changed from -1, so it says
    ''' nothing about whether a process was killed. Errors from Kill, such as lacking rights, are
    ''' not caught here.
    ''' </summary>
    Public Function Matar_Proceso_Ejecutandose(sProceso As String) As Integer
        Dim proc As System.Diagnostics.Process
        Dim nbProceso As String

        Matar_Proceso_Ejecutandose = -1
        For Each proc In System.Diagnostics.Process.GetProcesses
            If proc IsNot Nothing Then
                nbProceso = UCase(proc.ProcessName)
                If nbProceso = UCase(sProceso) OrElse nbProceso = UCase(sProceso) & ".exe" Then
                    proc.Kill()
                    Exit For
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns the next free identifier: MAX(sCampoID)+1 over sTabla, optionally filtered by the
    ''' raw sWhere text. A maximum of 41 gives 42, and an empty table or a NULL maximum gives 1.
    ''' Query failures are logged and rethrown to the caller. The shared odbcMysql connection must
    ''' already be open.
    ''' </summary>
    Public Function Sacar_Maximo_id_Tabla(sTabla As String, sCampoID As String, sWhere As String) As Integer
        Dim sql As String
        Dim iMaxId As Integer
        Dim dtRs As DataTable
        Dim odbcAdp As Odbc.OdbcDataAdapter

        ' sTabla, sCampoID and sWhere are pasted into the SQL text as given, so callers must pass
        ' valid SQL fragments.
        sql = "SELECT MAX(" & sCampoID & ") " & "FROM " & sTabla
        If sWhere <> "" Then
            sql = sql & " WHERE " & sWhere
        End If

        iMaxId = 1
        dtRs = New DataTable
        Try
            odbcAdp = New Odbc.OdbcDataAdapter(sql, odbcMysql)
            odbcAdp.Fill(dtRs)
            odbcAdp.Dispose()
        Catch ex As Exception
            Mdl_Correos.WriteLog("Sacar_Maximo_id_Tabla, Sql = " & sql & ". Err: " & ex.ToString)
            Throw
        End Try
        If dtRs.Rows.Count > 0 Then
            If Not IsDBNull(dtRs.Rows(0).Item(0)) Then
                iMaxId = dtRs.Rows(0).Item(0) + 1
            End If
        End If

        dtRs = Nothing

        Sacar_Maximo_id_Tabla = iMaxId

    End Function

    ''' <summary>
    ''' Fills the shared path variables: DirApp, Maquina_Destino_Pgm, Path_Arranque_Pgm, sDestino
    ''' and sArranque. It returns True once they are set. It returns False, after showing the text,
    ''' when either source path begins with "ERROR".
    ''' </summary>
    Public Function Ver_Maquinas_Arranque_de_Programas() As Boolean
        Dim bMaquinasVistas As Boolean

        bMaquinasVistas = False

        DirApp = Trim(Application.StartupPath)

        ' Only the first existing install folder from GetDiscoFromMaquina is used here; when none
        ' is found the result is "", and sDestino becomes just "\Pgm\".
        Maquina_Destino_Pgm = GetDiscoFromMaquina(0, Maquina, "DiscoActualizarProgramas")
        Path_Arranque_Pgm = DirApp

        If Mid(Path_Arranque_Pgm, 1, 5) = "ERROR" Then
            MsgBox(Path_Arranque_Pgm, MsgBoxStyle.Critical, "")
        ElseIf Mid(Maquina_Destino_Pgm, 1, 5) = "ERROR" Then
            MsgBox(Maquina_Destino_Pgm, MsgBoxStyle.Critical, "")
        Else
            sDestino = Maquina_Destino_Pgm & "\Pgm\"
            ' Avoids adding a second Pgm folder. A startup path "C:\App" gives "C:\App\Pgm\",
            ' while "C:\App\Pgm" gives "C:\App\Pgm\" too.
            If InStr(UCase(Path_Arranque_Pgm), "\PGM") = 0 Then
                sArranque = Path_Arranque_Pgm & "\Pgm\"
            Else
                sArranque = Path_Arranque_Pgm & "\"
            End If
            bMaquinasVistas = True
        End If

        Ver_Maquinas_Arranque_de_Programas = bMaquinasVistas

    End Function

    ''' <summary>
    ''' Creates each folder of szDir under sDiscoBase in turn. With "c:" and "drasara\log\Correos"
    ''' it creates c:\drasara, then c:\drasara\log, then c:\drasara\log\Correos. Empty or blank
    ''' segments are skipped, so doubled backslashes do no harm.
    ''' </summary>
    Public Sub CrearDirectoriosNecesarios(sDiscoBase As String, szDir As String)

        Dim sPathFinal As String, i As Short, vtDirs() As String

        vtDirs = Split(szDir, "\")
        ' Mid with a start of zero throws, so an empty sDiscoBase raises an error here.
        If Mid(sDiscoBase, Len(sDiscoBase), 1) <> "\" Then
            sPathFinal = sDiscoBase + "\"
        Else
            sPathFinal = sDiscoBase
        End If
        For i = 0 To vtDirs.Length - 1
            If Trim(vtDirs(i)) <> "" Then
                sPathFinal = sPathFinal & vtDirs(i)
                If Not My.Computer.FileSystem.DirectoryExists(sPathFinal) Then
                    ' A failed creation is ignored and the loop goes on, so deeper folders may
                    ' then fail too without any report.
                    Try
                        My.Computer.FileSystem.CreateDirectory(sPathFinal)
                    Catch ex As Exception
                    End Try
                    sPathFinal = sPathFinal & "\"
                Else
                    sPathFinal = sPathFinal & "\"
                End If
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Loads the XML settings file and copies selected values into paramGenerales. On a load
    ''' failure it shows a message and returns before touching paramGenerales.
    ''' </summary>
    Public Sub LeerConfiguracionGeneral(cnfFile As String)
        Dim nodos As XmlNodeList
        Dim objRoot As XmlDocument : objRoot = New XmlDocument
        ' With no resolver, external DTDs and entities referenced by the file are not fetched
        ' while loading.
        objRoot.XmlResolver = Nothing

        Try
            objRoot.Load(cnfFile)
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & cnfFile, MsgBoxStyle.Critical, "")
            Exit Sub
        End Try

        ' Defaults are set first and then overwritten by the first matching node of each path.
        ' dirPlantillas has no default here, so it keeps whatever value it had when its node is
        ' absent.
        paramGenerales.urlDescargaConfig = "http://www.updates.example"
        paramGenerales.dirConfig = "garbeto/config"
        paramGenerales.dirPgm = "garbeto/pgm"
        paramGenerales.subdirIllustratorCS4 = "/illustratorCS4"
        paramGenerales.Prefijo_IP = "10.216"

        nodos = objRoot.SelectNodes("Configuracion/URLConfiguraciones/url")
        If nodos.Count > 0 Then
            paramGenerales.urlDescargaConfig = nodos.Item(0).InnerText
        End If
        nodos = Nothing

        nodos = objRoot.SelectNodes("Configuracion/URLConfiguraciones/dir-config")
        If nodos.Count > 0 Then
            paramGenerales.dirConfig = nodos.Item(0).InnerText
        End If
        nodos = Nothing

        nodos = objRoot.SelectNodes("Configuracion/URLConfiguraciones/dir-programas")
        If nodos.Count > 0 Then
            paramGenerales.dirPgm = nodos.Item(0).InnerText
        End If
        nodos = Nothing

        nodos = objRoot.SelectNodes("Configuracion/URLConfiguraciones/sub-dir-programa-illustratorCS4")
        If nodos.Count > 0 Then
            paramGenerales.subdirIllustratorCS4 = nodos.Item(0).InnerText
        End If
        nodos = Nothing

        nodos = objRoot.SelectNodes("Configuracion/URLConfiguraciones/dir-plantillas")
        If nodos.Count > 0 Then
            paramGenerales.dirPlantillas = nodos.Item(0).InnerText
        End If
        nodos = Nothing

        nodos = objRoot.SelectNodes("Configuracion/IPSOFICINA/IP2G")
        If nodos.Count > 0 Then
            paramGenerales.Prefijo_IP = nodos.Item(0).InnerText
        End If
        nodos = Nothing


        objRoot = Nothing

    End Sub

    ''' <summary>
    ''' Downloads nbArchivo into the temporary folder and copies it over the file of the same name
    ''' in DiscoBase\Drasara\Config. It then deletes the temporary copy. Copy and delete errors are
    ''' swallowed, and nothing happens when the download returned "".
    ''' </summary>
    Public Sub ActualizarArchivoConfiguracionFromWebServer(nbArchivo As String)
        Dim fnDescargado As String

        fnDescargado = DescargarConfiguracionPrograma(nbArchivo)
        If fnDescargado <> "" Then
            Try
                My.Computer.FileSystem.CopyFile(fnDescargado, DiscoBase & "\" & "Drasara\Config\" & nbArchivo, True)
            Catch ex As Exception
            End Try
            Try
                My.Computer.FileSystem.DeleteFile(fnDescargado)
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Returns the full temporary path of the downloaded file, or "" on any failure. Any file other
    ''' than .RTF must also parse as XML, so a truncated or error-page download is not passed on.
    ''' When urlDescargaConfig is empty it returns "" without trying.
    ''' </summary>
    Public Function DescargarConfiguracionPrograma(nbFicConfiguracion As String) As String
        Dim pathDestino As String, szURL As String

        DescargarConfiguracionPrograma = ""
        Try
            CrearDirectoriosNecesarios(DiscoBase, "DRASARA\TMP")

            pathDestino = DiscoBase & "\DRASARA\TMP\" & nbFicConfiguracion
            If paramGenerales.urlDescargaConfig <> "" Then
                Try
                    ' URL shape is urlDescargaConfig/dirConfig/nbFicConfiguracion; the download
                    ' overwrites any earlier temporary copy and gives up after 30000 ms.
                    szURL = paramGenerales.urlDescargaConfig & "/" & paramGenerales.dirConfig & "/" & nbFicConfiguracion
                    My.Computer.Network.DownloadFile(szURL, pathDestino, "", "", False, 30000, True)
                    ' The test looks for ".RTF" anywhere in the upper-cased path, not just at the
                    ' end.
                    If InStr(UCase(pathDestino), ".RTF") = 0 Then
                        If CheckIfXmlWellFormed(pathDestino) Then
                            DescargarConfiguracionPrograma = pathDestino
                        Else
                            DescargarConfiguracionPrograma = ""
                        End If
                    Else
                        DescargarConfiguracionPrograma = pathDestino
                    End If
                Catch ex As Exception
                    MsgBox(ex.ToString)
                    DescargarConfiguracionPrograma = ""
                    Exit Function
                End Try
            End If

        Catch ex As Exception
            DescargarConfiguracionPrograma = ""
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when XmlDocument.Load succeeds; any exception, whether a missing file or
    ''' bad markup, gives False.
    ''' </summary>
    Public Function CheckIfXmlWellFormed(sFicDestino As String) As Boolean
        Dim objRoot As XmlDocument : objRoot = New XmlDocument
        objRoot.XmlResolver = Nothing

        Try
            objRoot.Load(sFicDestino)
            objRoot = Nothing
            CheckIfXmlWellFormed = True
        Catch ex As Exception
            CheckIfXmlWellFormed = False
        End Try

    End Function

    ''' <summary>
    ''' pathDestino is joined directly to nbArchivo, so it must end with a backslash. Returns True
    ''' only when the copy succeeded; the temporary file is deleted either way.
    ''' </summary>
    Public Function ActualizarArchivoAplicacionGarbetoFromWebServer(nbArchivo As String, pathDestino As String) As Boolean
        Dim fnDescargado As String
        Dim bCorrecto As Boolean

        bCorrecto = False
        fnDescargado = DescargarPrograma(nbArchivo)
        If fnDescargado <> "" Then
            Try
                My.Computer.FileSystem.CopyFile(fnDescargado, pathDestino & nbArchivo, True)
                bCorrecto = True
            Catch ex As Exception
                bCorrecto = False
            End Try
            Try
                My.Computer.FileSystem.DeleteFile(fnDescargado)
            Catch ex As Exception
            End Try
        End If
        ActualizarArchivoAplicacionGarbetoFromWebServer = bCorrecto
    End Function

    ''' <summary>
    ''' Downloads a program file to DiscoBase\DRASARA\TMP with a 60000 ms timeout and returns that
    ''' path. On failure it shows a message and returns "". It also returns "" when
    ''' urlDescargaConfig is empty.
    ''' </summary>
    Public Function DescargarPrograma(nbPrograma As String) As String
        Dim pathDestino As String, szURL As String, szErr As String

        DescargarPrograma = ""
        Try
            CrearDirectoriosNecesarios(DiscoBase, "DRASARA\TMP")

            pathDestino = DiscoBase & "\DRASARA\TMP\" & nbPrograma
            If paramGenerales.urlDescargaConfig <> "" Then
                Try
                    ' For these two file names only, the subdirIllustratorCS4 folder is inserted
                    ' into the URL when bAdobeCCInstalado is False; every other file comes
                    ' straight from dirPgm.
                    If UCase(nbPrograma) = UCase("Interop.Illustrator.dll") Or UCase(nbPrograma) = UCase("DRATEREX.exe") Then
                        If Not bAdobeCCInstalado Then
                            szURL = paramGenerales.urlDescargaConfig & "/" & paramGenerales.dirPgm & paramGenerales.subdirIllustratorCS4 & "/" & nbPrograma
                        Else
                            szURL = paramGenerales.urlDescargaConfig & "/" & paramGenerales.dirPgm & "/" & nbPrograma
                        End If
                    Else
                        szURL = paramGenerales.urlDescargaConfig & "/" & paramGenerales.dirPgm & "/" & nbPrograma
                    End If
                    My.Computer.Network.DownloadFile(szURL, pathDestino, "", "", False, 60000, True)
                    DescargarPrograma = pathDestino
                Catch ex As Exception
                    szErr = "No se ha podido actualizar el archivo " & nbPrograma & " desde " & paramGenerales.urlDescargaConfig & "/" & paramGenerales.dirPgm
                    MsgBox(szErr, MsgBoxStyle.Critical, "Atención")
                    DescargarPrograma = ""
                    Exit Function
                End Try
            End If

        Catch ex As Exception
            DescargarPrograma = ""
        End Try

    End Function

    ''' <summary>
    ''' Returns an ISO 8601-style "yyyy-MM-ddTHH:mm:ss" string. "Z", "U" or "G" select UTC and add a
    ''' trailing "Z". Any other value uses local time with no zone suffix. Each part is zero-padded
    ''' to a fixed width.
    ''' </summary>
    Public Function GetFechaHoy_yyyy_mm_dd_hh_mm_ss(TimeType As String)
        Select Case TimeType
            Case "Z", "U", "G"
                Dim dtGmt As DateTime = My.Computer.Clock.GmtTime
                Return (String.Format("{0:0000}", dtGmt.Year) & "-" &
                       String.Format("{0:00}", dtGmt.Month) & "-" &
                       String.Format("{0:00}", dtGmt.Day) & "T" &
                       String.Format("{0:00}", dtGmt.Hour) & ":" &
                       String.Format("{0:00}", dtGmt.Minute) & ":" &
                       String.Format("{0:00}", dtGmt.Second) & "Z")
            Case Else
                Dim dtLocal As DateTime = My.Computer.Clock.LocalTime
                Return (String.Format("{0:0000}", dtLocal.Year) & "-" &
                       String.Format("{0:00}", dtLocal.Month) & "-" &
                       String.Format("{0:00}", dtLocal.Day) & "T" &
                       String.Format("{0:00}", dtLocal.Hour) & ":" &
                       String.Format("{0:00}", dtLocal.Minute) & ":" &
                       String.Format("{0:00}", dtLocal.Second))
        End Select
    End Function

    ''' <summary>
    ''' Writes every Noticias row whose idSeccion is in sTipos to a timestamped text file. Only rows
    ''' whose text splits into exactly three "####" parts are written. It then reopens the database
    ''' with write access and deletes exactly those rows. It returns the file path once the file is
    ''' written, even if the deletion later fails, and returns "" when the file or the query fails.
    ''' </summary>
    Public Function DescargarCorreosAFichero(usrLevel As Integer, sTipos As String) As String
        Dim fnCorreos As String, dtNoticias As DataTable, i As Integer, sql As String, odbcCmd As Odbc.OdbcCommand
        Dim aFinal() As String
        Dim lNoticias As New List(Of String)

        Dim sTitulo As String

        DescargarCorreosAFichero = ""
        CrearDirectoriosNecesarios("c:", "drasara\log\Correos")

        ' Characters not allowed or unwanted in a file name that may appear in the local date-time
        ' text are replaced with underscores, so each run normally gets a new file.
        fnCorreos = "Importar_Resultados_CorreosDescargados_" & My.Computer.Clock.LocalTime.ToString
        fnCorreos = Replace(fnCorreos, "/", "_")
        fnCorreos = Replace(fnCorreos, ":", "_")
        fnCorreos = Replace(fnCorreos, "-", "_")
        fnCorreos = Replace(fnCorreos, " ", "_")
        fnCorreos = "c:\drasara\log\Correos\" & fnCorreos & ".txt"

        Try
            Try
                stream = System.IO.File.OpenWrite(fnCorreos)
            Catch ex As Exception
                MsgBox(ex.ToString)
                Exit Function
            End Try
            streamWriter = New System.IO.StreamWriter(stream, System.Text.Encoding.Default)

            ' sTipos is inserted into the IN list as given, so it must be a comma-separated list
            ' of section values.
            sql = "SELECT * " &
                  "FROM Noticias " &
                  "WHERE idSeccion IN (" & sTipos & ")"

            dtNoticias = New DataTable
            Try
                Dim odbcAdp As New Odbc.OdbcDataAdapter(sql, odbcMysql)
                odbcAdp.Fill(dtNoticias)
                odbcAdp.Dispose()
            Catch ex As Exception
                MsgBox("GetArchivoEnviado. ERR: " & ex.ToString, MsgBoxStyle.Critical, "Atención")
                streamWriter.Close()
                streamWriter = Nothing
                stream.Close()
                Exit Function
            End Try


            Try
                For i = 0 To dtNoticias.Rows.Count - 1
                    If Not IsDBNull(dtNoticias.Rows(i).Item("Noticia")) Then
                        aFinal = Split(Trim(dtNoticias.Rows(i).Item("Noticia")), "####", , CompareMethod.Binary)
                        ' UBound of 2 means three parts. Parts 1 and 2 are written, and part 0 is
                        ' not written. Rows with any other number of parts are neither written nor
                        ' deleted.
                        If UBound(aFinal) = 2 Then
                            sTitulo = "  "
                            streamWriter.WriteLine(sTitulo)
                            sTitulo = "******************************************************"
                            streamWriter.WriteLine(sTitulo)
                            sTitulo = "*********************   Nuevo Correo ***************************"
                            streamWriter.WriteLine(sTitulo)
                            streamWriter.WriteLine(aFinal(1))
                            streamWriter.WriteLine("")
                            streamWriter.WriteLine(aFinal(2))
                            streamWriter.WriteLine("---------------  Fin Correo -----------------------")
                            sTitulo = "--------------------------------------------------------------"
                            streamWriter.WriteLine(sTitulo)
                            ' The full original text is kept so the later DELETE can match the row
                            ' exactly.
                            lNoticias.Add(CStr(dtNoticias.Rows(i).Item("Noticia")))
                        End If
                    End If

                Next i
                DescargarCorreosAFichero = fnCorreos
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

            dtNoticias = Nothing

            ' The writer and stream are closed before the database work, so the file is complete
            ' even if the deletion step fails.
            streamWriter.Close()
            streamWriter = Nothing

            stream.Close()

            If DescargarCorreosAFichero = "" Then Exit Function

            'Eliminamos todos los correos descargados:

            'Abrimos un canal temporal para cerrar el principal y volverlo a instanciar tras eliminar los correos

            Cerrar_BBDD_MySQL_ODBC()

            ' The main connection was closed just before, and it is reopened with "W"; if that
            ' fails no rows are deleted, but the file path is still returned.
            If Abrir_BBDD_MySQL_ODBC("W", bX64, User_MySQL) Then
                ' The text is passed as a positional ODBC parameter, so each stored message is
                ' matched byte for byte without being pasted into the SQL.
                sql = "DELETE FROM Noticias " &
                    "WHERE idSeccion IN (" & sTipos & ") AND Noticia = ?"
                Try
                    For Each sNoticia As String In lNoticias
                        odbcCmd = New Odbc.OdbcCommand(sql, odbcMysql)
                        odbcCmd.Parameters.AddWithValue("@Noticia", sNoticia)
                        odbcCmd.ExecuteNonQuery()
                    Next
                Catch ex As Exception
                    MsgBox("No se han podido eliminar los correos descargados de la base de datos. Error: " & ex.ToString)
                    Exit Function
                End Try
            End If
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Looks for the application's executable under Program Files in either of the two newer
    ''' versioned folders, and returns True when one is found. Otherwise it returns False only when
    ''' the older edition's executable exists under Program Files (x86). When neither is present it
    ''' returns True.
    ''' </summary>
    Public Function CheckIfAdobeCCIsInstalled() As Boolean
        Dim sPathx86 As String, sPathx64 As String

        CheckIfAdobeCCIsInstalled = False
        Try
            ' A missing environment variable yields Nothing rather than an exception, and the path
            ' then starts at the folder name with no drive.
            sPathx86 = Environment.GetEnvironmentVariable("programfiles(x86)")
        Catch ex As Exception
            sPathx86 = ""
        End Try
        Try
            sPathx64 = Environment.GetEnvironmentVariable("programfiles")
        Catch ex As Exception
            sPathx64 = ""
        End Try

        If My.Computer.FileSystem.FileExists(sPathx64 & "\Adobe\Adobe Illustrator 2023\Support Files\Contents\Windows\Illustrator.exe") Or
            My.Computer.FileSystem.FileExists(sPathx64 & "\Adobe\Adobe Illustrator 2024\Support Files\Contents\Windows\Illustrator.exe") Then
            CheckIfAdobeCCIsInstalled = True
        Else
            If My.Computer.FileSystem.FileExists(sPathx86 & "\Adobe\Adobe Illustrator CS4\Support Files\Contents\Windows\Illustrator.exe") Then
                CheckIfAdobeCCIsInstalled = False
            Else
                CheckIfAdobeCCIsInstalled = True
            End If
        End If

    End Function

End Module
