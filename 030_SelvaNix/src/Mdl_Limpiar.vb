Imports System.Net.Sockets
Imports System.IO
Imports System.IO.Path
Module Mdl_Limpiar

	'public sub BorrarRecorriendoDirectorios, es un metodo que dice que dice un directorio a borrar, y la depuracion
	' a ese nivel inclusive
	Public Sub BorrarRecorriendoDirectorios( _
		ByVal sDirectorioABorrar As String _
		, ByVal iDiasADejar As Int16 _
		)
		Dim sDirectorio As String
		Dim iAnho As Integer
		Dim iMes As Integer
		Dim iDia As Integer

		Dim fDiaIntroducido As Date
		Dim sAnho As String
		Dim sMes As String
		Dim sDia As String
		Dim sSiglasServicio As String
		Dim FOB As FolderBrowserDialog = New FolderBrowserDialog()
		Dim iSubDir As Integer
		Dim iNumFich As Integer
		Dim FicheroBorrar As String
		Dim DirectorioABorrar As String

		Dim FechaFichero As Date
		Dim sFechaFichero As String
		Dim sFechaBorrar As String
		Dim sMesFichero As String
		Dim sDiaFichero As String

		Dim wSO As FileIO.SearchOption

		'el directorio a borrar lo pasas como parametro a la funcion
		sDirectorio = sDirectorioABorrar

		iAnho = My.Computer.Clock.LocalTime.Year
		iMes = My.Computer.Clock.LocalTime.Month
		iDia = My.Computer.Clock.LocalTime.Day

		' DateSerial rolls a day below 1 back into earlier months, so day 3 minus 15 lands in the
		' previous month. Passing 0 gives today.
		fDiaIntroducido = DateSerial(iAnho, iMes, (iDia - iDiasADejar))
		iAnho = fDiaIntroducido.Year
		iMes = fDiaIntroducido.Month
		iDia = fDiaIntroducido.Day


		sAnho = String.Format("{0:0000}", iAnho)
		sMes = String.Format("{0:00}", iMes)
		sDia = String.Format("{0:00}", iDia)
		' The yyyyMMdd strings have a fixed width, so comparing them as text gives chronological
		' order.
		sFechaBorrar = sAnho & sMes & sDia

		' recorremos los directorios del directorio raiz que pasamos por parametro, y el nivel
		' de transmision
		Try
			' Every nested directory is listed and each one is searched recursively, so a deep
			' file is checked once for each listed ancestor.
			For Each subDir As String In My.Computer.FileSystem.GetDirectories( _
				sDirectorio, FileIO.SearchOption.SearchAllSubDirectories)
				' Counts the files kept in this tree, and the directory is removed only when none
				' were kept.
				iSubDir = 0
				For Each FileName As String In My.Computer.FileSystem.GetFiles( _
				subDir, FileIO.SearchOption.SearchAllSubDirectories, "*.*")
					' A file is deleted when its last-write day is strictly before the cutoff.
					' With 0 days kept, everything older than today is removed.
					FechaFichero = My.Computer.FileSystem.GetFileInfo(FileName).LastWriteTime


					'se supone que tienen que ser del dia introducido, pero juegan con dos digitos
					sAnho = String.Format("{0:0000}", FechaFichero.Year)
					sMes = String.Format("{0:00}", FechaFichero.Month)
					sDia = String.Format("{0:00}", FechaFichero.Day)
					sFechaFichero = sAnho & sMes & sDia
					' si el dia del fichero es menor que el dia introducido, lo borramos
					If sFechaFichero < sFechaBorrar Then
						' si tiene menos dias, lo borramos
						'y borramos el fichero
						Try
							My.Computer.FileSystem.DeleteFile(FileName)
						Catch ex As Exception
							WriteLog(FicheroLog, "Error en  BorrarRecorriendoDirectorios, Fichero = " & FileName & ", Err: " & ex.ToString, 0)
						End Try
					Else
						iSubDir = iSubDir + 1
					End If
				Next

				FechaFichero = My.Computer.FileSystem.GetDirectoryInfo(subDir).CreationTime
				If iSubDir = 0 AndAlso String.Format("{0:0000}{1:00}{2:00}", FechaFichero.Year, FechaFichero.Month, FechaFichero.Day) < sFechaBorrar Then
					Try

						' Deletion fails on a directory that still holds subdirectories or files
						' it kept. The error is logged and the directory stays until a later run.
						My.Computer.FileSystem.DeleteDirectory(subDir, FileIO.DeleteDirectoryOption.ThrowIfDirectoryNonEmpty)
					Catch ex As Exception
						WriteLog(FicheroLog, "Error en  BorrarRecorriendoDirectorios, Directorio = " & subDir & ", Err: " & ex.ToString, 0)
					End Try

				End If
			Next
		Catch ex As Exception
			WriteLog(FicheroLog, "Error en  BorrarRecorriendoDirectorios, Err: " & ex.ToString, 0)
		End Try

		'Ahora queda borrar el nivel que queda por arriba
		Try
			' This pass also covers files directly under the root, which the loop above never
			' reaches. The root directory itself is never deleted.
			For Each FileName As String In My.Computer.FileSystem.GetFiles( _
				sDirectorio, FileIO.SearchOption.SearchAllSubDirectories, "*.*")
				FechaFichero = My.Computer.FileSystem.GetFileInfo(FileName).LastWriteTime

				'se supone que tienen que ser del dia introducido, pero juegan con dos digitos
				sAnho = String.Format("{0:0000}", FechaFichero.Year)
				sMes = String.Format("{0:00}", FechaFichero.Month)
				sDia = String.Format("{0:00}", FechaFichero.Day)
				sFechaFichero = sAnho & sMes & sDia
				' si el dia del fichero es menor que el dia introducido, lo borramos
				If sFechaFichero < sFechaBorrar Then
					'y borramos el fichero
					Try
						My.Computer.FileSystem.DeleteFile(FileName)
					Catch ex As Exception
						WriteLog(FicheroLog, "Error en  BorrarRecorriendoDirectorios, Fichero = " & FileName & ", Err: " & ex.ToString, 0)
					End Try
				Else
					iSubDir = iSubDir + 1
				End If
			Next

		Catch ex As Exception

		End Try
	End Sub


	' el proposito de esta función es borrar los registros anteriores a un cierto dia que llega como en el
	' ultimo campo, el numero de dias de antigüedad
	Public Sub BorarResultados(ByVal iDiasAntiguedad As Int16)

		Dim iAnho As Integer
		Dim iMes As Integer
		Dim iDia As Integer

		Dim sFechaPorPartes As Date
		Dim sFecha As String
		Dim sFechaIDFichero As String
		Dim sSql As String

		Dim sAnho As String
		Dim sMes As String
		Dim sDia As String

		iAnho = My.Computer.Clock.LocalTime.Year
		iMes = My.Computer.Clock.LocalTime.Month
		iDia = My.Computer.Clock.LocalTime.Day

		' Uses the same DateSerial rollback as above, and the caller passes 15.
		sFechaPorPartes = DateSerial(iAnho, iMes, (iDia - iDiasAntiguedad))
		iAnho = sFechaPorPartes.Year
		iMes = sFechaPorPartes.Month
		iDia = sFechaPorPartes.Day

		sAnho = String.Format("{0:0000}", iAnho)
		sMes = String.Format("{0:00}", iMes)
		sDia = String.Format("{0:00}", iDia)

		sFecha = sAnho & "-" & sMes & "-" & sDia & "T00:00:00"
		sFechaIDFichero = sAnho & sMes & sDia
		' Pads the cutoff to yyyyMMdd plus twelve zeros, so any idFicheroEnviado starting with an
		' earlier day sorts below it as text.
		sFechaIDFichero = sFechaIDFichero + "000000000000"

		' el where borra registros que han sido enviados hace más de dos dias
		sSql = "DELETE FROM Envios_Ficheros"
		sSql = sSql + " WHERE idFicheroEnviado < '" & sFechaIDFichero & "'"
		' Each DELETE has its own Try, so a failure on one table does not stop the others.
		Try
			bdMySQL.Execute(sSql)
		Catch ex As Exception
			WriteLog(FicheroLog, "Error en BorarResultados, Dias Antiguedad = " & Trim(CStr(iDiasAntiguedad)) & ", Sentencia SQL = " & sSql & ", Err: " & ex.ToString, 0)
		End Try

		' el where borra registros que han sido enviados hace más de dos dias
		sSql = "DELETE FROM Envios_Envios"
		sSql = sSql + " WHERE idFicheroEnviado < '" & sFechaIDFichero & "'"
		Try
			bdMySQL.Execute(sSql)
		Catch ex As Exception
			WriteLog(FicheroLog, "Error en BorarResultados, Dias Antiguedad = " & Trim(CStr(iDiasAntiguedad)) & ", Sentencia SQL = " & sSql & ", Err: " & ex.ToString, 0)
		End Try

		' el where borra registros que han sido enviados hace más de un dia
		sSql = "DELETE FROM Envios_Resultados"
		' FechaEnvio is compared with an ISO text date at midnight, so rows from the cutoff day
		' itself are kept.
		sSql = sSql + " WHERE FechaEnvio < '" & sFecha & "'"
		Try
			bdMySQL.Execute(sSql)
		Catch ex As Exception
			WriteLog(FicheroLog, "Error en BorarResultados, Dias Antiguedad = " & Trim(CStr(iDiasAntiguedad)) & ", Sentencia SQL = " & sSql & ", Err: " & ex.ToString, 0)
		End Try

	End Sub

	Public Function ComprobarSiCambioDeDia() As Boolean
		Dim bDiaCambiado As Boolean
		Dim Hoy As String
		Dim ficheroexists As Boolean

		bDiaCambiado = False
		'Obtengo la fecha de hoy
		Try
			Hoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
			Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
			Hoy = Hoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

			' The log directory is created before the check, so only the presence of today's log
			' file shows that cleanup already ran.
			CrearDirectoriosNecesarios(DiscoBase, "\Drasara\Log\" & sFechaHoy)
			' FicheroLog is set first so that errors raised during cleanup are written to today's
			' log.
			FicheroLog = DiscoBase & "\Drasara\Log\" & sFechaHoy & "\SelvaNix.log"

			ficheroexists = My.Computer.FileSystem.FileExists(FicheroLog)

			'comprobamos si el log de hoy existe, si existe es que ya hemos borrado los ficheros,si no
			'existe es que somos el primero que lo estamos borrando
			If Not ficheroexists Then
				' On the first call of the day this removes transmission files older than today,
				' logs older than 15 days and database rows older than 15 days.
				bDiaCambiado = True

				'si no existe lo limpiamos todo
				BorrarRecorriendoDirectorios(DiscoBase & "\Drasara\Transmitir\", 0)
				BorrarRecorriendoDirectorios(DiscoBase & "\Drasara\Log\", 15)
				BorarResultados(15)

			End If


		Catch ex As Exception

		End Try
		' After an exception the flag is returned as set so far: False if the exception came
		' before the check, True once cleanup had started.
		ComprobarSiCambioDeDia = bDiaCambiado
	End Function


End Module
