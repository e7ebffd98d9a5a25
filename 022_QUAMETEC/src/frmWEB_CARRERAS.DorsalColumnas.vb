' Looks up riders by bib number for one grid row and saves the grid's column layout for the chosen
' competition and race. Buscar_Ciclista_por_Dorsal reads the bib from the column named in
' txtColDor and fills the name column plus fixed hidden columns 10 to 13. If no rider is found, it
' paints the bib cell red. The save button first writes the pasted data, then records which grid
' columns hold position, bib, name and time. All queries use the odbcMysql connection and the
' selected cbCom item.
Option Strict Off
Option Explicit On

Imports System.Data.Odbc

Partial Public Class frmWEB_CARRERAS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when no rider has this bib in the selected competition or the query fails.
    ''' Returns False when one is found. txtColDor and txtColNom must hold numeric grid column
    ''' indexes.
    ''' </summary>
    Function Buscar_Ciclista_por_Dorsal(ByVal iRowd As Short) As Boolean
        Dim Dt As DataTable
        Dim sentencia_SQL As String
        Dim fFin As Boolean = False
        ' The result starts as False and stays False only when a rider is found.
        Buscar_Ciclista_por_Dorsal = fFin

        sentencia_SQL = "SELECT JUG.* "
        sentencia_SQL &= ", IFNULL(nbEquipo,'') as nbEquipo "
        sentencia_SQL &= ", IFNULL(abrEquipo,'') as abrEquipo "

        sentencia_SQL &= " FROM JugadoresTemporadas TEM"
        sentencia_SQL &= " LEFT OUTER JOIN Jugadores JUG  ON JUG.idJugador = TEM.idJugador"
        sentencia_SQL &= " LEFT OUTER JOIN Equipos   EQU  ON EQU.idEquipo  = JUG.idEquipo"

        ' ODBC binds the ? placeholders by position, so the AddWithValue calls must follow this
        ' order. The "@" names are not used for matching.
        sentencia_SQL &= " WHERE idCompe = ?"
        Dim sIdCompe As String = Trim(cbCom.SelectedItem.indice)
        sentencia_SQL &= "   AND TEM.Dorsal = ?"
        ' CShort throws if txtColDor does not hold a number, and that happens before the Try
        ' block.
        Dim sDorsal As String = Trim(dgv.Item(CShort(txtColDor.Text), iRowd).Value)

        Dt = New DataTable

        Try
            Dim DaTmp As OdbcDataAdapter

            DaTmp = New OdbcDataAdapter(sentencia_SQL, odbcMysql)
            DaTmp.SelectCommand.Parameters.AddWithValue("@idCompe", sIdCompe)
            DaTmp.SelectCommand.Parameters.AddWithValue("@Dorsal", sDorsal)
            DaTmp.Fill(Dt)
            DaTmp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sentencia_SQL & ". Err: " & ex.ToString)
            ' A failed query returns True, the same as "not found", but the bib cell is not
            ' painted red.
            Buscar_Ciclista_por_Dorsal = True
            Exit Function
        End Try

        ' If several riders share the bib, only the first returned row is used.
        If Dt.Rows.Count > 0 Then
            dgv.Item(CShort(txtColNom.Text), iRowd).Value = Trim(Dt.Rows(0).Item("ncJugador"))
            dgv.Item(10, iRowd).Value = Trim(Dt.Rows(0).Item("idJugador"))  '-- para poder actualizar a la BBDD
            dgv.Item(11, iRowd).Value = Trim(Dt.Rows(0).Item("idEquipo"))  '-- para poder si hay que buscar cod.genérico
            dgv.Item(12, iRowd).Value = Trim(Dt.Rows(0).Item("abrEquipo"))  '-- para saber si es GENERICO
            dgv.Item(13, iRowd).Value = Trim(Dt.Rows(0).Item("Pais"))  '-- para saber si hay mas de uno con mismo nombre
        Else
            ' A red background with white text marks a bib with no rider in this competition.
            dgv.Item(CShort(txtColDor.Text), iRowd).Style.BackColor = Color.Red
            dgv.Item(CShort(txtColDor.Text), iRowd).Style.ForeColor = Color.White

            fFin = True
        End If

        Dt = Nothing

        Buscar_Ciclista_por_Dorsal = fFin
    End Function

    Private Sub btnGrabar_Click(sender As Object, e As EventArgs) Handles btnGrabar.Click
        ' Pasted data is saved before the column layout. The layout is saved even if the first
        ' call fails silently.
        Call Grabar_Datos_Pegados_MySQL()
        Call Grabar_Columnas_Web()
    End Sub

    Sub Grabar_Columnas_Web()
        Dim sentencia_SQL As String
        Dim DtWeb As DataTable

        Dim cmd As OdbcCommand

        sentencia_SQL = "SELECT * FROM CalendarioPruebasPlantilla"
        sentencia_SQL &= " WHERE idCompeUnico = ?"
        Dim sIdCompeUnico As String = Trim(cbCom.SelectedItem.indice2)
        ' ABS lets the same id match template rows stored with either sign. For example, 7 matches
        ' both 7 and -7.
        sentencia_SQL &= "   AND ABS(idPruebaUnico) = ?"
        Dim sIdPruebaUnico As String = Trim(txt_idPruebaUnico.Text)

        DtWeb = New DataTable
        Try
            Dim DaTmp As OdbcDataAdapter

            DaTmp = New OdbcDataAdapter(sentencia_SQL, odbcMysql)
            DaTmp.SelectCommand.Parameters.AddWithValue("@idCompeUnico", sIdCompeUnico)
            DaTmp.SelectCommand.Parameters.AddWithValue("@idPruebaUnico", sIdPruebaUnico)
            DaTmp.Fill(DtWeb)
            DaTmp.Dispose()
        Catch ex As Exception
            MsgBox(", sqltmp = " & sentencia_SQL & ". Err: " & ex.ToString)
            Exit Sub
        End Try

        ' Only an existing template row is updated. When no row matches, nothing is inserted.
        If DtWeb.Rows.Count > 0 Then
            cmd = New OdbcCommand()
            cmd.Connection = odbcMysql
            sentencia_SQL = "UPDATE CalendarioPruebasPlantilla SET "
            ' Setting idCompeUnico to its own value keeps the SET list non-empty, so each optional
            ' column can start with a comma.
            sentencia_SQL &= "idCompeUnico=?"
            cmd.Parameters.AddWithValue("@idCompeUnico", Trim(cbCom.SelectedItem.indice2))
            ' A blank text box leaves that stored column unchanged instead of clearing it.
            If Trim(txtColPto.Text) <> "" Then
                sentencia_SQL &= ",colPuesto=?"
                cmd.Parameters.AddWithValue("@colPuesto", Trim(txtColPto.Text))
            End If
            If Trim(txtColDor.Text) <> "" Then
                sentencia_SQL &= ",colDorsal=?"
                cmd.Parameters.AddWithValue("@colDorsal", Trim(txtColDor.Text))
            End If
            If Trim(txtColNom.Text) <> "" Then
                sentencia_SQL &= ",colNombre=?"
                cmd.Parameters.AddWithValue("@colNombre", Trim(txtColNom.Text))
            End If
            If Trim(txtColRes.Text) <> "" Then
                sentencia_SQL &= ",colTiempo=?"
                cmd.Parameters.AddWithValue("@colTiempo", Trim(txtColRes.Text))
            End If
            ' The WHERE parameters are added after every SET parameter, which matches their
            ' placeholder positions.
            sentencia_SQL &= " WHERE idCompeUnico = ?"
            cmd.Parameters.AddWithValue("@idCompeUnicoWhere", Trim(cbCom.SelectedItem.indice2))
            sentencia_SQL &= "   AND ABS(idPruebaUnico) = ?"
            cmd.Parameters.AddWithValue("@idPruebaUnico", Trim(txt_idPruebaUnico.Text))

            cmd.CommandText = sentencia_SQL
            Try
                cmd.ExecuteNonQuery()
                cmd = Nothing
            Catch ex As Exception
                MsgBox("sql = " & Trim(sentencia_SQL) & ", Err: " & ex.ToString)
                Exit Sub
            End Try
        End If

        DtWeb = Nothing
    End Sub

End Class
