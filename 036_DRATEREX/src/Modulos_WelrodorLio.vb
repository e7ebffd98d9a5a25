' Builds the working Illustrator files for the Spanish league page graphics and keeps a small
' per-day progress log so a run can continue where it stopped. It also fills the T_GRA table of
' search keys and loads competition and round data from MySQL over ODBC into datos_compe. Every
' file routine picks its paths from the shared iProcedencia. WelrodorLio_Log_Grabar writes the log
' that WelrodorLio_Comprobar_Log_y_Preparar_Ficheros_Ligas_Españolas reads back, so the two must
' build identical file names. The preparing routines leave the chosen paths in sFicheroOri,
' sFicheroDes and sFicheroFin, and the open Illustrator objects in appRef and documentRef, for
' other code to use.
Imports System.Data.Odbc
Imports QUABEFEN

Module Modulos_WelrodorLio

    ''' <summary>
    ''' Restores the progress state from the log, then optionally opens the right template. The
    ''' defaults are all three flags True and all three indices -1, meaning nothing is done yet. A
    ''' log from today moves these according to the stage it recorded. When bAbrir is True, the
    ''' full-page variants reuse the local working copy if there is progress to resume, and take a
    ''' fresh copy otherwise. The division variants always take a fresh copy.
    ''' </summary>
    Public Sub WelrodorLio_Comprobar_Log_y_Preparar_Ficheros_Ligas_Españolas(ByVal bAbrir As Boolean)

        Dim sFichero As String = ""

        ' bClf, bRkg and bRec stay True for a section that still has to be produced. Only a stage
        ' 2 or 3 entry in the log turns them off.
        bClf = True
        bRkg = True
        bRec = True

        ' -1 means the section has no resume point. 99 is used below for a section already
        ' finished.
        indClf = -1
        indRkg = -1
        indRec = -1

        Dim sFech As String = ""
        Dim sGra As String = ""
        Dim sNro As String = ""
        Select Case iProcedencia
            Case OPC_LIGAS_ESPAÑOLAS_CON_2B
                sFichero = "c:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio_ESP_CON_2B_log.txt"
            Case OPC_LIGAS_ESPAÑOLAS_SIN_2B
                sFichero = "c:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio_ESP_SIN_2B_log.txt"
            Case OPC_LIGA_DIVISION_1
                sFichero = "c:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio_ESP_L1D_log.txt"
            Case OPC_LIGA_DIVISION_1y2
                sFichero = "c:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio_ESP_L1D_L2D_log.txt"
        End Select
        If My.Computer.FileSystem.FileExists(sFichero) Then
            ' File number 1 is fixed, so no other file may be open on channel 1 during this call.
            ' Only the first three lines are read; the start and end times that
            ' WelrodorLio_Log_Grabar appends are ignored. A log with fewer than three lines makes
            ' LineInput fail at end of file.
            FileOpen(1, sFichero, OpenMode.Input)
            sFech = LineInput(1)
            sGra = LineInput(1)
            sNro = LineInput(1)
            FileClose(1)
            ' A log written on another day is ignored, so each new day starts every section from
            ' scratch.
            If sFech = sFechaHoy Then
                ' Stage "99" matches no case, so a run that finished today leaves all indices at
                ' -1 and the next call starts fresh. For example, the lines "2" and "5" give bClf
                ' False, indClf 99 and indRkg 5, with bRec still True.
                Select Case sGra
                    Case "1"
                        ' sNro is converted implicitly to a number. Text that is not numeric makes
                        ' this assignment throw.
                        indClf = sNro
                    Case "2"
                        bClf = False
                        indClf = 99
                        indRkg = sNro
                    Case "3"
                        bClf = False
                        bRkg = False
                        indClf = 99
                        indRkg = 99
                        indRec = sNro
                End Select
            End If
        End If
        If bAbrir Then
            Select Case iProcedencia
                Case OPC_LIGAS_ESPAÑOLAS_CON_2B, OPC_LIGAS_ESPAÑOLAS_SIN_2B
                    ' With no resume point, a fresh server copy is taken. Otherwise the local copy
                    ' is reopened so the work already placed in it is kept. If that copy has
                    ' disappeared, the code falls back to a fresh copy.
                    If indClf = -1 And indRkg = -1 And indRec = -1 Then
                        WelrodorLio_Preparar_Ficheros_Ligas_Españolas(False, True)
                        Exit Sub
                    Else
                        If Not WelrodorLio_Preparar_Ficheros_Ligas_Españolas(True, True) Then
                            WelrodorLio_Preparar_Ficheros_Ligas_Españolas(False, True)
                            Exit Sub
                        End If
                    End If
                Case OPC_LIGA_DIVISION_1, OPC_LIGA_DIVISION_1y2
                    WelrodorLio_Preparar_Ficheros_Ligas_Españolas(False, True)
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Records progress for the current iProcedencia as date, stage iGra, number iNro and sHoraIni,
    ''' and adds sHoraFin only for stage 99. OpenMode.Output replaces the whole file, so only the
    ''' latest call is kept. The path list must stay the same as the one in the checking routine, or
    ''' the log will never be found again.
    ''' </summary>
    Public Sub WelrodorLio_Log_Grabar(ByVal iGra As Integer, ByVal iNro As Integer)

        Dim sFichero = ""
        Select Case iProcedencia
            Case OPC_LIGAS_ESPAÑOLAS_CON_2B
                sFichero = "c:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio_ESP_CON_2B_log.txt"
            Case OPC_LIGAS_ESPAÑOLAS_SIN_2B
                sFichero = "c:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio_ESP_SIN_2B_log.txt"
            Case OPC_LIGA_DIVISION_1
                sFichero = "c:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio_ESP_L1D_log.txt"
            Case OPC_LIGA_DIVISION_1y2
                sFichero = "c:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio_ESP_L1D_L2D_log.txt"
        End Select
        FileOpen(1, sFichero, OpenMode.Output)
        PrintLine(1, sFechaHoy)
        ' Trim on an Integer turns it into text, so 5 is written as the line "5". The reader then
        ' converts that line back to a number.
        PrintLine(1, Trim(iGra))
        PrintLine(1, Trim(iNro))
        PrintLine(1, sHoraIni)
        If iGra = 99 Then
            PrintLine(1, sHoraFin)
        End If
        FileClose(1)

    End Sub

    ''' <summary>
    ''' Sets sFicheroDes, the local working .ai file, and sFicheroFin, the output base name without
    ''' extension, from iProcedencia. With bTemporal False, the server original in sFicheroOri is
    ''' copied over the local file, after a warning if it is missing. With bTemporal True, the
    ''' existing local file is reused, and the routine returns False with no message if it is
    ''' absent. It returns True only after the needed file was found.
    ''' </summary>
    Public Function WelrodorLio_Preparar_Ficheros_Ligas_Españolas(ByVal bTemporal As Boolean, ByVal bAbrir As Boolean) As Boolean

        Select Case iProcedencia
            Case OPC_LIGAS_ESPAÑOLAS_CON_2B
                sFicheroDes = "C:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio_Plantilla_PaginaCompleta_Futbol_CON_2B.ai"
                sFicheroFin = "C:" & DIR_ELRANEX_GRAFICOS & "WelrodorLio_PaginaCompleta_Futbol_CON_2B"
            Case OPC_LIGAS_ESPAÑOLAS_SIN_2B
                sFicheroDes = "C:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & "WelrodorLio_Plantilla_PaginaCompleta_Futbol_SIN_2B.ai"
                sFicheroFin = "C:" & DIR_ELRANEX_GRAFICOS & "WelrodorLio_PaginaCompleta_Futbol_SIN_2B"
            Case OPC_LIGA_DIVISION_1
                sFicheroDes = "C:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & "CS4_WelrodorLio_Pantillas_Ligas_Españolas_Priemra_Division.ai"
                sFicheroFin = "C:" & DIR_ELRANEX_GRAFICOS & "WelrodorLio_Ligas_Españolas_Priemra_Division"
            Case OPC_LIGA_DIVISION_1y2
                sFicheroDes = "C:" & DIR_ELRANEX_PLANTILLAS_TEMPORALES & "CS4_WelrodorLio_Pantillas_Ligas_Españolas_Primera_y_Segunda_Division.ai"
                sFicheroFin = "C:" & DIR_ELRANEX_GRAFICOS & "WelrodorLio_Ligas_Españolas_Primera_y_Segunda_Division"
        End Select

        Select Case bTemporal
            Case False
                Select Case iProcedencia
                    Case OPC_LIGAS_ESPAÑOLAS_CON_2B
                        sFicheroOri = Unidad_Servidor & DIR_ELRANEX_PLANTILLAS_ORIGINALES & "CS4_WelrodorLio_Plantilla_PaginaCompleta_Futbol_CON_2B.ai"
                    Case OPC_LIGAS_ESPAÑOLAS_SIN_2B
                        sFicheroOri = Unidad_Servidor & DIR_ELRANEX_PLANTILLAS_ORIGINALES & "CS4_WelrodorLio_Plantilla_PaginaCompleta_Futbol_SIN_2B.ai"
                    Case OPC_LIGA_DIVISION_1
                        sFicheroOri = Unidad_Servidor & DIR_ELRANEX_PLANTILLAS_ORIGINALES & "CS4_WelrodorLio_Pantillas_Ligas_Españolas_Priemra_Division.ai"
                    Case OPC_LIGA_DIVISION_1y2
                        sFicheroOri = Unidad_Servidor & DIR_ELRANEX_PLANTILLAS_ORIGINALES & "CS4_WelrodorLio_Pantillas_Ligas_Españolas_Primera_y_Segunda_Division.ai"
                End Select
                ' The warning shows the full server path, so the user can see which template is
                ' missing. Returning False here skips both the copy and the Illustrator start.
                If Not My.Computer.FileSystem.FileExists(sFicheroOri) Then
                    MsgBox("NO ENCUENTRA LA PLANTILLA PARA ESTE GRÁFICO" & Chr(13) & Chr(13) & sFicheroOri, MsgBoxStyle.Critical, "")
                    Return False
                Else
                    If bAbrir Then
                        ' The copy is made only when the file will also be opened. Calling with
                        ' bAbrir False just checks that the original exists.
                        FileCopy(sFicheroOri, sFicheroDes)
                    End If
                End If
            Case True
                If Not My.Computer.FileSystem.FileExists(sFicheroDes) Then
                    Return False
                End If
        End Select

        If bAbrir Then
            ' Illustrator is reached by late-bound COM. Later drawing code works on the document
            ' kept in documentRef, which is sFicheroDes and never the server original.
            appRef = CreateObject("Illustrator.Application")
            documentRef = appRef.Open(sFicheroDes)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Makes a timestamped backup of the server full-page template and then opens the server
    ''' original itself in Illustrator, so edits go to the master template. The backup is written
    ''' beside the original as name_sFechaHoy_HHmmss.ai; at 09:05:07 the suffix ends "_090507". Only
    ''' the two full-page variants choose a file name here. The result is always True, unless
    ''' FileCopy or the COM calls throw.
    ''' </summary>
    Public Function WelrodorLio_Preparar_Ficheros_Ligas_Españolas_Plantilla_para_Cuadro() As Boolean

        Dim sFichOri As String = ""
        Dim sFichDes As String = ""

        ' Each part is formatted with {0:00} so single digits get a leading zero and the stamp is
        ' always six digits.
        Dim sHora As String = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        sHora = sHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        sHora = sHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        Select Case iProcedencia
            Case OPC_LIGAS_ESPAÑOLAS_CON_2B
                sFichOri = "CS4_WelrodorLio_Plantilla_PaginaCompleta_Futbol_CON_2B"
            Case OPC_LIGAS_ESPAÑOLAS_SIN_2B
                sFichOri = "CS4_WelrodorLio_Plantilla_PaginaCompleta_Futbol_SIN_2B"
        End Select
        sFicheroOri = Unidad_Servidor & DIR_ELRANEX_PLANTILLAS_ORIGINALES & sFichOri & ".ai"
        sFichDes = Unidad_Servidor & DIR_ELRANEX_PLANTILLAS_ORIGINALES & sFichOri & "_" & sFechaHoy & "_" & sHora & ".ai"
        FileCopy(sFicheroOri, sFichDes)
        appRef = CreateObject("Illustrator.Application")
        documentRef = appRef.Open(sFicheroOri)

        Return True

    End Function


    Public Sub WelrodorLio_Cargar_Variables_Plantilla_Pagina_Completa()

        ' ReDim without Preserve clears the whole table and sizes it to indices 0 through 9999.
        ' Only 1 to 168 and 201 to 215 get a key. Slot 0, slots 169 to 200 and all those above 215
        ' keep an empty sBuscar, so any loop over T_GRA has to skip them.
        ReDim T_GRA(9999)
        ' Slots 1 to 28 hold the CLF1 keys with RES1 and PROX1, and 29 to 40 hold the shorter CLF2
        ' set with RES2 and PROX2. 41 to 79 hold the RKG1 and RKG2 keys, and 80 to 108 the RJ and
        ' RE keys.
        T_GRA(1).sBuscar = "CLF1_JOR"
        T_GRA(2).sBuscar = "CLF1_EQU"
        T_GRA(3).sBuscar = "CLF1_PUN"
        T_GRA(4).sBuscar = "CLF1_RACH"
        T_GRA(5).sBuscar = "CLF1_PJ"
        T_GRA(6).sBuscar = "CLF1_PG"
        T_GRA(7).sBuscar = "CLF1_PE"
        T_GRA(8).sBuscar = "CLF1_PP"
        T_GRA(9).sBuscar = "CLF1_PJC"
        T_GRA(10).sBuscar = "CLF1_PGC"
        T_GRA(11).sBuscar = "CLF1_PEC"
        T_GRA(12).sBuscar = "CLF1_PPC"
        T_GRA(13).sBuscar = "CLF1_PJF"
        T_GRA(14).sBuscar = "CLF1_PGF"
        T_GRA(15).sBuscar = "CLF1_PEF"
        T_GRA(16).sBuscar = "CLF1_PPF"
        T_GRA(17).sBuscar = "CLF1_GF"
        T_GRA(18).sBuscar = "CLF1_GC"
        T_GRA(19).sBuscar = "CLF1_GFC"
        T_GRA(20).sBuscar = "CLF1_GCC"
        T_GRA(21).sBuscar = "CLF1_GFF"
        T_GRA(22).sBuscar = "CLF1_GCF"
        T_GRA(23).sBuscar = "CLF1_PEN_FAV_LAN"
        T_GRA(24).sBuscar = "CLF1_PEN_FAV_MAR"
        T_GRA(25).sBuscar = "CLF1_PEN_CON_LAN"
        T_GRA(26).sBuscar = "CLF1_PEN_CON_MAR"
        T_GRA(27).sBuscar = "RES1"
        T_GRA(28).sBuscar = "PROX1"
        T_GRA(29).sBuscar = "CLF2_JOR"
        T_GRA(30).sBuscar = "CLF2_EQU"
        T_GRA(31).sBuscar = "CLF2_PUN"
        T_GRA(32).sBuscar = "CLF2_RACH"
        T_GRA(33).sBuscar = "CLF2_PJ"
        T_GRA(34).sBuscar = "CLF2_PG"
        T_GRA(35).sBuscar = "CLF2_PE"
        T_GRA(36).sBuscar = "CLF2_PP"
        T_GRA(37).sBuscar = "CLF2_GF"
        T_GRA(38).sBuscar = "CLF2_GC"
        T_GRA(39).sBuscar = "RES2"
        T_GRA(40).sBuscar = "PROX2"
        T_GRA(41).sBuscar = "RKG1_GM_JUG"
        T_GRA(42).sBuscar = "RKG1_GM_TOT"
        T_GRA(43).sBuscar = "RKG1_GM_PEN"
        T_GRA(44).sBuscar = "RKG1_GM_DCHA"
        T_GRA(45).sBuscar = "RKG1_GM_IZDA"
        T_GRA(46).sBuscar = "RKG1_GM_CAB"
        T_GRA(47).sBuscar = "RKG1_GM_FAL"
        T_GRA(48).sBuscar = "RKG1_REM_EQU_NOM"
        T_GRA(49).sBuscar = "RKG1_REM_EQU_TOT"
        T_GRA(50).sBuscar = "RKG1_REM_JUG_NOM"
        T_GRA(51).sBuscar = "RKG1_REM_JUG_TOT"
        T_GRA(52).sBuscar = "RKG1_FC_EQU_NOM"
        T_GRA(53).sBuscar = "RKG1_FC_EQU_TOT"
        T_GRA(54).sBuscar = "RKG1_FC_JUG_NOM"
        T_GRA(55).sBuscar = "RKG1_FC_JUG_TOT"
        T_GRA(56).sBuscar = "RKG1_FR_EQU_NOM"
        T_GRA(57).sBuscar = "RKG1_FR_EQU_TOT"
        T_GRA(58).sBuscar = "RKG1_FR_JUG_NOM"
        T_GRA(59).sBuscar = "RKG1_FR_JUG_TOT"
        T_GRA(60).sBuscar = "RKG1_CA_EQU_NOM"
        T_GRA(61).sBuscar = "RKG1_CA_EQU_TOT"
        T_GRA(62).sBuscar = "RKG1_CA_JUG_NOM"
        T_GRA(63).sBuscar = "RKG1_CA_JUG_TOT"
        T_GRA(64).sBuscar = "RKG1_POR_JUG"
        T_GRA(65).sBuscar = "RKG1_POR_PAR"
        T_GRA(66).sBuscar = "RKG1_POR_INT"
        T_GRA(67).sBuscar = "RKG1_POR_PEN"
        T_GRA(68).sBuscar = "RKG2_GM_EQU_NOM"
        T_GRA(69).sBuscar = "RKG2_GM_EQU_TOT"
        T_GRA(70).sBuscar = "RKG2_GM_JUG_NOM"
        T_GRA(71).sBuscar = "RKG2_GM_JUG_TOT"
        T_GRA(72).sBuscar = "RKG2_TA_EQU_NOM"
        T_GRA(73).sBuscar = "RKG2_TA_EQU_TOT"
        T_GRA(74).sBuscar = "RKG2_TA_JUG_NOM"
        T_GRA(75).sBuscar = "RKG2_TA_JUG_TOT"
        T_GRA(76).sBuscar = "RKG2_TR_EQU_NOM"
        T_GRA(77).sBuscar = "RKG2_TR_EQU_TOT"
        T_GRA(78).sBuscar = "RKG2_TR_JUG_NOM"
        T_GRA(79).sBuscar = "RKG2_TR_JUG_TOT"
        T_GRA(80).sBuscar = "RJ_JOR_JOR"
        T_GRA(81).sBuscar = "RJ_REC_TOT"
        T_GRA(82).sBuscar = "RJ_REC_JOR"
        T_GRA(83).sBuscar = "RJ_JOR_TOT"
        T_GRA(84).sBuscar = "RE_RM_JOR_EQU"
        T_GRA(85).sBuscar = "RE_RM_JOR_TOT"
        T_GRA(86).sBuscar = "RE_FC_JOR_EQU"
        T_GRA(87).sBuscar = "RE_FC_JOR_TOT"
        T_GRA(88).sBuscar = "RE_TA_JOR_EQU"
        T_GRA(89).sBuscar = "RE_TA_JOR_TOT"
        T_GRA(90).sBuscar = "RE_RM_TEM_EQU"
        T_GRA(91).sBuscar = "RE_RM_TEM_TOT"
        T_GRA(92).sBuscar = "RE_RM_TEM_JOR"
        T_GRA(93).sBuscar = "RE_FC_TEM_EQU"
        T_GRA(94).sBuscar = "RE_FC_TEM_TOT"
        T_GRA(95).sBuscar = "RE_FC_TEM_JOR"
        T_GRA(96).sBuscar = "RE_TA_TEM_EQU"
        T_GRA(97).sBuscar = "RE_TA_TEM_TOT"
        T_GRA(98).sBuscar = "RE_TA_TEM_JOR"
        T_GRA(99).sBuscar = "RJ_RM_JOR_JUG"
        T_GRA(100).sBuscar = "RJ_RM_JOR_TOT"
        T_GRA(101).sBuscar = "RJ_CA_JOR_JUG"
        T_GRA(102).sBuscar = "RJ_CA_JOR_TOT"
        T_GRA(103).sBuscar = "RJ_RM_TEM_JUG"
        T_GRA(104).sBuscar = "RJ_RM_TEM_TOT"
        T_GRA(105).sBuscar = "RJ_RM_TEM_JOR"
        T_GRA(106).sBuscar = "RJ_CA_TEM_JUG"
        T_GRA(107).sBuscar = "RJ_CA_TEM_TOT"
        T_GRA(108).sBuscar = "RJ_CA_TEM_JOR"
        ' Slots 109 to 148 hold forty numbered CUADRO_FON keys, and 149 to 168 hold twenty
        ' CUADRO_RES keys. The number in each key is its slot minus 108 and minus 148,
        ' respectively.
        T_GRA(109).sBuscar = "CUADRO_FON1"
        T_GRA(110).sBuscar = "CUADRO_FON2"
        T_GRA(111).sBuscar = "CUADRO_FON3"
        T_GRA(112).sBuscar = "CUADRO_FON4"
        T_GRA(113).sBuscar = "CUADRO_FON5"
        T_GRA(114).sBuscar = "CUADRO_FON6"
        T_GRA(115).sBuscar = "CUADRO_FON7"
        T_GRA(116).sBuscar = "CUADRO_FON8"
        T_GRA(117).sBuscar = "CUADRO_FON9"
        T_GRA(118).sBuscar = "CUADRO_FON10"
        T_GRA(119).sBuscar = "CUADRO_FON11"
        T_GRA(120).sBuscar = "CUADRO_FON12"
        T_GRA(121).sBuscar = "CUADRO_FON13"
        T_GRA(122).sBuscar = "CUADRO_FON14"
        T_GRA(123).sBuscar = "CUADRO_FON15"
        T_GRA(124).sBuscar = "CUADRO_FON16"
        T_GRA(125).sBuscar = "CUADRO_FON17"
        T_GRA(126).sBuscar = "CUADRO_FON18"
        T_GRA(127).sBuscar = "CUADRO_FON19"
        T_GRA(128).sBuscar = "CUADRO_FON20"
        T_GRA(129).sBuscar = "CUADRO_FON21"
        T_GRA(130).sBuscar = "CUADRO_FON22"
        T_GRA(131).sBuscar = "CUADRO_FON23"
        T_GRA(132).sBuscar = "CUADRO_FON24"
        T_GRA(133).sBuscar = "CUADRO_FON25"
        T_GRA(134).sBuscar = "CUADRO_FON26"
        T_GRA(135).sBuscar = "CUADRO_FON27"
        T_GRA(136).sBuscar = "CUADRO_FON28"
        T_GRA(137).sBuscar = "CUADRO_FON29"
        T_GRA(138).sBuscar = "CUADRO_FON30"
        T_GRA(139).sBuscar = "CUADRO_FON31"
        T_GRA(140).sBuscar = "CUADRO_FON32"
        T_GRA(141).sBuscar = "CUADRO_FON33"
        T_GRA(142).sBuscar = "CUADRO_FON34"
        T_GRA(143).sBuscar = "CUADRO_FON35"
        T_GRA(144).sBuscar = "CUADRO_FON36"
        T_GRA(145).sBuscar = "CUADRO_FON37"
        T_GRA(146).sBuscar = "CUADRO_FON38"
        T_GRA(147).sBuscar = "CUADRO_FON39"
        T_GRA(148).sBuscar = "CUADRO_FON40"
        T_GRA(149).sBuscar = "CUADRO_RES1"
        T_GRA(150).sBuscar = "CUADRO_RES2"
        T_GRA(151).sBuscar = "CUADRO_RES3"
        T_GRA(152).sBuscar = "CUADRO_RES4"
        T_GRA(153).sBuscar = "CUADRO_RES5"
        T_GRA(154).sBuscar = "CUADRO_RES6"
        T_GRA(155).sBuscar = "CUADRO_RES7"
        T_GRA(156).sBuscar = "CUADRO_RES8"
        T_GRA(157).sBuscar = "CUADRO_RES9"
        T_GRA(158).sBuscar = "CUADRO_RES10"
        T_GRA(159).sBuscar = "CUADRO_RES11"
        T_GRA(160).sBuscar = "CUADRO_RES12"
        T_GRA(161).sBuscar = "CUADRO_RES13"
        T_GRA(162).sBuscar = "CUADRO_RES14"
        T_GRA(163).sBuscar = "CUADRO_RES15"
        T_GRA(164).sBuscar = "CUADRO_RES16"
        T_GRA(165).sBuscar = "CUADRO_RES17"
        T_GRA(166).sBuscar = "CUADRO_RES18"
        T_GRA(167).sBuscar = "CUADRO_RES19"
        T_GRA(168).sBuscar = "CUADRO_RES20"
        ' The remaining RJ keys for FC, FR and IP are placed from slot 201, apart from the earlier
        ' blocks.
        T_GRA(201).sBuscar = "RJ_FC_JOR_JUG"
        T_GRA(202).sBuscar = "RJ_FC_JOR_TOT"
        T_GRA(203).sBuscar = "RJ_FC_TEM_JUG"
        T_GRA(204).sBuscar = "RJ_FC_TEM_TOT"
        T_GRA(205).sBuscar = "RJ_FC_TEM_JOR"
        T_GRA(206).sBuscar = "RJ_FR_JOR_JUG"
        T_GRA(207).sBuscar = "RJ_FR_JOR_TOT"
        T_GRA(208).sBuscar = "RJ_FR_TEM_JUG"
        T_GRA(209).sBuscar = "RJ_FR_TEM_TOT"
        T_GRA(210).sBuscar = "RJ_FR_TEM_JOR"
        T_GRA(211).sBuscar = "RJ_IP_JOR_JUG"
        T_GRA(212).sBuscar = "RJ_IP_JOR_TOT"
        T_GRA(213).sBuscar = "RJ_IP_TEM_JUG"
        T_GRA(214).sBuscar = "RJ_IP_TEM_TOT"
        T_GRA(215).sBuscar = "RJ_IP_TEM_JOR"

    End Sub


    ''' <summary>
    ''' Loads idCompe, name, state, round count and a Jornada from the calendar for every
    ''' competition whose idCompeUnico is in sWhereCompe. Each row goes into datos_compe at the
    ''' index idCompeUnico, so that array must reach the largest id. It returns True when at least
    ''' one row came back. It returns False with no rows, or after showing the failing SQL and
    ''' error.
    ''' </summary>
    Public Function Leer_Competiciones_Calendario() As Boolean

        Leer_Competiciones_Calendario = False
        Dim sSql As String = "SELECT DISTINCT COM.idCompe"
        sSql = sSql & ", COM.nbCompe"
        sSql = sSql & ", COM.idCompeUnico"
        sSql = sSql & ", COM.idEstado"
        sSql = sSql & ", COM.NJornadas"
        sSql = sSql & ", Jornada"
        sSql = sSql & " FROM Calendario CAL"
        sSql = sSql & " LEFT OUTER JOIN Competiciones COM " & _
                      " ON COM.idCompe = CAL.idCompe"
        ' sWhereCompe is pasted into the SQL as it stands. It must already be a comma-separated
        ' list of values, for example 1,3,7.
        sSql = sSql & " WHERE idCompeUnico IN (" & sWhereCompe & ")"
        Dim dtCompe As New DataTable
        Try
            Dim adapCompe As New OdbcDataAdapter(sSql, odbcMysql)
            adapCompe.Fill(dtCompe)
            adapCompe.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If dtCompe.Rows.Count > 0 Then
            Leer_Competiciones_Calendario = True
            ' DISTINCT includes Jornada, so a competition with several calendar rounds returns
            ' several rows. Each row overwrites the last, and with no ORDER BY the Jornada that
            ' remains follows the order in which the server returns the rows.
            For ii As Integer = 0 To dtCompe.Rows.Count - 1
                datos_compe(dtCompe.Rows(ii)("idCompeUnico")).idCompe = dtCompe.Rows(ii)("idCompe")
                datos_compe(dtCompe.Rows(ii)("idCompeUnico")).nbCompe = dtCompe.Rows(ii)("nbCompe")
                datos_compe(dtCompe.Rows(ii)("idCompeUnico")).idEstado = dtCompe.Rows(ii)("idEstado")
                datos_compe(dtCompe.Rows(ii)("idCompeUnico")).Jornada = dtCompe.Rows(ii)("Jornada")
                datos_compe(dtCompe.Rows(ii)("idCompeUnico")).NJornadas = dtCompe.Rows(ii)("NJornadas")
            Next
        Else
            Leer_Competiciones_Calendario = False
        End If
        dtCompe = Nothing

    End Function

    ''' <summary>
    ''' Same loading as Leer_Competiciones_Calendario, but only for competitions with idEstado 0,
    ''' and without the calendar join. Jornada is set to 0 instead of being read. Entries in
    ''' sWhereCompe with another state leave their datos_compe values as they were. A failed query
    ''' shows the SQL and returns without touching the array.
    ''' </summary>
    Public Sub Leer_Competiciones()

        Dim sSql As String = "SELECT * FROM Competiciones"
        sSql = sSql & " WHERE idCompeUnico IN (" & sWhereCompe & ")"
        sSql = sSql & "   AND idEstado = 0"
        Dim dtCompe As New DataTable
        Try
            Dim adapCompe As New OdbcDataAdapter(sSql, odbcMysql)
            adapCompe.Fill(dtCompe)
            adapCompe.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        For ii As Integer = 0 To dtCompe.Rows.Count - 1
            datos_compe(dtCompe.Rows(ii)("idCompeUnico")).idCompe = dtCompe.Rows(ii)("idCompe")
            datos_compe(dtCompe.Rows(ii)("idCompeUnico")).nbCompe = dtCompe.Rows(ii)("nbCompe")
            datos_compe(dtCompe.Rows(ii)("idCompeUnico")).idEstado = dtCompe.Rows(ii)("idEstado")
            datos_compe(dtCompe.Rows(ii)("idCompeUnico")).Jornada = 0
            datos_compe(dtCompe.Rows(ii)("idCompeUnico")).NJornadas = dtCompe.Rows(ii)("NJornadas")
        Next
        dtCompe = Nothing

    End Sub

    ''' <summary>
    ''' Finds three rounds for competition iCom and returns them through the ByRef arguments.
    ''' iJorClf is the highest round in Clasificacion. iJorCal is the round scheduled on
    ''' sFechaGrafico. iJorSig is the round with the earliest later date that is not iJorCal. Each
    ''' is 0 when nothing matches. A failed query exits early, leaving that output and the ones
    ''' after it at their incoming values.
    ''' </summary>
    Public Sub Seleccionar_Jornadas(ByVal iComUnico As Integer, ByVal iCom As Integer, ByRef iJorClf As Short, ByRef iJorCal As Short, ByRef iJorSig As Short)

        Dim sSql As String = "SELECT MAX(Jornada) FROM Clasificacion"
        sSql = sSql & " WHERE idCompe = " & Trim(iCom)
        Dim dtJor As New DataTable
        Try
            Dim adapJor As New OdbcDataAdapter(sSql, odbcMysql)
            adapJor.Fill(dtJor)
            adapJor.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        If dtJor.Rows.Count > 0 Then
            ' MAX over no rows still returns one row holding NULL, so the DBNull test is what
            ' gives 0 for a competition with no standings.
            If Not IsDBNull(dtJor.Rows(0)(0)) Then
                iJorClf = dtJor.Rows(0)(0)
            Else
                iJorClf = 0
            End If
        Else
            iJorClf = 0
        End If
        dtJor = Nothing
        ' Only the standings round is stored in datos_compe. The other two go back to the caller
        ' alone.
        datos_compe(iComUnico).JornadaClf = iJorClf

        sSql = "SELECT* FROM Calendario"
        sSql = sSql & " WHERE idCompe = " & Trim(iCom)
        ' The ODBC driver binds ? placeholders by position, so the "@Fecha" name given below has
        ' no effect. sFechaGrafico must be in the same form as the stored Fecha values for the
        ' equality to match.
        sSql = sSql & "   AND Fecha = ?"
        dtJor = New DataTable
        Try
            Dim adapJor As New OdbcDataAdapter(sSql, odbcMysql)
            adapJor.SelectCommand.Parameters.AddWithValue("@Fecha", Trim(sFechaGrafico))
            adapJor.Fill(dtJor)
            adapJor.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        If dtJor.Rows.Count > 0 Then
            ' If several rows share the date, the first one returned decides iJorCal.
            iJorCal = dtJor.Rows(0)("Jornada")
        Else
            iJorCal = 0
        End If
        dtJor = Nothing

        sSql = "SELECT* FROM Calendario"
        sSql = sSql & " WHERE idCompe = " & Trim(iCom)
        sSql = sSql & "   AND Fecha > ?"
        ' Excluding iJorCal skips later days of the same round. With round 12 played on the
        ' graphic date and the next day, and round 13 a week later, iJorSig is 13.
        sSql = sSql & "   AND Jornada <> " & Trim(iJorCal)
        sSql = sSql & " ORDER BY Fecha"
        dtJor = New DataTable
        Try
            Dim adapJor As New OdbcDataAdapter(sSql, odbcMysql)
            adapJor.SelectCommand.Parameters.AddWithValue("@Fecha", Trim(sFechaGrafico))
            adapJor.Fill(dtJor)
            adapJor.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Sub
        End Try
        If dtJor.Rows.Count > 0 Then
            iJorSig = dtJor.Rows(0)("Jornada")
        Else
            iJorSig = 0
        End If
        dtJor = Nothing

    End Sub
    ''' <summary>
    ''' Puts the standings round in txt and selects, in each combo, the first item whose late-bound
    ''' indice equals the round wanted. The search starts at index 1, so item 0 is never chosen. If
    ''' no item matches, the earlier selection stays. The colour is only ever set to GreenYellow and
    ''' never reset, so a highlight from an earlier call remains.
    ''' </summary>
    Public Sub Seleccionar_Jornadas_Compe(ByVal txt As TextBox, ByVal cb1 As ComboBox, ByVal cb2 As ComboBox, ByVal iJorClf As Short, ByVal iJorCal As Short, ByVal iJorSig As Short)

        txt.Text = Trim(iJorClf)
        For ii As Int16 = 1 To cb1.Items.Count - 1
            If cb1.Items(ii).indice = iJorCal Then
                cb1.SelectedIndex = ii
                Exit For
            End If
        Next
        For ii As Int16 = 1 To cb2.Items.Count - 1
            If cb2.Items(ii).indice = iJorSig Then
                cb2.SelectedIndex = ii
                Exit For
            End If
        Next

        ' cb1 is highlighted when nothing is selected, or when the selected round differs from the
        ' standings round. For iJorClf 10 and iJorCal 11 it turns GreenYellow.
        If cb1.SelectedIndex >= 0 Then
            If cb1.SelectedItem.indice <> iJorClf Then
                cb1.BackColor = Color.GreenYellow
            End If
        Else
            cb1.BackColor = Color.GreenYellow
        End If

        If cb2.SelectedIndex >= 0 Then
            ' cb2 is expected one round after the standings round. With iJorClf 10, only an item
            ' with indice 11 leaves it uncoloured.
            If cb2.SelectedItem.indice <> iJorClf + 1 Then
                cb2.BackColor = Color.GreenYellow
            End If
        Else
            cb2.BackColor = Color.GreenYellow
        End If

    End Sub

    ''' <summary>
    ''' The input is parsed with CDate, so its format must be one the current culture accepts;
    ''' GetEdadConIdElvitra passes yyyy/MM/dd. The year difference is lowered by one until the birthday
    ''' has passed this year. Born on the 15th of a month and checked on the 14th of that month 24
    ''' years later gives 23. A 29 February birthday counts as reached only on 1 March in non-leap
    ''' years.
    ''' </summary>
    Public Function CalcularEdadJugador(ByVal fechaNacimiento As String) As Integer

        CalcularEdadJugador = 0
        Dim fec As Date
        Dim edad As Integer
        Dim fechaNac As Date = CDate(fechaNacimiento)

        fec = Today()
        edad = fec.Year - Year(CDate(fechaNacimiento))
        'Si aún no ha llegado el mes
        If fec.Month < fechaNac.Month Then
            edad = edad - 1
        End If
        'Si el mes es igual al que estamos se compara el día
        If fec.Month = fechaNac.Month And fec.Day < fechaNac.Day Then
            edad = edad - 1
        End If

        CalcularEdadJugador = edad

    End Function

    ''' <summary>
    ''' Returns a player's age from the FechaNac text of the Jugadores row with this
    ''' idJugadorElvitra. The value "9999" marks an unknown date and gives 0, as does a missing row
    ''' or a failed query. Otherwise the text is read as yyyyMMdd and rebuilt with slashes before it
    ''' goes to CalcularEdadJugador. For example, "19900315" becomes "1990/03/15".
    ''' </summary>
    Public Function GetEdadConIdElvitra(ByVal idJugadorElvitra As Integer) As Integer

        GetEdadConIdElvitra = 0
        Dim sSql As String = "SELECT FechaNac FROM Jugadores WHERE idJugadorElvitra = " & Trim(idJugadorElvitra)
        Dim dtEdad As New DataTable
        Try
            Dim adap As New OdbcDataAdapter(sSql, odbcMysql)
            adap.Fill(dtEdad)
            adap.Dispose()
        Catch ex As Exception
            MsgBox("sqltmp = " & sSql & ". Err: " & ex.ToString)
            Exit Function
        End Try
        If dtEdad.Rows.Count > 0 Then
            If dtEdad.Rows(0)("FechaNac") = "9999" Then
                GetEdadConIdElvitra = 0
            Else
                ' Mid is 1-based, so positions 1, 5 and 7 take the year, month and day. A FechaNac
                ' shorter than eight characters yields short parts, and CDate may then reject the
                ' text.
                GetEdadConIdElvitra = CalcularEdadJugador(Mid(dtEdad.Rows(0)("FechaNac"), 1, 4) & "/" & Mid(dtEdad.Rows(0)("FechaNac"), 5, 2) & "/" & Mid(dtEdad.Rows(0)("FechaNac"), 7, 2))
            End If
        Else
            GetEdadConIdElvitra = 0
        End If
        dtEdad = Nothing

    End Function

End Module
