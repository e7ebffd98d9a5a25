' Builds database support values from shared globals: a database password read from an XML config,
' and the single "DatosGenerales" row for a general event or a cycling stage. Sacar_Password turns
' a database path into a bare file name, finds that name's class in the config, then decodes the
' matching type's PAR1 text. The two insert routines clear the table, fill one fresh row from
' global state and add it, so the table holds only the latest event.
Option Strict Off
Option Explicit On

Imports CalleDex.Mdl_Globales
Imports System.Xml

Module Funciones_BasesDatos

    Public Function Sacar_Password(ByVal szBase As String) As String
        Dim SzCorrecto As String
        Dim nPos As Integer
        Dim Path As String
        Dim NomFich As String
        Dim XPath As String
        Dim NCParam As Integer

        Dim SzCaracs As String
        Dim CLase As String
        Dim SupCaracs As Integer

        Dim iI As Integer
        Dim Conv As String
        Dim Item As String

        nPos = InStr(szBase, "\")
        If nPos <> 0 Then
            Path = Mid(szBase, 1, nPos)
        Else
            Path = "c:\"
        End If

        'ahora averiguara Path y Nombre fichero cfg
        'tb miramos el xpath de ese cod

        SzCorrecto = ""
        ' "-1" is the marker for "no class found yet"; the lookups below replace it and later
        ' tests compare it numerically.
        CLase = CInt(-1)

        nPos = InStrRev(szBase, "\")
        If nPos <> 0 Then
            NomFich = Mid(szBase, nPos + 1)
        Else
            NomFich = szBase
        End If

        ' A case-insensitive ".MDB" is cut from the name. Without that extension the whole
        ' original argument is used, path included, so such an argument matches no NB entry unless
        ' the entry holds the same text.
        nPos = InStr(UCase(NomFich), ".MDB")
        If nPos <> 0 Then
            NomFich = Mid(NomFich, 1, nPos - 1)
        Else
            NomFich = szBase
        End If

        XPath = DiscoBase & "\Drasara\Config\CFG_CLV.Xml"

        If My.Computer.FileSystem.FileExists(XPath) Then
            Dim doc1 As New Xml.XmlDocument
            doc1.Load(XPath)

            ' Exact, case-insensitive and trimmed match of the name against each ITEM's NB
            ' attribute; the first match supplies the class from CLS.
            Dim nodes As Xml.XmlNodeList = doc1.SelectNodes("GS/ITEMS/ITEM")
            NCParam = nodes.Count

            For nPos = 0 To NCParam - 1
                If UCase(NomFich) = UCase(Trim(nodes.Item(nPos).SelectSingleNode("@NB").Value)) Then
                    CLase = CInt(Trim(nodes.Item(nPos).SelectSingleNode("@CLS").Value))
                    Exit For
                End If
            Next
            nodes = Nothing

            ' The fallback keeps the first two characters and turns each later one into a literal
            ' "?", for example "AB123" becomes "AB???". The comparison is plain string equality,
            ' so only NB entries written with those question marks can match.
            If CDbl(CLase) = -1 Then
                'tb me aseguro que lo esta buscando por partes
                'no es de ninguna clase entonces, buscare por partes el nombre para deducirlo
                Item = Mid(NomFich, 1, 2)
                SupCaracs = Len(NomFich)
                For nPos = 3 To SupCaracs
                    Item = Item & "?"
                Next

                NomFich = Item

                nodes = doc1.SelectNodes("GS/ITEMS/ITEM")
                NCParam = nodes.Count
                For nPos = 0 To NCParam - 1
                    If UCase(NomFich) = UCase(Trim(nodes.Item(nPos).SelectSingleNode("@NB").Value)) Then
                        CLase = CInt(Trim(nodes.Item(nPos).SelectSingleNode("@CLS").Value))
                        Exit For
                    End If
                Next
                nodes = Nothing
            End If


            'estoy buscando la password de la Clave de la Base , el 4 , 1
            nodes = doc1.SelectNodes("GS/TIPOS/TIPO")
            NCParam = nodes.Count
            For nPos = 0 To NCParam - 1
                If CDbl(CLase) = CInt(Trim(nodes.Item(nPos).SelectSingleNode("@ID").Value)) Then
                    SzCaracs = Trim(nodes.Item(nPos).SelectSingleNode("@PAR1").Value)
                    ' The last two characters and then the first two are dropped, leaving the
                    ' encoded body.
                    SzCaracs = Mid(SzCaracs, 1, Len(SzCaracs) - 2)
                    SzCaracs = Mid(SzCaracs, 3)

                    Item = ""
                    SupCaracs = Len(SzCaracs)
                    ' The body is read in groups of six characters: the 1st, 3rd and 5th of each
                    ' group form a decimal character code. For example, a group "0a6b5c" gives
                    ' "065", which Chr turns into "A".
                    For iI = 1 To SupCaracs Step 6
                        Conv = Mid(SzCaracs, iI, 1) & Mid(SzCaracs, iI + 2, 1) & Mid(SzCaracs, iI + 4, 1)
                        Item = Item & Chr(CInt(Conv))
                    Next iI

                    SzCorrecto = Item
                End If
            Next

            doc1 = Nothing
            nodes = Nothing
        Else
            'no ha encontrado el fichero de configuracion InfoCODAUTO
            SzCorrecto = ""
        End If

        ' An empty string comes back when the config file is missing or no TIPO matches the class.
        Sacar_Password = SzCorrecto

    End Function

    Public Sub InsertarDatosGenerales()
        Dim TbDG As DataTable = DsBaseDatos.Tables("DatosGenerales")

        ' Clearing first keeps the table at exactly one row per call.
        TbDG.Rows.Clear()
        'añado uno
        Dim NewRW As DataRow
        NewRW = TbDG.NewRow

        ' Runs before the assignments below, so each explicit value here overwrites whatever the
        ' initialiser put in that column.
        InicializarRowDS(NewRW)

        NewRW("IdDeporte") = DeporteElegido
        NewRW("TipoCompeticion") = TCom
        NewRW("CodCompeticion") = CodigoCompeticion
        ' The code padded to five digits, for example 42 becomes "00042".
        NewRW("Competicion") = String.Format("{0:00000}", CodigoCompeticion)
        NewRW("Nombre") = NombreBasePartido
        NewRW("Descripcion") = szDescripcionCompeticion

        NewRW("NombreCarrera") = szCarrera
        NewRW("idGranPremio") = Trim(idGranPremio)
        NewRW("IDPAR") = IDPartido

        NewRW("CodCarrera") = 0
        ' CShort raises an error when szJornada is not numeric, and then no row is added.
        NewRW("Jornada") = CShort(szJornada)

        NewRW("Fecha") = szFecha

        NewRW("Estadio") = szEstadio

        NewRW("CodEstadio") = NidEstadio
        NewRW("PorcentajeOcupacion") = 0
        NewRW("Capacidad") = 0

        NewRW("Documentador1") = Nom_Usuario
        NewRW("NIDDocumentador1") = Nid_Usuario

        NewRW("NVueltas") = 0

        ' Built as four-digit year, two-digit month and two-digit day joined by slashes.
        NewRW("FechaDocumentacion") = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "/" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "/" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        NewRW("VersionPrograma") = "GsMotor" & "-" & Trim(FrmMenu.Label1.Text)
        NewRW("Hora") = szHora
        NewRW("CodigoIdioma") = Trim(IdiomaDoc)

        NewRW("FinR") = 0
        NewRW("INC") = 0

        NewRW("idUnico") = idUnico
        NewRW("Temporada") = Temporada
        NewRW("idGranPremio") = Trim(idGranPremio)

        Try
            ' If the table lacks this column the lookup raises an error; the error is swallowed so
            ' the row is still added.
            NewRW("CTVS") = CTVS
        Catch ex As Exception
            'Si no existe, no hacemos nada.
        End Try

        TbDG.Rows.Add(NewRW)

        If TipoEnvio = TIPO_COPIA Then
        End If

    End Sub

    ''' <summary>
    ''' Cycling variant of the general-data row: it adds the stage distance and type fields and
    ''' leaves out the stadium, occupancy and lap columns.
    ''' </summary>
    Public Sub InsertarDatosGeneralesCiclismo()
        Dim TbDG As DataTable = DsBaseDatos.Tables("DatosGenerales")

        TbDG.Rows.Clear()
        'añado uno
        Dim NewRW As DataRow
        NewRW = TbDG.NewRow

        InicializarRowDS(NewRW)

        NewRW("IdDeporte") = DeporteElegido
        NewRW("TipoCompeticion") = TCom
        NewRW("CodCompeticion") = CodigoCompeticion
        NewRW("Competicion") = String.Format("{0:00000}", CodigoCompeticion)
        NewRW("Nombre") = NombreBasePartido
        NewRW("Descripcion") = szDescripcionCompeticion

        NewRW("NombreCarrera") = szCarrera
        NewRW("CodCarrera") = 0
        NewRW("Jornada") = CShort(szJornada)
        NewRW("Fecha") = szFecha
        NewRW("Documentador1") = Nom_Usuario
        NewRW("NIDDocumentador1") = Nid_Usuario

        ' Distance is parsed from the stage name text; a name without a readable number gives 0.
        NewRW("NKm") = GetKMsEtapa(szCarrera)
        NewRW("KmActual") = 0

        NewRW("FechaDocumentacion") = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & "/" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & "/" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        NewRW("VersionPrograma") = "GsMotor" & "-" & Trim(FrmMenu.Label1.Text)
        NewRW("Hora") = szHora
        NewRW("CodigoIdioma") = Trim(IdiomaDoc)
        NewRW("TipoCarrera") = 0
        NewRW("TipoEquipo") = 0

        NewRW("idUnico") = idUnico
        NewRW("Temporada") = Temporada
        Try
            NewRW("CTVS") = CTVS
        Catch ex As Exception
        End Try

        Try
            ' The stadium identifier is stored as the profile id; a missing column is ignored as
            ' with CTVS.
            NewRW("idPerfil") = NidEstadio
        Catch ex As Exception

        End Try

        TbDG.Rows.Add(NewRW)

        If TipoEnvio = TIPO_COPIA Then
        End If

    End Sub


End Module
