' Start-up menu form: it sets shared globals, loads translated captions from XML into the shared
' Mensajes array and opens child dialogs. Load runs first. It resets globals, picks the working
' mode from the user level, reads the configuration file, fills the language list, creates the
' working folders and sets captions. The first Paint then does a one-time setup guarded by
' bActivate: a user-name check, the match-type dialog, three configuration-file update calls, a
' text reload and the MySQL connection. Every caption reads Mensajes, so CargarTextos must run
' before captions are set.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Xml

Partial Friend Class FrmMenu
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' These are scratch fields shared by CargarTextos and CargarIdiomas. They are set to Nothing
    ''' only after a successful parse, and an exception leaves them holding the last document.
    ''' </summary>
    Dim XmlIdm As XmlDocument
    Dim XmlNIdm As XmlNodeList
    Dim XmlTextos As XmlNodeList

    Private Sub FrmMenu_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        Dim sTrace As String
        Dim X As String


        ' Paint fires on every repaint. Load sets bActivate to False, so this block runs only on
        ' the first paint.
        If bActivate = False Then

            bActivate = True

            X = Leer_Nombre_Usuario()

            ' An empty user name only shows a message, and setup carries on.
            If Trim(X) = "" Then

                MsgBox(Mensajes(320), MsgBoxStyle.Critical, Mensajes(14))
            End If

            iFormatoProcedencia = 1000


            Dim dlgTipoPartido As New FrmTipoPartido2
            dlgTipoPartido.ShowDialog()
            dlgTipoPartido.Dispose()
            dlgTipoPartido = Nothing

            ' Load clears IdiomaNarracion, so if it is still empty after the first dialog, the
            ' dialog is shown once more with iFormatoProcedencia 210. There is no further retry,
            ' so it can still be empty afterwards.
            If IdiomaNarracion = "" Then

                iFormatoProcedencia = 210

                dlgTipoPartido = New FrmTipoPartido2
                dlgTipoPartido.ShowDialog()
                dlgTipoPartido.Dispose()
                dlgTipoPartido = Nothing

            End If

            Label3.Visible = True


            'Leemos la configuracion de la base de datos
            LeerConfiguracionGeneral(DiscoBase & "\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")


            'Ponemos los ficheros de configuracion al dia
            ActualizarArchivoConfiguracionFromWebServer("GS_IDM_00024_00009.Xml")
            ActualizarArchivoConfiguracionFromWebServer("GS_IDM_00024_00000.Xml")
            ActualizarArchivoConfiguracionFromWebServer("GSP_CNF_00001.Xml")

            ' The texts are reloaded after the update calls, so Mensajes comes from the texts file
            ' as it stands now, for the language chosen in LstIdiomas.
            CargarTextos(Idioma)

            'Bases mysql
            TipoEnvio = TIPO_COPIA
            bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_Mysql)

            szMaquina = CheckIfMaquinaDefinida(szMaquina)

            ' This overwrites the DiscoBase value that Load put in this label.
            Label4.Text = "Servidor MysQl: " & User_Mysql

        End If
    End Sub

    Private Sub FrmMenu_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        CenterToScreen()
        Me.Top = 0
        ' The bitness is read once and used both for the MySQL open call and for the caption
        ' suffix.
        bX64 = Environment.Is64BitProcess

        bActivate = False

        NivelTrace = 0

        DiscoBase = "c:"

        TipoNarracion = -1

        DeporteElegido = -1
        IdiomaNarracion = ""

        LabelDeporte.Text = ""

        'Damos informacion del entorno
        Nivel_Usuario = Get_Nivel_Usuario()

        ' A developer gets the FrmModo dialog and is then treated as admin. Every other level gets
        ' iModoTrabajo 2 with no dialog.
        If Nivel_Usuario = USUARIO_NIVEL_DESARROLLADOR Then

            Dim FrmMod As New FrmModo
            FrmMod.ShowDialog()
            FrmMod.Dispose()
            FrmMod = Nothing

            Nivel_Usuario = USUARIO_NIVEL_ADMIN

        Else
            iModoTrabajo = 2

        End If

        'Variable para los nuevos jugadores y tecnicos
        NIDJugadoresNuevos = -10000
        'Ponemos el idioma
        Idioma = 0
        CargarTextos(Idioma)

        szMaquina = Leer_Nombre_Maquina()
        DiscoBase = "c:"

        Try
        Catch ex As Exception
        End Try

        ' If the five-digit file name is missing, this falls back to the four-digit name without
        ' checking it. CargarIdiomas copes with a missing file by using its built-in list.
        FicheroConfiguracion = DiscoBase & "\Drasara\Config\GSP_CNF_00001.Xml"
        If My.Computer.FileSystem.FileExists(FicheroConfiguracion) = False Then
            FicheroConfiguracion = DiscoBase & "\Drasara\Config\GSP_CNF_0001.Xml"
        End If

        Dim bEsNuevoJugador As String = ""
        Label3.Text = sIdiomaElegido
        CogerParametrosConfiguracion(FicheroConfiguracion)

        ' The texts are loaded again after the configuration is read, so Mensajes matches whatever
        ' Idioma holds at this point.
        CargarTextos(Idioma)
        'Cargamos los idiomas
        CargarIdiomas()

        CrearDirNecesarios()

        Me.Text = Mensajes(1)
        LabelTitulo.Text = Mensajes(2)
        LabelTitle.Text = Mensajes(3)
        CmdSelCompe.Text = Mensajes(3)
        CmdSelDisco.Text = Mensajes(7)
        CmdExit.Text = Mensajes(8)
        Label4.Text = DiscoBase

        If bX64 = True Then
            ' Load runs once per form instance, so the suffix is added to the designer text only
            ' once.
            Label1.Text += "-64b"
        Else
            Label1.Text += "-32b"
        End If

    End Sub

    Private Sub LstIdiomas_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LstIdiomas.SelectedIndexChanged
        Dim I As Integer
        I = Idioma
        ' This needs a selected item with a late-bound indice member, which works because Option
        ' Strict is Off. Once the captions are refreshed, the list is hidden.
        Idioma = LstIdiomas.SelectedItem.indice
        CargarTextos(Idioma)
        Me.Text = Mensajes(1)
        LabelTitulo.Text = Mensajes(2)
        LabelTitle.Text = Mensajes(3)
        CmdSelCompe.Text = Mensajes(3)
        CmdSelDisco.Text = Mensajes(7)
        CmdExit.Text = Mensajes(8)
        LstIdiomas.Visible = False
    End Sub

    ''' <summary>
    ''' Looks for the Textos node whose IDM attribute equals iIdioma and fills Mensajes by position.
    ''' With 3 Texto nodes, ReDim Mensajes(3) gives indexes 0 to 3, fills 0 to 2 and leaves 3 as
    ''' Nothing. If no node matches, Mensajes keeps its previous contents.
    ''' </summary>
    Public Sub CargarTextos(ByVal iIdioma As Short)
        Dim i As Short
        Dim D As Object
        Dim Fichero As String

        FicheroTextos = DiscoBase & "\Drasara\Config\GS_IDM_00024_00000.Xml"

        Try

            XmlIdm = New XmlDocument
            XmlIdm.Load(FicheroTextos)
            XmlNIdm = XmlIdm.SelectNodes("Idiomas/Textos")
            For i = 0 To XmlNIdm.Count - 1
                If iIdioma = CInt(Trim(XmlNIdm.Item(i).SelectSingleNode("@IDM").Value)) Then
                    XmlTextos = XmlNIdm.Item(i).SelectNodes("Texto")
                    Dim icount As Integer
                    Dim j As Short
                    icount = XmlTextos.Count
                    ReDim Mensajes(icount)
                    For j = 0 To icount - 1
                        Mensajes(j) = Trim(XmlTextos.Item(j).SelectSingleNode("@DES").Value)
                        ' Each ID is expected to equal its position. A mismatch is only logged,
                        ' and the text is still stored at position j.
                        If CInt(Trim(XmlTextos.Item(j).SelectSingleNode("@ID").Value)) <> j Then
                            WriteLog("Anomalia en los textos: " & Trim(j))
                        End If
                    Next j
                    XmlTextos = Nothing
                    Exit For
                End If
            Next i
            XmlNIdm = Nothing
            XmlIdm = Nothing

        Catch eBufEx As Exception

            ' Any exception, such as a missing file, a missing attribute or a non-numeric ID,
            ' leaves 601 slots. Slots 0 to 599 get the error text and slot 600 stays Nothing, so
            ' any caption lookup still returns a string.
            ReDim Mensajes(600)

            For i = 0 To 599
                Mensajes(i) = "Fichero textos mal formado"
            Next i

        End Try

    End Sub

    ''' <summary>
    ''' Fills LstIdiomas with ELista items built from the DES and ID attributes of each IDM node.
    ''' The same built-in list is used in three cases: a parse error, zero IDM nodes, or a missing
    ''' file. Its IDs 0, 1, 3, 4, 7, 2 are shown in that order.
    ''' </summary>
    Public Sub CargarIdiomas()

        Dim Fichero As String
        Fichero = FicheroConfiguracion

        If My.Computer.FileSystem.FileExists(Fichero) Then
            Try

                XmlIdm = New XmlDocument
                XmlIdm.Load(Fichero)
                XmlNIdm = XmlIdm.SelectNodes("Configuracion/Idiomas/IDM")
                Dim i As Integer
                Dim iNum As Integer
                iNum = XmlNIdm.Count
                LstIdiomas.Items.Clear()
                For i = 0 To iNum - 1
                    LstIdiomas.Items.Add(New ELista(Trim(XmlNIdm.Item(i).SelectSingleNode("@DES").Value), CLng(Trim(XmlNIdm.Item(i).SelectSingleNode("@ID").Value)), ""))
                Next i
                XmlNIdm = Nothing
                XmlIdm = Nothing
            Catch eBufEx As System.Exception
                ' Clearing first drops any items added before the exception, so a partly read file
                ' never mixes with the built-in list.
                LstIdiomas.Items.Clear()
                LstIdiomas.Items.Add(New ELista("Castellano", 0, ""))
                LstIdiomas.Items.Add(New ELista("Ingles", 1, ""))
                LstIdiomas.Items.Add(New ELista("Italiano", 3, ""))
                LstIdiomas.Items.Add(New ELista("Frances", 4, ""))
                LstIdiomas.Items.Add(New ELista("Aleman", 7, ""))
                LstIdiomas.Items.Add(New ELista("Portugues-Brasil", 2, ""))
            End Try
            ' Covers a file that parses but has no Configuracion/Idiomas/IDM nodes.
            If LstIdiomas.Items.Count = 0 Then
                LstIdiomas.Items.Clear()
                LstIdiomas.Items.Add(New ELista("Castellano", 0, ""))
                LstIdiomas.Items.Add(New ELista("Ingles", 1, ""))
                LstIdiomas.Items.Add(New ELista("Italiano", 3, ""))
                LstIdiomas.Items.Add(New ELista("Frances", 4, ""))
                LstIdiomas.Items.Add(New ELista("Aleman", 7, ""))
                LstIdiomas.Items.Add(New ELista("Portugues", 2, ""))
            End If
        Else
            LstIdiomas.Items.Clear()
            LstIdiomas.Items.Add(New ELista("Castellano", 0, ""))
            LstIdiomas.Items.Add(New ELista("Ingles", 1, ""))
            LstIdiomas.Items.Add(New ELista("Italiano", 3, ""))
            LstIdiomas.Items.Add(New ELista("Frances", 4, ""))
            LstIdiomas.Items.Add(New ELista("Aleman", 7, ""))
            LstIdiomas.Items.Add(New ELista("Portugues", 2, ""))
        End If
    End Sub

    ''' <summary>
    ''' Creates the parent folder first so the nested MkDir calls can succeed. Each existence check
    ''' makes the method safe to call again, as happens after a disk change.
    ''' </summary>
    Public Sub CrearDirNecesarios()
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara") = False Then
            MkDir(DiscoBase & "\drasara")
        End If
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\basesdatos") = False Then
            MkDir(DiscoBase & "\drasara\basesdatos")
        End If
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\partidos") = False Then
            MkDir(DiscoBase & "\drasara\partidos")
        End If
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\online") = False Then
            MkDir(DiscoBase & "\drasara\online")
        End If
        If My.Computer.FileSystem.DirectoryExists(DiscoBase & "\drasara\log") = False Then
            MkDir(DiscoBase & "\drasara\log")
        End If

    End Sub
    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub

    Private Sub CmdSelCompe_Click(sender As System.Object, e As System.EventArgs) Handles CmdSelCompe.Click


        Dim dlgForm As New FrmSelBDC
        ' The menu is hidden while the modal FrmSelBDC is open and shown again once it closes.
        Me.Visible = False
        dlgForm.ShowDialog()
        dlgForm.Dispose()
        dlgForm = Nothing

        Me.Visible = True

    End Sub

    Private Sub CmdSelDisco_Click(sender As System.Object, e As System.EventArgs) Handles CmdSelDisco.Click
        iFormatoProcedencia = 99

        Dim dlgForm As New FrmSelDir2
        dlgForm.ShowDialog()
        dlgForm.Dispose()
        dlgForm = Nothing

        ' The folders and the label are refreshed so they follow whatever DiscoBase holds after
        ' the dialog closes.
        CrearDirNecesarios()
        Label4.Text = DiscoBase
    End Sub

    Private Sub BtnPruebas_Click(sender As System.Object, e As System.EventArgs) Handles BtnPruebas.Click

        ' Test mode points DiscoBase back to c: and sets the test flags. The button is then
        ' disabled, so it takes effect only once per form instance, and the folders are not
        ' recreated here.
        DiscoBase = "c:"
        bEntornoPruebas = 100
        bTransmisionOnLine = False
        Label2.Text = "Entorno de pruebas, disco de trabajo: " + DiscoBase
        BtnPruebas.Enabled = False
    End Sub
End Class
