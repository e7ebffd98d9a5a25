' Builds, without sending them, the text bodies of outgoing requests for one arrServicios entry
' chosen by index. EnviarAValde makes a URL-encoded form string holding a timestamp, an MD5 hex
' digest of the service name, a hand-built JSON feedParameters block and the URL-encoded bytes of
' the entry's file. EnviarAWelrodor makes a multipart/form-data body with the boundary AaB03x and
' the file pasted in as text. Both read the same entry fields and read the file named in Archivo
' in full. GetSiglasElvitra and GetDeporteElvitra turn the entry's sport and service codes into
' the codes sent, and GetHostFromUrl cuts the host out of a URL.
Imports System.Text
Imports System.Web
Imports System.Security.Cryptography

Module Mdl_Http_Raros


	''' <summary>
	''' indiceElemento must be a valid index into arrServicios, because every field below is read
	''' straight from that entry.
	''' </summary>
	Public Function EnviarAValde(ByVal indiceElemento As Integer) As String
		Dim sFechaHora As String
		Dim sProductionServerTimeStamp As String
		Dim sIdentificadorProveedor As String
		Dim strFecha As String

		strFecha = "{0:0000}"
		' The clock is read once so that year, month, day and time all come from the same instant,
		' giving the form yyyyMMddTHHmmss with zero padding, so month 3 becomes "03".
		Dim dAhora As Date = My.Computer.Clock.LocalTime
		sProductionServerTimeStamp = String.Format(strFecha, dAhora.Year)
		strFecha = "{0:00}"
		sProductionServerTimeStamp += String.Format(strFecha, dAhora.Month)
		strFecha = "{0:00}"
		sProductionServerTimeStamp += String.Format(strFecha, dAhora.Day)
		sProductionServerTimeStamp = sProductionServerTimeStamp + "T" + String.Format("{0:00}", dAhora.Hour) + String.Format("{0:00}", dAhora.Minute) + String.Format("{0:00}", dAhora.Second)
		' The offset is in seconds, not hours, and a literal "Z" follows it, so UTC+1 gives
		' ",3600Z" and UTC-5 gives ",-18000Z".
		sProductionServerTimeStamp = sProductionServerTimeStamp + "," + Trim(CStr(GetOffsetTime())) + "Z"

		sFechaHora = "defaultFilename="
		sFechaHora = sFechaHora + HttpUtility.UrlEncode(arrServicios(indiceElemento).nbServicio)
		' The digest is the 32-character lowercase hex MD5 of the UTF-8 bytes of nbServicio, as
		' MD5EncryptPass builds it.
		sFechaHora = sFechaHora + "&messageDigest=" + MD5EncryptPass(arrServicios(indiceElemento).nbServicio)
		sFechaHora = sFechaHora + "&productionServer=feedhost.example"
		' This one value feeds productionServerModule, callback_module and feedType, so an "ERROR"
		' result from an unknown service code appears in all three.
		sIdentificadorProveedor = GetSiglasElvitra(indiceElemento)
		' GetSiglasElvitra returns "" for sports other than 9 and 109, so the module name then ends
		' in "ElvitraSpain.Transmitter.".
		sFechaHora = sFechaHora + "&productionServerModule=ElvitraSpain.Transmitter." + sIdentificadorProveedor
		sFechaHora = sFechaHora + "&feedParameters="
		' feedParameters carries a hand-built JSON object, and the text values are escaped and
		' URL-encoded before they are inserted into it.
		sFechaHora = sFechaHora + "{"
		sFechaHora = sFechaHora + """callback_module"":""ElvitraSpain.Transmitter." & sIdentificadorProveedor & """"
		sFechaHora = sFechaHora + ",""v_feed_type"":""" & HttpUtility.UrlEncode(EscaparJson(Trim(arrServicios(indiceElemento).SiglasServicio))) & """"
		' The numeric ids pass through CStr and Trim only and are not URL-encoded.
		sFechaHora = sFechaHora + ",""v_year_comp_id"":""" & Trim(CStr(arrServicios(indiceElemento).idCompe)) & """"
		sFechaHora = sFechaHora + ",""v_sport_id"":""" & Trim(CStr(arrServicios(indiceElemento).idDep)) & """"
		sFechaHora = sFechaHora + ",""v_comp_id"":""" & Trim(CStr(arrServicios(indiceElemento).idCompeUnico)) & """"
		sFechaHora = sFechaHora + ",""v_season_id"":""" & Trim(CStr(arrServicios(indiceElemento).idTemp)) & """"
		sFechaHora = sFechaHora + ",""v_fg"":""" + HttpUtility.UrlEncode(EscaparJson(arrServicios(indiceElemento).FG)) + """"
		sFechaHora = sFechaHora + ",""v_fn"":""" + HttpUtility.UrlEncode(EscaparJson(arrServicios(indiceElemento).FN)) + """"
		sFechaHora = sFechaHora + "}"

		sFechaHora = sFechaHora + "&deliveryType=latest"
		sFechaHora = sFechaHora + "&mimeType=text/xml"
		sFechaHora = sFechaHora + "&encoding=UTF8"
		sFechaHora = sFechaHora + "&feedType=" + sIdentificadorProveedor
		sFechaHora = sFechaHora + "&seasonId=" + Trim(CStr(arrServicios(indiceElemento).idTemp))
		sFechaHora = sFechaHora + "&competitionId=" + Trim(CStr(arrServicios(indiceElemento).idCompeUnico))
		' For sports 9 and 109, sportId is "18" while v_sport_id above still carries the raw
		' idDep.
		sFechaHora = sFechaHora + "&sportId=" + GetDeporteElvitra(indiceElemento)
		sFechaHora = sFechaHora + "&productionServerTimeStamp=" + sProductionServerTimeStamp
		' si es un servicio de programacion, llevara partido e idPartido
		If arrServicios(indiceElemento).ValdeMatchDay <> "" Then
			sFechaHora = sFechaHora + "&matchday=" & Trim(arrServicios(indiceElemento).ValdeMatchDay)
		End If
		If arrServicios(indiceElemento).ValdeGameId <> "" Then
			sFechaHora = sFechaHora + "&gameId=" & Trim(arrServicios(indiceElemento).ValdeGameId)
		End If

		' The file's raw bytes are URL-encoded directly, so no text decoding happens on this path.
		sFechaHora = sFechaHora + "&content=" & GetFileInStringUrlEncoded(arrServicios(indiceElemento).Archivo)

		EnviarAValde = sFechaHora
	End Function


	''' <summary>
	''' The receiver can only split this body if the request's Content-Type header names the same
	''' boundary, AaB03x.
	''' </summary>
	Public Function EnviarAWelrodor(ByVal indiceElemento As Integer) As String
		Dim sFechaHora As String
		Dim sContentType As String
		Dim sNombreCampoFichero As String
		Dim sContenidoFichero As String

		sFechaHora = ""


		sFechaHora = sFechaHora + "--AaB03x" & vbCrLf
		sFechaHora = sFechaHora + "Content-Disposition: form-data; name=""ID_COMP""" & vbCrLf
		sFechaHora = sFechaHora + vbCrLf & Trim(CStr(arrServicios(indiceElemento).idCompeUnico)) & vbCrLf
		sFechaHora = sFechaHora + "--AaB03x" & vbCrLf

		sFechaHora = sFechaHora + "--AaB03x" & vbCrLf
		sFechaHora = sFechaHora + "Content-Disposition: form-data; name=""ID_TEMP""" & vbCrLf
		sFechaHora = sFechaHora + vbCrLf & Trim(CStr(arrServicios(indiceElemento).idTemp)) & vbCrLf
		sFechaHora = sFechaHora + "--AaB03x" & vbCrLf

		sFechaHora = sFechaHora + "--AaB03x" & vbCrLf
		sFechaHora = sFechaHora + "Content-Disposition: form-data; name=""ID_DEP""" & vbCrLf
		sFechaHora = sFechaHora + vbCrLf & Trim(CStr(arrServicios(indiceElemento).idDep)) & vbCrLf
		sFechaHora = sFechaHora + "--AaB03x" & vbCrLf

		sFechaHora = sFechaHora + "--AaB03x" & vbCrLf
		sFechaHora = sFechaHora + "Content-Disposition: form-data; name=""TIPO_FICH""" & vbCrLf
		' Unlike the numeric fields, SiglasServicio is inserted without Trim.
		sFechaHora = sFechaHora + vbCrLf & arrServicios(indiceElemento).SiglasServicio & vbCrLf
		sFechaHora = sFechaHora + "--AaB03x" & vbCrLf

		sFechaHora = sFechaHora + "--AaB03x" & vbCrLf
		sFechaHora = sFechaHora + "Content-Disposition: form-data; name=""ID_COMP_TEMP""" & vbCrLf
		sFechaHora = sFechaHora + vbCrLf & Trim(CStr(arrServicios(indiceElemento).idCompe)) & vbCrLf
		sFechaHora = sFechaHora + "--AaB03x" & vbCrLf

		sFechaHora = sFechaHora + "--AaB03x" & vbCrLf

		'si es copa mundial fifa, lo hay que tratar distinto
		sContentType = "text/html; charset=""UTF-8"""
		sNombreCampoFichero = "fn"
		' Only the service code "CGF" takes its upload filename from FG, and every other code
		' takes it from FN.
		If arrServicios(indiceElemento).SiglasServicio = "CGF" Then
			sFechaHora = sFechaHora + "Content-Disposition: form-data; name=""files""; filename=""" & arrServicios(indiceElemento).FG & """" & vbCrLf
		Else
			sFechaHora = sFechaHora + "Content-Disposition: form-data; name=""files""; filename=""" & arrServicios(indiceElemento).FN & """" & vbCrLf
		End If
		sFechaHora = sFechaHora + "Content-Type: " & sContentType & vbCrLf
		sFechaHora = sFechaHora + vbCrLf

		' The file is decoded with the system default code page, so its bytes reach the body as
		' text in that code page's reading.
		sContenidoFichero = GetFileInString(arrServicios(indiceElemento).Archivo)

		sFechaHora = sFechaHora + "" & sContenidoFichero & vbCrLf
		' The closing delimiter with a trailing "--" ends the body, and the vbCrLf after the
		' content belongs to that delimiter.
		sFechaHora = sFechaHora & "--AaB03x--" & vbCrLf


		EnviarAWelrodor = sFechaHora
	End Function


	Private Function EscaparJson(ByVal sValor As String) As String
		' Appending "" turns Nothing into an empty string, and backslashes are doubled before
		' quotes are escaped so that the backslashes added for quotes are not doubled again: a"b\c
		' becomes a\"b\\c.
		EscaparJson = (sValor & "").Replace("\", "\\").Replace("""", "\""")
	End Function


	Private Function MD5EncryptPass(ByVal StrPass As String) As String
		Dim MD5 As New MD5CryptoServiceProvider
		Dim stPassBytes As [Byte]()
		Dim stHashBytes As [Byte]()
		Dim stHashN As String = ""
		Dim i As Integer

		'Encrypt the string.
		stPassBytes = System.Text.Encoding.UTF8.GetBytes(StrPass)
		stHashBytes = MD5.ComputeHash(stPassBytes)
		MD5.Clear()
		' The "x" format gives one digit for bytes below 16, so PadLeft makes every byte two
		' digits, for example 10 becomes "0a".
		For i = 0 To stHashBytes.Length - 1
			stHashN += stHashBytes(i).ToString("x").PadLeft(2, "0"c)
		Next
		MD5EncryptPass = stHashN
	End Function


	Public Function GetFileInString(ByVal szfile As String) As String

		Dim sFich As String
		Dim oCodificacion As Encoding = System.Text.Encoding.Default

		' ReadAllBytes throws if the file is missing, and nothing here catches it, so the error
		' reaches the caller.
		Dim myData() As Byte = My.Computer.FileSystem.ReadAllBytes(szfile)
		sFich = ""
		sFich = oCodificacion.GetString(myData)
		GetFileInString = sFich
	End Function

	Public Function GetFileInStringUrlEncoded(ByVal szfile As String) As String

		Dim sFich As String
		Dim oCodificacion As Encoding = System.Text.Encoding.Default

		' This is the byte-array overload of UrlEncode, which encodes the bytes as they are.
		sFich = HttpUtility.UrlEncode(My.Computer.FileSystem.ReadAllBytes(szfile))
		GetFileInStringUrlEncoded = sFich
	End Function

	''' <summary>
	''' Returns the current local UTC offset in seconds, daylight saving included. TimeSpan parts
	''' carry the offset's sign, so -5:30 gives -18000 - 1800 = -19800.
	''' </summary>
	Public Function GetOffsetTime() As Integer
		Dim local As TimeZone = TimeZone.CurrentTimeZone
		Dim offset As System.TimeSpan
		Dim wkDateTime As Date = DateTime.Now
		Dim year As Integer = wkDateTime.Year
		Dim hours As Integer
		Dim minutes As Integer
		Dim seconds As Integer

		offset = local.GetUtcOffset(wkDateTime)
		hours = offset.Hours
		minutes = offset.Minutes
		seconds = offset.Seconds

		GetOffsetTime = (hours * 3600) + (minutes * 60) + seconds


	End Function


	Public Function GetSiglasElvitra(ByVal indiceElemento As Integer) As String
		' en principio, obtendra estos valores, pero quitamos la posteridad de dos campos en la tabla
		Select Case arrServicios(indiceElemento).idDep
			' Only sports 9 and 109 have their service code mapped. Every other sport gets "", as
			' the comment in EnviarAValde notes.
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
					'nuevo, 19/01/2015
					Case "CGF"
						GetSiglasElvitra = "CY4"

					Case Else
						' An unknown service code in these sports is sent as the literal text
						' "ERROR", not raised as an error.
						GetSiglasElvitra = "ERROR"
				End Select
			Case Else 'esto ha sido siempre futbol
				GetSiglasElvitra = ""
		End Select

	End Function

	Public Function GetDeporteElvitra(ByVal indiceElemento As Integer) As String

		Select Case arrServicios(indiceElemento).idDep
			Case 9, 109
				' Both sport ids 9 and 109 are reported under the single code "18".
				GetDeporteElvitra = "18"
			Case Else 'esto ha sido siempre futbol
				GetDeporteElvitra = Trim(CStr(arrServicios(indiceElemento).idDep))
		End Select

	End Function

	'Esta funcion obtiene la direccion de maquina a traves de la url total a donde se envia infomacion
	' el host lo necesitamos para saber a donde directamente enviar por sFtp, por socket etc...
	Public Function GetHostFromUrl(ByVal urlEnvio As String) As String
		Dim sDireccion As String
		Dim sCadena As String
		Dim iPos As Int16

		sDireccion = ""
		'posicion de las '//' que sabemos que son los que dan comienzo a la direcion del host
		iPos = InStr(urlEnvio, "//")

		' Without "//", the whole string is treated as starting with the host, so "srv/in" gives
		' "srv".
		If iPos <> 0 Then
			'ok, tenemos esa ocurrencia
			sCadena = Mid(urlEnvio, iPos + 2)
		Else
			sCadena = urlEnvio
		End If
		'tenemos una cadena conteniendo el host, mas lo que hay detras de el que siempre comienza por ':','/'
		iPos = InStr(sCadena, ":")
		' A colon ends the host only if it comes before the first slash, so in "srv/a:b" the slash
		' wins and the result is "srv".
		If iPos <> 0 AndAlso (InStr(sCadena, "/") = 0 OrElse iPos < InStr(sCadena, "/")) Then
			'ok, tenemos esa ocurrencia
			sCadena = Mid(sCadena, 1, iPos - 1)
		Else
			iPos = InStr(sCadena, "/")
			' With neither a colon nor a slash, the remaining string is returned whole as the
			' host.
			If iPos <> 0 Then
				'ok, tenemos esa ocurrencia
				sCadena = Mid(sCadena, 1, iPos - 1)
			End If
		End If

		sDireccion = sCadena

		GetHostFromUrl = sDireccion

	End Function


End Module
