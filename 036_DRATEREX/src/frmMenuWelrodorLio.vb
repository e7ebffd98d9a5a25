' Acts as a menu that opens modally over the main menu and dispatches to the league, match,
' miscellaneous and date forms. On load it shows the MySQL user and server drive in the status
' strip. It also asks Illustrator whether a particular font is installed and keeps the answer in a
' shared flag. Each league button first stores a source code in the shared iProcedencia and then
' shows its form as a dialog.
Imports ILLUSTRATOR

Imports System.Drawing.Drawing2D

Public Class frmMenuWelrodorLio


    Private Sub frmMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim myfont As Object

        ' Copying frmMenu's position places this menu exactly over the main menu.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        chkCalcularClf = False

        lbFecha.Text = sFechaGraficoExt


        Call Cargar_Estados_Array(1)

        StatusStripCAL.Items(0).Text = "Servidor MySQL"
        StatusStripCAL.Items(1).Text = User_MySQL
        StatusStripCAL.Items(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items(3).Text = Unidad_Servidor
        ' UCase makes the test case-insensitive, so a server drive of "c:" is also shown as
        ' "Local".
        If UCase(Unidad_Servidor) = "C:" Then
            StatusStripCAL.Items(3).Text = "Local"
        End If


        Select Case Nivel_Usuario

            ' Only the developer level makes btnVarios visible; any other level leaves it as the
            ' designer set it.
            Case USUARIO_NIVEL_DESARROLLADOR
                btnVarios.Visible = True

        End Select

        'VARIABLES GLOBALES DE EL PAÍS
        appRef = CreateObject("Illustrator.Application")

        ' The flag is cleared first and set only when a font named "Dingbats-BasicForms" appears
        ' among Illustrator's TextFonts; Exit For stops at the first match, and appRef is released
        ' right afterwards.
        bTextFace = False

        For Each myfont In appRef.TextFonts
            If myfont.Name = "Dingbats-BasicForms" Then
                bTextFace = True
                Exit For
            End If
        Next
        appRef = Nothing
    End Sub
    Private Sub btn_Española_CON_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Española_CON.Click


        ' The four buttons that open frmWelrodorLio_ESP differ only in iProcedencia, so it has to be
        ' set before the form is created and shown.
        iProcedencia = OPC_LIGAS_ESPAÑOLAS_CON_2B
        ' ShowDialog blocks until the form closes, after which the shared reference is cleared.
        frmWelrodorLioESP = New frmWelrodorLio_ESP
        frmWelrodorLioESP.ShowDialog()
        frmWelrodorLioESP = Nothing


    End Sub

    Private Sub btn_Extranjeras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Extranjeras.Click
        iProcedencia = OPC_LIGAS_EXTRANJERAS_HOR

        ' Unlike the Spanish buttons, this form lives in a local variable rather than the shared
        ' frmWelrodorLioESP.
        Dim oFRM As Form = New frmWelrodorLio_EXT

        oFRM.ShowDialog()
        oFRM = Nothing
    End Sub

    Private Sub btn_Española_SIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Española_SIN.Click


        iProcedencia = OPC_LIGAS_ESPAÑOLAS_SIN_2B
        frmWelrodorLioESP = New frmWelrodorLio_ESP
        frmWelrodorLioESP.ShowDialog()
        frmWelrodorLioESP = Nothing


    End Sub

    Private Sub btnVarios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVarios.Click
        ' VARIOS
        Dim frmVarios As New frmVariosEps

        frmVarios.ShowDialog()
        frmVarios = Nothing


    End Sub

    Private Sub btn_Partidos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Partidos.Click
        'PARTIDOS
        Dim frmPartidos As New frmPartidos

        frmPartidos.ShowDialog()
        frmPartidos = Nothing


    End Sub

    Private Sub btn_Española_1D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Española_1D.Click
        iProcedencia = OPC_LIGA_DIVISION_1
        frmWelrodorLioESP = New frmWelrodorLio_ESP
        frmWelrodorLioESP.ShowDialog()
        frmWelrodorLioESP = Nothing

    End Sub

    Private Sub btn_Española_1y2D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Española_1y2D.Click
        iProcedencia = OPC_LIGA_DIVISION_1y2
        frmWelrodorLioESP = New frmWelrodorLio_ESP
        frmWelrodorLioESP.ShowDialog()
        frmWelrodorLioESP = Nothing

    End Sub

    Private Sub btnCalendario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalendario.Click

        frmFecha.ShowDialog()

        ' The label is reread after the dialog closes to show whatever value frmFecha left in
        ' sFechaGraficoExt.
        lbFecha.Text = sFechaGraficoExt

    End Sub
End Class
