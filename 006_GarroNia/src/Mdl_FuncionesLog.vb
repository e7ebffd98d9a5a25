' Shared helpers for a results importer. They build today's dated log paths, create working folder
' trees on the server and local drives, turn set scores into text, move files and send mail,
' delete files by age, and keep one activity row per machine and thread in a database table. Many
' members read or write module-level globals declared elsewhere, such as FechaHoy, DiscoLocal,
' Unidad_Servidor and the log path variables. ComprobarSiCambioDeLog sets FechaHoy, which
' CrearDirectorios needs for its dated folders, so it has to run first.
' ComprobarSiUnidadServidorDisponible can switch Unidad_Servidor to the local drive, which changes
' every path built from it afterwards.
Imports System.Net.Mail
Imports System.IO

Module Mdl_FuncionesLog

    ''' <summary>
    ''' Returns 99 when a marker file exists at a fixed local path and 0 otherwise; no other level
    ''' is ever produced.
    ''' </summary>
    Public Function Get_Nivel_Usuario() As Integer

        Get_Nivel_Usuario = 0

        If My.Computer.FileSystem.FileExists("c:\drasara\config\desarrollo.txt") Then
            Get_Nivel_Usuario = 99
        End If

    End Function
    ''' <summary>
    ''' Refreshes the day stamp and all of the day's log paths, then returns True for as long as
    ''' today's general log file does not exist yet. It returns False once the file exists, and also
    ''' when any step throws.
    ''' </summary>
    Public Function ComprobarSiCambioDeLog() As Boolean
        Try

            Dim sTmp As String
            Dim bdAccesslog As String

            ComprobarSiCambioDeLog = False

            ' FechaHoy is a zero-padded year, month and day with no separators (yyyyMMdd), so
            ' month 3 and day 7 end in "0307".
            FechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
            FechaHoy = FechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
            FechaHoy = FechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

            FicheroLogGeneral = "GarroNia_" & FechaHoy & ".log"
            ' DiscoLocal is used as a drive prefix with no trailing backslash, because a backslash
            ' is always added right after it.
            FicheroLogGeneral = DiscoLocal & "\Drasara\log\" & FicheroLogGeneral


            bdAccesslog = DiscoLocal & "\Drasara\Tenis\log\GarroNiaLog_" & FechaHoy & ".Mdb"

            ' The basket, message and football logs use underscore-separated dates (yyyy_MM_dd),
            ' unlike the general log's yyyyMMdd, so anything that looks these files up must use
            ' the matching pattern.
            FicheroLogGeneralBasket = DiscoLocal & "\Drasara\log\ImporterBasket_" & String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & ".log"

            FicheroLogGeneralMensajes = DiscoLocal & "\Drasara\log\ImporterMensajes_" & String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & ".log"
            FicheroLogGeneralFutbol = DiscoLocal & "\Drasara\log\ImporterFicherosFutbol_" & String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & ".log"

            ' Only the general log decides the result; the other paths are just recalculated for
            ' the current day.
            If Not My.Computer.FileSystem.FileExists(FicheroLogGeneral) Then
                ComprobarSiCambioDeLog = True
            Else
            End If

            ' The Catch below swallows any exception, so a failure returns the initial False.
            Exit Function
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Builds the same folder chain under Unidad_Servidor and then under DiscoLocal, each folder in
    ''' its own Try so that one failure does not stop the rest; every failure is written with
    ''' WriteLog. Only the local drive also gets Procesados and NoProcesados folders, each with a
    ''' subfolder named by FechaHoy.
    ''' </summary>
    Public Sub CrearDirectorios()
        Dim sDirectorio As String

        sDirectorio = Unidad_Servidor & "\Drasara"
        Try
            If Not My.Computer.FileSystem.DirectoryExists(sDirectorio) Then
                My.Computer.FileSystem.CreateDirectory(sDirectorio)
            End If
        Catch ex As Exception
            WriteLog("Error, no se ha podido crear el directorio: " & sDirectorio & ", Err: " & ex.ToString)
        End Try

        sDirectorio = Unidad_Servidor & "\Drasara\log"
        Try
            If Not My.Computer.FileSystem.DirectoryExists(sDirectorio) Then
                My.Computer.FileSystem.CreateDirectory(sDirectorio)
            End If
        Catch ex As Exception
            WriteLog("Error, no se ha podido crear el directorio: " & sDirectorio & ", Err: " & ex.ToString)
        End Try
        sDirectorio = Unidad_Servidor & "\Drasara\Tenis"
        Try
            If Not My.Computer.FileSystem.DirectoryExists(sDirectorio) Then
                My.Computer.FileSystem.CreateDirectory(sDirectorio)
            End If
        Catch ex As Exception
            WriteLog("Error, no se ha podido crear el directorio: " & sDirectorio & ", Err: " & ex.ToString)
        End Try
        Try
            sDirectorio = Unidad_Servidor & "\Drasara\Tenis\log"
            If Not My.Computer.FileSystem.DirectoryExists(sDirectorio) Then
                My.Computer.FileSystem.CreateDirectory(sDirectorio)
            End If
        Catch ex As Exception
            WriteLog("Error, no se ha podido crear el directorio: " & sDirectorio & ", Err: " & ex.ToString)
        End Try


        ' From here on the same chain is repeated on the local drive, which
        ' ComprobarSiUnidadServidorDisponible may also have made the server drive.
        sDirectorio = DiscoLocal & "\Drasara"
        Try
            If Not My.Computer.FileSystem.DirectoryExists(sDirectorio) Then
                My.Computer.FileSystem.CreateDirectory(sDirectorio)
            End If
        Catch ex As Exception
            WriteLog("Error, no se ha podido crear el directorio: " & sDirectorio & ", Err: " & ex.ToString)
        End Try

        sDirectorio = DiscoLocal & "\Drasara\log"
        Try
            If Not My.Computer.FileSystem.DirectoryExists(sDirectorio) Then
                My.Computer.FileSystem.CreateDirectory(sDirectorio)
            End If
        Catch ex As Exception
            WriteLog("Error, no se ha podido crear el directorio: " & sDirectorio & ", Err: " & ex.ToString)
        End Try
        sDirectorio = DiscoLocal & "\Drasara\Tenis"
        Try
            If Not My.Computer.FileSystem.DirectoryExists(sDirectorio) Then
                My.Computer.FileSystem.CreateDirectory(sDirectorio)
            End If
        Catch ex As Exception
            WriteLog("Error, no se ha podido crear el directorio: " & sDirectorio & ", Err: " & ex.ToString)
        End Try
        Try
            sDirectorio = DiscoLocal & "\Drasara\Tenis\log"
            If Not My.Computer.FileSystem.DirectoryExists(sDirectorio) Then
                My.Computer.FileSystem.CreateDirectory(sDirectorio)
            End If
        Catch ex As Exception
            WriteLog("Error, no se ha podido crear el directorio: " & sDirectorio & ", Err: " & ex.ToString)
        End Try

        Try
            sDirectorio = DiscoLocal & "\Drasara\Tenis\Procesados"
            If Not My.Computer.FileSystem.DirectoryExists(sDirectorio) Then
                My.Computer.FileSystem.CreateDirectory(sDirectorio)
            End If
        Catch ex As Exception
            WriteLog("Error, no se ha podido crear el directorio: " & sDirectorio & ", Err: " & ex.ToString)
        End Try

        Try
            ' One subfolder per day, named by the yyyyMMdd stamp in FechaHoy;
            ' BorrarRecorriendoDirectorios later deletes these by age once they are empty.
            sDirectorio = DiscoLocal & "\Drasara\Tenis\Procesados\" & FechaHoy
            If Not My.Computer.FileSystem.DirectoryExists(sDirectorio) Then
                My.Computer.FileSystem.CreateDirectory(sDirectorio)
            End If
        Catch ex As Exception
            WriteLog("Error, no se ha podido crear el directorio: " & sDirectorio & ", Err: " & ex.ToString)
        End Try

        Try
            sDirectorio = DiscoLocal & "\Drasara\Tenis\NoProcesados"
            If Not My.Computer.FileSystem.DirectoryExists(sDirectorio) Then
                My.Computer.FileSystem.CreateDirectory(sDirectorio)
            End If
        Catch ex As Exception
            WriteLog("Error, no se ha podido crear el directorio: " & sDirectorio & ", Err: " & ex.ToString)
        End Try
        Try
            ' Today's NoProcesados subfolder is the destination that MoverANoProcesados uses when
            ' it rewrites a path under Procesados.
            sDirectorio = DiscoLocal & "\Drasara\Tenis\NoProcesados\" & FechaHoy
            If Not My.Computer.FileSystem.DirectoryExists(sDirectorio) Then
                My.Computer.FileSystem.CreateDirectory(sDirectorio)
            End If
        Catch ex As Exception
            WriteLog("Error, no se ha podido crear el directorio: " & sDirectorio & ", Err: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the local clock now instead of using FechaHoy, so after midnight it can differ from
    ''' FechaHoy until ComprobarSiCambioDeLog runs again.
    ''' </summary>
    Public Function GetFechaLog() As String
        ' yyyyMMdd
        Dim segu As String
        Dim sLogHora As String

        segu = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        segu = segu & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        segu = segu & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        GetFechaLog = segu

    End Function

    ''' <summary>
    ''' 24-hour clock with two digits per part, so 9:05:03 pm gives "21:05:03".
    ''' </summary>
    Public Function GetHoralog() As String
        ' hh:mm:ss
        Dim segu As String
        Dim sLogHora As String

        sLogHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" _
        & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" _
        & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        GetHoralog = sLogHora

    End Function


    Public Sub ActualizarLog(ByVal sAccion As String, ByVal sTexto As String)

        Exit Sub

    End Sub
    ''' <summary>
    ''' Turns the first five entries of the global strSets array (indexes 0 to 4) into text: M1-M2
    ''' for each set, then (TB1-TB2) when present, with sets joined by ", ". Example: set one has M1
    ''' 6 and M2 4, set two has 7, 6, 7, 5, and the rest are empty; the result is "6-4, 7-6(7-5)".
    ''' It returns "" when every entry is empty.
    ''' </summary>
    Public Function ResultadoEnString() As String

        Dim sTmp As String
        Dim fPrimero As Boolean
        Dim i As Short

        ResultadoEnString = ""

        sTmp = ""
        fPrimero = False
        i = 1
        Do While i <= 5
            ' The ", " is added only after an earlier M2 has set fPrimero, so the first written
            ' set never gets a leading separator.
            If strSets(i - 1).M1 <> "" Then
                If fPrimero Then
                    sTmp = sTmp & ", "
                End If
                sTmp = sTmp & Trim(strSets(i - 1).M1)
                sTmp = sTmp & "-"
            End If
            If strSets(i - 1).M2 <> "" Then
                sTmp = sTmp & Trim(strSets(i - 1).M2)
                fPrimero = True
            End If
            ' The tie-break part is added only after the set's games, so it follows the set it
            ' belongs to.
            If strSets(i - 1).TB1 <> "" Then
                sTmp = sTmp & "("
                sTmp = sTmp & Trim(strSets(i - 1).TB1)
                sTmp = sTmp & "-"
            End If
            If strSets(i - 1).TB2 <> "" Then
                sTmp = sTmp & Trim(strSets(i - 1).TB2)
                sTmp = sTmp & ")"
            End If


            i = i + 1
        Loop

        ResultadoEnString = sTmp

    End Function
    ''' <summary>
    ''' Gives the same text format as ResultadoEnString, but reads fields ResL1..ResL5, ResV, RtbL
    ''' and RtbV from the current row of the recordset. Only DBNull counts as missing here, so a
    ''' non-null empty value still writes its "-" or brackets. The recordset must be positioned on a
    ''' row that has all twenty fields, because nothing here catches an error from Fields.
    ''' </summary>
    Public Function GetResultadoAnt(ByVal rsTmp As ADODB.Recordset) As String

        Dim sTmp As String
        Dim fPrimero As Boolean
        Dim i As Short

        GetResultadoAnt = ""

        sTmp = ""
        fPrimero = False
        i = 1
        Do While i <= 5
            ' The field name is the prefix plus the set number, so i = 2 reads ResL2.
            If Not IsDBNull(rsTmp.Fields("ResL" & Trim(CStr(i))).Value) Then
                If fPrimero Then
                    sTmp = sTmp & ", "
                End If
                sTmp = sTmp & Trim(rsTmp.Fields("ResL" & Trim(CStr(i))).Value)
                sTmp = sTmp & "-"
            End If
            If Not IsDBNull(rsTmp.Fields("ResV" & Trim(CStr(i))).Value) Then
                sTmp = sTmp & Trim(rsTmp.Fields("ResV" & Trim(CStr(i))).Value)
                fPrimero = True
            End If
            If Not IsDBNull(rsTmp.Fields("RtbL" & Trim(CStr(i))).Value) Then
                sTmp = sTmp & "("
                sTmp = sTmp & Trim(rsTmp.Fields("RtbL" & Trim(CStr(i))).Value)
                sTmp = sTmp & "-"
            End If
            If Not IsDBNull(rsTmp.Fields("RtbV" & Trim(CStr(i))).Value) Then
                sTmp = sTmp & Trim(rsTmp.Fields("RtbV" & Trim(CStr(i))).Value)
                sTmp = sTmp & ")"
            End If


            i = i + 1
        Loop

        GetResultadoAnt = sTmp

    End Function
    ''' <summary>
    ''' Builds the destination by replacing every "Procesados" in the full path with "NoProcesados",
    ''' including any in the file name, so ...\Procesados\&lt;day&gt;\a.xml goes to
    ''' ...\NoProcesados\&lt;day&gt;\a.xml. Move errors are logged and not rethrown.
    ''' </summary>
    Public Sub MoverANoProcesados(ByVal szFile As String)
        Dim szAux As String

        szAux = Replace(szFile, "Procesados", "NoProcesados")

        Try
            ' The True argument overwrites a file that already exists at the destination.
            My.Computer.FileSystem.MoveFile(szFile, szAux, True)
        Catch ex As Exception
            WriteLog("MoverANoProcesados: " & ex.ToString)
            ActualizarLog("Error procesando archivo", "MoverANoProcesados: " & ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Sends a plain-text, normal-priority mail from cCuenta through SMTP1 with SSL, the
    ''' cUsuario/cPassword credentials and an optional attachment. Every failure is logged with
    ''' WriteLog and never rethrown, so callers cannot tell whether the mail was sent.
    ''' </summary>
    Public Sub Enviarcorreo(ByVal szArchivo As String, ByVal sTema As String, ByVal sTexto As String, ByVal iTipoMail As Short)

        Dim fDurmiendo As Boolean
        Dim hora1 As String
        Dim i As Short
        Dim FromsTR As String
        Dim MiMail As New MailMessage
        Dim Mysmtp As SmtpClient
        Dim Attachment As Attachment
        Dim cTmp As String

        ' hora1 is a fixed-width HHmmss string, so comparing it as text matches time order;
        ' 06:30:00 gives "063000", which lies strictly between "000000" and "070000", while exact
        ' midnight does not.
        hora1 = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour)
        hora1 = hora1 & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        hora1 = hora1 & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        '////////////////////////////////comprobando la hora///////////////////////////////
        If (hora1 > "000000") And (hora1 < "070000") Then
            fDurmiendo = True
        Else
            fDurmiendo = False
        End If

        FromsTR = cNombre & "<" & cCuenta & ">"

        Try
            ' Configuramos el MailMessage
            MiMail.From = New MailAddress(cCuenta)


            ' In server mode the recipients come from strCorreosTo: Tipo 1 goes to To, Tipo 2 goes
            ' to CC, and any other Tipo is skipped. In any other mode a single fixed recipient is
            ' used.
            If MODO_TRABAJO_EN_SERVIDOR = iModoTrabajo Then
                ' An address that MailAddressCollection.Add rejects throws, and the outer Catch
                ' then logs it, so no mail goes out at all.
                For i = 0 To UBound(strCorreosTo)
                    If strCorreosTo(i).Tipo = 1 Then
                        MiMail.To.Add(strCorreosTo(i).Add)
                    ElseIf strCorreosTo(i).Tipo = 2 Then
                        MiMail.CC.Add(strCorreosTo(i).Add)
                    End If
                Next

            Else
                MiMail.To.Add("avisos@correo.example")
            End If


            MiMail.Subject = sTema
            MiMail.Body = sTexto
            MiMail.IsBodyHtml = False


            If szArchivo <> "" Then
                ' The attachment keeps the file open until MiMail is disposed in Finally, which
                ' also disposes its attachments.
                Attachment = New Attachment(szArchivo)
                MiMail.Attachments.Add(Attachment)
            End If

            MiMail.Priority = MailPriority.Normal

            Mysmtp = New SmtpClient
            ' Setting Host and Credentials does not connect to anything; the SMTP connection is
            ' only made in Send, so this Catch only covers bad property values. Exit Sub here
            ' still runs the outer Finally.
            Try
                Mysmtp.Host = SMTP1
                Mysmtp.Credentials = New System.Net.NetworkCredential(cUsuario, cPassword)
            Catch ex As Exception
                WriteLog("EnviarCorreo. Error connecting to  mail sever. " & sTema & " " & ex.ToString)
                Exit Sub
            End Try

            Mysmtp.EnableSsl = True
            ' Timeout is in milliseconds: 2 * 60000 = 120000 ms, which is two minutes.
            Mysmtp.Timeout = (2 * 60000)

            Try
                ' A send failure is logged here and not rethrown, so the outer Catch does not see
                ' it.
                Mysmtp.Send(MiMail)

            Catch ex As Exception
                WriteLog("Error sending mail about an error. " & sTema & " " & ex.ToString)
            End Try
        Catch ex As Exception
            WriteLog("Error sending mail about an error. " & sTema & " " & ex.ToString)
        Finally
            MiMail.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Devuelve una lista de ficheros Elvitra recibidos de un partido concreto
    ''' </summary>
    Function GetListFicherosRecibidos(idElvitra As Integer) As String
        ' Lists every .Xml file below PathArchivos\Partido\<id>, subfolders included, one per line
        ' as the full path, a tab and the last-write time as yyyy-MM-dd - HH:mm:ss, after a header
        ' line. Because of the Catch it returns "" when anything throws, such as a missing folder.
        Dim sTmp As String
        Dim sFecha, sAno, sMes, sDia, sHoras, sMinutos, sSegundos As String
        Try

            Dim sDirectorio As String = Mdl_Globales.PathArchivos & "\Partido\" & Trim(idElvitra)
            Dim fichero As String

            sFecha = ""

            sTmp = vbCrLf & " Archivos recibido de este partido: " & vbCrLf

            ' Windows file matching ignores case, so the pattern also matches ".xml".
            For Each fichero In My.Computer.FileSystem.GetFiles(sDirectorio, FileIO.SearchOption.SearchAllSubDirectories, "*.Xml")
                ' sFecha is a String, so the Date is turned into text here and each part below is
                ' read back from it with CDate.
                sFecha = My.Computer.FileSystem.GetFileInfo(fichero).LastWriteTime
                sAno = String.Format("{0:0000}", Year(CDate(sFecha)))
                sMes = String.Format("{0:00}", Month(CDate(sFecha)))
                sDia = String.Format("{0:00}", DateAndTime.Day(CDate(sFecha)))
                sHoras = String.Format("{0:00}", Hour(CDate(sFecha)))
                sMinutos = String.Format("{0:00}", Minute(CDate(sFecha)))
                sSegundos = String.Format("{0:00}", Second(CDate(sFecha)))

                ' A file written at 14:05:09 gets the time part "14:05:09".
                sFecha = sAno & "-" & sMes & "-" & sDia & " - " & sHoras & ":" & sMinutos & ":" & sSegundos

                sTmp = sTmp & fichero & vbTab & sFecha & vbCrLf
            Next
            GetListFicherosRecibidos = sTmp

        Catch ex As Exception
            GetListFicherosRecibidos = ""

        End Try
    End Function
    ''' <summary>
    ''' Deletes files whose last-write date is strictly before a cutoff of today minus iDiasADejar
    ''' days, then removes subfolders that keep no file. The folder passed in is never removed
    ''' itself, and every file or folder error is ignored.
    ''' </summary>
    Public Sub BorrarRecorriendoDirectorios(ByVal sDirectorioABorrar As String, iDiasADejar As Short)
        Dim sAno As String
        Dim sMes As String
        Dim sDia As String


        Dim fecha As Date
        Dim subdirectorio As String
        Dim fichero As String
        Dim iAno, iMes, iDia, iNumArchivos As Integer
        Dim sFechaTmp As String
        Dim sFicheroFecha As String
        Dim sFechaTope As String
        Dim MyFolderbrowser As New FolderBrowserDialog
        Dim valor As FileIO.SearchOption

        iAno = My.Computer.Clock.LocalTime.Year
        iMes = My.Computer.Clock.LocalTime.Month
        iDia = My.Computer.Clock.LocalTime.Day

        'En fecha tenemos la fecha tope
        fecha = DateSerial(iAno, iMes, iDia - iDiasADejar)

        iAno = fecha.Year
        iMes = fecha.Month
        iDia = fecha.Day

        sFechaTope = String.Format("{0:0000}", iAno) & String.Format("{0:00}", iMes) & String.Format("{0:00}", iDia)

        Try
            ' Each subfolder is recursed into first, so its empty child folders are removed before
            ' it is tested itself.
            For Each subdirectorio In My.Computer.FileSystem.GetDirectories(sDirectorioABorrar, FileIO.SearchOption.SearchAllSubDirectories)
                BorrarRecorriendoDirectorios(subdirectorio, iDiasADejar)

                ' Counts the files kept anywhere under this subfolder; a count of zero means every
                ' file found was old enough to delete.
                iNumArchivos = 0

                For Each fichero In My.Computer.FileSystem.GetFiles(subdirectorio, FileIO.SearchOption.SearchAllSubDirectories, "*.*")
                    fecha = My.Computer.FileSystem.GetFileInfo(fichero).LastWriteTime

                    sFechaTmp = String.Format("{0:0000}", fecha.Year())
                    sMes = String.Format("{0:00}", fecha.Month())
                    sDia = String.Format("{0:00}", fecha.Day())

                    ' Year, month and day are zero-padded to a fixed width, so comparing the
                    ' strings matches date order. A file dated exactly on the cutoff is not less
                    ' than it and is kept.
                    sFicheroFecha = sFechaTmp & sMes & sDia
                    'Y miramos si el la mas antiquo el que vamos
                    '  a borrar sera el dia descartado. Por eso no miramos de borrar iguales.
                    If sFicheroFecha < sFechaTope Then
                        Try
                            My.Computer.FileSystem.DeleteFile(fichero)

                        Catch ex As Exception

                        End Try
                    Else
                        iNumArchivos = iNumArchivos + 1
                    End If


                Next
                If iNumArchivos = 0 Then
                    Try
                        ' ThrowIfDirectoryNonEmpty deletes the folder only when it is truly empty;
                        ' a file that failed to delete, or a leftover child folder, makes it throw
                        ' and the folder stays.
                        My.Computer.FileSystem.DeleteDirectory(subdirectorio, FileIO.DeleteDirectoryOption.ThrowIfDirectoryNonEmpty)

                    Catch ex As Exception

                    End Try
                Else


                End If
            Next
        Catch ex As Exception

        End Try

        Try

            ' This second pass applies the same cutoff to files directly in the given folder and
            ' below it.
            For Each fichero In My.Computer.FileSystem.GetFiles(sDirectorioABorrar, FileIO.SearchOption.SearchAllSubDirectories, "*.*")
                fecha = My.Computer.FileSystem.GetFileInfo(fichero).LastWriteTime

                sFechaTmp = String.Format("{0:0000}", fecha.Year())
                sMes = String.Format("{0:00}", fecha.Month())
                sDia = String.Format("{0:00}", fecha.Day())


                sFicheroFecha = sFechaTmp & sMes & sDia
                'Y miramos si el la mas antiquo el que vamos

                If sFicheroFecha < sFechaTope Then
                    Try
                        My.Computer.FileSystem.DeleteFile(fichero)

                    Catch ex As Exception

                    End Try

                Else
                    iNumArchivos = iNumArchivos + 1

                End If

            Next

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Runs the 20-day cleanup over a fixed list of folders. The first three are joined to
    ''' PathArchivos with no separator, so PathArchivos has to end with a backslash for them. The
    ''' tenis folder contains the Procesados, NoProcesados and log folders swept before it, so those
    ''' are processed again by that later call.
    ''' </summary>
    Public Sub EliminarArchivosAntiguosTenis()
        Dim sDirectorioABorrar As String

        sDirectorioABorrar = Mdl_Globales.PathArchivos & "Partido"
        BorrarRecorriendoDirectorios(sDirectorioABorrar, 20)

        sDirectorioABorrar = Mdl_Globales.PathArchivos & "PartidosCompe"
        BorrarRecorriendoDirectorios(sDirectorioABorrar, 20)

        sDirectorioABorrar = Mdl_Globales.PathArchivos & "Calendario"
        BorrarRecorriendoDirectorios(sDirectorioABorrar, 20)

        sDirectorioABorrar = "c:\drasara\tenis\Procesados"
        BorrarRecorriendoDirectorios(sDirectorioABorrar, 20)

        sDirectorioABorrar = "c:\drasara\tenis\NoProcesados"
        BorrarRecorriendoDirectorios(sDirectorioABorrar, 20)

        sDirectorioABorrar = "c:\drasara\tenis\log"
        BorrarRecorriendoDirectorios(sDirectorioABorrar, 20)

        sDirectorioABorrar = "c:\drasara\tenis"
        BorrarRecorriendoDirectorios(sDirectorioABorrar, 20)

        sDirectorioABorrar = "c:\drasara\elvitra\recibidos"
        BorrarRecorriendoDirectorios(sDirectorioABorrar, 20)

        sDirectorioABorrar = "c:\drasara\elvitra\procesados"
        BorrarRecorriendoDirectorios(sDirectorioABorrar, 20)

        sDirectorioABorrar = "c:\drasara\elvitra\stats"
        BorrarRecorriendoDirectorios(sDirectorioABorrar, 20)

    End Sub
    ''' <summary>
    ''' Applies the same 20-day cleanup to a single fixed folder.
    ''' </summary>
    Public Sub EliminarArchivosAntiguosGsm()
        Dim sDirectorioABorrar As String

        sDirectorioABorrar = "c:\drasara\perform"
        BorrarRecorriendoDirectorios(sDirectorioABorrar, 20)


    End Sub


    ''' <summary>
    ''' Windows paths ignore case, so this Procesados folder is the same one that
    ''' EliminarArchivosAntiguosTenis also cleans.
    ''' </summary>
    Public Sub EliminarArchivosAntiguosDeFutbol()
        Dim sDirectorioABorrar As String

        sDirectorioABorrar = "c:\drasara\elvitra\Procesados"
        BorrarRecorriendoDirectorios(sDirectorioABorrar, 20)

        sDirectorioABorrar = "c:\drasara\stats"
        BorrarRecorriendoDirectorios(sDirectorioABorrar, 20)

    End Sub



    ''' <summary>
    ''' When the server drive's base folder is missing, or the check throws, this switches
    ''' Unidad_Servidor to the local C: drive and sends a notice mail. Nothing here ever switches it
    ''' back, so every later path built from Unidad_Servidor points to C:.
    ''' </summary>
    Public Sub ComprobarSiUnidadServidorDisponible()
        Dim sDirectorio As String
        Dim sTema As String
        Dim sCuerpo As String
        Dim AttachmentPath As String

        sDirectorio = Unidad_Servidor & "\Drasara"

        Try
            If Not My.Computer.FileSystem.DirectoryExists(sDirectorio) Then
                Unidad_Servidor = "c:"
                Enviarcorreo("", "Importer de Resultados . Cambio de Unidad_Servidor", " Se ha cambiado el disco de trabajo a " & Unidad_Servidor & ". por estar inaccesible la anterior", TIPO_MAIL_1)
            End If
        Catch ex As Exception
            Unidad_Servidor = "c:"


            Enviarcorreo("", "Importer de Resultados . Cambio de Unidad_Servidor", " Se ha cambiado el disco de trabajo a " & Unidad_Servidor & ". por estar inaccesible la anterior", TIPO_MAIL_1)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the current UTC time as yyyy-MM-ddTHH:mm:ss into InicioCopia of the Seguridad row
    ''' whose FinCopia is "IMP-&lt;machine name&gt;-&lt;sThread&gt;", so machine PC1 and thread T2
    ''' use "IMP-PC1-T2". No row is created, so IniciarActividad must have run first; database
    ''' errors are ignored.
    ''' </summary>
    Public Sub ActualizarActividad(ByVal bdMySqlTmp As ADODB.Connection, ByVal sThread As String)

        Dim sInicio As String
        Dim sFin As String
        Dim sSQL As String

        ' UTC is read separately for each part, and the result has no time-zone suffix.
        sInicio = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year) & "-"
        sInicio = sInicio & String.Format("{0:00}", My.Computer.Clock.GmtTime.Month) & "-"
        sInicio = sInicio & String.Format("{0:00}", My.Computer.Clock.GmtTime.Day)
        sInicio = sInicio & "T"
        sInicio = sInicio & String.Format("{0:00}", My.Computer.Clock.GmtTime.Hour) & ":"
        sInicio = sInicio & String.Format("{0:00}", My.Computer.Clock.GmtTime.Minute) & ":"
        sInicio = sInicio & String.Format("{0:00}", My.Computer.Clock.GmtTime.Second)

        sFin = "IMP-" & My.Computer.Name & "-" & sThread

        sSQL = "UPDATE Seguridad SET InicioCopia = '" & sInicio & "'"
        ' Backslashes and single quotes in the key are doubled, so a name such as O'x becomes O''x
        ' inside the quoted literal.
        sSQL = sSQL & " WHERE FinCopia = '" & Replace(Replace(sFin, "\", "\\"), "'", "''") & "'"

        Try
            bdMySqlTmp.Execute(sSQL)

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Finds the Seguridad row keyed by "IMP-&lt;machine name&gt;-&lt;sThread&gt;" or adds it when
    ''' none exists, then stamps InicioCopia with the current UTC time and saves it; when several
    ''' rows match, only the first one is changed. Any error is swallowed.
    ''' </summary>
    Public Sub IniciarActividad(ByVal bdMySqlTmp As ADODB.Connection, ByVal sThread As String)
        Dim sInicio As String
        Dim sFin As String
        Dim sSQL As String
        Dim rsTmp As ADODB.Recordset

        sInicio = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year) & "-"
        sInicio = sInicio & String.Format("{0:00}", My.Computer.Clock.GmtTime.Month) & "-"
        sInicio = sInicio & String.Format("{0:00}", My.Computer.Clock.GmtTime.Day)
        sInicio = sInicio & "T"
        sInicio = sInicio & String.Format("{0:00}", My.Computer.Clock.GmtTime.Hour) & ":"
        sInicio = sInicio & String.Format("{0:00}", My.Computer.Clock.GmtTime.Minute) & ":"
        sInicio = sInicio & String.Format("{0:00}", My.Computer.Clock.GmtTime.Second)

        sFin = "IMP-" & My.Computer.Name & "-" & sThread
        Try

            sSQL = "SELECT * FROM Seguridad WHERE FinCopia = '" & Replace(Replace(sFin, "\", "\\"), "'", "''") & "'"

            rsTmp = New ADODB.Recordset
            ' A dynamic cursor with optimistic locking is opened so the row can be added or edited
            ' and then saved with Update.
            rsTmp.Open(sSQL, bdMySqlTmp, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' EOF straight after opening means no row matched, so a new row is created with its
            ' key set before the time is written.
            If rsTmp.EOF Then
                rsTmp.AddNew()
                rsTmp.Fields("FinCopia").Value = sFin
            End If
            rsTmp.Fields("InicioCopia").Value = sInicio

            rsTmp.Update()
            rsTmp.Close()
            rsTmp = Nothing

        Catch ex As Exception

        End Try

    End Sub

End Module
