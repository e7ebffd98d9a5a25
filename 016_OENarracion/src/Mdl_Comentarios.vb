''' <summary>
''' Writes rows of the Comentarios table through ADO recordsets on the shared bdMySQL connection,
''' and fills a list with a team's players. The comment to write is taken from the shared
''' strComentario structure, so callers fill it before calling. ActualizarComentario inserts a new
''' row from it. ModificarComentario marks the row found by idCom with idEstado 999. When new text
''' is given, it copies that row's key fields back into strComentario and inserts a replacement row
''' with idEstado 0, so an edit keeps the old row. Write errors are shown in a message box and not
''' passed to the caller.
''' </summary>
Module Mdl_Comentarios

    Sub ActualizarComentario()
        Dim Rst_Comentarios As ADODB.Recordset, szSQL As String
        Dim objError As Exception

        Try

            ' The query only gives the recordset an updatable shape for AddNew; the rows it
            ' returns are never read.
            szSQL = "SELECT * FROM Comentarios WHERE idCompe = " & Trim(strComentario.idCompe) & " AND Jornada = " & Trim(strComentario.idCal)

            Rst_Comentarios = New ADODB.Recordset
            ' A dynamic cursor with optimistic locking lets AddNew and Update write back through
            ' this recordset.
            Rst_Comentarios.Open(szSQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            Rst_Comentarios.AddNew()
            Rst_Comentarios.Fields("idIdioma").Value = strComentario.idIdioma
            Rst_Comentarios.Fields("idCompe").Value = strComentario.idCompe
            Rst_Comentarios.Fields("Jornada").Value = strComentario.Jornada
            Rst_Comentarios.Fields("idPruebaUnico").Value = strComentario.idPrueba
            Rst_Comentarios.Fields("Vuelta").Value = strComentario.VueltaKM
            ' New rows start in state 0; ModificarComentario sets 999 on the row it replaces.
            Rst_Comentarios.Fields("idEstado").Value = 0

            Rst_Comentarios.Fields("nbCom").Value = Trim(strComentario.Comentario)
            ' The audit stamp joins the shared date, user name and machine name with hyphens.
            Rst_Comentarios.Fields("usrAlta").Value = FechaHoy & "-" & Nom_Usuario & "-" & szMaquina
            Rst_Comentarios.Fields("usrModif").Value = ""

            Rst_Comentarios.Update()
            Rst_Comentarios.Close()
            Rst_Comentarios = Nothing

        Catch objError
            ' The error is only displayed, so the caller cannot tell that the insert failed.
            MsgBox("Error añadiendo comentario. Error: " & objError.ToString(), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Atención")
        End Try
    End Sub

    Sub ModificarComentario(idComentario As Integer)
        Dim Rst_Comentarios As ADODB.Recordset, szSQL As String
        Dim objError As Exception
        Dim iPos As Int16

        Try
            szSQL = "SELECT * FROM Comentarios WHERE idCom = " & Trim(idComentario)

            Rst_Comentarios = New ADODB.Recordset
            Rst_Comentarios.Open(szSQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' When no row has this idCom, nothing is written and the recordset is just closed.
            If Rst_Comentarios.EOF = False Then
                'Si existe comentario es una modificacion - Lo borramos
                '--- ACTUALIZACIONES --------------------------------------------------------
                Rst_Comentarios.Fields("idEstado").Value = 999
                Rst_Comentarios.Fields("usrModif").Value = FechaHoy & "-" & Nom_Usuario & "-" & szMaquina

                ' Empty text means a plain removal: only the 999 mark and the usrModif stamp are
                ' saved, by the Update after this block.
                If strComentario.Comentario <> "" Then
                    ' The replacement row takes its key fields from the old row, overwriting
                    ' whatever the caller put in strComentario.
                    strComentario.idIdioma = Rst_Comentarios.Fields("idIdioma").Value
                    strComentario.idCompe = Rst_Comentarios.Fields("idCompe").Value
                    strComentario.Jornada = Rst_Comentarios.Fields("Jornada").Value

                    strComentario.idPrueba = Rst_Comentarios.Fields("idPruebaUnico").Value
                    strComentario.VueltaKM = Rst_Comentarios.Fields("Vuelta").Value

                    ' Any prefix up to and including "###" in the old text is kept. For old
                    ' "Gol###texto" and new "nuevo", iPos is 4, Mid(...,1,6) gives "Gol###", and
                    ' the result is "Gol###nuevo".
                    iPos = InStr(Rst_Comentarios.Fields("nbCom").Value, "###")
                    If iPos <> 0 Then
                        strComentario.Comentario = Mid(Rst_Comentarios.Fields("nbCom").Value, 1, iPos + 2) & strComentario.Comentario
                    End If

                    ' Commits the 999 mark on the old row before the recordset moves to a new
                    ' record.
                    Rst_Comentarios.Update()

                    '---Creamos comentario nuevo----------------------------------------
                    Rst_Comentarios.AddNew()
                    Rst_Comentarios.Fields("idIdioma").Value = strComentario.idIdioma
                    Rst_Comentarios.Fields("idCompe").Value = strComentario.idCompe
                    Rst_Comentarios.Fields("Jornada").Value = strComentario.Jornada
                    Rst_Comentarios.Fields("idPruebaUnico").Value = strComentario.idPrueba
                    Rst_Comentarios.Fields("Vuelta").Value = strComentario.VueltaKM
                    Rst_Comentarios.Fields("idEstado").Value = 0

                    Rst_Comentarios.Fields("nbCom").Value = Trim(strComentario.Comentario)
                    Rst_Comentarios.Fields("usrAlta").Value = FechaHoy & "-" & Nom_Usuario & "-" & szMaquina
                    Rst_Comentarios.Fields("usrModif").Value = ""

                End If

                ' Saves the new row when text was given, or the marked old row when it was empty.
                Rst_Comentarios.Update()

            End If

            Rst_Comentarios.Close()
            Rst_Comentarios = Nothing

        Catch objError
            MsgBox("Error modificando comentario. Error: " & objError.ToString(), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Atención")
        End Try
    End Sub
    Sub CargarPlantillaEquipo(lst As ListBox, idCompe As Integer, idEquipo As Integer)
        Dim Rst_Jugador As ADODB.Recordset, szSQL As String, xLista As ELista
        Dim szValue As String

        ' Cleared first, so repeated calls replace the list instead of appending to it.
        lst.Items.Clear()

        szSQL = "SELECT JUT.idJugador, JUT.Dorsal, JUG.nbJugador FROM JugadoresTemporadas  JUT, Jugadores JUG" & _
                " WHERE JUT.idCompe = " & Trim(idCompe) & _
                " AND JUT.idEquipo = " & Trim(idEquipo)
        szSQL = szSQL & " AND JUT.idJugador = JUG.idJugador"
        szSQL = szSQL & " ORDER BY JUT.Dorsal"

        Rst_Jugador = New ADODB.Recordset
        ' There is no Try here, so database errors reach the caller.
        Rst_Jugador.Open(szSQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        While Rst_Jugador.EOF = False
            ' The display text is the two-digit shirt number and then the name: dorsal 7 and
            ' "Pérez" give "07 Pérez".
            szValue = String.Format("{0:00}", Rst_Jugador.Fields("Dorsal").Value) & " " & Trim(Rst_Jugador.Fields("nbJugador").Value)

            ' Each item gets the display text, 0 and the trimmed player name.
            xLista = New ELista(szValue, 0, Trim(Rst_Jugador.Fields("nbJugador").Value))
            lst.Items.Add(xLista)

            Rst_Jugador.MoveNext()
        End While
        Rst_Jugador.Close()
        Rst_Jugador = Nothing
    End Sub

End Module
