''' <summary>
''' Runs over the loaded lineup and action tables in memory; changes are only made to the DataRows
''' and are not written back to the database here.
''' </summary>
Module Mdl_Utils

    '------------------------------------------------------------------------------------------------------------------
    'FUNCION PUNTUAL PARA ARREGLAR UN ERROR, JUGADORES INCORRECTOS, se ejecuta en la hoja de partidos
    'cuando  la data3-5 está asociada a la A_Equipo-Alineacion
    '------------------------------------------------------------------------------------------------------------------
    Public Sub ArreglarPartidoBalonmano()

        Dim dtAlineacion As DataTable = DsBaseDatos.Tables("Alineacion")
        Dim drAlineacion() As DataRow

        Dim dtPeliculas As DataTable = DsBaseDatos.Tables("Peliculas")
        Dim drPelicula() As DataRow
        Dim sFiltro As String

        Dim iAlineacion As Short
        Dim iPeliculas As Short
        Dim idjugador As Integer
        Dim nbJugador As String

        ' Only lineup rows whose NidJugador is already positive are re-resolved; their action rows
        ' are the only ones corrected.
        sFiltro = "NidJugador > 0 "
        drAlineacion = dtAlineacion.Select(sFiltro)

        For iAlineacion = 0 To drAlineacion.Count - 1

            nbJugador = CStr(drAlineacion(iAlineacion).Item("Jugador"))
            ' A name not found in Jugadores gives -1, which is still written to NidJugador and to
            ' any matching action row, after a message box per row.
            idjugador = GetidJugador(4, nbJugador)
            drAlineacion(iAlineacion).Item("NidJugador") = idjugador

            sFiltro = "ID > 0 "
            ' The full action list is selected again for every lineup player, so each action row
            ' is compared against every player.
            drPelicula = dtPeliculas.Select(sFiltro)

            ' An action row can name up to three players (Jg, JA1, JA2); each column that matches
            ' the lineup name gets the id in its paired N column.
            For iPeliculas = 0 To drPelicula.Count - 1
                'Jg
                If (drPelicula(iPeliculas).Item("Jg") = drAlineacion(iAlineacion).Item("Jugador")) Then _
                   drPelicula(iPeliculas).Item("NidJg") = idjugador

                'Ja1
                If (drPelicula(iPeliculas).Item("JA1") = drAlineacion(iAlineacion).Item("Jugador")) Then _
                   drPelicula(iPeliculas).Item("NIDJA1") = idjugador
                'Ja2
                If (drPelicula(iPeliculas).Item("JA2") = drAlineacion(iAlineacion).Item("Jugador")) Then _
                   drPelicula(iPeliculas).Item("NIDJA2") = idjugador
            Next

        Next

    End Sub


#Region "Busqueda de ID's"

    '*****************************************************************************************
    'Obtiene el id del jugador a partir de su nombre que se le pasa como parametro.
    '*****************************************************************************************/
    Public Function GetidJugador(ByVal idDeporte As Integer, ByVal nbJugador As String) As Integer

        ' -1 is returned when no player matches; a query failure is logged and raised to the caller.
        Dim idjugador As Integer = -1
        Dim sqlTmp As String = "SELECT idJugador FROM Jugadores WHERE idDeporte = ? AND nbJugador = ?"

        Dim dt As New DataTable
        Dim da As Odbc.OdbcDataAdapter

        Try
            da = New Odbc.OdbcDataAdapter(sqlTmp, Modulos_Connection_String_odbc.odbcMysql)
            ' ODBC binds the ? markers by position, so these must be added in the same order as in
            ' the SQL; the parameter names are not used.
            da.SelectCommand.Parameters.AddWithValue("@idDeporte", Trim(idDeporte))
            da.SelectCommand.Parameters.AddWithValue("@nbJugador", Trim(nbJugador))
            da.Fill(dt)
            da.Dispose()
        Catch ex As Exception
            Call WriteLog(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString())
            ' On a query error no message box is shown; the error is logged and raised again.
            Throw

        End Try

        da = Nothing
        If dt.Rows.Count > 0 Then
            ' If several players share the name in the sport, the first row returned wins.
            idjugador = dt.Rows.Item(0).Item("idJugador")
        Else
            MsgBox("No existe jugador: " & nbJugador)
        End If

        dt = Nothing

finpro:
        Return idjugador

    End Function


#End Region


End Module
