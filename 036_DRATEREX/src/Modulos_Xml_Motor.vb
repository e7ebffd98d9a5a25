' Builds in-memory lists of race results, driver standings, team standings and race calendars,
' either by parsing XML files whose records sit under a root block element or by querying the
' shared odbcMysql connection. The XML readers all follow one pattern: load the file with no
' resolver, walk the children of block in document order, fill one reused scratch record, and add
' a fresh copy of it for each matching element. Module-wide state links the calls: CodigoDeporte,
' set by Leer_Xml_MR1 and Leer_Xml_MR5, chooses the team-alias lookup and the time format used by
' later readers, and iTotalJornadasFin, set by Leer_Xml_MR6_Garbeto, chooses the round that
' Leer_Xml_MR5_Garbeto reads. Each Descargar_Carreras function takes a calendar list and a driver
' standings list. It reads the results of every race dated up to sFechaGrafico and writes each
' driver's per-race points and positions onto the standings entries as comma-separated strings.
Imports System.Xml
Module Modulos_Xml_Motor

    ''' <summary>
    ''' Parses one XML results file into one lista_datos_MR1 per driver element. Each entry is
    ''' stamped with the gpno taken from any param element that comes before it in the file. The
    ''' file's time values are gaps, which are turned into full times against the leader. When the
    ''' file cannot be loaded it shows a message and returns Nothing. When block has no driver
    ''' children it returns an empty list.
    ''' </summary>
    Public Function Leer_Xml_MR1(iCom As Integer, iTem As Integer, sFicheroOmo As String) As List(Of lista_datos_MR1)
        Dim _listaMR1 As New List(Of lista_datos_MR1)
        ' A single scratch record is reused for every driver. Each Add below copies its fields
        ' into a new instance, so entries in the returned list never share one object.
        Dim lista_MR1 As New lista_datos_MR1
        Dim element As XmlNodeList
        Dim El As XmlNodeList
        Dim InEl As XmlNodeList
        Dim nom_elemento As String
        Dim Seguir As Boolean
        Dim Estado As String
        Dim oXMLDocument As XmlDocument

        ' CodigoDeporte is module-wide: competition 1 maps to 11 and any other value maps to 10.
        ' The value picks the alias lookup below and stays set afterwards for Leer_Xml_MR4 and
        ' Leer_Xml_MR1_Garbeto, which read it without setting it.
        Select Case iCom
            Case 1
                CodigoDeporte = 11
            Case Else
                CodigoDeporte = 10
        End Select

        oXMLDocument = New XmlDocument
        ' With no resolver, Load does not fetch external DTDs or entities that the file refers to.
        oXMLDocument.XmlResolver = Nothing
        Try
            oXMLDocument.Load(sFicheroOmo)
        Catch ex As System.Exception
            ' Any load failure, such as a missing file or malformed XML, ends the call with
            ' Nothing, so callers must test the result before using it, as Descargar_Carreras_MR1
            ' does.
            MsgBox("ERROR AL CARGAR EL FICHERO" & vbCr & vbCr & "C:" & sFicheroOmo, MsgBoxStyle.Critical, "")
            Return Nothing
        End Try
        ' Seguir records whether a position-1 driver has already been seen, so that a failed gap
        ' calculation can be reported as a missing leader. Estado holds the single message shown
        ' after the loop, and a later error overwrites an earlier one.
        Seguir = False
        Estado = ""
        element = Nothing
        ' Only direct children of the root block element are visited. Names other than param and
        ' driver fall through the Select and are ignored.
        element = oXMLDocument.SelectNodes("block/*")
        For fila As Short = 0 To element.Count - 1
            nom_elemento = element.Item(fila).Name
            Select Case nom_elemento
                Case "param"
                    El = element.Item(fila).ChildNodes
                    For row As Short = 0 To El.Count - 1
                        ' Each param child is expected to carry name and value attributes, and
                        ' only name="gpno" is kept. SelectSingleNode returns Nothing for a missing
                        ' attribute, and reading .Value on it throws, which nothing here catches.
                        nom_elemento = El.Item(row).SelectSingleNode("@name").Value
                        Select Case nom_elemento
                            Case "gpno"
                                lista_MR1.gpno = El.Item(row).SelectSingleNode("@value").Value
                        End Select
                    Next
                Case "driver"
                    InEl = element.Item(fila).ChildNodes
                    For col As Short = 0 To InEl.Count - 1
                        ' Child element names map one-to-one onto record fields, and unknown child
                        ' names are skipped.
                        nom_elemento = InEl.Item(col).Name
                        Select Case nom_elemento
                            Case "didx"
                                lista_MR1.didx = InEl.Item(col).InnerText
                            Case "pos"
                                lista_MR1.pos = InEl.Item(col).InnerText
                            Case "stn"
                                lista_MR1.stn = InEl.Item(col).InnerText
                            Case "driver"
                                lista_MR1.driver = InEl.Item(col).InnerText
                            Case "driver_first_name"
                                lista_MR1.driver_first_name = InEl.Item(col).InnerText
                            Case "driver_last_name"
                                lista_MR1.driver_last_name = InEl.Item(col).InnerText
                            Case "driver_code"
                                lista_MR1.driver_code = InEl.Item(col).InnerText
                            Case "nat"
                                lista_MR1.nat = InEl.Item(col).InnerText
                            Case "tid"
                                lista_MR1.tid = InEl.Item(col).InnerText
                            Case "team"
                                lista_MR1.team = InEl.Item(col).InnerText
                            Case "team_carbike"
                                lista_MR1.team_carbike = InEl.Item(col).InnerText
                            Case "team_engine"
                                lista_MR1.team_engine = InEl.Item(col).InnerText
                            Case "points"
                                lista_MR1.points = InEl.Item(col).InnerText
                            Case "time"
                                lista_MR1.time = InEl.Item(col).InnerText
                            Case "status"
                                lista_MR1.status = InEl.Item(col).InnerText
                        End Select
                    Next
                    Dim codAlias As String = ""
                    ' Codes 10 and 11 use different alias lookups. With any other CodigoDeporte
                    ' value, equipo is not assigned for this driver.
                    Select Case CodigoDeporte
                        Case 10
                            lista_MR1.equipo = Sacar_Alias_Equipo_Motor(lista_MR1.tid, lista_MR1.team, 1, CodigoDeporte)
                        Case 11
                            lista_MR1.equipo = Sacar_Alias_Equipo_con_idElvitra(lista_MR1.tid, lista_MR1.team, 1, CodigoDeporte, codAlias)
                    End Select


                    ' The display name is the first initial, ". " and the last name, so "Marc" and
                    ' "Marquez" become "M. Márquez" after the replacements below. Replace matches
                    ' the text anywhere in the string, not only whole words.
                    lista_MR1.piloto = Mid(lista_MR1.driver_first_name, 1, 1) + ". " + lista_MR1.driver_last_name
                    lista_MR1.piloto = Replace(lista_MR1.piloto, "Marquez", "Márquez")
                    lista_MR1.piloto = Replace(lista_MR1.piloto, "Vinales", "Viñales")
                    lista_MR1.piloto = Replace(lista_MR1.piloto, "Martin", "Martín")
                    ' pos is compared as text with "1". The leader's own time goes in as the
                    ' reference with "0.000" as the gap, so it is only reformatted: "1:30.500"
                    ' comes back as "1.30,500".
                    If lista_MR1.pos = CStr(1) Then
                        lista_MR1.completo = Calcular_Tiempo_Completo(lista_MR1.time, "0.000")
                        Seguir = True
                    Else
                        ' Every other driver's time is added as a gap to the time of the first
                        ' list entry, which is the leader only when the position-1 driver appears
                        ' first in the file. Calcular_Tiempo_Completo catches its own errors and
                        ' returns "", so this catch is reached when the list is still empty and
                        ' _listaMR1(0) throws.
                        Try
                            lista_MR1.completo = Calcular_Tiempo_Completo(_listaMR1(0).time, lista_MR1.time)
                        Catch err As System.Exception
                            If Seguir = False Then
                                ' Seguir still False means no position-1 driver came before this
                                ' one, so the message names the competition and the file.
                                ' Trim(iCom) turns the integer into text for the concatenation.
                                Estado = "NO EXISTE EL 1º PUESTO EN LA CLASIFICACION DE LA CARRERA, en el Archivo MR1, Competicion; " + Trim(iCom) + ".  Fichero: " + sFicheroOmo + vbCrLf + "Modificalo en el Flex o en el gráfico."
                            Else
                                Estado = err.ToString
                            End If
                            ' On failure the raw time string from the file is kept as the
                            ' displayed value.
                            lista_MR1.completo = Trim(lista_MR1.time)
                        End Try
                    End If
                    ' The scratch record is copied field by field into a new object, and escuderia
                    ' receives the same value as equipo.
                    _listaMR1.Add(New lista_datos_MR1 With {.didx = lista_MR1.didx, .gpno = lista_MR1.gpno, .pos = lista_MR1.pos, .stn = lista_MR1.stn, _
                                                            .driver = lista_MR1.driver, .driver_first_name = lista_MR1.driver_first_name, .driver_last_name = lista_MR1.driver_last_name, _
                                                            .nat = lista_MR1.nat, .driver_code = lista_MR1.driver_code, .tid = lista_MR1.tid, .team = lista_MR1.team, _
                                                            .team_carbike = lista_MR1.team_carbike, .team_engine = lista_MR1.team_engine, .points = lista_MR1.points, _
                                                            .time = lista_MR1.time, .equipo = lista_MR1.equipo, .piloto = lista_MR1.piloto, .completo = lista_MR1.completo, _
                                                             .escuderia = lista_MR1.equipo, .status = lista_MR1.status})
            End Select
        Next

        element = Nothing
        oXMLDocument = Nothing

        ' The list is still returned in full when Estado is set. The message only informs the user
        ' and shows just the last recorded problem.
        If Estado <> "" Then MsgBox(Estado, MsgBoxStyle.Critical)

        Return _listaMR1

    End Function
    ''' <summary>
    ''' Adds a gap time to a reference time and formats the sum, returning "M.SS,mmm" or, when there
    ''' are hours, "H.MM.SS,mmm". Both inputs are padded to hours:minutes:seconds.fraction before
    ''' parsing. A gap containing "LAP" becomes lap-deficit text instead of a time. Any parsing
    ''' error gives "".
    ''' </summary>
    Public Function Calcular_Tiempo_Completo(sTpoPrimero As String, sTiempo As String) As String

        Dim sTiempoCalculado As String = ""
        Dim tjC, tmC, tsC As Short
        Dim tcCE As String()
        Dim tcm As Short

        ' The return value is set to "" first, so any exception caught by the outer Try yields an
        ' empty string.
        Calcular_Tiempo_Completo = ""
        Try

            ' Lap-deficit gaps skip the arithmetic: "2 LAP(s)" becomes "+2 vueltas" and "1 LAP(s)"
            ' becomes "+1 vuelta". Only the spellings "LAP(s)" and "LAP(S)" are removed before the
            ' remaining number is trimmed.
            If InStr(sTiempo, "LAP") > 0 Then
                Dim stmp = Replace(sTiempo, "LAP(s)", "")
                stmp = Replace(stmp, "LAP(S)", "")
                Select Case Trim(stmp)
                    Case "1"
                        stmp = "+" + Trim(stmp) + " vuelta"
                    Case Else
                        stmp = "+" + Trim(stmp) + " vueltas"
                End Select
                Calcular_Tiempo_Completo = stmp
                Exit Function
            End If

            Dim tiempodoble As Short
            Try
                ' Colons are counted to decide how many "0:" prefixes to add. The loop runs from
                ' that count up to 1, so 0 colons add two prefixes, 1 colon adds one, and 2 or
                ' more add none: "30.500" becomes "0:0:30.500" and "1:30.500" becomes
                ' "0:1:30.500".
                tiempodoble = Aggregate Caracteres In sTpoPrimero Where Caracteres = ":" Into Count()
            Catch
                tiempodoble = 0
            End Try

            For i As Short = tiempodoble To 1
                sTpoPrimero = "0:" + sTpoPrimero
            Next
            Dim str = Split(sTpoPrimero, ":")
            Dim Tp1, Tp2 As Short
            Dim Tp3 As String
            ' The hour and minute parts go into Short variables by implicit conversion, so a
            ' non-numeric part throws and the outer catch returns "".
            Tp1 = str(0)
            Tp2 = str(1)
            Tp3 = str(2)

            ' The digits after the dot are converted as one integer and used as milliseconds, so
            ' they need three digits: ".500" gives 500 ms while ".5" gives 5 ms. For the reference
            ' time, a seconds or fraction part that fails to convert becomes zero instead of
            ' aborting.
            tcCE = Split(Tp3, ".")
            If tcCE.Length > 1 Then
                Try
                    tjC = CShort(tcCE(0))
                    tmC = CShort(tcCE(1))
                Catch ex As Exception
                    tjC = 0
                    tmC = 0
                End Try
            Else
                Try
                    tjC = CShort(tcCE(0))
                    tmC = 0
                Catch ex As Exception
                    tjC = 0
                    tmC = 0
                End Try
            End If

            Dim tiempodoble2 As Short
            ' The gap is padded the same way. Here, though, a failure to convert its seconds or
            ' fraction is not caught locally and ends in the outer catch.
            tiempodoble2 = Aggregate Caracteres In sTiempo Where Caracteres = ":" Into Count()
            For i As Short = tiempodoble2 To 1
                sTiempo = "0:" + sTiempo
            Next
            Dim strT = Split(sTiempo, ":")
            Dim tp1T, tp2T As Short
            Dim tp3T As String
            tp1T = strT(0)
            tp2T = strT(1)
            tp3T = strT(2)

            tcCE = Split(tp3T, ".")
            If tcCE.Length > 1 Then
                tsC = CShort(tcCE(0))
                tcm = CShort(tcCE(1))
            Else
                tsC = CShort(tcCE(0))
                tcm = 0
            End If

            ' TimeSpan normalises values that overflow their unit, so 75 seconds carries over as 1
            ' minute 15 seconds before the two spans are added.
            Dim tsPri As New TimeSpan(0, Tp1, Tp2, tjC, tmC)
            Dim tsSeg As New TimeSpan(0, tp1T, tp2T, tsC, tcm)
            Dim tsAcumulado As TimeSpan
            tsAcumulado = tsSeg.Add(tsPri)
            tp1T = tsAcumulado.Days * 24 + tsAcumulado.Hours
            tp2T = tsAcumulado.Minutes
            tsC = tsAcumulado.Seconds
            tcm = tsAcumulado.Milliseconds
            ' Worked example: reference "1:30.500" plus gap "2.345" gives 0:01:32.845, printed as
            ' "1.32,845". A sum of 1:02:03.004 prints as "1.02.03,004", with dots between the
            ' units and a comma before the milliseconds.
            If tsAcumulado.Hours > 0 Then
                sTiempoCalculado = Trim(tsAcumulado.Hours) + String.Format(".{0:00}.{1:00},{2:000}", tsAcumulado.Minutes, tsAcumulado.Seconds, tsAcumulado.Milliseconds)
            Else
                sTiempoCalculado = Trim(tsAcumulado.Minutes) + String.Format(".{0:00},{1:000}", tsAcumulado.Seconds, tsAcumulado.Milliseconds)
            End If
            Calcular_Tiempo_Completo = sTiempoCalculado
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Converts a dot-separated hours.minutes.seconds string into whole seconds. Missing leading
    ''' parts are padded with "0." using the same count-up-to-1 loop: "5.30" becomes "0.5.30", which
    ''' is 0*3600 + 5*60 + 30 = 330. "1.05.30" gives 3600 + 300 + 30 = 3930.
    ''' </summary>
    Function Calcular_Tiempo_Segundos(sTiempo As String) As Integer

        Dim tj, tm, ts As Short


        Dim tiempodoble3 As Short
        tiempodoble3 = Aggregate Caracteres In sTiempo Where Caracteres = "." Into Count()
        For i As Short = tiempodoble3 To 1
            sTiempo = "0." + sTiempo
        Next

        Dim strT = Split(sTiempo, ".")
        Dim tp3T As String
        tj = strT(0)
        tm = strT(1)
        tp3T = strT(2)

        Dim tcCE As String()

        ' Anything after a colon in the seconds part is cut off, so "1.05.30:12" still yields
        ' 3930.
        tcCE = Split(tp3T, ":")
        ts = tcCE(0)

        ' The total is computed in a Short, so it must stay within 32767 seconds.
        Dim ret As Short = tj * 3600 + tm * 60 + ts

        Calcular_Tiempo_Segundos = ret

    End Function
    ''' <summary>
    ''' Parses a standings XML file into one lista_datos_MR4 per standings element, adding a country
    ''' name and a team alias to each. CodigoDeporte is not set here, so the alias lookup follows
    ''' whatever value an earlier reader left. Load failure shows a message and returns Nothing.
    ''' </summary>
    Function Leer_Xml_MR4(iCom As Integer, iTem As Integer, sFicheroOmo As String) As List(Of lista_datos_MR4)
        Dim _listaMR4 As New List(Of lista_datos_MR4)
        Dim lista_MR4 As New lista_datos_MR4
        Dim element As XmlNodeList
        Dim InEl As XmlNodeList
        Dim nom_elemento As String
        Dim oXMLDocument As XmlDocument

        oXMLDocument = New XmlDocument
        oXMLDocument.XmlResolver = Nothing
        Try
            oXMLDocument.Load(sFicheroOmo)
        Catch ex As System.Exception
            MsgBox("ERROR AL CARGAR EL FICHERO" & vbCr & vbCr & "C:" & sFicheroOmo, MsgBoxStyle.Critical, "")
            Return Nothing
        End Try

        element = Nothing
        element = oXMLDocument.SelectNodes("block/*")

        For fila As Short = 0 To element.Count - 1
            nom_elemento = element.Item(fila).Name
            Select Case nom_elemento
                Case "standings"
                    ' Each standings element holds one driver's fields as child elements, and
                    ' unknown child names are ignored.
                    InEl = element.Item(fila).ChildNodes
                    For col As Short = 0 To InEl.Count - 1
                        nom_elemento = InEl.Item(col).Name
                        Select Case nom_elemento
                            Case "didx"
                                lista_MR4.didx = InEl.Item(col).InnerText
                            Case "pos"
                                lista_MR4.pos = InEl.Item(col).InnerText
                            Case "stn"
                                lista_MR4.stn = InEl.Item(col).InnerText
                            Case "driver"
                                lista_MR4.driver = InEl.Item(col).InnerText
                            Case "driver_first_name"
                                lista_MR4.driver_first_name = InEl.Item(col).InnerText
                            Case "driver_last_name"
                                lista_MR4.driver_last_name = InEl.Item(col).InnerText
                            Case "driver_code"
                                lista_MR4.driver_code = InEl.Item(col).InnerText
                            Case "nat"
                                lista_MR4.nat = InEl.Item(col).InnerText
                            Case "tid"
                                lista_MR4.tid = InEl.Item(col).InnerText
                            Case "team"
                                lista_MR4.team = InEl.Item(col).InnerText
                            Case "team_carbike"
                                lista_MR4.team_carbike = InEl.Item(col).InnerText
                            Case "team_engine"
                                lista_MR4.team_engine = InEl.Item(col).InnerText
                            Case "points"
                                lista_MR4.points = InEl.Item(col).InnerText
                            Case "victories"
                                lista_MR4.victories = InEl.Item(col).InnerText
                        End Select
                    Next

                    ' pais comes from the three-column lookup in Sacar_Siglas_Pais, which returns
                    ' the nat code itself when no column matches.
                    lista_MR4.pais = Sacar_Siglas_Pais(lista_MR4.nat)


                    ' CodigoDeporte is only read here. With a value other than 10 or 11, equipo is
                    ' not assigned for this driver.
                    Select Case CodigoDeporte
                        Case 10
                            lista_MR4.equipo = Sacar_Alias_Equipo_Motor(lista_MR4.tid, lista_MR4.team, 1, CodigoDeporte)
                        Case 11
                            Dim tmpAlias As String = ""
                            lista_MR4.equipo = Sacar_Alias_Equipo_con_idElvitra(lista_MR4.tid, lista_MR4.team, 1, CodigoDeporte, tmpAlias)
                    End Select


                    ' The name is built as in Leer_Xml_MR1: first initial, ". ", last name, then
                    ' the same accent replacements.
                    lista_MR4.piloto = Mid(lista_MR4.driver_first_name, 1, 1) + ". " + lista_MR4.driver_last_name
                    lista_MR4.piloto = Replace(lista_MR4.piloto, "Marquez", "Márquez")
                    lista_MR4.piloto = Replace(lista_MR4.piloto, "Vinales", "Viñales")
                    lista_MR4.piloto = Replace(lista_MR4.piloto, "Martin", "Martín")

                    ' A fresh copy of the scratch record is added for each element, and escuderia
                    ' mirrors equipo.
                    _listaMR4.Add(New lista_datos_MR4 With {.didx = lista_MR4.didx, .pos = lista_MR4.pos, .stn = lista_MR4.stn, _
                                                            .driver = lista_MR4.driver, .driver_first_name = lista_MR4.driver_first_name, .driver_last_name = lista_MR4.driver_last_name, _
                                                            .nat = lista_MR4.nat, .driver_code = lista_MR4.driver_code, .tid = lista_MR4.tid, .team = lista_MR4.team, _
                                                            .team_carbike = lista_MR4.team_carbike, .team_engine = lista_MR4.team_engine, .points = lista_MR4.points, _
                                                            .victories = lista_MR4.victories, _
                                                            .pais = lista_MR4.pais, .equipo = lista_MR4.equipo, .piloto = lista_MR4.piloto, _
                                                            .escuderia = lista_MR4.equipo})
            End Select
        Next
        element = Nothing
        oXMLDocument = Nothing

        Return _listaMR4

    End Function

    ''' <summary>
    ''' Parses a team standings XML file into one lista_datos_MR5 per standings element. Like
    ''' Leer_Xml_MR1, it sets CodigoDeporte from the competition number, and that value stays set
    ''' for later readers. Load failure shows a message and returns Nothing.
    ''' </summary>
    Function Leer_Xml_MR5(iCom As Integer, iTem As Integer, sFicheroOmo As String) As List(Of lista_datos_MR5)
        Dim _listaMR5 As New List(Of lista_datos_MR5)
        Dim lista_MR5 As New lista_datos_MR5
        Dim element As XmlNodeList
        Dim InEl As XmlNodeList
        Dim nom_elemento As String
        Dim Codalias As String
        Dim oXMLDocument As XmlDocument


        ' Uses the same mapping as Leer_Xml_MR1: competition 1 gives 11 and anything else gives
        ' 10.
        Select Case iCom
            Case 1
                CodigoDeporte = 11
            Case Else
                CodigoDeporte = 10
        End Select

        oXMLDocument = New XmlDocument
        oXMLDocument.XmlResolver = Nothing
        Try
            oXMLDocument.Load(sFicheroOmo)
        Catch ex As System.Exception
            MsgBox("ERROR AL CARGAR EL FICHERO" & vbCr & vbCr & "C:" & sFicheroOmo, MsgBoxStyle.Critical, "")
            Return Nothing
        End Try

        element = Nothing
        element = oXMLDocument.SelectNodes("block/*")

        For fila As Short = 0 To element.Count - 1
            nom_elemento = element.Item(fila).Name
            Select Case nom_elemento
                Case "standings"
                    InEl = element.Item(fila).ChildNodes
                    For col As Short = 0 To InEl.Count - 1
                        nom_elemento = InEl.Item(col).Name
                        Select Case nom_elemento
                            Case "pos"
                                lista_MR5.pos = InEl.Item(col).InnerText
                            Case "tid"
                                lista_MR5.tid = InEl.Item(col).InnerText
                            Case "team"
                                lista_MR5.team = InEl.Item(col).InnerText
                            Case "team_carbike"
                                lista_MR5.team_carbike = InEl.Item(col).InnerText
                            Case "team_engine"
                                lista_MR5.team_engine = InEl.Item(col).InnerText
                            Case "points"
                                lista_MR5.points = InEl.Item(col).InnerText
                            Case "victories"
                                lista_MR5.victories = InEl.Item(col).InnerText
                        End Select
                    Next
                    ' Codalias is reset to "" before every alias call.
                    Codalias = ""
                    ' Unlike the driver readers, this always uses Sacar_Alias_Equipo_con_idElvitra
                    ' and passes the sport code as an argument instead of branching on it.
                    lista_MR5.equipo = Sacar_Alias_Equipo_con_idElvitra(lista_MR5.tid, lista_MR5.team, 1, CodigoDeporte, Codalias)
                    _listaMR5.Add(New lista_datos_MR5 With {.pos = lista_MR5.pos, .tid = lista_MR5.tid, .team = lista_MR5.team, _
                                                            .team_carbike = lista_MR5.team_carbike, .team_engine = lista_MR5.team_engine, _
                                                            .points = lista_MR5.points, .victories = lista_MR5.victories, _
                                                            .equipo = lista_MR5.equipo})
            End Select
        Next
        element = Nothing
        oXMLDocument = Nothing

        Return _listaMR5

    End Function

    ''' <summary>
    ''' Parses a calendar XML file into one lista_datos_MR6 per schedule element, keeping sessions
    ''' of every kind. Descargar_Carreras_MR1 later keeps only those whose prueba is "RACE". The
    ''' granpremio name comes from the Paises table, found by country name first and then by ISO
    ''' code. Load failure shows a message and returns Nothing.
    ''' </summary>
    Function Leer_Xml_MR6(iCom As Integer, iTem As Integer, sFicheroOmo As String) As List(Of lista_datos_MR6)
        Dim _listaMR6 As New List(Of lista_datos_MR6)
        Dim lista_MR6 As New lista_datos_MR6
        Dim element As XmlNodeList
        Dim InEl As XmlNodeList
        Dim nom_elemento As String
        Dim oXMLDocument As XmlDocument


        oXMLDocument = New XmlDocument
        oXMLDocument.XmlResolver = Nothing
        Try
            oXMLDocument.Load(sFicheroOmo)
        Catch ex As System.Exception
            MsgBox("ERROR AL CARGAR EL FICHERO" & vbCr & vbCr & sFicheroOmo, MsgBoxStyle.Critical, "")
            Return Nothing
        End Try

        element = Nothing
        element = oXMLDocument.SelectNodes("block/*")

        For fila As Short = 0 To element.Count - 1
            nom_elemento = element.Item(fila).Name
            Select Case nom_elemento
                Case "schedule"
                    ' Only the id attribute of the schedule element is kept.
                    ' Descargar_Carreras_MR1 passes it to OMO_Descargar_Fichero to fetch that
                    ' session's results.
                    For I As Integer = 0 To element.Item(fila).Attributes.Count - 1
                        Dim nOmbre As String = element.Item(fila).Attributes.Item(I).Name
                        Select Case nOmbre
                            Case "id"
                                lista_MR6.id = element.Item(fila).Attributes(I).Value
                        End Select
                    Next

                    InEl = element.Item(fila).ChildNodes

                    For col As Short = 0 To InEl.Count - 1
                        nom_elemento = InEl.Item(col).Name
                        Select Case nom_elemento
                            Case "gpno"
                                ' If assigning the gpno text throws, 0 is stored instead of
                                ' stopping the read.
                                Try
                                    lista_MR6.gpno = InEl.Item(col).InnerText
                                Catch ax As Exception
                                    lista_MR6.gpno = 0
                                End Try
                            Case "session"
                                lista_MR6.prueba = InEl.Item(col).InnerText
                            Case "date"
                                lista_MR6.fecha = InEl.Item(col).InnerText
                            Case "start"
                                lista_MR6.inicio = InEl.Item(col).InnerText
                            Case "end"
                                lista_MR6.fin = InEl.Item(col).InnerText
                            Case "utc"
                                lista_MR6.utc = InEl.Item(col).InnerText
                            Case "iso_country"
                                lista_MR6.iso_country = InEl.Item(col).InnerText
                            Case "country"
                                lista_MR6.country = InEl.Item(col).InnerText
                            Case "racetrack"
                                lista_MR6.racetrack = InEl.Item(col).InnerText
                            Case "track_length"
                                lista_MR6.track_length = InEl.Item(col).InnerText
                            Case "laps"
                                lista_MR6.laps = InEl.Item(col).InnerText
                            Case "race_distance"
                                lista_MR6.race_distance = InEl.Item(col).InnerText
                            Case "status"
                                ' The status element must carry a numeric id attribute. A missing
                                ' attribute or non-numeric value throws here, nothing catches it,
                                ' and the whole read ends.
                                lista_MR6.statusId = CShort(InEl.Item(col).SelectSingleNode("@id").Value)
                                lista_MR6.status = InEl.Item(col).InnerText
                        End Select
                    Next
                    ' The lookup by country name runs first. An empty result falls back to the ISO
                    ' code, and if both fail granpremio stays "".
                    lista_MR6.granpremio = Sacar_Nombre_Pais("", lista_MR6.country)
                    If lista_MR6.granpremio = "" Then
                        lista_MR6.granpremio = Sacar_Nombre_Pais(lista_MR6.iso_country, "")
                    End If
                    _listaMR6.Add(New lista_datos_MR6 With {.gpno = lista_MR6.gpno, .prueba = lista_MR6.prueba, _
                                                            .granpremio = lista_MR6.granpremio, .fecha = lista_MR6.fecha, _
                                                            .inicio = lista_MR6.inicio, .fin = lista_MR6.fin, _
                                                            .utc = lista_MR6.utc, .iso_country = lista_MR6.iso_country, _
                                                            .country = lista_MR6.country, .racetrack = lista_MR6.racetrack, _
                                                            .track_length = lista_MR6.track_length, .laps = lista_MR6.laps, _
                                                            .race_distance = lista_MR6.race_distance, .statusId = lista_MR6.statusId, _
                                                            .status = lista_MR6.status, .id = lista_MR6.id})

            End Select
        Next

        element = Nothing
        oXMLDocument = Nothing

        Return _listaMR6

    End Function
    ''' <summary>
    ''' Returns a country's display name from the Paises table, matched on AlfaISO3 when a code is
    ''' given and otherwise on nbPaisINT. The code wins when both arguments are filled. It returns
    ''' "" when both are blank, when no row matches, or when the query fails, in which case a
    ''' message is shown first.
    ''' </summary>
    Function Sacar_Nombre_Pais(sSiglasPais As String, nbPais As String) As String
        Dim Dato As String = ""
        Dim sqltmp As String
        Dim sValorFiltro As String

        sqltmp = "SELECT * FROM Paises"
        If Trim(sSiglasPais) <> "" Then
            ' ODBC binds "?" placeholders by position, so the parameter name added below is only a
            ' label for the single placeholder.
            sqltmp += " WHERE AlfaISO3 = ?"
            sValorFiltro = sSiglasPais
        ElseIf Trim(nbPais) <> "" Then
            sqltmp += " WHERE nbPaisINT = ?"
            sValorFiltro = nbPais
        Else
            Return Dato
        End If

        Dim dt As New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@valor", sValorFiltro)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Return Dato
        End Try

        If dt.Rows.Count > 0 Then
            ' Only the first matching row is used. Two names are shortened for display, and all
            ' others come back as stored in nbPais.
            Select Case dt.Rows(0)("nbPais")
                Case "Estados Unidos" : Dato = "EE UU"
                Case "Emiratos Arabes", "Emiratos Árabes" : Dato = "EAU"
                Case Else : Dato = dt.Rows(0)("nbPais")
            End Select
        End If

        dt = Nothing

        Return Dato

    End Function
    ''' <summary>
    ''' Returns the country name for a code by trying three columns in order: AlfaISO3, then
    ''' PaisINT, then PaisElvitra. If none match, the input comes back unchanged. A query error returns
    ''' "" instead.
    ''' </summary>
    Function Sacar_Siglas_Pais(sSiglasPais As String) As String
        Dim Dato_Pais As String = ""
        Dim sqltmp As String

        ' Because the return value starts as "", each Exit Function inside a catch below returns
        ' "".
        Sacar_Siglas_Pais = ""
        sqltmp = "SELECT * FROM Paises"
        sqltmp = sqltmp + " WHERE AlfaISO3 = ?"

        Dim dt As New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            ' If() turns a Nothing argument into "", so the bound parameter always has a value.
            da.SelectCommand.Parameters.AddWithValue("@siglas", If(sSiglasPais, ""))
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If dt.Rows.Count > 0 Then
            ' A matching row whose PaisESP is empty counts as no match, so the next column is
            ' still tried.
            Dato_Pais = dt.Rows(0)("PaisESP")
        End If
        dt = Nothing

        If Dato_Pais <> "" Then
            Sacar_Siglas_Pais = Dato_Pais
            Exit Function
        Else
            ' This second query runs only when the AlfaISO3 lookup left Dato_Pais empty.
            sqltmp = "SELECT * FROM Paises"
            sqltmp = sqltmp + " WHERE PaisINT = ?"

            dt = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                da.SelectCommand.Parameters.AddWithValue("@siglas", If(sSiglasPais, ""))
                da.Fill(dt)
                da.Dispose()
            Catch ex As Exception
                MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                Exit Function
            End Try

            If dt.Rows.Count > 0 Then
                Dato_Pais = dt.Rows(0)("PaisESP")
            End If
            dt = Nothing
            If Dato_Pais <> "" Then
                Sacar_Siglas_Pais = Dato_Pais
                Exit Function
            Else
                ' The PaisElvitra lookup runs only after both earlier columns gave nothing.
                sqltmp = "SELECT * FROM Paises"
                sqltmp = sqltmp + " WHERE PaisElvitra = ?"

                dt = New DataTable
                Try
                    Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
                    da.SelectCommand.Parameters.AddWithValue("@siglas", If(sSiglasPais, ""))
                    da.Fill(dt)
                    da.Dispose()
                Catch ex As Exception
                    MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
                    Exit Function
                End Try

                If dt.Rows.Count > 0 Then
                    Dato_Pais = dt.Rows(0)("PaisESP")
                End If
                dt = Nothing

                If Dato_Pais <> "" Then
                    Sacar_Siglas_Pais = Dato_Pais
                    Exit Function
                Else
                    Sacar_Siglas_Pais = sSiglasPais
                    Exit Function
                End If

            End If

        End If


    End Function

    ''' <summary>
    ''' Fills each driver standings entry with per-race points and positions. It takes the RACE
    ''' sessions from the calendar, downloads and parses the results of every race dated on or
    ''' before sFechaGrafico, then builds two comma-separated strings per driver with one slot per
    ''' race. The standings list it was given is the list it returns.
    ''' </summary>
    Function Descargar_Carreras_MR1(lstLog As ListBox, iCom As Integer, iTem As Integer, Lista_datos_MR4 As List(Of lista_datos_MR4), Lista_datos_MR6 As List(Of lista_datos_MR6)) As List(Of lista_datos_MR4)

        Dim Result, Result2 As Object
        Dim Lista_CLF, Lista_Res As New List(Of lista_datos_MR1)
        Dim sFichero As String

        Dim indice_carrera_fin, carrera As Short
        Dim Fecha As String
        Dim puntos_jornada As String
        Dim puesto_jornada As String

        indice_carrera_fin = 0
        ' Only sessions whose prueba is "RACE" count, and carrera numbers them 1..n in calendar
        ' order.
        Result = (From listCAL In Lista_datos_MR6 _
                         Where listCAL.prueba = "RACE" _
                         Select listCAL)
        carrera = 0
        For Each m In Result
            carrera += 1
            ' The date is reformatted into the "AMD" layout and compared with sFechaGrafico as a
            ' string, so "<=" means on or before only when both strings share the same fixed-width
            ' ordering.
            Fecha = Formatear_Fechas(m.fecha, "D.M.A", "AMD")
            If Fecha <= sFechaGrafico Then
                indice_carrera_fin += 1
                'Descargamos El Fichero de resultados
                sFichero = OMO_Descargar_Fichero(lstLog, "MR1-L-NT", iCom, iTem, m.id, 0, True)
                Lista_Res = Leer_Xml_MR1(iCom, iTem, sFichero)
                If Lista_Res IsNot Nothing Then Lista_CLF.AddRange(Lista_Res)
            End If
        Next

        'Ahora Metemos los datos de la jornada a la clasificacion final
        Result2 = (From listCLF In Lista_datos_MR4 _
                   Select listCLF)
        For Each n In Result2
            ' didx is converted to Integer for the match below, so a non-numeric didx throws.
            Dim did = CInt(n.didx)
            Dim suidLjornadas As String = ""
            Dim sidxLjornadas As String = ""
            ' There is one slot per race, matched on gpno = 1..carrera. The gpno in each result
            ' file must therefore equal the race's 1-based position among the RACE sessions.
            For idGP As Short = 1 To carrera
                Dim id_gpno As Short = idGP

                Result = (From listRES In Lista_CLF _
                        Where listRES.gpno = id_gpno And listRES.didx = did _
                        Select listRES)
                puntos_jornada = ""
                puesto_jornada = ""
                ' The default is "-" for races counted as held and "" for later races. The held
                ' test treats the first indice_carrera_fin races as held, which agrees with the
                ' date test only when the calendar lists races in date order.
                If idGP <= indice_carrera_fin Then
                    puntos_jornada = "-"
                    puesto_jornada = "-"
                End If
                ' When several results match, the last one wins. With no match the default from
                ' above stays.
                For Each mRes In Result
                    puntos_jornada = mRes.points
                    puesto_jornada = mRes.pos
                Next
                ' A comma is added only once the string is non-empty, so empty leading slots leave
                ' no separator. With 3 races, 2 of them held, 25 points in race 1 and no result in
                ' race 2, the points string is "25,-,".
                If suidLjornadas <> "" Then suidLjornadas += ","
                If sidxLjornadas <> "" Then sidxLjornadas += ","
                suidLjornadas += puntos_jornada
                sidxLjornadas += puesto_jornada
            Next
            ' The two strings are written onto the standings entry, and the same list object is
            ' returned.
            n.puntos_jornada = suidLjornadas
            n.puesto_jornada = sidxLjornadas
        Next

        Return Lista_datos_MR4

    End Function

    ''' <summary>
    ''' Looks up Paises by the Pais column, using the trimmed argument, and returns the trimmed
    ''' nbPais of the first row. It returns "" when no row matches or when the query fails after
    ''' showing a message.
    ''' </summary>
    Function Sacar_nbPais(sSiglasPais As String) As String
        Dim dato As String = ""
        Dim sqltmp As String

        sqltmp = "SELECT * FROM Paises WHERE Pais = ?"
        Dim dt As New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@pais", Trim(sSiglasPais))
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Return dato
        End Try
        If dt.Rows.Count > 0 Then
            dato = Trim(dt.Rows(0)("nbPais"))
        End If
        dt = Nothing

        Return dato

    End Function

    ''' <summary>
    ''' Builds the calendar from the database instead of XML: one entry per Calendario row of the
    ''' competition, joined to Estadios for the track name, in date order, skipping rows with
    ''' idEstado 100. Every entry is tagged as a RACE. The call also sets the module-wide round
    ''' totals. A query error returns Nothing after the totals have been reset.
    ''' </summary>
    Function Leer_Xml_MR6_Garbeto(idCompe As Integer) As List(Of lista_datos_MR6)
        Dim _listaMR6 As New List(Of lista_datos_MR6)
        Dim lista_MR6 As New lista_datos_MR6

        Leer_Xml_MR6_Garbeto = Nothing

        ' These module-wide totals are reset on every call. Leer_Xml_MR5_Garbeto later relies on
        ' iTotalJornadasFin, so this function must run first.
        iTotalJornadasFin = 0
        iTotalJornadas = 0

        'NO Existe la tabla FASES
        Dim sqltmp As String

        sqltmp = "SELECT CAL.idEstado, CAL.idCal, CAL.Fecha, CAL.Hora, CAL.FechaUtc, CAL.PaisLoc, CAL.idEstadio, " _
            & " CAL.Jornada, CAL.nbLoc as nbGP, EST.nbEstadio FROM Calendario CAL, Estadios EST"

        ' idCompe is an Integer, so the concatenation only inserts digits.
        sqltmp += " WHERE CAL.idCompe = " + Trim(idCompe)
        sqltmp += " AND CAL.idEstado <> 100"
        sqltmp += " AND CAL.idEstadio = EST.idEstadio "
        sqltmp += " ORDER BY Fecha"

        Dim dt As New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        For i = 0 To dt.Rows.Count - 1
            ' Rows arrive in date order, so iTotalJornadasFin ends as the Jornada of the last row
            ' with a positive idEstado, or 0 if there is none. iTotalJornadas ends as the last
            ' row's Jornada, because the assignment further down replaces the running count.
            If dt.Rows(i)("idEstado") > 0 Then iTotalJornadasFin = dt.Rows(i)("Jornada")
            iTotalJornadas += 1
            lista_MR6.id = Trim(dt.Rows(i)("idCal"))
            lista_MR6.gpno = Trim(dt.Rows(i)("Jornada"))
            ' Every row is tagged RACE so that Descargar_Carreras_MR1_Garbeto counts all of them.
            ' The status text is fixed, while statusId keeps the stored idEstado.
            lista_MR6.prueba = "RACE"
            lista_MR6.fecha = Trim(dt.Rows(i)("Fecha"))
            lista_MR6.inicio = Trim(dt.Rows(i)("Hora"))
            ' The table has a single time column, so start and end both hold Hora, and country and
            ' iso_country both hold PaisLoc.
            lista_MR6.fin = Trim(dt.Rows(i)("Hora"))
            lista_MR6.utc = Trim(dt.Rows(i)("FechaUtc"))
            lista_MR6.iso_country = Trim(dt.Rows(i)("PaisLoc"))
            lista_MR6.country = Trim(dt.Rows(i)("PaisLoc"))
            lista_MR6.racetrack = Trim(dt.Rows(i)("nbEstadio"))
            lista_MR6.track_length = "0"
            lista_MR6.laps = ""
            lista_MR6.race_distance = "0"
            ' A non-numeric idEstado makes CShort throw, and nothing here catches it.
            lista_MR6.statusId = CShort(Trim(dt.Rows(i)("idEstado")))
            lista_MR6.status = "Finalizada"

            iTotalJornadas = CShort(dt.Rows(i)("Jornada"))
            lista_MR6.granpremio = CStr(Trim(dt.Rows(i)("nbGP")))

            ' Each row is added as a fresh copy of the reused scratch record.
            _listaMR6.Add(New lista_datos_MR6 With {.gpno = lista_MR6.gpno, .prueba = lista_MR6.prueba, _
                                                    .granpremio = lista_MR6.granpremio, .fecha = lista_MR6.fecha, _
                                                    .inicio = lista_MR6.inicio, .fin = lista_MR6.fin, _
                                                    .utc = lista_MR6.utc, .iso_country = lista_MR6.iso_country, _
                                                    .country = lista_MR6.country, .racetrack = lista_MR6.racetrack, _
                                                    .track_length = lista_MR6.track_length, .laps = lista_MR6.laps, _
                                                    .race_distance = lista_MR6.race_distance, .statusId = lista_MR6.statusId, _
                                                    .status = lista_MR6.status, .id = lista_MR6.id})

        Next

        dt = Nothing
        Leer_Xml_MR6_Garbeto = _listaMR6

    End Function

    ''' <summary>
    ''' Returns the idCompe values of every competition for the given sport and season as one string
    ''' such as "3, 7, 12". It returns "" when there are none or when the query fails after showing
    ''' a message.
    ''' </summary>
    Function GetCompeticionesDeporte(ByVal idDeporte As Integer, ByVal idTemporada As Integer) As String
        Dim sqltmp As String

        Dim dato_Muestra As String = ""
        sqltmp = "SELECT idCompe, Division FROM Competiciones WHERE idDeporte = " + Trim(idDeporte) + " AND Temporada= " + Trim(idTemporada)

        Dim dt As New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Return dato_Muestra
        End Try

        For i = 0 To dt.Rows.Count - 1


            ' The first id goes in bare, and each later one is prefixed with ", ".
            If dato_Muestra = "" Then
                dato_Muestra = Trim(dt.Rows(i)("idCompe"))
            Else
                dato_Muestra += ", " + Trim(dt.Rows(i)("idCompe"))
            End If

        Next

        dt = Nothing

        Return dato_Muestra

    End Function

    ''' <summary>
    ''' Builds one round's race result list from ClasificacionPruebas with idPruebaUnico 1, joined
    ''' to Jugadores and Equipos and ordered by Puesto. No return type is declared, so the result is
    ''' an Object that holds a List(Of lista_datos_MR1), or Nothing after a query error.
    ''' </summary>
    Function Leer_Xml_MR1_Garbeto(idCompe As Integer, Jornada As Integer)
        Dim _listaMR1 As New List(Of lista_datos_MR1)
        Dim lista_MR1 As New lista_datos_MR1

        Leer_Xml_MR1_Garbeto = Nothing

        'NO Existe la tabla FASES
        Dim sqltmp As String

        sqltmp = "SELECT  CLP.Puesto, CLP.idJugador, CLP.idEquipo, CLP.Puntos, CLP.Tiempo_hor, " _
            & "CLP.Tiempo_min, CLP.Tiempo_seg, CLP.Tiempo_dec, CLP.Abandono, CLP.Vueltas, " _
            & "JUG.abrJugador, JUG.nbJugador, JUG.Pais, EQU.nbEquipo  " _
            & "FROM ClasificacionPruebas CLP, Jugadores JUG, Equipos EQU"

        sqltmp += " WHERE CLP.idCompe = " + Trim(idCompe)
        sqltmp += " AND CLP.idPruebaUnico = 1"
        sqltmp += " AND Jornada= " + Trim(Jornada)
        sqltmp += " AND CLP.idJugador = JUG.idJugador"
        sqltmp += " AND CLP.idEquipo = EQU.idEquipo"
        sqltmp += " ORDER BY CLP.Puesto"

        Dim dt As New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        For i = 0 To dt.Rows.Count - 1
            ' gpno is set from the Jornada argument, so Descargar_Carreras_MR1_Garbeto can match
            ' entries to rounds.
            lista_MR1.gpno = Trim(Jornada)
            ' didx is idJugador as text, which is the form Descargar_Carreras_MR1_Garbeto compares
            ' against the trimmed standings didx.
            lista_MR1.didx = Trim(dt.Rows(i)("idJugador"))
            lista_MR1.pos = Trim(dt.Rows(i)("Puesto"))
            lista_MR1.stn = ""
            lista_MR1.driver = Trim(dt.Rows(i)("abrJugador"))
            lista_MR1.driver_first_name = Trim(dt.Rows(i)("nbJugador"))
            lista_MR1.driver_last_name = Trim(dt.Rows(i)("nbJugador"))
            lista_MR1.driver_code = Trim(dt.Rows(i)("idJugador"))
            lista_MR1.nat = Trim(dt.Rows(i)("Pais"))
            lista_MR1.tid = Trim(dt.Rows(i)("idEquipo"))
            ' The team name comes from GetAliasEquipo, which is given the team id and nbEquipo,
            ' and team_carbike and team_engine copy it.
            lista_MR1.team = GetAliasEquipo(dt.Rows(i)("idEquipo"), Trim(dt.Rows(i)("nbEquipo")), 1)
            lista_MR1.team_carbike = lista_MR1.team
            lista_MR1.team_engine = lista_MR1.team
            ' Points come from GetPuntosPilotoJornada rather than from the row's Puntos column.
            lista_MR1.points = GetPuntosPilotoJornada(idCompe, CInt(dt.Rows(i)("idJugador")), Jornada)


            ' The cases are checked in order: a retirement first, then a lap deficit, then a timed
            ' finish. Abandono = 1 with Vueltas = 12 gives "Abn(12)" in both time and completo.
            If dt.Rows(i)("Abandono") = 1 Then ' Metemos el Abandono.
                lista_MR1.time = "Abn(" + Trim(dt.Rows(i)("Vueltas")) + ")"
                lista_MR1.completo = "Abn(" + Trim(dt.Rows(i)("Vueltas")) + ")"
            Else
                ' A lap deficit becomes text: 1 gives "1 Vuelta" and 3 gives "3 Vueltas", and
                ' completo copies it.
                If dt.Rows(i)("Vueltas") > 0 Then
                    If dt.Rows(i)("Vueltas") = 1 Then 'Metemos Si va detrás en Vueltas
                        lista_MR1.time = "1 Vuelta"
                    Else
                        lista_MR1.time = Trim(dt.Rows(i)("Vueltas")) + " Vueltas"
                    End If
                    lista_MR1.completo = lista_MR1.time
                Else


                    ' The full-time layout follows CodigoDeporte, left by an earlier XML reader.
                    ' With 11, hor 1, min 5, seg 3, dec 42 gives "1:05:03.042". Any other value
                    ' omits hours and gives "05:03.042".
                    If CodigoDeporte = 11 Then
                        lista_MR1.completo = String.Format("{0:0}", dt.Rows(i)("Tiempo_hor")) + ":" + String.Format("{0:00}", dt.Rows(i)("Tiempo_min")) + ":" + String.Format("{0:00}", dt.Rows(i)("Tiempo_seg")) + "." + String.Format("{0:000}", dt.Rows(i)("Tiempo_dec"))
                    Else
                        lista_MR1.completo = String.Format("{0:00}", dt.Rows(i)("Tiempo_min")) + ":" + String.Format("{0:00}", dt.Rows(i)("Tiempo_seg")) + "." + String.Format("{0:000}", dt.Rows(i)("Tiempo_dec"))
                    End If

                    ' Row 0 is first by Puesto and serves as the reference, so its time is its
                    ' full time. Every other row's time is the difference against row 0's parts.
                    ' As in the XML reader, time ends up holding the gap and completo the full
                    ' time.
                    If i = 0 Then
                        lista_MR1.time = lista_MR1.completo
                    Else
                        lista_MR1.time = CalculoDiferenciaTiempos(dt.Rows(0)("Tiempo_hor"), dt.Rows(0)("Tiempo_min"), dt.Rows(0)("Tiempo_seg"), dt.Rows(0)("Tiempo_dec"), dt.Rows(i)("Tiempo_hor"), dt.Rows(i)("Tiempo_min"), dt.Rows(i)("Tiempo_seg"), dt.Rows(i)("Tiempo_dec"), dt.Rows(i)("Vueltas"))
                    End If
                End If
            End If
            ' equipo, piloto and status are filled from values already built, since the database
            ' offers no separate display fields.
            lista_MR1.equipo = lista_MR1.team
            lista_MR1.piloto = lista_MR1.driver
            lista_MR1.status = ""

            ' Each row is copied into a new object because lista_MR1 is reused on every pass.
            _listaMR1.Add(New lista_datos_MR1 With {.didx = lista_MR1.didx, .gpno = lista_MR1.gpno, .pos = lista_MR1.pos, .stn = lista_MR1.stn, _
                                                    .driver = lista_MR1.driver, .driver_first_name = lista_MR1.driver_first_name, .driver_last_name = lista_MR1.driver_last_name, _
                                                    .nat = lista_MR1.nat, .driver_code = lista_MR1.driver_code, .tid = lista_MR1.tid, .team = lista_MR1.team, _
                                                    .team_carbike = lista_MR1.team_carbike, .team_engine = lista_MR1.team_engine, .points = lista_MR1.points, _
                                                    .time = lista_MR1.time, .equipo = lista_MR1.equipo, .piloto = lista_MR1.piloto, .completo = lista_MR1.completo, _
                                                     .escuderia = lista_MR1.equipo, .status = lista_MR1.status})
        Next

        Leer_Xml_MR1_Garbeto = _listaMR1

    End Function
    ''' <summary>
    ''' Reads team standings for the last finished round. iTotalJornadasFin must already have been
    ''' set by Leer_Xml_MR6_Garbeto.
    ''' </summary>
    Function Leer_Xml_MR5_Garbeto(idCompe As Integer) As List(Of lista_datos_MR5)
        Dim _listaMR5 As New List(Of lista_datos_MR5)
        Dim lista_MR5 As New lista_datos_MR5

        Leer_Xml_MR5_Garbeto = Nothing

        ' Both Alias joins must find a row for the team, or the inner join drops the team. They
        ' supply the values read as nbEquipo and abrEquipo.
        Dim sqltmp = "SELECT CLP.Puntos, CLP.Puesto, CLP.idEquipo, ALI.nbAlias as nbEquipo, AL2.nbAlias as abrEquipo " _
            & " FROM ClasificacionPruebas CLP, Equipos EQU, Alias ALI, " _
            & " Alias AL2"

        sqltmp += " WHERE CLP.idCompe = " + Trim(idCompe)
        sqltmp += " AND CLP.idPruebaUnico = 104"
        ' The round comes from the module-wide iTotalJornadasFin. When it is 0, the query asks for
        ' round 0.
        sqltmp += " AND CLP.Jornada= " + Trim(iTotalJornadasFin)
        sqltmp += " AND CLP.idEquipo = EQU.idEquipo"
        sqltmp += " AND  ALI.idItem = CLP.idEquipo"
        sqltmp += " AND  ALI.idAlias = " + Trim(16) + " AND ALI.idTipoItem = 2"
        sqltmp += " AND  AL2.idItem = CLP.idEquipo"
        sqltmp += " AND  AL2.idAlias = " + Trim(1) + " AND AL2.idTipoItem = 2"
        sqltmp += " ORDER BY CLP.Puesto"

        Dim dt As New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        For i = 0 To dt.Rows.Count - 1
            lista_MR5.pos = Trim(dt.Rows(i)("Puesto"))
            lista_MR5.tid = Trim(dt.Rows(i)("idEquipo"))
            lista_MR5.team = Trim(dt.Rows(i)("nbEquipo"))
            lista_MR5.team_carbike = Trim(dt.Rows(i)("abrEquipo"))
            lista_MR5.team_engine = lista_MR5.team_carbike
            ' Puntos is treated as tenths: integer division by 10 gives the whole part, and any
            ' remainder follows a comma. So 255 becomes "25,5" and 250 becomes "25".
            lista_MR5.points = Trim(dt.Rows(i)("Puntos") \ 10)
            If dt.Rows(i)("Puntos") Mod 10 > 0 Then
                lista_MR5.points += "," + Trim(dt.Rows(i)("Puntos") Mod 10)
            End If
            ' Victories are fixed at "0", and equipo copies team.
            lista_MR5.victories = "0"

            lista_MR5.equipo = lista_MR5.team

            _listaMR5.Add(New lista_datos_MR5 With {.pos = lista_MR5.pos, .tid = lista_MR5.tid, .team = lista_MR5.team, _
                                                    .team_carbike = lista_MR5.team_carbike, .team_engine = lista_MR5.team_engine, _
                                                    .points = lista_MR5.points, .victories = lista_MR5.victories, _
                                                    .equipo = lista_MR5.equipo})

        Next
        dt = Nothing
        Leer_Xml_MR5_Garbeto = _listaMR5

    End Function
    ''' <summary>
    ''' Builds driver standings for the round given by the caller from ClasificacionPruebas with
    ''' idPruebaUnico 101, joined to Jugadores and Equipos and ordered by Puesto. A query error
    ''' returns Nothing after showing a message.
    ''' </summary>
    Function Leer_Xml_MR4_Garbeto(idCompe As Integer, Jornada As Integer) As List(Of lista_datos_MR4)
        Dim _listaMR4 As New List(Of lista_datos_MR4)
        Dim lista_MR4 As New lista_datos_MR4

        Leer_Xml_MR4_Garbeto = Nothing

        Dim sqltmp As String

        sqltmp = "SELECT  CLP.idJugador, CLP.idEquipo, CLP.Puntos, CLP.Puesto, JUG.abrJugador, " _
            & "JUG.nbJugador, JUG.Pais, EQU.nbEquipo  " _
            & " FROM ClasificacionPruebas CLP, Jugadores JUG, Equipos EQU"

        sqltmp += " WHERE CLP.idCompe = " + Trim(idCompe)
        sqltmp += " AND CLP.idPruebaUnico = 101"
        sqltmp += " AND CLP.Jornada = " + Trim(Jornada)
        sqltmp += " AND CLP.idJugador = JUG.idJugador"
        sqltmp += " AND CLP.idEquipo = EQU.idEquipo"
        sqltmp += " ORDER BY CLP.Puesto"

        Dim dt As New DataTable
        Try
            Dim da As New Odbc.OdbcDataAdapter(sqltmp, odbcMysql)
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sqltmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        For i = 0 To dt.Rows.Count - 1
            lista_MR4.didx = Trim(dt.Rows(i)("idJugador"))
            lista_MR4.pos = Trim(dt.Rows(i)("Puesto"))
            lista_MR4.stn = ""
            lista_MR4.driver = Trim(dt.Rows(i)("abrJugador"))
            lista_MR4.driver_first_name = Trim(dt.Rows(i)("nbJugador"))
            lista_MR4.driver_last_name = Trim(dt.Rows(i)("nbJugador"))
            lista_MR4.driver_code = Trim(dt.Rows(i)("idJugador"))
            lista_MR4.nat = Trim(dt.Rows(i)("Pais"))
            lista_MR4.tid = Trim(dt.Rows(i)("idEquipo"))
            ' The team id is trimmed and converted to Integer before the alias lookup, so a
            ' non-numeric value throws.
            lista_MR4.team = GetAliasEquipo(CInt(Trim(dt.Rows(i)("idEquipo"))), Trim(dt.Rows(i)("nbEquipo")), 1)
            lista_MR4.team_carbike = lista_MR4.team
            lista_MR4.team_engine = lista_MR4.team
            ' Points use the same tenths scheme as the team standings: 183 becomes "18,3".
            lista_MR4.points = Trim(dt.Rows(i)("Puntos") \ 10)
            If dt.Rows(i)("Puntos") Mod 10 > 0 Then
                lista_MR4.points += "," + Trim(dt.Rows(i)("Puntos") Mod 10)
            End If
            ' Victories stay "" here, while team standings use "0".
            lista_MR4.victories = ""
            lista_MR4.equipo = lista_MR4.team
            lista_MR4.piloto = lista_MR4.driver
            ' pais keeps the raw Pais value. It is not passed through Sacar_Siglas_Pais as in
            ' Leer_Xml_MR4.
            lista_MR4.pais = lista_MR4.nat
            _listaMR4.Add(New lista_datos_MR4 With {.didx = lista_MR4.didx, .pos = lista_MR4.pos, .stn = lista_MR4.stn, _
                                                    .driver = lista_MR4.driver, .driver_first_name = lista_MR4.driver_first_name, .driver_last_name = lista_MR4.driver_last_name, _
                                                    .nat = lista_MR4.nat, .driver_code = lista_MR4.driver_code, .tid = lista_MR4.tid, .team = lista_MR4.team, _
                                                    .team_carbike = lista_MR4.team_carbike, .team_engine = lista_MR4.team_engine, .points = lista_MR4.points, _
                                                    .victories = lista_MR4.victories, _
                                                    .pais = lista_MR4.pais, .equipo = lista_MR4.equipo, .piloto = lista_MR4.piloto, _
                                                    .escuderia = lista_MR4.equipo})
        Next
        dt = Nothing
        Leer_Xml_MR4_Garbeto = _listaMR4

    End Function

    ''' <summary>
    ''' Database counterpart of Descargar_Carreras_MR1. Instead of downloading files, it reads each
    ''' held race with Leer_Xml_MR1_Garbeto, and it matches slots to rounds by the calendar's real
    ''' gpno values rather than by counting. The standings list it was given is the list it returns,
    ''' with the two per-race strings filled.
    ''' </summary>
    Function Descargar_Carreras_MR1_Garbeto(lstLog As ListBox, iCom As Integer, Lista_datos_MR4 As List(Of lista_datos_MR4), Lista_datos_MR6 As List(Of lista_datos_MR6)) As List(Of lista_datos_MR4)

        Dim Result, Result2 As Object
        Dim Lista_CLF, Lista_Res As New List(Of lista_datos_MR1)

        Dim indice_carrera_fin, carrera As Short
        Dim Fecha As String
        Dim puntos_jornada As String
        Dim puesto_jornada As String

        indice_carrera_fin = 0
        Result = (From listCAL In Lista_datos_MR6 _
                         Where listCAL.prueba = "RACE" _
                         Select listCAL)
        carrera = 0
        For Each m In Result
            carrera += 1
            ' The stored date is used without reformatting and compared as a string with
            ' sFechaGrafico, so both must share one fixed-width ordering.
            Fecha = m.fecha
            If Fecha <= sFechaGrafico Then
                indice_carrera_fin += 1
                ' Each race dated on or before the graphic date is read by its own round number.
                ' The competition is passed in as iCom.
                Lista_Res = Leer_Xml_MR1_Garbeto(iCom, CInt(m.gpno))
                If Lista_Res IsNot Nothing Then Lista_CLF.AddRange(Lista_Res)
            End If
        Next

        'Ahora Metemos los datos de la jornada a la clasificacion final
        Result2 = (From listCLF In Lista_datos_MR4 _
                   Select listCLF)
        For Each n In Result2
            ' didx is compared as trimmed text, the same form in which the database readers fill
            ' it from idJugador.
            Dim did As String = Trim(n.didx)
            Dim suidLjornadas As String = ""
            Dim sidxLjornadas As String = ""
            For idGP As Short = 1 To carrera
                Dim datoTmp = "didx = " + did + ", idGP =  " + Trim(idGP)
                ' Slot idGP takes the gpno of the idGP-th RACE entry, so rounds need not run 1..n:
                ' rounds 2, 5 and 7 fill slots 1, 2 and 3.
                Dim id_gpno As Short = CShort(Lista_datos_MR6.Where(Function(c) c.prueba = "RACE").ElementAt(idGP - 1).gpno)

                Result = (From listRES In Lista_CLF _
                        Where listRES.gpno = id_gpno And listRES.didx = did _
                        Select listRES)
                puntos_jornada = ""
                puesto_jornada = ""
                ' As in Descargar_Carreras_MR1, the first indice_carrera_fin slots default to "-"
                ' and later ones to "".
                If idGP <= indice_carrera_fin Then
                    puntos_jornada = "-"
                    puesto_jornada = "-"
                End If
                ' When several results match, the last one wins. With no match the default stays.
                For Each mRes In Result
                    puntos_jornada = mRes.points
                    puesto_jornada = mRes.pos
                Next
                ' A comma is added only once the string is non-empty, so empty leading slots leave
                ' no separator.
                If suidLjornadas <> "" Then suidLjornadas += ","
                If sidxLjornadas <> "" Then sidxLjornadas += ","
                suidLjornadas += puntos_jornada
                sidxLjornadas += puesto_jornada
            Next
            ' The two strings are written onto the standings entry before the same list object is
            ' returned.
            n.puntos_jornada = suidLjornadas
            n.puesto_jornada = sidxLjornadas
        Next

        Return Lista_datos_MR4

    End Function
End Module
