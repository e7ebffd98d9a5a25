''' <summary>
''' Lets the user pick which machine hosts the transmitter and stores that choice in the shared
''' Unidad_OnLine value. On load, the form centres itself over frmMenu, shows the current Maquina
''' and fills cbTra through Sacar_Maquinas_Transmisor. If Unidad_OnLine is still blank and
''' FindWindow returns a window for "GSTransmisorFTP", the form preselects the first entry that
''' contains Maquina, ignoring case. Accepting requires a selection. If the chosen entry contains
''' this computer's name, the form stores "c:" instead, then closes.
''' </summary>
Public Class FrmTransmisor



    Private Sub FrmTransmisor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Left = frmMenu.Left + (frmMenu.Width - Me.Width) \ 2
        Me.Top = frmMenu.Top + (frmMenu.Height - Me.Height) \ 2
        lbMaquina.Text = "Está en la máquina " + Maquina
        Sacar_Maquinas_Transmisor(cbTra)

        If Trim(Unidad_OnLine) = "" Then
            Dim titulo As String = Nothing
            Dim Buscador As String = "GSTransmisorFTP"
            Dim Handl1 As Integer
            Handl1 = FindWindow(titulo, Buscador)
            Dim posit2 As Integer

            If Handl1 <> 0 Then
                For posit2 = 0 To (cbTra.Items.Count - 1)
                    If InStr(UCase(cbTra.Items(posit2).ToString), UCase(Maquina)) > 0 Then
                        cbTra.SelectedIndex = posit2
                        Exit For
                    End If
                Next posit2
            End If
        End If

    End Sub

    Private Sub cbTra_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTra.SelectedIndexChanged

    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Dim NombrePC As String
        If cbTra.SelectedIndex = -1 Then
            MsgBox("DEBE INDICAR EN QUE MÁQUINA SE ENCUENTRA EL TRANSMISOR", vbExclamation, "")
        Else
            Unidad_OnLine = cbTra.Items(cbTra.SelectedIndex).ToString
            NombrePC = My.Computer.Name
            If InStr(UCase(Unidad_OnLine), UCase(NombrePC)) > 0 Then
                Unidad_OnLine = "c:"
            End If
            Me.Close()
        End If
    End Sub
End Class
