''' <summary>
''' Shared helpers for the rest of the program. They look up the environment: a user level taken
''' from a marker file, the user and machine names, and fixed drive letters. They also join paths,
''' build and empty folder trees, escape XML special characters, append timed lines to a log file
''' and build date strings from the local or GMT clock. The loader routines all follow one sequence:
''' build an SQL string, fill a DataTable through an OdbcDataAdapter, clear the target control, then
''' add one ELista per row. If the adapter fails, a message box is shown and the routine returns
''' before the clear, so the control keeps its previous items.
''' </summary>
Module Mdl_Comunes

    ''' <summary>
    ''' Returns USUARIO_NIVEL_DESARROLLADOR (100) only when the marker file exists. Otherwise it
    ''' returns 0, which matches none of the level values in Mdl_Globales (100, 99, 1).
    ''' </summary>
    Public Function Get_Nivel_Usuario() As Integer
        Dim resul As Integer = 0

        If My.Computer.FileSystem.FileExists("c:\drasara\config\desarrollo.txt") = True Then
            resul = USUARIO_NIVEL_DESARROLLADOR
        End If
        Return resul
    End Function

    ''' <summary>
    ''' Always returns "C:" with no trailing backslash, so any path joined to it must begin with "\"
    ''' as DIRECTORIO_LOG and DIR_CONFIG do.
    ''' </summary>
    Public Function Sacar_Unidad_Servidor() As String
        Dim sDiscoBase As String
        sDiscoBase = "C:"
        Sacar_Unidad_Servidor = sDiscoBase
    End Function

    Public Function Leer_Nombre_Usuario() As String
        Dim nom_usuario As String
        Dim i As Short

        nom_usuario = My.User.Name
        i = InStrRev(nom_usuario, "\")
        If i <> 0 Then
            Leer_Nombre_Usuario = Mid(nom_usuario, i + 1)
        Else
            Leer_Nombre_Usuario = nom_usuario
        End If
    End Function

    Public Function Leer_Nombre_Maquina() As String
        ' Any exception while reading the computer name yields "" instead of reaching the caller.
        Try
            Leer_Nombre_Maquina = My.Computer.Name
        Catch ex As Exception
            Leer_Nombre_Maquina = ""
        End Try
    End Function

    Public Function AnadirBarraADirectorio(ByVal szDir As String) As String

        ' Only the last character is tested, so "C:\Data" becomes "C:\Data\" and "C:\Data\" is
        ' unchanged. szDir must not be empty: Len gives 0, and Mid with a start of 0 raises
        ' ArgumentException.
        If Mid(szDir, Len(szDir), 1) <> "\" Then
            'No tiene \ al final: añadir una:
            AnadirBarraADirectorio = szDir & "\"
        Else
            AnadirBarraADirectorio = szDir
        End If

    End Function
    ''' <summary>
    ''' Makes five passes, one each for &amp;, &lt;, &gt;, ' and ". Each pass copies the text
    ''' between matches and puts the entity in place of the character, and the next pass works on
    ''' that pass's output.
    ''' </summary>
    Public Function FormatearCaracteresRaros(ByVal sTexto As String) As String
        Dim sNuevoTexto As String = ""
        Dim sTextoTmp As String = sTexto
        ' These are Short, so a special character past position 32767 makes the InStr result
        ' overflow on assignment.
        Dim iPos, iDesde As Short


        iDesde = 1

        ' "&" must be escaped first. If it were escaped later, it would turn the "&" of "&lt;"
        ' into "&amp;lt;". Example: "a<b & 'c'" becomes "a&lt;b &amp; &apos;c&apos;".
        iPos = InStr(sTexto, "&")
        ' InStr returns 0 when no further match exists, and 0 converts to False, which ends the
        ' loop. sTexto and sTextoTmp are still equal here.
        Do While iPos
            ' The length iPos - iDesde can be 0 for adjacent matches. For example, "a&&b" copies
            ' "a", then "", then the tail "b", giving "a&amp;&amp;b".
            sNuevoTexto = sNuevoTexto & Mid(sTextoTmp, iDesde, iPos - iDesde) & "&amp;"
            iDesde = iPos + 1
            iPos = InStr(iPos + 1, sTextoTmp, "&")
        Loop
        ' Appends the text after the last match, or the whole string when the character never
        ' occurs.
        sNuevoTexto = sNuevoTexto & Mid(sTextoTmp, iDesde)
        ' Resets the buffer and start position so the next pass scans this pass's output from its
        ' first character.
        sTextoTmp = sNuevoTexto
        sNuevoTexto = ""
        iDesde = 1


        ' The entities added by any pass contain none of the characters searched by the later
        ' passes, so each original character is escaped exactly once.
        iPos = InStr(sTextoTmp, "<")
        Do While iPos
            sNuevoTexto = sNuevoTexto & Mid(sTextoTmp, iDesde, iPos - iDesde) & "&lt;"
            iDesde = iPos + 1
            iPos = InStr(iPos + 1, sTextoTmp, "<")
        Loop
        sNuevoTexto = sNuevoTexto & Mid(sTextoTmp, iDesde)
        sTextoTmp = sNuevoTexto
        sNuevoTexto = ""
        iDesde = 1


        iPos = InStr(sTextoTmp, ">")
        Do While iPos
            sNuevoTexto = sNuevoTexto & Mid(sTextoTmp, iDesde, iPos - iDesde) & "&gt;"
            iDesde = iPos + 1
            iPos = InStr(iPos + 1, sTextoTmp, ">")
        Loop
        sNuevoTexto = sNuevoTexto & Mid(sTextoTmp, iDesde)
        sTextoTmp = sNuevoTexto
        sNuevoTexto = ""
        iDesde = 1

        iPos = InStr(sTextoTmp, "'")
        Do While iPos
            sNuevoTexto = sNuevoTexto & Mid(sTextoTmp, iDesde, iPos - iDesde) & "&apos;"
            iDesde = iPos + 1
            iPos = InStr(iPos + 1, sTextoTmp, "'")
        Loop
        sNuevoTexto = sNuevoTexto & Mid(sTextoTmp, iDesde)
        sTextoTmp = sNuevoTexto
        sNuevoTexto = ""
        iDesde = 1

        iPos = InStr(sTextoTmp, """")
        Do While iPos
            sNuevoTexto = sNuevoTexto & Mid(sTextoTmp, iDesde, iPos - iDesde) & "&quot;"
            iDesde = iPos + 1
            iPos = InStr(iPos + 1, sTextoTmp, """")
        Loop
        ' The result of the last pass is returned directly, without being copied back to
        ' sTextoTmp.
        sNuevoTexto = sNuevoTexto & Mid(sTextoTmp, iDesde)


        FormatearCaracteresRaros = sNuevoTexto
    End Function
    ''' <summary>
    ''' Opens the file in Append mode, which creates it if absent, writes one line and closes it. It
    ''' uses the fixed file number 1, so that number must not be open elsewhere at the time. Every
    ''' error is swallowed and that line is lost.
    ''' </summary>
    Public Sub WriteLog(ByVal sFicheroLog As String, ByVal Texto As String)
        Dim tim
        Try
            ' tim is untyped and holds a Date whose date part is empty. When Trim turns it into
            ' text, only the time appears before the ": " separator.
            tim = TimeOfDay
            FileOpen(1, sFicheroLog, OpenMode.Append)
            PrintLine(1, Trim(tim) & ": " & Texto)
            FileClose(1)
        Catch ex As Exception
        End Try
    End Sub

    Public Function GetHora() As String
        ' Each part is padded to two digits, so 9:05:03 gives "09_05_03".
        Dim Hora As String = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "_" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
        GetHora = Hora
    End Function
    Public Sub CrearDirectoriosNecesarios(ByVal sDiscoBase As String, ByVal szDir As String)
        Dim listadoDirectorios() As String
        Dim strParcialDestino As String

        Dim iContador As Short

        ' Empty segments from leading, trailing or doubled backslashes are skipped. Example:
        ' ("C:", "\Drasara\Log\") creates C:\Drasara, then C:\Drasara\Log. Levels that already
        ' exist are left as they are.
        listadoDirectorios = Split(szDir, "\")

        ' The drive is given a trailing backslash before the first segment is joined, so both "C:"
        ' and "C:\" work.
        If Mid(sDiscoBase, Len(sDiscoBase), 1) <> "\" Then
            'No tiene \ al final: añadir una:
            strParcialDestino = sDiscoBase & "\"
        Else
            strParcialDestino = sDiscoBase
        End If

        For iContador = 0 To listadoDirectorios.Length - 1
            ' Blank and whitespace-only segments are skipped, but a non-blank segment is joined as
            ' it is, without trimming.
            If Trim(listadoDirectorios(iContador)) <> "" Then
                strParcialDestino = strParcialDestino & listadoDirectorios(iContador)
                ' Both branches append "\" so the next segment is joined after a separator. Errors
                ' from CreateDirectory are not caught and reach the caller.
                If Not My.Computer.FileSystem.DirectoryExists(strParcialDestino) Then
                    My.Computer.FileSystem.CreateDirectory(strParcialDestino)
                    strParcialDestino = strParcialDestino & "\"
                Else
                    strParcialDestino = strParcialDestino & "\"
                End If
            End If
        Next iContador


    End Sub
    ''' <summary>
    ''' Returns the fixed lower-case drive "c:" with no trailing backslash.
    ''' </summary>
    Public Function Sacar_Disco_Trabajo(ByVal sMaquina As String) As String
        Dim sDiscoBase As String

        sDiscoBase = "c:"

        Sacar_Disco_Trabajo = sDiscoBase
    End Function

    ''' <summary>
    ''' Removes all files and subfolders under sDirectorioABorrar but never deletes the folder
    ''' itself.
    ''' </summary>
    Public Sub BorrarRecorriendoDirectorios(ByVal sDirectorioABorrar As String)
        'Primero vamos a recorrer todo el arbol y borrarlo

        Dim sDirInicio As String
        Dim fsbFCarpeta As New FolderBrowserDialog

        Try
            'Recorrer de abajo a arriba
            Dim colDirs = My.Computer.FileSystem.GetDirectories(sDirectorioABorrar, FileIO.SearchOption.SearchAllSubDirectories)
            ' Every descendant folder is listed, then handled from the last entry to the first.
            ' Deletion uses ThrowIfDirectoryNonEmpty, so a folder that still holds anything is
            ' kept and its error is ignored.
            For iDir As Integer = colDirs.Count - 1 To 0 Step -1
                sDirInicio = colDirs(iDir)
                Dim sSubDir As String


                ' The recursive search also deletes files in deeper folders. Each failed deletion
                ' is ignored and the loop continues.
                For Each sSubDir In My.Computer.FileSystem.GetFiles(sDirInicio, FileIO.SearchOption.SearchAllSubDirectories, "*.*")
                    Try
                        'Borrar este fichero
                        My.Computer.FileSystem.DeleteFile(sSubDir)
                    Catch ex As Exception
                        'esto no debe pasar: por si acaso
                    End Try

                Next
                Try
                    'Borrar directorio
                    My.Computer.FileSystem.DeleteDirectory(sDirInicio, FileIO.DeleteDirectoryOption.ThrowIfDirectoryNonEmpty)
                Catch ex As Exception
                    'esto no debe pasar: por si acaso
                End Try
            Next
        Catch ex As Exception
        End Try
        Dim sDirFich As String
        Try
            ' This second pass catches files left under the root, including those directly in it,
            ' which the per-folder loop never visits. A missing root makes the listing fail and
            ' ends this pass silently, like the outer Catch above.
            For Each sDirFich In My.Computer.FileSystem.GetFiles(sDirectorioABorrar, FileIO.SearchOption.SearchAllSubDirectories, "*.*")
                Try
                    'Borrar el fichero
                    My.Computer.FileSystem.DeleteFile(sDirFich)
                Catch ex As Exception
                    'esto no debe pasar: por si acaso
                End Try

            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lists each machine name found in Envios_Envios with HoraEnvio after midnight 15 days ago, in
    ''' name order. Every item gets id 0 and an empty key.
    ''' </summary>
    Public Sub CargarMaquinasChkLst(ByVal odbcMySqlTmp As Odbc.OdbcConnection, ByVal ChkLst As CheckedListBox, ByVal sCond As String)
        Dim sSql As String
        Dim dtCargaMaquinas As DataTable
        Dim Fila As Short
        'Cargar las MAQUINAS en el chklst correspondiente
        Dim sFechaDesde As String = GetFechaSumandoDias(-15)


        Try
            ' The bound is GetFechaSumandoDias(-15), text shaped like "yyyy-mm-dd:00:00:00",
            ' compared with HoraEnvio by the database.
            sSql = "SELECT DISTINCT Maquina FROM Envios_Envios WHERE HoraEnvio > ' " & sFechaDesde & "'"

            sSql = sSql & " ORDER BY Maquina"

            dtCargaMaquinas = New DataTable

            Try
                Dim da1 As New Odbc.OdbcDataAdapter(sSql, odbcMySqlTmp)
                da1.Fill(dtCargaMaquinas)
                da1.Dispose()
            Catch ex As Exception
                MsgBox("CargarMaquinasChkLst,Error accediendo Base de datos, no se pueed sacar lista de maquinas. " & ex.ToString, MsgBoxStyle.Critical, "Atención")
                ' Writes to the global FicheroLog, which must already hold a path; otherwise
                ' WriteLog swallows the failure.
                WriteLog(FicheroLog, "CargarMaquinasChkLst: " & ex.ToString)
                Exit Sub
            End Try

            ChkLst.Items.Clear()
            For Fila = 0 To dtCargaMaquinas.Rows.Count - 1
                ' Trim turns the cell value into text before it becomes the item's display name.
                ChkLst.Items.Add(New ELista(Trim(dtCargaMaquinas.Rows(Fila).Item("Maquina")), 0, ""))
            Next

            dtCargaMaquinas = Nothing
        Catch ex As Exception
            MsgBox("Error accediendo Base de datos, no se puee sacar lista de maquinas. " & ex.ToString, MsgBoxStyle.Critical, "Atención")

        End Try


    End Sub
    ''' <summary>
    ''' Each item carries the client name, idCliente and idTipoEnvio as text.
    ''' </summary>
    Public Sub CargarClientes(ByVal odbcMySqlTmp As Odbc.OdbcConnection, ByVal ChkLst As CheckedListBox, ByVal sCond As String)
        Dim sSql As String
        Dim dtCargaClientes As DataTable
        Dim Fila As Short
        'Cargar los CLIENTES en el chklst correspondiente


        sSql = "SELECT idCliente, nbCliente, idTipoEnvio FROM Clientes WHERE idTipoEnvio <> 3"
        ' sCond is appended verbatim after AND, so it must be a complete SQL condition on this
        ' table's columns. An empty string adds nothing.
        If sCond <> "" Then
            sSql = sSql & " AND  " & sCond
        End If

        sSql = sSql & " ORDER BY nbCliente"


        Try
            dtCargaClientes = New DataTable

            Try
                Dim da1 As New Odbc.OdbcDataAdapter(sSql, odbcMySqlTmp)
                da1.Fill(dtCargaClientes)
                da1.Dispose()
            Catch ex As Exception
                MsgBox("CargarClientes,Error accediendo Base de datos, no se puee sacar lista de Clientes Master. " & ex.ToString, MsgBoxStyle.Critical, "Atención")
                Exit Sub
            End Try

            ChkLst.Items.Clear()
            For Fila = 0 To dtCargaClientes.Rows.Count - 1
                'No los del tipos envio 3 que son los visualizados por la Web   

                ChkLst.Items.Add(New ELista(Trim(dtCargaClientes.Rows(Fila).Item("nbCliente")), dtCargaClientes.Rows(Fila).Item("idCliente"), Trim(dtCargaClientes.Rows(Fila).Item("idTipoEnvio"))))
            Next


            dtCargaClientes = Nothing
        Catch ex As Exception
            MsgBox("Error accediendo Base de datos, no se puee sacar lista de clientes. " & ex.ToString, MsgBoxStyle.Critical, "Atención")

        End Try


    End Sub
    ''' <summary>
    ''' Unlike the machine and client loaders, this one has no outer Try, so an error while adding
    ''' rows reaches the caller.
    ''' </summary>
    Public Sub CargarProductos(ByVal odbcMySqlTmp As Odbc.OdbcConnection, ByVal ChkLst As CheckedListBox, ByVal sCond As String)
        Dim sSql As String
        Dim tblDeportes As DataTable
        Dim Fila As Short
        'Cargar los productos en el chklst correspondiente

        sSql = "SELECT nbProducto, siglasProducto FROM Productos WHERE idTipoProducto < 7 AND chkVisible = 1"
        If sCond <> "" Then
            sSql = sSql & " AND  " & sCond
        End If

        sSql = sSql & " ORDER BY siglasProducto"
        tblDeportes = New DataTable

        Try
            Dim da1 As New Odbc.OdbcDataAdapter(sSql, odbcMySqlTmp)
            da1.Fill(tblDeportes)
            da1.Dispose()
        Catch ex As Exception
            MsgBox("CargarProductos, Error accediendo Base de datos, no se puee sacar lista de PRODUCTOS. " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End Try

        ChkLst.Items.Clear()


        For Fila = 0 To tblDeportes.Rows.Count - 1
            ' The display text joins the code and name, for example "AB-Name", and the key is the
            ' code alone.
            ChkLst.Items.Add(New ELista(Trim(tblDeportes.Rows(Fila).Item("siglasProducto")) & "-" & Trim(tblDeportes.Rows(Fila).Item("nbProducto")), 0, Trim(tblDeportes.Rows(Fila).Item("siglasProducto"))))
        Next


        tblDeportes = Nothing


    End Sub

    Public Sub CargarCompeticiones(ByVal odbcMySqlTmp As Odbc.OdbcConnection, ByVal ChkLst As CheckedListBox, ByVal sCond As String)
        Dim sSql As String
        Dim dtCargaCompe As DataTable
        Dim Fila As Short
        sSql = "SELECT nbCompe, idCompe FROM Competiciones WHERE idEstado = 0"
        ' Uses the same optional extra condition as CargarClientes.
        If sCond <> "" Then
            sSql = sSql & " AND  " & sCond
        End If
        sSql = sSql & " ORDER BY nbCompe"
        dtCargaCompe = New DataTable

        Try
            Dim da1 As New Odbc.OdbcDataAdapter(sSql, odbcMySqlTmp)
            da1.Fill(dtCargaCompe)
            da1.Dispose()
        Catch ex As Exception
            MsgBox("CargarCompeticiones, Error accediendo Base de datos, no se puee sacar lista de Competiciones. " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End Try

        ChkLst.Items.Clear()
        For Fila = 0 To dtCargaCompe.Rows.Count - 1
            ' The key is idCompe padded to at least five digits, so 42 becomes "00042" and longer
            ' ids keep all their digits.
            ChkLst.Items.Add(New ELista(Trim(dtCargaCompe.Rows(Fila).Item("nbCompe")), dtCargaCompe.Rows(Fila).Item("idCompe"), String.Format("{0:00000}", dtCargaCompe.Rows(Fila).Item("idCompe"))))
        Next


        dtCargaCompe = Nothing


    End Sub
    Public Sub CargarDeportes(ByVal odbcMySqlTmp As Odbc.OdbcConnection, ByVal cb1 As ComboBox)
        Dim sSql As String
        Dim dtCargaDeportes As DataTable
        Dim Fila As Short
        ' SELECT * must return the idConcepto and nbConcepto columns read below.
        sSql = "SELECT * FROM Conceptos  WHERE idTipo = 4 ORDER BY nbConcepto"

        dtCargaDeportes = New DataTable

        Try
            Dim da1 As New Odbc.OdbcDataAdapter(sSql, odbcMySqlTmp)
            da1.Fill(dtCargaDeportes)
            da1.Dispose()
        Catch ex As Exception
            MsgBox("CargarDeportes, Error accediendo Base de datos, no se puee sacar lista de Deportes. " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End Try

        cb1.Items.Clear()
        For Fila = 0 To dtCargaDeportes.Rows.Count - 1
            cb1.Items.Add(New ELista(Trim(dtCargaDeportes.Rows(Fila).Item("nbConcepto")), dtCargaDeportes.Rows(Fila).Item("idConcepto"), ""))
        Next


        dtCargaDeportes = Nothing


    End Sub

    Public Sub CargarClientesMaster(ByVal odbcMySqlTmp As Odbc.OdbcConnection, ByVal cb1 As ComboBox)
        Dim sSql As String
        Dim dtCargaCM As DataTable
        Dim Fila As Short
        ' Fills a ComboBox with every client master, with nothing filtered, each item holding its
        ' name and idClienteMaster.
        sSql = "SELECT idClienteMaster, nbClienteMaster FROM ClientesMaster ORDER BY nbClienteMaster"

        dtCargaCM = New DataTable

        Try
            Dim da1 As New Odbc.OdbcDataAdapter(sSql, odbcMySqlTmp)
            da1.Fill(dtCargaCM)
            da1.Dispose()
        Catch ex As Exception
            MsgBox("CargarClientesMaster, Error accediendo Base de datos, no se puee sacar lista de Deportes. " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End Try

        cb1.Items.Clear()
        For Fila = 0 To dtCargaCM.Rows.Count - 1
            cb1.Items.Add(New ELista(Trim(dtCargaCM.Rows(Fila).Item("nbClienteMaster")), dtCargaCM.Rows(Fila).Item("idClienteMaster"), ""))
        Next


        dtCargaCM = Nothing


    End Sub




    ''' <summary>
    ''' Returns midnight of today moved by iDias days, so a negative value goes back. For example,
    ''' -15 gives midnight 15 days earlier, written as yyyy-mm-dd:00:00:00 with a colon between date
    ''' and time.
    ''' </summary>
    Public Function GetFechaSumandoDias(ByVal iDias As Short) As String
        Dim iAno, iMes, iDia, iHora, iMinuto, iSegundo As Short
        Dim dtFechaHoy As DateTime
        Dim sCadenaFecha As String

        iAno = My.Computer.Clock.LocalTime.Year
        iMes = My.Computer.Clock.LocalTime.Month
        iDia = My.Computer.Clock.LocalTime.Day
        ' Building the date from year, month and day alone drops the current time, so the result
        ' is always at 00:00:00.
        dtFechaHoy = New DateTime(iAno, iMes, iDia, 0, 0, 0)

        dtFechaHoy = dtFechaHoy.AddDays(iDias)
        ' The value is already local time, so the hour stays 00:00:00.
        iAno = dtFechaHoy.Year
        iMes = dtFechaHoy.Month
        iDia = dtFechaHoy.Day
        iHora = dtFechaHoy.Hour
        iMinuto = dtFechaHoy.Minute
        iSegundo = dtFechaHoy.Second


        ' Year, month and day are padded to 4, 2 and 2 digits, joined by "-".
        sCadenaFecha = String.Format("{0:0000}", iAno) & "-" & String.Format("{0:00}", iMes) & "-" & String.Format("{0:00}", iDia)
        sCadenaFecha = sCadenaFecha & ":" & String.Format("{0:00}", iHora) & ":" & String.Format("{0:00}", iMinuto) & ":" & String.Format("{0:00}", iSegundo)


        GetFechaSumandoDias = sCadenaFecha

    End Function

    Public Function GetFechaHoy_yyyy_mm_dd_hh_mm_ss(ByVal TimeType As String) As Object
        ' "Z", "U" and "G" give GMT as yyyy-mm-ddThh:mm:ssZ. Any other value, including "", gives
        ' local time in the same layout without the Z. The string is returned typed as Object.
        Select Case TimeType
            Case "Z", "U", "G" 'Si es hora Zulu o GMT: "Z", "U" o "G" la pasamos en GMT
                Dim dtGmt As Date = My.Computer.Clock.GmtTime
                GetFechaHoy_yyyy_mm_dd_hh_mm_ss = String.Format("{0:0000}", dtGmt.Year) & "-" & String.Format("{0:00}", dtGmt.Month) & "-" & String.Format("{0:00}", dtGmt.Day) & "T" & String.Format("{0:00}", dtGmt.Hour) & ":" & String.Format("{0:00}", dtGmt.Minute) & ":" & String.Format("{0:00}", dtGmt.Second) & "Z"
            Case Else 'Si es hora Local la pasamos sin caracteres de la zona
                Dim dtLocal As Date = My.Computer.Clock.LocalTime
                GetFechaHoy_yyyy_mm_dd_hh_mm_ss = String.Format("{0:0000}", dtLocal.Year) & "-" & String.Format("{0:00}", dtLocal.Month) & "-" & String.Format("{0:00}", dtLocal.Day) & "T" & String.Format("{0:00}", dtLocal.Hour) & ":" & String.Format("{0:00}", dtLocal.Minute) & ":" & String.Format("{0:00}", dtLocal.Second)
        End Select
    End Function

End Module
