''' <summary>
''' Main-menu form that, on opening, places itself over frmMenu, shows connection details in its
''' status strip and uses late-bound Illustrator automation to check whether the Dingbats-BasicForms
''' font is installed, leaving the answer in the shared flag bTextFace. Every button opens a child
''' form modally. Several buttons first write a code into the shared iProcedencia, so the child form
''' it opens can tell which variant was asked for. The three page buttons all open the same page
''' form and differ only in that code.
''' </summary>
Public Class frmMenuWelrodorLio2015
    Private Sub frmMenuWelrodorLio2015_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Copies frmMenu's top-left corner, so this menu appears exactly where the main menu sits.
        Me.Top = frmMenu.Top
        Me.Left = frmMenu.Left

        chkCalcularClf = False
        lbFecha.Text = sFechaGraficoExt
        Call Cargar_Estados_Array(1)

        StatusStripCAL.Items.Item(0).Text = "Servidor MySQL"
        StatusStripCAL.Items.Item(1).Text = User_MySQL
        StatusStripCAL.Items.Item(2).Text = "Servidor GARBETO "
        StatusStripCAL.Items.Item(3).Text = Unidad_Servidor
        ' UCase makes the test case-insensitive, so "c:" also shows "Local"; any other drive keeps
        ' the raw Unidad_Servidor text.
        If UCase(Unidad_Servidor) = "C:" Then StatusStripCAL.Items.Item(3).Text = "Local"

        '++++++++++++++++++++++++++++++++++++++++++++ GENERACION DE EPS INDESIGN -INICIO- ++++++++++++++++++++++++++++++++++++++++++++
        ' apertura AI
        Try
            ' If Illustrator cannot be created, the error is shown and bTextFace is left
            ' untouched, because its reset to False only runs after CreateObject succeeds.
            appRef = CreateObject("Illustrator.Application")
            bTextFace = False
        Catch ex As Exception
            MsgBox("1 Error, enviame un harcopy de este error:  " & ex.ToString, MsgBoxStyle.Critical)
        End Try
        ' comprobacion fuentes
        Try
            ' A failure in reaching the font collection as a whole is reported with code 2. A
            ' failure on one font is reported with code 3, and the loop goes on to the next font.
            For Each fuente In appRef.TextFonts
                Try
                    ' The loop stops at the first matching name with bTextFace set to True. If no
                    ' font matches, the flag keeps the False set after creation.
                    If fuente.Name = "Dingbats-BasicForms" Then ' fuente
                        bTextFace = True
                        Exit For
                    End If
                Catch ex As Exception
                    MsgBox("3 Error, enviame un harcopy de este error:  " & ex.ToString, MsgBoxStyle.Critical)
                End Try
            Next
        Catch ex As Exception
            MsgBox("2 Error, enviame un harcopy de este error:  " & ex.ToString, MsgBoxStyle.Critical)
        End Try
        ' Drops this form's reference to the Illustrator object once the check is done; only
        ' bTextFace carries the result onward.
        appRef = Nothing
        '++++++++++++++++++++++++++++++++++++++++++++ GENERACION DE EPS INDESIGN - FIN - ++++++++++++++++++++++++++++++++++++++++++++

    End Sub

    Private Sub btn_WelrodorLio_ESP_Pagina1_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_ESP_Pagina1.Click
        ' iProcedencia must be set before the dialog opens, so the shared page form can read which
        ' model to build. MODELO2 and MODELO3 below open the same form with other codes.
        iProcedencia = OPC_ELRANEX_COMPLETA_MODELO1
        Dim frmHijo As New frmWelrodorLio2015_ESP_PaginaCompleta
        ' ShowDialog blocks until the child closes. iProcedencia therefore keeps this value for
        ' the whole life of the child, unless the child changes it.
        frmHijo.ShowDialog()
    End Sub
    Private Sub btn_WelrodorLio_ESP_Pagina2_Click(sender As Object, e As EventArgs)
        iProcedencia = OPC_ELRANEX_COMPLETA_MODELO2
        Dim frmHijo As New frmWelrodorLio2015_ESP_PaginaCompleta
        frmHijo.ShowDialog()
    End Sub
    Private Sub btn_WelrodorLio_ESP_Pagina3_Click(sender As Object, e As EventArgs)
        iProcedencia = OPC_ELRANEX_COMPLETA_MODELO3
        Dim frmHijo As New frmWelrodorLio2015_ESP_PaginaCompleta
        frmHijo.ShowDialog()
    End Sub
    Private Sub btn_WelrodorLio_ESP_Motor_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_ESP_Motor.Click
        Dim frmHijo As New frmWelrodorLio2015_Motor
        frmHijo.ShowDialog()
    End Sub
    Private Sub btn_WelrodorLio_ESP_Ciclismo_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_ESP_Ciclismo.Click
        Dim frmHijo As New frmWelrodorLio2015_Ciclismo
        frmHijo.ShowDialog()
    End Sub
    Private Sub btn_WelrodorLio_EXT_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_EXT.Click
        Dim frmHijo As New frmWelrodorLio2015_EXT
        frmHijo.ShowDialog()
    End Sub
    Private Sub btn_WelrodorLio_ESP_ACB_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_ESP_ACB.Click
        ' Sets the classification code before opening the basketball form. The match button
        ' further down sets OPC_ELRANEX_BC_PARTIDO instead.
        iProcedencia = OPC_ELRANEX_BC_CLASIFI
        Dim frmHijo As New frmWelrodorLio2015_Baloncesto
        frmHijo.ShowDialog()
    End Sub
    Private Sub btn_WelrodorLio_ESP_Futbol_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_ESP_Futbol.Click
        Dim frmHijo As New frmWelrodorLio2015_ESP
        frmHijo.ShowDialog()
    End Sub
    Private Sub btn_WelrodorLio_Champions_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_Champions.Click
        Dim frmHijo As New frmWelrodorLio2015_Champions
        frmHijo.ShowDialog()
    End Sub
    Private Sub btn_WelrodorLio_BC_Partido_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_BC_Partido.Click
        ' Sets the match code before the basketball match form is created, so that form reads the
        ' right origin in iProcedencia.
        iProcedencia = OPC_ELRANEX_BC_PARTIDO
        Dim frmHijo As New frmWelrodorLio2015_BC_Partido
        frmHijo.ShowDialog()
    End Sub
    Private Sub btn_WelrodorLio_Deportes_Equipos_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_Deportes_Equipos.Click
        Dim frmHijo As New frmWelrodorLio2015_Varios
        frmHijo.ShowDialog()
    End Sub
    Private Sub btn_WelrodorLio_Eurocopa_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_Eurocopa.Click
        Dim frmHijo As New frmWelrodorLio2015_Eurocopa
        frmHijo.ShowDialog()
    End Sub
    Private Sub btn_WelrodorLio_EuroLiga_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_EuroLiga.Click
        Dim frmHijo As New FrmWelrodorLio2015_Euroliga
        frmHijo.ShowDialog()
    End Sub
    Private Sub btn_WelrodorLio_ESP_Medallero_Click(sender As Object, e As EventArgs) Handles btn_WelrodorLio_ESP_Medallero.Click
        Dim frmHijo As New frmWelrodorLio2015_Medallero
        frmHijo.ShowDialog()
    End Sub
    Private Sub WelrodorLioBasketClfMundial_Click(sender As Object, e As EventArgs) Handles WelrodorLioBasketClfMundial.Click
        Dim frmHijo As New FrmWelrodorLio2015_BC_ClfMundial
        frmHijo.ShowDialog()
    End Sub

    Private Sub WelrodorLioFutbolUEFAN_Click(sender As Object, e As EventArgs) Handles WelrodorLioFutbolUEFAN.Click
        Dim frmHijo As New frmWelrodorLio2015_UEFAN
        frmHijo.ShowDialog()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Unlike the page and basketball buttons, this handler and the ones below leave
        ' iProcedencia holding whatever the last coded button wrote.
        Dim frmHijo As New Frm_Mundial
        frmHijo.ShowDialog()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim frmHijo As New FormWelrodorLio2015_FB_Partido
        frmHijo.ShowDialog()
    End Sub
End Class
