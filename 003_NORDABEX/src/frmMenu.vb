' Main menu form: the first activation after Load sets up session globals from defaults and the
' command line, opens the MySQL connections and fills the status strip. Each button then stores a
' numeric code in the shared iTipoXml, and usually its own image in xml_imagen, before opening a
' modal dialog. A few buttons instead run generation directly through a fresh
' OE_DLL_XML_MYSQL.Generar held in dll_Xml_MySQL, treat a return of 0 as success, and collect the
' error texts. Closing the form closes both connections and ends the whole application.
Imports System.Security
Imports OE_DLL_XML_MYSQL
Imports GARRITOR

Public Class frmMenu

    Private Sub frmMenu_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated

        Dim sVALOR_ClaveLanguage As String

        Dim LineaComando As String()
        Dim Aux As String()
        Dim i As Integer
        Dim Var As String

        ' Load sets bActivateMain to True and this line clears it, so setup runs only on the first
        ' activation. Returning to the form after a dialog closes does not repeat it.
        If bActivateMain = False Then Exit Sub

        bActivateMain = False
        iModoTrabajo = 2
        Unidad_Servidor = "c:"
        bMySQLAbierta = False
        Nivel_Usuario = -1
        iOpcionPrograma = 1
        ' These defaults (mode 2, drive "c:", option 1, level from Get_Nivel_Usuario) stand unless
        ' the command line below overrides them.
        Nivel_Usuario = Get_Nivel_Usuario()

        sVALOR_ClaveLanguage = "MENU"

        ' Parameters are "&"-separated key=value pairs, and keys are compared in upper case. For
        ' example "servidor=F:&MODOTRABAJO=1&OPCION=2" gives Unidad_Servidor "F:", iModoTrabajo 1
        ' and iOpcionPrograma 2. Unknown keys are ignored.
        LineaComandos = Command()
        If Trim(LineaComandos) <> "" Then
            '  parámetros desde línea de comandos
            LineaComando = Split(LineaComandos, "&")
            For i = 0 To UBound(LineaComando)
                Aux = Split(LineaComando(i), "=")
                Var = UCase(Aux(0))
                If Var = "SERVIDOR" Then
                    Unidad_Servidor = Trim(Aux(1))
                ElseIf Var = "MODOTRABAJO" Then
                    ' CShort accepts only numeric text here, and the same holds for NIVELUSER and
                    ' OPCION.
                    iModoTrabajo = CShort(Trim(Aux(1)))
                ElseIf Var = "IDUSER" Then
                    Nid_Usuario = Trim(Aux(1))
                ElseIf Var = "NIVELUSER" Then
                    Nivel_Usuario = CShort(Trim(Aux(1)))
                ElseIf Var = "OPCION" Then
                    iOpcionPrograma = CShort(Trim(Aux(1)))
                End If
            Next i
        End If

        Abrir_BBDD_MySQL()

        ' Only level 99 sees the mode dialog. When the program was started with parameters and the
        ' mode is not 2, the connection opened above is closed before it is opened again.
        Select Case Nivel_Usuario
            Case 99
                FrmModo.ShowDialog()
                If Trim(LineaComandos) <> "" Then
                    If iModoTrabajo <> 2 Then
                        Cerrar_BBDD_MySQL()
                    End If
                End If
                Abrir_BBDD_MySQL()

                ' Mode 1 forces the local drive "C:". Mode 2 asks Sacar_Unidad_Servidor for the
                ' drive, and a blank answer terminates the program.
                Select Case iModoTrabajo
                    Case 1
                        Unidad_Servidor = "C:"
                    Case 2
                        Unidad_Servidor = Sacar_Unidad_Servidor()
                        If Trim(Unidad_Servidor) = "" Then
                            End
                        End If
                End Select
        End Select

        ' The list loaders read odbcMysql: it is opened on the same mode, and FormClosing closes both.
        bMySQLAbierta = Abrir_BBDD_MySQL_ODBC("W", Environment.Is64BitProcess, User_MySQL)

        ' The strip uses four slots as label/value pairs: MySQL user, then server drive. The drive
        ' is compared in upper case, so the default "c:" also shows "Local".
        StatusStripCAL.Items.Item(0).Text = "Servidor MySQL"
        StatusStripCAL.Items.Item(1).Text = User_MySQL

        StatusStripCAL.Items.Item(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items.Item(3).Text = Unidad_Servidor
        If UCase(Unidad_Servidor) = "C:" Then
            StatusStripCAL.Items.Item(3).Text = "Local"
        End If

        Select Case iOpcionPrograma
            Case 1
            ' Option 1 keeps the text as it is; option 2 marks it as a VPN session.
            Case 2
                StatusStripCAL.Items.Item(3).Text = StatusStripCAL.Items.Item(3).Text + "   (VPN)"
        End Select

        Ver_Maquinas_Arranque_de_Programas()

        ' Option 2 also takes Form1's icon.
        Select Case iOpcionPrograma
            Case 2
                Me.Icon = Form1.Icon
        End Select

    End Sub
    ''' <summary>
    ''' Both connections are closed only when the ODBC open succeeded, as recorded in bMySQLAbierta.
    ''' Close errors are swallowed, and End then stops the process even if other forms are open.
    ''' </summary>
    Private Sub frmMenu_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If bMySQLAbierta = True Then
            Try
                bdMySQL.Close()
                odbcMySQL.Close()
            Catch ex As Exception

            End Try
        End If
        End
    End Sub
    ''' <summary>
    ''' Places the form at the top of the primary screen, centred horizontally. It also reads the
    ''' machine and Windows user names and loads the phase titles.
    ''' </summary>
    Private Sub frmMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        Me.Top = 0
        Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2

        Maquina = Leer_Nombre_Maquina()
        Usuario_Win = Leer_Nombre_Usuario()

        Cargar_Titulos_Fases()

        ' Builds sFechaHoy as yyyymmdd from zero-padded parts; for example, year 2024, month 3,
        ' day 5 gives "20240305".
        sFechaHoy = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month)
        sFechaHoy = sFechaHoy & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)


        ' Slot 0 is empty, so an index n from 1 to 26 maps straight to the nth letter: T_LETRAS(1)
        ' is "A" and T_LETRAS(26) is "Z".
        T_LETRAS = New Object() {"", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
        ' Set last, so the Activated handler is armed only after every Load step has run.
        bActivateMain = True

    End Sub
    ''' <summary>
    ''' Shared pattern for frmXml_Compe buttons: the code and the button image are assigned before
    ''' the modal dialog is created. This handler uses code 1; others use 4, 3, 2, 5, 6, 7 and 31.
    ''' </summary>
    Private Sub btn_CNC_CS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_CNC_CSF.Click
        Dim frmCalen As Form

        iTipoXml = 1
        xml_imagen = CType(sender, Button).Image
        frmCompe = New frmXml_Compe
        frmCompe.ShowDialog()
        frmCalen = Nothing

    End Sub
    Private Sub btn_DCO_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_DCO.Click
        Dim frmCalen As Form

        iTipoXml = 4
        xml_imagen = CType(sender, Button).Image
        frmCompe = New frmXml_Compe
        frmCompe.ShowDialog()
        frmCalen = Nothing

    End Sub
    Private Sub btn_CMP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_CMP.Click
        Dim frmCalen As Form

        ' Shows the notice about the FLASH directory every time, then follows the same flow with
        ' code 3.
        MsgBox("Los ficheros CMP ya no se guardan en el directorio CMP, ahora se guardan el el directorio FLASH", MsgBoxStyle.Information, "")
        iTipoXml = 3
        xml_imagen = CType(sender, Button).Image
        frmCompe = New frmXml_Compe
        frmCompe.ShowDialog()
        frmCalen = Nothing

    End Sub
    Private Sub btn_POP_PRF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_POP_PRF.Click

        Dim frmCalen As Form

        xml_imagen = CType(sender, Button).Image
        ' This button also fills array_dlls with four library names before code 2 is set.
        array_dlls = New String() {"OE_DLL_XML_MYSQL.dll", "GsClasificaciones.dll", "GsDllGeneradorXml.dll", "GsToolsEnv.dll"}
        iTipoXml = 2
        frmCompe = New frmXml_Compe
        frmCompe.ShowDialog()
        frmCalen = Nothing

    End Sub
    Private Sub btn_CHECK_CSF_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_CHECK_CSF.Click

        Dim frmCalen As Form

        iTipoXml = 5
        xml_imagen = CType(sender, Button).Image
        frmCompe = New frmXml_Compe
        frmCompe.ShowDialog()
        frmCalen = Nothing

    End Sub
    Private Sub btn_ALI_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_ALI.Click
        Dim frmCalen As Form

        iTipoXml = 6
        xml_imagen = CType(sender, Button).Image
        frmCompe = New frmXml_Compe
        frmCompe.ShowDialog()
        frmCalen = Nothing

    End Sub
    Private Sub btn_CRF_Click(sender As Object, e As EventArgs) Handles btn_CRF.Click
        Dim frmCalen As Form

        iTipoXml = 7
        xml_imagen = CType(sender, Button).Image
        frmCompe = New frmXml_Compe
        frmCompe.ShowDialog()
        frmCalen = Nothing

    End Sub
    ''' <summary>
    ''' Code 9 opens the alignments dialog rather than frmXml_Compe.
    ''' </summary>
    Private Sub btn_PF1_Click(sender As Object, e As EventArgs) Handles btn_PF1.Click

        Dim frmXmlAlineaciones As Form

        iTipoXml = 9
        xml_imagen = CType(sender, Button).Image

        ' FOrmulario alineaciones
        frmXmlAlineaciones = New frmXml_Alineaciones
        frmXmlAlineaciones.ShowDialog()
        frmXmlAlineaciones = Nothing

    End Sub
    ''' <summary>
    ''' After the user confirms, the FrmTransmisor dialog runs first. Then QUC and QUJ are both
    ''' generated with one Generar instance, and the second runs even when the first fails.
    ''' </summary>
    Private Sub btn_QUI_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_QUI.Click

        Dim Resp2 As Short

        SiNo = MsgBox("Se van a generar los xml QUC y QUJ de la Quiniela" + Chr(13) + Chr(13) + "¿ DESEAS CONTINUAR ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
        If SiNo = vbNo Then Exit Sub

        Dim Trans As New FrmTransmisor
        Trans.ShowDialog()
        Trans = Nothing

        Dim Res As Short
        Dim sResultado As String
        Dim sResultado2 As String

        Me.Cursor = Cursors.WaitCursor

        iTipoXml = 8

        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        sResultado = ""
        Res = Generar_Xml_QUC_MySQL(sResultado)

        sResultado2 = ""
        Resp2 = Generar_Xml_QUJ_MySQL(sResultado2)

        ' Each non-zero result appends its message and two line breaks. If both failing calls left
        ' empty messages, mError trims to blank and nothing is shown.
        If (Res = 0) And (Resp2 = 0) Then
            MsgBox("FICHEROS GENERADOS EN:" + Chr(13) + Chr(13) + UCase(Unidad_OnLine))
        Else
            Dim mError As String
            mError = ""

            Select Case Res
                Case 0
                Case Else
                    'hubo error
                    mError = mError & sResultado & Chr(13) & Chr(13)
            End Select
            Select Case Resp2
                Case 0
                Case Else
                    'hubo error
                    mError = mError & sResultado2 & Chr(13) & Chr(13)
            End Select
            If Trim(mError) <> "" Then
                MsgBox("ERROR. " & mError, vbCritical, "")
            End If
        End If

        ' The instance is released and the cursor restored on both paths, but not if a generator
        ' call throws.
        dll_Xml_MySQL = Nothing

        Me.Cursor = Cursors.Default


    End Sub
    ''' <summary>
    ''' Single-file version of the same flow: confirm, transmitter dialog, then the PTV generation
    ''' with code 10. Its error text is shown only when it is non-blank.
    ''' </summary>
    Private Sub btn_PTV_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_PTV.Click

        Dim Res As Short
        Dim sResultado As String

        SiNo = MsgBox("Se van a generar los xml PTV con la Programación de Televisión" + Chr(13) + Chr(13) + "¿ DESEAS CONTINUAR ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
        If SiNo = vbNo Then Exit Sub

        Dim Trans As New FrmTransmisor
        Trans.ShowDialog()
        Trans = Nothing

        iTipoXml = 10
        xml_imagen = CType(sender, Button).Image

        Me.Cursor = Cursors.WaitCursor

        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        sResultado = ""
        Res = Generar_Xml_PTV_MySQL(sResultado)

        If Res = 0 Then
            MsgBox("FICHEROS GENERADOS EN:" + Chr(13) + Chr(13) + UCase(Unidad_OnLine))
        Else

            If Trim(sResultado) <> "" Then
                MsgBox("ERROR. " & sResultado, vbCritical, "")
            End If

        End If

        dll_Xml_MySQL = Nothing
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Code 30 with its own dialog; no button image is stored.
    ''' </summary>
    Private Sub btn_TCM_Click(sender As Object, e As EventArgs) Handles btn_TCM.Click

        Dim frmXml As Form

        iTipoXml = 30
        frmXml = New frmXml_Clientes_TCM
        frmXml.ShowDialog()
        frmXml = Nothing

    End Sub
    Private Sub btn_DCG_Click(sender As Object, e As EventArgs) Handles btn_DCG.Click

        Dim frmCalen As Form

        iTipoXml = 31
        xml_imagen = CType(sender, Button).Image
        frmCompe = New frmXml_Compe
        frmCompe.ShowDialog()
        frmCalen = Nothing

    End Sub
    ''' <summary>
    ''' Wired to btn_RKG. It uses code 32 and shows a local frmXml_Compe instance instead of
    ''' frmCompe.
    ''' </summary>
    Private Sub btn_PM1_Click(sender As Object, e As EventArgs) Handles btn_RKG.Click

        Dim frmCalen As Form

        iTipoXml = 32
        xml_imagen = CType(sender, Button).Image
        frmCalen = New frmXml_Compe
        frmCalen.ShowDialog()
        frmCalen = Nothing

    End Sub
    ''' <summary>
    ''' Same two-step flow as the QUI button, generating TPA and then TTV under code 33. Here the
    ''' image is stored before the transmitter dialog opens.
    ''' </summary>
    Private Sub btn_TTV_Click(sender As Object, e As EventArgs) Handles btn_TTV.Click

        Dim Res As Short
        Dim Resp2 As Short
        Dim sResultado As String
        Dim sResultado2 As String
        Dim mError As String

        SiNo = MsgBox("Se van a generar los xml TPA y TTV con Países, Televisiones, Categorías y Zonas UTC" + Chr(13) + Chr(13) + "¿ DESEAS CONTINUAR ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
        If SiNo = vbNo Then Exit Sub

        xml_imagen = CType(sender, Button).Image

        Dim Trans As New FrmTransmisor
        Trans.ShowDialog()
        Trans = Nothing

        Me.Cursor = Cursors.WaitCursor

        iTipoXml = 33

        dll_Xml_MySQL = New OE_DLL_XML_MYSQL.Generar

        sResultado = ""
        Res = Generar_Xml_TPA_MySQL(sResultado)
        sResultado2 = ""
        Resp2 = Generar_Xml_TTV_MySQL(sResultado2)

        If (Res = 0) And (Resp2 = 0) Then
            MsgBox("FICHEROS GENERADOS EN:" + Chr(13) + Chr(13) + UCase(Unidad_OnLine))
        Else

            mError = ""
            Select Case Res
                Case 0
                Case Else
                    ' An empty sResultado still adds two line breaks, which Trim removes before
                    ' the check below.
                    mError = mError & sResultado & Chr(13) & Chr(13)
            End Select
            Select Case Resp2
                Case 0
                Case Else
                    'hubo error
                    mError = mError & sResultado2 & Chr(13) & Chr(13)
            End Select

            If Trim(mError) <> "" Then
                MsgBox("ERROR. " & mError, vbCritical, "")
            End If

        End If

        dll_Xml_MySQL = Nothing

        Me.Cursor = Cursors.Default


    End Sub
    ''' <summary>
    ''' Both this button and the next set code 35 but open different dialogs.
    ''' </summary>
    Private Sub btn_CCO_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_CCO.Click
        Dim frmXml As Form

        iTipoXml = 35
        frmXml = New FrmXml_CCO
        frmXml.ShowDialog()
        frmXml = Nothing

    End Sub
    Private Sub Btn_XAN_Click(sender As Object, e As EventArgs) Handles Btn_XAN.Click

        Dim frmXml As Form

        iTipoXml = 35
        frmXml = New FrmXml_Antiguos
        frmXml.ShowDialog()
        frmXml = Nothing

    End Sub

End Class
