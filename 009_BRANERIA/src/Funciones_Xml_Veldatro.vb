' Writes one XML file per sport of the current competition, describing the result and
' classification fields that the sport uses, then copies that file to the online destination.
' Sacar_Xml_Veldatro picks the sports and hands each one to a per-type routine. Those routines are
' expected to call VeldaTro_Abrir_Fichero, then the Sacar_Seccion writers, then
' VeldaTro_Cerrar_Fichero, in that order. All of them share the global streamWriter and sLinea, so
' only one file can be open at a time. The close step nulls the writer and then publishes the file
' either through the remote send store or by a plain file copy.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Module Funciones_Xml_Veldatro


    ''' <summary>
    ''' Entry point. An iDeporte of -1 means every sport registered for competition iCodCampeonato;
    ''' the sport type and name are then looked up for each one, and the idTipoDeporte and nbDeporte
    ''' arguments are ignored. Any other iDeporte is exported alone, using the type and name passed
    ''' in.
    ''' </summary>
    Public Sub Sacar_Xml_Veldatro(ByVal idIdioma As Integer, ByVal iDeporte As Short, ByVal idTipoDeporte As Integer, ByVal nbDeporte As String)
        Dim Deportes_Olimpicos() As String     'Para guarda los deportes de la convocatoria olímpica, para recorrerlos 1 a 1, y añadir para cada uno sus pruebas
        Dim TipoDeporteOlimpico As Integer
        Dim nbDepo As String
        Dim x As Short

        Try
            ' The helper returns the sport codes as a comma-separated string, so a value such as
            ' "12,45" gives two iterations: one with code 12 and one with code 45.
            If iDeporte = -1 Then
                'Pasamos por todos los deportes de la competición y sacamos las pruebas de cada uno
                Deportes_Olimpicos = Split(Funciones.GetDeportesDeUnaCompeticionOlimpica(iCodCampeonato), ",", -1)

                ' Each entry must be numeric. A blank or non-numeric entry makes CInt throw, which
                ' ends the whole loop at the Catch below, so later sports are not exported.
                For x = 0 To UBound(Deportes_Olimpicos)
                    ' The type is looked up per sport and decides which writer is used. Only types
                    ' 1 and 3 produce a file; a sport of any other type is passed over silently.
                    TipoDeporteOlimpico = Funciones.GetTipoDeporteOlimpico(CInt(Deportes_Olimpicos(x)))
                    nbDepo = Funciones.GetNbConcepto(TipoConceptos.Deportes_Modalidades_Olimpicas, CInt(Deportes_Olimpicos(x)))
                    Select Case TipoDeporteOlimpico
                        Case Is = 1 'Deporte con pruebas
                            VeldaTro_PRU_Sacar_Pruebas(idIdioma, CShort(CInt(Deportes_Olimpicos(x))), nbDepo)
                        Case Is = 3 'Deporte con enfrentamientos
                            VeldaTro_RES_Sacar_Enfrentamientos(idIdioma, CShort(CInt(Deportes_Olimpicos(x))), nbDepo)
                    End Select
                Next
            Else
                ' The single-sport path trusts the caller's type, so a type other than 1 or 3
                ' writes nothing and raises no error.
                nbDepo = nbDeporte
                TipoDeporteOlimpico = idTipoDeporte
                Select Case TipoDeporteOlimpico
                    Case Is = 1 'Deporte con pruebas
                        VeldaTro_PRU_Sacar_Pruebas(idIdioma, iDeporte, nbDepo)
                    Case Is = 3 'Deporte con enfrentamientos
                        VeldaTro_RES_Sacar_Enfrentamientos(idIdioma, iDeporte, nbDepo)
                End Select
            End If

        Catch ex As Exception
            ' Only ex.ToString is shown to the user, so the sport code does not appear in the
            ' message box.
            Dim s As String = "Sacar_Xml_Veldatro. " & "Código deporte: " & VB.Trim(iDeporte) & vbCrLf & " Error: " & ex.ToString
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the file for one sport and language, writes the fixed header, and leaves
    ''' &lt;comps&gt; open. It also fills the shared strDatosEnvio record and returns the file name
    ''' that the close step needs.
    ''' </summary>
    Public Function VeldaTro_Abrir_Fichero(ByVal idIdioma As Integer, ByVal iDep As Short) As String
        Dim nbFichero, sSiglasFichero As String


        'Creación del fichero de datos de deportes de la competición
        '--------------------------------------------------------------------------------------------------------
        Select Case idIdioma
            ' Language 0 uses the "JOZ" prefix. Any other language embeds its number, so language
            ' 2 gives the prefix "JZ2" and a name starting "JZ2_" followed by the competition
            ' code.
            Case Is = 0
                nbFichero = "JOZ_" & sCodCampeonato
                sSiglasFichero = "JOZ"
            Case Else
                nbFichero = "JZ" & VB.Trim(idIdioma) & "_" & sCodCampeonato
                sSiglasFichero = "JZ" & VB.Trim(idIdioma)
        End Select
        ' The sport code is zero-padded to five digits. For example, iDep 12 turns "JZ2_<code>"
        ' into "JZ2_<code>_00012.Xml". Sports with the same number of digits therefore give names
        ' of the same length.
        nbFichero = nbFichero & "_" & String.Format("{0:00000}", iDep) & ".Xml"

        ' A failed delete is ignored on purpose. The StreamWriter below opens with append set to
        ' False, which truncates any existing file anyway.
        If My.Computer.FileSystem.FileExists(Unidad_Servidor & DIR_FLASH & nbFichero) Then
            Try
                System.IO.File.Delete(Unidad_Servidor & DIR_FLASH & nbFichero)
            Catch ex2 As Exception
            End Try
        End If
        'Creamos el fichero si no existe o lo abrimos y machacamos si existe
        streamWriter = New System.IO.StreamWriter(Unidad_Servidor & DIR_FLASH & nbFichero, False, System.Text.Encoding.UTF8)
        ' The file is written as UTF-8, and the declaration says so, which keeps accented sport
        ' and competition names consistent with the stated encoding.
        streamWriter.WriteLine("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>")
        streamWriter.WriteLine("<evento>")

        ' The attributes of the DG element pass through SecurityElement.Escape, so quotes,
        ' ampersands and angle brackets in names cannot break the attribute syntax.
        sLinea = "<DG ID=""" & sCodCampeonato & """"
        sLinea = sLinea & " DES=""" & System.Security.SecurityElement.Escape(sCampeonato) & """"
        ' DEP is always the literal 999, whichever sport is written; the real sport code goes in
        ' IDDEP. strDatosEnvio.idDep below uses the same 999.
        sLinea = sLinea & " DEP=""" & "999" & """"
        sLinea = sLinea & " IDDEP=""" & VB.Trim(iDep) & """"
        sLinea = sLinea & " DEPDES=""" & System.Security.SecurityElement.Escape(GetNbDeporteIdioma(idIdioma, iDep)) & """"
        sLinea = sLinea & " FN=""" & nbFichero & """"                    'Nombre del fichero
        sLinea = sLinea & " FG=""" & nbFichero & """"                    'Nombre del fichero
        sLinea = sLinea & " IDUNICO=""" & VB.Trim(idCompeUnico) & """"    'Codigo Unico para la competicion
        ' TEMP takes characters 7 to 10 of sFechaDesde, which assumes the dd?mm?yyyy layout that
        ' Sacar_Dia_Competicion also parses.
        sLinea = sLinea & " TEMP=""" & VB.Mid(sFechaDesde, 7, 4) & """"
        sLinea = sLinea & "></DG>"
        streamWriter.WriteLine(vbTab & sLinea)

        'Para GrabarDatosDeEnvio de los ficheros con Copia de Reserva de las bd:
        ResetStrArchivoEnviar()
        ' These fields are set after ResetStrArchivoEnviar so the reset cannot overwrite them.
        ' Both FG and FN hold the same file name.
        strDatosEnvio.SiglasServicio = sSiglasFichero
        strDatosEnvio.nbServicio = nbFichero
        strDatosEnvio.SiglasServicioEnHeader = sSiglasFichero
        strDatosEnvio.idCompe = iCodCampeonato
        strDatosEnvio.idCompeUnico = idCompeUnico
        strDatosEnvio.idTemp = idTemporada
        strDatosEnvio.idDep = 999
        strDatosEnvio.idLoc = 0
        strDatosEnvio.idVis = 0
        strDatosEnvio.FG = nbFichero
        strDatosEnvio.FN = nbFichero

        '------------------------------------------------------------------
        'Similar a jzi
        sLinea = "<dg id_evento=""" & sCodCampeonato & """"         'Codigo del evento
        ' This second, lower-case dg block repeats the event code, sport code and file name in a
        ' different element layout.
        sLinea = sLinea & " id_dep=""" & VB.Trim(iDep) & """"       'Codigo del deporte
        sLinea = sLinea & " nom_fich=""" & VB.Trim(nbFichero) & """" 'Nombre del fichero
        sLinea = sLinea & ">"
        streamWriter.WriteLine(vbTab & sLinea)

        ' The competition name goes inside CDATA without escaping, unlike the DES attribute above,
        ' so the text appears as it is.
        sLinea = "<desc_even><![CDATA[" & sCampeonato & "]]></desc_even>"          'Descripcion del evento: Copa Davis.
        streamWriter.WriteLine(vbTab & vbTab & sLinea)

        ' The sport name for the chosen language is looked up a second time here, with the same
        ' arguments as for DEPDES, so the two values match.
        sLinea = "<desc_dep><![CDATA[" & GetNbDeporteIdioma(idIdioma, iDep) & "]]></desc_dep>"          'Descripcion del deporte que se esta exportando
        streamWriter.WriteLine(vbTab & vbTab & sLinea)

        streamWriter.WriteLine(vbTab & "</dg>")
        ' The <comps> element stays open for the caller's content and is closed by
        ' VeldaTro_Cerrar_Fichero.
        streamWriter.WriteLine(vbTab & "<comps>")

        ' The returned name must be passed to VeldaTro_Cerrar_Fichero, which builds the copy paths
        ' from it.
        VeldaTro_Abrir_Fichero = nbFichero

    End Function

    ''' <summary>
    ''' sFichero must be the bare name returned by VeldaTro_Abrir_Fichero. The source path is built
    ''' by putting Unidad_Servidor &amp; DIR_FLASH in front of it, and the destination by putting
    ''' the online drive and folder in front of it.
    ''' </summary>
    Public Sub VeldaTro_Cerrar_Fichero(ByVal sFichero As String)
        ' Closes <comps> and <evento> in reverse order of opening. After the close streamWriter is
        ' Nothing, so any later write needs a new VeldaTro_Abrir_Fichero.
        streamWriter.WriteLine(vbTab & "</comps>")
        streamWriter.WriteLine("</evento>")

        streamWriter.Flush()
        streamWriter.Close()
        streamWriter = Nothing

        Dim sError As String = ""
        ' The check ignores case. Any DirectorioOnLine that contains "remoto", in any case, sends
        ' the file to the remote send store instead of copying it.
        If InStr(UCase(Globales.DirectorioOnLine), "REMOTO") > 0 Then
            'Si es online remoto -> CopiarFicheroRemoto
            If SalvarFicheroAEnviar(Globales.Unidad_OnLine, Globales.Unidad_Servidor & DIR_FLASH & sFichero, sError) Then
                ' A True result from SalvarFicheroAEnviar is treated as a failure, and sError is
                ' wrapped with the full source path. Exit Sub leaves right after the message, and
                ' the file stays in the local folder.
                sError = "ERROR al guardar en Envios Remotos el archivo " & Globales.Unidad_Servidor & DIR_FLASH & sFichero & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & sError
                MsgBox(sError)
                Exit Sub
            End If
        Else
            ' The writer is already closed and flushed at this point, so the complete file is on
            ' disk before it is copied.
            Try
                ' The final True overwrites an existing copy at the destination. A failure is only
                ' reported in a message box, and the local file stays in place.
                My.Computer.FileSystem.CopyFile(Globales.Unidad_Servidor & DIR_FLASH & sFichero, Globales.Unidad_OnLine & DirectorioOnLine & sFichero, True)
            Catch ex As Exception
                MsgBox("No se ha podido copiar el archivo: " & Globales.Unidad_Servidor & DIR_FLASH & sFichero & " al directorio: " & Globales.Unidad_OnLine & DirectorioOnLine & sFichero & " Intentalo más tarde o desde otra máquina. Razon del error: " & ex.ToString)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes the result-field list for sports exported as a competition, with every entry marked
    ''' es_total="1". The number of entries depends on iDep, and the return value is always an empty
    ''' string.
    ''' </summary>
    Public Function VeldaTro_Sacar_Seccion_Datos_Res_COM(ByVal idIdioma As Integer, ByVal iDep As Short) As String
        streamWriter.WriteLine(vbTab & vbTab & vbTab & "<datos_res>")

        ' Codes 12 and 19 get six fields, ids 1 to 6. Codes 1, 4, 7 and 17 get two fields, ids 1
        ' and 2. Every other code, including those in the Else branch, gets only id 1, so the
        ' separate single-field cases produce identical output.
        Select Case iDep
            Case 12, 19  'Atletismo y triatlon
                sLinea = "<dato_res id_dato_res=""1"" es_total=""1""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>" 'Tipo Resultado
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""2"" es_total=""1""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 2) & "]]></dato_res>" 'Nombre
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""3"" es_total=""1""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 3) & "]]></dato_res>" 'punto
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""4"" es_total=""1""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 4) & "]]></dato_res>"  'punto
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""5"" es_total=""1""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 5) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""6"" es_total=""1""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 6) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
            Case 5, 18 'Baloncesto, Fútbol playa
                sLinea = "<dato_res id_dato_res=""1"" es_total=""1""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
            Case 1, 4, 7, 17 'Balonmano,Fútbol, Hockey, Rugby
                sLinea = "<dato_res id_dato_res=""1"" es_total=""1""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea) '- Resultado combinado 1
                sLinea = "<dato_res id_dato_res=""2"" es_total=""1""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 2) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea) '- Resultado combinado 2
            Case 3, 75 'Voley
                sLinea = "<dato_res id_dato_res=""1"" es_total=""1""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)   '- sets
            Case 74
                sLinea = "<dato_res id_dato_res=""1"" es_total=""1""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)   '- puntos
            Case 20, 43 'Galgos, Caballos
                sLinea = "<dato_res id_dato_res=""1"" es_total=""1""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
            ' Because this Else branch exists, an unlisted sport still gets one field with id 1,
            ' so <datos_res> is never empty here.
            Case Else
                sLinea = "<dato_res id_dato_res=""1"" es_total=""1""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
        End Select  'Select Case iDep

        streamWriter.WriteLine(vbTab & vbTab & vbTab & "</datos_res>")

        ' Nothing meaningful is returned; the output goes only into streamWriter.
        VeldaTro_Sacar_Seccion_Datos_Res_COM = ""
    End Function

    ''' <summary>
    ''' Writes the classification-field list. Ids 1 to 5 are always written, and GetNbClfIdioma
    ''' receives no sport code, so their names depend only on the language. Then extra ids are added
    ''' by sport.
    ''' </summary>
    Public Function VeldaTro_Sacar_Seccion_Datos_Clf_COM(ByVal idIdioma As Integer, ByVal iDep As Short) As String

        streamWriter.WriteLine(vbTab & vbTab & vbTab & "<datos_csf>")

        ' These five base entries come before the sport-specific ones. That is why ids run in
        ' ascending order inside every <datos_csf> block.
        sLinea = "<dato_csf id_dato_csf=""1"" es_total=""1""><![CDATA[" & GetNbClfIdioma(idIdioma, 1) & "]]></dato_csf>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)   '- Clasificación.País 
        sLinea = "<dato_csf id_dato_csf=""2"" es_total=""1""><![CDATA[" & GetNbClfIdioma(idIdioma, 2) & "]]></dato_csf>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea) '- Jugador
        sLinea = "<dato_csf id_dato_csf=""3"" es_total=""1""><![CDATA[" & GetNbClfIdioma(idIdioma, 3) & "]]></dato_csf>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)   'Clasificacion-nombre
        sLinea = "<dato_csf id_dato_csf=""4"" es_total=""1""><![CDATA[" & GetNbClfIdioma(idIdioma, 4) & "]]></dato_csf>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea) '- puntos
        sLinea = "<dato_csf id_dato_csf=""5"" es_total=""1""><![CDATA[" & GetNbClfIdioma(idIdioma, 5) & "]]></dato_csf>"
        streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)    'Clasificación-Jugador\Club

        ' The extra pairs depend on the sport: 5 and 18 add ids 6 and 7; 1, 4, 7 and 17 add 8 and
        ' 9; 20 and 43 add 12 and 13; 3, 75, 74 and any unlisted code add 10 and 11. For example,
        ' iDep 4 ends with seven entries: ids 1 to 5, then 8 and 9.
        Select Case iDep
            Case 5, 18
                sLinea = "<dato_csf id_dato_csf=""6"" es_total=""1""><![CDATA[" & GetNbClfIdioma(idIdioma, 6) & "]]></dato_csf>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea) '- Ganadas
                sLinea = "<dato_csf id_dato_csf=""7"" es_total=""1""><![CDATA[" & GetNbClfIdioma(idIdioma, 7) & "]]></dato_csf>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea) '- Perdidas
            Case 1, 4, 7, 17
                sLinea = "<dato_csf id_dato_csf=""8"" es_total=""1""><![CDATA[" & GetNbClfIdioma(idIdioma, 8) & "]]></dato_csf>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_csf id_dato_csf=""9"" es_total=""1""><![CDATA[" & GetNbClfIdioma(idIdioma, 9) & "]]></dato_csf>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
            Case 3, 75   'Voley
                sLinea = "<dato_csf id_dato_csf=""10"" es_total=""1""><![CDATA[" & GetNbClfIdioma(idIdioma, 10) & "]]></dato_csf>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea) '- sets a favor
                sLinea = "<dato_csf id_dato_csf=""11"" es_total=""1""><![CDATA[" & GetNbClfIdioma(idIdioma, 11) & "]]></dato_csf>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea) '- sets en contra
            Case 74
                sLinea = "<dato_csf id_dato_csf=""10"" es_total=""1""><![CDATA[" & GetNbClfIdioma(idIdioma, 10) & "]]></dato_csf>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_csf id_dato_csf=""11"" es_total=""1""><![CDATA[" & GetNbClfIdioma(idIdioma, 11) & "]]></dato_csf>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
            Case 20, 43     'Galgos, caballos
                sLinea = "<dato_csf id_dato_csf=""12"" es_total=""1""><![CDATA[" & GetNbClfIdioma(idIdioma, 12) & "]]></dato_csf>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_csf id_dato_csf=""13"" es_total=""1""><![CDATA[" & GetNbClfIdioma(idIdioma, 13) & "]]></dato_csf>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
            ' Codes 12 and 19 keep just the five base entries. This empty case has to stay,
            ' because otherwise those codes would fall into Case Else and get ids 10 and 11.
            Case 12, 19   'Atletismo y triatlon
                'nada
            Case Else
                ' The default adds the same pair, 10 and 11, that the volleyball cases use.
                sLinea = "<dato_csf id_dato_csf=""10"" es_total=""1""><![CDATA[" & GetNbClfIdioma(idIdioma, 10) & "]]></dato_csf>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea) '- puntos
                sLinea = "<dato_csf id_dato_csf=""11"" es_total=""1""><![CDATA[" & GetNbClfIdioma(idIdioma, 11) & "]]></dato_csf>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)  'Resultado
        End Select

        streamWriter.WriteLine(vbTab & vbTab & vbTab & "</datos_csf>")

        VeldaTro_Sacar_Seccion_Datos_Clf_COM = ""
    End Function

    ''' <summary>
    ''' Writes the result fields for sports exported as results, with every entry marked
    ''' es_total="0". There is no Case Else, so any code not listed gives an empty
    ''' &lt;datos_res&gt;&lt;/datos_res&gt; element.
    ''' </summary>
    Public Function VeldaTro_Sacar_Seccion_Datos_Res_RES(ByVal idIdioma As Integer, ByVal iDep As Short) As String
        streamWriter.WriteLine(vbTab & vbTab & vbTab & "<datos_res>")
        Select Case iDep
            ' Code 21 uses a sparse set of ids: 1 to 5, then 7, 15 and 16. Id 6 is skipped, so the
            ' ids that follow do not match their position in the list.
            Case 21
                sLinea = "<dato_res id_dato_res=""1"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""2"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 2) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""3"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 3) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""4"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 4) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""5"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 5) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                ' Because id 6 is skipped, this seventh entry carries id 7 while its position
                ' would suggest 6. Readers of the file must go by id_dato_res, not by position.
                sLinea = "<dato_res id_dato_res=""7"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 7) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""15"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 15) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""16"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 16) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
            Case 44, 78 'Maraton
                sLinea = "<dato_res id_dato_res=""1"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""2"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 2) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""3"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 3) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""4"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 4) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""5"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 5) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""6"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 6) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""7"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 7) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
            Case 25, 34, 35, 46, 47 'Formula 1, Moto, Yate, Automovilismo y ciclismo artístico
                sLinea = "<dato_res id_dato_res=""1"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
            Case 45   'Ciclismo
                sLinea = "<dato_res id_dato_res=""1"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)  '- Corredor- Nombre
            Case 33 'Golf
                sLinea = "<dato_res id_dato_res=""1"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea) '- Resultado
                sLinea = "<dato_res id_dato_res=""2"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 2) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea) 'resultado posicion
                sLinea = "<dato_res id_dato_res=""3"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 3) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""4"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 4) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
        End Select

        ' The closing tag is written even when no case matched, so the element is always balanced.
        streamWriter.WriteLine(vbTab & vbTab & vbTab & "</datos_res>")

        VeldaTro_Sacar_Seccion_Datos_Res_RES = ""
    End Function

    'comprobar que hay pruebas
    Public Function VeldaTro_Sacar_Seccion_Datos_Res_PRU(ByVal idIdioma As Integer, ByVal iDep As Short, ByVal iTienePruebas As Short) As String

        ' Writes the result fields for sports exported with events. iTienePruebas controls whether
        ' a <datos_csf> block follows. Like the results version, this one has no Case Else, so
        ' unlisted codes get an empty <datos_res>.
        streamWriter.WriteLine(vbTab & vbTab & vbTab & "<datos_res>")
        Select Case iDep
            Case 80
                sLinea = "<dato_res id_dato_res=""1"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
            Case 22 'Balonmano playa
                sLinea = "<dato_res id_dato_res=""1"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""2"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 2) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
            Case 13 'Bolos
                sLinea = "<dato_res id_dato_res=""1"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
            Case 26, 27, 28, 30, 31, 32, 37, 38, 40, 42, 47, 49, 76, 77, 79
                sLinea = "<dato_res id_dato_res=""1"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea) '- Resultados - Nombre
            Case 9, 23, 36, 39, 41, 48
                sLinea = "<dato_res id_dato_res=""1"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)   '- Resultados - Nombre
            Case 24 'Golf (mantener los ganadores) 
                sLinea = "<dato_res id_dato_res=""1"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                sLinea = "<dato_res id_dato_res=""2"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 2) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
            Case 29  'Natacion
                sLinea = "<dato_res id_dato_res=""1"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)   '- Resultados - Nombre
            Case 46 'Yate
                sLinea = "<dato_res id_dato_res=""1"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)   '- Resultados - Nombre
            Case 81
                sLinea = "<dato_res id_dato_res=""1"" es_total=""0""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_res>"
                streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
        End Select
        streamWriter.WriteLine(vbTab & vbTab & vbTab & "</datos_res>")
        'comprobar que hay pruebas
        If iTienePruebas = 1 Then
            ' Only a value of exactly 1 adds the block. Inside it, only codes 13, 24, 27 and 49
            ' get an entry, so other sports write an empty <datos_csf></datos_csf>.
            streamWriter.WriteLine(vbTab & vbTab & vbTab & "<datos_csf>")
            Select Case iDep
                Case 13
                    ' The classification name here comes from GetNbResIdioma with result id 1, not
                    ' from GetNbClfIdioma. For code 13, a space is added before the CDATA end.
                    sLinea = "<dato_csf id_dato_csf=""1"" es_total=""1""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & " ]]></dato_csf>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                Case 24, 27, 49    'Golf, esqui, vela
                    sLinea = "<dato_csf id_dato_csf=""1"" es_total=""1""><![CDATA[" & GetNbResIdioma(idIdioma, iDep, 1) & "]]></dato_csf>"
                    streamWriter.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
            End Select
            ' The element is closed even when it stayed empty, which keeps the nesting valid
            ' inside <comps>.
            streamWriter.WriteLine(vbTab & vbTab & vbTab & "</datos_csf>")
        End If

        ' The return value carries no data; callers can ignore it.
        VeldaTro_Sacar_Seccion_Datos_Res_PRU = ""
    End Function

    'Devuelve en que numero de dia de la celebracion esta
    Public Function Sacar_Dia_Competicion(ByVal sFec As String) As Short
        Dim ano As Date
        Dim ano2 As Date

        ' An empty sFec returns 0, which is not a valid day, since the first day of the
        ' competition counts as 1.
        Sacar_Dia_Competicion = 0
        If sFec <> "" Then
            ' sFec is read as yyyymmdd: year from characters 1 to 4, month from 5 to 6, day from 7
            ' to 8. Non-numeric or out-of-range parts make the Date constructor or VB.Int throw,
            ' and nothing in this function catches that.
            ano = New Date(VB.Int(VB.Strings.Mid(sFec, 1, 4)), VB.Int(VB.Strings.Mid(sFec, 5, 2)), VB.Int(VB.Strings.Mid(sFec, 7, 2)))
            ' sFechaDesde uses a different layout, dd?mm?yyyy: day from chars 1-2, month from 4-5
            ' and year from 7-10. The TEMP attribute in VeldaTro_Abrir_Fichero relies on the same
            ' layout.
            ano2 = New Date(VB.Int(VB.Strings.Mid(sFechaDesde, 7, 4)), VB.Int(VB.Strings.Mid(sFechaDesde, 4, 2)), VB.Int(VB.Strings.Mid(sFechaDesde, 1, 2)))
            ' DateInterval.Day counts whole days, so the week arguments have no effect. Adding 1
            ' makes the start date day 1, and a date two days later gives 3. A date before
            ' sFechaDesde gives 0 or a negative number.
            Sacar_Dia_Competicion = CShort(DateDiff(DateInterval.Day, ano2, ano, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) + 1
        End If
    End Function
End Module
