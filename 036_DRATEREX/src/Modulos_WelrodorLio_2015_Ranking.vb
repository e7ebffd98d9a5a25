''' <summary>
''' Produces ranking lists for F15 data in a plain form and an "AS" form. Each download function
''' fetches the F15 file for a competition and a second id, hands it to Leer_Xml_F15, and then
''' builds the full list with a builder that takes no arguments. That makes the read step a required
''' first step. Each Rellenar function then cuts a full list down to one type and action, keeps
''' positions 1 to iNro in order, and copies chosen fields into new objects. The plain form also
''' gains a per-match average as text.
''' </summary>
Module Modulos_WelrodorLio_2015_Ranking
    ''' <summary>
    ''' Returns Nothing when the download yields a blank file name, so callers must check for
    ''' Nothing before using the list. Otherwise it returns the full, unfiltered list for every type
    ''' and action.
    ''' </summary>
    Public Function WelrodorLio_Descargar_Datos_Ranking(ByVal iCom As Integer, _
                                                   ByVal iTem As Integer, _
                                                   ByVal lstLog As ListBox) As List(Of lista_datos_ranking_F15)
        Dim lstRkg_Local As New List(Of lista_datos_ranking_F15)
        Dim iRes As Integer, sNom_Fich_Datos_xml As String
        sNom_Fich_Datos_xml = OMO_Descargar_Fichero(lstLog, "F15", iCom, iTem, 0, 0, True)
        If Trim(sNom_Fich_Datos_xml) = "" Then
            WelrodorLio_Descargar_Datos_Ranking = Nothing
            Exit Function
        End If
        ' The builder on the next line is given nothing, so it relies on the data this call has
        ' just read. These two calls must keep this order.
        Leer_Xml_F15(iCom, iTem, sNom_Fich_Datos_xml)
        WelrodorLio_Descargar_Datos_Ranking = WelrodorLio_Lista_Acciones_F15_Equipos_Jugadores()
    End Function

    ''' <summary>
    ''' Same download and read as the plain form, but it builds the list of the "AS" type.
    ''' </summary>
    Public Function WelrodorLio_Descargar_Datos_Ranking_AS(ByVal iCom As Integer, _
                                                      ByVal iTem As Integer, _
                                                      ByVal lstLog As ListBox) As List(Of lista_datos_ranking_F15_AS)
        Dim lstRkg_Local As New List(Of lista_datos_ranking_F15_AS)
        Dim iRes As Integer, sNom_Fich_Datos_xml As String
        sNom_Fich_Datos_xml = OMO_Descargar_Fichero(lstLog, "F15", iCom, iTem, 0, 0, True)
        If Trim(sNom_Fich_Datos_xml) = "" Then
            WelrodorLio_Descargar_Datos_Ranking_AS = Nothing
            Exit Function
        End If
        Leer_Xml_F15(iCom, iTem, sNom_Fich_Datos_xml)
        WelrodorLio_Descargar_Datos_Ranking_AS = WelrodorLio_Lista_Acciones_F15_Equipos_Jugadores_AS()
    End Function

    ''' <summary>
    ''' Keeps rows whose idTipo and idAccion match and whose puesto is between 1 and iNro, sorted by
    ''' puesto. With iNro 3, positions 1, 2 and 3 come out in that order, and rows with 0 or
    ''' negative positions are dropped. Tied positions keep their input order.
    ''' </summary>
    Public Function WelrodorLio_Rellenar_Ranking_desde_Lista(ByVal lst_Rkg As List(Of lista_datos_ranking_F15), _
                                                        ByVal iProtagonista As Short, _
                                                        ByVal iAccion As Short, _
                                                        ByVal iNro As Short) As List(Of lista_datos_ranking_F15)
        Dim lstres_ordenada As New List(Of lista_datos_ranking_F15)
        Dim PAR_PRO_PJ As String, PAR_PRO As Decimal
        Dim lstres_despl = From reslist As lista_datos_ranking_F15 In lst_Rkg Where reslist.idTipo = iProtagonista And reslist.idAccion = iAccion And reslist.puesto > 0 And reslist.puesto <= iNro Select reslist Order By reslist.puesto
        For Each reslist As lista_datos_ranking_F15 In lstres_despl
            ' PRO_PJ is TOT divided by PAR_PJ with at most two decimals and a comma separator. For
            ' example, TOT 7 and PAR_PJ 3 give 2.333..., then "2.33", then "2,33". A PAR_PJ of 0
            ' gives an empty string instead of a division by zero.
            If reslist.PAR_PJ = 0 Then
                PAR_PRO_PJ = ""
            Else
                PAR_PRO = reslist.TOT / reslist.PAR_PJ
                PAR_PRO_PJ = String.Format("{0:0.##}", PAR_PRO)
                PAR_PRO_PJ = Replace(PAR_PRO_PJ, ".", ",")
            End If

            ' Only the members listed here are filled from the source row. PAR_PJ is not among
            ' them, and the computed text goes into PRO_PJ.
            lstres_ordenada.Add(New lista_datos_ranking_F15 With {.idTipo = reslist.idTipo, .nbTipo = reslist.nbTipo, .idAccion = reslist.idAccion, .nbAccion = reslist.nbAccion, _
                                                                 .EQU = reslist.EQU, .JUG = reslist.JUG, .puesto = reslist.puesto, .TOT = reslist.TOT, .PEN = reslist.PEN, _
                                                                 .ASI = reslist.ASI, .FAL = reslist.FAL, .PRO = reslist.PRO, .PRO_PJ = PAR_PRO_PJ})
        Next
        Return lstres_ordenada
    End Function

    ''' <summary>
    ''' Filters and sorts the same way as the plain form but computes no average. Each copy gets an
    ''' empty puestoAS and DER, IZQ and CAB set to 0, and it keeps idJugador but not ASI.
    ''' </summary>
    Public Function WelrodorLio_Rellenar_Ranking_desde_Lista_AS(ByVal lst_Rkg As List(Of lista_datos_ranking_F15_AS), _
                                                           ByVal iProtagonista As Short, _
                                                           ByVal iAccion As Short, _
                                                           ByVal iNro As Short) As List(Of lista_datos_ranking_F15_AS)
        Dim lstres_ordenada As New List(Of lista_datos_ranking_F15_AS)
        Dim lstres_despl = From reslist As lista_datos_ranking_F15_AS In lst_Rkg Where reslist.idTipo = iProtagonista And reslist.idAccion = iAccion And reslist.puesto > 0 And reslist.puesto <= iNro Select reslist Order By reslist.puesto
        For Each reslist As lista_datos_ranking_F15_AS In lstres_despl
            lstres_ordenada.Add(New lista_datos_ranking_F15_AS With {.idTipo = reslist.idTipo, .nbTipo = reslist.nbTipo, _
                                                                     .idAccion = reslist.idAccion, .nbAccion = reslist.nbAccion, _
                                                                     .EQU = reslist.EQU, .JUG = reslist.JUG, .idJugador = reslist.idJugador, _
                                                                     .puesto = reslist.puesto, .puestoAS = "", .TOT = reslist.TOT, _
                                                                     .DER = 0, .IZQ = 0, .CAB = 0, _
                                                                     .PEN = reslist.PEN, _
                                                                     .FAL = reslist.FAL, .PRO = reslist.PRO})
        Next
        Return lstres_ordenada
    End Function

End Module
