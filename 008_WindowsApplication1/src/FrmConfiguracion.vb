''' <summary>
''' Lets the user choose the active MySQL server from CbServidores, then opens the Elvitra database
''' with AbrirBaseElvitra and closes. Shared module state drives it: iFormatoProcedencia set to
''' FORMATO_COMPLETOS makes the form close itself on load and makes Accept do nothing.
''' StrServidorBDActivo.idServidor decides whether Accept reloads server data or only reopens the
''' database. The add and modify buttons set iFormatoProcedencia before showing FrmServidor modally.
''' </summary>
Public Class FrmConfiguracion
    Private Sub FrmConfiguracion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.CenterToParent()

        Me.Top = 0

        ' In FORMATO_COMPLETOS mode the form clears DirectorioOnline and closes during load, so
        ' the user never works with it.
        Select Case iFormatoProcedencia
            Case FORMATO_COMPLETOS
                DirectorioOnline = ""
                Me.Close()
        End Select
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Dim iServidorElegido As Integer
        Dim sMensaje As String

        iServidorElegido = -1
        sMensaje = ""

        Select Case iFormatoProcedencia
            Case FORMATO_COMPLETOS
                Exit Sub
        End Select

        If Me.CbServidores.SelectedItem Is Nothing Then
            Exit Sub
        End If
        ' A different server gets its data reloaded and the database reopened. The same server is
        ' reopened only if bBaseElvitraAbierta is False.
        If Me.CbServidores.SelectedItem.indice <> StrServidorBDActivo.idServidor Then
            GetDatosServidorBDMySql(CShort(Me.CbServidores.SelectedItem.indice))
            bBaseElvitraAbierta = AbrirBaseElvitra()

        Else
            If bBaseElvitraAbierta = False Then
                bBaseElvitraAbierta = AbrirBaseElvitra()
            End If
        End If
        Me.Close()
    End Sub

    Private Sub CbServidores_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbServidores.SelectedIndexChanged
        ' An index of -1 means no item is selected, so the call is skipped.
        If Me.CbServidores.SelectedIndex > -1 Then
            GetDatosServidorBDMySql(CShort(Me.CbServidores.SelectedItem.indice))
        End If
    End Sub

    Private Sub BtnAddSrv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddSrv.Click
        iFormatoProcedencia = FORMATO_ANADIR_SERVIDOR

        Dim Formulario As New WindowsApplication1.FrmServidor

        Formulario.ShowDialog()
        Formulario = Nothing

        ' The list is refilled and then the active server's item is reselected. If no item
        ' matches, the loop leaves the selection as it was.
        CargarServidoresMysql(CbServidores)

        For iI As Short = 0 To Me.CbServidores.Items.Count - 1

            If CbServidores.Items(iI).indice = StrServidorBDActivo.idServidor Then
                Me.CbServidores.SelectedIndex = iI
            End If
        Next

    End Sub

    Private Sub MtnModif_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MtnModif.Click
        ' Sets the shared mode before the dialog opens. Unlike adding, this path does not refill
        ' CbServidores afterwards.
        iFormatoProcedencia = FORMATO_MODIFICAR_SERVIDOR

        Dim Formulario As New WindowsApplication1.FrmServidor

        Formulario.ShowDialog()
        Formulario = Nothing
    End Sub
End Class
