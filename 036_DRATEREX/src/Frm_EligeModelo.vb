''' <summary>
''' Lets the user pick a graphic model for the current sport and hands the choice back through
''' shared variables. On load, the form picks one of three combo lists from idDeporteGarbeto and
''' resets iModeloGraficoPaginaCompletaElegido to -1 and nbPlantillaPaginaCompletaElegido to "".
''' Each list item pairs a caption with a model number and a template name, built by replacing X in
''' a base template name. Accepting copies the selected item's indice and indice2 into those two
''' variables before closing, so the caller reads them only after the form closes, and they stay at
''' -1 and "" if it is closed any other way.
''' </summary>
Public Class Frm_EligeModelo

    ''' <summary>
    ''' Each base name carries a single X placeholder that the Load lists replace with a model
    ''' suffix, so changing these fields renames every template offered.
    ''' </summary>
    Public NB_PLANTILLA_PAG_COMPLETA As String = "Plantilla_Pagina_Completa_Mod_X"
    Public NB_PLANTILLA_GRA_F1 As String = "Plantilla_Motor_Compe_7303_Mod_X"
    Public NB_PLANTILLA_GRA_MOTOS As String = "Plantilla_Motor_Compe_7300_Mod_X"

    Private Sub Frm_EligeModelo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim nx As Short

        Me.CenterToParent()
        ' Only codes 1, 101, 10 and 11 load a list; any other value leaves the combo unfilled and
        ' the two shared choice variables untouched.
        nx = idDeporteGarbeto
        Select Case nx
            Case 1, 101  'futbol
                LoadModelosGraficosPaginaCompleta(cbModelos)
                ' CARGAMOS LAS VARIABLES CON LOS VALORES POR DEFECTO PARA QUE NO DE ERROR
                iModeloGraficoPaginaCompletaElegido = -1
                nbPlantillaPaginaCompletaElegido = ""

            Case 11 'formula 1
                LoadModelosGraficosF1(cbModelos)
                ' CARGAMOS LAS VARIABLES CON LOS VALORES POR DEFECTO PARA QUE NO DE ERROR
                iModeloGraficoPaginaCompletaElegido = -1
                nbPlantillaPaginaCompletaElegido = ""

            Case 10  'MOTOS
                LoadModelosGraficosMotos(cbModelos)
                ' CARGAMOS LAS VARIABLES CON LOS VALORES POR DEFECTO PARA QUE NO DE ERROR
                iModeloGraficoPaginaCompletaElegido = -1
                nbPlantillaPaginaCompletaElegido = ""

        End Select


    End Sub

    Public Sub LoadModelosGraficosPaginaCompleta(ByVal cb1 As ComboBox)
        Dim s1, s2 As String
        cb1.Items.Clear()

        s1 = "Modelo 1: 1ª + 2ª + 1ª Fem + 1ª REF + Inglesa + Italiana"
        ' Replace swaps every X for the suffix, so "Plantilla_Pagina_Completa_Mod_X" with "1"
        ' becomes "Plantilla_Pagina_Completa_Mod_1".
        s2 = Replace(NB_PLANTILLA_PAG_COMPLETA, "X", "1")
        cb1.Items.Add(New addListaIntChar(s1, 1, s2))

        s1 = "Modelo 2: 1ª + 2ª + 1ª Fem +  Inglesa + Italiana + Alemana + Francesa"
        s2 = Replace(NB_PLANTILLA_PAG_COMPLETA, "X", "2")
        cb1.Items.Add(New addListaIntChar(s1, 2, s2))

        s1 = "Modelo 3: 1ª + 2ª + 1ª Fem - HORIZONTAL"
        s2 = Replace(NB_PLANTILLA_PAG_COMPLETA, "X", "3")
        cb1.Items.Add(New addListaIntChar(s1, 3, s2))

        s1 = "Modelo 4: 1ª + 2ª + 1ª Fem + Foto "
        s2 = Replace(NB_PLANTILLA_PAG_COMPLETA, "X", "4")
        cb1.Items.Add(New addListaIntChar(s1, 4, s2))

        s1 = "Modelo 5: 1ª + 2ª + 1ª Fem - VERTICAL "
        s2 = Replace(NB_PLANTILLA_PAG_COMPLETA, "X", "5")
        cb1.Items.Add(New addListaIntChar(s1, 5, s2))

        s1 = "Modelo 6: 1ª + 2ª + 1ª REF + Inglesa + Italiana + Alemana + Francesa"
        s2 = Replace(NB_PLANTILLA_PAG_COMPLETA, "X", "6")
        cb1.Items.Add(New addListaIntChar(s1, 6, s2))
    End Sub

    Public Sub LoadModelosGraficosF1(ByVal cb1 As ComboBox)
        Dim s1, s2 As String
        cb1.Items.Clear()

        s1 = "Modelo 1: Clf Carrera + Clf General"
        s2 = Replace(NB_PLANTILLA_GRA_F1, "X", "1")
        cb1.Items.Add(New addListaIntChar(s1, 1, s2))

        s1 = "Modelo 2: Clf Carrera + Clf General + Clf General Equipos"
        s2 = Replace(NB_PLANTILLA_GRA_F1, "X", "2")
        cb1.Items.Add(New addListaIntChar(s1, 2, s2))

    End Sub

    Public Sub LoadModelosGraficosMotos(ByVal cb1 As ComboBox)
        Dim s1, s2 As String
        cb1.Items.Clear()

        s1 = "Moto GP, Clf Carrera + Clf General"
        s2 = Replace(NB_PLANTILLA_GRA_MOTOS, "X", "1")
        cb1.Items.Add(New addListaIntChar(s1, 1, s2))

        s1 = "Moto GP y Moto 2: Clf Carrera + Clf General"
        ' The multi-class entries use the codes 10 and 100 rather than their list position, and a
        ' suffix such as "1_2" yields "Plantilla_Motor_Compe_7300_Mod_1_2".
        s2 = Replace(NB_PLANTILLA_GRA_MOTOS, "X", "1_2")
        cb1.Items.Add(New addListaIntChar(s1, 10, s2))

        s1 = "Moto GP, Moto 2 y Moto 3: Clf Carrera + Clf General"
        s2 = Replace(NB_PLANTILLA_GRA_MOTOS, "X", "1_2_3")
        cb1.Items.Add(New addListaIntChar(s1, 100, s2))

        s1 = "Moto 2, Clf Carrera + Clf General"
        s2 = Replace(NB_PLANTILLA_GRA_MOTOS, "X", "1")
        cb1.Items.Add(New addListaIntChar(s1, 2, s2))

        s1 = "Moto 3, Clf Carrera + Clf General"
        s2 = Replace(NB_PLANTILLA_GRA_MOTOS, "X", "1")
        cb1.Items.Add(New addListaIntChar(s1, 3, s2))
    End Sub

    Private Sub btn_aceptar_Click(sender As Object, e As EventArgs) Handles btn_aceptar.Click
        ' SelectedIndex is -1 while nothing is chosen, so the form stays open until a model is
        ' picked.
        If cbModelos.SelectedIndex < 0 Then
            MsgBox("HAY QUE ELEGIR UN MODELO DE GRÁFICO.", MsgBoxStyle.Critical)
        Else
            ' SelectedItem is typed as Object, so indice and indice2 are resolved by late binding
            ' at run time on the addListaIntChar item.
            iModeloGraficoPaginaCompletaElegido = cbModelos.SelectedItem.indice
            nbPlantillaPaginaCompletaElegido = cbModelos.SelectedItem.indice2
            Me.Close()
        End If
    End Sub

End Class
