' Loads runtime settings from two sources into shared module variables. Mail settings come from an
' XML configuration file: Correo_Leer_Configuracion fills param_Correo for one numbered mail
' server, and Correo_ListaUsuariosReceptoresTrsDesatendido builds the comma-separated
' ListaDireccionesCorreo. LeerConfiguracionBaseDeDatos queries settings rows over ODBC for this
' machine and for GENERIC, then hands them to CogerParametros, which parses each known parameter
' into globals such as iModoTrabajo, TiempoBucle, TraceLevel and NumMaxReintentos. Errors are
' logged with WriteLog rather than raised, so when reading fails callers see empty or previous
' values.
Imports System.Xml

Module Mdl_Configuracion


    Public Function Correo_Leer_Configuracion(ByVal iServidorMail As Int16) As String

        Dim sCaminoNodo As String = ""
        Dim xmlParametros As XmlDocument
        Dim xmlNodeLst As XmlNodeList
        Dim sResult As String

        ' Inicializar los datos de la familia
        param_Correo.sHost = ""
        param_Correo.sCuenta = ""
        param_Correo.sUsuario = ""
        param_Correo.sPassword = ""
        sResult = ""

        Try
            ' Numbers 1 to 4 pick fixed node names; any other number builds the name, e.g. 7 gives
            ' ParametrosMail7.
            Select Case iServidorMail
                Case 1 ' Mail de Gmail
                    sCaminoNodo = "ParametrosMail"
                Case 2 ' Mail telefonica
                    sCaminoNodo = "ParametrosMailTelefonica"
                Case 3 ' Mail de alertas
                    sCaminoNodo = "ParametrosMail3"
                Case 4 ' Servidor de correo de OUTLOOK
                    sCaminoNodo = "OE_TRS_ServidorCorreo"
                Case Else
                    sCaminoNodo = "ParametrosMail" + Trim(CStr(iServidorMail))
            End Select

            xmlParametros = New XmlDocument
            Try
                xmlParametros.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
            Catch ex As Exception
                WriteLog("Correo_Leer_Configuracion, ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" + Chr(13) + Chr(13) + "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml. Err: " + ex.ToString, 0)
                ' On a load failure, control jumps past all the reads and the param_Correo fields
                ' stay empty.
                GoTo salir
            End Try
            ' Leer el email para abrir el form

            xmlNodeLst = xmlParametros.SelectNodes("Configuracion/" & sCaminoNodo & "/SmtpAdd")
            If xmlNodeLst.Count > 0 Then
                param_Correo.sHost = xmlNodeLst.Item(0).InnerText
            End If
            xmlNodeLst = Nothing

            xmlNodeLst = xmlParametros.SelectNodes("Configuracion/" & sCaminoNodo & "/Cuenta")
            If xmlNodeLst.Count > 0 Then
                param_Correo.sCuenta = xmlNodeLst.Item(0).InnerText
            End If
            xmlNodeLst = Nothing

            xmlNodeLst = xmlParametros.SelectNodes("Configuracion/" & sCaminoNodo & "/Usuario")
            If xmlNodeLst.Count > 0 Then
                param_Correo.sUsuario = xmlNodeLst.Item(0).InnerText
            End If
            xmlNodeLst = Nothing

            xmlNodeLst = xmlParametros.SelectNodes("Configuracion/" & sCaminoNodo & "/Password")
            If xmlNodeLst.Count > 0 Then
                param_Correo.sPassword = xmlNodeLst.Item(0).InnerText
            End If
            xmlNodeLst = Nothing

            xmlParametros = Nothing

        Catch ex As Exception

            WriteLog("Correo_Leer_Configuracion, ERROR AL CARGANDO CONFIGURACIÓN" + vbCr + vbCr + "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml. Err: " + ex.ToString, 0)

        End Try

salir:

        Correo_Leer_Configuracion = sResult

    End Function
    Public Sub Correo_ListaUsuariosReceptoresTrsDesatendido()
        ' Obtener la lista de direcciones de usuarios que van a ser notificados por correo en caso de que el transmisor este en modo desatendido

        Dim xmlParametros As XmlDocument
        Dim xmlNodeLst As XmlNodeList
        Dim i As Int16

        ' Cleared first, so a missing file or a failed load yields an empty list rather than a
        ' stale one.
        ListaDireccionesCorreo = ""

        If My.Computer.FileSystem.FileExists("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") Then

            xmlParametros = New XmlDocument
            Try
                xmlParametros.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
            Catch ex As Exception
                WriteLog("Correo_ListaUsuariosReceptoresTrsDesatendido,Correo_ListaUsuariosReceptoresTrsDesatendido, ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" + Chr(13) + Chr(13) + "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml. Err: " + ex.ToString, 0)
                Exit Sub
            End Try

            Try

                xmlNodeLst = xmlParametros.SelectNodes("Configuracion/OE_TRS_CorreosModoDesatendido/MAIL")
                If xmlNodeLst.Count > 0 Then
                    ' Addresses are trimmed and joined with commas in document order, e.g. two
                    ' MAIL elements with ADD values a and b give a,b.
                    For i = 0 To xmlNodeLst.Count - 1
                        If ListaDireccionesCorreo = "" Then
                            ' A MAIL element without an ADD attribute makes SelectSingleNode
                            ' return Nothing, so reading Value throws. The catch below logs it,
                            ' and the list keeps the addresses collected before that element.
                            ListaDireccionesCorreo = Trim(xmlNodeLst.Item(i).SelectSingleNode("@ADD").Value)
                        Else
                            ListaDireccionesCorreo = ListaDireccionesCorreo & "," & Trim(xmlNodeLst.Item(i).SelectSingleNode("@ADD").Value)
                        End If
                    Next
                    xmlNodeLst = Nothing
                End If

            Catch ex As Exception
                WriteLog("Correo_ListaUsuariosReceptoresTrsDesatendido,Error leyendo el fichero de configuración C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml. Error: " + ex.ToString, 0)
            End Try

            xmlParametros = Nothing

        End If

    End Sub
    Public Function LeerConfiguracionBaseDeDatos(ByVal odbcMySqlTmp As Odbc.OdbcConnection) As Boolean

        Dim bResult As Boolean = False

        Dim dt As DataTable
        Dim sSql As String
        Dim sNombreMaquina As String

        sNombreMaquina = Leer_Nombre_Maquina()

        ' Settings rows reuse the ServidorMySql columns. host holds the machine name or GENERIC,
        ' user holds the parameter name and option holds the value. password holds the fixed
        ' marker SELVANIX_PARAM.
        sSql = "SELECT `host` as nbMachine, `user` as paramName, `option` as paramValue, IFNULL(`port`, '') as commandLineParam FROM ServidorMySql"
        ' The machine name is upper-cased to match UCASE(`host`), so the match ignores case; rows
        ' whose host is GENERIC apply to every machine.
        sSql = sSql + " WHERE UCASE(`host`) IN ('GENERIC', ?)"
        sSql += " AND `password` ='SELVANIX_PARAM'"

        dt = New DataTable
        Try
            Dim cmdParameters As New Odbc.OdbcCommand(sSql, odbcMySqlTmp)
            ' ODBC binds parameters by position to the ? marker, so the name given here does not
            ' affect matching.
            cmdParameters.Parameters.AddWithValue("host", UCase(sNombreMaquina))
            Dim lstParameters As New Odbc.OdbcDataAdapter(cmdParameters)
            lstParameters.Fill(dt)
            lstParameters.Dispose()
            cmdParameters.Dispose()
        Catch ex As Exception

            WriteLog("LeerConfiguracionBaseDeDatos: SQL sentence " + sSql + ". ERR: " + ex.ToString, 0)
            ' False is returned only when the query fails. An empty result still returns True and
            ' leaves every parameter as it was.
            LeerConfiguracionBaseDeDatos = False
            Exit Function

        End Try

        If dt.Rows.Count > 0 Then

            CogerParametros(dt)

            dt = Nothing

        End If

        LeerConfiguracionBaseDeDatos = True

    End Function
    Public Sub CogerParametros(ByVal dt As DataTable)

        Try

            Dim i As Int16
            Dim sTmp As String


            For i = 0 To dt.Rows.Count - 1
                ' Parameter names are compared upper-cased, so their case does not matter, and
                ' unknown names are ignored. When both the GENERIC and the machine rows carry the
                ' same name, whichever row comes later in dt overwrites the earlier value.
                Select Case UCase(dt.Rows(i)("paramName"))
                    Case "MODO_TRABAJO"
                        ' Only the exact trimmed value MODO_LOCAL selects local mode; any other
                        ' value, including an empty or lower-case one, selects server mode.
                        If Trim(CStr(dt.Rows(i)("paramValue"))) = "MODO_LOCAL" Then
                            iModoTrabajo = MODO_TRABAJO_EN_LOCAL
                        Else
                            iModoTrabajo = MODO_TRABAJO_EN_SERVIDOR
                        End If
                    Case "TIEMPO_BUCLE"
                        If IsNumeric(Trim(CStr(dt.Rows(i)("paramValue")))) Then
                            ' The value is read as seconds and stored in milliseconds, e.g. 5
                            ' becomes 5000; a non-numeric value leaves TiempoBucle unchanged.
                            TiempoBucle = CInt(Trim(CStr(dt.Rows(i)("paramValue")))) * 1000
                        End If
                    Case "TRACE_LEVEL"
                        If IsNumeric(Trim(CStr(dt.Rows(i)("paramValue")))) Then
                            TraceLevel = CInt(Trim(CStr(dt.Rows(i)("paramValue"))))
                        End If
                    Case "MAX_REINTENTOS"
                        If IsNumeric(Trim(CStr(dt.Rows(i)("paramValue")))) Then
                            NumMaxReintentos = CInt(Trim(CStr(dt.Rows(i)("paramValue"))))
                        End If
                End Select
            Next

            ' The summary logs the resulting values, including those this batch of rows did not
            ' change.
            sTmp = "Cambios en los Parametros: "
            If iModoTrabajo = MODO_TRABAJO_EN_LOCAL Then
                sTmp = sTmp + vbLf + vbCr + "MODO_TRABAJO = MODO_TRABAJO_EN_LOCAL "
            Else
                sTmp = sTmp + vbLf + vbCr + "MODO_TRABAJO = MODO_TRABAJO_EN_SERVIDOR "
            End If
            sTmp = sTmp + vbLf + vbCr + "NumMaxReintentos =" + Trim(CStr(NumMaxReintentos))
            sTmp = sTmp + vbLf + vbCr + "TraceLevel = " + Trim(CStr(TraceLevel))
            sTmp = sTmp + vbLf + vbCr + "TiempoBucle = " + Trim(CStr(TiempoBucle))
            WriteLog("Cambio parametros SELVANIX_64." + sTmp, 0)

        Catch ex As Exception
            ' An exception, such as CInt overflowing on a very large numeric string, skips the
            ' remaining rows and the summary log but keeps the values already set.
            WriteLog("CogerParametros, ERR: " + ex.ToString, 0)
        End Try
    End Sub
End Module
