Imports System.IO
Imports System.Text
Imports Renci.SshNet


Module Mdl_Http_Raros

    ''' <summary>
    ''' Builds the URL-encoded form body for one entry of arrServicios. Only the content field
    ''' is URL-encoded; every other value goes in as it stands, so the fields must not contain
    ''' "&amp;" or "=".
    ''' </summary>
    Public Function EnviarAValde(ByVal indiceElemento As Integer) As String

        'Obtener la fecha en el formato que queremos
        ' productionServerTimeStamp=20080228T201010,000Z  YYY MM DD T HH MM SS,sssZ
        Dim ahora As DateTime = My.Computer.Clock.LocalTime
        Dim currentDate As String = String.Format("{0:0000}", ahora.Year) & String.Format("{0:00}", ahora.Month) & String.Format("{0:00}", ahora.Day)
        'sumarle la T
        currentDate = currentDate & "T"
        'Sumarle la Hora
        currentDate = currentDate & String.Format("{0:00}", ahora.Hour) & String.Format("{0:00}", ahora.Minute) & String.Format("{0:00}", ahora.Second)
        'Sumarle el offset y hay que se positivas o negativas
        currentDate = currentDate & "," & Trim(GetOffsetTime()) & "Z"

        'Vamos a componer la cadena a enviar.
        'defaultFilename=alarmaDrive&messageDigest=MD5 code of the server password (e.g. b150c10ae35acea1105f99edf9895577)&
        'productionServer=gserver2&productionServerModule=ElvitraSpain.Transmitter.SODM&feedParameters={"feed_type":"9345","competition_id":"542","season_id":"2706"}&
        'deliveryType=latest&mimeType=text/xml&encoding=UTF8&feedType=9345&seasonId=3234&competitionId=227&sportId=record&matchday=1&gameId=3234&
        'productionServerTimeStamp=20080228T201010,000Z
        'content=<SEASON>...</SEASON>

        Dim enviarAtextType As String = "defaultFilename="
        ' The digest on the next line is taken over this same nbServicio value.
        enviarAtextType += arrServicios(indiceElemento).nbServicio
        enviarAtextType &= "&messageDigest=" & MD5EncryptPass(arrServicios(indiceElemento).nbServicio)
        enviarAtextType &= "&productionServer=gsserver2"
        ' The hard-coded table gives "" for sports other than 9 and 109, and "ERROR" for an
        ' unknown SiglasServicio. Either value is sent in productionServerModule and feedType.
        Dim ElvitraSigla As String = GetSiglasElvitra(indiceElemento)
        enviarAtextType &= "&productionServerModule=ElvitraSpain.Transmitter." & ElvitraSigla
        enviarAtextType &= "&feedParameters=" '{"feed_type":"9345","competition_id":"542","season_id":"2706"}&
        enviarAtextType &= "{"
        ' feedParameters is hand-built JSON. Values sit between quotes without escaping, so a
        ' quote in a value changes the structure.
        enviarAtextType &= """callback_module"":""ElvitraSpain.Transmitter." & ElvitraSigla & """"
        enviarAtextType &= ",""v_feed_type"":""" & Trim(arrServicios(indiceElemento).SiglasServicio) & """"
        enviarAtextType &= ",""v_year_comp_id"":""" & Trim(arrServicios(indiceElemento).idCompe) & """"
        enviarAtextType &= ",""v_sport_id"":""" & Trim(CStr(arrServicios(indiceElemento).idDep)) & """"
        enviarAtextType &= ",""v_comp_id"":""" & Trim(arrServicios(indiceElemento).idCompeUnico) & """"
        enviarAtextType &= ",""v_season_id"":""" & Trim(arrServicios(indiceElemento).idTemp) & """"
        enviarAtextType &= ",""v_fg"":""" & arrServicios(indiceElemento).FG & """"
        enviarAtextType &= ",""v_fn"":""" & arrServicios(indiceElemento).FN & """"
        enviarAtextType &= "}"
        enviarAtextType &= "&deliveryType=latest"
        enviarAtextType &= "&mimeType=text/xml"
        enviarAtextType &= "&encoding=UTF8"
        enviarAtextType &= "&feedType=" & ElvitraSigla
        enviarAtextType &= "&seasonId=" & Trim(arrServicios(indiceElemento).idTemp)
        enviarAtextType &= "&competitionId=" & Trim(arrServicios(indiceElemento).idCompeUnico)
        enviarAtextType &= "&sportId=" & GetDeporteElvitra(indiceElemento)
        ' The timestamp is local time followed by the UTC offset in seconds. At UTC+1 it ends
        ' in ",3600Z", and at UTC-5 in ",-18000Z".
        enviarAtextType &= "&productionServerTimeStamp=" & currentDate
        ' matchday and gameId are sent only when the entry has a value for them.
        If arrServicios(indiceElemento).ValdeMatchDay <> "" Then
            enviarAtextType &= "&matchday=" & Trim(arrServicios(indiceElemento).ValdeMatchDay)
        End If
        If arrServicios(indiceElemento).ValdeGameId <> "" Then
            enviarAtextType &= "&gameId=" & Trim(arrServicios(indiceElemento).ValdeGameId)
        End If
        'Leer el archivo
        enviarAtextType &= "&content=" & GetFileInStringUrlEncoded(arrServicios(indiceElemento).Archivo)

        Return enviarAtextType

    End Function

    ''' <summary>
    ''' Builds a multipart/form-data body with the fixed boundary "AaB03x". The request's
    ''' Content-Type header must declare that boundary for the parts to be split. Each field
    ''' closes with a boundary line, and the next field opens with the boundary again.
    ''' </summary>
    Public Function EnviarAWelrodor(ByVal indiceElemento As Integer) As String

        'Vamos a componer la cadena a enviar.
        'This is the place where that characters are appended. So for example instead of the \r\n  characters for line break you will need to add vbCrLf between the lines.
        'Instead of ";" or "," for separating parameters you need to put "&" Ej: "A&B&C"
        'If you want the file passed to you have to use the format 
        ' (with the srting preceeding the html header as specified in the text file that we sent you e.g "--AaB03x")

        ' --AaB03x\r\n
        'Content-Disposition: form-data; name=\"ID_COMP\"\r\n\r\n
        ' 1516\r\n
        ' --AaB03x\r\n
        '--AaB03x\r\n
        'Content-Disposition: form-data; name=\"ID_TEMP\"\r\n\r\n
        '0056\r\n
        '--AaB03x\r\n
        '--AaB03x\r\n
        'Content-Disposition: form-data; name=\"ID_DEP\"\r\n\r\n
        '9\r\n
        '--AaB03x\r\n
        '--AaB03x\r\n
        'Content-Disposition: form-data; name=\"TIPO_FICH\"\r\n\r\n
        'CCH\r\n
        '--AaB03x\r\n
        '--AaB03x\r\n
        'Content-Disposition: form-data; name=\"ID_COMP_TEMP\"\r\n\r\n
        '4890080\r\n
        '--AaB03x\r\n
        '--AaB03x\r\n
        'Content-Type: text/html; charset=\\\"utf-8\\\"\r\n
        'Content-Transfer-Encoding: 8bit\r\n\r\n
        '--AaB03x\r\n

        Dim enviarAtextType As String = ""
        enviarAtextType &= "--AaB03x" & vbCrLf
        enviarAtextType &= "Content-Disposition: form-data; name=""ID_COMP""" & vbCrLf
        enviarAtextType &= vbCrLf & Trim(arrServicios(indiceElemento).idCompeUnico) & vbCrLf
        enviarAtextType &= "--AaB03x" & vbCrLf
        enviarAtextType &= "--AaB03x" & vbCrLf
        enviarAtextType &= "Content-Disposition: form-data; name=""ID_TEMP""" & vbCrLf
        enviarAtextType &= vbCrLf & Trim(arrServicios(indiceElemento).idTemp) & vbCrLf
        enviarAtextType &= "--AaB03x" & vbCrLf
        enviarAtextType &= "--AaB03x" & vbCrLf
        enviarAtextType &= "Content-Disposition: form-data; name=""ID_DEP""" & vbCrLf
        enviarAtextType &= vbCrLf & Trim(CStr(arrServicios(indiceElemento).idDep)) & vbCrLf
        enviarAtextType &= "--AaB03x" & vbCrLf
        enviarAtextType &= "--AaB03x" & vbCrLf
        enviarAtextType &= "Content-Disposition: form-data; name=""TIPO_FICH""" & vbCrLf
        enviarAtextType &= vbCrLf & arrServicios(indiceElemento).SiglasServicio & vbCrLf
        enviarAtextType &= "--AaB03x" & vbCrLf
        enviarAtextType &= "--AaB03x" & vbCrLf
        enviarAtextType &= "Content-Disposition: form-data; name=""ID_COMP_TEMP""" & vbCrLf
        enviarAtextType &= vbCrLf & Trim(arrServicios(indiceElemento).idCompe) & vbCrLf
        enviarAtextType &= "--AaB03x" & vbCrLf
        enviarAtextType &= "--AaB03x" & vbCrLf
        ' VB has no backslash escapes, so the backslashes reach the header literally:
        ' charset=\"UTF-8\".
        Dim contentType As String = "text/html; charset=\""UTF-8\"""
        ' CGF files are named after FG; every other type is named after FN.
        If arrServicios(indiceElemento).SiglasServicio = "CGF" Then
            enviarAtextType &= "Content-Disposition: form-data; name=""files""; filename=""" & arrServicios(indiceElemento).FG & """" & vbCrLf
        Else
            enviarAtextType &= "Content-Disposition: form-data; name=""files""; filename=""" & arrServicios(indiceElemento).FN & """" & vbCrLf
        End If

        enviarAtextType &= "Content-Type: " & contentType & vbCrLf & vbCrLf
        'LeemosElArchivoYlaCadena
        Dim Contenido As String = GetFileInStringWelrodor(arrServicios(indiceElemento).Archivo)
        enviarAtextType &= Contenido & vbCrLf

        ' The closing boundary carries the trailing "--". Without it the last part has no
        ' terminator.
        enviarAtextType &= vbCrLf & "--AaB03x--" & vbCrLf

        Return enviarAtextType

    End Function
    ''' <summary>
    ''' Returns the MD5 of the UTF-8 bytes as 32 lowercase hex characters.
    ''' </summary>
    Private Function MD5EncryptPass(StrPass As String) As String

        ' Convertimos la contraseña en código MD5 de 32 bytes

        Dim MD5Service As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim RETmd5Encryptado As String = ""

        Dim byteArrayWithTextToEncript As Byte() = System.Text.Encoding.UTF8.GetBytes(StrPass)
        Dim byteArrayEncrypted As Byte() = MD5Service.ComputeHash(byteArrayWithTextToEncript)
        MD5Service.Clear()

        ' Convertimos los bytes en un string Hexadecimal
        Dim i As Integer = 0

        While i <= byteArrayEncrypted.Length - 1
            ' "x" drops the leading zero, so PadLeft keeps each byte two digits wide. For
            ' example, 0x0A gives "a", which becomes "0a".
            RETmd5Encryptado &= byteArrayEncrypted(i).ToString("x").PadLeft(2, "0"c)
            i = i + 1

        End While

        Return RETmd5Encryptado

    End Function
    Public Function GetFileInStringWelrodor(ByVal szfile As String) As String
        Dim myFileContents() As Byte = My.Computer.FileSystem.ReadAllBytes(szfile)
        Return System.Text.Encoding.UTF8.GetString(myFileContents)
    End Function

    Public Function GetFileInStringUrlEncoded(ByVal szfile As String) As String
        Dim code As Encoding = System.Text.Encoding.Default
        Dim myFileContents() As Byte = My.Computer.FileSystem.ReadAllBytes(szfile)
        ' HttpUtility.UrlEncode on bytes percent-encodes them and turns spaces into "+".
        Return System.Web.HttpUtility.UrlEncode(myFileContents)
    End Function

    ''' <summary>
    ''' Signed offset in whole seconds. DateTime.Now is used, so daylight saving is included:
    ''' UTC+2 in summer gives 7200.
    ''' </summary>
    Public Function GetOffsetTime() As Integer

        ' Returns total difference in seconds between the current 
        ' time zone and UTC time zone, accounting for Day Light Savings 
        ' time.

        Dim tz As TimeZone = TimeZone.CurrentTimeZone
        Dim nod As DateTime = DateTime.Now
        Dim year As Integer = nod.Year
        Dim ts As TimeSpan = tz.GetUtcOffset(nod)
        Return ts.Hours * 3600 + ts.Minutes * 60 + ts.Seconds

    End Function

    ''' <summary>
    ''' Fixed code table, used only by EnviarAValde. HeaderParaEnviarComoValde uses the database
    ''' table through GetSiglasElvitra2.
    ''' </summary>
    Public Function GetSiglasElvitra(ByVal indiceElemento As Integer) As String
        GetSiglasElvitra = ""

        'Esto será mÁs fácil si usamos la base de  datos de ELVITRA
        Select Case arrServicios(indiceElemento).idDep
            Case 9, 109
                Select Case arrServicios(indiceElemento).SiglasServicio
                    Case "CNC"
                        GetSiglasElvitra = "CY1"
                    Case "CSF"
                        GetSiglasElvitra = "CY3"
                    Case "POB"
                        GetSiglasElvitra = "CY9"
                    Case "CMP"
                        GetSiglasElvitra = "CY40"
                    Case "CGF"
                        GetSiglasElvitra = "CY4"
                    Case "CCO"
                        GetSiglasElvitra = "CY10"
                    Case "DCO"
                        GetSiglasElvitra = "CY15"
                    Case "PRF"
                        GetSiglasElvitra = "CY2"
                    Case Else
                        GetSiglasElvitra = "ERROR"
                End Select
        End Select

    End Function

    ''' <summary>
    ''' For sports 9 and 109 this returns the code loaded by
    ''' LoadCorrespondenciaCiclismoGarbetoElvitra, which is 0 when that row is absent. Any other sport
    ''' sends its own idDep.
    ''' </summary>
    Public Function GetDeporteElvitra(ByVal indiceElemento As Integer) As String
        GetDeporteElvitra = ""

        Select Case arrServicios(indiceElemento).idDep
            Case 9, 109
                GetDeporteElvitra = CodigCilismoElvitra
            Case Else
                GetDeporteElvitra = Trim(CStr(arrServicios(indiceElemento).idDep))
        End Select

    End Function

    Public Function GetHostFromUrl(ByVal urlEnvio As String) As String

        Dim RetHost As String = ""
        Dim indx As Int16
        Dim urlWhitouProt As String

        indx = InStr(urlEnvio, "//")
        If indx <> 0 Then
            urlWhitouProt = Mid(urlEnvio, indx + 2)
        Else
            urlWhitouProt = urlEnvio
        End If
        'ahora buscamos el primer ":"
        indx = InStr(urlWhitouProt, ":")
        If indx <> 0 Then
            urlWhitouProt = Mid(urlWhitouProt, 1, indx - 1)
        Else
            indx = InStr(urlWhitouProt, "/")
            If indx <> 0 Then urlWhitouProt = Mid(urlWhitouProt, 1, indx - 1)
        End If
        RetHost = urlWhitouProt

        Return RetHost

    End Function
    ''' <summary>
    ''' The same metadata as EnviarAValde, as "name:value" pairs joined by "#", without the file
    ''' content. The feed type comes from the database mapping, so it is "" when no row matches.
    ''' </summary>
    Public Function HeaderParaEnviarComoValde(ByVal indiceElemento As Integer) As String

        Dim enviarAtextType As String

        'Obtener la fecha en el formato que queremos
        ' productionServerTimeStamp=20080228T201010,000Z  YYY MM DD T HH MM SS,sssZ
        Dim ahora As DateTime = My.Computer.Clock.LocalTime
        Dim currentDate As String = String.Format("{0:0000}", ahora.Year) & String.Format("{0:00}", ahora.Month) & String.Format("{0:00}", ahora.Day)
        'sumarle la T
        currentDate = currentDate & "T"
        'Sumarle la Hora
        currentDate = currentDate & String.Format("{0:00}", ahora.Hour) & String.Format("{0:00}", ahora.Minute) & String.Format("{0:00}", ahora.Second)
        'Sumarle el offset y hay que se positivas o negativas
        currentDate = currentDate & "," & Trim(GetOffsetTime()) & "Z"

        'Vamos a componer la cadena a enviar.
        Dim ElvitraSigla As String = GetSiglasElvitra2(indiceElemento)
        enviarAtextType = ""
        enviarAtextType &= "x-meta-sport-id:" & Trim(GetDeporteElvitra(indiceElemento))
        enviarAtextType &= "#x-meta-feed-type:" & Trim(ElvitraSigla)
        enviarAtextType &= "#x-meta-competition-id:" & Trim(arrServicios(indiceElemento).idCompeUnico)
        enviarAtextType &= "#x-meta-season-id:" & Trim(arrServicios(indiceElemento).idTemp)
        If arrServicios(indiceElemento).ValdeMatchDay <> "" Then
            enviarAtextType &= "#x-meta-matchday:" & Trim(arrServicios(indiceElemento).ValdeMatchDay)
        End If
        If arrServicios(indiceElemento).ValdeGameId <> "" Then
            enviarAtextType &= "#x-meta-game-id:" & Trim(arrServicios(indiceElemento).ValdeGameId)
        End If
        enviarAtextType &= "#x-meta-default-filename:" & arrServicios(indiceElemento).nbServicio
        ' Unlike the form body, this JSON has no callback_module. FG and FN are trimmed here.
        enviarAtextType &= "#x-meta-feed-parameters:{"
        enviarAtextType &= """v_feed_type"":""" & Trim(arrServicios(indiceElemento).SiglasServicio) & """"
        enviarAtextType &= ",""v_year_comp_id"":""" & Trim(arrServicios(indiceElemento).idCompe) & """"
        enviarAtextType &= ",""v_sport_id"":""" & Trim(CStr(arrServicios(indiceElemento).idDep)) & """"
        enviarAtextType &= ",""v_comp_id"":""" & Trim(arrServicios(indiceElemento).idCompeUnico) & """"
        enviarAtextType &= ",""v_season_id"":""" & Trim(arrServicios(indiceElemento).idTemp) & """"
        enviarAtextType &= ",""v_fg"":""" & Trim(arrServicios(indiceElemento).FG) & """"
        enviarAtextType &= ",""v_fn"":""" & Trim(arrServicios(indiceElemento).FN) & """"
        enviarAtextType &= "}"
        enviarAtextType &= "#x-meta-mime-type:text/xml"
        enviarAtextType &= "#x-meta-encoding:UTF8"

        Return enviarAtextType

    End Function

    ''' <summary>
    ''' Loads the mapping used by GetSiglasElvitra2 and the code used by GetDeporteElvitra. It must
    ''' run before either one is called.
    ''' </summary>
    Public Sub LoadCorrespondenciaCiclismoGarbetoElvitra()
        Dim strSqlTemp As String
        Dim rsTemp As DataTable
        Try
            strSqlTemp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(7)) &
                            " ORDER BY idConcepto"
            rsTemp = New DataTable
            Try
                Dim da As New Odbc.OdbcDataAdapter(strSqlTemp, odbcMysql)
                da.Fill(rsTemp)
                da.Dispose()
            Catch exSql As Exception
                'Mensaje de error Sql
                Call WriteLog(" LoadCorrespondenciaCiclismoGarbetoElvitra,Error en  LoadCorrespondenciaCiclismoGarbetoElvitra: " & exSql.ToString(), 0)
                ' On failure, bMySqlConnection is cleared and the sub returns. The second
                ' query is then skipped, and CodigCilismoElvitra keeps its previous value.
                GuardarComoCorreo(odbcMysql, "Error, Transmisor,  LoadCorrespondenciaCiclismoGarbetoElvitra", "Error en  LoadCorrespondenciaCiclismoGarbetoElvitra: Sentencia Sql = " & strSqlTemp & ". ERR = " & exSql.ToString())
                bMySqlConnection = False
                Exit Sub
            End Try
            ' With zero rows, arrStrGarbetoElvitra is left as it was, or as Nothing.
            If rsTemp.Rows.Count Then
                ' ReDim(n) makes n+1 slots, so the last slot stays empty.
                ReDim arrStrGarbetoElvitra(rsTemp.Rows.Count)
                Dim i As Integer
                For i = 0 To rsTemp.Rows.Count - 1
                    ' A null column throws here. The outer Catch swallows it, and the rows
                    ' loaded so far stay.
                    arrStrGarbetoElvitra(i).nbGarbeto = Trim(rsTemp.Rows(i).Item("abrConcepto"))
                    arrStrGarbetoElvitra(i).nbElvitra = Trim(rsTemp.Rows(i).Item("abrConceptoElvitra"))
                Next
            End If
            rsTemp = Nothing
        Catch exSql As Exception
        End Try

        'ahora sacamos las siglas del deporte
        CodigCilismoElvitra = 0
        strSqlTemp = "SELECT * FROM Conceptos WHERE idTipo = " & Trim(CStr(4)) &
                            " AND idConcepto = " & Trim(CStr(9))
        rsTemp = New DataTable

        Try
            Dim da As New Odbc.OdbcDataAdapter(strSqlTemp, odbcMysql)
            da.Fill(rsTemp)
            da.Dispose()
        Catch exSql As Exception
            'Mensaje de error Sql
            Call WriteLog(" LoadCorrespondenciaCiclismoGarbetoElvitra,Error en  LoadCorrespondenciaCiclismoGarbetoElvitra: " & exSql.ToString(), 0)
            GuardarComoCorreo(odbcMysql, "Error, Transmisor,  LoadCorrespondenciaCiclismoGarbetoElvitra", "Error LoadCorrespondenciaCiclismoGarbetoElvitra: Sentencia Sql = " & strSqlTemp & ". ERR = " & exSql.ToString())
            bMySqlConnection = False
            Exit Sub
        End Try

        Try
            If rsTemp.Rows.Count Then
                ' Only the first matching row is used.
                CodigCilismoElvitra = rsTemp.Rows(0).Item("idConceptoElvitra")
            End If
            rsTemp = Nothing
        Catch exSql As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Linear search; the first match wins. Returns "" for sports other than 9 and 109, for no
    ''' match, and when the array was never loaded (UBound throws and the exception is
    ''' swallowed).
    ''' </summary>
    Public Function GetSiglasElvitra2(ByVal indiceElemento As Integer) As String
        GetSiglasElvitra2 = ""
        Dim index As Integer


        'Esto será mÁs fácil si usamos la base de  datos de ELVITRA
        Select Case arrServicios(indiceElemento).idDep
            Case 9, 109
                Try
                    For index = 0 To UBound(arrStrGarbetoElvitra)
                        If arrStrGarbetoElvitra(index).nbGarbeto = arrServicios(indiceElemento).SiglasServicio Then
                            GetSiglasElvitra2 = arrStrGarbetoElvitra(index).nbElvitra
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                End Try
        End Select

    End Function


End Module
