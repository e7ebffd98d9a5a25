' Builds one race-report XML file, encoded as UTF-8, under a Partido root element, then hands the
' file off either to a remote-send store or to a shared directory. ConvertirCarreraXml opens the
' shared streamWriter and calls the section writers in a fixed order, and every Xml_ method writes
' to that open writer. Xml_Datos_Generales must run before Xml_Datos_Abandonos because it stores
' the current and total lap counts that the retirement section reads. It also fills strDatosEnvio
' with the delivery metadata for this file.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.Text
Imports System.IO
Imports System.IO.Directory
Imports System.Math 


Partial Module Mdl_XML
    
    ''' <summary>
    ''' Total laps and current lap are read from the DatosGenerales row by Xml_Datos_Generales and
    ''' kept at module level so that Xml_Datos_Abandonos can pass them to GetStringsEvolucion.
    ''' </summary>
    Dim NTotalVueltas As Integer
    Dim iEstado As Short
    Dim iVActual As Integer


    ''' <summary>
    ''' FichPOB is the full output path. The file is rebuilt from scratch on every call and then
    ''' delivered according to bTransmisionOnLine and DirectorioOnline.
    ''' </summary>
    Public Sub ConvertirCarreraXml(ByVal FichPOB As String)
       
        Dim sCadena As String
        Dim strError As String
        Dim iResult As Integer

        Try
          
            
            ' Passing False as the append flag overwrites any previous file. The writer's UTF-8
            ' encoding matches the encoding stated in the XML declaration written next.
            streamWriter = New StreamWriter(FichPOB, False, System.Text.Encoding.UTF8)

            sCadena = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
            streamWriter.WriteLine(sCadena)

            sCadena = "<Partido>"
            streamWriter.WriteLine(sCadena)

            ' The order of these calls fixes the order of the sections in the file, and it is also
            ' required: Xml_Datos_Generales sets NTotalVueltas and iVActual before
            ' Xml_Datos_Abandonos reads them.
            Call Xml_Datos_Generales()
            Call Xml_Datos_Pilotos()
            Call Xml_Datos_Abandonos(1)

            ' Categories 15 and 16 get a single Daytona classification section. Every other
            ' category gets both the classification and the general classification sections.
            If Categoria = 15 Or Categoria = 16 Then
                Call Xml_Datos_Clasificacion_Daytona()
            Else
                Call Xml_Datos_Clasificacion()
                Call Xml_Datos_ClasificacionGeneral()
            End If
            
      
            sCadena = "</Partido>"
            streamWriter.WriteLine(sCadena)

            streamWriter.Flush()
            streamWriter.Close()

            streamWriter = Nothing

        Catch ex As Exception
            ' Any exception from the section writers ends up here. The partial file is closed and
            ' the error is logged and shown, but it is not rethrown, so the delivery step below
            ' still runs with whatever was written before the failure.
            If streamWriter IsNot Nothing Then
                streamWriter.Flush()
                streamWriter.Close()
            End If
            streamWriter = Nothing
            WriteLog("ConvertirCarreraXml, err: " & ex.ToString)
            MsgBox("ConvertirCarreraXml, err: " & ex.ToString, MsgBoxStyle.Critical, "Atención")

        End Try


        ''''''''''''''''''''''' Si es on line => Hacer el envio del XML por la red para sustituir al FTP y los Remotos

        If bTransmisionOnLine = True Then
            ' The check is case-insensitive through UCase. When the directory path contains
            ' REMOTO, the file is stored through SalvarFicheroAEnviar. Otherwise it is copied into
            ' DirectorioOnline under NombreArchivoXml.
            If InStr(UCase(DirectorioOnline), "REMOTO") > 0 Then

                strError = ""
                iResult = SalvarFicheroAEnviar(idTransmisor, FichPOB, strError)

                ' A non-zero result means failure and increments NEnviosMal. A zero result
                ' increments NEnviosOK and stamps the time zero-padded, so 9:05:03 is written as
                ' "09:05:03".
                If iResult <> 0 Then    ' Hubo error
                    strError = "ERROR al guardar en Envios Remotos el archivo " & FichPOB & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & strError
                    MsgBox(strError, MsgBoxStyle.Critical, "Atencion")
                    sEnvios.NEnviosMal = sEnvios.NEnviosMal + 1
                Else    ' Envio OK
                    sEnvios.NEnviosOK = sEnvios.NEnviosOK + 1
                    sEnvios.HoraUltimo = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
                End If

                ' This extra copy to a fixed local folder is independent of the send counters. A
                ' failure here is only logged.
                If bCopiarTambienAOnline = True Then
                    Try
                        FileCopy(FichPOB, "c:\drasara\online\" & NombreArchivoXml)
                    Catch ex As Exception
                        WriteLog("ER: " & ex.ToString)
                    End Try
                End If

            Else
                    Try                                                                             ' se tiene que enviar a un directorio compartido
                        FileCopy(FichPOB, DirectorioOnline & "\" & NombreArchivoXml)            ' => copia POB al directorio compartido donde va a parar el recoge.exe del Transmisor 
                        sEnvios.NEnviosOK = sEnvios.NEnviosOK + 1
                        ' This stamp is not zero-padded, so 9:05:03 is written as "9:5:3", unlike
                        ' the remote branch.
                        sEnvios.HoraUltimo = Trim(My.Computer.Clock.LocalTime.TimeOfDay.Hours) & ":" & Trim(My.Computer.Clock.LocalTime.TimeOfDay.Minutes) & ":" & Trim(Trim(My.Computer.Clock.LocalTime.TimeOfDay.Seconds))
                    Catch ex As Exception
                        sEnvios.NEnviosMal = sEnvios.NEnviosMal + 1
                        WriteLog("ER: " & ex.ToString)
                    End Try
                End If
        Else    '   No va a ser enviado on line
        End If
    End Sub


    ''''''''''''''''''''''''''''''''''''''''''''
    ' Generación del XML de los datos generales
    ''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Xml_Datos_Generales()
        Dim sCadena As String
        Dim sNombreFN As String = ""
        Dim sNombreFG As String = ""
        Dim sFiltroSelect As String
        ' Only the first row that matches IdDeporte > 0 is used. If no row matches, the element is
        ' written as an empty "<DG ></DG>" and the row-based fields of strDatosEnvio are left as
        ' reset.
        Dim dtTable As DataTable = DsBaseDatos.Tables("DatosGenerales")

        sCadena = "<DG "
        sFiltroSelect = "IdDeporte > 0"
        Dim sRows() As DataRow = dtTable.Select(sFiltroSelect)

        If sRows.Count > 0 Then
            ' Desc is written as stored, while DES is the same text escaped with
            ' SecurityElement.Escape. CC and ID carry the same competition code padded to five
            ' digits, so 123 becomes "00123".
            sCadena = sCadena & "Desc=""" & Trim(sRows(0)("Descripcion")) & """ "
            sCadena = sCadena & "CC=""" & String.Format("{0:00000}", sRows(0)("CodCompeticion")) & """ "
            sCadena = sCadena & "DES=""" & System.Security.SecurityElement.Escape(Trim(sRows(0)("Descripcion"))) & """ "
            sCadena = sCadena & "ID=""" & String.Format("{0:00000}", sRows(0)("CodCompeticion")) & """ "
            sCadena = sCadena & "NbC=""" & Trim(sRows(0)("NombreCarrera")) & """ "
            sCadena = sCadena & "Jn=""" & Trim(sRows(0)("Jornada")) & """ "
            sCadena = sCadena & "Fch=""" & Trim(sRows(0)("Fecha")) & """ "
            Try
                ' Hora is split as HHMM, so "1430" becomes "14:30". If the value cannot be read or
                ' converted, the catch writes a single space instead.
                sCadena = sCadena & "HO=""" & Mid(sRows(0)("Hora"), 1, 2) & ":" & Mid(sRows(0)("Hora"), 3, 2) & """ "
            Catch ex As Exception
                sCadena = sCadena & "HO="" "" "
            End Try
            sCadena = sCadena & "Est=""" & Trim(Trim(sRows(0)("Estadio"))) & """ "
            sCadena = sCadena & "NEsp=""" & Trim(sRows(0)("NumeroEspectadores")) & """ "
            sCadena = sCadena & "EP=""" & Trim(sRows(0)("CodCarrera")) & """ "
            Try
                ' This field, CTVS and idGranPremio are each wrapped in Try. A missing column or
                ' an unconvertible value therefore yields an empty attribute instead of aborting
                ' the file.
                sCadena = sCadena & "NES=""" & Trim(sRows(0)("CodEstadio")) & """ "
            Catch ex As Exception
                sCadena = sCadena & "NES="" "" "
            End Try
            sCadena = sCadena & "TAt=""" & Trim(sRows(0)("TAtmos")) & """ "
            sCadena = sCadena & "TM=""" & Trim(sRows(0)("Temperatura")) & """ "
            sCadena = sCadena & "VU=""" & Trim(sRows(0)("NVueltas")) & """ "
            ' CInt fails on an empty or null value. That failure is not caught in this method and
            ' reaches the catch in ConvertirCarreraXml.
            NTotalVueltas = CInt(sRows(0)("NVueltas"))
            sCadena = sCadena & "VA=""" & Trim(sRows(0)("VActual")) & """ "
            iVActual = CInt(sRows(0)("VActual"))
            sCadena = sCadena & "CEstC=""" & Trim(sRows(0)("CodEstCircuito")) & """ "
            sCadena = sCadena & "TCOM=""" & Trim(sRows(0)("TipoCompeticion")) & """ "
            sCadena = sCadena & "DEP=""" & Trim(DeporteElegido) & """ "
            sCadena = sCadena & "IDM=""" & Trim(Trim(sRows(0)("CodigoIdioma"))) & """ "
            sCadena = sCadena & "IDPRB=""" & Trim(strPrueba.IdClf) & """ "
            If EstadoInterno = 1 And Not (CodEstadoCarrera = 7) Then
                sCadena = sCadena & "ESTPRB=""" & Trim(CodEstadoCarrera) & """ "
            Else
                sCadena = sCadena & "ESTPRB=""" & Trim(CodEstadoCarrera) & """ "
            End If
            sCadena = sCadena & "INC=""" & Trim(sRows(0)("INC")) & """ "
            sNombreFN = NombreArchivoXml
            ' FN reuses the current file name. FG is derived from the padded code, so code 123
            ' gives "POB_00123.Xml".
            sNombreFG = "POB_" & String.Format("{0:00000}", sRows(0)("CodCompeticion")) & ".Xml"
            sCadena = sCadena & "FN=""" & sNombreFN & """ "
            sCadena = sCadena & "FG=""" & sNombreFG & """ "
            sCadena = sCadena & "IDUNICO=""" & Trim(sRows(0)("idUnico")) & """ "
            sCadena = sCadena & "TEMP=""" & Trim(sRows(0)("Temporada")) & """ "
            Try
                sCadena = sCadena & "CTVS=""" & Trim(sRows(0)("CTVS")) & """ "
            Catch ex As Exception
                sCadena = sCadena & "CTVS=""" & """ "
            End Try
            sCadena = sCadena & "NBGP=""" & System.Security.SecurityElement.Escape(Trim(sRows(0)("NombreCarrera"))) & """ "
            Try
                sCadena = sCadena & "IDGP=""" & Trim(sRows(0)("idGranPremio")) & """ "
            Catch ex As Exception
                sCadena = sCadena & "IDGP=""" & """ "
            End Try
        End If
        ' The attribute list always ends with a space, so the closing form is "... ></DG>".
        sCadena = sCadena & "></DG>"
        streamWriter.WriteLine(sCadena)

        ' strDatosEnvio is reset and refilled on every run, so no values carry over from a
        ' previous file. The local, visitor and table ids are always zero for this service.
        Call ResetStrArchivoEnviar()
        strDatosEnvio.SiglasServicio = "POB"
        strDatosEnvio.nbServicio = NombreArchivoXml
        strDatosEnvio.SiglasServicioEnHeader = "POB"
        If sRows.Count > 0 Then
            strDatosEnvio.idCompe = CInt(sRows(0)("CodCompeticion"))
            strDatosEnvio.idCompeUnico = CInt(Trim(sRows(0)("idUnico")))
            strDatosEnvio.idTemp = CInt(Trim(sRows(0)("Temporada")))
        End If
        ' DeporteElegido must hold a numeric value. CShort throws otherwise, and the error ends up
        ' in the caller's catch.
        strDatosEnvio.idDep = CShort(Trim(DeporteElegido))
        strDatosEnvio.idLoc = 0
        strDatosEnvio.idVis = 0
        strDatosEnvio.idTabla = 0
        strDatosEnvio.FG = sNombreFG
        strDatosEnvio.FN = sNombreFN
        If sRows.Count > 0 Then
            ' The game id is a plain text concatenation without padding, so code 123 and matchday
            ' 5 give "1235".
            strDatosEnvio.ValdeGameId = Trim(sRows(0)("CodCompeticion")) & Trim(sRows(0)("Jornada"))
            strDatosEnvio.ValdeMatchDay = Trim(sRows(0)("Jornada"))
        End If
    End Sub

    
    ''''''''''''''''''''''''''''''''''''''''''''
    ' Generación del XML del detalle de pilotos
    ''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Xml_Datos_Pilotos()
        Dim sCadena As String
        Dim sFiltroSelect As String
        Dim sOrderSelect As String
        Dim dtTable As DataTable
        Dim sRows() As DataRow
        Dim i As Short

        ' Creamos un objeto DataTable que carga el datatable correspondiente a los pilotos através del dataset
        dtTable = DsBaseDatos.Tables("Pilotos")

        ' Sentencia XML para el detalle de pilotos
        sCadena = "<PLTS>"
        streamWriter.WriteLine(sCadena)

        ' Montamos el filtro para la select
        sFiltroSelect = "Borrado = 0 AND CodEstado >=1 AND CodEstado < 8"
        ' Only non-deleted drivers with status 1 to 7 are listed, sorted by driver name.
        sOrderSelect = "Jugador"
        sRows = dtTable.Select(sFiltroSelect, sOrderSelect)

        ' An empty selection gives UBound of -1, so the loop is skipped and only the opening and
        ' closing PLTS tags are written.
        For i = 0 To UBound(sRows)
            ' If building a row throws, the catch only assigns sCadena, which the next pass
            ' overwrites. That driver is therefore left out and the list continues.
            Try
                ' Montamos la sentencia 
                sCadena = "<PL NID=""" & Trim(sRows(i)("NIDJugador")) & """ "
                sCadena = sCadena & "Nb=""" & System.Security.SecurityElement.Escape(Trim(Trim(sRows(i)("Jugador")))) & """ "
                sCadena = sCadena & "Est=""" & Trim(sRows(i)("CodEstado")) & """ "
                sCadena = sCadena & "NbEq=""" & System.Security.SecurityElement.Escape(Trim(Trim(sRows(i)("NombreEquipo")))) & """ "
                sCadena = sCadena & "NidEq=""" & Trim(sRows(i)("CodigoEquipo")) & """ "
                ' Añadidos Abril 2013
                If Not IsDBNull(sRows(i)("Pais")) Then
                    sCadena = sCadena & "Pais=""" & Trim(Trim(sRows(i)("Pais"))) & """ "
                    sCadena = sCadena & "PACOI=""" & Trim(Trim(sRows(i)("PaCoi"))) & """ "
                Else
                    sCadena = sCadena & "Pais=""" & """ "
                    sCadena = sCadena & "PACOI=""" & """ "
                End If
                If Not IsDBNull(sRows(i)("Abreviatura")) Then
                    sCadena = sCadena & "ABR=""" & Trim(Trim(sRows(i)("Abreviatura"))) & """ "
                Else
                    sCadena = sCadena & "ABR=""" & """ "
                End If
                sCadena = sCadena & "></PL>"
                streamWriter.WriteLine(sCadena)
            Catch ex As Exception
                sCadena = "</PLTS >"
            End Try

        Next

        ' Sentencia XML para el detalle de pilotos
        sCadena = "</PLTS >"
        streamWriter.WriteLine(sCadena)
    End Sub

    

    ''''''''''''''''''''''''''''''''''''''''''''
    ' Generación del XML del detalle de abandonos
    ''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Xml_Datos_Abandonos(ByVal idPrb As Integer)
        Dim sCadena As String
        Dim sFiltroSelect As String
        Dim sOrderSelect As String
        Dim dtTable As DataTable
        Dim sRows() As DataRow
        Dim i As Short

        ' Creamos un objeto DataTable que carga el datatable correspondiente a los pilotos através del dataset
        dtTable = DsBaseDatos.Tables("Pilotos")

        ' Sentencia XML para el detalle de abandonos
        sCadena = "<ABS>"
        streamWriter.WriteLine(sCadena)

        ' Montamos el filtro para la select
        sFiltroSelect = "Borrado = 0 AND CodEstado > 1 AND CodEstado < 8"
        ' Status 2 to 7 selects drivers who are out of the race; status 1 is excluded, unlike in
        ' the driver list. Sorting by Vuelta descending puts those who stopped latest first.
        sOrderSelect = "Vuelta DESC"
        sRows = dtTable.Select(sFiltroSelect, sOrderSelect)

        ' This loop has no Try, so a bad row stops the whole file. The error goes to
        ' ConvertirCarreraXml's catch, and the file is left without its closing tags.
        For i = 0 To UBound(sRows)
            ' Montamos la sentencia 
            sCadena = "<PL NID=""" & Trim(sRows(i)("NIDJugador")) & """ "
            sCadena = sCadena & "Nb=""" & System.Security.SecurityElement.Escape(Trim(Trim(sRows(i)("Jugador")))) & """ "
            sCadena = sCadena & "Est=""" & Trim(sRows(i)("CodEstado")) & """ "
            sCadena = sCadena & "NbEq=""" & System.Security.SecurityElement.Escape(Trim(Trim(sRows(i)("NombreEquipo")))) & """ "
            sCadena = sCadena & "NidEq=""" & Trim(sRows(i)("CodigoEquipo")) & """ "
            sCadena = sCadena & "VU=""" & Trim(sRows(i)("Vuelta")) & """ "

            Dim PorcentajeVueltas As String = ""
            Dim DiferenciaTiempos As String = ""
            Dim DiferenciaVueltas As String = ""

            ' The three strings start empty before the call. GetStringsEvolucion receives them
            ' along with the driver id and the lap counts captured in Xml_Datos_Generales, and
            ' whatever they hold afterwards is written as EVPT, EVDI and EVNE.
            Call GetStringsEvolucion(idPrb, CInt(sRows(i)("NIDJugador")), CShort(iVActual), CShort(NTotalVueltas), PorcentajeVueltas, DiferenciaTiempos, DiferenciaVueltas)

            sCadena = sCadena & "EVPT=""" & PorcentajeVueltas & """ "
            sCadena = sCadena & "EVDI=""" & DiferenciaTiempos & """ "
            sCadena = sCadena & "EVNE=""" & DiferenciaVueltas & """ "

            ' Añadidos Abril 2013
            If Not IsDBNull(sRows(i)("Pais")) Then
                sCadena = sCadena & "Pais=""" & Trim(Trim(sRows(i)("Pais"))) & """ "
                sCadena = sCadena & "PACOI=""" & Trim(Trim(sRows(i)("PaCoi"))) & """ "
            Else
                sCadena = sCadena & "Pais=""" & """ "
                sCadena = sCadena & "PACOI=""" & """ "
            End If
            If Not IsDBNull(sRows(i)("Abreviatura")) Then
                sCadena = sCadena & "ABR=""" & Trim(Trim(sRows(i)("Abreviatura"))) & """ "
            Else
                sCadena = sCadena & "ABR=""" & """ "
            End If
            sCadena = sCadena & "></PL>"
            streamWriter.WriteLine(sCadena)
        Next

        sCadena = "</ABS>"
        streamWriter.WriteLine(sCadena)


    End Sub

End Module
