' Writes the classification section of the XML output: one CLF element for each Pruebas row with
' IdPrb above zero, taken in Orden order, and inside it one PL element for each Clasificacion row
' of that test, in Puesto order. Each CLF header carries start and end hours from GetHoras, chosen
' by the selected sport and the test's PrbIdClf, plus an elapsed time TC derived from them. Grid
' tests of sport 11 are handed to GenerarClasificacionParrilla instead of the row loop. All text
' goes through streamWriter, which must already be open, and DSBaseDatos must already hold the
' tables read here. Option Strict Off lets the untyped DataRow values be compared with numbers and
' passed to string functions without casts.
Option Strict Off
Option Explicit On

Partial Module Mdl_XML

#Region " DATOS CLASIFICACION "

    ''' <summary>
    ''' Writes its own opening and closing CLASIFICACIONES tags, so the caller only places the call
    ''' where the section belongs.
    ''' </summary>
    Public Sub Xml_Datos_Clasificacion()

        Dim Cad As String
        Dim Fil As String
        Dim Ord As String
        Dim DtbPruebas As DataTable
        Dim DtbClf As DataTable
        Dim sHora As String
        Dim sHInicio As String
        Dim sHFinal As String
        Dim sVar As String
        Dim HorasR As Short
        Dim MinutosR As Short
        Dim SegundosR As Short
        Dim Arrayinicio() As DataRow
        Dim Arrayclf() As DataRow
        Dim piInicio As Short
        Dim PiFinal As Short
        Dim sAbr As String

        Dim sEvoPuesto As String
        Dim sEvoDif As String
        Dim sEvoEntradas As String
        Dim iPrimerTiempo As Integer
        Dim iSegundoTiempo As Integer

        DtbPruebas = DSBaseDatos.Tables("Pruebas")
        DtbClf = DSBaseDatos.Tables("Clasificacion")

        sHInicio = ""
        sHFinal = ""

        Cad = "<CLASIFICACIONES>"    'Clasificacion según la prueba
        streamWriter.WriteLine(Cad)

        ' The filter skips tests with IdPrb zero or less. The header's IDPRB attribute and the
        ' later lookup in Clasificacion both use PrbIdClf, not IdPrb.
        Fil = "IdPrb > 0"
        Ord = "Orden"

        Arrayinicio = DtbPruebas.Select(Fil, Ord)

        ' Select returns an empty array when no test matches, so UBound is -1, the loop never runs
        ' and the CLASIFICACIONES element is empty.
        For piInicio = 0 To UBound(Arrayinicio)
            Cad = "<CLF IDPRB = " + Chr(34) + Trim(Arrayinicio(piInicio).Item("PrbIdClf")) + Chr(34)

            ' Sport 11 asks GetHoras for every test. Other sports ask only for test 1 and leave
            ' both hours empty otherwise, which makes TC empty.
            Select Case Mdl_Globales.DeporteElegido

                Case 11

                    Select Case Arrayinicio(piInicio).Item("PrbIdClf")
                        Case 1, 12       ' libres

                            sHFinal = ""
                            ' sHFinal is cleared before each GetHoras call so an end hour from an
                            ' earlier test or turn isn't carried over. The call's result is the
                            ' start hour, and sHFinal is read afterwards as the end hour.
                            sHInicio = GetHoras(Arrayinicio(piInicio).Item("PrbIdClf"), 1, sHFinal)   ' horas de comienzo
                            Cad = Cad + " HRI=" + Chr(34) + sHInicio + Chr(34) + " HF=" + Chr(34) + sHFinal + Chr(34)

                        Case 5, 11 ' warm

                            sHFinal = ""
                            ' Tests 5 and 11 have three turns, each written as its own pair of
                            ' attributes. After the third call sHInicio and sHFinal hold turn 3,
                            ' so TC below covers that turn only.
                            sHInicio = GetHoras(Arrayinicio(piInicio).Item("PrbIdClf"), 1, sHFinal)   ' horas de comienzo
                            Cad = Cad + " HRIT1=" + Chr(34) + sHInicio + Chr(34) + " HFT1=" + Chr(34) + sHFinal + Chr(34)
                            sHFinal = ""
                            sHInicio = GetHoras(Arrayinicio(piInicio).Item("PrbIdClf"), 2, sHFinal)   ' horas de comienzo
                            Cad = Cad + " HRIT2=" + Chr(34) + sHInicio + Chr(34) + " HFT2=" + Chr(34) + sHFinal + Chr(34)
                            sHFinal = ""
                            sHInicio = GetHoras(Arrayinicio(piInicio).Item("PrbIdClf"), 3, sHFinal)   ' horas de comienzo
                            Cad = Cad + " HRIT3=" + Chr(34) + sHInicio + Chr(34) + " HFT3=" + Chr(34) + sHFinal + Chr(34)

                        Case Else

                            sHFinal = ""
                            sHInicio = GetHoras(Arrayinicio(piInicio).Item("PrbIdClf"), 1, sHFinal)   ' horas de comienzo
                            Cad = Cad + " HRI=" + Chr(34) + sHInicio + Chr(34) + " HF=" + Chr(34) + sHFinal + Chr(34)
                    End Select

                Case Else

                    Select Case Arrayinicio(piInicio).Item("PrbIdClf")
                        Case 1                                              ' Libres

                            sHFinal = ""
                            ' The id 1 is passed literally because this case matches only when
                            ' PrbIdClf is 1.
                            sHInicio = GetHoras(1, 1, sHFinal)   ' horas de comienzo
                            Cad = Cad + " HRI=" + Chr(34) + sHInicio + Chr(34) + " HF=" + Chr(34) + sHFinal + Chr(34)

                        Case Else  ' Evitmos casos especiales y actuamos normalmente
                            sHInicio = ""
                            sHFinal = ""

                    End Select

            End Select

            ' Ahora calculamos el tiempo transcurrido restando la hora de comienzo de la de terminacion

            If sHFinal = "" Then
                ' With no end hour, the elapsed time runs up to the current local clock, expressed
                ' as seconds since midnight.
                Dim Ahora As Date = My.Computer.Clock.LocalTime
                iPrimerTiempo = Ahora.Hour * 3600 + Ahora.Minute * 60 + Ahora.Second

            Else
                ' Hours are read as HH:MM or HH:MM:SS. Characters 1-2 are hours, 4-5 minutes and
                ' 7-8 seconds, and seconds are read only when the string is longer than five
                ' characters. For example, 14:05:30 gives 14*3600+5*60+30 = 50730.
                iPrimerTiempo = CInt(Mid(sHFinal, 1, 2)) * 3600 + CInt(Mid(sHFinal, 4, 2)) * 60
                If Len(sHFinal) > 5 Then
                    iPrimerTiempo = iPrimerTiempo + CInt(Mid(sHFinal, 7, 2))
                End If

            End If

            If sHInicio <> "" Then
                iSegundoTiempo = CInt(Mid(sHInicio, 1, 2)) * 3600 + CInt(Mid(sHInicio, 4, 2)) * 60
                If Len(sHInicio) > 5 Then

                    iSegundoTiempo = iSegundoTiempo + CInt(Mid(sHInicio, 7, 2))
                End If

                ' A start later than the end means the test crossed midnight, so a day is added to
                ' the end. For example, a start of 23:50:00 (85800) and an end of 00:10:00 (600)
                ' give 600+86400-85800 = 1200 seconds.
                If iSegundoTiempo > iPrimerTiempo Then  ' ha pasado la hora de las 00 horas de un dia para otro
                    iPrimerTiempo = iPrimerTiempo + 86400
                End If
                iPrimerTiempo = iPrimerTiempo - iSegundoTiempo   ' esta es la diferencia entre el inicio y el final de la clasificación
                ' Seconds are split back into two-digit hours, minutes and seconds, so 1200
                ' becomes 00:20:00.
                sVar = String.Format("{0:00}", iPrimerTiempo \ 3600) + ":" + String.Format("{0:00}", (iPrimerTiempo Mod 3600) \ 60) + ":" + String.Format("{0:00}", (iPrimerTiempo Mod 60))
            Else
                ' Without a start hour, TC is written empty even when an end hour exists.
                iSegundoTiempo = 0
                sVar = ""
            End If

            Cad = Cad + " TC=" + Chr(34) + sVar + Chr(34)

            ' The CLF element is left open here and closed after its rows.
            Cad = Cad + " >"
            streamWriter.WriteLine(Cad)


            ' Grid classifications of sport 11 (tests 5 and 11) are produced by
            ' GenerarClasificacionParrilla, which is called between this opening tag and the
            ' closing one below.
            If Mdl_Globales.DeporteElegido = 11 And (Arrayinicio(piInicio).Item("PrbIdClf") = 5 Or Arrayinicio(piInicio).Item("PrbIdClf") = 11) Then
                GenerarClasificacionParrilla(Arrayinicio(piInicio).Item("PrbIdClf"))

            Else

                Fil = "IdPrb = " & Trim(Arrayinicio(piInicio).Item("PrbIdClf"))
                Ord = "Puesto"

                ' Any exception in this block is swallowed. The remaining rows of this test are
                ' then skipped, but the closing CLF tag is still written.
                Try
                    Arrayclf = DtbClf.Select(Fil, Ord)

                    For PiFinal = 0 To UBound(Arrayclf)

                        ' Puesto is padded to two digits, so position 3 becomes 03.
                        Cad = "<PL Pst=" + Chr(34) & String.Format("{0:00}", Arrayclf(PiFinal).Item("Puesto")) & Chr(34) & " "
                        Cad = Cad + "NID=" + Chr(34) + Trim(Arrayclf(PiFinal).Item("NIDJugador")) + Chr(34) + " "

                        ' The driver name, team name and country go through SecurityElement.Escape
                        ' so quotes, ampersands and angle brackets can't break the attribute.
                        Cad = Cad + "Nb=" + Chr(34) + System.Security.SecurityElement.Escape(Trim(Trim(Arrayclf(PiFinal).Item("Jugador")))) + Chr(34) + " "

                        Cad = Cad + "NbEq=" + Chr(34) + System.Security.SecurityElement.Escape(Trim(Trim(Arrayclf(PiFinal).Item("NombreEquipo")))) + Chr(34) + " "
                        Cad = Cad + "NidEq=" + Chr(34) + Trim(Arrayclf(PiFinal).Item("CodigoEquipo")) + Chr(34) + " "

                        If Not IsDBNull(Arrayclf(PiFinal).Item("Pais")) Then
                            Cad = Cad + "Pais=" + Chr(34) + System.Security.SecurityElement.Escape(Trim(Trim(Arrayclf(PiFinal).Item("Pais")))) + Chr(34) + " "
                        Else
                            Cad = Cad + "Pais=" + Chr(34) + Chr(34) + " "
                        End If

                        ' TipoDif selects how Diferencia is read. Codes 0, 1 and any unlisted code
                        ' give a single space.
                        Select Case Arrayclf(PiFinal).Item("TipoDif")

                            Case 0
                                sHora = " "

                            Case 1
                                sHora = " "

                            Case 2
                                ' For code 2, Diferencia is in milliseconds: HorasR receives whole
                                ' minutes, MinutosR the remaining seconds and SegundosR the
                                ' milliseconds. For example, 83456 gives 1, 23 and 456, written as
                                ' 0:01:23.456.
                                HorasR = CInt(Trim(Arrayclf(PiFinal).Item("Diferencia"))) \ 60000
                                MinutosR = (CInt(Trim(Arrayclf(PiFinal).Item("Diferencia"))) - (HorasR * 60000)) \ 1000
                                SegundosR = CInt(Trim(Arrayclf(PiFinal).Item("Diferencia"))) Mod 1000
                                sHora = "0:" + String.Format("{0:00}", HorasR) + ":" + String.Format("{0:00}", MinutosR) + "." + String.Format("{0:000}", SegundosR)

                            Case 3
                                ' For code 3, Diferencia is in tenths of a second. For example,
                                ' 835 gives 1 minute, 23 seconds and 5 tenths, written as
                                ' 0:01:23.500.
                                HorasR = CInt(Trim(Arrayclf(PiFinal).Item("Diferencia"))) \ 600
                                MinutosR = (CInt(Trim(Arrayclf(PiFinal).Item("Diferencia"))) - (HorasR * 600)) \ 10
                                SegundosR = (CInt(Trim(Arrayclf(PiFinal).Item("Diferencia"))) Mod 10) * 100
                                sHora = "0:" + String.Format("{0:00}", HorasR) + ":" + String.Format("{0:00}", MinutosR) + "." + String.Format("{0:000}", SegundosR)

                            Case 4
                                ' For code 4, Diferencia is in whole seconds, so 83 is written as
                                ' 0:01:23.000.
                                sHora = "0:" + String.Format("{0:00}", CInt(Trim(Arrayclf(PiFinal).Item("Diferencia"))) \ 60) + ":" + String.Format("{0:00}", CInt(Trim(Arrayclf(PiFinal).Item("Diferencia"))) Mod 60) + ".000"

                            Case 5
                                ' Code 5 writes the raw value followed by engine message 148.
                                sHora = Trim(Arrayclf(PiFinal).Item("Diferencia")) + " " + Mdl_Globales.MensajesMotor(148)  'MULTIPLE

                            Case 8
                                ' Code 8 writes the stored TextoDiferencia text unchanged.
                                sHora = Trim(Arrayclf(PiFinal).Item("TextoDiferencia"))

                            Case Else
                                sHora = " "
                        End Select


                        Cad = Cad + "DIF=" + Chr(34) & sHora & Chr(34) & " "

                        ' NEB appears only in sport 11 for tests 1 and 12, and a null count is
                        ' written as 0.
                        If Mdl_Globales.DeporteElegido = 11 And (Arrayinicio(piInicio).Item("PrbIdClf") = 1 Or Arrayinicio(piInicio).Item("PrbIdClf") = 12) Then  ' libres
                            If IsDBNull(Arrayclf(PiFinal).Item("NEntradasBoxes")) Then
                                Cad = Cad + "NEB=" + Chr(34) + "0" + Chr(34) + " "
                            Else
                                Cad = Cad + "NEB=" + Chr(34) + Trim((Arrayclf(PiFinal).Item("NEntradasBoxes"))) + Chr(34) + " "
                            End If
                        End If

                        ' Evolution strings are added for tests 1 and 12 in any sport. They are
                        ' reset first so the previous row's values aren't reused if
                        ' GetStringsEvolucion leaves them untouched.
                        If Arrayinicio(piInicio).Item("PrbIdClf") = 1 Or Arrayinicio(piInicio).Item("PrbIdClf") = 12 Then
                            sEvoPuesto = ""
                            sEvoDif = ""
                            sEvoEntradas = ""
                            Call GetStringsEvolucion(Arrayinicio(piInicio).Item("PrbIdClf"), Arrayclf(PiFinal).Item("NIDJugador"), Mdl_Xml.iVActual, Mdl_Xml.NTotalVueltas, sEvoPuesto, sEvoDif, sEvoEntradas)
                            Cad = Cad + "EVPT=" + Chr(34) + sEvoPuesto + Chr(34) + " "
                            Cad = Cad + "EVDI=" + Chr(34) + sEvoDif + Chr(34) + " "
                            Cad = Cad + "EVNE=" + Chr(34) + sEvoEntradas + Chr(34) + " "
                        End If


                        If Not IsDBNull(Arrayclf(PiFinal).Item("PaCoi")) Then
                            Cad = Cad + "PACOI=" + Chr(34) + Trim(Trim(Arrayclf(PiFinal).Item("PaCoi"))) + Chr(34) + " "
                        Else
                            Cad = Cad + "PACOI=" + Chr(34) + Chr(34) + " "
                        End If

                        Cad = Cad + "TN=" + Chr(34) + Trim(Arrayclf(PiFinal).Item("TipoNeumatico")) + Chr(34) + " "

                        ' The abbreviation is looked up in Pilotos with a filter expression built
                        ' from the trimmed NIDJugador.
                        sAbr = GetColDeTabla("Pilotos", "Abreviatura", "NIDJugador=" + Trim(Arrayclf(PiFinal).Item("NIDJugador")))

                        Cad = Cad + "ABR=" + Chr(34) + Trim(sAbr) + Chr(34) + " "

                        ' VAR is read inside its own Try so that a missing column or a failed read
                        ' yields an empty VA instead of dropping the row through the outer catch.
                        Try
                            If Not IsDBNull(Arrayclf(PiFinal).Item("VAR")) Then
                                Cad = Cad + "VA=" + Chr(34) + Trim(Arrayclf(PiFinal).Item("VAR")) + Chr(34) + " "
                            Else
                                Cad = Cad + "VA=" + Chr(34) + Chr(34) + " "
                            End If

                        Catch ex As Exception
                            Cad = Cad + "VA=" + Chr(34) + Chr(34) + " "
                        End Try

                        Cad = Cad + "></PL>"   ' Datos de las clasificaciones para cada prueba

                        streamWriter.WriteLine(Cad)

                    Next

                Catch ex As Exception

                End Try
            End If

            ' This tag is written for every test, including grid tests and tests whose rows
            ' failed, so the CLF elements stay balanced.
            Cad = "</CLF>"    'Clasificacion según la prueba
            streamWriter.WriteLine(Cad)

        Next

        Cad = "</CLASIFICACIONES>"    'Clasificacion según la prueba
        streamWriter.WriteLine(Cad)

    End Sub
#End Region


End Module
