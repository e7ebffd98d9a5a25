' Launches menu programs with Shell, optionally refreshing the executable and the shared DLL list
' from a web server first. Arrancar_programa is the interactive path: it strips the extension, and
' unless bAbrirDos is set it refuses a second running copy. It reports update failures on a label
' and in an optional message box. Arrancar_programa_desatendido launches without any interface,
' then queues a mail-formatted report of the outcome through SalvarCorreoEnBase.
Imports System.Data.Odbc
Imports System.Net.NetworkInformation

Module Modulos

    Public Sub Arrancar_programa(ByVal chkCopiar As Boolean, ByVal lbl_copia As System.Windows.Forms.Label, ByVal bAvisoCopia As Boolean, ByVal sParamUsr As String, ByVal bAbrirDos As Boolean, ByVal sPrograma As String, ByVal sParam As String, ByVal bHide As Boolean)
        Dim IconoComprimido As Integer
        Dim iInd As Short
        Dim sNombrePrograma As String, sPrograma_Sin_Ext As String
        sNombrePrograma = sPrograma

        ' For example, Ventas.EXE becomes Ventas; the bare name is used both for the
        ' running-process check and to rebuild the command as name.exe.
        sPrograma_Sin_Ext = Replace(sNombrePrograma, ".exe", "")
        sPrograma_Sin_Ext = Replace(sPrograma_Sin_Ext, ".EXE", "")
        sPrograma_Sin_Ext = Replace(sPrograma_Sin_Ext, ".Exe", "")
        Try
            IconoComprimido = Comprobar_Proceso_Ejecutandose(sPrograma_Sin_Ext)
            ' A value other than -1 is handed to AppActivate, which takes a process id; unless a
            ' second copy is allowed, the user is told and nothing is launched.
            If IconoComprimido <> -1 Then
                If bAbrirDos = False Then
                    Try

                        AppActivate(IconoComprimido)
                    Catch ex As Exception
                    End Try
                    MsgBox("Programa ya arrancado", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
            End If

            If chkCopiar = True Then
                ' A failed update still lets the program start from the copy already at the
                ' destination; only the label and the optional box report it.
                If ActualizarArchivoAplicacionGarbetoFromWebServer(sPrograma, variables_globales.sDestino) = False Then
                    lbl_copia.Text = "No se ha podido actualizar la última versión de " & variables_globales.sOrigen & UCase(sPrograma_Sin_Ext)
                    lbl_copia.Visible = True
                    If bAvisoCopia = True Then
                        MsgBox("NO SE HA PODIDO ACTUALIZAR LA ÚLTIMA VERSIÓN DEL PROGRAMA", MsgBoxStyle.Exclamation, "")
                    End If
                End If

                ' Each non-empty entry of the shared DLL list is refreshed as well, and the
                ' results are not checked.
                For iInd = 0 To variables_globales.array_dlls.Length - 1
                    If variables_globales.array_dlls(iInd) <> "" Then
                        ActualizarArchivoAplicacionGarbetoFromWebServer(variables_globales.array_dlls(iInd), variables_globales.sDestino)
                    End If
                Next
            End If
            Try
                If bHide = True Then
                    ' The command is sArranque, name.exe, a space, then sParamUsr and sParam
                    ' joined directly, so callers supply any spacing between them. Shell does not
                    ' wait, and RetVal receives the new process id.
                    variables_globales.RetVal = Shell(variables_globales.sArranque & sPrograma_Sin_Ext & ".exe " & sParamUsr & sParam, AppWinStyle.Hide, False, -1)
                Else
                    variables_globales.RetVal = Shell(variables_globales.sArranque & sPrograma_Sin_Ext & ".exe " & sParamUsr & sParam, AppWinStyle.NormalFocus, False, -1)
                End If

            Catch ex As Exception
                MsgBox("NO SE PUEDE CARGAR EL PROGRAMA" & Chr(13) & Chr(13) & variables_globales.sArranque & sPrograma_Sin_Ext & ".exe " & sParam)
            End Try


        Catch ex As Exception

        End Try
    End Sub

    Sub DecargaUnarchivo()
    End Sub

    ''' <summary>
    ''' sPrograma is used exactly as given, including its extension, and no running-instance check
    ''' is made.
    ''' </summary>
    Public Sub Arrancar_programa_desatendido(ByVal chkCopiar As Boolean, ByVal sParamUsr As String, ByVal bAbrirDos As Boolean, ByVal sPrograma As String, ByVal sParam As String, ByVal bHide As Boolean)
        Dim sNombrePrograma As String
        Dim sNumMsg As String, sMsgError As String, sCorreo As String
        Dim iInd As Short
        sNumMsg = ""
        sMsgError = ""
        Try
            sNumMsg = ""
            sMsgError = ""
            sNombrePrograma = sPrograma
            Replace(sNombrePrograma, ".exe", "")

            If chkCopiar = True Then
                ActualizarArchivoAplicacionGarbetoFromWebServer(sPrograma, variables_globales.sDestino)

                For iInd = 0 To variables_globales.array_dlls.Length - 1
                    If variables_globales.array_dlls(iInd) <> "" Then
                        ActualizarArchivoAplicacionGarbetoFromWebServer(variables_globales.array_dlls(iInd), variables_globales.sDestino)
                    End If
                Next
            End If
            Try
                If bHide = True Then
                    variables_globales.RetVal = Shell(variables_globales.sArranque & sPrograma & " " & sParamUsr & sParam, AppWinStyle.Hide, False, -1)
                Else
                    variables_globales.RetVal = Shell(variables_globales.sArranque & sPrograma & " " & sParamUsr & sParam, AppWinStyle.NormalFocus, False, -1)
                End If

                ' These become the subject and body of the queued report; both stay empty if an
                ' error happens before the launch.
                sNumMsg = variables_globales.Maquina & ", Comando Arrancar " & sPrograma
                sMsgError = "Arrancado el programa " & sPrograma & ". Parametros: " & sParam
            Catch ex As Exception
                sNumMsg = "ERROR " & variables_globales.Maquina & ", Comando Arrancar " & sPrograma
                sMsgError = "Error arrancando el programa " & sPrograma & ". Parametros: " & sParam & vbCrLf & "Error: " & ex.ToString
            End Try
        Catch ex As Exception
            ' Errors outside the launch itself are mailed at once through Enviarcorreo, and the
            ' report below is still queued afterwards.
            Enviarcorreo("", "avisos@empresa.example", "Error Arrancando programa", "Programa: " & sPrograma & ", param: " & sParam & ". Err = " & ex.ToString)
        End Try
        Try
            sCorreo = ""
            sCorreo = "avisos@empresa.example"
            sCorreo = sCorreo & "####" & sNumMsg & "####" & sMsgError
            Try
                sCorreo = sCorreo & vbCrLf & vbCrLf & My.Computer.Clock.LocalTime.ToString
            Catch ex As Exception
            End Try
            ' Saves the report under section 5005 in the recipients####subject####body layout that
            ' Enviarcorreo also builds.
            SalvarCorreoEnBase(sCorreo, 5005)
        Catch ex As Exception
        End Try

    End Sub

End Module
