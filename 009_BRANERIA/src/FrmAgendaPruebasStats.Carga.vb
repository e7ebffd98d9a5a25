' Load only resets selection state and disables the UTC and time boxes; the combos, grid headers
' and TV selection are filled later, on the first Paint. Paint uses bActivateMe as a run-once
' flag, so repaints don't reload data.
Imports System.Data.SqlClient

Partial Public Class FrmAgendaPruebasStats
    Inherits System.Windows.Forms.Form

    Private Sub FrmAgendaPruebasStats_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MyBase.CenterToParent()
        ' Setting Top after centering keeps the horizontal centring but pins the form to the top
        ' edge.
        MyBase.Top = 0

        ' False lets the next Paint run the one-time loading block.
        bActivateMe = False
        ' -1 marks that no row or agenda test is selected yet.
        iOldselRow = -1
        Txt_Utc.Enabled = False
        txtHora.Enabled = False
        'eliminamos los iOpcFase y Grupo ya que al reprogrma estaba entrando con 1 y marcando el checkd.
        Globales.iOpcionCal = 1
        idAgendaPruebaSel = -1
        iPorcedencia = 0

    End Sub

#Region "VariosCodigos"
#End Region

#Region "GroupBoxes"
#End Region
    Private Sub FrmAgendaPruebasStats_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If bActivateMe = False Then
            ' Set before loading so a repaint raised while loading cannot run this block again.
            bActivateMe = True

            DarValoresColumnas()

            Funciones.Cargar_Deportes_Olimpiada(Nothing, cbDep, "C", Globales.iCodCampeonato, "(1,2,3,5)")
            ' With only one sport available, it is selected automatically.
            If cbDep.Items.Count = 1 Then
                cbDep.SelectedIndex = 0
            End If

            Funciones.CargarComboEstados(Me.cbEstado)
            Funciones.CargarComboMedallas(cbMedalla)
            Funciones.Cargar_TVs(Nothing, CbTv, "C")
            Me.NumericUpDownH.Value = CInt(Globales.iDiferHor)
            Funciones.Cargar_Fechas_Todas(cbFechas)
            Funciones.Cargar_Conceptos(Nothing, Me.CbEnf, 61, "C")
            PonerCabecerasDG()
            SeleccionarTV(0)

            If Globales.idTemporada = 216 Or Globales.idTemporada = 2020 Then
                Me.Button1.Visible = True
                Me.BtnActHora.Visible = True
            Else
                Me.Button1.Visible = False
                Me.BtnActHora.Visible = False
            End If

        End If
    End Sub


End Class
