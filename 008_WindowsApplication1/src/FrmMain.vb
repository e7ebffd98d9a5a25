' Main menu form for the import tool. On first paint it fills the shared working state (base
' drive, machine and user names, user level, work mode), opens the shared MySQL connection,
' creates the local folder tree and loads the database configuration; on close it closes that
' connection. Many buttons set the shared iFormatoProcedencia code and then show a modal list or
' import dialog, so the code is already in place when the dialog opens. Other handlers copy a
' competition's database files to a new code, pull player rows from MySQL, or run cleanup
' routines. Load runs before the first Paint and resets the one-shot flag that Paint relies on.
Option Explicit On

Imports MySQLDriverCS
Imports System.IO


Public Class FrmMain

    Private folderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Private openFileDialog1 As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' One-shot guard for the initialisation in FrmMain_Paint; Load sets it False and the first
    ''' Paint sets it True, so later repaints skip the setup.
    ''' </summary>
    Dim bActivated As Boolean

    ''' <summary>
    ''' Startup work lives here, not in Load, so the form is already visible when the user-level
    ''' check may open the FrmModo dialog. DiscoBase must be set before CrearDirectorios and the
    ''' database open, which both build paths from it.
    ''' </summary>
    Private Sub FrmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        If bActivated = True Then Exit Sub

        bActivated = True

        DiscoBase = "c:"

        Maquina = Leer_Nombre_Maquina()

        iModoTrabajo = 2

        Usuario_Win = Leer_Nombre_Usuario()

        Nivel_Usuario = Get_Nivel_Usuario()

        ' Level 99 gets the FrmModo dialog; every other level is held to work mode 2.
        If Nivel_Usuario = 99 Then
            Nivel_Usuario = 99
            Dim Fr As New FrmModo
            Fr.ShowDialog()
            Fr = Nothing
        Else
            iModoTrabajo = 2     'Asi los usuarios que vemos ordenadores
        End If

        ' Opens the shared MySQL connection and points bdMySQL_OPTAES at the same object, so both
        ' names share one connection that FormClosed closes once.
        bdADO = New ADOconnection
        ' Versión nueva de MYSQL 
        bdMySQL = bdADO.OpenDatabase(DiscoBase, "", "optaesp_allsports", BdEstaEnServidor.viendoElBosque)
        bdMySQL_OPTAES = bdMySQL


        If iModoTrabajo = 2 Then
            DiscoBase = "c:"
        Else
            DiscoBase = "c:"
        End If

        CrearDirectorios()

        'Coger la configuracion de bases de datos.
        OMO_Sacar_Configuracion()

        If iModoTrabajo = 2 Then
        End If

    End Sub


    ''' <summary>
    ''' Any exception from Close is swallowed, including the case where bdMySQL was never opened
    ''' because Paint never ran.
    ''' </summary>
    Private Sub FrmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try

            bdMySQL.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs before the first Paint, so the values set here (flag, date, user id, sport code) are
    ''' ready when Paint does the setup.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim sParametros As String
        Dim sParamsTodos() As String
        Dim sValores() As String
        Dim iVuelta As Short

        CenterToScreen()
        Top = 0
        bActivated = False
        iFormatoProcedencia = 0

        ' Builds today's date as yyyyMMdd with zero padding, so month 3 and day 5 become "03" and
        ' "05".
        sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        'El valor por defecto
        Nid_Usuario = 0
        ' InStr returns the match position, so any position above zero counts as True and sets the
        ' id to 99 when the Windows account name contains the fixed text.
        If InStr(UCase(My.User.Name), "JDOE") Then
            Nid_Usuario = 99
        End If
        'Busco Parametros de Usuario
        sParametros = Command()
        If Trim(sParametros) <> "" Then
            'Hay paraámetros 
            sParamsTodos = Split(sParametros, "&")
            For iVuelta = 1 To UBound(sParamsTodos)
                ' Each piece read is expected as NAME=value; the key match is case-insensitive
                ' because of UCase.
                sValores = Split(sParamsTodos(iVuelta), "=")
                Select Case UCase(sValores(0))
                    Case "IDUSER"
                        Nid_Usuario = Trim(sValores(1))
                End Select
            Next
        End If

        CodigoDeporte = 1
    End Sub

    ''' <summary>
    ''' On OK it stores the chosen folder and the template format in the shared globals before
    ''' opening the import dialog; Cancel leaves both unchanged and opens nothing.
    ''' </summary>
    Private Sub BrowseFoldersButton_Click_1(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim FrmT As FrmImportar
        Dim folderBrowserDialog1 As New System.Windows.Forms.FolderBrowserDialog
        ' Set the help text description for the FolderBrowserDialog.
        folderBrowserDialog1.Description = _
            "Selecciona la carpeta donde estan los archivos."

        folderBrowserDialog1.RootFolder = Environment.SpecialFolder.MyComputer

        folderBrowserDialog1.SelectedPath = "c:\drasara\elvitra"
        folderBrowserDialog1.ShowNewFolderButton = False

        ' Show the FolderBrowserDialog.
        Dim result As DialogResult = folderBrowserDialog1.ShowDialog()
        If result = DialogResult.OK Then
            DirectorioImportar = folderBrowserDialog1.SelectedPath
            iFormatoProcedencia = FORMATO_IMPORTAR_PLANTILLAS

            FrmT = New FrmImportar
            FrmT.ShowDialog()
            FrmT = Nothing

        End If

    End Sub

    Private Sub BtnCalandarios_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCalandarios.Click
        Dim FrmT As FrmLst
        Dim folderBrowserDialog1 As New System.Windows.Forms.FolderBrowserDialog

        ' The format code is set before the list dialog is created and shown modally, so the value
        ' is in place for the whole life of the dialog.
        iFormatoProcedencia = FORMATO_CALENDARIOS
        FrmT = New FrmLst

        FrmT.ShowDialog()
        FrmT = Nothing

    End Sub


    ''' <summary>
    ''' Each folder is checked and created only when missing, so calling this again is harmless. It
    ''' depends on DiscoBase being set first.
    ''' </summary>
    Public Sub CrearDirectorios()
        If My.Computer.FileSystem.DirectoryExists("" & DiscoBase & "\Drasara\Log") = False Then _
            My.Computer.FileSystem.CreateDirectory("" & DiscoBase & "\Drasara\Log")
        If My.Computer.FileSystem.DirectoryExists("" & DiscoBase & "\Drasara\Elvitra") = False Then _
            My.Computer.FileSystem.CreateDirectory("" & DiscoBase & "\Drasara\Elvitra")
        If My.Computer.FileSystem.DirectoryExists("" & DiscoBase & "\Drasara\Elvitra\Procesados") = False Then _
            My.Computer.FileSystem.CreateDirectory("" & DiscoBase & "\Drasara\Elvitra\Procesados")
        If My.Computer.FileSystem.DirectoryExists("" & DiscoBase & "\Drasara\Elvitra\Procesados\F24") = False Then _
            My.Computer.FileSystem.CreateDirectory("" & DiscoBase & "\Drasara\Elvitra\Procesados\F24")
        If My.Computer.FileSystem.DirectoryExists("" & DiscoBase & "\Drasara\Elvitra\Procesados\F07") = False Then _
            My.Computer.FileSystem.CreateDirectory("" & DiscoBase & "\Drasara\Elvitra\Procesados\F07")
        If My.Computer.FileSystem.DirectoryExists("" & DiscoBase & "\Drasara\Elvitra\Procesados\F31") = False Then _
            My.Computer.FileSystem.CreateDirectory("" & DiscoBase & "\Drasara\Elvitra\Procesados\F31")
    End Sub


    Private Sub BtnFichas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnFichas.Click
        Dim FrmT As FrmLst

        iFormatoProcedencia = FORMATO_FICHAS
        FrmT = New FrmLst

        FrmT.ShowDialog()
        FrmT = Nothing

    End Sub


    ''' <summary>
    ''' The confirmation defaults to No (DefaultButton2), so pressing Enter cancels.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim iResp As Integer

        iResp = MsgBox("ESTE PROCESO SOLO  SIRVE PARA PODER SUMAR PARTIDOS PARA LAS ANTIGUAS ESTADISTICAS DE MIRARIX. SOLO UTIL EN LA OFICINA Y CONECTADO AL SERVIDOR" & vbCr & vbCr & "¿ DESEAS IMPORTARLO AHORA ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2)
        If iResp = vbNo Then Exit Sub

        ' Both values are cleared before CargarConfiguracion, so any non-empty value afterwards
        ' came from the configuration file.
        F24URL = ""
        ProgramParser = ""

        'Cargar el archivo de configuración
        CargarConfiguracion()

        'Si no existe el parámetro de donde está cual es la URL
        If F24URL = "" Then
            'Solicitar que se escriba y se pasa al XML, si es OK se continua sino se detiene el proceso
            F24URL = InputBox("Type the URL where the F24 XML file are", "F24 URL", "")
            ' An empty URL stops the whole process, while an empty parser path further down only
            ' skips saving and carries on.
            If F24URL <> "" Then
                'Salvar el parámetro en la configuración
                SalvarParametroConfiguracion(DiscoBase & "\Drasara\Config\OPT_CNF_00001.Xml", "F24", "F24URL", F24URL)
            Else
                MsgBox("Without URL for F24 files is not possible to continue.", vbCritical, "")
                Exit Sub
            End If
        End If

        'Si no hay aun ruta y nombre del programa parser, se pide, sino se continua.
        If ProgramParser = "" Then
            ProgramParser = InputBox("Type the complete path where reside the program parser for F24 files", "Program parser path", "")
            If ProgramParser <> "" Then
                'Salvar el parámetro en la configuración
                SalvarParametroConfiguracion(DiscoBase & "\Drasara\Config\OPT_CNF_00001.Xml", "F24", "PROGRAM", ProgramParser)
            End If
        End If

        If CommandLineModel = "" Then
            ' Default command-line template. dbpath and xmlpath are placeholders.
            CommandLineModel = "--database=""dbpath"" --feed=""xmlpath"""
        End If

        Dim Fr As FrmConfiguracion
        Dim FrmT As FrmLst

        ' The configuration dialog is shown first and the list dialog only after it closes, both
        ' with the FORMATO_COMPLETOS code set.
        iFormatoProcedencia = FORMATO_COMPLETOS
        Fr = New FrmConfiguracion

        Fr.ShowDialog()
        Fr = Nothing

        FrmT = New FrmLst

        FrmT.ShowDialog()
        FrmT = Nothing


    End Sub


    Private Sub BtnMover_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnMover.Click
        Dim DirectorioOrigen As String
        Dim DirectorioDestino As String
        Dim sArchivo As String
        Dim sNombreArchivo As String
        Dim iPos As Short
        Dim searchOption = New Microsoft.VisualBasic.FileIO.SearchOption

        ' Any exception raised while assigning the typed text shows the numeric-code message and
        ' ends the handler before any file is touched. The suggested default is 400.
        Try

            CodCompeticionOrigen = InputBox("Introduce el codigo de la competicioón origen.", , "400")
        Catch exc As Exception

            MsgBox("Hay que teclear un código númerico", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End Try


        Try

            CodCompeticionDestino = InputBox("Introduce el codigo de la competicioón destino.")
        Catch exc As Exception
            MsgBox("Hay que teclear un código númerico", MsgBoxStyle.Critical, "Atención")
            Exit Sub
        End Try

        Me.Cursor = Cursors.WaitCursor
        ' For a numeric code, {0:00000} pads to five digits, so 400 gives 00400.mdb. The copy
        ' overwrites an existing destination file.
        If My.Computer.FileSystem.FileExists("" & DiscoBase & "\Drasara\BasesDatos\" & String.Format("{0:00000}", CodCompeticionOrigen) & ".mdb") Then
            My.Computer.FileSystem.CopyFile("" & DiscoBase & "\Drasara\BasesDatos\" & String.Format("{0:00000}", CodCompeticionOrigen) & ".mdb", DiscoBase & "\Drasara\BasesDatos\" & String.Format("{0:00000}", CodCompeticionDestino) & ".mdb", True)
        End If

        ' The competition change runs on the destination path whether or not the copy above took
        ' place.
        CambiarCompeticionEnBC(DiscoBase & "\Drasara\BasesDatos\" & String.Format("{0:00000}", CodCompeticionDestino) & ".mdb", CodCompeticionOrigen, CodCompeticionDestino)

        If My.Computer.FileSystem.FileExists("" & DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", CodCompeticionOrigen) & ".mdb") Then
            My.Computer.FileSystem.CopyFile(DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", CodCompeticionOrigen) & ".mdb", "" & DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", CodCompeticionDestino) & ".mdb", True)
        End If
        CambiarBasePartidosCompeticion(DiscoBase & "\Drasara\BasesDatos\Partidos" & String.Format("{0:00000}", CodCompeticionDestino) & ".mdb", CodCompeticionOrigen, CodCompeticionDestino)
        ' The wait cursor is reset here, before the per-match file loop.
        Me.Cursor = Cursors.Default


        DirectorioOrigen = DiscoBase & "\Drasara\Partidos\" & String.Format("{0:00000}", CodCompeticionOrigen)
        DirectorioDestino = DiscoBase & "\Drasara\Partidos\" & String.Format("{0:00000}", CodCompeticionDestino)
        ' With no source match folder the handler ends here, after the two databases have already
        ' been handled.
        If My.Computer.FileSystem.DirectoryExists(DirectorioOrigen) = False Then Exit Sub
        If My.Computer.FileSystem.DirectoryExists(DirectorioDestino) = False Then _
            My.Computer.FileSystem.CreateDirectory(DirectorioDestino)

        ' Finds every "<origin>_*.mdb" in the source folder and all its subfolders; every copy
        ' lands directly in the destination folder, not in matching subfolders.
        For Each sArchivo In My.Computer.FileSystem.GetFiles _
         (DirectorioOrigen, Microsoft.VisualBasic.FileIO.SearchOption.SearchAllSubDirectories, String.Format("{0:00000}", CodCompeticionOrigen) & "_*.mdb")

            ' GetFiles joins the folder and the name with the system's separator ("\" on Windows).
            iPos = InStrRev(sArchivo, IO.Path.DirectorySeparatorChar)
            If iPos <> 0 Then
                sNombreArchivo = Mid(sArchivo, iPos + 1)
            Else
                sNombreArchivo = sArchivo
            End If
            ' Swaps the five-digit prefix: Mid from position 6 keeps "_" onward, so "00400_12.mdb"
            ' with destination 412 becomes "00412_12.mdb".
            sNombreArchivo = String.Format("{0:00000}", CodCompeticionDestino) & Mid(sNombreArchivo, 6)
            Try
                My.Computer.FileSystem.CopyFile(sArchivo, DirectorioDestino & "\" & sNombreArchivo, True)
            Catch ex As Exception
                ' A failed copy is logged and the file skipped, so CambiarBasePartido never runs
                ' on a file that was not written.
                WriteLog("No se ha podido copiar " & sArchivo & " en " & DirectorioDestino & "\" & sNombreArchivo, 1)
                Continue For
            End Try
            CambiarBasePartido(DirectorioDestino & "\" & sNombreArchivo, CodCompeticionOrigen, CodCompeticionDestino)
        Next

    End Sub

    Private Sub BtnListadoExcel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnListadoExcel.Click
        Dim NombreFichero As String = ""

        Me.Cursor = Cursors.Default
        MsgBox("Datos salvados en " & NombreFichero, vbInformation, "ATENCION")

    End Sub

    ''' <summary>
    ''' Returns "P-" plus CodFase padded to two digits, then Jornada + JornadaFase padded to two
    ''' digits, then the trimmed home and away names. For numeric fields CodFase 2, Jornada 3 and
    ''' JornadaFase 10, it gives "P-02-13-Home-Away". It returns an empty string when no Calendario
    ''' row has that idCal.
    ''' </summary>
    Public Function GetElvitraName(ByVal bdTmp As DAO.Database, ByVal idParGs As Integer) As String
        Dim sElvitraName As String = ""
        Dim SQL As String
        Dim rs As DAO.Recordset

        SQL = "SELECT Local, Visitante, Jornada, JornadaFase, CodFase FROM Calendario WHERE idCal = " & Trim(idParGs)
        rs = bdTmp.OpenRecordset(SQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If rs.EOF = False Then
            sElvitraName = "P-" & String.Format("{0:00}", rs.Fields("CodFase").Value) & "-" & String.Format("{0:00}", rs.Fields("Jornada").Value + rs.Fields("JornadaFase").Value)
            sElvitraName = sElvitraName & "-" & Trim(rs.Fields("Local").Value) & "-" & Trim(rs.Fields("Visitante").Value)
        End If
        rs.Close()

        GetElvitraName = sElvitraName
    End Function

    ''' <summary>
    ''' Reads Fecha as eight characters YYYYMMDD and returns it as YYYY/MM/DD, or an empty string
    ''' when no row matches. The other selected columns are not used.
    ''' </summary>
    Public Function GetFecha(ByVal bdTmp As DAO.Database, ByVal idParGs As Integer) As String
        Dim sFecha As String = ""
        Dim SQL As String
        Dim rs As DAO.Recordset

        SQL = "SELECT Fecha, Local, Visitante, Jornada, JornadaFase, CodFase FROM Calendario WHERE idCal = " & Trim(idParGs)
        rs = bdTmp.OpenRecordset(SQL, DAO.RecordsetTypeEnum.dbOpenDynaset)
        If rs.EOF = False Then
            sFecha = Mid(Trim(rs.Fields("Fecha").Value), 1, 4) & "/" & Mid(Trim(rs.Fields("Fecha").Value), 5, 2) & "/" & Mid(Trim(rs.Fields("Fecha").Value), 7, 2)
        End If
        rs.Close()

        GetFecha = sFecha
    End Function

    ''' <summary>
    ''' Needs the shared DBCon connection to be open. It reads every Player row and passes the live
    ''' reader row to the insert routine only for ids that Existe_Jugador_MySQL does not find.
    ''' </summary>
    Public Sub TraerTodosLosJugadoresElvitra(ByVal sDesdeDonde As String)
        Dim r As IDataReader
        Dim iCodigoJugador As Integer

        Dim cmd As New MySQLCommand()
        cmd.Connection = DBCon
        ' Birth date comes back prefixed with "F".
        cmd.CommandText = "SELECT id, CONCAT('F', birth_date), player_known_name, player_first_name, player_last_name, height, weight, preferred_foot, affiliation_id" _
                & " FROM Player"
        cmd.CommandType = CommandType.Text

        Try
            r = cmd.ExecuteReader()
            While r.Read()
                iCodigoJugador = r("id")

                If Not Existe_Jugador_MySQL(iCodigoJugador) Then
                    AnadirJugadorDeElvitraADrasara_MySQL(r, 0, sDesdeDonde)
                End If

            End While

            ' r is set to Nothing after a normal close, so the Finally block only closes a reader
            ' that an exception left open. The exception itself is swallowed and the handler
            ' returns quietly.
            r.Close()
            r = Nothing
        Catch ex As Exception

        Finally
            If r IsNot Nothing Then r.Close()
        End Try
    End Sub


    Private Sub BtnCasarMn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCasarMn.Click
        Dim FrmT As FrmLst

        iFormatoProcedencia = FORMATO_CALENDARIOS_MANUAL
        FrmT = New FrmLst

        FrmT.ShowDialog()
        FrmT = Nothing

    End Sub

    Private Sub btnActPlantillas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnActPlantillas.Click
        Dim FrmT As FrmLst

        iFormatoProcedencia = FORMATO_PLANTILLAS
        FrmT = New FrmLst

        FrmT.ShowDialog()
        FrmT = Nothing

        ' Clears both shared database references once the list dialog returns.
        bdI = Nothing
        bdG = Nothing      'Se cierra aqui y se cierra en el formulario en el que se abrio esta conexicion.


    End Sub

    Private Sub BtnActJugadores_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnActJugadores.Click
        MsgBox("Proceso finalizado", vbInformation, "Atención")
    End Sub

    Private Sub btnActPlantillasEquipo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnActPlantillasEquipo.Click
        Dim FrmT As FrmLst

        Me.Cursor = Cursors.WaitCursor

        Me.Cursor = Cursors.Default

        iFormatoProcedencia = FORMATO_PLANTILLAS_EQUIPO
        FrmT = New FrmLst

        FrmT.ShowDialog()
        FrmT = Nothing

    End Sub


    ''' <summary>
    ''' Runs the two cleanup routines in this order under a wait cursor, then reports completion.
    ''' </summary>
    Private Sub BrowseFoldersButton_Click(sender As Object, e As EventArgs) Handles BrowseFoldersButton.Click

        Me.Cursor = Cursors.WaitCursor

        Call LimpiarTodosLosJugadoresElvitra("Eliminar los no existentes en Elvitra")
        Call BorrarLosEliminadoDeElvitraYNoUsados()

        Me.Cursor = Cursors.Default
        ' Mensaje de fin de proceso
        MsgBox("Proceso finalizado", vbInformation, "Atención")

    End Sub

    Private Sub BtnAlias_Click(sender As Object, e As EventArgs) Handles BtnAlias.Click

        MsgBox("Proceso inhabilitado, Fin de proceso", vbInformation, "Atención")

    End Sub

    Private Sub BtnCasarEstadios_Click(sender As Object, e As EventArgs) Handles BtnCasarEstadios.Click
        Dim Fr As FrmCasarEstadios

        Me.Cursor = Cursors.WaitCursor

        Me.Cursor = Cursors.Default

        MsgBox("Fin de proceso", vbInformation, "Atención")


    End Sub

    Private Sub btnImportarCal_Click(sender As Object, e As EventArgs) Handles btnImportarCal.Click

        Dim FrmT As FrmLst

        iFormatoProcedencia = FORMATO_IMPORTAR_CALENDARIO_ELVITRA
        FrmT = New FrmLst

        FrmT.ShowDialog()
        FrmT = Nothing

    End Sub

    Private Sub Frame2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame2.Enter

    End Sub

    Private Sub BtnBajar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBajar.Click
        Dim FrmT As FrmBajarXml

        FrmT = New FrmBajarXml

        FrmT.ShowDialog()
        FrmT = Nothing

    End Sub

    ''' <summary>
    ''' The referee-matching form is opened with the FORMATO_FICHAS code set.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        iFormatoProcedencia = FORMATO_FICHAS
        Dim FrmT As FrmCasarArbitros
        FrmT = New FrmCasarArbitros

        FrmT.ShowDialog()
        FrmT = Nothing

    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim FrmT As FrmLst

        iFormatoProcedencia = FORMATO_F24_GRAFICO
        FrmT = New FrmLst

        FrmT.ShowDialog()
        FrmT = Nothing

    End Sub

    Private Sub BtnJug_Click(sender As Object, e As EventArgs) Handles BtnJug.Click

        Me.Cursor = Cursors.WaitCursor

        Me.Cursor = Cursors.Default

        MsgBox(" Fin de Proceso", vbInformation, "atención")

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Me.Cursor = Cursors.WaitCursor

        Call StatsBajarPlantillasNBA()

        Me.Cursor = Cursors.Default

        MsgBox("Fin de Proceso", vbInformation, "Atención")
    End Sub
End Class
