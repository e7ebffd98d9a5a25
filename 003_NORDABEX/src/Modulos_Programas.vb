''' <summary>
''' Starts an external program by bare name: if it is already running and a second copy isn't
''' wanted, it is brought to the front; otherwise its exe and each DLL in array_dlls are copied from
''' sOrigen to sDestino, and it is launched from sArranque.
''' </summary>
Module Modulos_Programas

    Public Sub Arrancar_programa(bAbrirDos As Boolean, sPrograma As String, sParam As String)

        Dim idProc As Integer
        Dim sAux As String

        ' These Replace calls drop ".exe" in three casings anywhere in the name, so "Nomina.EXE"
        ' becomes "Nomina" for both the process check and the paths.
        sAux = Replace(sPrograma, ".exe", "")
        sAux = Replace(sAux, ".EXE", "")
        sAux = Replace(sAux, ".Exe", "")

        idProc = Comprobar_Proceso_Ejecutandose(sAux)

        ' Only when bAbrirDos is False does a running copy get activated in place of a new launch.
        If (idProc <> -1) And (bAbrirDos = False) Then
            AppActivate(idProc)
            Exit Sub
        End If

        If Dir(sOrigen & sAux & ".exe") <> "" Then
            Try
                FileCopy(sOrigen & sAux & ".exe", sDestino & sAux & ".exe")
            Catch ex As Exception

            End Try

        End If
        For i As Int16 = 0 To array_dlls.Length - 1
            If Dir(sOrigen & array_dlls(i)) <> "" Then
                Try
                    FileCopy(sOrigen & array_dlls(i), sDestino & array_dlls(i))
                Catch ex As Exception

                End Try
            End If
        Next

        Try
            RetVal = Shell(sArranque & sAux & ".exe " & sParam, vbNormalFocus)
        Catch ex As Exception
            MsgBox("NO SE PUEDE CARGAR EL PROGRAMA" & vbCr & vbCr & sArranque & sAux & ".exe " & sParam)
        End Try


    End Sub

End Module
