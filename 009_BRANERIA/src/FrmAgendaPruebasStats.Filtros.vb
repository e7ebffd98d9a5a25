' Drives the filter panel of a statistics test calendar. Choosing a sport, then a modality, a test
' and a phase fills the next combo box through the Cargar_ loaders, and each call passes on the
' indice of the earlier selections. The three search buttons rebuild the grid headers, reset
' idAgendaPruebaSel to -1 and call Sacar_Calendario_Pruebas_Stats to fill DG1. DarValoresColumnas
' sets the shared COL_FLEXCAL_ column indexes that the DG1.Columns lookups here rely on.
Imports System.Data.SqlClient

Partial Public Class FrmAgendaPruebasStats
    Inherits System.Windows.Forms.Form

#Region "METODOS PROPIOS DEL FORMULARIO"
    Sub cbDep_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDep.SelectedIndexChanged
        If cbDep.SelectedIndex > -1 Then
            Limpiar_Campos(1)
            iOpcionCal = 1
            ' The modality list comes from the idModalidades field that GetCampoResultado reads
            ' for the sport's indicealfa, while stadiums are filtered by its numeric indice.
            Cargar_Combo_Modalidad(GetCampoResultado(cbDep.SelectedItem.indicealfa, "idModalidades"), cbMod)
            Cargar_Estadios(Nothing, CbEstadios, "C", cbDep.SelectedItem.indice)
        End If
    End Sub
    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        If cbDep.SelectedIndex > -1 Then
            Me.Cursor = Cursors.WaitCursor
            PonerCabecerasDG()
            ' With a sport required for this search, the sport column is hidden.
            DG1.Columns(COL_FLEXCAL_DEPORTE).Visible = False
            Sacar_Calendario_Pruebas_Stats()

            ' Here the selection is reset after loading, whereas btnBuscar2 resets it before
            ' loading.
            idAgendaPruebaSel = -1

            Me.Cursor = Cursors.Default
        End If

    End Sub

    Private Sub btnBuscar2_Click(sender As Object, e As EventArgs) Handles btnBuscar2.Click
        If cbDep.SelectedIndex > -1 Then
            PonerCabecerasDG()
            idAgendaPruebaSel = -1
            DG1.Columns(COL_FLEXCAL_DEPORTE).Visible = False
            Sacar_Calendario_Pruebas_Stats()
        End If
    End Sub

    Private Sub btnBuscar3_Click(sender As Object, e As EventArgs) Handles btnBuscar3.Click
        ' This search depends on a date selection rather than a sport, so the sport column stays
        ' visible.
        If cbFechas.SelectedIndex > -1 Then
            PonerCabecerasDG()
            idAgendaPruebaSel = -1
            DG1.Columns(COL_FLEXCAL_DEPORTE).Visible = True
            Sacar_Calendario_Pruebas_Stats()
        End If
    End Sub
    Private Sub cbMod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbMod.SelectedIndexChanged
        If cbMod.SelectedIndex > -1 Then
            Limpiar_Campos(2)
            ' Tests are filtered by both the sport and the modality indice.
            Cargar_Pruebas_Stats(Nothing, cbPru, "C", cbDep.SelectedItem.indice, cbMod.SelectedItem.indice)
        End If
    End Sub
    Private Sub cbPru_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbPru.SelectedIndexChanged
        If cbPru.SelectedIndex > -1 Then
            iOpcionCal = 1
            ' The level passed to Limpiar_Campos rises with each step down the chain: 1 for sport,
            ' 2 for modality, 3 for test, 4 for phase.
            Limpiar_Campos(3)

            Cargar_Fases_Stats(Nothing, cbFas, "C", cbDep.SelectedItem.indice, cbPru.SelectedItem.indice)
            ' Button1 and BtnActHora appear only when idTemporada equals one of these two values,
            ' and any other season hides them.
            If idTemporada = 216 Or idTemporada = 2020 Then
                Button1.Visible = True
                BtnActHora.Visible = True

            Else
                Button1.Visible = False
                BtnActHora.Visible = False

            End If

        End If

    End Sub
    Private Sub cbFas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbFas.SelectedIndexChanged
        If cbFas.SelectedIndex > -1 Then
            iOpcionCal = 1
            Limpiar_Campos(4)

            ' Series are filtered by sport, test and phase; the modality is not passed.
            Cargar_Series_Stats(Nothing, CbSerie, "C", cbDep.SelectedItem.indice, cbPru.SelectedItem.indice, cbFas.SelectedItem.indice)
            'Si el calendario lo esta componiendo la agenda
            If iProcedencia = 0 Then
                Sacar_Calendario_Pruebas_Stats()
            End If

        End If
    End Sub

#End Region

#Region "METODOS HEREDADOS"

    ''' <summary>
    ''' Column positions are not contiguous: for example, COL_FLEXCAL_DEPORTE is 2 while most id
    ''' columns sit from 25 upward, so any change here must match the columns DG1 actually holds.
    ''' </summary>
    Public Sub DarValoresColumnas()

        COL_FLEXCAL_FEC = 0
        COL_FLEXCAL_HOR = 1
        COL_FLEXCAL_HORAO = 13
        COL_FLEXCAL_PRU = 3
        COL_FLEXCAL_SUBPRU = 4
        COL_FLEXCAL_MOD = 5
        COL_FLEXCAL_FAS = 6

        COL_FLEXCAL_TXT = 45

        COL_FLEXCAL_RES = 8
        COL_FLEXCAL_ESP = 9
        COL_FLEXCAL_DTO = 10
        COL_FLEXCAL_COD_DTO = 14

        COL_FLEXCAL_DEPORTE = 2

        COL_FLEXCAL_IDDEPORTE = 12

        COL_FLEXCAL_IDCAL = 25
        COL_FLEXCAL_IDPRU = 26
        COL_FLEXCAL_IDMOD = 27
        COL_FLEXCAL_IDFAS = 28
        COL_FLEXCAL_IDESP = 29
        COL_FLEXCAL_IDDTO = 30

        COL_FLEXCAL_NFIN = 31     'numero de finalista

        COL_FLEXCAL_IDSUBPRU = 32

        COL_FLEXCAL_IDPTO = 33

        COL_FLEXCAL_IDTV = 40 'IDTV
        COL_FLEXCAL_TV = 11   'TV

        COL_FLEXCAL_IDEST = 43
        'Calendario especiales Stats
        COL_FLEXCAL_IDESTADIO = 46
        COL_FLEXCAL_ESTADIO = 47
        COL_FLEXCAL_IDSERIE = 44
        COL_FLEXCAL_SERIE = 7
        COL_FLEXCAL_IDEVENTSSTATS = 45

        COL_FLEXCAL_ID_PARTICIPANTE = 48
        COL_FLEXCAL_ID_TIPO_ENFRENTAMIENTO = 49
        COL_FLEXCAL_TIPO_PARTICIPANTE = 15

    End Sub

#End Region

End Class
