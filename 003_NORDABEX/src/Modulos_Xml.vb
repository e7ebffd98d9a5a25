' Generates XML outputs for a competition, or queues requests for them, through a shared generator
' object and a classification library, and logs each run as a row in a grid. Generar_Xml reads
' five values from a selected row and dispatches by option number to wrappers, each of which
' builds an ampersand-joined key=value parameter string. The global iOpcionPrograma picks the
' path: 1 calls dll_Xml_MySQL.Generar_Xml against bdMySQL, and 2 stores a pending request through
' Generar_Fichero_Para_Envio_Automatico. The Calcular_* functions call GARRITOR in either mode.
' Time_Inicio adds a grid row and returns a tick count, and Time_Fin completes the last grid row,
' so each Time_Fin must follow its own Time_Inicio with no other row added in between.
Imports ADODB

Module Modulos_Xml

    ''' <summary>
    ''' Reads row iRow of dgv through the COL_COM_* column constants and runs the generators chosen
    ''' by iOpcion; an option number not listed does nothing. Most options log a dgvXml row around
    ''' their call. Option 111 only recomputes the classification and logs nothing, and option 32
    ''' lets Preparar_Xml_RKG_MySQL log one row per table.
    ''' </summary>
    Public Sub Generar_Xml(ByVal iOpcion As Short, ByVal dgv As DataGridView, ByVal iRow As Short, ByVal dgvXml As DataGridView, ByVal codFase As Short)
        Dim iCom As Integer
        Dim iDep As Integer
        Dim iDivision As Short
        Dim iCategoria As Short
        Dim iTipoClf As Short

        ' Cell values are converted implicitly to the declared types, so the category, division
        ' and classification type cells must hold values that fit in a Short.
        iCom = dgv.Item(COL_COM_IDCOM, iRow).Value
        iDep = dgv.Item(COL_COM_IDDEP, iRow).Value
        iCategoria = dgv.Item(COL_COM_TIPCOM, iRow).Value
        iDivision = dgv.Item(COL_COM_DIVCOM, iRow).Value
        iTipoClf = dgv.Item(COL_COM_TIPCLF, iRow).Value

        Select Case iOpcion

            ' Generar_Xml_CNC runs first and may add its own row through Generar_Xml_CNC_MySQL;
            ' Generar_Xml_CSF then adds the classification row beneath it.
            Case 1      'Generar Clasificación
                Generar_Xml_CNC(dgvXml, iDep, iCom, iCategoria)
                Generar_Xml_CSF(dgvXml, iDep, iCom, iCategoria, iDivision, iTipoClf, codFase)



            Case 12
                Generar_Xml_CNC(dgvXml, iDep, iCom, iCategoria)

            Case 4, 11    'Generar Clasificación a Final Temporada
                Generar_Xml_CSF(dgvXml, iDep, iCom, iCategoria, iDivision, iTipoClf, codFase)

            Case 111
                ' Recomputes the classification for this competition and phase without generating
                ' XML or adding a grid row, then leaves the method straight away.
                Dim idErr As Integer = Calcular_CSF_MySQL(iCom, True, codFase)
                Exit Sub

            Case 3
                Dim iTime_Ini As Integer
                Dim iError As Integer

                '# FIN TEMPORADA CMP
                '"CMP"
                iTime_Ini = Time_Inicio(dgvXml, iCom, "CMP")
                ' The CMP code is passed to Time_Fin, so a nonzero value turns the row's end-time
                ' cell into a red ERROR instead of a time.
                iError = Generar_Xml_CMP_MySQL(iCom)
                Time_Fin(dgvXml, iTime_Ini, iError)

                ' A second row, CMJ, is added only when iDep is 10 or 11.
                Select Case iDep
                    Case 10, 11
                        iTime_Ini = Time_Inicio(dgvXml, iCom, "CMJ")
                        iError = Generar_Xml_CMJ_MySQL(iCom)
                        Time_Fin(dgvXml, iTime_Ini, iError)
                End Select


            Case 6
                Dim iTime_Ini As Integer

                'ALIAS
                iTime_Ini = Time_Inicio(dgvXml, iCom, "ALI")
                Generar_Xml_ALI_MySQL(iCom)
                ' These options pass 0 as the error to Time_Fin, so their rows always show an end
                ' time and elapsed seconds whatever the generator returns.
                Time_Fin(dgvXml, iTime_Ini, 0)

            Case 31
                Dim iTime_Ini As Integer

                'DREAM COMPETICION
                iTime_Ini = Time_Inicio(dgvXml, iCom, "DCG")
                Generar_Xml_DCG_MySQL(iCom)
                Time_Fin(dgvXml, iTime_Ini, 0)

            Case 2
                Dim iTime_Ini As Integer

                '# PARTIDOS SEMANAL
                '"PRF"
                iTime_Ini = Time_Inicio(dgvXml, iCom, "PRF")
                Generar_Xml_PRF_MOTOR_MySQL(iCom)
                Time_Fin(dgvXml, iTime_Ini, 0)

            Case 30
                Dim iTime_Ini As Integer
                'TCM
                iTime_Ini = Time_Inicio(dgvXml, iCom, "TCM")
                Generar_Xml_TCM_MySQL(iCom)
                Time_Fin(dgvXml, iTime_Ini, 0)

            Case 34
                Dim iTime_Ini As Integer

                'TC1
                iTime_Ini = Time_Inicio(dgvXml, iCom, "TC1")
                ' iCom is passed as the client id; the TC1 wrapper sends it as CLI under a fixed
                ' COM=9999.
                Generar_Xml_TC1_MySQL(iCom)
                Time_Fin(dgvXml, iTime_Ini, 0)

            Case 32
                'SUPER TABLA
                '"RKG"
                Preparar_Xml_RKG_MySQL(iCom, dgvXml)

        End Select

    End Sub

    ''' <summary>
    ''' For iDep in the listed set with iTipCom 8 nothing is generated and iError keeps its initial
    ''' 0. Every other combination runs Generar_Xml_CNC_MySQL, which logs its own grid row.
    ''' </summary>
    Public Function Generar_Xml_CNC(ByVal dgvXml As DataGridView, ByVal iDep As Short, ByVal iCom As Integer, ByVal iTipCom As Integer) As Integer
        Dim iTime_Ini As Integer
        Dim iError As Integer

        Select Case iDep
            Case 12, 112, 212, 19, 119, 219, 72, 172, 272
                Select Case iTipCom
                    Case 8

                    Case Else
                        iError = Generar_Xml_CNC_MySQL(dgvXml, iCom)
                End Select

            Case Else
                iError = Generar_Xml_CNC_MySQL(dgvXml, iCom)
        End Select

        Generar_Xml_CNC = iError

    End Function

    ''' <summary>
    ''' Logs one grid row and chooses a path from iDep, iTipoCompe and iTipoClf. Type 8 in the first
    ''' two iDep groups produces DCO. iTipoClf 5 produces nothing. iTipoClf above 10000 generates
    ''' CSF without recomputing. Other types recompute with Calcular_CSF_MySQL first and generate
    ''' only if that returns 0.
    ''' </summary>
    Public Function Generar_Xml_CSF(ByVal dgvXml As DataGridView, ByVal iDep As Short, ByVal iCom As Integer, ByVal iTipoCompe As Short, ByVal iDivision As Short, ByVal iTipoClf As Short, ByVal codFase As Short) As Integer
        Dim iTime_Ini As Integer
        Dim iError As Integer

        Dim siglas As String = "CSF"

        Generar_Xml_CSF = 0
        ' The row label depends only on iTipoCompe: 8 gives DCO, anything else CSF.
        Select Case iTipoCompe
            Case 8
                siglas = "DCO"
        End Select

        ' The row is added before any branch runs, so iTipoClf 5 still leaves a completed row
        ' whose elapsed time is close to zero, because iError stays 0.
        iTime_Ini = Time_Inicio(dgvXml, iCom, siglas)
        Select Case iDep

            Case 12, 112, 212, 19, 119, 219, 72, 172, 272
                Select Case iTipoCompe
                    Case 8
                        iError = Generar_Xml_DCO_MySQL(iCom)

                    Case Else

                        Select Case iTipoClf
                            ' Classification type 5 generates nothing in this group.
                            Case 5

                            ' Types above 10000 skip the recalculation and go straight to
                            ' generation.
                            Case Is > 10000

                                iError = Generar_Xml_CSF_MySQL(iCom)

                            Case Else
                                ' The classification is recomputed for codFase first. A nonzero
                                ' code skips generation and reaches Time_Fin as an error.
                                iError = Calcular_CSF_MySQL(iCom, True, codFase)
                                If iError = 0 Then
                                    iError = Generar_Xml_CSF_MySQL(iCom)
                                End If

                        End Select
                End Select

            Case Else
                Select Case iDep
                    ' iDep 9 and 109 never recompute: type 8 yields DCO and anything else yields
                    ' CSF.
                    Case 9, 109
                        Select Case iTipoCompe
                            Case 8
                                iError = Generar_Xml_DCO_MySQL(iCom)
                            Case Else
                                iError = Generar_Xml_CSF_MySQL(iCom)
                        End Select

                    ' These iDep values generate CSF directly with no recomputation, whatever
                    ' iTipoClf is.
                    Case 11, 10, 111, 211
                        iError = Generar_Xml_CSF_MySQL(iCom)
                    Case Else

                        Select Case iTipoClf
                            Case 5

                            Case Is > 10000
                                iError = Generar_Xml_CSF_MySQL(iCom)
                            Case Else

                                ' In mode 1, generation waits on the calculation result. In queue
                                ' mode 2, the recalculation is skipped and iError is forced to 0,
                                ' so the CSF request is still queued. For any other mode, iError
                                ' keeps its initial 0.
                                Select Case iOpcionPrograma
                                    Case 1
                                        iError = Calcular_CSF_MySQL(iCom, True, codFase)

                                    Case 2
                                        iError = 0
                                End Select


                                If iError = 0 Then
                                    iError = Generar_Xml_CSF_MySQL(iCom)
                                End If
                        End Select

                End Select
        End Select
        ' A nonzero iError marks the row's end cell as a red ERROR instead of timing it.
        Time_Fin(dgvXml, iTime_Ini, iError)
    End Function

    ''' <summary>
    ''' Produces the CAL output for one competition, while the grid row is labelled CNC. dgvXml may
    ''' be Nothing, in which case no row is logged. Otherwise the row gets its end time only when no
    ''' exception is thrown, because Time_Fin sits inside the Try.
    ''' </summary>
    Public Function Generar_Xml_CNC_MySQL(ByVal dgvXml As DataGridView, ByVal iCom As Integer) As Integer
        Dim iErr As Integer
        Dim sParam As String
        Dim sMsgErr As String = ""
        Dim iTime_Ini As Integer

        Generar_Xml_CNC_MySQL = 0

        If Not IsNothing(dgvXml) Then
            iTime_Ini = Time_Inicio(dgvXml, iCom, "CNC")
        End If

        ' Trim on an Integer converts it to text, so iCom 25 gives COM=25.
        sParam = "COM=" & Trim(iCom)
        sMsgErr = ""
        ' Replaces the module-level generator. It is set back to Nothing after the Try, so both
        ' the success path and the caught-exception path clear it.
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        Try

            ' Mode 1 asks the library to write the output now. Mode 2 only records a pending
            ' request for the competition and siglas.
            Select Case iOpcionPrograma
                Case 1
                    iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "CAL", Unidad_Servidor, Unidad_Servidor, _
                                                          "\Drasara\Flash\", _
                                                          Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)

                Case 2
                    Generar_Fichero_Para_Envio_Automatico(iCom, "CAL", sParam)

            End Select

            ' dgvXml is checked again so the Nothing case skips Time_Fin just as it skipped
            ' Time_Inicio.
            If Not IsNothing(dgvXml) Then
                Time_Fin(dgvXml, iTime_Ini, 0)
            End If


        Catch IOe As Exception
            ' Exceptions are shown in a critical message box with the exception's hash code and
            ' are not rethrown, so the caller carries on as if the call had returned.
            sMsgErr = " ERROR[" & IOe.GetHashCode.ToString & "] !!!!. " & IOe.Message.ToString & "<BR>"
            MsgBox(sMsgErr, vbCritical, "")
        End Try

        dll_Xml_MySQL = Nothing

    End Function

    ''' <summary>
    ''' Recomputes the classification through a fresh GARRITOR instance and returns its result code,
    ''' which callers treat as success when it is 0. It ignores iOpcionPrograma and has no Try, so
    ''' an exception from the library reaches the caller.
    ''' </summary>
    Public Function Calcular_CSF_MySQL(ByVal iCom As Integer, ByVal bXml As Boolean, ByVal codFase As Short)
        Dim iErr As Integer
        Dim sMsgErr As String = ""
        Dim sParam As String

        OE_DllClasificacion = New GARRITOR.GARRITOR()

        sParam = ""
        ' For iCom 25 and codFase 2 the string becomes
        ' COM=25&FAS=0&FAS=2&JORINI=0&JORFIN=0&XMLCODUNICO=0&XML=0&CLFFIN=0.
        sParam = "COM=" & Trim(iCom)
        sParam = sParam & "&FAS=0"
        sParam = sParam & "&FAS=" & Trim(codFase)
        sParam = sParam & "&JORINI=0"
        sParam = sParam & "&JORFIN=0"
        sParam = sParam & "&XMLCODUNICO=0"
        sParam = sParam & "&XML=0"
        sParam = sParam & "&CLFFIN=0"

        sMsgErr = ""

        iErr = OE_DllClasificacion.Generar_Clasificacion(bdMySQL, Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)

        OE_DllClasificacion = Nothing

        Calcular_CSF_MySQL = iErr


    End Function

    ''' <summary>
    ''' Same calculation as Calcular_CSF_MySQL, but it passes phase iFas with JORINI fixed at 1 and
    ''' JORFIN at iJor. For iFas 1 and iJor 7 that part reads FAS=1&amp;JORINI=1&amp;JORFIN=7.
    ''' </summary>
    Public Function Calcular_CSF_Fase_Jornada_MySQL(ByVal iCom As Integer, ByVal iFas As Short, ByVal iJor As Short) As Integer


        Dim iErr As Integer
        Dim sMsgErr As String = ""
        Dim sParam As String

        OE_DllClasificacion = New GARRITOR.GARRITOR()

        sParam = ""
        sParam = "COM=" & Trim(iCom)
        sParam = sParam & "&FAS=" & Trim(iFas)
        sParam = sParam & "&JORINI=1"
        sParam = sParam & "&JORFIN=" & Trim(iJor)
        sParam = sParam & "&XMLCODUNICO=0"
        sParam = sParam & "&XML=0"
        sParam = sParam & "&CLFFIN=0"

        sMsgErr = ""

        iErr = OE_DllClasificacion.Generar_Clasificacion(bdMySQL, Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)

        OE_DllClasificacion = Nothing

        Calcular_CSF_Fase_Jornada_MySQL = iErr

    End Function

    ''' <summary>
    ''' Generates or queues CSF with FAS=0 and JOR=0, where Generar_Xml_CSF_Fase_Jornada_MySQL
    ''' passes specific values.
    ''' </summary>
    Public Function Generar_Xml_CSF_MySQL(ByVal iCom As Integer) As Integer
        Dim iErr As Integer
        Dim sql As String = ""
        Dim sMsgErr As String = ""
        Dim sParam As String

        Generar_Xml_CSF_MySQL = 0

        sParam = ""
        sParam = "COM=" & Trim(iCom)
        sParam = sParam & "&FAS=0"
        sParam = sParam & "&JOR=0"

        sMsgErr = ""
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        Try


            Select Case iOpcionPrograma
                Case 1
                    iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "CSF", Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)

                Case 2
                    Generar_Fichero_Para_Envio_Automatico(iCom, "CSF", sParam)

            End Select


        Catch IOe As Exception
            sMsgErr = " ERROR[" & IOe.GetHashCode.ToString & "] !!!!. " & IOe.Message.ToString & "<BR>"
            MsgBox(sMsgErr, vbCritical, "")
        End Try

        dll_Xml_MySQL = Nothing

    End Function

    ''' <summary>
    ''' Same as Generar_Xml_CSF_MySQL but passes iFas and iJor and returns the library's code. The
    ''' result stays 0 in queue mode, because iErr is only assigned in mode 1.
    ''' </summary>
    Public Function Generar_Xml_CSF_Fase_Jornada_MySQL(ByVal iCom As Integer, ByVal iFas As Short, ByVal iJor As Short) As Integer
        Dim iErr As Integer
        Dim sql As String = ""
        Dim sMsgErr As String = ""
        Dim sParam As String

        Generar_Xml_CSF_Fase_Jornada_MySQL = 0

        sParam = ""
        sParam = "COM=" & Trim(iCom)
        sParam = sParam & "&FAS=" & Trim(iFas)
        sParam = sParam & "&JOR=" & Trim(iJor)

        sMsgErr = ""
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        Try


            Select Case iOpcionPrograma
                Case 1
                    iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "CSF", Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)

                Case 2
                    Generar_Fichero_Para_Envio_Automatico(iCom, "CSF", sParam)

            End Select


        Catch IOe As Exception
            sMsgErr = " ERROR[" & IOe.GetHashCode.ToString & "] !!!!. " & IOe.Message.ToString & "<BR>"
            MsgBox(sMsgErr, vbCritical, "")
        End Try

        dll_Xml_MySQL = Nothing

        Generar_Xml_CSF_Fase_Jornada_MySQL = iErr


    End Function


    ''' <summary>
    ''' The parameter string holds COM and JOR=0 only, with no FAS key.
    ''' </summary>
    Public Function Generar_Xml_DCO_MySQL(ByVal iCom As Integer) As Integer
        Dim iErr As Integer
        Dim sql As String = ""
        Dim sMsgErr As String = ""
        Dim sParam As String

        Generar_Xml_DCO_MySQL = 0

        sParam = ""
        sParam = "COM=" & Trim(iCom)
        sParam = sParam & "&JOR=0"

        sMsgErr = ""
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        Try


            Select Case iOpcionPrograma
                Case 1
                    iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "DCO", Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)

                Case 2
                    Generar_Fichero_Para_Envio_Automatico(iCom, "DCO", sParam)
            End Select


        Catch IOe As Exception
            sMsgErr = " ERROR[" & IOe.GetHashCode.ToString & "] !!!!. " & IOe.Message.ToString & "<BR>"
            MsgBox(sMsgErr, vbCritical, "")
        End Try

        dll_Xml_MySQL = Nothing

    End Function

    ''' <summary>
    ''' Only the competition id is passed. CMP is in the EnviosPendientes list, so a queued request
    ''' records just the id and siglas.
    ''' </summary>
    Function Generar_Xml_CMP_MySQL(ByVal iCom As Integer) As Integer
        Dim iErr As Integer
        Dim sql As String = ""
        Dim sMsgErr As String = ""
        Dim sParam As String

        Generar_Xml_CMP_MySQL = 0

        sParam = ""
        sParam = "COM=" & Trim(iCom)

        sMsgErr = ""
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        Try


            Select Case iOpcionPrograma
                Case 1
                    iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "CMP", Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)

                Case 2
                    Generar_Fichero_Para_Envio_Automatico(iCom, "CMP", sParam)
            End Select


        Catch IOe As Exception
            sMsgErr = " ERROR[" & IOe.GetHashCode.ToString & "] !!!!. " & IOe.Message.ToString & "<BR>"
            MsgBox(sMsgErr, vbCritical, "")
        End Try

        dll_Xml_MySQL = Nothing

    End Function

    ''' <summary>
    ''' Like the CMP wrapper, but it returns the library's code, or 0 in queue mode.
    ''' </summary>
    Function Generar_Xml_CMJ_MySQL(ByVal iCom As Integer) As Integer
        Dim iErr As Integer
        Dim sql As String = ""
        Dim sMsgErr As String = ""
        Dim sParam As String

        Generar_Xml_CMJ_MySQL = 0

        sParam = ""
        sParam = "COM=" & Trim(iCom)

        sMsgErr = ""
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        Try


            Select Case iOpcionPrograma
                Case 1
                    iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "CMJ", Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)

                Case 2
                    Generar_Fichero_Para_Envio_Automatico(iCom, "CMJ", sParam)
            End Select


        Catch IOe As Exception
            sMsgErr = " ERROR[" & IOe.GetHashCode.ToString & "] !!!!. " & IOe.Message.ToString & "<BR>"
            MsgBox(sMsgErr, vbCritical, "")
        End Try

        dll_Xml_MySQL = Nothing

        Generar_Xml_CMJ_MySQL = iErr

    End Function

    ''' <summary>
    ''' The library always gets COM=9999, whatever iCom is. In queue mode TCM falls into the
    ''' Envios_Resultados branch, which stores sParam and not iCom.
    ''' </summary>
    Function Generar_Xml_TCM_MySQL(ByVal iCom As Integer) As Integer
        Dim iErr As Integer
        Dim sql As String = ""
        Dim sMsgErr As String = ""
        Dim sParam As String

        Generar_Xml_TCM_MySQL = 0

        sParam = "COM=9999"

        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        sMsgErr = ""

        Try
            Select Case iOpcionPrograma
                Case 1

                    iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "TCM", Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)

                Case 2

                    Generar_Fichero_Para_Envio_Automatico(iCom, "TCM", sParam)
            End Select


        Catch IOe As Exception
            sMsgErr = " ERROR[" & IOe.GetHashCode.ToString & "] !!!!. " & IOe.Message.ToString & "<BR>"
            MsgBox(sMsgErr, vbCritical, "")
        End Try

        dll_Xml_MySQL = Nothing

    End Function
    ''' <summary>
    ''' Sends the client id as CLI under the fixed competition 9999; iCli 42 gives
    ''' COM=9999&amp;CLI=42. Queued requests use 9999 as the competition.
    ''' </summary>
    Function Generar_Xml_TC1_MySQL(ByVal iCli As Integer) As Integer
        Dim iErr As Integer
        Dim sql As String = ""
        Dim sMsgErr As String = ""
        Dim sParam As String

        Generar_Xml_TC1_MySQL = 0


        sParam = "COM=9999&CLI=" & Trim(iCli)

        sMsgErr = ""

        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        Try

            Select Case iOpcionPrograma
                Case 1
                    iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "TC1", Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)
                Case 2
                    Generar_Fichero_Para_Envio_Automatico(9999, "TC1", sParam)

            End Select

        Catch IOe As Exception
            sMsgErr = " ERROR[" & IOe.GetHashCode.ToString & "] !!!!. " & IOe.Message.ToString & "<BR>"
            MsgBox(sMsgErr, vbCritical, "")
        End Try

        dll_Xml_MySQL = Nothing

    End Function

    ''' <summary>
    ''' Passes only the competition id.
    ''' </summary>
    Function Generar_Xml_ALI_MySQL(ByVal iCom As Integer) As Integer
        Dim iErr As Integer
        Dim sql As String = ""
        Dim sMsgErr As String = ""
        Dim sParam As String

        Generar_Xml_ALI_MySQL = 0

        sParam = "COM=" & Trim(iCom)

        sMsgErr = ""
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        Try


            Select Case iOpcionPrograma
                Case 1
                    iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "ALI", Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)

                Case 2
                    Generar_Fichero_Para_Envio_Automatico(iCom, "ALI", sParam)
            End Select


        Catch IOe As Exception
            sMsgErr = " ERROR[" & IOe.GetHashCode.ToString & "] !!!!. " & IOe.Message.ToString & "<BR>"
            MsgBox(sMsgErr, vbCritical, "")
        End Try

        dll_Xml_MySQL = Nothing

    End Function

    ''' <summary>
    ''' Targets one less than the highest Jornada value in Calendario among this competition's rows
    ''' with idEstado above 0, then generates or queues PRF for it.
    ''' </summary>
    Public Function Generar_Xml_PRF_MOTOR_MySQL(ByVal iCom As Integer) As Integer
        Dim iErr As Integer
        Dim sMsgErr As String = ""
        Dim sParam As String
        Dim iJor As Short
        Dim sFindBusca As String

        Generar_Xml_PRF_MOTOR_MySQL = 0

        sParam = "COM=" & Trim(iCom)
        sFindBusca = " idCompe = " & Trim(iCom) & " AND idEstado > 0"
        ' If Sacar_Maximo_id_Tabla returns 7 for competition 25, sParam ends as COM=25&JOR=6. The
        ' value is stored in a Short, so it must fit that range.
        iJor = Sacar_Maximo_id_Tabla("Calendario", "Jornada", sFindBusca) - 1


        sParam = sParam & "&JOR=" & Trim(iJor)

        sMsgErr = ""
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar
        Try


            Select Case iOpcionPrograma
                Case 1
                    iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "PRF", Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)

                Case 2
                    Generar_Fichero_Para_Envio_Automatico(iCom, "PRF", sParam)
            End Select


        Catch IOe As Exception
            sMsgErr = " ERROR[" & IOe.GetHashCode.ToString & "] !!!!. " & IOe.Message.ToString & "<BR>"
            MsgBox(sMsgErr, vbCritical, "")
        End Try

        dll_Xml_MySQL = Nothing

    End Function

    ''' <summary>
    ''' Unlike most wrappers, this one stores the library's code as the result inside the Try. On an
    ''' exception the result stays at the 0 set at the top.
    ''' </summary>
    Function Generar_Xml_DCG_MySQL(ByVal iCom As Integer) As Integer
        Dim iErr As Integer = 0
        Dim sql As String = ""
        Dim sMsgErr As String = ""
        Dim sParam As String

        Generar_Xml_DCG_MySQL = 0

        sParam = "COM=" & Trim(iCom)

        sMsgErr = ""
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        Try
            Select Case iOpcionPrograma
                Case 1

                    iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "DCG", Unidad_Servidor, Unidad_Servidor, _
                                                        "\Drasara\Flash\", _
                                                        Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)
                Case 2

                    Generar_Fichero_Para_Envio_Automatico(iCom, "DCG", sParam)


            End Select
            Generar_Xml_DCG_MySQL = iErr

        Catch IOe As Exception
            sMsgErr = " ERROR[" & IOe.GetHashCode.ToString & "] !!!!. " & IOe.Message.ToString & "<BR>"
            MsgBox(sMsgErr, vbCritical, "")
        End Try

        dll_Xml_MySQL = Nothing

    End Function

    ''' <summary>
    ''' Appends a row to dgv with column 0 holding the id, column 1 the siglas and column 2 the
    ''' start time as HH:mm:ss. It repaints the grid and returns the TickCount in milliseconds for
    ''' Time_Fin. dgv needs at least five columns, because Time_Fin fills columns 3 and 4 of the
    ''' same row.
    ''' </summary>
    Public Function Time_Inicio(ByVal dgv As DataGridView, ByVal iCom As Integer, ByVal sSiglas As String) As Integer
        Dim ttime_ini As Integer = 0

        Time_Inicio = 0

        ttime_ini = My.Computer.Clock.TickCount
        ' Each component is read from LocalTime separately and zero-padded to two digits, so
        ' 9:05:03 becomes 09:05:03.
        Dim sHora As String = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        ' The new row is the last one, which is where Time_Fin writes, so no other row may be
        ' added or reordered between the two calls.
        dgv.Rows.Add()
        dgv.Item(0, dgv.RowCount - 1).Value = Trim(iCom)
        dgv.Item(1, dgv.RowCount - 1).Value = sSiglas
        dgv.Item(2, dgv.RowCount - 1).Value = sHora
        dgv.Refresh()

        Time_Inicio = ttime_ini

    End Function

    ''' <summary>
    ''' Completes the last row of dgv. With iError 0 it writes the end time to column 3 and elapsed
    ''' seconds to column 4. Otherwise column 3 shows ERROR in white on red, and column 4 gets sMsg,
    ''' which is empty unless the caller passes one. The grid then scrolls so that row is visible.
    ''' </summary>
    Public Sub Time_Fin(ByVal dgv As DataGridView, ByVal iTime_Ini As Integer, ByVal iError As Short, Optional ByVal sMsg As String = "")

        Dim ttime_end As Integer = 0

        ttime_end = My.Computer.Clock.TickCount
        Dim sHora As String = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        ' iError is a Short, so Integer codes passed in must fit that range.
        If iError = 0 Then
            dgv.Item(3, dgv.RowCount - 1).Value = sHora
            ' Elapsed milliseconds are split into whole seconds and a three-digit remainder. A
            ' start of 1000 and an end of 3456 gives 2456, shown as 2.456, and 1050 ms shows as
            ' 1.050.
            dgv.Item(4, dgv.RowCount - 1).Value = Trim(((ttime_end - iTime_Ini) \ 1000)) & "." & String.Format("{0:000}", ((ttime_end - iTime_Ini) Mod 1000))
        Else
            dgv.Item(3, dgv.RowCount - 1).Value = "ERROR"
            dgv.Item(3, dgv.RowCount - 1).Style.BackColor = Color.Red
            dgv.Item(3, dgv.RowCount - 1).Style.ForeColor = Color.White

            dgv.Item(4, dgv.RowCount - 1).Value = sMsg

        End If

        dgv.FirstDisplayedScrollingRowIndex = dgv.RowCount - 1
        dgv.Refresh()

    End Sub

    ''' <summary>
    ''' Generates or queues TPA with COM=9999. sMensaje is passed by reference: it is cleared, then
    ''' receives the library's message in mode 1. There is no Try, so exceptions reach the caller.
    ''' The returned code is 0 in mode 2.
    ''' </summary>
    Public Function Generar_Xml_TPA_MySQL(ByRef sMensaje) As Integer
        Dim iErr As Short
        Dim sParam As String

        sMensaje = ""
        'GENERAMOS TIEMPOS
        sParam = "COM=9999"

        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        Select Case iOpcionPrograma
            Case 1

                iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "TPA", Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMensaje)

            Case 2
                Generar_Fichero_Para_Envio_Automatico(9999, "TPA", sParam)
        End Select
        Select Case iErr
            Case 0


        End Select

        dll_Xml_MySQL = Nothing

        Return iErr

    End Function

    ''' <summary>
    ''' Same pattern as the TPA wrapper, for the TTV output.
    ''' </summary>
    Public Function Generar_Xml_TTV_MySQL(ByRef sMensaje) As Integer
        Dim iErr As Short
        Dim sParam As String

        sMensaje = ""
        'GENERAMOS TIEMPOS
        sParam = "COM=9999"

        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        Select Case iOpcionPrograma
            Case 1

                iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "TTV", Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMensaje)

            Case 2
                Generar_Fichero_Para_Envio_Automatico(9999, "TTV", sParam)
        End Select

        Generar_Xml_TTV_MySQL = iErr

        dll_Xml_MySQL = Nothing

    End Function

    ''' <summary>
    ''' Uses COM=0. QUC is in the EnviosPendientes list, so a queued request is recorded under
    ''' competition 0.
    ''' </summary>
    Public Function Generar_Xml_QUC_MySQL(ByRef sMensaje) As Integer
        Dim iErr As Short
        Dim sParam As String

        sMensaje = ""
        sParam = "COM=0"
        'GENERAMOS TIEMPOS
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        Select Case iOpcionPrograma
            Case 1

                iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "QUC", Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMensaje)


            Case 2
                Generar_Fichero_Para_Envio_Automatico(0, "QUC", sParam)
        End Select
        Select Case iErr
            Case 0

        End Select

        dll_Xml_MySQL = Nothing

        Generar_Xml_QUC_MySQL = iErr

    End Function

    ''' <summary>
    ''' Uses COM=0&amp;JOR=0. QUJ is not in the EnviosPendientes list, so a queued request goes to
    ''' Envios_Resultados with this parameter string.
    ''' </summary>
    Public Function Generar_Xml_QUJ_MySQL(ByRef sMensaje) As Integer
        Dim iErr As Short
        Dim sParam As String

        sMensaje = ""
        sParam = "COM=0"
        sParam = sParam & "&JOR=0"
        'GENERAMOS TIEMPOS
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        Select Case iOpcionPrograma
            Case 1

                iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "QUJ", Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMensaje)

            Case 2
                Generar_Fichero_Para_Envio_Automatico(0, "QUJ", sParam)
        End Select


        dll_Xml_MySQL = Nothing

        Generar_Xml_QUJ_MySQL = iErr

    End Function

    ''' <summary>
    ''' Covers the span from today to three months ahead. Both dates pass through Formatear_Fechas
    ''' from a D-M-A form to AMD before being sent as FECHAINI and FECHAFIN.
    ''' </summary>
    Public Function Generar_Xml_PTV_MySQL(ByRef sMensaje) As Integer
        Dim iErr As Short
        Dim sParam As String
        Dim sFechaFin As String
        Dim sFechaIni As String

        sFechaIni = Formatear_Fechas(Today.ToString, "D-M-A", "AMD")
        ' DateSerial carries overflow forward. Month 11 plus 3 is 14, which becomes month 2 of the
        ' following year, and a day past the end of the target month rolls into the month after.
        sFechaFin = Formatear_Fechas(CStr(DateSerial(Today.Year, Today.Month + 3, Today.Day)), "D-M-A", "AMD")

        sMensaje = ""
        sParam = "COM=9999"
        sParam = sParam & "&FECHAINI=" & sFechaIni
        sParam = sParam & "&FECHAFIN=" & sFechaFin
        'GENERAMOS TIEMPOS
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar
        Select Case iOpcionPrograma
            Case 1

                iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "PTV", Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMensaje)

            Case 2
                Generar_Fichero_Para_Envio_Automatico(9999, "PTV", sParam)

        End Select

        dll_Xml_MySQL = Nothing

        Generar_Xml_PTV_MySQL = iErr

    End Function


    ''' <summary>
    ''' Builds COM, FAS, JOR and FEC, with sFec converted from D-M-A to AMD. There is no Try, so
    ''' exceptions from the library or from the queue insert reach the caller.
    ''' </summary>
    Public Function Generar_Xml_CRF_MySQL(ByVal iCom As Integer, ByVal iFas As Short, ByVal iJor As Short, ByVal sFec As String)
        Dim iErr As Short
        Dim sMsgErr As String
        Dim sParam As String

        sMsgErr = ""
        sParam = "COM=" & Trim(iCom)
        sParam = sParam & "&FAS=" & Trim(iFas)
        sParam = sParam & "&JOR=" & Trim(iJor)
        sParam = sParam & "&FEC=" & Trim(Formatear_Fechas(sFec, "D-M-A", "AMD"))


        'JOR=TODAS---$GENERAMOS CRF;

        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        Select Case iOpcionPrograma
            Case 1

                iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "CRF", Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)

            Case 2
                Generar_Fichero_Para_Envio_Automatico(iCom, "CRF", sParam)

        End Select


        dll_Xml_MySQL = Nothing

        Generar_Xml_CRF_MySQL = iErr

    End Function

    ''' <summary>
    ''' Always produces the POP or POB output first. It then produces PRF for the same calendar
    ''' entry only when Comprobar_Servicios_Previa returns True for the competition.
    ''' </summary>
    Public Sub Generar_Xml_POP_PRF_MySQL(ByVal iCom As Integer, ByVal idCal As Integer, ByVal idDctos As Short)

        Generar_Xml_POP_MySQL(iCom, idCal, idDctos)

        If Comprobar_Servicios_Previa(iCom) Then

            Generar_Xml_PRF_MySQL(iCom, idCal)

        End If

    End Sub

    ''' <summary>
    ''' Sends the calendar entry as IDCAL and idDctos as DIRECTO.
    ''' </summary>
    Public Function Generar_Xml_POP_MySQL(ByVal iCom As Integer, ByVal idCal As Integer, ByVal idDctos As Short) As Integer
        Dim iErr As Integer
        Dim sql As String = ""
        Dim sMsgErr As String = ""
        Dim sParam As String
        Dim sTipo As String

        Generar_Xml_POP_MySQL = 0

        sParam = "COM=" & Trim(iCom)
        sParam = sParam & "&IDCAL=" & Trim(idCal)
        sParam = sParam & "&DIRECTO=" & Trim(idDctos)

        sMsgErr = ""

        ' The output type comes from the text of frmCompe's txt_idDeporte, not from a parameter: 1
        ' or 101 give POP, anything else gives POB. CInt runs before the Try, so text that is not
        ' a number raises to the caller.
        Select Case CInt(frmCompe.txt_idDeporte.Text)
            Case 1, 101
                sTipo = "POP"
            Case Else
                sTipo = "POB"
        End Select

        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        Try

            Select Case iOpcionPrograma
                Case 1
                    iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, sTipo, Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)



                Case 2
                    Generar_Fichero_Para_Envio_Automatico(iCom, sTipo, sParam)
            End Select

        Catch IOe As Exception
            sMsgErr = " ERROR[" & IOe.GetHashCode.ToString & "] !!!!. " & IOe.Message.ToString & "<BR>"
            MsgBox(sMsgErr, vbCritical, "")
        End Try

        dll_Xml_MySQL = Nothing

    End Function

    ''' <summary>
    ''' Differs from Generar_Xml_PRF_MOTOR_MySQL by selecting the calendar entry through IDCAL
    ''' instead of computing a JOR value.
    ''' </summary>
    Public Function Generar_Xml_PRF_MySQL(ByVal iCom As Integer, ByVal idCal As Integer) As Integer
        Dim iErr As Integer
        Dim sql As String = ""
        Dim sMsgErr As String = ""
        Dim sParam As String

        Generar_Xml_PRF_MySQL = 0

        sParam = "COM=" & Trim(iCom)
        sParam = sParam & "&IDCAL=" & Trim(idCal)

        sMsgErr = ""
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar
        Try


            Select Case iOpcionPrograma
                Case 1
                    iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "PRF", Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)

                Case 2
                    Generar_Fichero_Para_Envio_Automatico(iCom, "PRF", sParam)
            End Select


        Catch IOe As Exception
            sMsgErr = " ERROR[" & IOe.GetHashCode.ToString & "] !!!!. " & IOe.Message.ToString & "<BR>"
            MsgBox(sMsgErr, vbCritical, "")
        End Try

        dll_Xml_MySQL = Nothing

    End Function

    ''' <summary>
    ''' Reads the distinct siglasProducto, idTabla and idEquipo combinations stored in Servicios for
    ''' the competition and produces an RKG output for each one. Each combination logs one dgvXml
    ''' row, with idTabla in the id column and siglasProducto as the label.
    ''' </summary>
    Public Sub Preparar_Xml_RKG_MySQL(ByVal iCom As Integer, ByVal dgvXml As DataGridView)
        Dim iErr As Integer = 0
        Dim rs As Recordset
        Dim sMsgErr As String
        Dim sParam As String
        Dim iTime_Ini As Integer

        sql = "SELECT DISTINCT siglasProducto"
        sql = sql + ", idTabla"
        sql = sql + ", idEquipo"
        sql = sql + " FROM Servicios SER"
        sql = sql + "  WHERE idCompe = " & Trim(iCom)
        ' Rows with idTabla 0 or less are excluded. DISTINCT covers all three columns, so one
        ' table appears once per different idEquipo.
        sql = sql + "    AND idTabla > 0"
        sql = sql + " ORDER BY siglasProducto,idTabla"

        rs = New Recordset
        rs.Open(sql, bdMySQL)

        ' A single generator instance serves every row of the loop.
        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        Try
        Do While Not rs.EOF


            iTime_Ini = Time_Inicio(dgvXml, Trim(rs.Fields("idTabla").Value), Trim(rs.Fields("siglasProducto").Value))
            sMsgErr = ""

            sParam = "COM=" & Trim(iCom)
            sParam = sParam & "&TABLA=" & Trim(rs.Fields("idTabla").Value)
            sParam = sParam & "&SIGLAS=" & Trim(rs.Fields("siglasProducto").Value)
            sParam = sParam & "&EQU=" & Trim(rs.Fields("idEquipo").Value)

            Select Case iOpcionPrograma
                Case 1


                    iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "RKG", Unidad_Servidor, Unidad_Servidor, _
                                                     "\Drasara\Flash\", _
                                                     Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)


                Case 2
                    ' In queue mode iErr is reset on each pass, so a code from an earlier row
                    ' cannot carry over into this row's log.
                    iErr = 0
                    Generar_Fichero_Para_Envio_Automatico(iCom, "RKG", sParam)
            End Select

            ' A nonzero code prefixes the library's message with ERROR!!., and Time_Fin shows it
            ' in column 4 beside the red ERROR cell.
            If iErr = 0 Then
                If Trim(sMsgErr) = "" Then
                End If
            Else
                sMsgErr = "ERROR!!. " + sMsgErr
            End If

            Time_Fin(dgvXml, iTime_Ini, iErr, sMsgErr)


            rs.MoveNext()
        Loop
        Finally
            rs.Close()
            rs = Nothing
        End Try
        dll_Xml_MySQL = Nothing

    End Sub

    ''' <summary>
    ''' Single-combination version of the RKG routine. It always calls the library directly,
    ''' whatever iOpcionPrograma is, and logs nothing to a grid.
    ''' </summary>
    Public Sub GenerarXml_RKG_MySQL(ByVal idCompe As Integer, ByVal idTabla As Integer, ByVal siglasProducto As String, ByVal idEquipo As Integer)
        Dim iErr As Integer = 0
        Dim sMsgErr As String
        Dim sParam As String

        sMsgErr = ""

        sParam = "COM=" & Trim(idCompe)
        sParam = sParam & "&TABLA=" & Trim(idTabla)
        sParam = sParam & "&SIGLAS=" & Trim(siglasProducto)
        sParam = sParam & "&EQU=" & Trim(idEquipo)

        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        iErr = dll_Xml_MySQL.Generar_Xml(bdMySQL, "RKG", Unidad_Servidor, Unidad_Servidor, _
                                         "\Drasara\Flash\", _
                                         Unidad_OnLine, DirectorioOnline, sParam, sMsgErr)

        If iErr = 0 Then
            If Trim(sMsgErr) = "" Then
            End If
        Else
            sMsgErr = "ERROR!!. " + sMsgErr
        End If

        dll_Xml_MySQL = Nothing

    End Sub

    ''' <summary>
    ''' Records a pending request instead of generating the output. Siglas in the first list go to
    ''' EnviosPendientes as competition id plus siglas, with Enviado 0. All others go to
    ''' Envios_Resultados with sParam stored as Servicio, counters at 0 and the global Maquina. The
    ''' first branch does not keep sParam, so any FAS, JOR or other keys are dropped there.
    ''' </summary>
    Public Sub Generar_Fichero_Para_Envio_Automatico(ByVal iCom As Integer, ByVal sSiglas As String, ByVal sParam As String)
        Dim rs As Recordset
        Dim sFechaPeticion As String
        Dim sql As String

        ' Builds the timestamp as yyyy-MM-ddTHH:mm:ss with zero padding, so a time of 9:05:03 is
        ' written as 09:05:03.
        sFechaPeticion = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & "T" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        Select Case sSiglas
            ' CAL, which the CNC wrapper passes, is in this list, as are CMP, CSF and QUC; PRF,
            ' RKG, DCO, TCM and the POP outputs are not.
            Case "CNC", "CAL", "CND", "QUC", "CMP", "CSF", "CFG"
                ' The WHERE clause only limits which existing rows are loaded. The dynamic cursor
                ' with optimistic locking is what lets AddNew and Update insert the new row.
                sql = "SELECT * FROM EnviosPendientes WHERE Enviado = 0"
                rs = New Recordset
                rs.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("idCompe").Value = iCom
                rs.Fields("Siglas").Value = sSiglas
                rs.Fields("Enviado").Value = 0
                rs.Fields("FechaPeticion").Value = sFechaPeticion
                rs.Fields("FechaEnviado").Value = ""
                rs.Update()
                rs.Close()
                rs = Nothing
            Case Else
                ' Same insertion pattern as the first branch. The filter loads only rows with
                ' idCliente -1, while the inserted row sets idCliente to 0.
                sql = "SELECT * FROM Envios_Resultados WHERE idCliente = -1"
                rs = New Recordset
                rs.Open(sql, bdMySQL, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("TipoEnvio").Value = sSiglas
                rs.Fields("FechaEnvio").Value = sFechaPeticion
                rs.Fields("idCliente").Value = 0
                rs.Fields("idServicio").Value = 0
                rs.Fields("Servicio").Value = sParam
                rs.Fields("HoraInicio").Value = ""
                rs.Fields("HoraUltimoBien").Value = ""
                rs.Fields("HoraUltimoMal").Value = ""
                rs.Fields("Finalizado").Value = 0
                rs.Fields("ContadorBien").Value = 0
                rs.Fields("ContadorMal").Value = 0
                rs.Fields("Maquina").Value = Maquina
                rs.Fields("Programa").Value = "OE_XMLTOOL"
                rs.Update()
                rs.Close()
                rs = Nothing
        End Select

    End Sub

End Module
