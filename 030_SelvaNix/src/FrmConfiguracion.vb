Public Class FrmConfiguracion

    Private Sub FrmConfiguracion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim anumaquina As Short

        '-----------------------------------------
        ' Máquina donde residen los archivos online

        Me.Top = 0
        Me.Left = 0
        ' NReintentos has a minimum of 1, so a stored value outside its range throws here.
        Me.NReintentos.Value = NumMaxReintentos

        ' Cargar las equipos del RIS que sean servidores
        '-----------------------------------------------
        CargarMaquinasMySql(bdMySQL, Me.Cb1, "")

        ' Colocar en el combo la máquina actual
        '--------------------------------------
        For anumaquina = 0 To Me.Cb1.Items.Count - 1
            ' Comparison ignores case; with no match Cb1 stays unselected and Aceptar will refuse.
            If UCase(Me.Cb1.Items.Item(anumaquina).nombre) = UCase(Maquina) Then
                Me.Cb1.SelectedIndex = anumaquina
                Exit For
            End If
        Next


        ' Nivel trace
        '---------------------
        Me.Cb2.Items.Clear()
        Me.Cb2.Items.Add(New ELista("Nivel trace básico", 0, ""))
        Me.Cb2.Items.Add(New ELista("Nivel trace extendido", 1, ""))
        ' Opens at the trace level currently held in TraceLevel.
        If TraceLevel = 1 Then
            Me.Cb2.SelectedIndex = 1
        Else
            Me.Cb2.SelectedIndex = 0
        End If

    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click

        '------------------------------------------
        ' Guardar el nº de reintentos de transmisión
        NumMaxReintentos = Convert.ToInt16(Me.NReintentos.Value)


        '----------------------------------------------------------------
        ' Guardar la máquina desde dónde se van a tomar los archivos
        ' a transmitir
        If Me.Cb1.SelectedIndex >= 0 Then
            ' Only no selection is refused; the retry count above is already saved
            ' before this check fails, and the form stays open.
            MaquinaDondeCogerArchivos = Me.Cb1.SelectedItem.indicealfa
            ' With indicealfa "\\SRV1" this gives "\\SRV1\Drasara\Elvitra\Online\".
            DirectorioOnLineElvitra = MaquinaDondeCogerArchivos & "\Drasara\Elvitra\Online\"
            DirectorioOnLineGs = MaquinaDondeCogerArchivos & "\Drasara\Online\"
        Else
            MsgBox("Hay que seleccionar la máquina donde residen los archivos a transmitir.", vbCritical, "Atención")
            Exit Sub
        End If

        '--------------------------------------
        ' Guardar el nivel de trace seleccionado
        TraceLevel = Me.Cb2.SelectedItem.indice

        Me.Close()

    End Sub
End Class
