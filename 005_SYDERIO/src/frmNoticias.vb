''' <summary>
''' Creates, edits and logically deletes a news item, along with its protagonists and the clients it
''' is sent to. Load fills the language, section and client lists; in modify mode it also restores
''' the item held in strNoticia. Changing a combo reloads the ones that depend on it, from section
''' to sport, competition, protagonist type and finally the lstProta checklist, which is read from
''' per-competition databases or from bdMySQL. Accepting validates the form, writes the Noticias
''' row, replaces the Noticias_Protagonistas rows and, for a new item, inserts the client links,
''' then emits XML. The methods share variables such as sql, rsNot, bdADO, idNoticia and
''' iProcedencia, so each call overwrites what the previous one left.
''' </summary>
Public Class frmNoticias

    ''' <summary>
    ''' Paint sets this on its first run, so the transmitter form is opened only once per instance
    ''' of this form.
    ''' </summary>
    Private bActivateN As Boolean
    ''' <summary>
    ''' Actualizar_Noticia_Modificar sets this when the stored row is missing. btnAceptar_Click
    ''' reads it right after that call and then skips the XML output and the success message.
    ''' </summary>
    Private bNoticiaNoEncontrada As Boolean
    ''' <summary>
    ''' Step order matters. Languages and sections must exist before stored ids can be matched, and
    ''' clients are listed before the modify branch checks the ones already linked.
    ''' </summary>
    Private Sub frmNoticias_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()

        ' Stays hidden unless a restored item turns out to have team, player or match
        ' protagonists.
        GroupBox7.Visible = False

        cbIdm.Items.Clear()
        ' The loop stops at UBound - 1, so the array's last slot is not listed. With slots 0 to 4,
        ' languages 0 to 3 are added.
        For fila = 0 To UBound(strIdiomas) - 1
            cbIdm.Items.Add(New ELista(strIdiomas(fila).Idioma, strIdiomas(fila).idIdioma, ""))
        Next

        ' Sections load ordered by idSeccion. Their indice values 1, 2 and 3 drive every
        ' section-dependent branch in this form.
        Cargar_Tablas(Nothing, cbSecciones, "C", "Noticias_Secciones", "nbSeccion", "idSeccion", "", "idSeccion")

        Select Case iProcedencia
            Case PROCEDENCIA_ALTA
            Case PROCEDENCIA_MODIF
                ' The stored id is copied into idNoticia so the XML written after a modify uses
                ' the same id.
                idNoticia = strNoticia.idNot

                txtTitulo.Text = strNoticia.Titu
                txtSubTitulo.Text = strNoticia.Subt
                txtNoticia.Text = strNoticia.Noti

                txt_Total_Titulo.Text = Trim(strNoticia.Titu.Length)
                txt_Total_SubTitulo.Text = Trim(strNoticia.Subt.Length)
                txt_Total_Noticia.Text = Trim(strNoticia.Noti.Length)

                ' Setting SelectedIndex fires cbSecciones_SelectedIndexChanged, which reloads
                ' cbDeportes and, for sections 2 and 3, cbTipoProta before the lookups below.
                For fila = 0 To cbSecciones.Items.Count - 1
                    If cbSecciones.Items(fila).indice = strNoticia.idSec Then
                        cbSecciones.SelectedIndex = fila
                        Exit For
                    End If
                Next

                For fila = 0 To cbIdm.Items.Count - 1
                    If cbIdm.Items(fila).indice = strNoticia.idIdm Then
                        cbIdm.SelectedIndex = fila
                        Exit For
                    End If
                Next

                ' Sport, competition and protagonist type are restored only for section 1. For
                ' sections 2 and 3 these combos keep whatever the section handler picked.
                Select Case strNoticia.idSec
                    Case 1
                        ' Selecting the sport fires cbDeportes_SelectedIndexChanged, which loads
                        ' cbCompe. That must happen before the competition can be matched.
                        For fila = 0 To cbDeportes.Items.Count - 1
                            If cbDeportes.Items(fila).indice = strNoticia.idDep Then
                                cbDeportes.SelectedIndex = fila
                                Exit For
                            End If
                        Next

                        ' Selecting the competition fires cbCompe_SelectedIndexChanged, which
                        ' reloads cbTipoProta filtered by sport family.
                        For fila = 0 To cbCompe.Items.Count - 1
                            If cbCompe.Items(fila).indice = strNoticia.idCom Then
                                cbCompe.SelectedIndex = fila
                                Exit For
                            End If
                        Next

                        ' Selecting the type fires cbTipoProta_SelectedIndexChanged, which fills
                        ' lstProta. The stored protagonist rows can then be matched against it.
                        For fila = 0 To cbTipoProta.Items.Count - 1
                            If cbTipoProta.Items(fila).indice = strNoticia.tProt Then
                                cbTipoProta.SelectedIndex = fila
                                Exit For
                            End If
                        Next

                        Select Case strNoticia.tProt
                            Case TIPO_PROTA_EQUIP, TIPO_PROTA_JUGAD
                                ' Team and player rows are matched on idProtagonista. Each match
                                ' is checked, selected and copied into lstProtaSel; stored ids
                                ' missing from the list are skipped.
                                sql = "SELECT * FROM Noticias_Protagonistas"
                                sql = sql & " WHERE idNoticia =" & Trim(strNoticia.idNot)
                                Dim rsNoticia_Protagonistas As New ADODB.Recordset
                                rsNoticia_Protagonistas.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                Do While Not rsNoticia_Protagonistas.EOF
                                    For fila = 0 To lstProta.Items.Count - 1
                                        If rsNoticia_Protagonistas.Fields("idProtagonista").Value = lstProta.Items(fila).indice Then
                                            lstProta.SetItemChecked(fila, True)
                                            lstProta.SelectedIndex = fila
                                            lstProtaSel.Items.Add(New ELista(lstProta.Items(fila).nombre, lstProta.Items(fila).indice, ""))
                                            Exit For
                                        End If
                                    Next
                                    rsNoticia_Protagonistas.MoveNext()
                                Loop
                                rsNoticia_Protagonistas.Close()
                                GroupBox7.Visible = True

                            Case TIPO_PROTA_PARTI
                                ' Match rows are matched on idCal, the calendar id each match item
                                ' carries as indice. Exit Do leaves the row loop at the first hit,
                                ' so one match at most is restored.
                                sql = "SELECT * FROM Noticias_Protagonistas"
                                sql = sql & " WHERE idNoticia =" & Trim(strNoticia.idNot)
                                Dim rsNoticia_Protagonistas As New ADODB.Recordset
                                rsNoticia_Protagonistas.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                Do While Not rsNoticia_Protagonistas.EOF
                                    For fila = 0 To lstProta.Items.Count - 1
                                        If rsNoticia_Protagonistas.Fields("idCal").Value = lstProta.Items(fila).indice Then
                                            lstProta.SetItemChecked(fila, True)
                                            lstProta.SelectedIndex = fila
                                            lstProtaSel.Items.Add(New ELista(lstProta.Items(fila).nombre, lstProta.Items(fila).indice, ""))
                                            Exit Do
                                        End If
                                    Next
                                    rsNoticia_Protagonistas.MoveNext()
                                Loop
                                rsNoticia_Protagonistas.Close()
                                GroupBox7.Visible = True

                            Case Else

                        End Select

                    Case Else

                End Select


        End Select
        ' Listed here so the modify branch below can check the stored clients against a filled
        ' list.
        ListarClientes()

        Select Case iProcedencia
            Case PROCEDENCIA_ALTA
                btnAceptar.Text = "Aceptar"
                btnEliminar.Visible = False
            Case PROCEDENCIA_MODIF
                btnAceptar.Text = "Modificar"
                btnEliminar.Visible = True
                ' In modify mode the client links are fixed: the list is disabled and
                ' Actualizar_Noticia_Modificar never writes Noticias_ClientesNoticias.
                SeleccinarClientesNoticia(strNoticia.idNot)
                ChkLstClientes.Enabled = False
        End Select
    End Sub


    Private Sub cbSecciones_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSecciones.SelectedIndexChanged
        Dim sWhere As String

        '-GroupBox
        Select Case cbSecciones.Items(cbSecciones.SelectedIndex).indice
            ' Only section 1 enables GroupBox3. Sections 2 and 3 disable it, and saving stores 999
            ' as their competition id.
            Case 1
                GroupBox1.Text = "Deportes"
                GroupBox3.Enabled = True
            Case 2
                GroupBox1.Text = "Diversion"
                GroupBox3.Enabled = False
            Case 3
                GroupBox1.Text = "Casas de apuestas"
                GroupBox3.Enabled = False
        End Select
        ' Selections are reset before the items are cleared. When cbTipoProta's handler fires with
        ' index -1, it only empties lstProta.
        cbCompe.SelectedIndex = -1
        cbTipoProta.SelectedIndex = -1
        cbCompe.Items.Clear()
        cbTipoProta.Items.Clear()

        '-Deportes
        Select Case cbSecciones.Items(cbSecciones.SelectedIndex).indice
            Case 1
                ' In section 1, cbTipoProta stays empty until a competition is chosen, because
                ' only cbCompe_SelectedIndexChanged loads it.
                cbDeportes.Items.Clear()
                Cargar_Deportes(Nothing, cbDeportes, "C")

            Case 2
                ' Sections 2 and 3 skip the competition step and load sports and types straight
                ' from tables filtered by this section id.
                sWhere = " WHERE idSeccion = " & Trim(cbSecciones.Items(cbSecciones.SelectedIndex).indice)
                Cargar_Tablas(Nothing, cbDeportes, "C", "Noticias_Sports", "nbSport", "idSport", sWhere, "nbSport")
                Cargar_Tablas(Nothing, cbTipoProta, "C", "Noticias_TipoProtagonistas", "nbTipoProtagonista", "idTipoProtagonista", sWhere, "idTipoProtagonista")

            Case 3
                sWhere = " WHERE idSeccion = " & Trim(cbSecciones.Items(cbSecciones.SelectedIndex).indice)
                ' In section 3 the sport name and sort order come from the Sport column instead of
                ' nbSport.
                Cargar_Tablas(Nothing, cbDeportes, "C", "Noticias_Sports", "Sport", "idSport", sWhere, "Sport")
                Cargar_Tablas(Nothing, cbTipoProta, "C", "Noticias_TipoProtagonistas", "nbTipoProtagonista", "idTipoProtagonista", sWhere, "idTipoProtagonista")

        End Select
        ' Both combos are re-enabled on every section change, so a lock set for an earlier section
        ' does not carry over.
        cbDeportes.Enabled = True
        cbTipoProta.Enabled = True

        '-Categorias
        Select Case cbSecciones.Items(cbSecciones.SelectedIndex).indice
            ' A list with a single entry is auto-selected and locked. The selection fires that
            ' combo's handler, so a lone type fills lstProta at once.
            Case 2, 3
                If cbDeportes.Items.Count = 1 Then
                    cbDeportes.SelectedIndex = 0
                    cbDeportes.Enabled = False
                End If
                If cbTipoProta.Items.Count = 1 Then
                    cbTipoProta.SelectedIndex = 0
                    cbTipoProta.Enabled = False
                End If
        End Select


    End Sub

    Private Sub cbDeportes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDeportes.SelectedIndexChanged
        ' Only section 1 has competitions; the chosen sport's indice is the key passed to
        ' Cargar_Competiciones.
        Select Case cbSecciones.Items(cbSecciones.SelectedIndex).indice
            Case 1
                Cargar_Competiciones(cbDeportes.Items(cbDeportes.SelectedIndex).indice, Nothing, cbCompe, "C")
        End Select
    End Sub

    Private Sub cbTipoProta_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTipoProta.SelectedIndexChanged
        ' The list is cleared before the guard, so resetting the type to -1 also empties the
        ' protagonist list.
        lstProta.Items.Clear()

        If cbTipoProta.SelectedIndex < 0 Then
            Exit Sub
        End If

        Select Case cbTipoProta.Items(cbTipoProta.SelectedIndex).indice
            ' The competition type needs no checklist, because Grabar_Protagonistas_Competicion
            ' saves the selected competition itself.
            Case TIPO_PROTA_COMPE

            Case TIPO_PROTA_PARTI
                GroupBox6.Text = "Partidos"
                Sacar_Partidos()
            Case TIPO_PROTA_EQUIP
                GroupBox6.Text = "Equipos"
                Sacar_Equipos()
            Case TIPO_PROTA_JUGAD
                GroupBox6.Text = "Deportistas"
                ' Sport indice 1 reads players from the competition's database. Every other sport
                ' reads athletes from InfoDeportistas, filtered by sport.
                Select Case cbDeportes.Items(cbDeportes.SelectedIndex).indice
                    Case 1
                        Sacar_Jugadores()
                    Case Else
                        Sacar_Deportistas()
                End Select

            Case TIPO_PROTA_PAIS '-Para Quavizo, paises
                GroupBox6.Text = "Paises QuaviZo"
                Sacar_PaisesQuaviZo()

            Case Else
        End Select
    End Sub


    '-Para Sacar_Partidos
    Public Sub Sacar_Partidos()
        Dim cod_Com_5 As String
        Dim bdAcc_InfoCompeticion As ADODB.Connection
        Dim Jornada As Integer
        Dim codFase As Integer
        Dim j_inicio As Integer
        Dim iEstado_7 As Integer
        Dim iTipoCom As Integer


        ' The competition indice, passed through String.Format, names the database that
        ' OpenDatabase opens. A fresh ADOconnection replaces bdADO on every call.
        cod_Com_5 = String.Format("{0:00000}", Trim(cbCompe.Items(cbCompe.SelectedIndex).indice))
        bdADO = New ADOconnection
        bdAcc_InfoCompeticion = bdADO.OpenDatabase(Unidad_Servidor, "\Drasara\BasesDatos\", cod_Com_5, 1)

        Dim rsAcc_Descripcion As New ADODB.Recordset
        Dim sCadena As String
        ' TipoCompeticion from the first Descripcion row picks the header style. 1 groups by
        ' Jornada, 2 groups by phase and JornadaFase, and any other value adds no headers.
        rsAcc_Descripcion.Open("Descripcion", bdAcc_InfoCompeticion)
        If rsAcc_Descripcion.EOF Then
            MsgBox("ERROR. No encuentra la tabla 'Descripcion' en la base de datos" & Chr(13) & cod_Com_5)
            rsAcc_Descripcion.Close()
            bdAcc_InfoCompeticion.Close()
            Exit Sub
        End If
        iTipoCom = rsAcc_Descripcion.Fields("TipoCompeticion").Value
        rsAcc_Descripcion.Close()


        ' The ordering keeps each round's matches together, and the header detection below depends
        ' on that.
        sql = "SELECT * FROM Calendario"
        sql = sql & " ORDER BY Jornada, CodFase DESC, JornadaFase"

        Dim rsAcc_Calendario As New ADODB.Recordset
        rsAcc_Calendario.Open(sql, bdAcc_InfoCompeticion)

        lstProta.Items.Clear()
        ' Starting at -1 forces a header before the first row. If no row has Estado 7, TopIndex is
        ' given -1.
        Jornada = -1
        codFase = -1
        j_inicio = -1
        iEstado_7 = -1

        Do While Not rsAcc_Calendario.EOF
            Select Case iTipoCom
                Case 1
                    If Jornada <> rsAcc_Calendario.Fields("Jornada").Value Then
                        sCadena = "-------------- Jornada " & String.Format("{0:00}", rsAcc_Calendario.Fields("Jornada").Value) & " --------------"
                        ' Header rows carry indice -99 so they can be told apart from match rows,
                        ' whose indice is IdCal.
                        lstProta.Items.Add(New ELista(Trim(sCadena), -99, ""))
                        j_inicio = lstProta.Items.Count - 1
                    End If
                Case 2
                    ' Type 2 reuses the current header only when both phase and round match. A new
                    ' phase with the same round number still starts a new header.
                    If (Jornada = rsAcc_Calendario.Fields("JornadaFase").Value) And (codFase = rsAcc_Calendario.Fields("CodFase").Value) Then
                    Else
                        ' array_Titulos_Fases is indexed by CodFase to get the phase title shown
                        ' in the header.
                        sCadena = "--------- " & Trim(array_Titulos_Fases(rsAcc_Calendario.Fields("CodFase").Value)) & "----" & " Jornada " & Trim(rsAcc_Calendario.Fields("JornadaFase").Value) & " --------------"
                        lstProta.Items.Add(New ELista(Trim(sCadena), -99, ""))
                        j_inicio = lstProta.Items.Count - 1
                    End If
            End Select


            sCadena = rsAcc_Calendario.Fields("Local").Value + "-" + rsAcc_Calendario.Fields("Visitante").Value
            ' IdCal becomes the indice. Grabar_Protagonistas_Partido looks the match up again by
            ' this value, and Load matches on it.
            lstProta.Items.Add(New ELista(Trim(sCadena), rsAcc_Calendario.Fields("IdCal").Value, ""))


            Select Case iTipoCom
                Case 1
                    Jornada = rsAcc_Calendario.Fields("Jornada").Value
                Case 2
                    Jornada = rsAcc_Calendario.Fields("JornadaFase").Value
                    codFase = rsAcc_Calendario.Fields("CodFase").Value
            End Select

            ' j_inicio is the header of the block being read, so the last Estado 7 match wins. If
            ' matches in rounds 3 and 4 have Estado 7, the list opens at round 4's header.
            If rsAcc_Calendario.Fields("Estado").Value = 7 Then
                iEstado_7 = j_inicio
            End If

            rsAcc_Calendario.MoveNext()
        Loop
        lstProta.TopIndex = iEstado_7

        rsAcc_Calendario.Close()
        bdAcc_InfoCompeticion.Close()
    End Sub

    Public Sub Sacar_Equipos()
        Dim cod_Com_5 As String
        Dim bdAcc_InfoCompeticion As ADODB.Connection

        ' Same database choice as Sacar_Partidos, so a competition must be selected before this
        ' runs.
        cod_Com_5 = String.Format("{0:00000}", Trim(cbCompe.Items(cbCompe.SelectedIndex).indice))
        bdADO = New ADOconnection
        bdAcc_InfoCompeticion = bdADO.OpenDatabase(Unidad_Servidor, "\Drasara\BasesDatos\", cod_Com_5, 1)

        sql = "SELECT * FROM Equipos"
        sql = sql & " ORDER BY Nombre"

        Dim rsAcc_Equipos As New ADODB.Recordset
        rsAcc_Equipos.Open(sql, bdAcc_InfoCompeticion)
        lstProta.Items.Clear()
        Do While Not rsAcc_Equipos.EOF
            ' Each team item shows Nombre and carries Codigo as indice;
            ' Grabar_Protagonistas_Equipos_Jugadores saves that indice as idProtagonista.
            lstProta.Items.Add(New ELista(Trim(rsAcc_Equipos.Fields("Nombre").Value), rsAcc_Equipos.Fields("Codigo").Value, ""))
            rsAcc_Equipos.MoveNext()
        Loop
        rsAcc_Equipos.Close()
        bdAcc_InfoCompeticion.Close()
    End Sub

    Public Sub Sacar_Jugadores()
        Dim cod_Com_5 As String
        Dim bdAcc_InfoCompeticion As ADODB.Connection
        Dim Cadena As String

        cod_Com_5 = String.Format("{0:00000}", Trim(cbCompe.Items(cbCompe.SelectedIndex).indice))
        bdADO = New ADOconnection
        bdAcc_InfoCompeticion = bdADO.OpenDatabase(Unidad_Servidor, "\Drasara\BasesDatos\", cod_Com_5, 1)

        sql = "SELECT * FROM Jugadores"
        sql = sql & " ORDER BY Jugador"

        Dim rsAcc_Jugadores As New ADODB.Recordset
        rsAcc_Jugadores.Open(sql, bdAcc_InfoCompeticion)
        lstProta.Items.Clear()
        Do While Not rsAcc_Jugadores.EOF
            ' Each item reads as Jugador, two spaces, then Equipo in brackets, and carries
            ' NidJugador as indice. The whole text is saved as nbProtagonista.
            Cadena = rsAcc_Jugadores.Fields("Jugador").Value + "  (" + rsAcc_Jugadores.Fields("Equipo").Value + ")"
            lstProta.Items.Add(New ELista(Trim(Cadena), rsAcc_Jugadores.Fields("NidJugador").Value, ""))
            rsAcc_Jugadores.MoveNext()
        Loop
        rsAcc_Jugadores.Close()
        bdAcc_InfoCompeticion.Close()
    End Sub

    Public Sub Sacar_Deportistas()
        Dim bdAcc_InfoDeportistas As ADODB.Connection

        bdADO = New ADOconnection
        ' Unlike the other loaders, this one reads a shared athletes database rather than the
        ' competition's own.
        bdAcc_InfoDeportistas = bdADO.OpenDatabase(Unidad_Servidor, "\Drasara\BasesDatos\", "InfoDeportistas", 1)

        sql = "SELECT * FROM Jugadores"
        sql = sql & " WHERE idDeporte = " & Trim(cbDeportes.Items(cbDeportes.SelectedIndex).indice)
        ' Rows with CodigoEquipo 9999 are left out of the list.
        sql = sql & "   AND CodigoEquipo <> 9999"
        sql = sql & " ORDER BY Jugador"

        Dim rsAcc_Jugadores As New ADODB.Recordset
        rsAcc_Jugadores.Open(sql, bdAcc_InfoDeportistas)
        lstProta.Items.Clear()
        Dim cadena As String
        Do While Not rsAcc_Jugadores.EOF
            ' Both branches take Jugador unchanged, so sports 12, 112 and 212 are listed the same
            ' way as the rest.
            Select Case cbDeportes.Items(cbDeportes.SelectedIndex).indice
                Case 12, 112, 212
                    cadena = rsAcc_Jugadores.Fields("Jugador").Value
                Case Else
                    cadena = rsAcc_Jugadores.Fields("Jugador").Value

            End Select
            lstProta.Items.Add(New ELista(Trim(cadena), rsAcc_Jugadores.Fields("NidJugador").Value, ""))
            rsAcc_Jugadores.MoveNext()
        Loop
        rsAcc_Jugadores.Close()
        bdAcc_InfoDeportistas.Close()
    End Sub

    Private Sub lstProta_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstProta.SelectedIndexChanged
        Select Case cbTipoProta.Items(cbTipoProta.SelectedIndex).indice
            Case TIPO_PROTA_COMPE
            Case TIPO_PROTA_PARTI
                ' For matches, a second check is undone at the selected row, which keeps the
                ' single-match rule that Grabar_Protagonistas_Partido relies on.
                If lstProta.CheckedIndices.Count > 1 Then
                    MsgBox("SÓLO PUEDE ELEGIR UN PARTIDO", MsgBoxStyle.Exclamation)
                    lstProta.SetItemChecked(lstProta.SelectedIndex, False)
                End If
            Case TIPO_PROTA_EQUIP, TIPO_PROTA_JUGAD

            Case Else

        End Select
    End Sub

#Region "ACEPTAR"
    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click

        ' The 500-character limits apply to every item. Client 128 tightens the title limit
        ' further below.
        If Len(txtTitulo.Text) > 500 Then
            MsgBox("Titulo demasiado largo. 500 Caracteres como máximo.", 16, "Atención")
            Exit Sub
        End If
        If Len(txtSubTitulo.Text) > 500 Then
            MsgBox("Subtitulo demasiado largo. 500 Caracteres como máximo.", 16, "Atención")
            Exit Sub
        End If

        '-Control para seleccionar algun Cliente
        If ChkLstClientes.CheckedItems.Count = 0 Then
            MsgBox("Hay que elegir al menos un cliente al que se enviará la noticia.", 16, "Atención")
            Exit Sub
        End If


        If cbIdm.SelectedIndex < 0 Then
            MsgBox("Debe elegir un idioma", 16, "Atención")
            Exit Sub
        End If

        If cbTipoProta.SelectedIndex < 0 Then
            MsgBox("Debe elegir un protagonista", 16, "Atención")
            Exit Sub
        End If

        '-Para verificar si se ha elegido QUAVIZO
        Dim es_Quavizo As Boolean
        es_Quavizo = False
        ' Every checked client is scanned. Indice 128 turns on extra rules: the type must be
        ' TIPO_PROTA_PAIS, at least one country must be checked, and the title must be shorter.
        For fila As Short = 0 To ChkLstClientes.CheckedItems.Count - 1
            If ChkLstClientes.CheckedItems(fila).indice = 128 Then
                es_Quavizo = True
            End If
        Next

        '-Para Quavizo. control sobre titulo con codigo country
        If es_Quavizo = True Then
            If cbTipoProta.SelectedItem.indice <> TIPO_PROTA_PAIS Then
                MsgBox("Para Quavizo hay que seleccionar como tipo de protagonista un Pais.", 16, "Atención")
                Exit Sub
            End If

            If Len(txtTitulo.Text) > 159 Then
                MsgBox("Titulo demasiado largo. 159 Caracteres como máximo.", 16, "Atención")
                Exit Sub
            End If

            If lstProta.CheckedItems.Count = 0 Then
                MsgBox("Hay que seleccionar un pais o paises destino de la noticia.", 16, "Atención")
                Exit Sub
            End If

            Dim es_Con_Codigo_Country As Boolean
            es_Con_Codigo_Country = False
            For fila = 0 To lstProta.CheckedItems.Count - 1
                ' A checked VEN or URY code lowers the title limit from 159 to 129. A
                ' 140-character title passes with only ARG checked but is rejected once VEN is
                ' also checked.
                If lstProta.CheckedItems(fila).indicealfa = "VEN" Or lstProta.CheckedItems(fila).indicealfa = "URY" Then
                    es_Con_Codigo_Country = True
                End If
            Next

            If es_Con_Codigo_Country = True Then
                If Len(txtTitulo.Text) > 129 Then
                    MsgBox("Titulo demasiado largo, para Venezula. 129 Caracteres como máximo.", 16, "Atención")
                    Exit Sub
                End If
            End If


            ' Accented letters, ü, ç and ñ are folded in the title box itself, so the saved title
            ' and the screen both change. Each swap replaces one character with one, so the length
            ' checks above still hold.
            txtTitulo.Text = Replace(txtTitulo.Text, "á", "a")
            txtTitulo.Text = Replace(txtTitulo.Text, "é", "e")
            txtTitulo.Text = Replace(txtTitulo.Text, "í", "i")
            txtTitulo.Text = Replace(txtTitulo.Text, "ó", "o")
            txtTitulo.Text = Replace(txtTitulo.Text, "ú", "u")

            txtTitulo.Text = Replace(txtTitulo.Text, "Á", "A")
            txtTitulo.Text = Replace(txtTitulo.Text, "É", "E")
            txtTitulo.Text = Replace(txtTitulo.Text, "Í", "I")
            txtTitulo.Text = Replace(txtTitulo.Text, "Ó", "O")
            txtTitulo.Text = Replace(txtTitulo.Text, "Ú", "U")

            txtTitulo.Text = Replace(txtTitulo.Text, "ü", "u")
            txtTitulo.Text = Replace(txtTitulo.Text, "ç", "c")

            txtTitulo.Text = Replace(txtTitulo.Text, "Ñ", "N")
            txtTitulo.Text = Replace(txtTitulo.Text, "ñ", "n")
        End If


        ' Section 1 needs a sport and a competition, section 2 only a sport. Section 3 needs
        ' neither, because saving writes 999 for both.
        Select Case cbSecciones.Items(cbSecciones.SelectedIndex).indice
            Case 1
                If cbDeportes.SelectedIndex < 0 Then
                    MsgBox("Debe elegir un deporte", 16, "Atención")
                    Exit Sub
                End If

                If cbCompe.SelectedIndex < 0 Then
                    MsgBox("Debe elegir una competición", 16, "Atención")
                    Exit Sub
                End If

            Case 2
                If cbDeportes.SelectedIndex < 0 Then
                    MsgBox("Debe elegir un deporte", 16, "Atención")
                    Exit Sub
                End If

            Case 3

        End Select


        Try
            ' Log errors are swallowed so logging never blocks saving. The Finally block closes
            ' streamWriterLog only if it is set.
            streamWriterLog = New IO.StreamWriter(Unidad_Servidor & "\Drasara\Log\Noticias_Tiempo_Insert_Update_" & sFechaHoy & ".log", True, System.Text.Encoding.UTF8)
            Grabar_Log_Tiempo(" .......... " + Maquina)

        Catch ex As Exception
        End Try


        Me.Cursor = Cursors.WaitCursor
        ' There is no Catch, so a save error propagates to the caller after Finally has restored
        ' the cursor and closed the log.
        Try
        ' Both branches leave idNoticia set: a new id from the insert, or the stored id set in
        ' Load. The XML writer receives that value.
        Select Case iProcedencia
            Case PROCEDENCIA_ALTA
                Actualizar_Noticia_Alta()

                Call Xml_Noticias_Stream(idNoticia)
                MsgBox("NOTICIA DADA DE ALTA", MsgBoxStyle.Information, "")
                Mdl_Generales.Grabar_Log_Tiempo("Noticia Grabada")

            Case PROCEDENCIA_MODIF
                Actualizar_Noticia_Modificar()
                ' Exit Sub inside Try still runs Finally, but it skips the XML output, the form
                ' close and the field reset.
                If bNoticiaNoEncontrada Then Exit Sub

                Call Xml_Noticias_Stream(idNoticia)
                MsgBox("NOTICIA MODIFICADA", MsgBoxStyle.Information, "")
                Mdl_Generales.Grabar_Log_Tiempo("Noticia Grabada")

        End Select

        '-Creamos los XML
        Dim sCodSport As String
        ' Only the first checked client with indice 101 triggers this extra XML, and only when a
        ' competition is selected.
        For fila As Short = 0 To ChkLstClientes.CheckedItems.Count - 1
            If ChkLstClientes.CheckedItems(fila).indice = 101 AndAlso cbCompe.SelectedIndex >= 0 Then
                Select Case cbDeportes.Items(cbDeportes.SelectedIndex).indice
                    Case 11 '-Para TalreNix
                        sCodSport = "11"
                        Call Xml_Noticias_GEO_MOBILE_Stream(txtXml, sCodSport, cbCompe.SelectedItem.indice, cbCompe.SelectedItem.nombre, False)

                    Case 10 '-Para TalreNix
                        sCodSport = "10"
                        Call Xml_Noticias_GEO_MOBILE_Stream(txtXml, sCodSport, cbCompe.SelectedItem.indice, cbCompe.SelectedItem.nombre, False)

                    ' These three sports share one code string and pass 7400 in place of the
                    ' selected competition's indice.
                    Case 12, 112, 212
                        sCodSport = "12,112,212"
                        Call Xml_Noticias_GEO_MOBILE_Stream(txtXml, sCodSport, 7400, cbCompe.SelectedItem.nombre, False)

                    Case Else
                        ' Any other sport passes its own indice, as text, for the sport code.
                        sCodSport = Trim(cbDeportes.Items(cbDeportes.SelectedIndex).indice)
                        Call Xml_Noticias_GEO_MOBILE_Stream(txtXml, sCodSport, cbCompe.SelectedItem.indice, cbCompe.SelectedItem.nombre, False)

                End Select
                Exit For
            End If
        Next


        Grabar_Log_Tiempo("--------------------------------------")

        Finally
            ' Runs on success, on error and on early exit, so the shared writer is flushed, closed
            ' and cleared after each accept that got this far.
            If streamWriterLog IsNot Nothing Then
                streamWriterLog.Flush()
                streamWriterLog.Close()
                streamWriterLog = Nothing
            End If


            Me.Cursor = Cursors.Default
        End Try

        ' Modify mode closes the form. New mode keeps it open, and the text fields below are
        ' cleared for the next item.
        Select Case iProcedencia
            Case PROCEDENCIA_ALTA
            Case PROCEDENCIA_MODIF
                Me.Close()
        End Select




        '-Inicializar campos para añadir la siguiente noticia
        txtTitulo.Text = ""
        txtSubTitulo.Text = ""
        txtNoticia.Text = ""


    End Sub

    Public Sub Actualizar_Noticia_Alta()
        Dim Cadena As String

        ' The audit stamp is the date, the time as HHmm, the user id and the machine, joined by
        ' dashes. At 09:05 the time part is 0905.
        Cadena = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Nid_Usuario & "-" & Maquina

        Grabar_Log_Tiempo("Abrir recordset")

        ' Sacar_Maximo_id_Tabla supplies the new id. The SELECT on that id only opens an updatable
        ' Noticias recordset to call AddNew on.
        idNoticia = Sacar_Maximo_id_Tabla("Noticias", "idNoticia")
        sql = "SELECT * FROM Noticias"
        sql = sql & " WHERE idNoticia = " & Trim(idNoticia)
        rsNot = New ADODB.Recordset
        rsNot.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Grabar_Log_Tiempo("Recordset abierto")

        rsNot.AddNew()
        Grabar_Log_Tiempo("AddNew")
        rsNot.Fields("idSeccion").Value = cbSecciones.Items(cbSecciones.SelectedIndex).indice
        ' Inserts write idAccion 1 and revision 1. btnEliminar_Click later sets idAccion to 2
        ' instead of deleting the row.
        rsNot.Fields("idAccion").Value = 1
        rsNot.Fields("idRevision").Value = 1
        rsNot.Fields("Titulo").Value = txtTitulo.Text
        rsNot.Fields("SubTitulo").Value = Trim(txtSubTitulo.Text)
        rsNot.Fields("Noticia").Value = Trim(txtNoticia.Text)
        rsNot.Fields("Prioridad").Value = 1 '-Prioridad, 1 = Normal, para las notis de esta app
        rsNot.Fields("FechaCreacion").Value = sFechaHoy
        rsNot.Fields("HoraCreacion").Value = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        ' FechaRevision starts empty; Actualizar_Noticia_Modificar stamps it with today's date.
        rsNot.Fields("FechaRevision").Value = ""


        ' Sections without a competition store 999 as the competition id, and section 3 also
        ' stores 999 as the sport id.
        Select Case cbSecciones.Items(cbSecciones.SelectedIndex).indice
            Case 1 '-Deportes
                rsNot.Fields("idDeporte").Value = cbDeportes.Items(cbDeportes.SelectedIndex).indice
                rsNot.Fields("idCompe").Value = cbCompe.Items(cbCompe.SelectedIndex).indice

            Case 2 '-Diversión
                rsNot.Fields("idDeporte").Value = cbDeportes.Items(cbDeportes.SelectedIndex).indice
                rsNot.Fields("idCompe").Value = 999

            Case 3 '-casas de apuestas
                rsNot.Fields("idDeporte").Value = 999
                rsNot.Fields("idCompe").Value = 999

        End Select

        rsNot.Fields("TipoProtagonista").Value = cbTipoProta.Items(cbTipoProta.SelectedIndex).indice
        rsNot.Fields("UsrAlta").Value = Cadena

        Grabar_Log_Tiempo("Entra en Sacar_Maximo_id_Tabla")
        rsNot.Fields("idNoticia").Value = idNoticia
        Grabar_Log_Tiempo("Sale de Sacar_Maximo_id_Tabla")

        rsNot.Fields("idIdioma").Value = cbIdm.Items(cbIdm.SelectedIndex).indice

        ' The item row is committed before protagonists and clients are written. There is no
        ' transaction, so a later failure leaves those rows unwritten.
        rsNot.Update()
        rsNot.Close()
        Grabar_Log_Tiempo("Cierra recordset")

        '-Protagonistas
        Grabar_Log_Tiempo("Entra en Grabar_Protagonistas")

        ' The writer is chosen by protagonist type. A type outside these cases writes no
        ' protagonist rows.
        Select Case cbTipoProta.Items(cbTipoProta.SelectedIndex).indice
            Case TIPO_PROTA_COMPE '-Competición
                Grabar_Protagonistas_Competicion(idNoticia)
            Case TIPO_PROTA_PARTI '-Partido
                Grabar_Protagonistas_Partido(idNoticia)
            Case TIPO_PROTA_EQUIP '-Equipos
                Grabar_Protagonistas_Equipos_Jugadores(idNoticia)
            Case TIPO_PROTA_JUGAD '-Jugador
                Grabar_Protagonistas_Equipos_Jugadores(idNoticia)
            Case TIPO_PROTA_PAIS '-Para Quavizo, paises
                Grabar_Protagonistas_Paises(idNoticia)
            Case Else
        End Select
        Grabar_Log_Tiempo("Sale de Grabar_Protagonistas")

        '-Clientes Noticia
        Grabar_Log_Tiempo("Entra en GrabarClientesNoticia")

        ' Client links are written only for new items.
        GrabarClientesNoticia(idNoticia)
        Grabar_Log_Tiempo("Sale de GrabarClientesNoticia")

    End Sub

    Public Sub Actualizar_Noticia_Modificar()
        Dim vCampos(,) As Object
        Dim Cadena As String

        Cadena = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Nid_Usuario & "-" & Maquina

        sql = "SELECT * FROM Noticias"
        sql = sql & " WHERE idNoticia = " & Trim(strNoticia.idNot)
        rsNot = New ADODB.Recordset
        rsNot.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Grabar_Log_Tiempo("abre recordset Modificar")


        ' The flag is set before the check, so btnAceptar_Click sees it even on the early exit.
        bNoticiaNoEncontrada = rsNot.EOF
        If rsNot.EOF Then
            MsgBox("ERROR. No encuentra la Noticia con id: " & Trim(strNoticia.idNot), 16, "")
            rsNot.Close()
            Exit Sub
        End If


        ' GetRows copies every field into vCampos as (field, row) and leaves the cursor at EOF.
        ' That is why MoveFirst is needed before the fields are edited.
        vCampos = rsNot.GetRows()
        Grabar_Log_Tiempo("GetRows()")
        rsNot.MoveFirst()
        Grabar_Log_Tiempo("MoveFirst()")

        rsNot.Fields("idSeccion").Value = cbSecciones.Items(cbSecciones.SelectedIndex).indice
        ' The revision counter goes up by one from its stored value on each modify.
        rsNot.Fields("idRevision").Value = (rsNot.Fields("idRevision").Value + 1)
        rsNot.Fields("Titulo").Value = txtTitulo.Text
        rsNot.Fields("SubTitulo").Value = Trim(txtSubTitulo.Text)
        rsNot.Fields("Noticia").Value = txtNoticia.Text
        rsNot.Fields("Prioridad").Value = 1 '-Prioridad, 1 = Normal, para las notis de esta app
        rsNot.Fields("FechaRevision").Value = sFechaHoy
        rsNot.Fields("HoraRevision").Value = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        rsNot.Fields("idIdioma").Value = cbIdm.Items(cbIdm.SelectedIndex).indice


        Select Case cbSecciones.Items(cbSecciones.SelectedIndex).indice
            Case 1 '-Deporte
                rsNot.Fields("idDeporte").Value = cbDeportes.Items(cbDeportes.SelectedIndex).indice
                rsNot.Fields("idCompe").Value = cbCompe.Items(cbCompe.SelectedIndex).indice

            Case 2 '-Diversión
                rsNot.Fields("idDeporte").Value = cbDeportes.Items(cbDeportes.SelectedIndex).indice
                rsNot.Fields("idCompe").Value = 999

            Case 3 '-casas de apuestas
                rsNot.Fields("idDeporte").Value = 999
                rsNot.Fields("idCompe").Value = 999


        End Select

        rsNot.Fields("TipoProtagonista").Value = cbTipoProta.Items(cbTipoProta.SelectedIndex).indice
        rsNot.Fields("UsrModif").Value = Cadena
        rsNot.Update()
        Grabar_Log_Tiempo("Update()")

        '-Verificamos los cambios
        Grabar_Log_Tiempo("entra en verificar cambios")
        ' The snapshot and rsNot come from the same SELECT *, so their field positions line up for
        ' the comparison.
        Call Verificar_Clone(vCampos, rsNot, "Noticias", "idNoticia")
        Grabar_Log_Tiempo("sale")

        rsNot.Close()
        Grabar_Log_Tiempo("cierra recordset Modificar")

        '-Protagonistas
        Select Case cbTipoProta.Items(cbTipoProta.SelectedIndex).indice
            ' Protagonists are rewritten under the stored id. A type outside these cases leaves
            ' the old rows untouched.
            Case TIPO_PROTA_COMPE '-Competición
                Grabar_Protagonistas_Competicion(strNoticia.idNot)
            Case TIPO_PROTA_PARTI '-Partido
                Grabar_Protagonistas_Partido(strNoticia.idNot)
            Case TIPO_PROTA_EQUIP '-Equipos
                Grabar_Protagonistas_Equipos_Jugadores(strNoticia.idNot)
            Case TIPO_PROTA_JUGAD '-Jugador
                Grabar_Protagonistas_Equipos_Jugadores(strNoticia.idNot)
            Case TIPO_PROTA_PAIS '-Para Quavizo, paises
                Grabar_Protagonistas_Paises(strNoticia.idNot)

        End Select
        Grabar_Log_Tiempo("graba protagonistas")


    End Sub

    ''' <summary>
    ''' Logs each field that changed to HistoricoCambios. rsDes is the (field, row) array taken
    ''' before the edit and rsOri the updated recordset; sTabla and idx_Tabla label the rows.
    ''' </summary>
    Public Sub Verificar_Clone(ByVal rsDes As Object, ByVal rsOri As ADODB.Recordset, ByVal sTabla As String, ByVal idx_Tabla As String)


        Dim a_idx() As String
        Dim idxTabla As String

        Dim campo As Short
        Dim rsAux As ADODB.Recordset
        Dim sCadena As String

        ' idx_Tabla may list several key columns separated by commas. idNoticia holding 57 gives
        ' idNoticia=57, and two keys give a=1,b=2.
        a_idx = Split(idx_Tabla, ",")
        idxTabla = ""
        For idx = 0 To UBound(a_idx)
            If idxTabla <> "" Then
                idxTabla = idxTabla & ","
            End If
            idxTabla = idxTabla & a_idx(idx) & "=" & Trim(rsOri.Fields(a_idx(idx)).Value)
        Next

        rsAux = New ADODB.Recordset
        rsAux.Open("HistoricoCambios", bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        For campo = 0 To rsOri.Fields.Count - 1
            ' The comparison ignores case and surrounding spaces, so a change from "Hola " to
            ' "HOLA" is not recorded.
            sCadena = UCase(Trim(rsOri.Fields(campo).Value))
            If sCadena <> UCase(Trim(rsDes(campo, 0))) Then
                rsAux.AddNew()
                rsAux.Fields("Tabla").Value = sTabla
                rsAux.Fields("Campo").Value = Trim(rsOri.Fields(campo).Name)
                ' Valor stores the old value from the snapshot, and Query stores the recordset's
                ' source SQL.
                rsAux.Fields("Valor").Value = Trim(rsDes(campo, 0))
                rsAux.Fields("Fecha").Value = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
                rsAux.Fields("Usr").Value = Nid_Usuario & "-" & Maquina
                rsAux.Fields("Query").Value = Trim(rsOri.Source)
                rsAux.Fields("idxTabla").Value = Trim(idxTabla)
                rsAux.Update()
            End If
        Next
        rsAux.Close()
        rsAux = Nothing
    End Sub

    Public Sub Grabar_Protagonistas_Partido(ByVal idNoticia As Integer)
        Dim bdAcc_Info_FUTBOL As ADODB.Connection
        Dim rsAcc_InfoCalendario As ADODB.Recordset
        Dim Cod_Com_5 As String


        ' Opens the same competition database that Sacar_Partidos listed the match from.
        Cod_Com_5 = String.Format("{0:00000}", Trim(cbCompe.Items(cbCompe.SelectedIndex).indice))
        sql = "SELECT * FROM Calendario"
        ' The match saved is the checked row. The selected row is used only when no row is
        ' checked.
        Dim iFilaPartido As Integer = lstProta.SelectedIndex
        If lstProta.CheckedIndices.Count > 0 Then iFilaPartido = lstProta.CheckedIndices(0)
        sql = sql & " WHERE idCal = " & Trim(lstProta.Items(iFilaPartido).indice)

        bdADO = New ADOconnection
        bdAcc_Info_FUTBOL = bdADO.OpenDatabase(Unidad_Servidor, "\Drasara\BasesDatos\", Cod_Com_5, 1)
        rsAcc_InfoCalendario = New ADODB.Recordset
        rsAcc_InfoCalendario.Open(sql, bdAcc_Info_FUTBOL)

        ' If the match is gone from the calendar, nothing is deleted or written, and the old
        ' protagonist rows remain.
        If rsAcc_InfoCalendario.EOF Then
            MsgBox("ERROR. No encuentra el partido con id = " & Trim(lstProta.Items(iFilaPartido).indice) & " en la BB.DD." & Chr(13) & Chr(13) & Cod_Com_5, 16)
            rsAcc_InfoCalendario.Close()
            bdAcc_Info_FUTBOL.Close()
            Exit Sub
        End If

        sql = "SELECT * FROM Noticias_Protagonistas"
        sql = sql & " WHERE idNoticia = " & Trim(idNoticia)


        rsNot = New ADODB.Recordset
        rsNot.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Existing rows for the item are deleted first, so saving replaces the protagonists
        ' instead of adding to them.
        Do While Not rsNot.EOF

            rsNot.Delete()
            rsNot.MoveNext()
        Loop
        rsNot.Close()

        '-Grabar protagonistas
        rsNot = New ADODB.Recordset
        rsNot.Open("Noticias_Protagonistas", bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


        rsNot.AddNew()

        rsNot.Fields("idNoticia").Value = idNoticia
        ' The calendar id goes into both idCal and idProtagonista; Load restores matches by idCal.
        rsNot.Fields("idCal").Value = rsAcc_InfoCalendario.Fields("idCal").Value '-Partido
        rsNot.Fields("idProtagonista").Value = rsAcc_InfoCalendario.Fields("idCal").Value '-Partido
        ' The stored name is trimmed Local and Visitante joined by " - ", while the list item
        ' joins them with a bare "-".
        rsNot.Fields("nbProtagonista").Value = Trim(rsAcc_InfoCalendario.Fields("Local").Value) & " - " & Trim(rsAcc_InfoCalendario.Fields("Visitante").Value)
        rsNot.Update()

        rsNot.Close()

        rsAcc_InfoCalendario.Close()
        bdAcc_Info_FUTBOL.Close()

    End Sub

    Public Sub Grabar_Protagonistas_Equipos_Jugadores(ByVal idNoticia As Integer)
        sql = "SELECT * FROM Noticias_Protagonistas"
        sql = sql & " WHERE idNoticia = " & Trim(idNoticia)
        Dim fila As Short

        rsNot = New ADODB.Recordset
        rsNot.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Clears the item's old protagonists so the checked rows below become the complete set.
        Do While Not rsNot.EOF

            rsNot.Delete()
            rsNot.MoveNext()
        Loop
        rsNot.Close()
        rsNot = Nothing

        sql = "DELETE FROM Noticias_Protagonistas WHERE idNoticia = " & Trim(idNoticia)
        rsNot = New ADODB.Recordset
        rsNot.Open("Noticias_Protagonistas", bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        '-grabar los que ha elegido
        For fila = 0 To lstProta.Items.Count - 1
            If lstProta.GetItemChecked(fila) Then
                rsNot.AddNew()
                rsNot.Fields("idNoticia").Value = idNoticia
                ' idCal 0 marks a non-match protagonist. Load restores these by comparing
                ' idProtagonista with the list indice.
                rsNot.Fields("idCal").Value = 0
                rsNot.Fields("idProtagonista").Value = lstProta.Items(fila).indice
                rsNot.Fields("nbProtagonista").Value = Trim(lstProta.Items(fila).nombre)
                rsNot.Update()
            End If
        Next

        rsNot.Close()

    End Sub

    Public Sub Grabar_Protagonistas_Competicion(ByVal idNoticia As Integer)
        sql = "SELECT * FROM Noticias_Protagonistas"
        sql = sql & " WHERE idNoticia = " & Trim(idNoticia)

        rsNot = New ADODB.Recordset
        rsNot.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Same delete-then-insert pattern: the competition replaces any earlier protagonists of
        ' the item.
        Do While Not rsNot.EOF

            rsNot.Delete()
            rsNot.MoveNext()
        Loop
        rsNot.Close()

        '-Grabar protagonistas
        rsNot = New ADODB.Recordset
        rsNot.Open("Noticias_Protagonistas", bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        rsNot.AddNew()

        rsNot.Fields("idNoticia").Value = idNoticia
        rsNot.Fields("idCal").Value = 0
        rsNot.Fields("idProtagonista").Value = CInt(cbCompe.Items(cbCompe.SelectedIndex).indice)
        ' Mid from position 7 drops the first six characters of the competition's display text.
        ' For ABCDEFGHIJ the stored name is GHIJ.
        rsNot.Fields("nbProtagonista").Value = Trim(Mid(cbCompe.Items(cbCompe.SelectedIndex).nombre, 7))
        rsNot.Update()

        rsNot.Close()

    End Sub
#End Region

    Private Sub cbCompe_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCompe.SelectedIndexChanged
        Dim sWhere As String


        ' Clearing cbCompe in the section handler sets the index to -1, and this guard stops any
        ' lookup in that case.
        If cbCompe.SelectedIndex < 0 Then
            Exit Sub
        End If

        sWhere = " WHERE idSeccion = " & Trim(cbSecciones.Items(cbSecciones.SelectedIndex).indice)
        Select Case cbDeportes.Items(cbDeportes.SelectedIndex).indice
            ' The listed sports get types with idTipoSport 1 or 3, and all others get 2 or 3. Type
            ' 3 is therefore offered for every sport.
            Case 11, 10, 111, 211, 9, 109, 12, 112, 212, 13, 113 '-Balonmano, masculino, femenino, Fut7, Baloncesto, Rugby
                sWhere = sWhere & " AND idTipoSport IN(1,3)"
                Cargar_Tablas(Nothing, cbTipoProta, "C", "Noticias_TipoProtagonistas", "nbTipoProtagonista", "idTipoProtagonista", sWhere, "idTipoProtagonista")
            Case Else
                sWhere = sWhere & " AND idTipoSport IN(2,3)"
                Cargar_Tablas(Nothing, cbTipoProta, "C", "Noticias_TipoProtagonistas", "nbTipoProtagonista", "idTipoProtagonista", sWhere, "idTipoProtagonista")
        End Select

    End Sub

    Private Sub btnEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminar.Click
        Dim Cadena As String

        Cadena = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & "-" & Nid_Usuario & "-" & Maquina


        sql = "SELECT * FROM Noticias"
        sql = sql & " WHERE idNoticia = " & Trim(strNoticia.idNot)
        rsNot = New ADODB.Recordset
        rsNot.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rsNot.EOF Then
            MsgBox("ERROR. No encuentra la Noticia con id: " & Trim(strNoticia.idNot), 16, "")
            rsNot.Close()
            Exit Sub
        End If

        ' A logical delete: the row stays with idAccion 2 and a UsrBaja stamp. Protagonist rows
        ' are kept, only the client links are removed, and the form stays open.
        rsNot.Fields("idAccion").Value = 2
        rsNot.Fields("UsrBaja").Value = Cadena
        rsNot.Update()
        rsNot.Close()

        EliminarNoticiaClientes(strNoticia.idNot)

        MsgBox("NOTICIA DADA DE BAJA", MsgBoxStyle.Information, "")

    End Sub

#Region "Clientes Noticias"

    Public Sub ListarClientes()
        Dim rsAccess As ADODB.Recordset
        Dim sql As String

        sql = "SELECT * FROM Noticias_Clientes ORDER BY nbClienteMaster"
        rsAccess = New ADODB.Recordset
        rsAccess.Open(sql, bdMySQL)

        ChkLstClientes.Items.Clear()
        Do While Not rsAccess.EOF
            ' idClienteMaster becomes each item's indice. btnAceptar_Click tests it against 128
            ' and 101.
            ChkLstClientes.Items.Add(New ELista(Trim(rsAccess.Fields("nbClienteMaster").Value), rsAccess.Fields("idClienteMaster").Value, ""))
            rsAccess.MoveNext()
        Loop

        rsAccess.Close()

    End Sub

    Public Sub SeleccinarClientesNoticia(ByVal lidNoticia As Integer)
        Dim sql As String
        Dim rsAccess As ADODB.Recordset
        Dim fila As Short

        sql = "SELECT * FROM Noticias_ClientesNoticias WHERE idNoticia  = " & Trim(lidNoticia)
        rsAccess = New ADODB.Recordset
        rsAccess.Open(sql, bdMySQL)

        Do While Not rsAccess.EOF
            ' Every client item whose indice equals the link row's id is checked; an id with no
            ' item in the list is ignored.
            For fila = 0 To ChkLstClientes.Items.Count - 1
                If ChkLstClientes.Items(fila).indice = rsAccess.Fields("idClienteMaster").Value Then
                    ChkLstClientes.SetItemChecked(fila, True)
                End If
            Next
            rsAccess.MoveNext()
        Loop

        rsAccess.Close()
    End Sub

    Public Sub GrabarClientesNoticia(ByVal lidNoticia As Integer)
        Dim rsAccess As ADODB.Recordset
        Dim fila As Short

        rsAccess = New ADODB.Recordset
        rsAccess.Open("Noticias_ClientesNoticias", bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        ' Adds one link row per checked client and removes none. That suits new items, the only
        ' caller here.
        For fila = 0 To ChkLstClientes.CheckedItems.Count - 1
            rsAccess.AddNew()

            rsAccess.Fields("idNoticia").Value = lidNoticia
            rsAccess.Fields("idClienteMaster").Value = ChkLstClientes.CheckedItems(fila).indice

            rsAccess.Update()

        Next

        rsAccess.Close()
    End Sub

    Public Sub EliminarNoticiaClientes(ByVal lIdNoticia As Integer)
        Dim sql As String
        Dim rsAccess As ADODB.Recordset


        sql = "SELECT * FROM Noticias_ClientesNoticias WHERE idNoticia  = " & Trim(lIdNoticia)
        rsAccess = New ADODB.Recordset
        rsAccess.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        ' Deletes every link row for the item. With none, the loop does nothing.
        Do While Not rsAccess.EOF
            rsAccess.Delete()
            rsAccess.MoveNext()
        Loop

        rsAccess.Close()
    End Sub

#End Region

    Private Sub frmNoticias_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        ' Paint fires repeatedly, so the flag limits this to the first paint. The local reference
        ' is dropped right after Show.
        If bActivateN = False Then
            bActivateN = True
            Dim [oF] As New FrmTransmisor
            [oF].Show()
            [oF] = Nothing
        End If
    End Sub

    Public Sub Sacar_PaisesQuaviZo()
        Dim rsMySql As ADODB.Recordset
        Dim sql As String

        lstProta.Items.Clear()
        ' A fixed set of six ISO alpha-3 codes. Each item has indice 0 and keeps its code in
        ' indicealfa, which btnAceptar_Click checks for VEN and URY.
        sql = "SELECT nbPais, AlfaISO3 FROM Paises WHERE AlfaISO3 IN ('ARG','COL','MEX','PER','URY','VEN')"
        rsMySql = New ADODB.Recordset
        rsMySql.Open(sql, bdMySQL)

        Do While Not rsMySql.EOF
            lstProta.Items.Add(New ELista(Trim(rsMySql.Fields("nbPais").Value), 0, Trim(rsMySql.Fields("AlfaISO3").Value)))
            rsMySql.MoveNext()
        Loop
        rsMySql.Close()
        rsMySql = Nothing

    End Sub

    Public Sub Grabar_Protagonistas_Paises(ByVal idNoticia As Integer)

        sql = "SELECT * FROM Noticias_Protagonistas"
        sql = sql & " WHERE idNoticia = " & Trim(idNoticia)
        Dim fila As Short

        rsNot = New ADODB.Recordset
        rsNot.Open(sql, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Old protagonist rows for the item are removed before the checked countries are written.
        Do While Not rsNot.EOF

            rsNot.Delete()
            rsNot.MoveNext()
        Loop
        rsNot.Close()
        rsNot = Nothing

        '-Grabar protagonistas
        rsNot = New ADODB.Recordset
        rsNot.Open("Noticias_Protagonistas", bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


        For fila = 0 To lstProta.Items.Count - 1
            If lstProta.GetItemChecked(fila) Then
                rsNot.AddNew()
                rsNot.Fields("idNoticia").Value = idNoticia
                rsNot.Fields("idCal").Value = 0
                ' Every country item has indice 0, so the row position in lstProta is stored as
                ' idProtagonista and the ISO code goes into nbProtagonista.
                rsNot.Fields("idProtagonista").Value = fila
                rsNot.Fields("nbProtagonista").Value = Trim(lstProta.Items(fila).indicealfa)
                rsNot.Update()
            End If
        Next
        rsNot.Close()
        rsNot = Nothing
    End Sub

    Private Sub txtTitulo_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtTitulo.TextChanged
        ' The counter shows the raw length, spaces included, which is the same measure Len uses in
        ' the accept checks.
        txt_Total_Titulo.Text = Trim(txtTitulo.Text.Length)
    End Sub

    Private Sub txtSubTitulo_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtSubTitulo.TextChanged
        txt_Total_SubTitulo.Text = Trim(txtSubTitulo.Text.Length)
    End Sub

    Private Sub txtNoticia_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtNoticia.TextChanged
        txt_Total_Noticia.Text = Trim(txtNoticia.Text.Length)
    End Sub

    Private Sub GroupBox6_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox6.Enter

    End Sub
End Class
