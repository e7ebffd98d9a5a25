' Builds the starting lineups for the home and away teams before a match, and shows the officials
' and the venue for the match. Each team has a checked list of players and a counter of how many
' are checked. The first button loads a preset lineup with every player already checked. The
' second button loads the whole squad with no player checked. Both buttons read from the MySQL
' connection when TipoEnvio is TIPO_COPIA, and otherwise from XML files refreshed from the server
' drive into the local Directo folder. The save button needs both counters to reach
' NumeroJugadoresPorEquipo, writes the data, and marks the lineup as loaded so that closing the
' form does not end the program.
Option Strict Off
Option Explicit On
Imports System.Data.Odbc
Public Class FrmAlineacion2
    ''' <summary>
    ''' Shared by the file-based loaders. CargarJugadoresPlantillas sets it to Nothing when done, so
    ''' it must be loaded again before any later use.
    ''' </summary>
    Dim XmlFichero As System.Xml.XmlDocument
    Dim xmlJugadores As System.Xml.XmlNodeList
    ''' <summary>
    ''' Set to True only after a successful save. FormClosing reads it to decide whether the whole
    ''' application must end.
    ''' </summary>
    Dim bAlineacionCargada As Boolean
    ''' <summary>
    ''' Index 0 is the home team and index 1 is the away team. The same index pairs each list with
    ''' its TxtCount box.
    ''' </summary>
    Public LstEq() As CheckedListBox
    Dim TxtCount() As TextBox
    ''' <summary>
    ''' Slots 0-3 show strArbitros 0-3, slots 4-5 show the values filled by GetEntrenador for the
    ''' home and away team, and slot 6 shows Estadio.
    ''' </summary>
    Dim LabelArbitro() As Label
    Dim TxtArbitro() As TextBox

    ''' <summary>
    ''' End stops the whole application, not only this form. Closing the window before a successful
    ''' save therefore quits the program, while the save button sets the flag first so its own
    ''' Me.Close does not.
    ''' </summary>
    Private Sub FrmAlineacion2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If bAlineacionCargada = False Then End
    End Sub
    Private Sub FrmAlineacion2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        bAlineacionCargada = False

        ' ReDim takes an upper bound, so LstEq(2) makes slots 0..2 and TxtArbitro(7) makes 0..7.
        ' Only 0..1 and 0..6 are filled, and the rest stay Nothing.
        ReDim LstEq(2)
        LstEq(0) = _LstEq_0
        LstEq(1) = _LstEq_1
        ReDim TxtCount(2)
        TxtCount(0) = _TxtCount_0
        TxtCount(1) = _TxtCount_1
        ReDim TxtArbitro(7)
        TxtArbitro(0) = _TxtArbitro_0
        TxtArbitro(1) = _TxtArbitro_1
        TxtArbitro(2) = _TxtArbitro_2
        TxtArbitro(3) = _TxtArbitro_3
        TxtArbitro(4) = _TxtArbitro_4
        TxtArbitro(5) = _TxtArbitro_5
        TxtArbitro(6) = _TxtArbitro_6
        ReDim LabelArbitro(7)
        LabelArbitro(0) = _LabelArbitro_0
        LabelArbitro(1) = _LabelArbitro_1
        LabelArbitro(2) = _LabelArbitro_2
        LabelArbitro(3) = _LabelArbitro_3
        LabelArbitro(4) = _LabelArbitro_4
        LabelArbitro(5) = _LabelArbitro_5
        LabelArbitro(6) = _LabelArbitro_6

        Me.Text = Mensajes(366)
        _CmdAli_0.Text = Mensajes(364)
        _CmdAli_1.Text = Mensajes(365)
        _CmdAli_2.Text = Mensajes(9)
        _CmdAli_0.Text = Mensajes(364)
        ' Lists and counters stay disabled until one of the load buttons enables them.
        LstEq(0).Enabled = False
        LstEq(1).Enabled = False

        TxtCount(0).Text = ""
        TxtCount(1).Text = ""
        TxtCount(0).Enabled = False
        TxtCount(1).Enabled = False
        ' Labels 0-3 get a one-based suffix, so k = 0 shows the caption followed by " 1".
        For k As Short = 0 To 3
            LabelArbitro(k).Text = Mensajes(49) & " " & Trim(CStr(k + 1))
            TxtArbitro(k).Enabled = False
        Next
        ' Slots 4 and 5 share one caption; which team each belongs to follows only from the order
        ' home, away.
        LabelArbitro(4).Text = Mensajes(81)
        TxtArbitro(4).Enabled = False
        LabelArbitro(5).Text = Mensajes(81)
        TxtArbitro(5).Enabled = False

        LabelArbitro(6).Text = Mensajes(66)
        TxtArbitro(6).Enabled = False

    End Sub

    ''' <summary>
    ''' Refreshes the counter after a check change has already been applied, as a follow-up to the
    ''' ItemCheck estimate.
    ''' </summary>
    Private Sub _LstEq_1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _LstEq_1.SelectedIndexChanged
        _TxtCount_1.Text = LstEq(1).CheckedIndices.Count
    End Sub
    Private Sub _LstEq_0_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _LstEq_0.SelectedIndexChanged
        _TxtCount_0.Text = LstEq(0).CheckedIndices.Count
    End Sub
    Private Sub _LstEq_1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles _LstEq_1.ItemCheck
        ' ItemCheck runs before the new state is applied, so the pending change is counted here.
        _TxtCount_1.Text = LstEq(1).CheckedIndices.Count + If(e.NewValue = CheckState.Checked, 1, 0) - If(e.CurrentValue = CheckState.Checked, 1, 0)
    End Sub
    ''' <summary>
    ''' Same pending-change count for the home list. For example, with 10 checked and one item being
    ''' unchecked, the counter shows 10 + 0 - 1 = 9.
    ''' </summary>
    Private Sub _LstEq_0_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles _LstEq_0.ItemCheck
        _TxtCount_0.Text = LstEq(0).CheckedIndices.Count + If(e.NewValue = CheckState.Checked, 1, 0) - If(e.CurrentValue = CheckState.Checked, 1, 0)
    End Sub
    ''' <summary>
    ''' Loads the preset lineup. In copy mode only the rows matching the idPuesto filter are used.
    ''' Otherwise the competition file is refreshed before the match file is read.
    ''' </summary>
    Private Sub _CmdAli_0_Click(sender As Object, e As EventArgs) Handles _CmdAli_0.Click

        LstEq(0).Enabled = True
        LstEq(1).Enabled = True

        If TipoEnvio = TIPO_COPIA Then
            CargarAlineacionPredefinidaMySql()

        Else
            CargarPlantillas()
            CargarAlineacionPredefinida()
        End If

    End Sub

    ''' <summary>
    ''' Loads the full squad unchecked, so the user must tick the players by hand before saving is
    ''' allowed.
    ''' </summary>
    Private Sub _CmdAli_1_Click(sender As Object, e As EventArgs) Handles _CmdAli_1.Click

        LstEq(0).Enabled = True
        LstEq(1).Enabled = True

        If TipoEnvio = TIPO_COPIA Then
            CargarJugadoresPlantillasMySql()
        Else
            CargarPlantillas()
            CargarJugadoresPlantillas()
        End If

    End Sub
    Private Sub _CmdAli_2_Click(sender As Object, e As EventArgs) Handles _CmdAli_2.Click
        ' An empty counter counts as zero, so saving is blocked until a load button has run.
        ' Or evaluates both sides, and either team being short blocks saving.
        If Val(TxtCount(0).Text) < NumeroJugadoresPorEquipo Or Val(TxtCount(1).Text) < NumeroJugadoresPorEquipo Then
            MsgBox(Mensajes(503), MsgBoxStyle.Critical, Mensajes(14))
        Else
            ' The tables are added before the data is included, and the flag is set before
            ' Me.Close so that FormClosing lets the program go on.
            AnadirTablas()
            IncluirDatos()

            bAlineacionCargada = True
            Me.Close()
        End If
    End Sub

    Private Sub _CmdAli_3_Click(sender As Object, e As EventArgs) Handles _CmdAli_3.Click

    End Sub
    ''' <summary>
    ''' Reads the match XML and fills both lists, checking every player.
    ''' </summary>
    Public Sub CargarAlineacionPredefinida()
        Dim i As Short
        Dim j As Short
        Dim iPos As Short
        Dim sValorCampo As String
        Dim n As Short
        Dim sCadena As String
        Dim nId As Integer
        Dim unidadServidor As String

        ' NombrePartido is always the local Directo copy, and that is the file that gets parsed.
        ' FicheroTemporal is only the copy source.
        NombrePartido = DiscoBase & "\Drasara\Directo\" & FicheroPartido
        FicheroTemporal = DiscoBase & "\Drasara\Descarga\" & FicheroPartido

        ' In remote mode nothing is copied, and whatever is already in Directo is used.
        If TipoEnvio = TIPO_REMOTO Then

        Else
            'Los archivos estan ubicados en el servidor
            'Actualizar el Archivo de partido desde el servidor
            unidadServidor = Sacar_Unidad_Servidor_MySql()
            ' The first choice is the competition subfolder, named with the code padded to five
            ' digits (42 gives "00042"). If that file is missing, the root of the flash folder is
            ' used instead.
            FicheroTemporal = unidadServidor & "\drasara\flash\" & String.Format("{0:00000}", CodigoCompeticion) & "\" & FicheroPartido
            If My.Computer.FileSystem.FileExists(FicheroTemporal) = False Then
                FicheroTemporal = unidadServidor & "\drasara\flash\" & FicheroPartido
            End If
            ' A failed copy is only logged and shown. Loading continues with any older local file
            ' that exists.
            Try
                FileCopy(FicheroTemporal, DiscoBase & "\Drasara\Directo\" & FicheroPartido)
            Catch ex As Exception
                WriteLog("CargaPartido, Error actualizando partido desde: " & FicheroTemporal & " a " & "\Drasara\Directo\" & FicheroPartido)
                MsgBox(Mensajes(16) & " " & FicheroTemporal, MsgBoxStyle.Critical, Mensajes(14))
            End Try
        End If
        If My.Computer.FileSystem.FileExists(NombrePartido) = True Then
            Try
                XmlFichero = New System.Xml.XmlDocument
                ' With no resolver, external DTDs and entities referenced by the file are not
                ' fetched.
                XmlFichero.XmlResolver = Nothing
                XmlFichero.Load(NombrePartido)
            Catch excepcion As Exception

                MsgBox(excepcion.ToString, MsgBoxStyle.Critical, Mensajes(14))
                Exit Sub
            End Try


            i = 0
            Do
                TxtCount(i).Text = ""
                LstEq(i).Items.Clear()
                If i = 0 Then
                    sCadena = "EquipoLocal"
                Else
                    sCadena = "EquipoVisitante"
                End If
                xmlJugadores = XmlFichero.SelectNodes("*/" & sCadena & "/Jugador")
                n = xmlJugadores.Count
                If n > 0 Then iPos = xmlJugadores.Item(0).Attributes.Count
                For j = 0 To n - 1
                    ' The number is padded to two digits and then the name is appended, so "7" and
                    ' a name become "07 " followed by the name.
                    sValorCampo = Trim(xmlJugadores.Item(j).SelectSingleNode("@Dorsal").Value).PadLeft(2, "0"c)
                    sValorCampo = sValorCampo & " " & Trim(xmlJugadores.Item(j).SelectSingleNode("@Nb").Value)
                    ' Under Option Strict Off the NID text converts implicitly to Integer, so a
                    ' non-numeric value throws here.
                    nId = Trim(xmlJugadores.Item(j).SelectSingleNode("@NID").Value)
                    LstEq(i).Items.Add(New ELista(sValorCampo, nId, ""))
                    ' The list was cleared first, so item index j matches the node index and the
                    ' freshly added item is the one checked.
                    LstEq(i).SetItemChecked(j, True)
                Next
                TxtCount(i).Text = CStr(LstEq(i).CheckedIndices.Count)
                i = i + 1
            Loop While i <= 1

            ' The two team codes go to GetEntrenador along with the current names, and the
            ' returned values are stored in lNid for slots 4 and 5 before all six slots are
            ' displayed.
            strArbitros(4).lNid = GetEntrenador(strEquipos(0).lCodEq, strArbitros(4).sNombre)
            strArbitros(5).lNid = GetEntrenador(strEquipos(1).lCodEq, strArbitros(5).sNombre)
            i = 0
            Do
                TxtArbitro(i).Text = strArbitros(i).sNombre
                i = i + 1
            Loop While i <= 5
            TxtArbitro(6).Text = Estadio

        Else
            WriteLog("CargarAlineacionPredefinaida, Error, no existe el archivo " & FicheroPartido)
            MsgBox(Mensajes(368) & " " & FicheroPartido, MsgBoxStyle.Critical, Mensajes(14))
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the competition file CMP_nnnnn.Xml in Directo from the server. For code 42 the
    ''' name is "CMP_00042.Xml".
    ''' </summary>
    Public Sub CargarPlantillas()
        Dim unidadServidor As String

        FicheroCmp = "CMP_" & String.Format("{0:00000}", CodigoCompeticion) & ".Xml"

        ' In remote mode this Descarga path is assigned but nothing is copied.
        FicheroTemporal = DiscoBase & "\Drasara\Descarga\" & FicheroPartido
        If TipoEnvio = TIPO_REMOTO Then
        Else
            'Los archivos estan ubicados en el servidor
            'Actualizar el Archivo de partido desde el servidor
            unidadServidor = Sacar_Unidad_Servidor_MySql()
            ' Format with "00000" pads the code the same way as String.Format above. The fallback
            ' is the server's CMP folder.
            FicheroTemporal = unidadServidor & "\drasara\flash\" & Format(CodigoCompeticion, "00000") & "\" & FicheroCmp
            If My.Computer.FileSystem.FileExists(FicheroTemporal) = False Then
                FicheroTemporal = unidadServidor & "\drasara\CMP\" & FicheroCmp
            End If
            Try
                FileCopy(FicheroTemporal, DiscoBase & "\Drasara\Directo\" & FicheroCmp)
            Catch ex As Exception
                WriteLog("CargaPartido, Error actualizando partido desde: " & FicheroTemporal & " a " & "\Drasara\Directo\" & FicheroCmp)
                MsgBox(Mensajes(16) & " " & FicheroTemporal, MsgBoxStyle.Critical, Mensajes(14))
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Database counterpart of CargarAlineacionPredefinida. It runs one query per team and checks
    ''' every player returned.
    ''' </summary>
    Public Sub CargarAlineacionPredefinidaMySql()
        Dim sSql As String
        Dim adoAlineacionesPredefinidas As OdbcDataAdapter
        Dim sCadena As String
        Dim n As Short
        Dim registros As DataTable
        Dim i As Short
        Dim j As Integer
        Dim sValorCampo As String
        Dim nId As Integer
        Dim demarcacion As String

        For i = 0 To 1
            TxtCount(i).Text = ""
            LstEq(i).Items.Clear()
            If i = 0 Then
                sCadena = "EquipoLocal"
            Else
                sCadena = "EquipoVisitante"
            End If
            n = 0
            sSql = "SELECT JT.idJugador, JUG.idDemarcacion, JT.idPuesto, JT.Dorsal, JUG.nbJugador "
            sSql = sSql & " FROM JugadoresTemporadas JT, Jugadores JUG"
            ' ODBC placeholders are positional, so the parameters must be added in the same order
            ' as the question marks: competition first, then team.
            sSql = sSql & " WHERE idCompe = ?"
            sSql = sSql & " AND JT.idEquipo = ?"
            ' Only players whose idPuesto is 1 or 10 count as part of the preset lineup.
            sSql = sSql & " AND (idPuesto = 1 OR idPuesto = 10)"
            sSql = sSql & " AND JT.idJugador = JUG.idJugador"
            sSql = sSql & " ORDER BY Dorsal"
            registros = New DataTable
            Try
                adoAlineacionesPredefinidas = New OdbcDataAdapter(sSql, odbcMysql)
                adoAlineacionesPredefinidas.SelectCommand.Parameters.AddWithValue("idCompe", CodigoCompeticion)
                adoAlineacionesPredefinidas.SelectCommand.Parameters.AddWithValue("idEquipo", strEquipos(i).lCodEq)
                adoAlineacionesPredefinidas.Fill(registros)
                adoAlineacionesPredefinidas.Dispose()

            Catch excepcion As Exception

                WriteLog(excepcion.ToString)
                ' A failed query leaves the method at once. If the away query fails, the home list
                ' stays filled and the officials are not refreshed.
                Exit Sub
            End Try
            adoAlineacionesPredefinidas = Nothing
            For j = 0 To registros.Rows.Count - 1
                sValorCampo = Trim(registros.Rows(j).Item("Dorsal")).PadLeft(2, "0"c)
                sValorCampo = sValorCampo & " " & Trim(registros.Rows(j).Item("nbJugador"))

                ' For DeporteElegido 4 or 104, a player whose idDemarcacion is "1" gets " (P)"
                ' appended, for example "01 Name (P)".
                Select Case DeporteElegido
                    Case 4, 104 'Balonmano
                        'EXCEPCION  BALONMANO  PORTEROS
                        If registros.Rows(j).Item("idDemarcacion") = "1" Then sValorCampo = sValorCampo & " (P)"
                End Select

                nId = registros.Rows(j).Item("idJugador")
                demarcacion = Trim(registros.Rows(j).Item("idDemarcacion"))
                ' The position code is kept on the item as its third value. The XML loaders pass
                ' an empty string there instead.
                LstEq(i).Items.Add(New ELista(sValorCampo, nId, demarcacion))
                ' n counts rows added so far, so it is the index of the item just added.
                LstEq(i).SetItemChecked(n, True)
                n = n + 1
            Next
            registros = Nothing
            TxtCount(i).Text = CStr(LstEq(i).CheckedIndices.Count)
        Next

        strArbitros(4).lNid = GetEntrenadorMySql(strEquipos(0).lCodEq, strArbitros(4).sNombre)
        strArbitros(5).lNid = GetEntrenadorMySql(strEquipos(1).lCodEq, strArbitros(5).sNombre)
        For i = 0 To 5
            TxtArbitro(i).Text = strArbitros(i).sNombre
        Next
        TxtArbitro(6).Text = Estadio
    End Sub
    ''' <summary>
    ''' Same query as the preset loader but without the idPuesto filter, so the whole squad is
    ''' listed and no player is checked.
    ''' </summary>
    Public Sub CargarJugadoresPlantillasMySql()
        Dim sSql As String
        Dim adoAlineacionesPredefinidas As OdbcDataAdapter
        Dim sCadena As String
        Dim registros As DataTable
        Dim i As Short
        Dim j As Integer
        Dim sValorCampo As String
        Dim nId As Integer
        Dim demarcacion As String

        For i = 0 To 1
            TxtCount(i).Text = ""
            LstEq(i).Items.Clear()
            If i = 0 Then
                sCadena = "EquipoLocal"
            Else
                sCadena = "EquipoVisitante"
            End If
            sSql = "SELECT JT.idJugador, JUG.idDemarcacion, JT.idPuesto, JT.Dorsal, JUG.nbJugador "
            sSql = sSql & " FROM JugadoresTemporadas JT, Jugadores JUG"
            sSql = sSql & " WHERE idCompe = ?"
            sSql = sSql & " AND JT.idEquipo = ?"
            sSql = sSql & " AND JT.idJugador = JUG.idJugador"
            sSql = sSql & " ORDER BY Dorsal"
            registros = New DataTable
            Try
                adoAlineacionesPredefinidas = New OdbcDataAdapter(sSql, odbcMysql)
                adoAlineacionesPredefinidas.SelectCommand.Parameters.AddWithValue("idCompe", CodigoCompeticion)
                adoAlineacionesPredefinidas.SelectCommand.Parameters.AddWithValue("idEquipo", strEquipos(i).lCodEq)
                adoAlineacionesPredefinidas.Fill(registros)
                adoAlineacionesPredefinidas.Dispose()

            Catch excepcion As Exception

                WriteLog(excepcion.ToString)
                ' As in the preset loader, an error stops both teams and the officials from
                ' loading.
                Exit Sub
            End Try
            adoAlineacionesPredefinidas = Nothing
            For j = 0 To registros.Rows.Count - 1
                sValorCampo = Trim(registros.Rows(j).Item("Dorsal")).PadLeft(2, "0"c)
                sValorCampo = sValorCampo & " " & Trim(registros.Rows(j).Item("nbJugador"))

                Select Case DeporteElegido
                    Case 4, 104 'Balonmano
                        'EXCEPCION  BALONMANO  PORTEROS
                        If registros.Rows(j).Item("idDemarcacion") = "1" Then sValorCampo = sValorCampo & " (P)"
                End Select

                nId = registros.Rows(j).Item("idJugador")
                demarcacion = Trim(registros.Rows(j).Item("idDemarcacion"))
                LstEq(i).Items.Add(New ELista(sValorCampo, nId, demarcacion))
            Next
            registros = Nothing
            ' Nothing was checked after clearing, so this always shows 0 and saving stays blocked
            ' until the user ticks players.
            TxtCount(i).Text = CStr(LstEq(i).CheckedIndices.Count)
        Next

        strArbitros(4).lNid = GetEntrenadorMySql(strEquipos(0).lCodEq, strArbitros(4).sNombre)
        strArbitros(5).lNid = GetEntrenadorMySql(strEquipos(1).lCodEq, strArbitros(5).sNombre)
        For i = 0 To 5
            TxtArbitro(i).Text = strArbitros(i).sNombre
        Next
        TxtArbitro(6).Text = Estadio
    End Sub

    ''' <summary>
    ''' Reads the local competition file, which CargarPlantillas copied beforehand. Both teams are
    ''' taken from the same Jugadores/Jg node list and each is filtered by its team code.
    ''' </summary>
    Public Sub CargarJugadoresPlantillas()
        Dim nDimension As Short
        Dim n As Short
        Dim i As Short
        Dim j As Short
        Dim iPos As Short
        Dim sValorCampo As String
        Dim nId As Integer
        Dim nCod As Integer

        FicheroCmp = "CMP_" & String.Format("{0:00000}", CodigoCompeticion) & ".Xml"
        If My.Computer.FileSystem.FileExists(DiscoBase & "\Drasara\Directo\" & FicheroCmp) = True Then
            Try
                XmlFichero = New System.Xml.XmlDocument
                XmlFichero.XmlResolver = Nothing
                XmlFichero.Load(DiscoBase & "\Drasara\Directo\" & FicheroCmp)
            Catch excepcion As Exception
                WriteLog("El archivo: \Drasara\Directo\" & FicheroCmp & ", no esta bien formado")
                MsgBox(excepcion.ToString, MsgBoxStyle.Critical, Mensajes(14))
                Exit Sub
            End Try

            i = 0
            Do
                n = 0
                TxtCount(i).Text = ""
                LstEq(i).Items.Clear()

                ' The same full node list is selected on each pass, and only the CE comparison
                ' below separates the teams.
                xmlJugadores = XmlFichero.SelectNodes("*/Jugadores/Jg")
                nDimension = xmlJugadores.Count
                If nDimension > 0 Then iPos = xmlJugadores.Item(0).Attributes.Count
                If i = 0 Then
                    nCod = strEquipos(0).lCodEq
                Else
                    nCod = strEquipos(1).lCodEq
                End If
                For j = 0 To nDimension - 1
                    ' CInt of the CE attribute is compared with the team code. A player whose CE
                    ' matches neither team is skipped.
                    If CInt(Trim(xmlJugadores.Item(j).SelectSingleNode("@CE").Value)) = nCod Then
                        sValorCampo = Trim(xmlJugadores.Item(j).SelectSingleNode("@DO").Value).PadLeft(2, "0"c)
                        sValorCampo = sValorCampo & " " & Trim(xmlJugadores.Item(j).SelectSingleNode("@NB").Value)

                        Select Case DeporteElegido
                            Case 4, 104 'Balonmano
                                'EXCEPCION  BALONMANO  PORTEROS
                                If Trim(xmlJugadores.Item(j).SelectSingleNode("@DE").Value) = "1" Then sValorCampo = sValorCampo & " (P)"
                        End Select

                        ' The ID attribute is converted implicitly to Integer, just like NID in
                        ' the match file.
                        nId = Trim(xmlJugadores.Item(j).SelectSingleNode("@ID").Value)
                        LstEq(i).Items.Add(New ELista(sValorCampo, nId, ""))
                        n = n + 1
                    End If
                Next
                ' A team with no players only shows a message; the loop goes on to the other team.
                If n = 0 Then
                    MsgBox(Mensajes(20) & " " & strEquipos(i).Nombre, MsgBoxStyle.Critical, Mensajes(14))
                End If
                i = i + 1
            Loop While i <= 1
            ' Both references are cleared, so XmlFichero must be loaded again before the next use.
            xmlJugadores = Nothing
            XmlFichero = Nothing

            strArbitros(4).lNid = GetEntrenador(strEquipos(0).lCodEq, strArbitros(4).sNombre)
            strArbitros(5).lNid = GetEntrenador(strEquipos(1).lCodEq, strArbitros(5).sNombre)
            ' j is reused here to copy strArbitros slots 0-5 into the text boxes.
            j = 0
            Do
                TxtArbitro(j).Text = strArbitros(j).sNombre
                j = j + 1
            Loop While j <= 5
            TxtArbitro(6).Text = Estadio

        Else
            WriteLog("CargarJugadoresPlantillas, Error, no existe el archivo " & FicheroCmp)
            MsgBox(Mensajes(368) & " " & FicheroCmp, MsgBoxStyle.Critical, Mensajes(14))
        End If

    End Sub

End Class
