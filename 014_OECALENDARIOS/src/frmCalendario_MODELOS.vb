''' <summary>
''' Crea el calendario modelo de una liga para la competición activa con sus equipos de la temporada
''' (EquiposTemporadas): todos contra todos, una jornada por semana desde la fecha elegida, y la vuelta
''' con local y visitante cambiados.
''' </summary>
Public Class frmCalendario_MODELOS

    Dim tbEquipos As DataTable

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmCalendario_MODELOS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            tbEquipos = Leer_Tabla("SELECT EQU.idEquipo, EQU.nbEquipo, IFNULL(EQU.Pais,'') AS Pais, IFNULL(EQU.idEstadio,0) AS idEstadio" &
                                   " FROM EquiposTemporadas TEM INNER JOIN Equipos EQU ON TEM.idEquipo = EQU.idEquipo" &
                                   " WHERE TEM.idCompe = ? ORDER BY EQU.nbEquipo", iCompe_ACTIVA)
        Catch ex As Exception
            MsgBox("Err: " & ex.Message)
            tbEquipos = New DataTable
        End Try
        lbEquipos.Text = Trim(sDescri_ACTIVA) & ": " & tbEquipos.Rows.Count & " EQUIPOS"
    End Sub

    ''' <summary>
    ''' Emparejamientos por el método del círculo: con n equipos (par) n-1 jornadas de n/2 partidos. Cada
    ''' elemento es {jornada, posición local, posición visitante}; con n impar descansa uno por jornada.
    ''' </summary>
    Public Shared Function Emparejar_Liga(ByVal nEquipos As Integer, ByVal bVuelta As Boolean) As List(Of Integer())
        Dim lst As New List(Of Integer())
        Dim n As Integer = nEquipos + (nEquipos Mod 2)
        Dim rueda As New List(Of Integer)
        For i As Integer = 0 To n - 1
            rueda.Add(i)
        Next
        For jor As Integer = 1 To n - 1
            For i As Integer = 0 To n \ 2 - 1
                Dim iLoc As Integer = rueda(i)
                Dim iVis As Integer = rueda(n - 1 - i)
                If i = 0 And jor Mod 2 = 0 Then
                    iLoc = rueda(n - 1 - i)
                    iVis = rueda(i)
                End If
                If iLoc < nEquipos And iVis < nEquipos Then lst.Add({jor, iLoc, iVis})
            Next
            'El primero queda fijo y el resto gira una posición
            rueda.Insert(1, rueda(n - 1))
            rueda.RemoveAt(n)
        Next
        If bVuelta Then
            For Each par As Integer() In lst.ToArray()
                lst.Add({par(0) + n - 1, par(2), par(1)})
            Next
        End If
        Return lst
    End Function

    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Dim idCal As Integer = 0
        If tbEquipos.Rows.Count < 2 Then
            MsgBox("LA COMPETICIÓN NO TIENE EQUIPOS SUFICIENTES", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        Try
            If Leer_Tabla("SELECT idCal FROM Calendario WHERE idCompe = ?", iCompe_ACTIVA).Rows.Count > 0 Then
                MsgBox("LA COMPETICIÓN YA TIENE CALENDARIO", MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            For Each par As Integer() In Emparejar_Liga(tbEquipos.Rows.Count, chkVuelta.Checked)
                Dim rLoc As DataRow = tbEquipos.Rows(par(1))
                Dim rVis As DataRow = tbEquipos.Rows(par(2))
                idCal = idCal + 1
                Ejecutar_Sql("INSERT INTO Calendario (idCal, idCompe, CodFase, Jornada, Grupo, Orden, Fecha, Hora, idLoc, idVis, nbLoc, nbVis, PaisLoc, PaisVis, idEstadio, idEstado)" &
                             " VALUES (?, ?, 0, ?, '', 0, ?, '', ?, ?, ?, ?, ?, ?, ?, 0)",
                             idCal, iCompe_ACTIVA, par(0), dtpInicio.Value.AddDays(7 * (par(0) - 1)).ToString("yyyyMMdd"),
                             rLoc("idEquipo"), rVis("idEquipo"), Trim(rLoc("nbEquipo")), Trim(rVis("nbEquipo")), rLoc("Pais"), rVis("Pais"), rLoc("idEstadio"))
            Next
            PonerFechaUTC(iCompe_ACTIVA, -99)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("ERROR AL CREAR EL CALENDARIO" & vbCr & ex.Message, MsgBoxStyle.Critical, "")
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
        MsgBox("CALENDARIO CREADO: " & idCal & " PARTIDOS", MsgBoxStyle.Information, "")
        Me.Close()
    End Sub

End Class
