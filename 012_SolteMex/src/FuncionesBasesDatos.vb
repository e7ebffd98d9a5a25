''' <summary>
''' Builds an in-memory match model in the shared DataSet DsBaseDatos and turns coded match events
''' into narration text. IncluirDatos fills the general-data, line-up, team, scoreboard and
''' statistics tables from module-level globals. While the line-up is built it calls ActualizarTabla
''' to patch the DatosGenerales row, so that row must be added before the line-up loop runs. The
''' statistics rows are derived from the line-up rows already in Alineacion. LoadTextosMarcador
''' reloads TextosNarracion from a per-language XML file, and GetTextoFromTextos looks those texts
''' up with a key built from an event row's codes.
''' </summary>
Module FuncionesBasesDatos

    Public Sub IncluirDatos()
        Dim objTabla As DataTable
        Dim objNewRow As DataRow

        Dim i As Int16
        Dim cp As Int16

        '----------------------------------------------------------------------------------------------------------------------------------
        '- DATOS GENERALES
        '----------------------------------------------------------------------------------------------------------------------------------
        objTabla = DsBaseDatos.Tables("DatosGenerales")
        ' Clearing first leaves exactly one general-data row. The later ActualizarTabla calls
        ' filter on idDeporte > 0, so they find this row only when DeporteElegido is positive.
        objTabla.Rows.Clear()
        objNewRow = objTabla.NewRow
        InicializarRowDS(objNewRow)
        objNewRow("Descripcion") = szDescripcionCompeticion
        objNewRow("Jornada") = Jornada
        objNewRow("CodFase") = CodigoFase
        objNewRow("CodCompeticion") = CodigoCompeticion
        objNewRow("Grupo") = Grupo
        objNewRow("IdDeporte") = DeporteElegido
        objNewRow("TipoCompeticion") = TipoCompeticion
        objNewRow("IDPAR") = IDPartido
        objNewRow("Fecha") = FechaPartido
        objNewRow("Hora") = HoraPartido
        objNewRow("FinR") = 0
        objNewRow("NumSets") = 0
        objNewRow("idUnico") = idUnico
        objNewRow("Temporada") = Temporada
        objNewRow("CTVs") = CTVS
        objNewRow("bPruebas") = bEntornoPruebas

        objTabla.Rows.Add(objNewRow)
        '----------------------------------------------------------------------------------------------------------------------------------
        '- ALINEACION
        '----------------------------------------------------------------------------------------------------------------------------------
        objTabla = DsBaseDatos.Tables("Alineacion")
        For i = 0 To 1
            objNewRow = objTabla.NewRow
            InicializarRowDS(objNewRow)

            ' A "#" in the team name holds two players in one entry. "A # B" gives cp = 3, so the
            ' first player is "A" (characters 1 to 2, trimmed) and the second is "B" (from
            ' character 4, trimmed). Pais and PaisCOI are split the same way: the first three
            ' characters go to the first player and the rest to the second, so "ESPARG" gives
            ' "ESP" and "ARG".
            cp = InStr(strEquipos(i).Nombre, "#")
            If cp <> 0 Then
                objNewRow("Nombre") = Trim(Mid(strEquipos(i).Nombre, 1, cp - 1))
                objNewRow("NIDJugador") = strEquipos(i).lCodEq
                objNewRow("NIDEquipo") = strEquipos(i).lCodEq
                objNewRow("CodLV") = i + 1
                objNewRow("OrdenServicio") = 0
                objNewRow("Pais") = Mid(strEquipos(i).Pais, 1, 3)
                objNewRow("PaisCOI") = Mid(strEquipos(i).PaisCOI, 1, 3)
                objTabla.Rows.Add(objNewRow)

                objNewRow = objTabla.NewRow
                objNewRow("Nombre") = Trim(Mid(strEquipos(i).Nombre, cp + 1))
                ' The second player shares the team code but is stored with its negated value, so
                ' NIDJugador stays distinct in the line-up. Team 15 gives players 15 and -15, and
                ' ActualizarJugador can address either one by that value.
                objNewRow("NIDJugador") = -strEquipos(i).lCodEq
                objNewRow("NIDEquipo") = strEquipos(i).lCodEq
                objNewRow("OrdenServicio") = 0
                objNewRow("Pais") = Mid(strEquipos(i).Pais, 4)
                TipoPartido = 2
                objNewRow("PaisCOI") = Mid(strEquipos(i).PaisCOI, 4)
                objNewRow("CodLV") = i + 1
                objTabla.Rows.Add(objNewRow)
                ' These updates run once per team inside the loop, and each overwrites the last.
                ' The format of the team at index 1 is therefore what NumJugadores and TipoPartido
                ' finally hold.
                ActualizarTabla("DatosGenerales", "NumJugadores", "4", "idDeporte > 0")
                ActualizarTabla("DatosGenerales", "TipoPartido", "2", "idDeporte > 0")
            Else
                objNewRow("Nombre") = strEquipos(i).Nombre
                objNewRow("NIDJugador") = strEquipos(i).lCodEq
                objNewRow("NIDEquipo") = strEquipos(i).lCodEq
                objNewRow("CodLV") = i + 1
                objNewRow("OrdenServicio") = 0
                objNewRow("Pais") = strEquipos(i).Pais
                objNewRow("PaisCOI") = strEquipos(i).PaisCOI
                TipoPartido = 1
                objTabla.Rows.Add(objNewRow)

                ActualizarTabla("DatosGenerales", "NumJugadores", "2", "idDeporte > 0")
                ActualizarTabla("DatosGenerales", "TipoPartido", "1", "idDeporte > 0")
            End If

        Next
        '----------------------------------------------------------------------------------------------------------------------------------
        '- RANKING EQUIPOS
        '----------------------------------------------------------------------------------------------------------------------------------
        objTabla = DsBaseDatos.Tables("Equipos")
        For i = 0 To 1

            objNewRow = objTabla.NewRow
            InicializarRowDS(objNewRow)

            objNewRow("CodLV") = i + 1
            objNewRow("PAP") = -1
            objNewRow("PCC") = -1
            If (i = 0) Then
                objNewRow("CodLV") = 1
                objNewRow("NIDEquipo") = strEquipos(0).lCodEq
                objNewRow("Equipo") = strEquipos(0).Nombre
                objNewRow("Pais") = strEquipos(0).Pais
                objNewRow("PaisCOI") = strEquipos(0).PaisCOI
            Else
                objNewRow("CodLV") = 2
                objNewRow("NIDEquipo") = 2
                objNewRow("NIDEquipo") = strEquipos(1).lCodEq
                objNewRow("Equipo") = strEquipos(1).Nombre
                objNewRow("Pais") = strEquipos(1).Pais
                objNewRow("PaisCOI") = strEquipos(1).PaisCOI
            End If
            objTabla.Rows.Add(objNewRow)
        Next
        '----------------------------------------------------------------------------------------------------------------------------------
        '- MARCADOR
        '----------------------------------------------------------------------------------------------------------------------------------
        objTabla = DsBaseDatos.Tables("Marcador")
        ' One scoreboard row per set, with Set numbered 1 to 5.
        For i = 1 To 5
            objNewRow = objTabla.NewRow()
            InicializarRowDS(objNewRow)
            objNewRow("Set") = i
            objTabla.Rows.Add(objNewRow)
        Next

        '----------------------------------------------------------------------------------------------------------------------------------
        '- ESTADISTICAS
        '----------------------------------------------------------------------------------------------------------------------------------
        '- Cargar la alineacion
        '----------------------------------------------------------------------------------------------------------------------------------
        dim sql as string
        Dim ObjDTA As DataTable
        Dim arrDrAlineacion() As DataRow

        ' Statistics take their players from the line-up just built. Each selected line-up row
        ' gets six rows with ID 0 to 5, so two single-player teams yield 12 rows and two split
        ' teams yield 24.
        sql = "CodLV > 0"
        ObjDTA = DsBaseDatos.Tables("Alineacion")
        arrDrAlineacion = ObjDTA.Select(sql)

        objTabla = DsBaseDatos.Tables("Estadisticas")

        ' If the selection is empty, UBound returns -1 and the loop does nothing.
        For i = 0 To UBound(arrDrAlineacion)
            For cp = 0 To 5
                objNewRow = objTabla.NewRow
                InicializarRowDS(objNewRow)
                objNewRow("ID") = cp
                objNewRow("NidJugador") = arrDrAlineacion(i)("NidJugador")
                objNewRow("NidEquipo") = arrDrAlineacion(i)("NidEquipo")
                objNewRow("CodLV") = arrDrAlineacion(i)("CodLV")
                objTabla.Rows.Add(objNewRow)
            Next
        Next

        objTabla = DsBaseDatos.Tables("EstadisticasEquipos")
        ' i runs from 1 to 2, so CodLV equals i and the strEquipos index is i - 1. Every team row
        ' uses the fixed NidJugador 99999 in place of a player id.
        For i = 1 To 2
            For cp = 0 To 5
                objNewRow = objTabla.NewRow
                InicializarRowDS(objNewRow)
                objNewRow("ID") = cp
                objNewRow("NidJugador") = 99999
                objNewRow("NidEquipo") = strEquipos(i - 1).lCodEq
                objNewRow("CodLV") = i
                objTabla.Rows.Add(objNewRow)
            Next
        Next

    End Sub
    ''' <summary>
    ''' Sets sCol on only the first row that matches the DataTable filter expression sCond; if no
    ''' row matches, arrDr(0) throws. The text value is stored as is when the column's current value
    ''' is a String. Otherwise it goes through CInt, so a DBNull or numeric current value needs
    ''' sValue to be an integer string such as "4".
    ''' </summary>
    Public Sub ActualizarTabla(ByVal sTabla As String, ByVal sCol As String, ByVal sValue As String, ByVal sCond As String)
        Dim ObjDTA As DataTable
        Dim arrDr() As DataRow
        Dim sql As String
        Dim sTipo As String
        Dim t As Type

        ObjDTA = DsBaseDatos.Tables(sTabla)
        sql = sCond
        arrDr = ObjDTA.Select(sql)

        t = arrDr(0)(sCol).GetType()
        sTipo = t.ToString()
        If sTipo = "System.String" Then
            arrDr(0)(sCol) = sValue
        Else
            arrDr(0)(sCol) = CInt(sValue)
        End If

    End Sub
    ''' <summary>
    ''' Writes an integer into column sCol of the first line-up row whose NIDJugador equals lNidJ,
    ''' and throws if none matches. The negative ids of second players also work, because the filter
    ''' is built as "NIDJugador = -15".
    ''' </summary>
    Public Sub ActualizarJugador(ByVal sCol As String, ByVal lNidJ As Integer, ByVal lValor As Integer)
        Dim ObjDTA As DataTable
        Dim arrDr() As DataRow
        Dim sql As String

        ObjDTA = DsBaseDatos.Tables("Alineacion")
        sql = "NIDJugador = " & Trim(CStr(lNidJ))
        arrDr = ObjDTA.Select(sql)
        arrDr(0)(sCol) = lValor
    End Sub
    Public Sub LoadTextosMarcador(ByVal idIdioma As String)
        Dim sNombreFich As String = ""
        Dim i As Int16
        Dim szTextoMarcador As String
        Dim sIDTexto As String
        Dim sNodoPadre As String
        Dim oDR As DataRow
        Dim ObjDTA As DataTable
        Dim XMLDoc As System.Xml.XmlDocument
        Dim ListNodes As System.Xml.XmlNodeList

        Try
            ' For example, idIdioma "1" gives GS_TEXTOS_TENIS_1.Xml, which is then looked up under
            ' DiscoBase\Drasara\Config.
            sNombreFich = "GS_TEXTOS_TENIS_" & Trim(idIdioma) & ".Xml"

            ' When TipoEnvio is 2, the phrase files are copied before the existence check below.
            If TipoEnvio = 2 Then CopiarFicherosFrases(idIdioma)

            sNombreFich = DiscoBase & "\Drasara\Config\" & sNombreFich
            ' A missing file only raises a message box and loading still proceeds. The load then
            ' fails, and the Catch logs the error and exits before TextosNarracion is cleared, so
            ' the previous texts stay in place.
            If Not My.Computer.FileSystem.FileExists(sNombreFich) Then
                MsgBox("No existe el fichero de textos : " & sNombreFich & ". No se podran generar archivos de comentarios del correspondiente idioma.", MsgBoxStyle.Critical, "Atención")
            End If
            XMLDoc = New System.Xml.XmlDocument
            XMLDoc.Load(sNombreFich)

        Catch myError As Exception
            Dim smErr As String = "Cargar textos calendario : " & sNombreFich & " Err:" & myError.ToString
            WriteLog(smErr)
            Exit Sub
        End Try

        ObjDTA = DsBaseDatos.Tables("TextosNarracion")
        ObjDTA.Rows.Clear()

        ' Each child element of Idiomas/Pelicula becomes one row and must carry both an ID and a
        ' DES attribute. If either is missing, SelectSingleNode returns Nothing and .Value throws
        ' outside the Try.
        ListNodes = XMLDoc.SelectNodes("Idiomas/Pelicula/*")
        i = ListNodes.Count
        'Obtener el nodo padre
        '-----------------------
        For i = 0 To ListNodes.Count - 1 Step 1
            sNodoPadre = ListNodes(0).Name
            sIDTexto = Trim(ListNodes(i).SelectSingleNode("@ID").Value)
            szTextoMarcador = Trim(ListNodes(i).SelectSingleNode("@DES").Value)
            oDR = ObjDTA.NewRow
            InicializarRowDS(oDR)
            oDR("IDIdioma") = idIdioma
            oDR("IDTexto") = sIDTexto
            oDR("Texto") = szTextoMarcador
            ObjDTA.Rows.Add(oDR)
        Next
        ListNodes = Nothing
        XMLDoc = Nothing
    End Sub
    Public Function GetTextoFromTextos(ByVal idIdioma As String, ByVal wRow As DataRow) As String
        Dim szTxt As String = ""
        Dim arrDr() As DataRow
        Dim sqlTT As String
        Dim szTipoTexto As String, sIDTexto As String
        Dim ObjDTA As DataTable

        ' When CodAcc is 6 the row's own Comentario text is returned and no lookup is made.
        If wRow("CodAcc") <> 6 Then
            szTipoTexto = ""
            ' The key is CodAcc, C1 and C2, each padded to two digits, followed by C3 unpadded.
            ' CodAcc 3, C1 1, C2 12 and C3 0 give "0301120".
            sIDTexto = String.Format("{0:00}", wRow("CodAcc"))
            sIDTexto = sIDTexto & String.Format("{0:00}", wRow("C1"))
            sIDTexto = sIDTexto & String.Format("{0:00}", wRow("C2"))
            sIDTexto = sIDTexto & Trim(CStr(wRow("C3")))

            ObjDTA = DsBaseDatos.Tables("TextosNarracion")
            ' IDIdioma is written unquoted, so idIdioma enters the filter as a number, while
            ' IDTexto is compared as a quoted string.
            sqlTT = "IDIdioma = " & Trim(idIdioma) & " AND IDTexto ='" & Trim(sIDTexto) & "'"
            arrDr = ObjDTA.Select(sqlTT)

            If arrDr.Count > 0 Then
                szTxt = Trim(CStr(arrDr(0)("Texto")))
                ' The placeholders &JA1 and &JA2 are replaced with the row's NbJug1 and NbJug2
                ' values. If no text matches, an empty string is returned.
                szTxt = Replace(szTxt, "&JA1", Trim(CStr(wRow("NbJug1"))))
                szTxt = Replace(szTxt, "&JA2", Trim(CStr(wRow("NbJug2"))))
            Else
                szTxt = ""
            End If

            GetTextoFromTextos = szTxt
        Else
            GetTextoFromTextos = Funciones_Mirarix.FormatearCaracteresRaros(Trim(CStr(wRow("Comentario"))))
        End If
    End Function

End Module
