' Lets the user set the crowd for a match as an occupancy percentage and a spectator number, which
' are kept in step through the stadium capacity. Load fills both lists and sets every caption from
' Mensajes. Choosing a percentage derives the number from CapacidadEstadio. With no capacity
' known, the number field is enabled for manual entry instead. Accepting writes both values and
' the capacity into the first DatosGenerales row whose IDPAR is above 0, deriving the capacity
' from them when it is still zero.
Imports VB = Microsoft.VisualBasic

Friend Class FrmEspectadores
    Inherits System.Windows.Forms.Form

    Private Sub CbPorcentaje_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CbPorcentaje.SelectedIndexChanged
        If Not CapacidadEstadio = 0 Then
            If IsNumeric(Me.CbPorcentaje.Text) Then
                If CShort(CbPorcentaje.Text) = 0 Then
                    Me.MaskEdNumero.Text = "0"
                Else
                    Me.MaskEdNumero.Text = "000000"
                    ' Integer division truncates, so a capacity of 45000 at 33 percent gives
                    ' 1485000 \ 100 = 14850.
                    Me.MaskEdNumero.Text = Trim(CStr(CapacidadEstadio * CShort(Me.CbPorcentaje.Text) \ 100))
                End If
            Else
                Me.MaskEdNumero.Text = "0"
            End If
        Else
            ' Without a capacity no number can be derived, so the user types it directly.
            MsgBox(Mensajes(48), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Mensajes(14))
            Me.MaskEdNumero.Enabled = True
        End If
    End Sub

    Private Sub CmdAceptar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAceptar.Click
        If Not IsNumeric(Me.MaskEdNumero.Text) Then
            MsgBox(Mensajes(46), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Mensajes(14))
            Exit Sub
        End If

        If Len(Me.MaskEdNumero.Text) = 0 Then
            MsgBox(Mensajes(46), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Mensajes(14))
            Exit Sub
        End If

        If Len(Me.CbPorcentaje.Text) = 0 Then
            MsgBox(Mensajes(47), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Mensajes(14))
            Me.CbPorcentaje.Focus()
            Exit Sub
        End If

        Dim vSql As String

        With DsBaseDatos.Tables("DatosGenerales")
            vSql = "IDPAR > 0"

            Dim dRows = .Select(vSql)
            If dRows.Count > 0 Then
                dRows(0)("PorcentajeOcupacion") = CType(Me.CbPorcentaje.Text, Short)
                dRows(0)("NumeroEspectadores") = CType(Me.MaskEdNumero.Text, Integer)
                ' The capacity is derived only while it is unknown, and a percentage of 0 is
                ' skipped because it would divide by zero. For example, 30000 spectators at 60
                ' percent gives 3000000 \ 60 = 50000.
                If CapacidadEstadio = 0 AndAlso CShort(Me.CbPorcentaje.Text) <> 0 Then
                    CapacidadEstadio = CType((dRows(0)("NumeroEspectadores") * 100 \ dRows(0)("PorcentajeOcupacion")), Integer)
                End If
                dRows(0)("Capacidad") = CapacidadEstadio
            End If

        End With

        Me.Close()

    End Sub

    Private Sub CmdCancelar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancelar.Click
        Me.Close()
    End Sub

    Private Sub FrmEspectadores_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i As Short
        CenterToParent()
        Me.Label1.Text = Mensajes(43)
        Me.Label2.Text = Mensajes(44)

        'rellenar las lista de combos 
        i = 100
        Do While i >= 0
            CbPorcentaje.Items.Add(Trim(CStr(i)))
            i = i - 1
        Loop

        i = 110
        Do While i >= 0
            ' Because i runs from 110 down to 0, the items run from 60 down to -50.
            CbGrados.Items.Add(Trim(CStr(i - 50)))
            i = i - 1
        Loop

        Me.Text = Mensajes(45)
        Me.CmdAceptar.Text = Mensajes(9)
        Me.CmdCancelar.Text = Mensajes(42)

        ' When CodEstadoPartido is 0, Cancelar is disabled and the entry is left to Aceptar.
        If CodEstadoPartido = 0 Then
            Me.CmdCancelar.Enabled = False
        End If
    End Sub
End Class
