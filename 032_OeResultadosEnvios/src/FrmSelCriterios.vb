' A Windows form that gathers search criteria for result records and hands them back through
' shared variables declared outside this class. On load it fills four check lists and two combo
' boxes through the ODBC connection and presets the time range to run from two hours ago until
' now. Accepting turns the checked items and dates into SQL-ready strings and closes the form.
' Cancelling sets the cancel flag instead. Choosing a sport or a master client reloads the
' matching check list with a filter.
Imports System.Data.Odbc

Public Class FrmSelCriterios
    ''' <summary>
    ''' Today's date as yyyyMMdd, set on load and later split back into year, month and day for the
    ''' end pickers.
    ''' </summary>
    Dim FechaHoy As String
    Private Sub FrmSelCriterios_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        Me.Text = "Seleccionar criterios de busqueda de Resultados"
        ' Both shared flags are reset on each load, so an earlier cancel or errors-only choice
        ' does not carry over.
        bSoloErrores = False
        bBusquedaCancelada = False
        CargarMaquinasChkLst(odbcMysql, ChkLst1, "")
        CargarClientes(odbcMysql, ChkLst2, "")
        CargarProductos(odbcMysql, ChkLst3, "")
        CargarCompeticiones(odbcMysql, ChkLst4, "")
        CargarDeportes(odbcMysql, cbDep)
        CargarClientesMaster(odbcMysql, cbCM)
        FechaHoy = Format(My.Computer.Clock.LocalTime.Year, "0000") + Format(My.Computer.Clock.LocalTime.Month, "00") + Format(My.Computer.Clock.LocalTime.Day, "00")
        Dim HoraActual As Date = New Date(My.Computer.Clock.LocalTime.Year, My.Computer.Clock.LocalTime.Month, My.Computer.Clock.LocalTime.Day, My.Computer.Clock.LocalTime.Hour, My.Computer.Clock.LocalTime.Minute, My.Computer.Clock.LocalTime.Second)
        ' Two hours are subtracted from the current time. When that crosses midnight, the hour
        ' comes out larger than the current hour. For example, 01:30 gives 23:30, so the start
        ' date moves to the previous day. At 14:05 the start is simply 12:05 today.
        Dim HoraAntigua As Date = TimeSerial(HoraActual.Hour - 2, HoraActual.Minute, HoraActual.Second)
        If HoraAntigua.Hour > HoraActual.Hour Then
            ' DateSerial carries a zero day back into the previous month, so the first of a month
            ' rolls correctly.
            HoraActual = DateSerial(HoraActual.Year, HoraActual.Month, HoraActual.Day - 1)
        End If
        ' DTP1 holds only the start date and DTP2 the start time. BtnAceptar_Click combines them.
        DTP1.Value = New Date(HoraActual.Year, HoraActual.Month, HoraActual.Day)
        DTP2.Value = New Date(HoraActual.Year, HoraActual.Month, HoraActual.Day, HoraAntigua.Hour, HoraAntigua.Minute, HoraAntigua.Second)
        DTP3.Value = New Date(CShort(Mid(FechaHoy, 1, 4)), CShort(Mid(FechaHoy, 5, 2)), CShort(Mid(FechaHoy, 7, 2)))
        DTP4.Value = New Date(CShort(Mid(FechaHoy, 1, 4)), CShort(Mid(FechaHoy, 5, 2)), CShort(Mid(FechaHoy, 7, 2)), My.Computer.Clock.LocalTime.Hour, My.Computer.Clock.LocalTime.Minute, My.Computer.Clock.LocalTime.Second)
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        MaquinasSel = ""
        ProductosSel = ""
        ClientesSel = ""
        CompeticionesSel = ""
        ' Every output starts empty, so an empty string later means "no restriction". It also
        ' clears any results left from an earlier run.
        FechaDesde = ""
        HoraDesde = ""
        FechaHasta = ""
        HoraHasta = ""
        Try
            FechaDesde = Trim(CStr(DTP1.Value.Year)) + "-" + Format(DTP1.Value.Month, "00") + "-" + Format(DTP1.Value.Day, "00")
            HoraDesde = Format(DTP2.Value.Hour, "00") + ":" + Format(DTP2.Value.Minute, "00") + ":" + Format(DTP2.Value.Second, "00")
            FechaHasta = Trim(CStr(DTP3.Value.Year)) + "-" + Format(DTP3.Value.Month, "00") + "-" + Format(DTP3.Value.Day, "00")
            HoraHasta = Format(DTP4.Value.Hour, "00") + ":" + Format(DTP4.Value.Minute, "00") + ":" + Format(DTP4.Value.Second, "00")
            FechaHasta = FechaHasta + "T" + HoraHasta
            ' Both limits come out as yyyy-MM-ddTHH:mm:ss, for example 2-digit padded
            ' "...-05-07T09:03:00".
            FechaDesde = FechaDesde + "T" + HoraDesde
            Dim i As Int16
            For i = 0 To ChkLst1.CheckedItems.Count - 1
                If MaquinasSel <> "" Then
                    ' Machine names are trimmed, upper-cased and quoted, with embedded quotes
                    ' doubled. Two checks yield ('A','B').
                    MaquinasSel = MaquinasSel + ",'" + Replace(UCase(Trim(ChkLst1.CheckedItems(i).nombre)), "'", "''") + "'"
                Else
                    MaquinasSel = "'" + Replace(UCase(Trim(ChkLst1.CheckedItems(i).nombre)), "'", "''") + "'"
                End If
            Next
            If MaquinasSel <> "" Then
                MaquinasSel = "(" + MaquinasSel + ")"
            End If
            ' In errors-only mode the product, client and competition strings stay empty.
            If Not bSoloErrores Then
                For i = 0 To ChkLst3.CheckedItems.Count - 1
                    If ProductosSel <> "" Then
                        ' Product keys are quoted text, while client and competition indices below
                        ' are joined unquoted, like (3,7).
                        ProductosSel = ProductosSel + ",'" + Replace(CStr(ChkLst3.CheckedItems(i).indicealfa), "'", "''") + "'"
                    Else
                        ProductosSel = "'" + Replace(CStr(ChkLst3.CheckedItems(i).indicealfa), "'", "''") + "'"
                    End If
                Next
                If ProductosSel <> "" Then
                    ProductosSel = "(" + ProductosSel + ")"
                End If

                For i = 0 To ChkLst2.CheckedItems.Count - 1
                    If ClientesSel <> "" Then
                        ClientesSel = ClientesSel + "," + Trim(ChkLst2.CheckedItems(i).indice)
                    Else
                        ClientesSel = Trim(ChkLst2.CheckedItems(i).indice)
                    End If
                Next
                If ClientesSel <> "" Then
                    ClientesSel = "(" + ClientesSel + ")"
                End If
                For i = 0 To ChkLst4.CheckedItems.Count - 1
                    If CompeticionesSel <> "" Then
                        CompeticionesSel = CompeticionesSel + "," + Trim(ChkLst4.CheckedItems(i).indice)
                    Else
                        CompeticionesSel = Trim(ChkLst4.CheckedItems(i).indice)
                    End If
                Next
                If CompeticionesSel <> "" Then
                    CompeticionesSel = "(" + CompeticionesSel + ")"
                End If
            End If
            ' The form closes only after every string is built. On an exception the message is
            ' shown and the form stays open with the outputs partly filled.
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        ' The caller reads this flag to ignore the criteria.
        bBusquedaCancelada = True
        Me.Close()
    End Sub

    Private Sub cbDep_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDep.SelectedIndexChanged
        If cbDep.SelectedIndex > -1 Then
            Dim sFiltro As String
            ' An index of 0 means no filter, so every competition is reloaded.
            If cbDep.SelectedItem.indice <> 0 Then
                sFiltro = " idDeporte = " + Trim(cbDep.SelectedItem.indice)
            Else
                sFiltro = ""
            End If
            CargarCompeticiones(odbcMysql, ChkLst4, sFiltro)
        End If
    End Sub

    Private Sub cbCM_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCM.SelectedIndexChanged
        If cbCM.SelectedIndex > -1 Then
            Dim sFiltro As String
            ' Same rule as the sport filter: index 0 reloads all clients, and otherwise only those
            ' of the chosen master client are shown.
            If cbCM.SelectedItem.indice <> 0 Then
                sFiltro = " idClienteMaster = " + Trim(cbCM.SelectedItem.indice)
            Else
                sFiltro = ""
            End If
            CargarClientes(odbcMysql, ChkLst2, sFiltro)
        End If
    End Sub

    Private Sub ChkSoloErr_CheckedChanged(sender As Object, e As EventArgs) Handles ChkSoloErr.CheckedChanged
        ' In errors-only mode only Frame4 remains visible. The flag set here decides which lists
        ' BtnAceptar_Click reads.
        If ChkSoloErr.Checked Then
            Frame4.Visible = True
            Frame5.Visible = False
            Frame6.Visible = False
            Frame7.Visible = False
            bSoloErrores = True
        Else
            Frame4.Visible = True
            Frame5.Visible = True
            Frame6.Visible = True
            Frame7.Visible = True
            bSoloErrores = False
        End If
    End Sub
End Class
