' Builds the TV programming XML export for the date range held in Datos_Param and then hands the
' file on for publication. PTV_Preparar only checks that both range bounds are present before
' calling PTV_Generar. PTV_Generar writes the header, the sport list, the channel list, three
' fixed transmission types and, for each day from start to end, that day's programmes, using the
' module-wide streamWriter and the MySQL connection bdMySQL. After closing the file it checks its
' tags, then either registers the file for remote sending or copies it to the online folder,
' depending on Directorio_OnLine. Each result comes back as a Short code plus the text in
' sMensaje.
Option Strict Off
Option Explicit On

Imports System.IO
Imports ADODB

Module Modulos_ProgramacionTV

    ''' <summary>
    ''' Returns -2000 when either bound is empty, checking the start first so only one message is
    ''' reported; otherwise the code and message from PTV_Generar pass through unchanged.
    ''' </summary>
    Function PTV_Preparar(ByRef sMensaje As String) As Short

        sMensaje = ""

        'VALIDACIONES
        If Datos_Param.sFecIni = "" Then

            sMensaje = "FALTA EL PARÁMETRO DE FECHA DE INICIO (FECHAINI)"
            PTV_Preparar = -2000
            Exit Function

        ElseIf Datos_Param.sFecFin = "" Then

            sMensaje = "FALTA EL PARÁMETRO DE FECHA DE FIN (FECHAFIN)"
            PTV_Preparar = -2000
            Exit Function
        End If

        PTV_Preparar = PTV_Generar(sMensaje)

    End Function

    ''' <summary>
    ''' Return codes: 0 when done, -9999 when the tag check reports a problem, the nonzero value
    ''' from SalvarFicheroAEnviar, -2003 when the copy fails, and -3000 for any other exception,
    ''' which is also shown in a message box. sMensaje carries the text in every failure case.
    ''' </summary>
    Public Function PTV_Generar(ByRef sMensaje As String) As Short

        Dim iNumReg As Integer
        Dim rsConsulta As Recordset

        Dim sql As String
        Dim sLinea As String

        Dim sArchivo As String
        Dim sDirectorio As String

        Dim iDia As Short
        Dim iMes As Short
        Dim iAño As Short

        Dim dFecha As Date

        Dim sFecha As String

        PTV_Generar = 0

        ' With iCom 42 the file name is TipoXml & "_00042.Xml" and the folder is
        ' Directorio_Almacen & "00042\"; the same pair is reused for the check, the send and the
        ' copy.
        sArchivo = Datos_DLL.TipoXml & "_" & Format(Datos_Param.iCom, "00000") & ".Xml"
        sDirectorio = Datos_DLL.Directorio_Almacen & Format(Datos_Param.iCom, "00000") & "\"

        ' This is opened before the Try, so a failure creating the file, such as a missing folder,
        ' reaches the caller as an exception rather than as code -3000. False overwrites any
        ' earlier export, and Encoding.UTF8 writes a byte-order mark ahead of the declaration.
        streamWriter = New StreamWriter(Datos_DLL.Unidad_Almacen & sDirectorio & sArchivo, False, System.Text.Encoding.UTF8)

        Try

            streamWriter.WriteLine("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>")
            sLinea = "<ProgramacionTV>"
            streamWriter.WriteLine(sLinea)

            ' The DG header is fixed: ID 09999, department 999 and file name PTV_09999.Xml,
            ' matching the values put into strDatosEnvio just below.
            sLinea = "<DG ID=""" & Format(9999, "00000") & """"
            sLinea = sLinea & " DES=""" & ANSI_To_UTF8("Programación de Televisión") & """"
            sLinea = sLinea & " TIP="""""
            sLinea = sLinea & " DEP=""999"""
            sLinea = sLinea & " FN=""PTV_09999.Xml"" FG=""PTV_09999.Xml"""
            sLinea = sLinea & "></DG>"
            streamWriter.WriteLine(vbTab & sLinea)

            '**************************************************************************************************************************
            'NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS *********
            'NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS *********
            'NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS ********* NUEVO MODELO DE FICHEROS *********
            ResetStrArchivoEnviar()

            ' strDatosEnvio is module-wide state; it is cleared by ResetStrArchivoEnviar and
            ' refilled on every run, before any sending happens.
            strDatosEnvio.SiglasServicio = Datos_DLL.TipoXml
            strDatosEnvio.nbServicio = "PTV_09999.Xml"
            strDatosEnvio.SiglasServicioEnHeader = Datos_DLL.TipoXml
            strDatosEnvio.idCompe = 0
            strDatosEnvio.idCompeUnico = 0
            strDatosEnvio.idTemp = 0
            strDatosEnvio.idDep = 999
            strDatosEnvio.idLoc = 0
            strDatosEnvio.idVis = 0
            strDatosEnvio.idTabla = 0
            strDatosEnvio.FG = "PTV_09999.Xml"
            strDatosEnvio.FN = "PTV_09999.Xml"
            strDatosEnvio.ValdeGameId = ""
            strDatosEnvio.ValdeMatchDay = ""
            '**************************************************************************************************************************
            '**************************************************************************************************************************


            '*****************************************************************************
            sLinea = "<Deportes>"
            streamWriter.WriteLine(vbTab & sLinea)

            ' Sports are Conceptos rows with idTipo 4. Text fields go through ANSI_To_UTF8, so &,
            ' < and > are escaped and double quotes become single quotes, while ids are written as
            ' trimmed raw values.
            sql = "SELECT * FROM Conceptos WHERE idTipo = 4 ORDER BY idConcepto"
            rsConsulta = New Recordset

            rsConsulta.Open(sql, bdMySQL)

            While rsConsulta.EOF = False

                sLinea = "<DEP ID=""" & Trim(rsConsulta.Fields("idConcepto").Value) & """"

                sLinea = sLinea & " DES=""" & ANSI_To_UTF8(Trim(rsConsulta.Fields("nbConcepto").Value)) & """"
                sLinea = sLinea & "></DEP>"

                streamWriter.WriteLine(vbTab & vbTab & sLinea)

                rsConsulta.MoveNext()

            End While

            sLinea = "</Deportes>"
            streamWriter.WriteLine(vbTab & sLinea)

            rsConsulta.Close()
            rsConsulta = Nothing

            '*****************************************************************************



            '****************************
            'DEFINICION DE TELEVISIONES
            sLinea = "<TVs>"
            streamWriter.WriteLine(vbTab & sLinea)

            ' Only channels with idClase 1 and idTipo 1 are listed here, whereas the channel
            ' export in Modulos_Televisiones takes every idTipo of class 1.
            sql = "SELECT * FROM Televisiones "
            sql = sql & " WHERE idClase = 1"
            sql = sql & "   AND idTipo = 1"
            sql = sql & " ORDER BY idTV"

            rsConsulta = New Recordset

            rsConsulta.Open(sql, bdMySQL)

            While rsConsulta.EOF = False

                sLinea = "<TV ID=""" & Trim(rsConsulta.Fields("idTV").Value) & """"

                ' NB and NBC fall back to empty attributes on DBNull, since converting a null
                ' field value to text for Trim would raise an error.
                If IsDBNull(rsConsulta.Fields("nbTV").Value) = False Then

                    sLinea = sLinea & " NB=""" & ANSI_To_UTF8(Trim(rsConsulta.Fields("nbTV").Value)) & """"

                Else

                    sLinea = sLinea & " NB="""""
                End If

                If IsDBNull(rsConsulta.Fields("abrTV").Value) = False Then

                    sLinea = sLinea & " NBC=""" & ANSI_To_UTF8(Trim(rsConsulta.Fields("abrTV").Value)) & """"

                Else

                    sLinea = sLinea & " NBC="""""
                End If

                sLinea = sLinea & "></TV>"

                streamWriter.WriteLine(vbTab & vbTab & sLinea)

                rsConsulta.MoveNext()

            End While

            sLinea = "</TVs>"

            streamWriter.WriteLine(vbTab & sLinea)

            rsConsulta.Close()
            rsConsulta = Nothing

            '****************
            'DEFINICION DE TIPOS DE TRANSMISION
            sLinea = "<TiposTransmision>"
            streamWriter.WriteLine(vbTab & sLinea)

            ' Transmission types are written from constants in the code, not read from the
            ' database.
            sLinea = "<TIPO ID=""1"" DES=""Directo""></TIPO>"
            streamWriter.WriteLine(vbTab & vbTab & sLinea)
            sLinea = "<TIPO ID=""2"" DES=""Diferido""></TIPO>"
            streamWriter.WriteLine(vbTab & vbTab & sLinea)
            sLinea = "<TIPO ID=""3"" DES=""Redifusión""></TIPO>"
            streamWriter.WriteLine(vbTab & vbTab & sLinea)

            sLinea = "</TiposTransmision>"
            streamWriter.WriteLine(vbTab & sLinea)

            '************************
            'PROGRAMACION (AGRUPADA)
            sLinea = "<Programas>"
            streamWriter.WriteLine(vbTab & sLinea)

            ' sFecha walks the range as a yyyymmdd string, and the <= comparison works because
            ' fixed-width digit strings sort in date order. If the start is after the end, the
            ' loop never runs and Programas stays empty.
            sFecha = Datos_Param.sFecIni

            While sFecha <= Datos_Param.sFecFin

                ' Rearranges yyyymmdd as dd-mm-yyyy for the FCH attribute.
                sLinea = "<Dia FCH=""" & Mid(sFecha, 7, 2) & "-" & Mid(sFecha, 5, 2) & "-" & Mid(sFecha, 1, 4) & """>"
                streamWriter.WriteLine(vbTab & vbTab & sLinea)

                ' Backslashes and single quotes are doubled so the date stays inside the quoted
                ' MySQL literal; rows come back ordered by time, then by sport.
                sql = "SELECT * FROM TelevisionesProgramacion WHERE Fecha ='" & Replace(Replace(Trim(sFecha), "\", "\\"), "'", "''") & "' ORDER BY Hora, idDeporte"

                rsConsulta = New Recordset

                rsConsulta.Open(sql, bdMySQL)

                While rsConsulta.EOF = False

                    sLinea = "<PGM ID=""" & Trim(rsConsulta.Fields("idProgramacion").Value) & """"
                    sLinea = sLinea & " IDTV=""" & Trim(rsConsulta.Fields("idTv").Value) & """"
                    sLinea = sLinea & " DEP=""" & Trim(rsConsulta.Fields("idDeporte").Value) & """"
                    sLinea = sLinea & " IDCOMP=""" & Trim(rsConsulta.Fields("idCompe").Value) & """"

                    If IsDBNull(rsConsulta.Fields("nbCompe").Value) = False Then
                        sLinea = sLinea & " COMPE=""" & ANSI_To_UTF8(Trim(rsConsulta.Fields("nbCompe").Value)) & """"
                    Else
                        sLinea = sLinea & " COMPE="""""
                    End If

                    sLinea = sLinea & " IDCAL=""" & Trim(rsConsulta.Fields("idCal").Value) & """"


                    ' Hora is expected as four digits, so 2130 becomes HO "21:30"; a null or a
                    ' value of any other length gives an empty HO.
                    If IsDBNull(rsConsulta.Fields("Hora").Value) = False Then

                        If Len(Trim(rsConsulta.Fields("Hora").Value)) = 4 Then
                            sLinea = sLinea & " HO=""" & Mid(Trim(rsConsulta.Fields("Hora").Value), 1, 2) & ":" & Mid(Trim(rsConsulta.Fields("Hora").Value), 3, 2) & """"
                        Else
                            sLinea = sLinea & " HO="""""
                        End If

                    Else
                        sLinea = sLinea & " HO="""""
                    End If

                    ' IDTIPO, DES, IDCAL, FAS and JOR are read without a DBNull check, so a null
                    ' in any of them makes the conversion fail, which lands in the outer Catch and
                    ' ends the whole export with -3000.
                    sLinea = sLinea & " IDTIPO=""" & Trim(rsConsulta.Fields("idTipoProgramacion").Value) & """"
                    sLinea = sLinea & " DES=""" & ANSI_To_UTF8(Trim(rsConsulta.Fields("nbProgramacion").Value)) & """"


                    sLinea = sLinea & " FAS=""" & Trim(rsConsulta.Fields("CodFase").Value) & """"
                    sLinea = sLinea & " JOR=""" & Trim(rsConsulta.Fields("Jornada").Value) & """"

                    sLinea = sLinea & "></PGM>"

                    streamWriter.WriteLine(vbTab & vbTab & vbTab & sLinea)

                    rsConsulta.MoveNext()

                End While

                sLinea = "</Dia>"
                streamWriter.WriteLine(vbTab & vbTab & sLinea)

                rsConsulta.Close()
                rsConsulta = Nothing

                'Incrementar dia
                iAño = CShort(Mid(sFecha, 1, 4))
                iMes = CShort(Mid(sFecha, 5, 2))
                iDia = CShort(Mid(sFecha, 7, 2))

                ' DateSerial rolls an out-of-range day into the next month or year, so day 31 of
                ' month 01 gives DateSerial(Y, 1, 32), which is day 01 of month 02. The result is
                ' re-encoded as yyyymmdd for the next comparison.
                dFecha = DateSerial(iAño, iMes, (iDia + 1))
                sFecha = Format(dFecha.Year, "0000") & Format(dFecha.Month, "00") & Format(dFecha.Day, "00")


            End While


            sLinea = "</Programas>"

            streamWriter.WriteLine(vbTab & sLinea)

            sLinea = "</ProgramacionTV>"
            streamWriter.WriteLine(sLinea)

            ' The file must be flushed and closed before the tag check and the copy read it back
            ' from disk; setting the writer to Nothing keeps the Catch from closing it a second
            ' time.
            streamWriter.Flush()
            streamWriter.Close()
            streamWriter = Nothing


            ' Opening and closing tags are passed as two comma lists in matching order. Any
            ' nonempty returned text counts as failure and leaves the file unsent.
            sMensaje = CNC_Comprobar_Nodos_Xml(Datos_DLL.Unidad_Almacen & sDirectorio & sArchivo,
                                               "<ProgramacionTV>,<DG,<Deportes,<DEP,<TVs,<TV,<TiposTransmision,<TIPO,<Programas,<Dia,<PGM",
                                               "</ProgramacionTV>,</DG,</Deportes,</DEP,</TVs,</TV,</TiposTransmision,</TIPO,</Programas,</Dia,</PGM")
            If sMensaje <> "" Then

                PTV_Generar = -9999
                Exit Function

            End If

            '**************************************************************************************************************************
            'NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********
            'NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********
            'NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********NUEVO MODELO DE FICHEROS *********
            If InStr(UCase(Datos_DLL.Directorio_OnLine), "REMOTO") > 0 Then 'ENVIO REMOTO
                ' The branch depends on whether Directorio_OnLine contains REMOTO in any letter
                ' case. The remote path passes only Unidad_OnLine, while the copy path joins
                ' Unidad_OnLine, Directorio_OnLine and the file name.
                iNumReg = SalvarFicheroAEnviar(Datos_DLL.Unidad_OnLine,
                                                      Datos_DLL.Unidad_Almacen & sDirectorio & sArchivo,
                                                      sMensaje)

                If iNumReg <> 0 Then 'si ERROR value devuelto por la funcion

                    ' The routine's own message is wrapped into the new sMensaje, and its nonzero
                    ' result becomes this function's return code.
                    sMensaje = "ERROR al guardar en Envios Remotos el archivo " & Datos_DLL.Unidad_Almacen & sDirectorio & sArchivo & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & sMensaje

                    PTV_Generar = iNumReg
                    Exit Function
                End If

            Else
                '**************************************************************************************************************************
                '**************************************************************************************************************************

                Try
                    ' A failed copy is caught here and turned into -2003 instead of reaching the
                    ' outer Catch.
                    FileCopy(Datos_DLL.Unidad_Almacen & sDirectorio & sArchivo,
                             Datos_DLL.Unidad_OnLine & Datos_DLL.Directorio_OnLine & sArchivo)
                Catch exc As Exception

                    sMensaje = "ERROR al copiar " & Datos_DLL.Unidad_Almacen & sDirectorio & sArchivo & " en el directio " & Datos_DLL.Unidad_OnLine & sArchivo
                    PTV_Generar = -2003
                    Exit Function
                End Try

            End If  'ENVIO REMOTO                 'NUEVO MODELO DE FICHEROS *********
            '**************************************************************************************************************************
            '**************************************************************************************************************************

        Catch exc As Exception
            ' Only what is still open gets cleaned up: the writer is Nothing once it has been
            ' closed normally, and the recordset is closed only when it is not already
            ' adStateClosed.
            If Not streamWriter Is Nothing Then
                streamWriter.Close()
                streamWriter = Nothing
            End If

            If Not rsConsulta Is Nothing Then
                If rsConsulta.State <> ObjectStateEnum.adStateClosed Then
                    rsConsulta.Close()
                End If
                rsConsulta = Nothing
            End If

            ' The dialog blocks until it is dismissed, and the full exception text is also
            ' returned in sMensaje.
            MsgBox(exc.ToString, MsgBoxStyle.Critical, "Atención")

            PTV_Generar = -3000
            sMensaje = exc.ToString

            Exit Function

        End Try


    End Function

End Module
