''' <summary>
''' Windows form that adds or edits one row of the ServidorMySql table in an Access database, using
''' DAO. On load it reads Globales.iFormatoProcedencia, which the caller must set before showing the
''' form, to choose add or modify mode; in modify mode it fills the boxes from
''' Globales.StrServidorBDActivo. BtnAdd_Click checks the required fields, opens the .mdb, then
''' either inserts a row with a new id or updates the row whose id is in TxtId, and finally closes
''' the form.
''' </summary>
Public Class FrmServidor

    Private Sub FrmServidor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CenterToParent()

        ' If iFormatoProcedencia matches neither constant, no case runs and the boxes keep their
        ' designer values.
        Select Case Globales.iFormatoProcedencia

            Case FORMATO_ANADIR_SERVIDOR
                'FORMATO DE AÑADIR
                BtnAdd.Text = "Añadir servidor"
                Text = "Añadir datos de un servidor de Base de datos"

                TxtId.Visible = False
                TxtHost.Text = ""
                TxtUser.Text = ""
                TxtPass.Text = ""
                TxtPort.Text = ""
                TxtBD.Text = ""
                TxtId.Text = ""
                LbId.Visible = False

            Case FORMATO_MODIFICAR_SERVIDOR

                BtnAdd.Text = "Modificar datos servidor"
                'FORMATO DE VER Y MODIFICAR DATOS
                Text = "Modificar/ver datos de un servidor de Base de datos"
                ' The id is shown but locked because it is the key the update uses to find the
                ' row.
                TxtId.Enabled = False

                'CARGAR DATOS PARA SU MODIFICACION
                TxtHost.Text = Globales.StrServidorBDActivo.host
                TxtUser.Text = Globales.StrServidorBDActivo.user
                TxtPass.Text = Globales.StrServidorBDActivo.password
                TxtPort.Text = Globales.StrServidorBDActivo.port
                TxtBD.Text = Globales.StrServidorBDActivo.database
                TxtId.Text = Globales.StrServidorBDActivo.idServidor
        End Select

    End Sub

    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click

        ' Only host and database are required; Trim makes a box holding only spaces count as
        ' empty.
        If Trim(TxtHost.Text) = "" Or Trim(TxtBD.Text) = "" Then
            MsgBox("Hay campos obligatorios sin datos. Rellenalos", vbCritical, "Atención")
            Exit Sub
        End If

        Dim oDaoDatos As New DaoBase
        Dim Db As DAO.Database
        Dim recNovedad As DAO.Recordset
        Dim StrSql As String
        Dim StrNombreBd As String
        Dim Sid As Short

        StrNombreBd = Globales.DiscoBase & "\Drasara\BasesDatos\DrasaraCentros.mdb"
        ' The database is opened before Try, so if opening fails, Finally never runs
        ' CloseDatabase.
        Db = oDaoDatos.OpenDatabase(StrNombreBd)
        Try


        Select Case Globales.iFormatoProcedencia
            Case FORMATO_ANADIR_SERVIDOR
                'CONTROL SI ES NUEVO ID
                StrSql = "SELECT idServidor FROM ServidorMySql ORDER BY idServidor DESC"
                recNovedad = Db.OpenRecordset(StrSql, DAO.RecordsetTypeEnum.dbOpenDynaset)
                If Not recNovedad.EOF Then
                    Sid = recNovedad.Fields("idServidor").Value + 1
                Else
                    Sid = 1
                End If
                recNovedad.Close()

                StrSql = "SELECT * FROM ServidorMySql"
                recNovedad = Db.OpenRecordset(StrSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

                'AÑADIR LA NOVEDAD
                recNovedad.AddNew()
                recNovedad.Fields("host").Value = Trim(TxtHost.Text)
                recNovedad.Fields("database").Value = Trim(TxtBD.Text)
                recNovedad.Fields("user").Value = Trim(TxtUser.Text)
                recNovedad.Fields("port").Value = Trim(TxtPort.Text)
                ' The password is not trimmed, so its leading and trailing spaces are stored as
                ' typed.
                recNovedad.Fields("password").Value = TxtPass.Text
                recNovedad.Fields("idServidor").Value = Trim(CStr(Sid))
                recNovedad.Update()
                recNovedad.Close()

                MsgBox("Servidor añadido", vbInformation, "Atención")

            Case FORMATO_MODIFICAR_SERVIDOR
                'RECUPERAR NOVEDAD
                StrSql = "SELECT * FROM ServidorMySql WHERE idServidor = " & CStr(CLng(Val(Trim(TxtId.Text))))
                recNovedad = Db.OpenRecordset(StrSql, DAO.RecordsetTypeEnum.dbOpenDynaset)

                ' If no row matches, nothing is written and no message appears, yet the form still
                ' closes.
                If Not recNovedad.EOF Then
                    recNovedad.Edit()
                    recNovedad.Fields("host").Value = Trim(TxtHost.Text)
                    recNovedad.Fields("database").Value = Trim(TxtBD.Text)
                    recNovedad.Fields("user").Value = Trim(TxtUser.Text)
                    recNovedad.Fields("port").Value = Trim(TxtPort.Text)
                    recNovedad.Fields("password").Value = TxtPass.Text
                    recNovedad.Update()
                    MsgBox("Datos modificados", vbInformation, "Atención")
                End If
                recNovedad.Close()

        End Select

        Finally
            'Cerrar base de datos
            oDaoDatos.CloseDatabase(Db)
        End Try
        oDaoDatos = Nothing
        Close()
    End Sub

End Class
