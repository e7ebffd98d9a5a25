' Creates the log folder tree on the server drive and appends text lines to daily log files under
' Unidad_Servidor\drasara\carrusel\log. Each writer reads the local clock field by field to build
' an "HH:mm:ss" prefix and a "_yyyy_MM_dd.log" suffix. It then opens the file with VB's numbered
' FileOpen in Append mode, writes one PrintLine and closes it before returning, so no handle stays
' open between calls. Crear_Directorios_Log has to run before Grabar_Log_Pruebas, which writes
' into GARBETO\<id> folders without creating them; Grabar_Log_Carga_Xml makes its own match
' folder. Paths and prefixes come from module-level globals such as Unidad_Servidor, Maquina,
' iOpcionCarrusel and datos_Partido.
Imports System.IO
Imports ADODB
Imports GARRITOR

Module Modulos_Log

    ''' <summary>
    ''' Only rows marked active get folders. GARBETO folders use the five-digit id and ELVITRA folders the
    ''' six-digit one, so ids 42 and 8 give GARBETO\00042 and ELVITRA\000008.
    ''' </summary>
    Sub Crear_Directorios_Log(ByVal dgv As DataGridView)
        ' Holds first the GARBETO folder name and then the ELVITRA one for the same row.
        Dim sDir As String

        '*********** CREAR EL DIRECTORIO EN EL SERVIDOR DE LOGS  SI HACE FALTA ***********
        If My.Computer.FileSystem.DirectoryExists(Unidad_Servidor & "\Drasara\Carrusel\Log\F26") = False Then
            MkDir(Unidad_Servidor & "\Drasara\Carrusel\Log\F26")
        End If
        If My.Computer.FileSystem.DirectoryExists(Unidad_Servidor & "\Drasara\Carrusel\Log\F26\GARBETO") = False Then
            MkDir(Unidad_Servidor & "\Drasara\Carrusel\Log\F26\GARBETO")
        End If
        If My.Computer.FileSystem.DirectoryExists(Unidad_Servidor & "\Drasara\Carrusel\Log\F26\ELVITRA") = False Then
            MkDir(Unidad_Servidor & "\Drasara\Carrusel\Log\F26\ELVITRA")
        End If

        ' Rows whose active cell is not True are skipped, so their folders are neither created nor
        ' removed.
        For i As Integer = 0 To dgv.Rows.Count - 1
            If dgv(COL_COM_ACT, i).Value = True Then 'sólo las activas
                ' This padding must match the GARBETO folder name that Grabar_Log_Pruebas writes
                ' into.
                sDir = String.Format("{0:00000}", CInt(dgv.Rows(i).Cells(COL_COM_IDCOMPE).Value))

                If My.Computer.FileSystem.DirectoryExists(Unidad_Servidor & "\Drasara\Carrusel\Log\F26\GARBETO\" & sDir) = False Then
                    MkDir(Unidad_Servidor & "\Drasara\Carrusel\Log\F26\GARBETO\" & sDir)
                End If

                ' Grabar_Log_Carga_Xml also creates ELVITRA folders on demand from an incoming
                ' file name, so that writer does not depend on this one.
                sDir = String.Format("{0:000000}", CInt(dgv.Rows(i).Cells(COL_COM_IDCOMPEOP).Value))
                If My.Computer.FileSystem.DirectoryExists(Unidad_Servidor & "\Drasara\Carrusel\Log\F26\ELVITRA\" & sDir) = False Then
                    MkDir(Unidad_Servidor & "\Drasara\Carrusel\Log\F26\ELVITRA\" & sDir)
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Appends "HH:mm:ss ... text" to the file CARRUSEL_ELVITRA_yyyy_MM_dd.log, so a new file starts
    ''' each local day.
    ''' </summary>
    Public Sub Grabar_Log_Errores(ByVal sTexto As String)
        Dim sFicLog, sDirGec, sTextoFich, sHora As String

        ' Each clock field is padded to two digits, so 9:05:03 becomes "09:05:03".
        sHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":"
        sHora = sHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":"
        sHora = sHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        '**** Log GLOBAL 
        sFicLog = Unidad_Servidor & "\drasara\carrusel\log\" & "CARRUSEL_ELVITRA_"
        sFicLog = sFicLog & String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_"
        sFicLog = sFicLog & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_"
        sFicLog = sFicLog & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & ".log"

        ' Append creates the file on first use each day. File number 1 is also used by
        ' Grabar_Log_Pruebas, and both close it before returning. An I/O error here is not caught,
        ' so it reaches the caller.
        FileOpen(1, sFicLog, OpenMode.Append)

        sTextoFich = sHora & " ... "
        sTextoFich = sTextoFich & sTexto
        PrintLine(1, sTextoFich)

        FileClose(1)
    End Sub

    ''' <summary>
    ''' Writes the text without a timestamp to the daily F26 file and to the GARBETO file for the match
    ''' at indF26 in datos_Partido.
    ''' </summary>
    Public Sub Grabar_Log_Pruebas(ByVal indF26 As Int16, ByVal sTexto As String)
        Dim sFicLog, sDirGec, sTextoFich, sHora, sCompeGarbeto As String

        ' Padded to five digits like COL_COM_IDCOMPE in Crear_Directorios_Log, so the path below
        ' lands in a folder that sub created; idCompe 42 and idCal 7 give
        ' GARBETO\00042\F26_00042_00007.log.
        sDirGec = String.Format("{0:00000}", datos_Partido(indF26).idCompe)

        sCompeGarbeto = String.Format("{0:00000}", datos_Partido(indF26).idCal)


        sHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":"
        sHora = sHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":"
        sHora = sHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        '**** Log GLOBAL 
        sFicLog = Unidad_Servidor & "\drasara\carrusel\log\" & "F26_"
        sFicLog = sFicLog & String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_"
        sFicLog = sFicLog & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_"
        sFicLog = sFicLog & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & ".log"

        ' The same text goes first to the shared daily F26_yyyy_MM_dd.log, then to the per-match
        ' file below.
        FileOpen(1, sFicLog, OpenMode.Append)

        ' Unlike the other writers, no time prefix is added; the caller's text is written as is.
        sTextoFich = ""
        sTextoFich = sTextoFich & sTexto
        PrintLine(1, sTextoFich)

        FileClose(1)

        '**** Log del GARBETO
        sFicLog = Unidad_Servidor & "\drasara\carrusel\log\" & "F26\GARBETO\" & sDirGec & "\F26_" & sDirGec & "_" & sCompeGarbeto & ".log"

        FileOpen(1, sFicLog, OpenMode.Append)

        sTextoFich = ""
        sTextoFich = sTextoFich & sTexto
        PrintLine(1, sTextoFich)

        FileClose(1)

    End Sub

    ''' <summary>
    ''' Lines carry the machine name and carousel option, for example "10:15:00 ... &lt;Maquina&gt;
    ''' (3) ... text", in the daily goal-update log.
    ''' </summary>
    Public Sub Grabar_Log_Goleadores(ByVal sTexto As String)
        Dim sFicLog, sTextoFich, sHora, sLine As String

        sLine = ""

        sHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":"
        sHora = sHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":"
        sHora = sHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        '**** Log GLOBAL 
        sFicLog = Unidad_Servidor & "\drasara\carrusel\log\" & "CARRUSEL_ACTUALIZAR_ELVITRA_GOLES_"
        sFicLog = sFicLog & String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_"
        sFicLog = sFicLog & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_"
        sFicLog = sFicLog & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & ".log"

        FileOpen(1, sFicLog, OpenMode.Append)

        sTextoFich = sHora & " ... " & Maquina & " (" & Trim(iOpcionCarrusel) & ") ... "
        sTextoFich = sTextoFich & sTexto
        PrintLine(1, sTextoFich)

        FileClose(1)

    End Sub

    ''' <summary>
    ''' Appends to the daily discarded-files log with the machine name after the time. The line is
    ''' fully built before the file is opened, and file number 33 keeps it apart from number 1 used
    ''' by the other writers.
    ''' </summary>
    Public Sub Grabar_Log_Descartados(ByVal sTexto As String)
        Dim sFicLog, sTextoFich, sHora, sLine As String

        sLine = ""

        sHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":"
        sHora = sHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":"
        sHora = sHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

        '**** Log GLOBAL 
        sFicLog = Unidad_Servidor & "\drasara\carrusel\log\" & "CARRUSEL__FICHEROS_DESCARTADOS_"
        sFicLog = sFicLog & String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_"
        sFicLog = sFicLog & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_"
        sFicLog = sFicLog & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & ".log"

        sTextoFich = sHora & " ... " & Maquina & " ... "
        sTextoFich = sTextoFich & sTexto

        '**** Grabar en el fichero de LOG
        FileOpen(33, sFicLog, OpenMode.Append)

        PrintLine(33, sTextoFich)

        FileClose(33)

    End Sub

    '   **********************************************************************************************
    Public Sub Grabar_Log_Carga_Xml(ByVal sFic As String, ByVal sTexto As String)
        Dim sFicLog, sTextoFich, sHora, Dir_F26 As String


        ' Any failure is caught and reported by mail instead of reaching the caller, such as a
        ' name with no "_" leaving T_PARAM(1) out of range, or an I/O error.
        Try
            '**** RECUPERAR LA INFO DEL XML
            T_PARAM = Split(sFic, "_")

            ' The folder is the second "_"-separated field of the file name, so "a_000123_b" logs
            ' under Elvitra\000123.
            Dir_F26 = T_PARAM(1)

            sHora = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":"
            sHora = sHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":"
            sHora = sHora & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)

            ' CreateDirectory makes the match folder on first use.
            If My.Computer.FileSystem.DirectoryExists(Unidad_Servidor & "\drasara\carrusel\log\F26\Elvitra\" & Dir_F26) = False Then
                My.Computer.FileSystem.CreateDirectory(Unidad_Servidor & "\drasara\carrusel\log\F26\Elvitra\" & Dir_F26)
            End If

            '**** Log del Partido
            sFicLog = Unidad_Servidor & "\drasara\carrusel\log\F26\Elvitra\" & Dir_F26 & "\" & "F26_Carga_Xml_"
            sFicLog = sFicLog & String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "_"
            sFicLog = sFicLog & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "_"
            sFicLog = sFicLog & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day) & ".log"

            FileOpen(2, sFicLog, OpenMode.Append)

            sTextoFich = sHora & " ... "
            sTextoFich = sTextoFich & sTexto
            PrintLine(2, sTextoFich)

            FileClose(2)

        Catch ex As Exception
            ' Releases file number 2 in case the failure came after it was opened, so the next
            ' call can reuse the number.
            FileClose(2)
            Dim sBody As String
            '*** Mandar un mail notificando el error
            sBody = " ERROR[" + ex.GetHashCode.ToString + "] !!!!. " + ex.Message.ToString + "<BR><BR><BR>"
            sBody = sBody + "COMPRUEBA QUE EL CARRUSEL SIGUE FUNCIONANDO Y NO HA DEJADO DE ACTUALIZAR"
            Enviar_Correo("[Carrusel elvitra] Error al procesar los F26", sBody)
        End Try


    End Sub

End Module
