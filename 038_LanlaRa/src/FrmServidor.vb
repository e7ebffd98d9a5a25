''' <summary>
''' Prepares the server form for either adding or editing a database server, depending on the shared
''' mode value iFormatoProcedencia. Editing fills the fields from the shared StrServidorBDActivo.
''' </summary>
Public Class FrmServidor

    Private Sub FrmServidor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.CenterToParent()
        ' Any mode other than these two leaves the controls exactly as designed.
        Select Case iFormatoProcedencia
            Case Is = FORMATO_ANADIR_SERVIDOR
                ''Añadir
                Me.BtnAdd.Text = "Añadir servidor"
                Me.Text = "Añadir datos de un servidor de Base de datos"
                ' The id box and its label are both hidden, so no id can be typed when adding.
                Me.TxtId.Visible = False
                Me.TxtHost.Text = ""
                Me.TxtUser.Text = ""
                Me.TxtPass.Text = ""
                Me.TxtPort.Text = ""
                Me.TxtBD.Text = ""
                Me.TxtId.Text = ""
                Me.LbId.Visible = False

            Case Is = FORMATO_MODIFICAR_SERVIDOR
                ''Modificar
                Me.BtnAdd.Text = "Modificar datos servidor"
                Me.Text = "Modificar/ver datos de un servidor de Base de datos"
                ' The id stays visible but locked, so only the other fields can be changed.
                Me.TxtId.Enabled = False

                ' StrServidorBDActivo must already hold the chosen server before the form opens in
                ' this mode.
                Me.TxtHost.Text = StrServidorBDActivo.host
                Me.TxtUser.Text = StrServidorBDActivo.user
                Me.TxtPass.Text = StrServidorBDActivo.password
                Me.TxtPort.Text = StrServidorBDActivo.port
                Me.TxtBD.Text = StrServidorBDActivo.database
                Me.TxtId.Text = StrServidorBDActivo.idServidor

        End Select

    End Sub

    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click

    End Sub
End Class
