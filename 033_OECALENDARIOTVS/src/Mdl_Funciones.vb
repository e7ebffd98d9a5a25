''' <summary>
''' Database helpers over bdMySQL for channel lists and the calendar. GetTvs and GetTVUnica turn a
''' group's stored comma list of channel ids into member names. GetIdTVGrupo maps a comma list of
''' ids to the Televisiones group row holding the same set, comparing through CompararListas, and
''' creates that row when none exists. ActualizaCalendarioTV stores a chosen idTV on a calendar
''' entry. Ids travel between these routines as comma-joined strings.
''' </summary>
Module Mdl_Funciones

    ''' <summary>
    ''' Joins every idItem of list idLista as "a,b,c" and returns an empty string when the list has
    ''' no items.
    ''' </summary>
    Function GetIdCompes(ByVal idLista As Integer) As String
        Dim sIdSE As String
        Dim rsSE As ADODB.Recordset
        Dim sql As String

        sIdSE = ""

        sql = "SELECT idItem FROM Listas_Items WHERE idLista = " & Trim(idLista)
        rsSE = New ADODB.Recordset
        rsSE.Open(sql, bdMySQL)

        Do While Not rsSE.EOF
            If sIdSE = "" Then
                sIdSE = Trim(rsSE.Fields("idItem").Value)
            Else
                sIdSE = sIdSE & "," & Trim(rsSE.Fields("idItem").Value)
            End If

            rsSE.MoveNext()
        Loop

        rsSE.Close()
        rsSE = Nothing

        GetIdCompes = sIdSE

    End Function

    ''' <summary>
    ''' Returns the group's numeric member ids comma-joined and writes their names, separated by ",
    ''' ", into sTvs; for a stored list "3,x,7" the ids come back as "3,7", and sTvs gets the names
    ''' of channels 3 and 7. When no numeric entry exists, including for an unknown group id, sTvs
    ''' is left as passed.
    ''' </summary>
    Function GetTvs(ByVal idTV As Integer, ByRef sTvs As String) As String
        Dim vTvs() As String
        Dim sIdTvs As String
        Dim ii As Short
        Dim sNbSE As String
        Dim sCadenaIdsTVs As String
        Dim rsSE As ADODB.Recordset
        Dim sql As String

        sIdTvs = ""
        sCadenaIdsTVs = ""

        'idsTelevisiones nbTv
        sql = "SELECT idsTelevisiones FROM Televisiones WHERE idTV= " & Trim(idTV)
        rsSE = New ADODB.Recordset
        rsSE.Open(sql, bdMySQL)

        If Not rsSE.EOF Then
            sCadenaIdsTVs = Trim(rsSE.Fields("idsTelevisiones").Value)
        End If

        rsSE.Close()
        rsSE = Nothing

        vTvs = Split(sCadenaIdsTVs, ",")

        For ii = 0 To UBound(vTvs)
            If IsNumeric(vTvs(ii)) Then
                ' This runs one extra query per member, and a member id with no row contributes an
                ' empty name.
                sNbSE = GetTVUnica(vTvs(ii))
                If sIdTvs = "" Then
                    sTvs = sNbSE
                    sIdTvs = vTvs(ii)
                Else
                    sTvs = sTvs + ", " + sNbSE
                    sIdTvs = sIdTvs & "," & vTvs(ii)
                End If
            End If
        Next

        GetTvs = sIdTvs

    End Function

    Function GetTVUnica(ByVal idTv As Integer) As String
        Dim sNbTV As String
        Dim rsSE As ADODB.Recordset
        Dim sql As String

        sNbTV = ""

        sql = "SELECT nbTv FROM Televisiones WHERE idTV= " & Trim(idTv)
        rsSE = New ADODB.Recordset
        rsSE.Open(sql, bdMySQL)

        If Not rsSE.EOF Then
            sNbTV = Trim(rsSE.Fields("nbTv").Value)
        End If

        rsSE.Close()
        rsSE = Nothing

        GetTVUnica = sNbTV

    End Function

    ''' <summary>
    ''' Returns the idTV of the first group row (idTipo 2) whose numeric ids form the same set as
    ''' ListaIdsTVs in any order; if there is none, it creates such a row and returns its new id.
    ''' </summary>
    Function GetIdTVGrupo(ByVal ListaIdsTVs As String) As Integer
        Dim vListaItemsTV() As String
        Dim sCadenaIdsTvsicasionesBD As String
        Dim ii As Integer
        Dim ll As Integer
        Dim rsSE As ADODB.Recordset
        Dim sql As String

        GetIdTVGrupo = -1

        'buco la cadena de IDTVs en el vector para encontrarla en la BD
        vListaItemsTV = Split(ListaIdsTVs, ",")

        sql = "SELECT idsTelevisiones, idTV FROM Televisiones WHERE  idTipo = 2"
        rsSE = New ADODB.Recordset
        rsSE.Open(sql, bdMySQL)

        Do While Not rsSE.EOF
            sCadenaIdsTvsicasionesBD = Trim(rsSE.Fields("idsTelevisiones").Value)
            'busco si las listas son identicas 
            If CompararListas(ListaIdsTVs, sCadenaIdsTvsicasionesBD) = True Then
                GetIdTVGrupo = rsSE.Fields("idTV").Value
                Exit Do
            End If
            rsSE.MoveNext()
        Loop

        rsSE.Close()
        rsSE = Nothing

        ' The new id is one above the highest existing one; with a maximum of 41, the row gets
        ' idTv 42 and nbTv "Grupo 42".
        If GetIdTVGrupo = -1 Then 'no encontrado: hay que crear registro para este grupo en la base de datos
            sql = "SELECT Max(idTv) FROM Televisiones"
            rsSE = New ADODB.Recordset
            rsSE.Open(sql, bdMySQL)
            If Not rsSE.EOF Then
                ii = rsSE.Fields(0).Value + 1
            Else
                ii = 1
            End If

            rsSE.Close()
            rsSE = Nothing

            ' Filtering on idTv = -1 is meant to match no row, giving an updatable recordset used
            ' only to add the new record.
            sql = "SELECT * FROM Televisiones WHERE idTv = -1"
            rsSE = New ADODB.Recordset
            rsSE.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            rsSE.AddNew()
            rsSE.Fields("idTv").Value = ii
            rsSE.Fields("nbTv").Value = "Grupo " & Trim(ii)
            ' The caller's string is stored unchanged, so a later call with the same ids in any
            ' order finds this row through CompararListas.
            rsSE.Fields("idsTelevisiones").Value = ListaIdsTVs
            rsSE.Fields("idTipo").Value = 2 'GRUPO de TV's
            rsSE.Fields("idClase").Value = 1
            rsSE.Fields("Pais").Value = "ESP"
            rsSE.Fields("abrTv").Value = ""
            rsSE.Fields("idCategoria").Value = 1
            rsSE.Fields("Servicios").Value = ""
            rsSE.Update()

            rsSE.Close()
            rsSE = Nothing

            GetIdTVGrupo = ii

        End If

    End Function

    ''' <summary>
    ''' Returns True when both comma lists hold the same numeric entries, ignoring order and any
    ''' non-numeric entry; "3,7" against "7,x,3" is True, and "3,7" against "3,7,9" is False.
    ''' </summary>
    Function CompararListas(ByVal sLista1 As String, ByVal sLista2 As String)
        Dim vListaItemsBD() As String
        Dim vListaItemsTV() As String
        Dim jj As Short
        Dim ii As Short
        Dim ll As Short
        Dim vlong As Short
        Dim bAcierto As Boolean
        Dim iLong1 As Short
        Dim iLong2 As Short

        bAcierto = True

        'busco al lista de compes de la BD
        vListaItemsBD = Split(sLista1, ",")

        'busco al lista de compes del procedimiento
        vListaItemsTV = Split(sLista2, ",")

        'averiguo longitud de ambas listas
        ' (Si algun elemento no es numerico asumo que son comentarios: hay que eliminarlo para que no jodan
        jj = 0
        ' Numeric entries are packed to the front of the array in place, and jj counts them, so jj
        ' - 1 is the last used index and -1 means there are none.
        For ii = 0 To UBound(vListaItemsBD)
            If IsNumeric(vListaItemsBD(ii)) Then
                vListaItemsBD(jj) = vListaItemsBD(ii)
                jj = jj + 1
            End If
        Next
        vlong = jj - 1

        jj = 0
        For ii = 0 To UBound(vListaItemsTV)
            If IsNumeric(vListaItemsTV(ii)) Then
                vListaItemsTV(jj) = vListaItemsTV(ii)
                jj = jj + 1
            End If
        Next
        iLong2 = jj - 1

        ' Two lists with no numeric entries both give -1, skip the loops below and return True.
        If vlong <> iLong2 Then
            CompararListas = False
            Exit Function
        End If

        For ll = 0 To vlong
            For ii = 0 To iLong2
                If vListaItemsTV(ii) = vListaItemsBD(ll) Then
                    Exit For
                End If
            Next

            ' The inner loop only runs past iLong2 when it finished without Exit For, meaning the
            ' entry from sLista1 was not found; entries are matched as text, so "07" does not
            ' equal "7".
            If ii > iLong2 Then 'esta ultima no ha encontrado el elemento
                bAcierto = False
                Exit For
            End If
        Next

        CompararListas = bAcierto

    End Function

    ''' <summary>
    ''' Sets idTV on the Calendario entry for idCompe and idCal; when no row matches, nothing is
    ''' written and no row is inserted.
    ''' </summary>
    Sub ActualizaCalendarioTV(ByVal idCompe As Integer, ByVal idCal As Integer, ByVal idTv As Integer)
        Dim rs As ADODB.Recordset
        Dim sql As String

        'See if the new record already exists.
        sql = "SELECT * FROM Calendario WHERE idCompe = " & Trim(idCompe) & " AND idCal = " & Trim(idCal)
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If Not rs.EOF Then
            rs.Fields("idTV").Value = idTv
            rs.Update()
        End If

        rs.Close()
        rs = Nothing


    End Sub

    ''' <summary>
    ''' Devuelve nbMaquina si la máquina está dada de alta en Maquinas y "SinIdentificar" si no.
    ''' </summary>
    Public Function CheckIfMaquinaDefinida(ByVal nbMaquina As String) As String
        Dim Cmd As New ADODB.Command
        Dim rs As ADODB.Recordset

        CheckIfMaquinaDefinida = nbMaquina
        Cmd.ActiveConnection = bdMySQL
        Cmd.CommandText = "SELECT nbMaquina FROM Maquinas WHERE nbMaquina = ?"
        ' The machine name is bound as an input parameter of up to 255 characters rather than
        ' placed in the SQL text.
        Cmd.Parameters.Append(Cmd.CreateParameter("nbMaquina", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, nbMaquina))
        rs = Cmd.Execute()
        If rs.EOF Then
            CheckIfMaquinaDefinida = "SinIdentificar"
        End If
        rs.Close()
        rs = Nothing
    End Function
End Module
