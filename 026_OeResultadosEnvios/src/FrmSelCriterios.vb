''' <summary>
''' A search-criteria dialog that loads machines, clients, products and competitions into checked
''' lists, and sports and master clients into two combos, all from bdMySQL. It presets a range
''' running from one hour before now up to now. Accept turns the checked items and the four
''' date/time pickers into shared strings (MaquinasSel, ClientesSel, FechaDesde and so on) and
''' closes the form. Cancel closes the form and sets bBusquedaCancelada instead. Callers must read
''' these shared strings and flags after the dialog closes, and bSoloErrores decides which of the
''' lists are gathered.
''' </summary>
Public Class FrmSelCriterios
    ''' <summary>
    ''' Today's date as an eight-digit yyyyMMdd string, cut apart again to set the "Hasta" date
    ''' pickers.
    ''' </summary>
    Dim FechaHoy As String
    Private Sub FrmSelCriterios_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CenterToParent()
        Me.Text = "Seleccionar criterios de busqueda de Resultados"
        ' Both flags are reset on every load, so a value left by an earlier use of the dialog does
        ' not carry into this search.
        bSoloErrores = False
        bBusquedaCancelada = False
        CargarMaquinasChkLst(bdMySQL, ChkLst1, "")
        CargarClientes(bdMySQL, ChkLst2, "")
        CargarProductos(bdMySQL, ChkLst3, "")
        CargarCompeticiones(bdMySQL, ChkLst4, "")
        CargarDeportes(bdMySQL, cbDep)
        CargarClientesMaster(bdMySQL, cbCM)
        Me.FechaHoy = Format(My.Computer.Clock.LocalTime.Year, "0000") & Format(My.Computer.Clock.LocalTime.Month, "00") & Format(My.Computer.Clock.LocalTime.Day, "00")
        ' ''' Desde
        Dim FechaDesdeUsu As Date
        Dim HoraDesdeUsu As Date
        FechaDesdeUsu = New Date(My.Computer.Clock.LocalTime.Year, My.Computer.Clock.LocalTime.Month, My.Computer.Clock.LocalTime.Day, My.Computer.Clock.LocalTime.Hour, My.Computer.Clock.LocalTime.Minute, My.Computer.Clock.LocalTime.Second)
        ' TimeSerial wraps a negative hour. At 00:30:00, Hour - 1 = -1, which gives 23:30:00, and
        ' that is what shows the range started the previous day.
        HoraDesdeUsu = TimeSerial(FechaDesdeUsu.Hour - 1, FechaDesdeUsu.Minute, FechaDesdeUsu.Second)
        ' A wrapped hour (23 against 0) is the only way the result can be later than the current
        ' hour, so this test catches midnight crossings only.
        If HoraDesdeUsu.Hour > FechaDesdeUsu.Hour Then
            ' DateSerial accepts a day of 0 and rolls it to the last day of the previous month or
            ' year, so the first day of a month is handled too.
            FechaDesdeUsu = DateSerial(FechaDesdeUsu.Year, FechaDesdeUsu.Month, FechaDesdeUsu.Day - 1)
        End If
        ' DTP1 carries only the start date and DTP2 only the start time; Accept joins them back
        ' together.
        DTP1.Value = (New Date(FechaDesdeUsu.Year, FechaDesdeUsu.Month, FechaDesdeUsu.Day))
        DTP2.Value = (New Date(FechaDesdeUsu.Year, FechaDesdeUsu.Month, FechaDesdeUsu.Day, HoraDesdeUsu.Hour, HoraDesdeUsu.Minute, HoraDesdeUsu.Second))
        ' ''' Hasta
        DTP3.Value = (New Date(CShort(Mid(FechaHoy, 1, 4)), CShort(Mid(FechaHoy, 5, 2)), CShort(Mid(FechaHoy, 7, 2))))
        DTP4.Value = (New Date(CShort(Mid(FechaHoy, 1, 4)), CShort(Mid(FechaHoy, 5, 2)), CShort(Mid(FechaHoy, 7, 2)), My.Computer.Clock.LocalTime.Hour, My.Computer.Clock.LocalTime.Minute, My.Computer.Clock.LocalTime.Second))
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        ' En este paso generamos una lista en formato texto separada por , con los items seleccionado 
        ' para poder incluirla luego en el filtro where del select
        MaquinasSel = ""
        ProductosSel = ""
        ClientesSel = ""
        CompeticionesSel = ""
        FechaDesde = ""
        HoraDesde = ""
        FechaHasta = ""
        HoraHasta = ""
        Dim i As Short
        Try

            Dim FechaPru As String() = New String(4) {}
            ' The year is not padded, unlike month and day, so a four-digit year is assumed for
            ' the fixed "yyyy-MM-dd" shape.
            FechaPru(0) = Trim(DTP1.Value.Year)
            FechaPru(1) = "-"
            FechaPru(2) = Format(DTP1.Value.Month, "00")
            FechaPru(3) = "-"
            FechaPru(4) = Format(DTP1.Value.Day, "00")
            FechaDesde = FechaPru(0) & FechaPru(1) & FechaPru(2) & FechaPru(3) & FechaPru(4)

            Dim HoraPru As String() = New String(4) {}
            HoraPru(0) = Format(DTP2.Value.Hour, "00")
            HoraPru(1) = ":"
            HoraPru(2) = Format(DTP2.Value.Minute, "00")
            HoraPru(3) = ":"
            HoraPru(4) = Format(DTP2.Value.Second, "00")
            HoraDesde = HoraPru(0) & HoraPru(1) & HoraPru(2) & HoraPru(3) & HoraPru(4)

            Dim FechaPru2 As String() = New String(4) {}
            FechaPru2(0) = Trim(DTP3.Value.Year)
            FechaPru2(1) = "-"
            FechaPru2(2) = Format(DTP3.Value.Month, "00")
            FechaPru2(3) = "-"
            FechaPru2(4) = Format(DTP3.Value.Day, "00")
            FechaHasta = FechaPru2(0) & FechaPru2(1) & FechaPru2(2) & FechaPru2(3) & FechaPru2(4)

            Dim HoraPru2 As String() = New String(4) {}
            HoraPru2(0) = Format(DTP4.Value.Hour, "00")
            HoraPru2(1) = ":"
            HoraPru2(2) = Format(DTP4.Value.Minute, "00")
            HoraPru2(3) = ":"
            HoraPru2(4) = Format(DTP4.Value.Second, "00")
            HoraHasta = HoraPru2(0) & HoraPru2(1) & HoraPru2(2) & HoraPru2(3) & HoraPru2(4)

            ' The end result looks like "yyyy-MM-ddTHH:mm:ss", joining a date taken from one
            ' picker with a time taken from another.
            FechaHasta = FechaHasta & "T" & HoraHasta
            FechaDesde = FechaDesde & "T" & HoraDesde

            ' ''' Llenamos MaquinasSel
            For i = 0 To ChkLst1.CheckedItems.Count - 1
                If MaquinasSel <> "" Then
                    ' Names are trimmed, upper-cased and single-quoted. Checking "m1" and "m2"
                    ' gives ('M1','M2') after the brackets are added below.
                    MaquinasSel = MaquinasSel & ",'" & UCase(Trim(ChkLst1.CheckedItems(i).nombre)) & "'"
                Else
                    MaquinasSel = "'" & UCase(Trim(ChkLst1.CheckedItems(i).nombre)) & "'"
                End If
            Next
            ' ''' el or se incluye en el campo sqlmaq de las consultas. Lo completamos para que quede bien
            If MaquinasSel <> "" Then
                MaquinasSel = "(" & MaquinasSel & ")"
            End If

            ' With only errors wanted, the product, client and competition strings stay empty even
            ' if items remain checked in the hidden lists.
            If Not bSoloErrores Then
                ' ''' Llenamos ProductosSel
                For i = 0 To ChkLst3.CheckedItems.Count - 1
                    If ProductosSel <> "" Then
                        ' Product keys are quoted as text but, unlike machine names, are not
                        ' trimmed or upper-cased.
                        ProductosSel = ProductosSel + ",'" + ChkLst3.CheckedItems(i).indicealfa + "'"
                    Else
                        ProductosSel = "'" + ChkLst3.CheckedItems(i).indicealfa + "'"
                    End If
                Next
                ' ''' el or se incluye en el campo sqlprod de las consultas. Lo completamos para que quede bien
                If ProductosSel <> "" Then
                    ProductosSel = "(" & ProductosSel & ")"
                End If


                ' ''' Llenamos Clientes
                For i = 0 To ChkLst2.CheckedItems.Count - 1
                    ' Client and competition indices go in without quotes, so three and seven
                    ' checked give (3,7), a numeric list.
                    If ClientesSel <> "" Then
                        ClientesSel = ClientesSel & "," & Trim(ChkLst2.CheckedItems(i).indice)
                    Else
                        ClientesSel = Trim(ChkLst2.CheckedItems(i).indice)
                    End If
                Next
                ' ''' el or se incluye en el campo sqlprod de las consultas. Lo completamos para que quede bien
                If ClientesSel <> "" Then
                    ClientesSel = "(" & ClientesSel & ")"
                End If

                ' ''' Llenamos Competiciones
                For i = 0 To ChkLst4.CheckedItems.Count - 1
                    If CompeticionesSel <> "" Then
                        CompeticionesSel = CompeticionesSel & "," & Trim(ChkLst4.CheckedItems(i).indice)
                    Else
                        CompeticionesSel = Trim(ChkLst4.CheckedItems(i).indice)
                    End If
                Next
                ' ''' el or se incluye en el campo sqlprod de las consultas. Lo completamos para que quede bien
                If CompeticionesSel <> "" Then
                    CompeticionesSel = "(" & CompeticionesSel & ")"
                End If

            End If

            ' ''' Cerramos el formulario de selección de criterios
            Me.Close()
        Catch ex As Exception
            ' On an error the form stays open and the shared strings may be only partly filled.
            MsgBox(ex.ToString, vbCritical, "Atención")
        End Try
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        ' Only the flag marks a cancel. The shared strings keep whatever an earlier Accept left in
        ' them.
        bBusquedaCancelada = True
        Me.Close()
    End Sub

    Private Sub cbDep_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbDep.SelectedIndexChanged
        Dim condi As String

        If cbDep.SelectedIndex > -1 Then
            ' An index of 0 stands for no sport filter, so the empty condition reloads every
            ' competition. Any other index limits the list to that idDeporte.
            If cbDep.SelectedItem.indice <> 0 Then
                condi = " idDeporte = " & Trim(cbDep.SelectedItem.indice)
            Else
                condi = ""
            End If
            ' Reloading replaces the competition list, so checks made before the sport changed are
            ' lost.
            CargarCompeticiones(bdMySQL, ChkLst4, condi)
        End If

    End Sub

    Private Sub cbCM_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCM.SelectedIndexChanged
        Dim condi As String

        If cbCM.SelectedIndex > -1 Then
            ' This follows the sport combo: 0 reloads every client, and any other index limits the
            ' client list to one idClienteMaster.
            If cbCM.SelectedItem.indice <> 0 Then
                condi = " idClienteMaster = " & Trim(cbCM.SelectedItem.indice)
            Else
                condi = ""
            End If
            CargarClientes(bdMySQL, ChkLst2, condi)
        End If
    End Sub

    Private Sub ChkSoloErr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkSoloErr.CheckedChanged
        ' Si marcamos SoloErrores , desaparecen todos je frames y queda solo el de maquinas. 
        If ChkSoloErr.Checked Then
            ' The machines frame (Frame4) stays visible in both branches, because machines are
            ' gathered even in errors-only mode. bSoloErrores then tells Accept to skip the other
            ' lists.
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
