' Writes the channel catalogue XML export, listing every class-1 row of Televisiones as a TELE
' element, and then hands the file on for publication. TTV_Preparar has no parameters to validate
' and simply returns the result of TTV_Generar. TTV_Generar uses the module-wide streamWriter,
' sql, strDatosEnvio and bdMySQL, closes the file, checks its tags with CNC_Comprobar_Nodos_Xml,
' then either registers it for remote sending or copies it to the online folder. It returns 0 on
' success, -9999 on a tag problem, the sending routine's nonzero code, -2003 on a failed copy, or
' -3000 on any other exception, with the text in sMensaje.
Option Strict Off
Option Explicit On

Imports System.IO
Imports ADODB

Module Modulos_Televisiones

    Function TTV_Preparar(ByRef sMensaje As String) As Short

        sMensaje = ""

        TTV_Preparar = TTV_Generar(sMensaje)

    End Function

    ''' <summary>
    ''' Follows the same file naming, header and sending steps as PTV_Generar; only the root element
    ''' MIRARIX, the name TTV_09999.Xml and the body differ.
    ''' </summary>
    Public Function TTV_Generar(ByRef sMensaje As String) As Short

        Dim iNumReg As Integer
        Dim rsConsulta As Recordset

        Dim sLinea As String

        Dim sArchivo As String
        Dim sDirectorio As String

        TTV_Generar = 0

        ' With iCom 42 the file is TipoXml & "_00042.Xml" under Directorio_Almacen & "00042\".
        sArchivo = Datos_DLL.TipoXml & "_" & Format(Datos_Param.iCom, "00000") & ".Xml"
        sDirectorio = Datos_DLL.Directorio_Almacen & Format(Datos_Param.iCom, "00000") & "\"

        ' This is created outside the Try, so if the file cannot be opened the exception goes to
        ' the caller rather than to the -3000 path. Any existing content is overwritten.
        streamWriter = New StreamWriter(Datos_DLL.Unidad_Almacen & sDirectorio & sArchivo, False, System.Text.Encoding.UTF8)

        Try

            streamWriter.WriteLine("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>")

            sLinea = "<MIRARIX>"

            streamWriter.WriteLine(sLinea)

            sLinea = "<DG ID=""" & Format(9999, "00000") & """"
            sLinea = sLinea & " DES=""" & ANSI_To_UTF8("Programación de Televisión") & """"
            sLinea = sLinea & " TIP="""""
            sLinea = sLinea & " DEP=""999"""
            sLinea = sLinea & " FN=""TTV_09999.Xml"" FG=""TTV_09999.Xml"""
            sLinea = sLinea & "></DG>"
            streamWriter.WriteLine(vbTab & sLinea)

            '**************************************************************************************************************************
            'NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS *********
            'NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS *********
            'NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS *********
            ResetStrArchivoEnviar()

            ' These values are set after ResetStrArchivoEnviar and before the send branch, and
            ' they mirror the DG header's department 999 and file name.
            strDatosEnvio.SiglasServicio = Datos_DLL.TipoXml
            strDatosEnvio.nbServicio = "TTV_09999.Xml"
            strDatosEnvio.SiglasServicioEnHeader = Datos_DLL.TipoXml
            strDatosEnvio.idCompe = 0
            strDatosEnvio.idCompeUnico = 0
            strDatosEnvio.idTemp = 0
            strDatosEnvio.idDep = 999
            strDatosEnvio.idLoc = 0
            strDatosEnvio.idVis = 0
            strDatosEnvio.idTabla = 0
            strDatosEnvio.FG = "TTV_09999.Xml"
            strDatosEnvio.FN = "TTV_09999.Xml"
            strDatosEnvio.ValdeGameId = ""
            strDatosEnvio.ValdeMatchDay = ""
            '**************************************************************************************************************************
            '**************************************************************************************************************************

            sLinea = "<Teles>"
            streamWriter.WriteLine(vbTab & sLinea)

            ' sql is not a local variable here. Unlike the programming export, rows of any idTipo
            ' are taken, and idTipo decides the CTVS attribute below.
            sql = "SELECT * FROM Televisiones "
            sql = sql & " WHERE idClase = 1"
            sql = sql & " ORDER BY idTV"

            rsConsulta = New Recordset

            rsConsulta.Open(sql, bdMySQL)

            While rsConsulta.EOF = False

                sLinea = "<TELE ID=""" & Trim(rsConsulta.Fields("idTV").Value) & """"

                ' A null name or abbreviation gives an empty NB or NC attribute rather than an
                ' error from Trim.
                If IsDBNull(rsConsulta.Fields("nbTV").Value) = False Then

                    sLinea = sLinea & " NB=""" & ANSI_To_UTF8(Trim(rsConsulta.Fields("nbTV").Value)) & """"

                Else

                    sLinea = sLinea & " NB="""""
                End If

                If IsDBNull(rsConsulta.Fields("abrTV").Value) = False Then

                    sLinea = sLinea & " NC=""" & ANSI_To_UTF8(Trim(rsConsulta.Fields("abrTV").Value)) & """"

                Else

                    sLinea = sLinea & " NC="""""
                End If

                ' idTipo 1 gets an empty CTVS, while a row whose idTipo is neither 1 nor 2 gets no
                ' CTVS attribute at all.
                Select Case rsConsulta.Fields("idTipo").Value

                    Case 1 'ES UNA TV

                        sLinea = sLinea & " CTVS="""""

                    Case 2 'ES UNA TEMATICA

                        ' For type 2, the first and last characters of idsTelevisiones are
                        ' dropped, so a 5-character value keeps characters 2 to 4 and a
                        ' 2-character value leaves CTVS empty. A null or 1-character value also
                        ' gives an empty CTVS.
                        If IsDBNull(rsConsulta.Fields("idsTelevisiones").Value) = False AndAlso Len(rsConsulta.Fields("idsTelevisiones").Value) >= 2 Then
                            sLinea = sLinea & " CTVS=""" & Mid(rsConsulta.Fields("idsTelevisiones").Value, 2, Len(rsConsulta.Fields("idsTelevisiones").Value) - 2) & """"
                        Else
                            sLinea = sLinea & " CTVS="""""
                        End If
                End Select

                sLinea = sLinea & "></TELE>"

                streamWriter.WriteLine(vbTab & vbTab & sLinea)

                rsConsulta.MoveNext()

            End While

            sLinea = "</Teles>"

            streamWriter.WriteLine(vbTab & sLinea)

            rsConsulta.Close()
            rsConsulta = Nothing


            sLinea = "</MIRARIX>"


            streamWriter.WriteLine(sLinea)

            ' The file is flushed and closed before the tag check and the copy read it back;
            ' setting the writer to Nothing prevents a second Close in the Catch.
            streamWriter.Flush()
            streamWriter.Close()
            streamWriter = Nothing


            ' The two tag lists correspond pair by pair, and any returned text is treated as
            ' failure and stops the send.
            sMensaje = CNC_Comprobar_Nodos_Xml(Datos_DLL.Unidad_Almacen & sDirectorio & sArchivo,
                                               "<MIRARIX>,<DG,<Teles,<TELE",
                                               "</MIRARIX>,</DG,</Teles,</TELE")

            If sMensaje <> "" Then

                TTV_Generar = -9999
                Exit Function

            End If

            '**************************************************************************************************************************
            'NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********
            'NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********
            'NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********
            If InStr(UCase(Datos_DLL.Directorio_OnLine), "REMOTO") > 0 Then 'ENVIO REMOTO
                ' REMOTO in Directorio_OnLine, in any letter case, selects registering the file
                ' for remote sending instead of a direct copy.
                iNumReg = SalvarFicheroAEnviar(Datos_DLL.Unidad_OnLine,
                                                      Datos_DLL.Unidad_Almacen & sDirectorio & sArchivo,
                                                      sMensaje)

                If iNumReg <> 0 Then 'si ERROR value devuelto por la funcion

                    sMensaje = "ERROR al guardar en Envios Remotos el archivo " & Datos_DLL.Unidad_Almacen & sDirectorio & sArchivo & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & sMensaje

                    TTV_Generar = iNumReg
                    Exit Function
                End If

            Else 'ENVIO REMOTO
                '**************************************************************************************************************************
                '**************************************************************************************************************************

                Try
                    ' Copy errors are handled here as -2003 and do not reach the outer Catch.
                    FileCopy(Datos_DLL.Unidad_Almacen & sDirectorio & sArchivo,
                             Datos_DLL.Unidad_OnLine & Datos_DLL.Directorio_OnLine & sArchivo)
                Catch exc As Exception

                    sMensaje = "ERROR al copiar " & Datos_DLL.Unidad_Almacen & sDirectorio & sArchivo & " en el directio " & Datos_DLL.Unidad_OnLine & sArchivo
                    TTV_Generar = -2003
                    Exit Function
                End Try

            End If  'ENVIO REMOTO                 'NUEVO MODELO DE FICHEROS *********
            '**************************************************************************************************************************
            '**************************************************************************************************************************

        Catch exc As Exception
            ' The message box appears before cleanup, so the file and the recordset stay open
            ' until it is dismissed.
            MsgBox(exc.ToString, MsgBoxStyle.Critical, "Atención")

            If Not streamWriter Is Nothing Then
                streamWriter.Close()
                streamWriter = Nothing
            End If

            ' The recordset is closed only when its State has the adStateOpen bit set, so one that
            ' was never opened or is already closed is simply released.
            If Not rsConsulta Is Nothing AndAlso (rsConsulta.State And ObjectStateEnum.adStateOpen) <> 0 Then
                rsConsulta.Close()
            End If
            rsConsulta = Nothing

            TTV_Generar = -3000
            sMensaje = exc.ToString

            Exit Function

        End Try

    End Function

End Module
