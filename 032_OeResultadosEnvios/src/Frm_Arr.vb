' Lets an operator pick a machine and queue a remote order for it by inserting a row into the
' database over the shared ODBC connection odbcMysql. The mode in iFormatoProcedencia decides
' everything: on the first Paint it sets the caption, shows Frame3 for the log and configuration
' modes, and fills cbMaquinas from recent Seguridad rows. On BtnAceptar the same mode, together
' with the indice of the chosen combo item, picks the table and the values written. Choosing a
' machine enables BtnAceptar and each handled insert disables it again, so one order is sent per
' selection. Option Strict Off is what lets the code read indice and indicealfa from combo items
' through late binding.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.Odbc


''' <summary>
''' iFormatoProcedencia is read both on the first paint and on every click, so it must already hold
''' the wanted mode before the form is shown.
''' </summary>
Public Class Frm_Arr


    ''' <summary>
    ''' One-shot guard so the mode-dependent setup in Frm_Arr_Paint runs on the first paint only;
    ''' Load resets it to False.
    ''' </summary>
    Dim bActivate As Boolean

    Private Sub Frm_Arr_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0
        ' Frame3 stays hidden unless the first paint finds the log or configuration mode.
        Frame3.Visible = False
        bActivate = False
    End Sub

    Private Sub Frm_Arr_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Paint fires on every repaint. Without this guard each repaint would rerun the database
        ' query and disable BtnAceptar again, even after the user had already chosen a machine.
        If Not bActivate Then
            bActivate = True
            ' The button stays off until cbMaquinas_SelectedIndexChanged sees a selection, which
            ' guarantees SelectedItem is set when BtnAceptar_Click runs.
            BtnAceptar.Enabled = False
            Select Case iFormatoProcedencia
                ' These two modes get no caption and no machine list, so the combo stays empty and
                ' the button can never be enabled.
                Case FORMATO_APP_TENIS, FORMATO_START_PROCESS
                Case FORMATO_ARR_IMP
                    CargarMaquinasConProcesosCorriendo(cbMaquinas)
                    Frame1.Text = " Selecciona la máquina donde quieres arrancar un Importer de Resultados"
                Case FORMATO_ARR_TENIS
                    CargarMaquinasConProcesosCorriendo(cbMaquinas)
                    Frame1.Text = " Selecciona la máquina donde quieres arrancar un Importer de Tenis "
                Case FORMATO_ARR_TRS
                    CargarMaquinasConProcesosCorriendo(cbMaquinas)
                    Frame1.Text = " Selecciona la máquina donde quieres arrancar un Transmisor"
                Case FORMATO_TRAER_LOGS
                    Frame3.Visible = True
                    Frame1.Text = " Selecciona la máquina de donde quieres traer los logs"
                    CargarMaquinasConProcesosCorriendo(cbMaquinas)
                Case FORMATO_ACT_CONFIGURACION
                    Frame3.Visible = True
                    Frame1.Text = " Selecciona la máquina de donde quieres ue se actualice el fichero de configuracion"
                    CargarMaquinasConProcesosCorriendo(cbMaquinas)
            End Select
        End If

    End Sub


    ''' <summary>
    ''' Fills cb1 with the MENU- and PRS- entries from Seguridad whose InicioCopia lies after a
    ''' cutoff 30 minutes before current GMT, newest first. Unlike
    ''' CargarMaquinasConProcesosCorriendo it keeps duplicates and tags each item with indice 1 or
    ''' 2, which later selects the branch in BtnAceptar_Click.
    ''' </summary>
    Public Sub CargarMenusActivos(ByVal cb1 As ComboBox)
        Dim sSql As String
        Dim sFechaDesde As String
        Dim sFinCopia As String
        Dim tbSeguridad As DataTable
        Dim nRecord As Short
        Dim FechaActual As Date

        ' Cutoff is GMT minus 30 minutes, laid out as yyyy-MM-ddTHH-mm-ss with hyphens in the time
        ' part. For example, at 10:15:07 GMT the time part becomes "T09-45-07".
        FechaActual = DateAdd(DateInterval.Minute, -30, My.Computer.Clock.GmtTime)
        sFechaDesde = String.Format("{0:0000}", FechaActual.Year) & "-" & String.Format("{0:00}", FechaActual.Month) & "-" & String.Format("{0:00}", FechaActual.Day)
        sFechaDesde = sFechaDesde & "T" & String.Format("{0:00}", FechaActual.Hour) & "-" & String.Format("{0:00}", FechaActual.Minute) & "-" & String.Format("{0:00}", FechaActual.Second)


        ' InicioCopia is compared with the cutoff as text. That gives time order only when both
        ' values use the same zero-padded layout.
        sSql = "SELECT * FROM Seguridad WHERE InicioCopia >'" & sFechaDesde & "'"
        sSql = sSql & " AND (FinCopia LIKE '%MENU-%' OR FinCopia LIKE '%PRS-%')"
        sSql = sSql & " ORDER BY InicioCopia DESC"
        tbSeguridad = New DataTable

        Try
            Dim da As New OdbcDataAdapter(sSql, odbcMysql)
            da.Fill(tbSeguridad)
            da.Dispose()
        Catch ex As Exception
            MsgBox("Error accediendo a la base datos, Err: " & ex.ToString)
            ' On a failed fill the combo is left exactly as it was.
            Exit Sub
        End Try
        Try
            For nRecord = 0 To tbSeguridad.Rows.Count - 1
                ' The display text has both prefixes removed, while the first argument keeps the
                ' full trimmed FinCopia. For example, "MENU-HOSTA" gives "HOSTA" with indice 1,
                ' and "PRS-HOSTB" gives "HOSTB" with indice 2.
                sFinCopia = Replace(Trim(tbSeguridad.Rows(nRecord).Item("FinCopia")), "MENU-", "")
                sFinCopia = Replace(sFinCopia, "PRS-", "")
                ' indice 2 marks rows containing "PRS-" anywhere in FinCopia; every other row that
                ' passed the query's filter gets indice 1.
                If InStr(Trim(tbSeguridad.Rows(nRecord).Item("FinCopia")), "PRS-") > 0 Then
                    cb1.Items.Add(New ELista(Trim(tbSeguridad.Rows(nRecord).Item("FinCopia")), 2, sFinCopia))
                Else
                    cb1.Items.Add(New ELista(Trim(tbSeguridad.Rows(nRecord).Item("FinCopia")), 1, sFinCopia))
                End If

            Next
            tbSeguridad = Nothing

        Catch ex As Exception
            MsgBox("Error accediendo a la base datos, Err: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Adds to cb1 one item per distinct machine name found in PRS- rows of Seguridad from the last
    ''' 30 minutes of GMT, each with indice 2. Because of that, a choice made from this list always
    ''' takes the Case 2 branch of BtnAceptar_Click. Existing items are kept and also count for the
    ''' duplicate check.
    ''' </summary>
    Public Sub CargarMaquinasConProcesosCorriendo(ByVal cb1 As ComboBox)
        Dim sSql As String
        Dim sFechaDesde As String
        Dim tbSeguridad As DataTable
        Dim nRecord As Short

        Dim sFinCopia As String
        Dim FechaActual As Date
        Dim bYaEsta As Boolean
        Dim i As Short

        ' Same 30-minute GMT cutoff and hyphenated time layout as in CargarMenusActivos.
        FechaActual = DateAdd(DateInterval.Minute, -30, My.Computer.Clock.GmtTime)
        sFechaDesde = String.Format("{0:0000}", FechaActual.Year) & "-" & String.Format("{0:00}", FechaActual.Month) & "-" & String.Format("{0:00}", FechaActual.Day)
        sFechaDesde = sFechaDesde & "T" & String.Format("{0:00}", FechaActual.Hour) & "-" & String.Format("{0:00}", FechaActual.Minute) & "-" & String.Format("{0:00}", FechaActual.Second)


        sSql = "SELECT * FROM Seguridad WHERE InicioCopia >'" & sFechaDesde & "'"
        sSql = sSql & " AND FinCopia LIKE '%PRS-%'"
        sSql = sSql & " ORDER BY InicioCopia DESC"
        Try
            tbSeguridad = New DataTable

            Try
                Dim da As New OdbcDataAdapter(sSql, odbcMysql)
                da.Fill(tbSeguridad)
                da.Dispose()
            Catch ex As Exception
                MsgBox("Error accediendo a la base datos, Err: " & ex.ToString)
                ' A failed fill only reports the error and leaves the form open. A failure later
                ' in the loop instead reaches the outer handler, which closes the form.
                Exit Sub
            End Try

            For nRecord = 0 To tbSeguridad.Rows.Count - 1
                sFinCopia = Trim(tbSeguridad.Rows(nRecord).Item("FinCopia"))
                ' Only "PRS-" is stripped here, so the stored machine name is the rest of the
                ' trimmed FinCopia.
                sFinCopia = Replace(sFinCopia, "PRS-", "")
                'comprobar si ya esta
                bYaEsta = False
                For i = 0 To cb1.Items.Count - 1
                    If Trim(cb1.Items.Item(i).indicealfa) = sFinCopia Then
                        bYaEsta = True
                        Exit For
                    End If
                Next i
                If bYaEsta = False Then
                    cb1.Items.Add(New ELista(sFinCopia, 2, sFinCopia))
                End If
            Next

            tbSeguridad = Nothing

        Catch ex As Exception
            MsgBox("Error accediendo a la base datos, Err: " & ex.ToString)
            Me.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Queues the order for the selected machine. The indice of the chosen item picks the insert
    ''' layout (1 or 2), and iFormatoProcedencia picks which program, log or configuration request
    ''' is sent.
    ''' </summary>
    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Dim sSql As String
        ' This timestamp is only written by the Case 1 log branch; the Case 2 log branch
        ' overwrites it with the date chosen in DTPFecha.
        Dim sInicioCopia As String = GetFechaHoy_yyyy_mm_dd_hh_mm_ss("Z")
        Dim sFinCopia As String = ""
        Dim sMensaje As String = ""
        Dim sOptions As String
        ' SelectedItem is typed Object, so indice is resolved at run time. An item of another type
        ' would fail here, and an indice other than 1 or 2 does nothing.
        Select Case (cbMaquinas.SelectedItem.indice)
            Case 1
                Select Case iFormatoProcedencia
                    ' No order is built for this mode in Case 1.
                    Case FORMATO_APP_TENIS
                    Case FORMATO_ARR_TRS
                        ' A machine name containing "GARBETO" anywhere, in any case, gets the 64-bit
                        ' builds; every other name gets the 32-bit ones.
                        If InStr(UCase(cbMaquinas.SelectedItem.indicealfa), "GARBETO") > 0 Then
                            sFinCopia = "?,'ARRANCAR_PROGRAMA','PROCESS_STARTER_ORDER_START', 'SelvaNix_64.exe,Renci.SshNet.DLL','SelvaNix_64.exe'"
                        Else
                            sFinCopia = "?,'ARRANCAR_PROGRAMA','PROCESS_STARTER_ORDER_START', 'SelvaNix_32.exe,Renci.SshNet.DLL','SelvaNix_32.exe'"
                        End If
                        sMensaje = "Orden de arrancar programa enviada y guardada. Puede tardar hasta 15 minutos en ejecutarse."
                        Try
                            ' Columns are host, user, password, database, option. The values
                            ' therefore place ARRANCAR_PROGRAMA in user,
                            ' PROCESS_STARTER_ORDER_START in password, the file list in database
                            ' and the executable in option.
                            sSql = "INSERT INTO ServidorMySql (`host`, `user`,  `password` ,`database` , `option` ) VALUES ("
                            sSql = sSql & sFinCopia & ")"
                            Dim miCommand As OdbcCommand
                            miCommand = New OdbcCommand(sSql, odbcMysql)
                            ' OdbcCommand binds parameters by the position of each "?", not by
                            ' name. This single value fills host with the machine name in upper
                            ' case.
                            miCommand.Parameters.AddWithValue("@host", UCase(cbMaquinas.SelectedItem.indicealfa))
                            miCommand.ExecuteNonQuery()
                            ' In Case 1 the button is disabled only after a successful insert, so
                            ' after an error the same order can be retried.
                            Me.BtnAceptar.Enabled = False
                            MsgBox(sMensaje, vbInformation + vbOKOnly, "Atención")
                        Catch ex As Exception
                            MsgBox("Error accediendo a la base datos, Err: " & ex.ToString)
                        End Try

                    Case FORMATO_ARR_IMP
                        If InStr(UCase(cbMaquinas.SelectedItem.indicealfa), "GARBETO") > 0 Then
                            sFinCopia = "?,'ARRANCAR_PROGRAMA','PROCESS_STARTER_ORDER_START', 'OE_IMP_RESULTADOS_64.exe','OE_IMP_RESULTADOS_64.exe'"
                        Else
                            sFinCopia = "?,'ARRANCAR_PROGRAMA','PROCESS_STARTER_ORDER_START', 'OE_IMP_RESULTADOS_32.exe','OE_IMP_RESULTADOS_32.exe'"
                        End If
                        sMensaje = "Orden de arrancar programa enviada y guardada. Puede tardar hasta 15 minutos en ejecutarse"

                        Try
                            sSql = "INSERT INTO ServidorMySql (`host`, `user`,  `password` ,`database` , `option` ) VALUES ("
                            sSql = sSql & sFinCopia & ")"
                            Dim miCommand As OdbcCommand
                            miCommand = New OdbcCommand(sSql, odbcMysql)
                            miCommand.Parameters.AddWithValue("@host", UCase(cbMaquinas.SelectedItem.indicealfa))
                            miCommand.ExecuteNonQuery()
                            Me.BtnAceptar.Enabled = False
                            MsgBox(sMensaje, vbInformation + vbOKOnly, "Atención")
                        Catch ex As Exception
                            MsgBox("Error accediendo a la base datos, Err: " & ex.ToString)
                        End Try

                    ' Same layout as the other Case 1 program orders; here the database value
                    ' lists the executable plus its two DLLs, chosen by the GARBETO rule.
                    Case FORMATO_ARR_TENIS
                        If InStr(UCase(cbMaquinas.SelectedItem.indicealfa), "GARBETO") > 0 Then
                            sFinCopia = "?,'ARRANCAR_PROGRAMA','PROCESS_STARTER_ORDER_START', 'OE_Xml_Generador_64.exe,OE_DLL_XML_MYSQL_64.dll,QUABEFEN.dll','OE_Xml_Generador_64.exe'"
                        Else
                            sFinCopia = "?,'ARRANCAR_PROGRAMA','PROCESS_STARTER_ORDER_START', 'OE_Xml_Generador_32.exe,OE_DLL_XML_MYSQL_32.dll,GARRITOR_32.dll','OE_Xml_Generador_32.exe'"
                        End If

                        sMensaje = "Orden de arrancar programa enviada y guardada. Puede tardar hasta 15 minutos en ejecutarse."
                        Try
                            sSql = "INSERT INTO ServidorMySql (`host`, `user`,  `password` ,`database` , `option` ) VALUES ("
                            sSql = sSql & sFinCopia & ")"
                            Dim miCommand As OdbcCommand
                            miCommand = New OdbcCommand(sSql, odbcMysql)
                            miCommand.Parameters.AddWithValue("@host", UCase(cbMaquinas.SelectedItem.indicealfa))
                            miCommand.ExecuteNonQuery()
                            Me.BtnAceptar.Enabled = False
                            MsgBox(sMensaje, vbInformation + vbOKOnly, "Atención")
                        Catch ex As Exception
                            MsgBox("Error accediendo a la base datos, Err: " & ex.ToString)
                        End Try

                    Case FORMATO_TRAER_LOGS
                        ' The log request is a Seguridad row rather than a ServidorMySql row. For
                        ' example, machine "hosta" gives FinCopia "LOG##HOSTA".
                        sFinCopia = "LOG##" + UCase(cbMaquinas.SelectedItem.indicealfa)
                        sMensaje = "Orden de traer logs de la maquina " & Trim(UCase(cbMaquinas.SelectedItem.indicealfa)) & " enviada y guardada."
                        Try
                            sSql = "INSERT INTO Seguridad (InicioCopia, FinCopia) VALUES (?,?)"
                            Dim miCommand As OdbcCommand
                            miCommand = New OdbcCommand(sSql, odbcMysql)
                            miCommand.Parameters.AddWithValue("@InicioCopia", sInicioCopia)
                            miCommand.Parameters.AddWithValue("@FinCopia", sFinCopia)
                            miCommand.ExecuteNonQuery()
                            Me.BtnAceptar.Enabled = False
                            MsgBox(sMensaje, vbInformation + vbOKOnly, "Atención")
                        Catch ex As Exception
                            MsgBox("Error accediendo a la base datos, Err: " & ex.ToString)
                        End Try
                End Select
            Case 2
                ' The column order differs from Case 1, but the values are listed to match it.
                ' user and password therefore receive the same constants as in Case 1, option
                ' takes the first trailing value and database the second.
                sOptions = "`host`, `password`, `user`, `option`, `database`"
                sFinCopia = "?"
                sFinCopia = sFinCopia & ", 'PROCESS_STARTER_ORDER_START'"
                sFinCopia = sFinCopia & ", 'ARRANCAR_PROGRAMA'"
                Select Case iFormatoProcedencia
                    Case FORMATO_ARR_TRS
                        ' Same GARBETO rule for choosing 64-bit or 32-bit builds as in Case 1.
                        If InStr(UCase(cbMaquinas.SelectedItem.indicealfa), "GARBETO") > 0 Then
                            ' Unlike Case 1, the database column gets only the executable name,
                            ' with no DLL list.
                            sFinCopia = sFinCopia & ", 'SelvaNix_64.exe', 'SelvaNix_64.exe'"
                        Else
                            sFinCopia = sFinCopia & ", 'SelvaNix_32.exe', 'SelvaNix_32.exe'"
                        End If
                        sMensaje = "Orden de arrancar programa enviada y guardada.  Puede tardar hasta 15 minutos en ejecutarse."
                        Try
                            sSql = "INSERT INTO ServidorMySql (" & sOptions & ")  VALUES (" & sFinCopia & ")"
                            Dim miCommand As OdbcCommand
                            miCommand = New OdbcCommand(sSql, odbcMysql)
                            ' In Case 2 host is bound with the name exactly as shown in the combo,
                            ' without upper-casing.
                            miCommand.Parameters.AddWithValue("@host", cbMaquinas.SelectedItem.indicealfa)
                            miCommand.ExecuteNonQuery()
                            Me.BtnAceptar.Enabled = False
                            MsgBox(sMensaje, vbInformation + vbOKOnly, "Atención")
                        Catch ex As Exception
                            MsgBox("Error accediendo a la base datos, Err: " & ex.ToString)
                        End Try
                    Case FORMATO_ARR_IMP
                        sMensaje = "Orden de arrancar programa enviada y guardada.  Puede tardar hasta 15 minutos en ejecutarse."
                        If InStr(UCase(cbMaquinas.SelectedItem.indicealfa), "GARBETO") > 0 Then
                            sFinCopia = sFinCopia & ", 'OE_IMP_RESULTADOS_64.exe', 'OE_IMP_RESULTADOS_64.exe'"
                        Else
                            sFinCopia = sFinCopia & ", 'OE_IMP_RESULTADOS_32.exe', 'OE_IMP_RESULTADOS_32.exe'"
                        End If

                        Try
                            sSql = "INSERT INTO ServidorMySql (" & sOptions & ")  VALUES (" & sFinCopia & ")"
                            Dim miCommand As OdbcCommand
                            miCommand = New OdbcCommand(sSql, odbcMysql)
                            miCommand.Parameters.AddWithValue("@host", cbMaquinas.SelectedItem.indicealfa)
                            miCommand.ExecuteNonQuery()
                            Me.BtnAceptar.Enabled = False
                            MsgBox(sMensaje, vbInformation + vbOKOnly, "Atención")
                        Catch ex As Exception
                            MsgBox("Error accediendo a la base datos, Err: " & ex.ToString)
                        End Try

                    Case FORMATO_ARR_TENIS
                        If InStr(UCase(cbMaquinas.SelectedItem.indicealfa), "GARBETO") > 0 Then
                            ' Here option holds the executable and database holds the executable
                            ' followed by its DLLs.
                            sFinCopia = sFinCopia & ", 'OE_Xml_Generador_64.exe', 'OE_Xml_Generador_64.exe,QUABEFEN.dll,OE_DLL_XML_MYSQL_64.dll'"
                        Else
                            sFinCopia = sFinCopia & ", 'OE_Xml_Generador_32.exe', 'OE_Xml_Generador_32.exe,GARRITOR_32.dll,OE_DLL_XML_MYSQL_32.dll'"

                        End If
                        sMensaje = "Orden de arrancar programa enviada y guardada.  Puede tardar hasta 15 minutos en ejecutarse."
                        Try
                            sSql = "INSERT INTO ServidorMySql (" & sOptions & ")  VALUES (" & sFinCopia & ")"
                            Dim miCommand As OdbcCommand
                            miCommand = New OdbcCommand(sSql, odbcMysql)
                            miCommand.Parameters.AddWithValue("@host", cbMaquinas.SelectedItem.indicealfa)
                            miCommand.ExecuteNonQuery()
                            Me.BtnAceptar.Enabled = False
                            MsgBox(sMensaje, vbInformation + vbOKOnly, "Atención")
                        Catch ex As Exception
                            MsgBox("Error accediendo a la base datos, Err: " & ex.ToString)
                        End Try
                    ' Same LOG## row as in Case 1, but InicioCopia comes from the date in DTPFecha
                    ' instead of the current timestamp.
                    Case FORMATO_TRAER_LOGS
                        sFinCopia = "LOG##" + UCase(cbMaquinas.SelectedItem.indicealfa)
                        sMensaje = "Orden de traer logs de la maquina " & Trim(UCase(cbMaquinas.SelectedItem.indicealfa)) & " enviada y guardada."
                        ' Midnight of the picked date, with colons in the time part. For example,
                        ' a picked day of 7 March gives "-03-07T00:00:00" after the year.
                        sInicioCopia = Trim(DTPFecha.Value.Year) & "-" & String.Format("{0:00}", DTPFecha.Value.Month) & "-" & String.Format("{0:00}", DTPFecha.Value.Day) & "T00:00:00"
                        Try
                            sSql = "INSERT INTO Seguridad (InicioCopia, FinCopia) VALUES (?,?)"
                            Dim miCommand As OdbcCommand
                            miCommand = New OdbcCommand(sSql, odbcMysql)
                            miCommand.Parameters.AddWithValue("@InicioCopia", sInicioCopia)
                            miCommand.Parameters.AddWithValue("@FinCopia", sFinCopia)
                            miCommand.ExecuteNonQuery()
                            Me.BtnAceptar.Enabled = False
                            MsgBox(sMensaje, vbInformation + vbOKOnly, "Atención")
                        Catch ex As Exception
                            MsgBox("Error accediendo a la base datos, Err: " & ex.ToString)
                        End Try
                    ' This mode has no Case 1 branch, so only items with indice 2 can send a
                    ' configuration update.
                    Case FORMATO_ACT_CONFIGURACION
                        ' Rebuilds the value list from scratch, discarding the program prefix
                        ' built above. password gets PROCESS_STARTER_UPDATE_CONFIG, user gets
                        ' COPIAR_CONFIGURACION, and option and database get empty strings.
                        sOptions = "`host`, `password`, `user`, `option`, `database`"
                        sFinCopia = "?"
                        sFinCopia = sFinCopia & ", 'PROCESS_STARTER_UPDATE_CONFIG'"
                        sFinCopia = sFinCopia & ", 'COPIAR_CONFIGURACION'"
                        sFinCopia = sFinCopia & ",'',''"

                        sMensaje = "Orden de actualizar configuracion enviada y guardada.  Puede tardar hasta 15 minutos en ejecutarse."
                        Try
                            sSql = "INSERT INTO ServidorMySql (" & sOptions & ")  VALUES (" & sFinCopia & ")"
                            Dim miCommand As OdbcCommand
                            miCommand = New OdbcCommand(sSql, odbcMysql)
                            miCommand.Parameters.AddWithValue("@host", cbMaquinas.SelectedItem.indicealfa)
                            miCommand.ExecuteNonQuery()
                            Me.BtnAceptar.Enabled = False
                            MsgBox(sMensaje, vbInformation + vbOKOnly, "Atención")
                        Catch ex As Exception
                            MsgBox("Error accediendo a la base datos, Err: " & ex.ToString)
                        End Try
                End Select
                ' In Case 2 the button is disabled after every attempt, whether the insert
                ' succeeded or failed. A new selection is needed before another order can be sent.
                Me.BtnAceptar.Enabled = False

        End Select

    End Sub

 

    Private Sub cbMaquinas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbMaquinas.SelectedIndexChanged
        ' This only ever enables the button; clearing the selection does not disable it again.
        If cbMaquinas.SelectedIndex > -1 Then BtnAceptar.Enabled = True
    End Sub
End Class
