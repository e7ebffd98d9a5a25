''' <summary>
''' Fills combo boxes for choosing players and statistics. It loads the players of one sport, joined
''' to Paises for their country codes and optionally narrowed by caller-supplied SQL, into a combo.
''' It also fills a combo with a fixed list of information types whose numeric codes equal the
''' varInfoAdi enum values. Both routines clear the combo first, so repeated calls replace the items
''' rather than add to them.
''' </summary>
Module Modulos_sql_jugadores


    Public Sub Cargar_Jugadores_Combo(ByVal controlCombo As ComboBox, ByVal iDep As Short, ByVal sWhere As String, ByVal bTodos As Boolean)
        Dim rsJugadores As ADODB.Recordset = New ADODB.Recordset
        Dim sCadena As String

        sql = "SELECT JUG.idJugador"
        sql += ", JUG.nbJugador"
        sql += ", JUG.Pais, PAI.PaisINT"
        sql += " FROM Jugadores JUG, Paises PAI "
        ' The sport id is converted to text and trimmed before it is concatenated into the query.
        sql += " WHERE idDeporte = " & Trim$(CStr(iDep))
        sql += " AND JUG.Pais = PAI.Pais"
        ' sWhere is appended as is after the join condition, so it must start with a connector
        ' such as AND.
        If Trim(sWhere) <> "" Then sql += " " & sWhere
        sql += " ORDER BY nbJugador"

        rsJugadores.Open(sql, bdMySQL)
        controlCombo.Items.Clear()
        Do While Not rsJugadores.EOF
            ' Builds a string of two quoted name/value pairs, Pais and PaisCOI, separated by ##.
            ' It becomes the item's string field, and the player id becomes its integer field.
            sCadena = """Pais""=""" & Trim(rsJugadores.Fields("Pais").Value) & """"
            sCadena &= "##""PaisCOI""=""" & Trim(rsJugadores.Fields("PaisINT").Value) & """"
            controlCombo.Items.Add(New addListaIntChar(Trim$(rsJugadores.Fields("nbJugador").Value), CType(rsJugadores.Fields("idJugador").Value, Integer), sCadena))
            rsJugadores.MoveNext()
        Loop
        rsJugadores.Close()
        rsJugadores = Nothing
    End Sub

    ''' <summary>
    ''' The codes skip 6 to 9 and 12, so each item's number equals the varInfoAdi member at the same
    ''' position, for example 13 with INFO_RECORTE_CLASIFICACION.
    ''' </summary>
    Public Sub CargarTipoInfo(ByVal cb1 As ComboBox, ByVal iTipo As Integer)
        cb1.Items.Clear()
        cb1.Items.Add(New addListaIntChar("Victorias en GP's", 1, ""))
        cb1.Items.Add(New addListaIntChar("Poles", 2, ""))
        cb1.Items.Add(New addListaIntChar("Podios", 3, ""))
        cb1.Items.Add(New addListaIntChar("Puntos", 4, ""))
        cb1.Items.Add(New addListaIntChar("Participaciones", 5, ""))
        cb1.Items.Add(New addListaIntChar("Records de Vuelta rápida", 10, ""))
        cb1.Items.Add(New addListaIntChar("Vueltas rápidas en Carrera", 11, ""))
        cb1.Items.Add(New addListaIntChar("Vuelta rápidas en Poles", 13, ""))
        cb1.Items.Add(New addListaIntChar("Records de Velocidad en circuito", 14, ""))
    End Sub


End Module
