''' <summary>
''' Reads OMO feed settings from a fixed XML file and builds and downloads feed URLs, saving each
''' feed as a local XML file. OMO_Sacar_Configuracion must run first: it fills the shared strOMO and
''' param_user_omo values that every later URL uses. OMO_Descargar_Fichero picks a local file name
''' from the feed code and hands off to the matching competition, match or team downloader. Each
''' downloader gets its URL through OMO_Sacar_Url and OMO_Reemplazar_Parametros_Url, loads it over
''' the network and saves it under the temporary graphics directory. The downloaders return True on
''' error.
''' </summary>
Module Modulos_Omo
    Public Sub OMO_Sacar_Configuracion()

        Dim XML_CFG_CONFIGURACION As New Xml.XmlDocument
        Dim Node_Configuracion, Node_Datos As Xml.XmlNodeList

        Try
            ' If the file cannot be loaded, the user gets a message and the routine exits, so
            ' strOMO keeps whatever values it held before.
            XML_CFG_CONFIGURACION.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception

            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" & vbCr & vbCr & "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", MsgBoxStyle.Critical, "")
            Exit Sub
        End Try

        Node_Configuracion = Nothing
        ' Every "OMO" element under the "Configuracion" root is read in turn, and each one first
        ' resets strOMO to defaults. So when there are several, the last element's values are the
        ' ones left.
        Node_Configuracion = XML_CFG_CONFIGURACION.SelectNodes("Configuracion/OMO")
        Dim i, j As Int16
        For i = 0 To Node_Configuracion.Count - 1
            ' These defaults stay in place when an attribute is missing: SelectSingleNode then
            ' returns Nothing, reading .Value throws, and the empty Catch swallows it. If @USER is
            ' missing, @PWD is never read.
            param_user_omo.sUsr = "your-omo-user"
            param_user_omo.sPwd = "your-omo-password"
            param_user_omo.sUrl = ""

            Try
                param_user_omo.sUsr = Trim(Node_Configuracion.Item(i).SelectSingleNode("@USER").Value)
                param_user_omo.sPwd = Trim(Node_Configuracion.Item(i).SelectSingleNode("@PWD").Value)
            Catch ex As Exception

            End Try

            strOMO.OMO_URL = "http://omo.akamai.elvitra.net"
            strOMO.OMO_User = "your-omo-user"
            strOMO.OMO_Password = "your-omo-password"

            ' Unlike the block above, these reads check for Nothing first, so a missing attribute
            ' simply keeps the default.
            If Node_Configuracion.Item(i).SelectSingleNode("@URL") IsNot Nothing Then strOMO.OMO_URL = Trim(Node_Configuracion.Item(i).SelectSingleNode("@URL").Value)
            If Node_Configuracion.Item(i).SelectSingleNode("@USER") IsNot Nothing Then strOMO.OMO_User = Trim(Node_Configuracion.Item(i).SelectSingleNode("@USER").Value)
            If Node_Configuracion.Item(i).SelectSingleNode("@PWD") IsNot Nothing Then strOMO.OMO_Password = Trim(Node_Configuracion.Item(i).SelectSingleNode("@PWD").Value)

            ' Default path templates. Tokens such as CCC, SSSS, TT, GGG, EE, LL, OMO_USER and
            ' OMO_PASSWORD are placeholders that OMO_Reemplazar_Parametros_Url fills in later.
            ' Each one can be overridden by a child element.
            strOMO.OMO_COMPE = "/competition.php?competition=CCC&season_id=SSSS&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
            strOMO.OMO_PARTIDO = "/?game_id=GGG&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
            strOMO.OMO_EQUIPO = "/team_competition.php?season_id=SSSS&team_id=EE&competition=CCC&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
            strOMO.OMO_IDIOMA = "/?game_id=GGG&feed_type=F13&language=LL&user=OMO_USER&psw=OMO_PASSWORD"

            Node_Datos = Node_Configuracion.Item(i).ChildNodes
            For j = 0 To Node_Datos.Count - 1
                ' Child nodes without an @ID attribute, such as comments or unrelated elements,
                ' are skipped. Any @ID not listed below is ignored.
                If Node_Datos.Item(j).SelectSingleNode("@ID") Is Nothing Then Continue For
                Select Case Trim(Node_Datos.Item(j).SelectSingleNode("@ID").Value)
                    Case "COM"
                        strOMO.OMO_COMPE = Trim(Node_Datos.Item(j).SelectSingleNode("@URI").Value)
                    Case "PAR"
                        strOMO.OMO_PARTIDO = Trim(Node_Datos.Item(j).SelectSingleNode("@URI").Value)
                    Case "EQU"
                        strOMO.OMO_EQUIPO = Trim(Node_Datos.Item(j).SelectSingleNode("@URI").Value)
                    Case "LAN"
                        strOMO.OMO_IDIOMA = Trim(Node_Datos.Item(j).SelectSingleNode("@URI").Value)
                    Case "TGA"
                        strOMO.OMO_TEAM_GAME = Trim(Node_Datos.Item(j).SelectSingleNode("@URI").Value)
                End Select
            Next
        Next

        Node_Configuracion = Nothing
        XML_CFG_CONFIGURACION = Nothing
    End Sub
    ''' <summary>
    ''' Joins the base URL with the path template for "COM", "PAR" or "EQU" and fills in its
    ''' placeholders. Any other sTipo returns an empty string.
    ''' </summary>
    Public Function OMO_Sacar_Url(ByVal sTipo As String, ByVal sSiglas As String, ByVal iCom As Integer, ByVal iTem As Integer, ByVal iPar As Integer, ByVal iEqu As Integer)
        Dim sURL As Object = ""
        Select Case sTipo
            Case "COM"
                sURL = OMO_Reemplazar_Parametros_Url(strOMO.OMO_URL & strOMO.OMO_COMPE, sSiglas, iCom, iTem, iPar, iEqu)
            Case "PAR"
                sURL = OMO_Reemplazar_Parametros_Url(strOMO.OMO_URL & strOMO.OMO_PARTIDO, sSiglas, iCom, iTem, iPar, iEqu)
            Case "EQU"
                sURL = OMO_Reemplazar_Parametros_Url(strOMO.OMO_URL & strOMO.OMO_EQUIPO, sSiglas, iCom, iTem, iPar, iEqu)
        End Select
        Return sURL
    End Function
    Public Function OMO_Reemplazar_Parametros_Url(ByVal sUrl As String, ByVal sSiglas As String, ByVal iCom As Integer, ByVal iTem As Integer, ByVal iPar As Integer, ByVal iEqu As Integer) As String
        Dim sURL_OMO As String

        ' The replacements run in this fixed order. For example, with the default PAR template,
        ' sSiglas "F9" and iPar 1234, the path becomes "/?game_id=1234&feed_type=F9&user="
        ' followed by the configured user and password. Trim on an Integer turns it into its
        ' decimal text.
        sURL_OMO = Replace(sUrl, "TT", Trim(sSiglas))
        sURL_OMO = Replace(sURL_OMO, "CCC", Trim(iCom))
        sURL_OMO = Replace(sURL_OMO, "SSSS", Trim(iTem))
        sURL_OMO = Replace(sURL_OMO, "GGG", Trim(iPar))
        sURL_OMO = Replace(sURL_OMO, "EE", Trim(iEqu))
        sURL_OMO = Replace(sURL_OMO, "OMO_USER", strOMO.OMO_User)
        sURL_OMO = Replace(sURL_OMO, "OMO_PASSWORD", strOMO.OMO_Password)
        Return sURL_OMO
    End Function
    ''' <summary>
    ''' Returns the local path of the feed file, or "" when the download fails. Feed codes not
    ''' listed below leave sFic empty, fall through without a download, log "Descargado" when bLog
    ''' is set, and return "".
    ''' </summary>
    Public Function OMO_Descargar_Fichero(ByVal lstLog As ListBox, ByVal sSiglas As String, ByVal iCom As Integer, ByVal iTem As Integer, ByVal iPar As Integer, ByVal iEqu As Integer, ByVal bLog As Boolean) As String
        Dim sFic As String = ""
        Dim bError_generar As Boolean
        OMO_Descargar_Fichero = ""
        Select Case sSiglas
            Case "F1", "F3", "F15", "MR4", "MR5", "MR6"
                ' The "{0:0000}" format pads the competition id to at least four digits, so 5
                ' becomes "0005" and 12345 stays "12345". These names must match the names the
                ' downloaders save under, so the returned path points at the saved file.
                sFic = "c:" & DIR_GRAFICOS_TEMPORALES_XML & sSiglas & "_" & String.Format("{0:0000}", iCom) & "_" & Trim(iTem) & ".Xml"

            Case "F9"
                sFic = "c:" & DIR_GRAFICOS_TEMPORALES_XML & sSiglas & "_" & String.Format("{0:0000}", iCom) & "_" & Trim(iTem) & "_" & Trim(iPar) & ".Xml"

            Case "F30"
                sFic = "c:" & DIR_GRAFICOS_TEMPORALES_XML & sSiglas & "_" & String.Format("{0:0000}", iCom) & "_" & Trim(iTem) & "_" & String.Format("{0:0000}", iEqu) & ".Xml"
            Case "MR1-L-NT"
                ' For MR1-L-NT, iPar = 0 selects the competition-level feed and file name. Any
                ' other value selects the per-match feed.
                Select Case iPar
                    Case 0
                        sFic = "c:" & DIR_GRAFICOS_TEMPORALES_XML & sSiglas & "_" & String.Format("{0:0000}", iCom) & "_" & Trim(iTem) & ".Xml"

                    Case Else
                        sFic = "c:" & DIR_GRAFICOS_TEMPORALES_XML & sSiglas & "_" & String.Format("{0:0000}", iCom) & "_" & Trim(iTem) & "_" & Trim(iPar) & ".Xml"
                End Select
        End Select
        ' SiNo is a shared variable. Only developer-level users reuse an existing local file,
        ' which skips the download. All other users always download again.
        SiNo = vbYes
        Select Case Nivel_Usuario
            Case USUARIO_NIVEL_DESARROLLADOR
                If My.Computer.FileSystem.FileExists(sFic) Then
                    SiNo = vbNo
                End If
        End Select
        ' When SiNo is vbNo, no download or logging happens and the existing file's path is
        ' returned.
        Select Case SiNo
            Case vbYes
                Select Case sSiglas
                    Case "F1", "F3", "F15", "MR4", "MR5", "MR6"
                        bError_generar = OMO_Descargar_Fichero_Competicion(lstLog, sSiglas, iCom, iTem, "C:" & DIR_GRAFICOS_TEMPORALES_XML, bLog)

                    Case "F9"
                        bError_generar = OMO_Descargar_Fichero_Partido(lstLog, sSiglas, iCom, iTem, iPar, "C:" & DIR_GRAFICOS_TEMPORALES_XML, bLog)

                    Case "F30"
                        bError_generar = OMO_Descargar_Fichero_Equipo(lstLog, sSiglas, iCom, iTem, iEqu, "C:" & DIR_GRAFICOS_TEMPORALES_XML, bLog)
                    Case "MR1-L-NT"
                        Select Case iPar
                            Case 0
                                bError_generar = OMO_Descargar_Fichero_Competicion(lstLog, sSiglas, iCom, iTem, "C:" & DIR_GRAFICOS_TEMPORALES_XML, bLog)

                            Case Else
                                bError_generar = OMO_Descargar_Fichero_Partido(lstLog, sSiglas, iCom, iTem, iPar, "C:" & DIR_GRAFICOS_TEMPORALES_XML, bLog)
                        End Select
                End Select
                ' The downloader helpers return True on failure, so True here means the download
                ' failed.
                If bError_generar Then
                    If bLog Then
                        Call Rellenar_lstLog(lstLog, "ERROR al descargar " & sSiglas & " desde OMO  ... ", 88, False, True)
                    End If
                    OMO_Descargar_Fichero = ""
                    Exit Function
                Else
                    If bLog Then
                        Call Rellenar_lstLog(lstLog, sSiglas & " Descargado  ... ", 0, False, True)
                    End If
                End If

        End Select
        OMO_Descargar_Fichero = sFic
    End Function
    ''' <summary>
    ''' Downloads a competition-level feed and returns True on failure, after logging the error
    ''' (when bLog is set) and showing a message box. On success it returns False.
    ''' </summary>
    Public Function OMO_Descargar_Fichero_Competicion(ByVal lstLog As ListBox, ByVal sSiglas As String, ByVal iCom As Integer, ByVal iTem As Integer, ByVal sDir As String, ByVal bLog As Boolean) As Boolean
        Dim XML_OMO_COMPE As New Xml.XmlDocument
        Dim strUrl As String = OMO_Sacar_Url("COM", sSiglas, iCom, iTem, 0, 0)

        If bLog Then
            ' The password is replaced with "****" so the logged URL does not show it.
            Call Rellenar_lstLog(lstLog, "Descargado xml ... " & Replace(strUrl, strOMO.OMO_Password, "****"), 0, False, True)
        End If
        Try
            ' XmlDocument.Load fetches the URL itself, so any network error, HTTP error or
            ' malformed XML ends up in this Catch.
            XML_OMO_COMPE.Load(strUrl)
        Catch ex As Exception
            If bLog Then
                Call Rellenar_lstLog(lstLog, "Error en la descarga ... " & ex.Message, 0, False, True)
            End If

            MsgBox("ERROR AL CARGAR EL FICHERO " & sSiglas & " DESDE OMO", MsgBoxStyle.Critical, "")
            Return True
        End Try

        ' This file name matches the one OMO_Descargar_Fichero builds for competition feeds.
        XML_OMO_COMPE.Save(sDir & sSiglas & "_" & String.Format("{0:0000}", iCom) & "_" & Trim(iTem) & ".Xml")
        XML_OMO_COMPE = Nothing
        Return False
    End Function
    ''' <summary>
    ''' Downloads a match feed. After saving it, the routine also keeps a dated copy. It returns
    ''' True on a failed load.
    ''' </summary>
    Public Function OMO_Descargar_Fichero_Partido(ByVal lstLog As ListBox, ByVal sSiglas As String, ByVal iCom As Integer, ByVal iTem As Integer, ByVal iPar As Integer, ByVal sDir As String, ByVal bLog As Boolean) As Boolean
        Dim XML_OMO_PARTIDO As New Xml.XmlDocument
        Dim strUrl As String = OMO_Sacar_Url("PAR", sSiglas, iCom, iTem, iPar, 0)

        If bLog Then
            Call Rellenar_lstLog(lstLog, "Descargado xml ... " & Replace(strUrl, strOMO.OMO_Password, "****"), 0, False, True)
        End If
        Try
            XML_OMO_PARTIDO.Load(strUrl)
        Catch ex As Exception
            If bLog Then
                Call Rellenar_lstLog(lstLog, "Error en la descarga ... " & ex.Message, 0, False, True)
            End If

            MsgBox("ERROR AL CARGAR EL PARTIDO DESDE OMO", MsgBoxStyle.Critical, "")
            Return True
        End Try

        ' The name includes iPar, matching the per-match name built in OMO_Descargar_Fichero for
        ' F9 and MR1-L-NT.
        XML_OMO_PARTIDO.Save(sDir & sSiglas & "_" & String.Format("{0:0000}", iCom) & "_" & Trim(iTem) & "_" & Trim(iPar) & ".Xml")

        Call Crear_Directorios("", sDir)
        ' The dated copy adds the shared sFechaHoy and sHoraGRA values to the name, so repeated
        ' downloads on the same day at different times keep separate copies.
        FileCopy(sDir & sSiglas & "_" & String.Format("{0:0000}", iCom) & "_" & Trim(iTem) & "_" & Trim(iPar) & ".Xml", sDir & sSiglas & "_" & String.Format("{0:0000}", iCom) & "_" & Trim(iTem) & "_" & Trim(iPar) & "_" & sFechaHoy & "_" & sHoraGRA & ".Xml")
        XML_OMO_PARTIDO = Nothing
        Return False
    End Function
    ''' <summary>
    ''' Downloads a team feed for competition, season and team, saves it, then copies it under a
    ''' name that includes sFechaHoy. It returns True on a failed load.
    ''' </summary>
    Public Function OMO_Descargar_Fichero_Equipo(ByVal lstLog As ListBox, ByVal sSiglas As String, ByVal iCom As Integer, ByVal iTem As Integer, ByVal iEqu As Integer, ByVal sDir As String, ByVal bLog As Boolean) As Boolean
        Dim XML_OMO_TEAM As New Xml.XmlDocument
        Dim strUrl As String = OMO_Sacar_Url("EQU", sSiglas, iCom, iTem, 0, iEqu)

        If bLog Then
            Call Rellenar_lstLog(lstLog, "Descargado xml ... " & Replace(strUrl, strOMO.OMO_Password, "****"), 0, False, True)
        End If
        Try
            XML_OMO_TEAM.Load(strUrl)
        Catch ex As Exception
            If bLog Then
                Call Rellenar_lstLog(lstLog, "Error en la descarga ... " & ex.Message, 0, False, True)
            End If

            MsgBox("ERROR AL CARGAR EL EQUIPO DESDE OMO", MsgBoxStyle.Critical, "")
            Return True
        End Try

        ' Here an extra "\" is inserted after sDir, and iTem is padded to four digits as well as
        ' iCom and iEqu.
        XML_OMO_TEAM.Save(sDir & "\" & sSiglas & "_" & String.Format("{0:0000}", iCom) & "_" & String.Format("{0:0000}", iTem) & "_" & String.Format("{0:0000}", iEqu) & ".Xml")

        Call Crear_Directorios("", sDir)
        ' The dated copy's name writes iTem through Trim, without padding, followed by the date
        ' value.
        FileCopy(sDir & "\" & sSiglas & "_" & String.Format("{0:0000}", iCom) & "_" & String.Format("{0:0000}", iTem) & "_" & String.Format("{0:0000}", iEqu) & ".Xml", sDir & "\" & sSiglas & "_" & String.Format("{0:0000}", iCom) & "_" & Trim(iTem) & "_" & String.Format("{0:0000}", iEqu) & "_" & sFechaHoy & ".Xml")
        XML_OMO_TEAM = Nothing
        Return False
    End Function
    ''' <summary>
    ''' Takes no action and always returns False, which callers read as no error.
    ''' </summary>
    Public Function OMO_Descargar_Fichero_Motor(ByVal lstLog As ListBox, ByVal sSiglas As String, ByVal iCom As Integer, ByVal iTem As Integer, ByVal iPar As Integer, ByVal sDir As String, ByVal bLog As Boolean) As Boolean
        Return False
    End Function

End Module
