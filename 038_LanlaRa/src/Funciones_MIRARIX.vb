' Helper routines for match import and setup, working over two module-level ADO connections,
' bdPartidoADO for the match database and bdMySQL_OPTAES for the shared MySQL one, both of which
' must be open before these routines run. XML files feed three paths: a drive-level config file
' yields a database password, a narration file fills the TextosPelicula table, and a match file's
' film entries are checked against that same table. ActualizarAlineacionEnJugadoresTemporadas
' copies team systems and player positions from the match tables into the season tables. The
' remaining functions look up machines, directories and servers in MySQL, either to fill combo
' boxes or to set the global StrServidorBDActivo.
Imports ADODB
Imports GsCrearPOL
Imports System.IO.Stream
Imports System.IO
Imports System.Data.SqlClient
Imports System.Xml

Module Funciones_MIRARIX

    ''' <summary>
    ''' Id given to the "No selección" entry that CargarMaquinasMySql puts first in its combo box,
    ''' so callers can tell it apart from a real idMaquina.
    ''' </summary>
    Public Const INDEX_NO_SELECCION = -99999

    Private stream As Stream

    Private streamWriter As StreamWriter

    Public Function Leer_Nombre_Usuario() As String
    Dim iPos As Short
    Dim nk2 As String

        nk2 = My.User.Name

        iPos = InStrRev(nk2, "\")
        If iPos Then
            Leer_Nombre_Usuario = Mid(nk2, iPos + 1)
        Else
            Leer_Nombre_Usuario = nk2
        End If

    End Function

    Public Function Leer_Nombre_Maquina() As String
        Try
            ' Any exception reading the machine name becomes an empty string, so callers never see
            ' an error from this function.
            Leer_Nombre_Maquina = My.Computer.Name
        Catch ex As Exception
            Leer_Nombre_Maquina = ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the password for the database file szBase, read from Drasara\Config\CFG_CLV.Xml on
    ''' the drive that szBase starts with. Returns "" when that file does not exist. A matched ITEM
    ''' or TIPO node that lacks one of the attributes read here makes SelectSingleNode return
    ''' Nothing, and the Value access then throws.
    ''' </summary>
    Public Function Sacar_Password(ByVal szBase As String) As String
        Dim iPos As Integer
        Dim iColor As Integer
        Dim szClave As String
        Dim wUnidad As String
        Dim szCadena As String
        Dim szFichero As String
        Dim szTipo As String
        Dim szCodigo As String
        Dim kk As Integer

        iPos = InStr(szBase, "\")
        If iPos Then
            wUnidad = Mid(szBase, 1, iPos - 1)
        Else
            wUnidad = "c:\"
        End If
        If wUnidad = "" Then wUnidad = "c:\"
        szClave = ""
        szTipo = -1             'Pongo directamente el tipo como Protuguesa, de momento el valor unico por defecto que se utiliza
        ' The file name is the part after the last backslash. Below, everything from ".MDB" on is
        ' cut off, matched case-insensitively. If ".MDB" is absent, szFichero falls back to the
        ' whole szBase, path included.
        iPos = InStrRev(szBase, "\")
        If iPos Then
            szFichero = Mid(szBase, iPos + 1)
        Else
            szFichero = szBase
        End If
        iPos = InStr(UCase(szFichero), ".MDB")
        If iPos Then
            szFichero = Mid(szFichero, 1, iPos - 1)
        Else
            szFichero = szBase
        End If
        szCadena = wUnidad & "\Drasara\Config\CFG_CLV.Xml"
        If Dir(szCadena) <> "" Then
            Dim ff As XmlDocument
            Dim cnt As XmlNodeList
            Dim mxCnt As Integer
            ff = New XmlDocument
            ff.Load(szCadena)
            cnt = ff.SelectNodes("GS/ITEMS/ITEM")
            mxCnt = cnt.Count
            ' The first ITEM whose NB equals the bare file name, compared case-insensitively,
            ' gives the type number in CLS. Exit For keeps that first match.
            For iPos = 0 To mxCnt - 1
                If UCase(szFichero) = UCase(Trim(cnt.Item(iPos).SelectSingleNode("@NB").Value)) Then
                    szTipo = CInt(Trim(cnt.Item(iPos).SelectSingleNode("@CLS").Value))
                    Exit For
                End If
            Next
            cnt = Nothing
            ' Still -1 means no exact name matched. A second search then keeps the first two
            ' characters and replaces each remaining one with "?", so "LIGA01" becomes "LI????".
            ' That pattern is compared to NB as plain text, not as a wildcard.
            If CDbl(szTipo) = -1 Then
                szCadena = Mid(szFichero, 1, 2)
                For iPos = 3 To Len(szFichero)
                    szCadena = szCadena & "?"
                Next
                szFichero = szCadena
                cnt = ff.SelectNodes("GS/ITEMS/ITEM")
                mxCnt = cnt.Count
                For iPos = 0 To mxCnt - 1
                    If UCase(szFichero) = UCase(Trim(cnt.Item(iPos).SelectSingleNode("@NB").Value)) Then
                        szTipo = CInt(Trim(cnt.Item(iPos).SelectSingleNode("@CLS").Value))
                        Exit For
                    End If
                Next
                cnt = Nothing
            End If
            ' There is no Exit For here, so if several TIPO nodes share the ID, the last one
            ' decides the password. If none matches, szClave stays "".
            cnt = ff.SelectNodes("GS/TIPOS/TIPO")
            mxCnt = cnt.Count
            For iPos = 0 To mxCnt - 1
                If CDbl(szTipo) = CInt(Trim(cnt.Item(iPos).SelectSingleNode("@ID").Value)) Then
                    szCadena = Trim(cnt.Item(iPos).SelectSingleNode("@PAR1").Value)
                    ' Two characters are dropped from each end of PAR1. The rest is read in groups
                    ' of six: the characters at offsets 1, 3 and 5 of each group are joined into a
                    ' decimal character code for Chr, and the characters at 2, 4 and 6 are
                    ' skipped. Each group therefore adds one character to the password.
                    szCadena = Mid(szCadena, 1, Len(szCadena) - 2)
                    szCadena = Mid(szCadena, 3)
                    szFichero = ""
                    For kk = 1 To Len(szCadena) Step 6
                        szCodigo = Mid(szCadena, kk, 1) & Mid(szCadena, kk + 2, 1) & Mid(szCadena, kk + 4, 1)
                        szFichero = szFichero & Chr(szCodigo)
                    Next
                    szClave = szFichero
                End If
            Next
            ff = Nothing
            cnt = Nothing
        Else
            szClave = ""
        End If
        Sacar_Password = szClave
    End Function


    Public Function AnadirBarraADirectorio(ByVal szDir As String) As String

        ' Adds a trailing backslash only when one is missing, so "C:\datos" and "C:\datos\" both
        ' give "C:\datos\". Mid is called with start Len(szDir), so an empty argument raises an
        ' ArgumentException.
        If Mid(szDir, Len(szDir), 1) <> "\" Then
            AnadirBarraADirectorio = szDir & "\"
        Else
            AnadirBarraADirectorio = szDir
        End If

    End Function

    Public Function ANSI_To_UTF8(sAnsi As String) As String

        'FORMATEA CARACTERES RAROS PARA SQL
        Dim sResu As String
        sResu = sAnsi
        ' No change of encoding happens here. The result is exactly FormatearCaracteresRaros
        ' applied to the input.
        sResu = FormatearCaracteresRaros(sResu)

        ANSI_To_UTF8 = sResu

    End Function


    Public Function FormatearCaracteresRaros(sTexto As String) As String

        'Comillas dobles(") Se reemplazarán con (&quot;)
        'Comillas simples (') Se reemplazarán con (&apos;)
        'Ampersand (&_) Se reemplazarán con (&amp;)
        'Menor que (<) Se reemplazarán con (&lt;)
        'Mayor que (>) Se reemplazarán con (&gt;)

        Dim sDest As String
        ' The "&" pass has to run first. Otherwise the "&" inside the "&lt;", "&gt;", "&apos;" and
        ' "&quot;" added later would be escaped again. For example, "Tom & 'Jo'" becomes "Tom
        ' &amp; &apos;Jo&apos;".
        Dim sSrc As String
        ' Each pass below uses the same pattern. It copies the text between oldPos and the next
        ' match, appends the entity, and moves past the match. After the loop it appends the tail.
        ' For "a<b", the "<" pass finds position 2, builds "a&lt;", sets oldPos to 3, then adds
        ' "b".
        Dim newPos As Short
        Dim oldPos As Short
        sDest = ""
        sSrc = sTexto
        oldPos = 1

        'REEMPLAZA EL CARACTER &
        newPos = InStr(sTexto, "&")
        Do While newPos
            sDest = sDest & Mid(sSrc, oldPos, newPos - oldPos) & "&amp;"
            oldPos = newPos + 1
            newPos = InStr(newPos + 1, sSrc, "&")
        Loop

        ' After the last match the rest of the string is appended. When there was no match at all,
        ' the whole input is copied unchanged.
        sDest = sDest & Mid(sSrc, oldPos)
        sSrc = sDest

        'REEMPLAZA EL CARACTER <
        sDest = ""
        oldPos = 1
        newPos = InStr(sSrc, "<")
        Do While newPos
            sDest = sDest & Mid(sSrc, oldPos, newPos - oldPos) & "&lt;"
            oldPos = newPos + 1
            newPos = InStr(newPos + 1, sSrc, "<")
        Loop
        sDest = sDest & Mid(sSrc, oldPos)
        sSrc = sDest

        'REEMPLAZA EL CARACTER >
        sDest = ""
        oldPos = 1
        newPos = InStr(sSrc, ">")
        Do While newPos
            sDest = sDest & Mid(sSrc, oldPos, newPos - oldPos) & "&gt;"
            oldPos = newPos + 1
            newPos = InStr(newPos + 1, sSrc, ">")
        Loop
        sDest = sDest & Mid(sSrc, oldPos)
        sSrc = sDest

        'REEMPLAZA EL CARACTER '
        sDest = ""
        oldPos = 1
        newPos = InStr(sSrc, "'")
        Do While newPos
            sDest = sDest & Mid(sSrc, oldPos, newPos - oldPos) & "&apos;"
            oldPos = newPos + 1
            newPos = InStr(newPos + 1, sSrc, "'")
        Loop
        sDest = sDest & Mid(sSrc, oldPos)
        sSrc = sDest

        'REEMPLAZA EL CARACTER "
        sDest = ""
        oldPos = 1
        newPos = InStr(sSrc, Chr(34))
        Do While newPos
            sDest = sDest & Mid(sSrc, oldPos, newPos - oldPos) & "&quot;"
            oldPos = newPos + 1
            newPos = InStr(newPos + 1, sSrc, Chr(34))
        Loop
        sDest = sDest & Mid(sSrc, oldPos)

        FormatearCaracteresRaros = sDest

    End Function

    Public Sub CargarTextosPelicula(ByVal szArchXml As String)

        Dim sSQL As String
        Dim rs As ADODB.Recordset
        Dim idTexto As String
        Dim txtTexto As String

        Try
            ' Rows are appended to TextosPelicula with one AddNew and Update per narration node.
            ' ListarPeliculaTexto later looks these rows up by ID.
            sSQL = "SELECT * FROM TextosPelicula"
            rs = New ADODB.Recordset
            rs.Open(sSQL, bdPartidoADO, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            Dim ff As XmlDocument
            Dim cnt As XmlNodeList
            Dim mxCnt As Integer
            Dim ii As Short

            ff = New XmlDocument
            ff.Load(szArchXml)
            ' Each child of Idiomas/Narracion must carry both ID and DES. A missing attribute
            ' throws, and the exception lands in the Catch while the rows already added stay in
            ' the table.
            cnt = ff.SelectNodes("Idiomas/Narracion/*")
            mxCnt = cnt.Count - 1
            For ii = 0 To mxCnt
                idTexto = Trim(cnt.Item(ii).SelectSingleNode("@ID").Value)
                txtTexto = Trim(cnt.Item(ii).SelectSingleNode("@DES").Value)
                rs.AddNew()
                rs("ID").Value = idTexto
                rs("Texto").Value = txtTexto
                rs.Update()
            Next
            rs.Close()
            rs = Nothing

        Catch ex As Exception

            ' Any failure, whether a missing file, bad XML, a missing attribute or an unreachable
            ' table, clears this global flag instead of propagating.
            bExisteTablaTextos = False

        End Try

    End Sub

    Public Sub ListarPeliculaTexto(ByVal szPOl As String)
        Try
            Dim iid As Short
            Dim p1, p2, p3, p5, pp As Integer
            Dim I1 As Integer
            Dim equ, txt, idp7 As String
            Dim mnt As String
            Dim pt1 As String
            Dim pt2 As String
            Dim pt3 As String
            Dim pt6 As String
            Dim pt7 As String

            Dim ff As XmlDocument
            Dim cnt As XmlNodeList
            Dim mxCnt As Short

            ff = New XmlDocument
            ff.Load(szPOl)
            ' Each child of Partido/Peliculas is read attribute by attribute. A node missing any
            ' of the attributes read below throws and ends the whole listing through the outer
            ' Catch.
            cnt = ff.SelectNodes("Partido/Peliculas/*")
            mxCnt = cnt.Count - 1
            For iid = 0 To mxCnt
                I1 = Trim(cnt.Item(iid).SelectSingleNode("@ID").Value)
                pp = Trim(cnt.Item(iid).SelectSingleNode("@Hch").Value)
                p1 = Trim(cnt.Item(iid).SelectSingleNode("@C1").Value)
                p2 = Trim(cnt.Item(iid).SelectSingleNode("@C2").Value)
                p3 = Trim(cnt.Item(iid).SelectSingleNode("@C3").Value)
                p5 = Trim(cnt.Item(iid).SelectSingleNode("@C5").Value)
                pt1 = Trim(cnt.Item(iid).SelectSingleNode("@Jg").Value)
                equ = Trim(cnt.Item(iid).SelectSingleNode("@Eq").Value)
                pt2 = Trim(cnt.Item(iid).SelectSingleNode("@JA1").Value)
                pt3 = Trim(cnt.Item(iid).SelectSingleNode("@JA2").Value)
                pt6 = Trim(cnt.Item(iid).SelectSingleNode("@Prt").Value)
                mnt = Trim(cnt.Item(iid).SelectSingleNode("@Mn").Value)
                pt7 = Trim(cnt.Item(iid).SelectSingleNode("@Sg").Value)

                'Comprobar codigo pl4
                idp7 = String.Format("{0:00}", pp) & String.Format("{0:00}", p1) & String.Format("{0:00}", p2) & String.Format("{0:00}", p3) & String.Format("{0:00}", p5)
                ' The lookup key is Hch, C1, C2, C3 and C5, each padded to two digits. For example
                ' Hch=5, C1=12, C2=0, C3=3, C5=1 gives "0512000301", which is then matched against
                ' TextosPelicula.ID.
                txt = ""
                Dim rs As ADODB.Recordset
                Dim sSQL As String
                sSQL = "SELECT * FROM TextosPelicula WHERE ID='" & idp7 & "'"
                rs = New ADODB.Recordset
                rs.Open(sSQL, bdPartidoADO)
                If Not rs.EOF Then
                    txt = Trim(rs("Texto").Value)
                Else
                    ' A missing text is reported only near the end of the list. With 50 nodes,
                    ' iid+10 > 50 holds for indices 41 to 49, so only those nine entries can
                    ' trigger the mail, and earlier gaps pass silently.
                    If iid + 10 > cnt.Count Then
                        txt = ""
                        EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Frase vacia en la narracion, id =" & idp7 & " idPel =" & Trim(I1))
                    End If
                End If
                rs.Close()
                rs = Nothing

            Next
            ff = Nothing
        Catch Exception As Exception
            ' Any exception, including a bad XML attribute or a failed query, is mailed with its
            ' full text to the debugging address sender instead of being rethrown.
            EnviarcorreoElvitraDepuracion("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: ListarPeliculaTexto: " & Exception.ToString)
        End Try
    End Sub

    Public Sub ActualizarAlineacionEnJugadoresTemporadas()

        Dim sSQL As String
        Dim rs As ADODB.Recordset
        Dim rs1 As ADODB.Recordset
        Dim iCod_Competicion As Integer

        Try

            ' The competition code comes from the first DatosGenerales row. Without that row
            ' nothing can be matched in the season tables, so the routine exits before touching
            ' anything.
            sSQL = "SELECT CodCompeticion, idTemp" & _
                  " FROM DatosGenerales"

            rs = New ADODB.Recordset
            rs.Open(sSQL, bdPartidoADO, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then
                iCod_Competicion = rs("CodCompeticion").Value
                rs.Close()
            Else
                rs.Close()
                rs = Nothing
                Exit Sub
            End If

            'EQUIPOS
            Try
                ' First stage, once for each team in the match: write the team's system to
                ' EquiposTemporadas, then reset idPuesto and idPosicion to 0 for all of that
                ' team's players. An error here is logged and mailed, but the second stage still
                ' runs.
                sSQL = "SELECT Sis, NIDEquipo" & _
                      " FROM EquiposPel"
                rs = New ADODB.Recordset
                rs.Open(sSQL, bdPartidoADO, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                Do While Not rs.EOF
                    sSQL = "SELECT * FROM EquiposTemporadas WHERE "
                    sSQL = sSQL & " idCompe = " & Trim(iCod_Competicion)
                    sSQL = sSQL & " AND idEquipo = " & Trim(rs("NIDEquipo").Value)
                    rs1 = New ADODB.Recordset
                    rs1.Open(sSQL, bdMySQL_OPTAES, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    ' Only the first matching EquiposTemporadas row is updated. A team with no row
                    ' for this competition is skipped.
                    If Not rs1.EOF Then
                        rs1("idSistema").Value = rs("Sis").Value
                        rs1.Update()
                    End If
                    rs1.Close()
                    rs1 = Nothing


                    sSQL = "SELECT * FROM JugadoresTemporadas WHERE "
                    sSQL = sSQL & " idCompe = " & Trim(iCod_Competicion)
                    sSQL = sSQL & " AND idEquipo = " & Trim(rs("NIDEquipo").Value)

                    rs1 = New ADODB.Recordset
                    rs1.Open(sSQL, bdMySQL_OPTAES, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    Do While Not rs1.EOF
                        rs1("idPuesto").Value = 0
                        rs1("idPosicion").Value = 0
                        rs1.Update()
                        rs1.MoveNext()
                    Loop
                    rs1.Close()
                    rs1 = Nothing

                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing
            Catch ex As Exception
                WriteLogPartido(FicheroLogPartido, "Error ActualizarAlineacionEnJugadoresTemporadas: " & ex.ToString, 1)
                EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: ActualizarAlineacionEnJugadoresTemporadass: " & ex.ToString)
            End Try


            ' Second stage: each lineup row updates its player's season row. Because the reset ran
            ' first, players absent from AlineacionPel keep puesto and posicion 0.
            sSQL = "SELECT CodigoEquipo, NIDJugador, CodPuesto, PSis" & _
                  " FROM AlineacionPel"
            rs = New ADODB.Recordset
            rs.Open(sSQL, bdPartidoADO, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not rs.EOF

                sSQL = "SELECT * FROM JugadoresTemporadas WHERE "
                sSQL = sSQL & " idCompe = " & Trim(iCod_Competicion)
                sSQL = sSQL & " AND idEquipo = " & Trim(rs("CodigoEquipo").Value)
                sSQL = sSQL & " AND idJugador = " & Trim(rs("NIDJugador").Value)
                rs1 = New ADODB.Recordset
                rs1.Open(sSQL, bdMySQL_OPTAES, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not rs1.EOF Then
                    rs1("idPosicion").Value = rs("PSis").Value
                    Dim iCodPuesto As Object = rs("CodPuesto").Value
                    ' CodPuesto 1 or 3 sets idPuesto 1 and keeps the PSis position. Any other
                    ' code, including Null, sets idPuesto 10 and overwrites the position with 0.
                    Select Case iCodPuesto
                        Case 1, 3
                            rs1("idPuesto").Value = 1
                        Case Else
                            rs1("idPuesto").Value = 10
                            rs1("idPosicion").Value = 0
                    End Select
                    rs1.Update()
                End If
                rs1.Close()
                rs1 = Nothing

                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing


        Catch Exception As Exception
            WriteLogPartido(FicheroLogPartido, "Error ActualizarAlineacionEnJugadoresTemporadas: " & Exception.ToString, 1)
            EnviarcorreoElvitraEs("", "Error importando partido " & Globales.strF24.PartidoActivo, "Error: ActualizarAlineacionEnJugadoresTemporadass: " & Exception.ToString)
        End Try

    End Sub

    Public Function Sacar_Unidad_ServidorMySql(ByVal bdMySQLTmp As ADODB.Connection) As String
        'Unidad donde se encuentra la estructura de directorios del parque
        ' Always returns "C:". The connection argument is not read.
        Return "C:"
    End Function

    Public Sub CargarMaquinasMySql(ByVal CbC As ComboBox, ByVal sCond As String)


        Dim sSQL As String
        sSQL = "SELECT idMaquina, nbMaquina, DiscoDat" & _
               " FROM Maquinas"
        ' sCond is pasted as a raw WHERE clause. An empty string lists every machine.
        If Not sCond = "" Then
            sSQL = sSQL & " WHERE " & sCond
        End If
        sSQL = sSQL & " ORDER BY nbMaquina"
        Dim rs As ADODB.Recordset
        rs = New ADODB.Recordset
        rs.Open(sSQL, bdMySQL_OPTAES)
        ' The combo box is cleared and always starts with the "No selección" entry, which has
        ' drive "c:". Real machines follow, sorted by name, each item carrying its name, idMaquina
        ' and DiscoDat.
        CbC.Items.Clear()
        CbC.Items.Add(New ELista("No selección", INDEX_NO_SELECCION, "c:"))
        Do While Not rs.EOF
            CbC.Items.Add(New ELista(Trim(rs("nbMaquina").Value), rs("idMaquina").Value, Trim(rs("DiscoDat").Value)))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

    End Sub


    Public Function GetDirectorioFuncionMySql(ByVal sDirectorio As String) As String
        Dim rs As ADODB.Recordset
        Dim cad As String
        cad = "SELECT pathDirectorio FROM Directorios WHERE nbDirectorio = ?"
        Err.Clear()
        'Creamos el Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = bdMySQL_OPTAES
        cmd.CommandText = cad
        ' The declared parameter size is the trimmed length, with 1 as the minimum, so an empty
        ' name still gives a usable adVarChar parameter.
        cmd.Parameters.Append(cmd.CreateParameter("nbDirectorio", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(Trim(sDirectorio))), Trim(sDirectorio)))
        rs = cmd.Execute()
        ' Only the first matching row is read. Both "no row" and a NULL pathDirectorio return "".
        If Not rs.EOF Then
            If IsDBNull(rs(0).Value) Then
                GetDirectorioFuncionMySql = ""
            Else
                GetDirectorioFuncionMySql = Trim(rs("pathDirectorio").Value)
            End If
        Else
            GetDirectorioFuncionMySql = ""
        End If
        rs.Close()
        rs = Nothing
    End Function

    Public Function Sacar_Unidad_Servidor_MySql() As String
        Dim rs As ADODB.Recordset
        Dim wUnidadServidor As String         'Unidad donde se encuentra la estructura de directorios del parque
        Dim cad As String

        wUnidadServidor = "c:"
        ' The DiscoDat of the first machine flagged Servidor = 1 is returned. If no machine has
        ' that flag, the default "c:" is kept.
        cad = "SELECT * FROM Maquinas WHERE Servidor = 1"

        'Creamos el Recordset
        rs = New ADODB.Recordset
        rs.Open(cad, bdMySQL_OPTAES)
        If Not rs.EOF Then
            wUnidadServidor = Trim(rs("DiscoDat").Value)
        End If

        rs.Close()
        rs = Nothing

        Sacar_Unidad_Servidor_MySql = wUnidadServidor
    End Function

    Public Sub GetDatosServidorbdMySQL_OPTAES(ByVal idSer As Short)

        Dim rs As ADODB.Recordset = Nothing
        Dim sSQL As String

        sSQL = "SELECT * FROM ServidorMySql"
        If idSer = Nothing Then
            sSQL = "SELECT * FROM ServidorMySql ORDER BY idServidor"
        Else
            sSQL = "SELECT * FROM ServidorMySql WHERE idServidor = " & Trim(idSer)
        End If

        rs = New ADODB.Recordset
        rs.Open(sSQL, bdMySQL_OPTAES)
        ' Only the first row is copied into the global StrServidorBDActivo. When no row matches,
        ' the previous values stay in place.
        If Not rs.EOF Then
            StrServidorBDActivo.idServidor = rs("idServidor").Value
            StrServidorBDActivo.host = Trim(rs("host").Value)
            StrServidorBDActivo.user = Trim(rs("user").Value)
            StrServidorBDActivo.database = Trim(rs("database").Value)
            StrServidorBDActivo.password = Trim(rs("password").Value)
            StrServidorBDActivo.port = Trim(rs("port").Value)
        End If
        rs.Close()
        rs = Nothing

    End Sub


    Public Sub CargarServidoresMysql(ByVal CbCombo As ComboBox)

        Dim rs As ADODB.Recordset = Nothing
        Dim sSQL As String

        ' Items are appended without clearing the combo box first. Each one is labelled "host
        ' (database)" and carries idServidor, with an empty third value.
        sSQL = "SELECT * FROM ServidorMySql ORDER BY idServidor"

        rs = New ADODB.Recordset
        rs.Open(sSQL, bdMySQL_OPTAES)
        Do While Not rs.EOF
            Dim szItemName As String = Trim(rs("host").Value) & " (" & Trim(rs("database").Value) & ")"
            CbCombo.Items.Add(New ELista(szItemName, rs("idServidor").Value, ""))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

    End Sub

    Public Function GetDiscoFromMaquinaMySql(ByVal iIdMaquina As Integer, ByVal sMaquina As String, ByVal sDisco As String) As String
        Dim rs As ADODB.Recordset
        Dim cad As String
        Dim cmd As New ADODB.Command
        ' sDisco is the name of the column to return. An id of 0 or less switches to a
        ' case-insensitive lookup by machine name, which compares the uppercased, trimmed name
        ' parameter against UCASE(nbMaquina). A positive id looks the machine up directly.
        If iIdMaquina <= 0 Then
            cad = "SELECT " & sDisco & " FROM Maquinas WHERE UCASE(nbMaquina) = ?"
            cmd.Parameters.Append(cmd.CreateParameter("nbMaquina", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(Trim(UCase(sMaquina)))), Trim(UCase(sMaquina))))
        Else
            cad = "SELECT " & sDisco & " FROM Maquinas WHERE idMaquina = " & Trim(iIdMaquina)
        End If

        'Creamos el Recordset
        cmd.ActiveConnection = bdMySQL_OPTAES
        cmd.CommandText = cad
        rs = cmd.Execute()
        ' The first column of the first row is returned trimmed. A missing machine or a NULL value
        ' gives "".
        If Not rs.EOF Then
            If IsDBNull(rs(0).Value) Then
                GetDiscoFromMaquinaMySql = ""
            Else
                GetDiscoFromMaquinaMySql = Trim(rs(0).Value)
            End If
        Else
            GetDiscoFromMaquinaMySql = ""
        End If
        rs.Close()
        rs = Nothing
    End Function

End Module
