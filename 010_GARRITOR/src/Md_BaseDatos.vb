Imports ADOX
Imports ADODB

Module Md_BaseDatos

	Private bdADOX As ADOconnection

	Public Sub PrepararBaseClasificacion(ByVal szBase As String)

		' ADO: Esta rutina, abre la base de datos.-
		' Si la base de datos no existe, la crea.-

        Try

            ' COMPROBAMOS si existe el fichero de la base

            If My.Computer.FileSystem.FileExists(szBase) Then

                ' Any exception from opening, adding the column or emptying the tables lands in
                ' the catch below, which deletes the file and rebuilds it empty, so all stored
                ' rows are lost.
                Try

                    bdADOX = New ADOconnection
                    ' The database opened here comes from DiscoLocal and the fixed folder and
                    ' name, not from szBase, which is used only for the existence check, the
                    ' delete and the create.
                    bdClf = bdADOX.OpenDatabase(DiscoLocal, "\Drasara\Clf\", "Clasificaciones", 6)

                    AnadirCampos(bdClf)
                    VaciarTablas(bdClf)

                Catch ex As Exception

                    ' La base no se puede abrir, la rehacemos.-

                    My.Computer.FileSystem.DeleteFile(szBase)

                    bdADOX.CrearBaseDatosAccess(szBase, 6, "")

                    bdClf = bdADOX.OpenDatabase(DiscoLocal, "\Drasara\Clf\", "Clasificaciones", 6)

                    ' The table is created only after a fresh database; an existing file that
                    ' opens is assumed to have its tables already.
                    CrearTablaCLF(DsClasificacion, "ClasificacionTmp")

                End Try

            Else

                ' NO EXISTE, CREAMOS BASE

                bdADOX = New ADOconnection
                bdADOX.CrearBaseDatosAccess(szBase, 6, "")

                bdClf = bdADOX.OpenDatabase(DiscoLocal, "\Drasara\Clf\", "Clasificaciones", 6)

                CrearTablaCLF(DsClasificacion, "ClasificacionTmp")

            End If

        Catch ex As Exception

            ' Errors are only logged; callers are not told, and bdClf may be left unassigned.
            WriteLog(ex.ToString)

        End Try

    End Sub

    Public Sub AnadirCampos(ByVal bdTmp As ADODB.Connection)

        ' Añadimos el campo idCompe a las tablas de clasificación.-

        Dim CatalogoX As New ADOX.Catalog
        Dim TablaX As ADOX.Table
        Dim CampoX As ADOX.Column
        Dim bExisteCampo As Boolean
        Dim szOrden As String
        Dim rsTmp As ADODB.Recordset

        ' Conectamos el catálogo

        CatalogoX.ActiveConnection = bdTmp

        For Each TablaX In CatalogoX.Tables

            ' InStr returns the match position, and any nonzero value counts as True, so every
            ' table whose name contains CLASIFICACION in any case is affected.
            If InStr(UCase(TablaX.Name), "CLASIFICACION") Then

                bExisteCampo = False

                For Each CampoX In TablaX.Columns
                    If CampoX.Name = "idCompe" Then bExisteCampo = True
                Next

                If Not bExisteCampo Then

                    CampoX = New ADOX.Column

                    szOrden = TablaX.Name

                    CampoX.Name = "idCompe"
                    CampoX.Type = ADOX.DataTypeEnum.adInteger
                    CampoX.ParentCatalog = CatalogoX

                    TablaX.Columns.Append(CampoX)

                    ' eliminamos la referencia al objeto.-

                    CampoX = Nothing

                    ' The new column is empty in every existing row, and those rows would never
                    ' match the idCompe filters used to clear tables, so they are all removed now.
                    szOrden = "SELECT * FROM " & TablaX.Name

                    rsTmp = New ADODB.Recordset
                    ' Cursor type 2 (adOpenDynamic) and lock type 3 (adLockOptimistic) allow rows
                    ' to be deleted through the recordset.
                    rsTmp.Open(szOrden, bdTmp, 2, 3)

                    ' The deleted row stays current until MoveNext, so each pass deletes one row
                    ' and advances until EOF.
                    While rsTmp.EOF = False
                        rsTmp.Delete()
                        rsTmp.MoveNext()
                    End While

                    rsTmp.Close()
                    rsTmp = Nothing

                End If

            End If

        Next

        ' Eliminamos la referencia.-

        CatalogoX = Nothing

    End Sub

    Public Sub VaciarTablas(ByVal bdTmp As Connection)

        ' Vaciamos las tablas de la base de datos de clasificaciones.-

        Dim CatalogoX As New Catalog
        Dim TablaX As ADOX.Table
        Dim szOrden As String
        Dim rsTmp As Recordset

        ' Conectamos el catálogo

        CatalogoX.ActiveConnection = bdTmp

        For Each TablaX In CatalogoX.Tables

            If InStr(UCase(TablaX.Name), "CLASIFICACION") Then

                rsTmp = New Recordset

                ' constuimos la sql

                szOrden = "SELECT * FROM " & TablaX.Name & " WHERE idCompe = " & Trim(strCompe.idCompe) & " OR idCompe = 0"

                rsTmp.Open(szOrden, bdTmp, 2, 3)

                While rsTmp.EOF = False

                    rsTmp.Delete()
                    rsTmp.MoveNext()

                End While

                rsTmp.Close()
                rsTmp = Nothing

            End If

        Next

        CatalogoX = Nothing

    End Sub

    Public Sub VaciarTabla(ByVal bdTmp As Connection, ByVal szTabla As String)

        ' Vacia una de las tablas.-

        Dim rsTmp As Recordset
        Dim szOrden As String

        rsTmp = New Recordset

        ' Construimos la querie

        szOrden = "SELECT * FROM " & szTabla & " WHERE idCompe = " & Trim(strCompe.idCompe) & " OR idCompe = 0"
        rsTmp.Open(szOrden, bdTmp, 2, 3)

        While rsTmp.EOF = False

            rsTmp.Delete()
            rsTmp.MoveNext()

        End While

        rsTmp.Close()
        rsTmp = Nothing

    End Sub

    Public Function InicializarRegistroADO(ByVal rsTmp As ADODB.Recordset) As Integer

        ' PROPÓSITO: Inicializa los valores de un registro.-
        ' PARAMETROS: El registro que habrá que inicializar.-
        ' RETORNA: 0, o -10000 si se produce un error.-

        Dim i As Short

        ' Valor inicial de retorno.-

        InicializarRegistroADO = 0

        Try

            ' If a field fails, the fields before it are already set when -10000 is returned.
            For i = 0 To rsTmp.Fields.Count - 1

                ' comprobamos el tipo de campo.-

                If rsTmp.Fields(i).Type = ADODB.DataTypeEnum.adChar Or rsTmp.Fields(i).Type = ADODB.DataTypeEnum.adVarChar Or rsTmp.Fields(i).Type = ADODB.DataTypeEnum.adWChar Or rsTmp.Fields(i).Type = ADODB.DataTypeEnum.adVarWChar Then

                    ' Campo de tipo string.-

                    rsTmp.Fields(i).Value = ""

                Else

                    ' Campo de tipo numerico...

                    rsTmp.Fields(i).Value = 0

                End If

            Next i

        Catch ex As Exception

            WriteLog(ex.ToString)

            ' Requetedevolvemos el valor de "error interno".-

            InicializarRegistroADO = -10000

        End Try

    End Function

    Public Function ActualizarClasificacionEnBase(ByRef sMensaje As String) As Integer

        ' ADO: Actualizamos los datos de la clasificación.-

        Dim i As Short          ' contador
        Dim iJorTmp As Short        ' Almacena la jornada en la que nos encontramos processando esta clasificación.-
        Dim rsTmp As ADODB.Recordset = Nothing
        Dim rows() As DataRow
        Dim szOrden As String
        Dim szCriterio As String
        Dim dtTmp As DataTable

        dtTmp = DsClasificacion.Tables("ClasificacionTmp")

        ' La jornada de la clasificación, habrá que reproducirla en la fecha siguiente a
        ' la del último partido.-

        If strClf.iJorFin = 0 Then
            ' A matchday of 0 is stored as matchday 1.
            iJorTmp = 1
        Else
            iJorTmp = strClf.iJorFin
        End If

        sMensaje = ""

        ' Eliminamos las clasificaciones anteriores.-

        'Si no es modo manual, no devido, que de cara al futuro hemos cambiado la forma de cargar los datos en la tabla de Clasificacion, haciendo inserts por cada equipo
        '¿la conseouencia? que ¡NO SE BORRAN LAS CLASIFICACIONES ANTERIORES! lo que nos dará impares los días de partidos.

        Try

        If strClf.bManual = False Then

            If Datos_Param.iClfFin = 1 Then

                ' Passing -1 for phase and matchday drops those filters, so the whole competition
                ' is deleted from ClasificacionFin.
                BorrarClasificaciones("ClasificacionFin", strCompe.idCompe, Convert.ToInt16(-1), Convert.ToInt16(-1))

            Else

                BorrarClasificaciones("Clasificacion", strCompe.idCompe, strClf.iCodFase, iJorTmp)

            End If

        End If

            szCriterio = "idCompe = " & Trim(strCompe.idCompe)

            szOrden = "Puesto"

            ' With no matching rows the array is empty, UBound gives -1, the loop is skipped and 0
            ' is returned.
            rows = dtTmp.Select(szCriterio, szOrden)

            For i = 0 To UBound(rows)

                ' constuimos la sql

                If Datos_Param.iClfFin = 1 Then

                    szOrden = "SELECT * FROM ClasificacionFin"

                Else

                    szOrden = "SELECT * FROM Clasificacion"

                End If

                ' Sobre la propia sql, concatenamos el criterio.-

                szOrden = szOrden & " WHERE idCompe = " & Trim(strCompe.idCompe)
                ' CodFase comes from each row here, while the delete above and GetVariacion use
                ' strClf.iCodFase.
                szOrden = szOrden & " AND CodFase = " & Trim(CLng(rows(i).Item("CodFase")))
                szOrden = szOrden & " AND Jornada = " & Trim(iJorTmp)
                szOrden = szOrden & " AND idEquipo = " & Trim(CLng(rows(i).Item("idEquipo")))

                rsTmp = New ADODB.Recordset
                ' Standings are read and written through bdMySQL, not through the bdClf connection
                ' prepared above.
                rsTmp.Open(szOrden, bdMySQL, 2, 3)

                ' There is one row per competition, phase, matchday and team: an existing row is
                ' overwritten, otherwise a new one is added.
                If rsTmp.EOF = True Then

                    ' ESCRIBIMOS EN LA TABLA LOS DATOS DE LA CLASIFICACION...

                    rsTmp.AddNew()

                End If

                rsTmp.Fields("idDeporte").Value = strCompe.idDeporte
                rsTmp.Fields("Temporada").Value = strCompe.Temporada
                rsTmp.Fields("idCompe").Value = strCompe.idCompe
                rsTmp.Fields("idEquipo").Value = Trim(rows(i).Item("idEquipo"))
                rsTmp.Fields("CodFase").Value = Trim(rows(i).Item("CodFase"))
                rsTmp.Fields("Jornada").Value = iJorTmp
                rsTmp.Fields("Grupo").Value = Trim(rows(i).Item("Grupo"))

                ' In manual mode Puesto is not written, so an existing row keeps its stored
                ' position.
                If strClf.bManual = False Then

                    rsTmp.Fields("Puesto").Value = Trim(rows(i).Item("Puesto"))

                End If

                rsTmp.Fields("NPuntos").Value = Trim(rows(i).Item("Puntos"))
                rsTmp.Fields("NPartidosJugados").Value = Trim(rows(i).Item("PJ"))
                rsTmp.Fields("NPartidosGanados").Value = Trim(rows(i).Item("PG"))
                rsTmp.Fields("NPartidosEmpatados").Value = Trim(rows(i).Item("PE"))
                rsTmp.Fields("NPartidosPerdidos").Value = Trim(rows(i).Item("PP"))
                rsTmp.Fields("NGolesAFavor").Value = Trim(rows(i).Item("GF"))
                rsTmp.Fields("NGolesEnContra").Value = Trim(rows(i).Item("GC"))
                rsTmp.Fields("NPuntosCasa").Value = Trim(rows(i).Item("PuntosC"))
                rsTmp.Fields("NPartidosJugadosCasa").Value = Trim(rows(i).Item("PJC"))
                rsTmp.Fields("NPartidosGanadosCasa").Value = Trim(rows(i).Item("PGC"))
                rsTmp.Fields("NPartidosEmpatadosCasa").Value = Trim(rows(i).Item("PEC"))
                rsTmp.Fields("NPartidosPerdidosCasa").Value = Trim(rows(i).Item("PPC"))
                rsTmp.Fields("NGolesAFavorCasa").Value = Trim(rows(i).Item("GFC"))
                rsTmp.Fields("NGolesEnContraCasa").Value = Trim(rows(i).Item("GCC"))
                rsTmp.Fields("NPuntosFuera").Value = Trim(rows(i).Item("PuntosF"))
                rsTmp.Fields("NPartidosJugadosFuera").Value = Trim(rows(i).Item("PJF"))
                rsTmp.Fields("NPartidosGanadosFuera").Value = Trim(rows(i).Item("PGF"))
                rsTmp.Fields("NPartidosEmpatadosFuera").Value = Trim(rows(i).Item("PEF"))
                rsTmp.Fields("NPartidosPerdidosFuera").Value = Trim(rows(i).Item("PPF"))
                rsTmp.Fields("NGolesAFavorFuera").Value = Trim(rows(i).Item("GFF"))
                rsTmp.Fields("NGolesEnContraFuera").Value = Trim(rows(i).Item("GCF"))

                rsTmp.Fields("PuestoC").Value = Trim(rows(i).Item("PuestoCo"))
                rsTmp.Fields("GB").Value = Trim(rows(i).Item("GB"))
                rsTmp.Fields("ConJ").Value = Trim(rows(i).Item("PCJ"))
                rsTmp.Fields("ConG").Value = Trim(rows(i).Item("PCG"))
                rsTmp.Fields("ConP").Value = Trim(rows(i).Item("PCP"))
                rsTmp.Fields("idEstado").Value = Trim(rows(i).Item("PST"))

                If Datos_Param.iClfFin = 1 Then

                    rsTmp.Fields("DifPuestos").Value = 0

                Else

                    ' The variation compares this computed position with the stored one for
                    ' matchday iJorFin - 1.
                    rsTmp.Fields("DifPuestos").Value = GetVariacion(rows(i).Item("idEquipo"), CShort(Trim(rows(i).Item("Puesto"))))

                End If


                ' Clasificado is reset to 0 on every write.
                rsTmp.Fields("Clasificado").Value = 0


                ' Nothing wraps this loop in a transaction; if a later team fails, the teams
                ' already saved stay written.
                rsTmp.Update()
                rsTmp.Close()

            Next

            Return 0

        Catch ex As Exception

            If rsTmp IsNot Nothing AndAlso rsTmp.State = ADODB.ObjectStateEnum.adStateOpen Then
                If rsTmp.EditMode <> ADODB.EditModeEnum.adEditNone Then rsTmp.CancelUpdate()
                rsTmp.Close()
            End If

            ' 1000 signals failure, and sMensaje carries the exception text.
            ActualizarClasificacionEnBase = 1000

            sMensaje = ex.ToString

            Exit Function

        End Try

    End Function

    Public Function GetVariacion(ByVal idEquipo As Integer, ByVal idPuestoActual As Short) As Short

        ' Propósito: Obtener la variación del puesto de un equipo con respecto a la última jornada.-
        ' Atención: Hay que tener en cuenta que los grupos, pueden contener diferente numero de jornadas...

        Dim rsTmp As Recordset
        Dim szOrden As String

        ' Matchday 0 or 1 has no previous matchday, so there is no variation.
        If strClf.iJorFin <= 1 Then

            ' devolvemos un 0, puesto que no hay jornada anterior.-

            GetVariacion = 0

        Else

            ' La tabla sobre la que hay que realizar la Query.-

            If Datos_Param.iClfFin = 1 Then

                szOrden = "SELECT * FROM ClasificacionFin"

            Else

                szOrden = "SELECT * FROM Clasificacion"

            End If

            ' Sobre la propia sql, concatenamos el criterio.-

            szOrden = szOrden & " WHERE idCompe = " & Trim(strCompe.idCompe)
            szOrden = szOrden & " AND CodFase = " & Trim(strClf.iCodFase)
            szOrden = szOrden & " AND Jornada = " & Trim(strClf.iJorFin - 1)
            szOrden = szOrden & " AND idEquipo = " & Trim(idEquipo)

            Try

                rsTmp = New ADODB.Recordset
                ' This opens with the default cursor and lock, which is enough here because the
                ' row is only read.
                rsTmp.Open(szOrden, bdMySQL)

                If Not rsTmp.EOF Then

                    ' La variación será la resta con respecto al valor actual

                    GetVariacion = rsTmp.Fields("Puesto").Value - idPuestoActual

                Else

                    ' no encuentra jornada anterior, devolvemos un 0.-

                    GetVariacion = 0

                End If

                rsTmp.Close()
                rsTmp = Nothing

            Catch ex As Exception

                ' provoca falso error...

                GetVariacion = 0

            End Try

        End If

    End Function

    Public Sub BorrarClasificaciones(ByVal szTabla As String, ByVal idCompe As Integer, ByVal iFase As Short, ByVal iJor As Short)

        ' Propòsito: Borramos los registros correspondientes a la fase y jornada actual.-

        Dim rsTmp As Recordset
        Dim szOrden As String

        ' Queremos borrar los registros que tienen que estar en una misma fase

        szOrden = "SELECT * FROM " & szTabla

        ' Sobre la propia sql, concatenamos el criterio.-

        szOrden = szOrden & " WHERE idCompe = " & Trim(idCompe)
        ' Both phase and matchday must be 0 or more to filter by them; if either is -1, every row
        ' of the competition is deleted.
        If iFase > -1 And iJor > -1 Then


            szOrden = szOrden & " AND CodFase = " & Trim(iFase)


            szOrden = szOrden & " AND Jornada = " & Trim(iJor)
        End If

        Try

            rsTmp = New Recordset

            rsTmp.Open(szOrden, bdMySQL, 2, 3)

            While rsTmp.EOF = False

                rsTmp.Delete()
                rsTmp.MoveNext()

            End While

            rsTmp.Close()
            rsTmp = Nothing

        Catch ex As Exception

            WriteLog(ex.ToString)
            Throw

        End Try

    End Sub

End Module
