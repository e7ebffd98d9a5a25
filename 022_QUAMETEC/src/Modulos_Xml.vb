' Turns competition data into XML outputs through an external generator library, and can compute
' standings first through the QUABEFEN library. Each function builds a parameter string such as
' "COM=345&JOR=0" from its arguments and creates a fresh generator in the shared dll_Xml_Mysql
' variable. It calls Generar_Xml with a type code plus the shared connection and path variables,
' then releases the instance. Exceptions are caught and shown in a message box instead of being
' rethrown. Sacar_Xml_Calendario_Clasifiacion is the combined entry point that chooses which of
' these generators run.
Imports QUABEFEN
Imports OE_DLL_XML_MYSQL_64

Module Modulos_Xml

    ''' <summary>
    ''' When iTipoCompe is 8 only the standings step runs; any other value runs the calendar step
    ''' first, then standings. The results of both calls are discarded, so the caller always
    ''' receives 0.
    ''' </summary>
    Public Function Sacar_Xml_Calendario_Clasifiacion(ByVal iCom As Long, ByVal iDep As Integer, ByVal iTipoCompe As Int16) As Int16
        Sacar_Xml_Calendario_Clasifiacion = 0

        Select Case iTipoCompe
            Case 8  ' primera
                Call Sacar_Xml_Clasifiacion_MySQL(iCom, iDep, 0, iTipoCompe)  ' SE LLAMA NO SE PONE NINGUNA JORANDA ( TODAS LAS JORNADAS)
            Case Else
                Call Sacar_Xml_Calendario_MySQL(iCom)
                Call Sacar_Xml_Clasifiacion_MySQL(iCom, iDep, 0, iTipoCompe)  ' SE LLAMA NO SE PONE NINGUNA JORANDA ( TODAS LAS JORNADAS)
        End Select
    End Function

    Public Function Preparar_Fichero_Carrusel(ByVal iCompe As Long) As String
        Preparar_Fichero_Carrusel = ""

    End Function

    ''' <summary>
    ''' Passes only the competition id: iCom 345 becomes "COM=345", because Trim turns the number
    ''' into text. If the library throws, iRespuesta is never assigned and keeps its default of 0,
    ''' so the function returns 0.
    ''' </summary>
    Public Function Sacar_Xml_Calendario_MySQL(ByVal iCom As Long) As Int16
        Dim iRespuesta As Long
        Dim sError As String
        Dim xTp As String


        xTp = "COM=" & Trim(iCom)
        sError = ""


        Try
            dll_Xml_Mysql = New OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64

            iRespuesta = dll_Xml_Mysql.Generar_Xml(odbcMysql, "CAL", Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, xTp, sError)
            dll_Xml_Mysql = Nothing

        Catch ex As Exception

            ' The message combines the exception's hash code and text and ends in "<BR>". It is
            ' only displayed, never returned to the caller.
            sError = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString & "<BR>"
            MsgBox(sError, MsgBoxStyle.Critical, "")

        End Try


        Sacar_Xml_Calendario_MySQL = iRespuesta

    End Function
    Public Function Sacar_Xml_Clasifiacion_MySQL(ByVal iCom As Long, ByVal iDep As Integer, ByVal iJor As Int16, ByVal iTipoCompe As Int16) As Int16
        Dim iRespuesta As Long
        Dim sError As String
        Dim xTp As String


        sError = ""
        iRespuesta = 0

        Select Case iTipoCompe
            Case 8  ' PRIMERA
                Select Case iDep
                    Case 12, 19, 72, 112, 119, 172, 212, 219, 272
                        xTp = "COM=" & Trim(iCom)
                        xTp = xTp & "&JOR=" & Trim(iJor)
                        sError = ""
                        Try
                            dll_Xml_Mysql = New OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64
                            iRespuesta = dll_Xml_Mysql.Generar_Xml(odbcMysql, "DCO", Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, xTp, sError)
                            dll_Xml_Mysql = Nothing

                        Catch ex As Exception

                            sError = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString & "<BR>"
                            MsgBox(sError, MsgBoxStyle.Critical, "")

                        End Try
                    Case 9, 109
                        xTp = "COM=" & Trim(iCom)
                        xTp = xTp & "&JOR=" & Trim(iJor)
                        sError = ""
                        Try
                            dll_Xml_Mysql = New OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64
                            iRespuesta = dll_Xml_Mysql.Generar_Xml(odbcMysql, "DCO", Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, xTp, sError)
                            dll_Xml_Mysql = Nothing

                        Catch ex As Exception

                            sError = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString & "<BR>"
                            MsgBox(sError, MsgBoxStyle.Critical, "")

                        End Try

                End Select

            Case Else  '  DEMAS COMPETICIONES
                Select Case iDep

                    ' Adds a fixed FAS=0 between the two values. Example: iCom 345 and iJor 2 give
                    ' "COM=345&FAS=0&JOR=2" with code "CSF".
                    Case 9, 10, 11, 109, 111, 211
                        xTp = "COM=" & Trim(iCom)
                        xTp = xTp & "&FAS=0"
                        xTp = xTp & "&JOR=" & Trim(iJor)
                        sError = ""
                        Try
                            dll_Xml_Mysql = New OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64
                            iRespuesta = dll_Xml_Mysql.Generar_Xml(odbcMysql, "CSF", Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, xTp, sError)
                            dll_Xml_Mysql = Nothing

                        Catch ex As Exception

                            sError = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString & "<BR>"
                            MsgBox(sError, MsgBoxStyle.Critical, "")

                        End Try


                    ' Standings for other iDep values are calculated first, then written out as
                    ' "CSF". An exception in the calculation is shown, and a failed calculation
                    ' skips the XML step.
                    Case Else
                        ' CALCULO MANUAL DE LA CLASIFICACION
                        OE_DllClasificacion = New QUABEFEN.QUABEFEN

                        ' The calculation receives FAS, JORINI, JORFIN, XMLCODUNICO, XML and
                        ' CLFFIN all fixed at 0, so iJor has no effect anywhere on this path.
                        xTp = ""
                        xTp = "COM=" & Trim(iCom)
                        xTp = xTp & "&FAS=0"
                        xTp = xTp & "&JORINI=0"
                        xTp = xTp & "&JORFIN=0"
                        xTp = xTp & "&XMLCODUNICO=0"
                        xTp = xTp & "&XML=0"
                        xTp = xTp & "&CLFFIN=0"
                        sError = ""
                        Try
                            iRespuesta = OE_DllClasificacion.Generar_Clasificacion(odbcMysql, Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, xTp, sError)
                        Catch ex As Exception

                            sError = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString & "<BR>"
                            MsgBox(sError, MsgBoxStyle.Critical, "")
                            iRespuesta = -1

                        End Try
                        OE_DllClasificacion = Nothing

                        ' Any non-negative result from Generar_Clasificacion lets generation
                        ' proceed. The XML parameters fix JOR at 0, and the generator's result
                        ' overwrites the calculation result in iRespuesta.
                        If iRespuesta >= 0 Then
                        ' CREAMOS EL XML
                        xTp = "COM=" & Trim(iCom)
                        xTp = xTp & "&FAS=0"
                        xTp = xTp & "&JOR=0"
                        sError = ""
                        Try
                            dll_Xml_Mysql = New OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64
                            iRespuesta = dll_Xml_Mysql.Generar_Xml(odbcMysql, "CSF", Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, xTp, sError)
                            dll_Xml_Mysql = Nothing

                        Catch ex As Exception

                            sError = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString & "<BR>"
                            MsgBox(sError, MsgBoxStyle.Critical, "")

                        End Try
                        End If

                End Select
        End Select

        ' Returns the result of the last library call that completed. If no branch ran, it returns
        ' 0.
        Sacar_Xml_Clasifiacion_MySQL = iRespuesta


    End Function
    ''' <summary>
    ''' Only iDep 10 or 11 produce "PRF" output, from "COM=&lt;iCom&gt;" alone. Any other value
    ''' returns 0 without creating the library.
    ''' </summary>
    Public Function Sacar_Xml_Previas_MySQL(ByVal iCom As Long, ByVal iDep As Integer) As Int16
        Dim iRespuesta As Long
        Dim sError As String
        Dim xTp As String


        iRespuesta = 0

        Select Case iDep
            Case 10, 11 ' PRIMERA RFEF
                ' CREAMOS EL XML DE LA PREVIA
                xTp = "COM=" & Trim(iCom)
                sError = ""
                Try
                    dll_Xml_Mysql = New OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64
                    iRespuesta = dll_Xml_Mysql.Generar_Xml(odbcMysql, "PRF", Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, xTp, sError)
                    dll_Xml_Mysql = Nothing

                Catch ex As Exception

                    sError = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString & "<BR>"
                    MsgBox(sError, MsgBoxStyle.Critical, "")

                End Try
        End Select
        Sacar_Xml_Previas_MySQL = iRespuesta


    End Function
    ''' <summary>
    ''' Same shape as the previous function but with code "CMP". Only iDep 10 or 11 call the
    ''' library; other values return 0.
    ''' </summary>
    Public Function Sacar_Xml_CMP_MySQL(ByVal iCom As Long, ByVal iDep As Integer) As Int16
        Dim iRespuesta As Long
        Dim sError As String
        Dim xTp As String


        iRespuesta = 0
        Select Case iDep
            Case 10, 11
                xTp = "COM=" & Trim(iCom)
                sError = ""
                Try
                    dll_Xml_Mysql = New OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64
                    iRespuesta = dll_Xml_Mysql.Generar_Xml(odbcMysql, "CMP", Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, xTp, sError)
                    dll_Xml_Mysql = Nothing

                Catch ex As Exception

                    sError = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString & "<BR>"
                    MsgBox(sError, MsgBoxStyle.Critical, "")

                End Try
        End Select
        Sacar_Xml_CMP_MySQL = iRespuesta

    End Function
    Public Sub Actualizar_Quiniela_MySQL()
        Dim iRespuesta As Long
        Dim sError As String
        Dim xTp As String

        dll_Xml_Mysql = New OE_DLL_XML_MYSQL_64.OE_DLL_XML_MYSQL_64
        Try
            sError = ""
            ' No competition is targeted here: both values are fixed, giving "COM=0&JOR=0" with
            ' code "ACTUALIZA_QUI".
            xTp = "COM=0"
            xTp = xTp & "&JOR=0"
            iRespuesta = dll_Xml_Mysql.Generar_Xml(odbcMysql, "ACTUALIZA_QUI", Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, DirectorioOnline, xTp, sError)
            ' A negative result is reported with the sError text filled in by the library itself.
            ' The other functions ignore sError after the call.
            If iRespuesta < 0 Then
                MsgBox(sError, MsgBoxStyle.Critical, "")
            End If

        Catch ex As Exception
            ' This message omits the "<BR>" suffix used everywhere else in the module.
            sError = " ERROR[" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString
            MsgBox(sError, MsgBoxStyle.Critical, "")

        End Try

        dll_Xml_Mysql = Nothing

    End Sub

End Module
