' Shared helpers for a background program: daily log files in dated folders, removal of old files,
' SQL text escaping, reading name=value records, and recording machine activity and program
' version in a Seguridad table over ODBC. Several routines share program-wide variables.
' GetnbFicheroLog sets sFechaHoy, which GuardarCorreoEnFichero uses for its folder.
' ComprobarSiCambioDeLog sets FicheroLog, which WriteLog appends to, so the log check has to run
' before either of them writes. Mail is not sent here: GuardarComoCorreo turns it into an INSERT
' statement written to a per-minute text file. The database writes update first and insert only
' when the UPDATE matched no row.
Imports System.IO
Imports System.Data.Odbc
Module Mdl_Funciones_Comunes


    'devuelve un texto en el que si hay simples comillas 
    'se duplican
    Function FormatMysqlText(ByVal sTexto As String) As String
        Dim sRdo As String

        ' Doubles each single quote so the text can sit inside a quoted SQL literal, so it's
        ' becomes it''s. Nothing else is escaped.
        sRdo = Replace(sTexto, "'", "''")
        FormatMysqlText = sRdo
    End Function

    ''' <summary>
    ''' Returns the machine name, or an empty string if reading it throws.
    ''' </summary>
    Function Leer_Nombre_Maquina() As String
        Dim sNombremaquina As String


        Try

            sNombremaquina = My.Computer.Name

            Leer_Nombre_Maquina = sNombremaquina

        Catch ex As Exception

            Leer_Nombre_Maquina = ""

            Exit Function

        End Try

    End Function

    ''' <summary>
    ''' Returns text in the form yyyy-MM-ddTHH:mm:ss with every part zero-padded, so month 3 gives
    ''' 03. "Z", "U" or "G" selects GMT and appends a trailing Z. Any other value, including an
    ''' empty one, gives local time with no zone suffix. The return type is Object but the value is
    ''' always a String.
    ''' </summary>
    Function GetFechaHoy_yyyy_mm_dd_hh_mm_ss(ByVal TimeType As String) As Object

        ' *******************************************************
        ' **   Devuelve la fecha actual en formato AAAA-MM-DD  **
        ' *******************************************************
        'AAAA-MM-DDThh:mm:ssTZD

        GetFechaHoy_yyyy_mm_dd_hh_mm_ss = ""

        Select Case TimeType
            Case Is = "Z", "U", "G"
                Dim dGmt As Date = My.Computer.Clock.GmtTime
                GetFechaHoy_yyyy_mm_dd_hh_mm_ss = String.Format("{0:0000}", dGmt.Year) + "-" + String.Format("{0:00}", dGmt.Month) + "-" + String.Format("{0:00}", dGmt.Day) + "T" + String.Format("{0:00}", dGmt.Hour) + ":" + String.Format("{0:00}", dGmt.Minute) + ":" + String.Format("{0:00}", dGmt.Second) + "Z"

            Case Else
                Dim dLocal As Date = My.Computer.Clock.LocalTime
                GetFechaHoy_yyyy_mm_dd_hh_mm_ss = String.Format("{0:0000}", dLocal.Year) + "-" + String.Format("{0:00}", dLocal.Month) + "-" + String.Format("{0:00}", dLocal.Day) + "T" + String.Format("{0:00}", dLocal.Hour) + ":" + String.Format("{0:00}", dLocal.Minute) + ":" + String.Format("{0:00}", dLocal.Second)

        End Select


    End Function

    ''' <summary>
    ''' Builds today's log path from the local date in yyyyMMdd form and creates the folders for it.
    ''' As a side effect it stores that date in sFechaHoy, which places mail files in the same day
    ''' folder. The log file itself is not created here.
    ''' </summary>
    Function GetnbFicheroLog() As String
        Dim sRdo As String
        Dim sFecha As String
        Dim sFichero As String

        sRdo = ""

        sFecha = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
        sFechaHoy = sFecha

        sFichero = "\drasara" + "\log\" + sFecha

        ' The leading "\" yields an empty first segment, which CrearDirectoriosNecesarios skips.
        ' The result is c:\drasara, then c:\drasara\log, then the yyyyMMdd folder.
        CrearDirectoriosNecesarios("c:", sFichero)

        sFichero = "c:\drasara" + "\log\" + sFecha + "\SelvaNix.log"

        sRdo = sFichero

        Return sRdo

    End Function

    ''' <summary>
    '''     Comprobar si ha cambiado el fichero de log, para escribir 
    '''     la línea de Identificación
    ''' </summary>
    ''' <returns>boolean</returns>
    Function ComprobarSiCambioDeLog() As Boolean

        Dim sNombreFichero As String


        Try

            ComprobarSiCambioDeLog = False

            ' Returns True only when today's log file does not exist yet, which is the first check
            ' after the date changes or at start-up. Any exception gives False.
            sNombreFichero = GetnbFicheroLog()

            If Not My.Computer.FileSystem.FileExists(sNombreFichero) Then
                ' FicheroLog is pointed at the new path before the header is written, because
                ' WriteLog appends to whatever FicheroLog holds. The header uses level 0, so it
                ' passes any TraceLevel of zero or more.
                FicheroLog = sNombreFichero


                ComprobarSiCambioDeLog = True
                WriteLog("**********  " + My.Computer.Name + "  *************   Version = " + Version, 0)
            End If

            ' Set again so that FicheroLog follows today's path even when the file already
            ' existed.
            FicheroLog = sNombreFichero

        Catch ex As Exception

            ComprobarSiCambioDeLog = False

        End Try

    End Function

    ''' <summary>
    ''' Appends one line, "GMT timestamp: text", to FicheroLog when iLevelInfo is at or below
    ''' TraceLevel. Lower numbers are therefore more important: level 0 passes whenever TraceLevel
    ''' is 0 or more.
    ''' </summary>
    Sub WriteLog(ByVal Texto As String, iLevelInfo As Short)

        Dim sFecha As String

        If iLevelInfo <= TraceLevel Then
            sFecha = GetFechaHoy_yyyy_mm_dd_hh_mm_ss("Z")
            Try

                ' Uses the fixed VB file number 10. FileClose in Finally releases it even when the
                ' open or write fails, and the empty Catch keeps logging problems from reaching
                ' the caller.
                FileOpen(10, FicheroLog, OpenMode.Append)
                PrintLine(10, Trim(sFecha) + ": " + Texto)

            Catch ex As Exception
            Finally
                FileClose(10)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Creates each folder along szDir below sDiscoBase, one level at a time. With "c:" and "\a\b",
    ''' the base becomes "c:\" and the segments are "", "a" and "b". The blank segment is skipped,
    ''' so c:\a is checked and created, then c:\a\b. A failed create is ignored and the loop moves
    ''' to the next level.
    ''' </summary>
    Sub CrearDirectoriosNecesarios(ByVal sDiscoBase As String, ByVal szDir As String)

        Dim Array() As String
        Dim sDiscoYRuta As String
        Dim iContador As Short


        Try

            Array = Split(szDir, "\")
            If Mid(sDiscoBase, Len(sDiscoBase), 1) <> "\" Then
                sDiscoYRuta = sDiscoBase + "\"
            Else
                sDiscoYRuta = sDiscoBase

            End If
            For iContador = 0 To Array.Length - 1
                If Trim(Array(iContador)) <> "" Then
                    sDiscoYRuta = sDiscoYRuta + Array(iContador)

                    If Not My.Computer.FileSystem.DirectoryExists(sDiscoYRuta) Then

                        Try

                            My.Computer.FileSystem.CreateDirectory(sDiscoYRuta)

                        Catch ex As Exception

                        End Try

                        ' The separator is appended in both branches so the next segment joins as
                        ' a child folder.
                        sDiscoYRuta = sDiscoYRuta + "\"

                    Else

                        sDiscoYRuta = sDiscoYRuta + "\"

                    End If

                End If

            Next iContador

        Catch ex As Exception
            ' Logged at level 1, so it only appears when TraceLevel is 1 or higher.
            WriteLog("CrearDirectoriosNecesarios, ERR: " + ex.ToString, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes files under sDirectorioABorrar whose last write date is before today minus
    ''' iDiasADejar days. It also removes subfolders left with no kept files. The folder passed in
    ''' is never deleted itself, and all deletion errors are swallowed.
    ''' </summary>
    Sub BorrarRecorriendoDirectorios(sDirectorioABorrar As String, iDiasADejar As Short)

        Dim sFechaMinMenos2 As String
        Dim iContador As Integer
        Dim sAnioFiche, sMesFiche, sDiaFiche As String
        Dim fechaFiche As Date

        Dim iAnio As Integer = My.Computer.Clock.LocalTime.Year
        Dim iMes As Integer = My.Computer.Clock.LocalTime.Month
        Dim iDia As Integer = My.Computer.Clock.LocalTime.Day

        ' DateSerial accepts a day below 1 and rolls back into earlier months. Day 3 minus 5 gives
        ' day -2, which becomes the date five days earlier in the previous month.
        fechaFiche = DateSerial(iAnio, iMes, iDia - iDiasADejar)

        iAnio = fechaFiche.Year
        iMes = fechaFiche.Month
        iDia = fechaFiche.Day

        ' The cutoff is built as yyyyMMdd. Fixed-width, zero-padded digits make string comparison
        ' follow date order, so month "02" sorts before "03" within the same year.
        sFechaMinMenos2 = String.Format("{0:0000}", iAnio) + String.Format("{0:00}", iMes) + String.Format("{0:00}", iDia)

        Try

            ' Visits every subfolder at any depth and also passes each one to a recursive call
            ' that applies the same rule inside it.
            For Each directory As String In My.Computer.FileSystem.GetDirectories(sDirectorioABorrar, FileIO.SearchOption.SearchAllSubDirectories)

                BorrarRecorriendoDirectorios(directory, iDiasADejar)

                ' iContador counts the files kept in this folder's tree; zero means every file in
                ' it was old enough to delete.
                iContador = 0
                For Each myFile In My.Computer.FileSystem.GetFiles(directory, FileIO.SearchOption.SearchAllSubDirectories, "*.*")


                    fechaFiche = My.Computer.FileSystem.GetFileInfo(myFile).LastWriteTime

                    sAnioFiche = String.Format("{0:0000}", fechaFiche.Year)
                    sMesFiche = String.Format("{0:00}", fechaFiche.Month)
                    sDiaFiche = String.Format("{0:00}", fechaFiche.Day)
                    ' The comparison is strict less-than, so files written on the cutoff day
                    ' itself are kept.
                    If sAnioFiche + sMesFiche + sDiaFiche < sFechaMinMenos2 Then
                        Try

                            My.Computer.FileSystem.DeleteFile(myFile)

                        Catch ex As Exception


                        End Try

                    Else
                        iContador += 1
                    End If

                Next
                If iContador = 0 Then
                    Try
                        ' ThrowIfDirectoryNonEmpty removes the folder only when it is empty. If a
                        ' delete above failed, the call throws and the folder stays.
                        My.Computer.FileSystem.DeleteDirectory(directory, FileIO.DeleteDirectoryOption.ThrowIfDirectoryNonEmpty)

                    Catch ex As Exception
                    End Try
                End If
            Next

        Catch ex As Exception
        End Try

        ' A second pass over every file in the whole tree, which also covers the top folder's own
        ' files that the per-folder loop never reaches.
        Try
            iContador = 0

            For Each myFile In My.Computer.FileSystem.GetFiles(sDirectorioABorrar, FileIO.SearchOption.SearchAllSubDirectories, "*.*")


                fechaFiche = My.Computer.FileSystem.GetFileInfo(myFile).LastWriteTime

                sAnioFiche = String.Format("{0:0000}", fechaFiche.Year)
                sMesFiche = String.Format("{0:00}", fechaFiche.Month)
                sDiaFiche = String.Format("{0:00}", fechaFiche.Day)
                If sAnioFiche + sMesFiche + sDiaFiche < sFechaMinMenos2 Then

                    Try

                        My.Computer.FileSystem.DeleteFile(myFile)


                    Catch ex As Exception


                    End Try

                Else
                    iContador += 1
                End If

            Next

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Builds the text "addresses####subject####body" and writes it as an INSERT into Noticias
    ''' (idSeccion 50000, idCompe -1, priority 1, GMT creation time) to the mail file instead of
    ''' running it. The connection argument is not used. Nothing happens when ListaDireccionesCorreo
    ''' is blank.
    ''' </summary>
    Sub GuardarComoCorreo(ByVal odbcMySqlTmp As Odbc.OdbcConnection, ByVal sTema As String, ByVal sTexto As String)

        Dim sTexto1 As String


        If Trim(ListaDireccionesCorreo) <> "" Then

            sTexto1 = ListaDireccionesCorreo + "####" + sTema + "####" + sTexto

            ' The whole text goes through FormatMysqlText so that quotes in the subject or body
            ' don't end the SQL literal.
            GuardarCorreoEnFichero("INSERT INTO Noticias (idSeccion, idCompe, FechaCreacion, Prioridad, Noticia) VALUES (" + Trim(CStr(50000)) + ", -1" + ", '" + GetFechaHoy_yyyy_mm_dd_hh_mm_ss("Z") + "'" + ", " + "1" + ", '" + FormatMysqlText(sTexto1) + "'" + ")")

        End If

    End Sub

    ''' <summary>
    ''' Stamps the current GMT time into InicioCopia of the Seguridad row whose FinCopia equals
    ''' miNb, ignoring case. It inserts such a row when none matched. A failed UPDATE is logged and
    ''' the sub returns without trying the insert.
    ''' </summary>
    Sub ActualizarActividad(ByVal odbcMySqlTmp As Odbc.OdbcConnection, ByVal miNb As String)

        Dim sSQL As String
        Dim odbcComand As OdbcCommand
        Dim iReg As Integer
        Dim sFechaHoy As String

        Try

            sFechaHoy = GetFechaHoy_yyyy_mm_dd_hh_mm_ss("Z")


            ' ODBC binds ? placeholders by position, not by parameter name, so the AddWithValue
            ' calls must stay in placeholder order.
            sSQL = "UPDATE Seguridad SET InicioCopia = ?"
            sSQL = sSQL + " WHERE UCASE(FinCopia) = ?"

            odbcComand = New OdbcCommand(sSQL, odbcMySqlTmp)
            odbcComand.Parameters.AddWithValue("@InicioCopia", sFechaHoy)
            ' & "" turns Nothing into an empty string before upper-casing.
            odbcComand.Parameters.AddWithValue("@FinCopia", UCase(miNb & ""))
            Try
                iReg = odbcComand.ExecuteNonQuery

            Catch ex As Exception
                WriteLog("ActualizarActividad, Update, " + ex.ToString, 0)
                iReg = 0

                Exit Sub
            End Try
            odbcComand = Nothing

            If iReg = 0 Then
                sSQL = "INSERT INTO Seguridad (InicioCopia, FinCopia) VALUES (?, ?)"

                odbcComand = New OdbcCommand(sSQL, odbcMySqlTmp)
                odbcComand.Parameters.AddWithValue("@InicioCopia", sFechaHoy)
                ' The insert stores miNb in its original case; the update still finds it later
                ' because both sides are upper-cased there.
                odbcComand.Parameters.AddWithValue("@FinCopia", miNb & "")
                Try
                    iReg = odbcComand.ExecuteNonQuery

                Catch ex As Exception
                    WriteLog("ActualizarActividad, Insert, " + ex.ToString, 0)

                End Try
                odbcComand = Nothing

            End If



        Catch ex As Exception
            WriteLog("ActualizarActividad, ERR: " + ex.ToString, 0)
        End Try


    End Sub

    'datos la cadena con los parámetros y el nombre del campo, este lo busca y nos devuelve el valor del resultado
    Public Function GetCampoResultado(sParametrosRecord As String, nbParam As String) As String
        Dim sRdo As String
        Dim sArrayCampos() As String
        Dim iPlogicoSeparador As Short
        Dim iContador As Short
        Dim sNb As String
        Dim sValor As String

        sRdo = ""
        ' Reads text of the form name=value###name=value. Each item splits at its first "=", so a
        ' value may itself contain "=". Names are trimmed, stripped of double quotes and compared
        ' ignoring case, and the first match wins. For example, a="1"###B="x=2" with nbParam b
        ' returns x=2. A name that isn't found returns an empty string.
        sArrayCampos = Split(sParametrosRecord, "###")

        For iContador = 0 To UBound(sArrayCampos)


            iPlogicoSeparador = InStr(sArrayCampos(iContador), "=")
            If iPlogicoSeparador <> 0 Then

                sNb = Trim(Mid(sArrayCampos(iContador), 1, iPlogicoSeparador - 1))
                sNb = Replace(sNb, """", "")
                sValor = Trim(Mid(sArrayCampos(iContador), iPlogicoSeparador + 1))

            Else
                sNb = ""
                sValor = ""
            End If
            If UCase(sNb) = UCase(nbParam) Then
                sRdo = Replace(sValor, """", "")
                Exit For
            End If

        Next iContador

        GetCampoResultado = sRdo

    End Function

    Sub GuardarCorreoEnFichero(sCorreo As String)

        Dim sFecha As String
        Dim sFichero As String

        ' Appends to MAIL_CLI_HH_mm.txt in the day folder named by sFechaHoy. All mails in the
        ' same local minute share one file, and each new minute starts a new file. sFechaHoy holds
        ' the date only after GetnbFicheroLog has run.
        sFecha = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) + "_" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)

        sFichero = DiscoBase + "\Drasara\log\" + sFechaHoy + "\MAIL_CLI_" + sFecha + ".txt"


        Try
            ' One statement a line, as ActualizarCorreosDesdeFichero reads them: line breaks of the text go as SQL escapes.
            File.AppendAllText(sFichero, Replace(Replace(sCorreo, vbCr, "\r"), vbLf, "\n") + vbCrLf)

        Catch
            ' The whole statement goes into the log on failure, so the mail text is still recorded
            ' somewhere.
            WriteLog("GuardarCorreoEnFichero. No se puede salvar el correo en el fichero" + sFichero + Err.ToString + ", Correo = " + sCorreo, 0)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when database work is due. That is when the counter has reached
    ''' IntervaloBusquedaEnviosRemotos, else when any RES_CLI_*.txt exists at any depth under the
    ''' log folder, else when DirectorioOnLineGs has a file at its top level. The file scans are
    ''' skipped once an earlier test is true. An exception from a missing folder is not caught and
    ''' reaches the caller.
    ''' </summary>
    Function CheckIfNeededOpenDatabase() As Boolean

        CheckIfNeededOpenDatabase = False

        If ContadorBusquedasEnvioRemotos >= IntervaloBusquedaEnviosRemotos Then

            CheckIfNeededOpenDatabase = True

        Else

            If My.Computer.FileSystem.GetFiles(DiscoBase + "\Drasara\log\", FileIO.SearchOption.SearchAllSubDirectories, "RES_CLI_*.txt").Count <> 0 Then
                CheckIfNeededOpenDatabase = True

            Else

                If My.Computer.FileSystem.GetFiles(DirectorioOnLineGs, FileIO.SearchOption.SearchTopLevelOnly, "*.*").Count <> 0 Then
                    CheckIfNeededOpenDatabase = True
                End If


            End If


        End If

    End Function

    Sub GrabarVersionProgrma(odbcMysqlTmp As Odbc.OdbcConnection)

        Dim sNbMaquina As String
        Dim sSQL As String
        Dim odbcComand As OdbcCommand
        Dim iReg As Integer
        Dim sFechaHoy As String

        sNbMaquina = My.Computer.Name

        sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year) + "-" + String.Format("{0:00}", My.Computer.Clock.GmtTime.Month) + "-" + String.Format("{0:00}", My.Computer.Clock.GmtTime.Day)

        sFechaHoy = sFechaHoy + "T" + String.Format("{0:00}", My.Computer.Clock.GmtTime.Hour) + ":" + String.Format("{0:00}", My.Computer.Clock.GmtTime.Minute) + ":" + String.Format("{0:00}", My.Computer.Clock.GmtTime.Second)


        ' Keeps one Seguridad row per machine, keyed by FinCopia = "TRANS-" plus the upper-cased
        ' machine name, with the program Version in InicioCopia.
        Dim sNb As String = UCase(sNbMaquina)
        sSQL = "UPDATE Seguridad SET FinCopia = ?, InicioCopia = ?"
        sSQL = sSQL + " WHERE  FinCopia = ? "

        odbcComand = New OdbcCommand(sSQL, odbcMysqlTmp)
        ' There are three positional values: the new FinCopia, the new InicioCopia and the
        ' FinCopia to match. FinCopia is rewritten with the same key, so only InicioCopia actually
        ' changes.
        odbcComand.Parameters.AddWithValue("@FinCopia", "TRANS-" + sNb)
        odbcComand.Parameters.AddWithValue("@InicioCopia", Version & "")
        odbcComand.Parameters.AddWithValue("@FinCopiaActual", "TRANS-" + sNb)
        Try
            iReg = odbcComand.ExecuteNonQuery
            ' Inserts only when the update matched no row. Insert errors are logged by the inner
            ' Catch and update errors by the outer one.
            If iReg = 0 Then
                odbcComand = Nothing

                sSQL = "INSERT INTO Seguridad (FinCopia, InicioCopia) VALUES (?, ?)"
                odbcComand = New OdbcCommand(sSQL, odbcMysqlTmp)
                odbcComand.Parameters.AddWithValue("@FinCopia", "TRANS-" + sNb)
                odbcComand.Parameters.AddWithValue("@InicioCopia", Version & "")
                Try
                    odbcComand.ExecuteNonQuery()
                Catch ex As Exception
                    WriteLog("GrabarVersionProgrma: Err = " + ex.ToString, 0)
                End Try


            End If

        Catch ex1 As Exception
            WriteLog("GrabarVersionProgrma: Err = " + ex1.ToString, 0)

        End Try
        odbcComand = Nothing

    End Sub

    Function ComprobarPlataformaEjecucion() As Boolean
        Dim sRdo As Boolean

        Try

            sRdo = False
            ' Returns True only when the marker file dockerplatform.txt exists; its content is not
            ' read.
            If My.Computer.FileSystem.FileExists("c:\drasara\config\dockerplatform.txt") Then
                sRdo = True
            End If

            ComprobarPlataformaEjecucion = sRdo

        Catch ex As Exception
            ComprobarPlataformaEjecucion = False

        End Try


    End Function
    ''' <summary>
    ''' Counts the running processes whose name matches sProceso, ignoring case, and returns that
    ''' count. Zero means none were found, and an exception while listing processes also gives 0.
    ''' </summary>
    Function Comprobar_Proceso_Ejecutandose(ByVal sProceso As String) As Integer

        Dim iRc As Integer


        Try
            Dim p As Process
            iRc = -1
            Dim iVecesEncontrado As Short = 0
            For Each p In Process.GetProcesses()
                If Not p Is Nothing Then
                    Select Case UCase(p.ProcessName)
                        Case UCase(sProceso), UCase(sProceso) + ".exe"
                            iVecesEncontrado = iVecesEncontrado + 1
                    End Select
                End If
            Next

            iRc = iVecesEncontrado
            Comprobar_Proceso_Ejecutandose = iRc


            Exit Function

        Catch ex As Exception

            Comprobar_Proceso_Ejecutandose = 0

        End Try

    End Function
End Module
