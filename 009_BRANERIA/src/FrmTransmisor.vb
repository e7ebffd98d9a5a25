' A dialog with one combo box, used for two jobs chosen by the shared iProcedencia value: picking
' the country for the current sportsperson, or picking the machine where the transmitter runs.
' Load fills cbTra and may preselect an item, and the accept button checks the choice, writes it
' into shared variables and closes the form. Maquina, Unidad_OnLine and Nivel_Usuario must be set
' before the form is shown.
Imports System.Windows.Forms
Public Class FrmTransmisor
    Private Sub FrmTransmisor_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Me.CenterToParent()
        Select Case iProcedencia
            Case PROCEDENCIA_PAISES
                Me.Text = "IDENTIFICAR PAIS"
                lbMaquina.Visible = False
                Label1.Text = "Elige elranex que coresponde a - " & PaisDeportista & " -"
                Cargar_Paises(Nothing, cbTra, "C")
            Case Else
                lbMaquina.Text = "Está en la máquina " & Maquina
                Sacar_Maquinas_Transmisor(cbTra)
                ' Automatic selection by machine name happens only when no online unit has been
                ' chosen yet and a window titled "GSTransmisorFTP" exists. The match is a
                ' case-insensitive substring test on the item text.
                If Trim(Unidad_OnLine) = "" Then
                    If FindWindow(Nothing, "GSTransmisorFTP") <> 0 Then
                        cbTra.SelectedIndex = -1
                        For i = 0 To cbTra.Items.Count - 1
                            If InStr(UCase(cbTra.Items.Item(i).ToString), UCase(Maquina)) > 0 Then
                                cbTra.SelectedIndex = i
                                Exit For
                            End If
                        Next
                    End If
                End If
                ' If nothing is selected yet and the level is 99, the name match is tried again
                ' without the window check. Otherwise the first item whose indice contains
                ' "REMOTO" is selected, which can replace a match made above.
                If cbTra.SelectedIndex = -1 And Nivel_Usuario = 99 Then
                    For i = 0 To cbTra.Items.Count - 1
                        If InStr(UCase(cbTra.Items.Item(i).ToString), UCase(Maquina)) > 0 Then
                            cbTra.SelectedIndex = i
                            Exit For
                        End If
                    Next
                Else
                    For i = 0 To cbTra.Items.Count - 1
                        If InStr(UCase(cbTra.Items.Item(i).indice), "REMOTO") > 0 Then
                            cbTra.SelectedIndex = i
                            Exit For
                        End If
                    Next
                End If
        End Select

    End Sub
    Private Sub cbTra_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbTra.SelectedIndexChanged

    End Sub

    Private Sub btnAceptar_Click(sender As System.Object, e As System.EventArgs) Handles btnAceptar.Click
        Select Case iProcedencia
            Case PROCEDENCIA_PAISES
                If cbTra.SelectedIndex = -1 Then
                    MsgBox("DEBE SELECCIONAR UN PAIS", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
                siglasPaisDeportista = cbTra.SelectedItem.indicealfa
                idIsoPaisDeportista = Trim(cbTra.SelectedItem.indice)
                ' Trimmed indice must hold an integer for CInt to succeed.
                ActualizarNombreElvitraPais(PaisDeportista, CInt(idIsoPaisDeportista))
            Case Else
                If cbTra.SelectedIndex = -1 Then
                    MsgBox("DEBE INDICAR EN QUE MÁQUINA SE ENCUENTRA EL TRANSMISOR", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If

                Unidad_OnLine = cbTra.SelectedItem.indice

                ' A remote choice sets the directory to "REMOTO" and replaces the unit with the
                ' current millisecond mod 100, so 12:00:00.347 gives "47".
                If InStr(UCase(Unidad_OnLine), "REMOTO") > 0 Then
                    DirectorioOnLine = "REMOTO"
                    Unidad_OnLine = Trim(My.Computer.Clock.LocalTime.Millisecond Mod 100)
                Else
                    Unidad_OnLine = cbTra.SelectedItem.indice
                    DirectorioOnLine = "\Drasara\OnLine\"
                    Dim NombreMaquina As String = My.Computer.Name
                    ' An entry naming this computer becomes the local drive "c:".
                    If InStr(UCase(Unidad_OnLine), UCase(NombreMaquina)) > 0 Then
                        Unidad_OnLine = "c:"
                    End If

                End If
        End Select

        ' Reached only with a selection, because the empty cases exit above and leave the dialog
        ' open.
        Me.Close()
    End Sub

End Class
