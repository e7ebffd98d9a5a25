' Builds ADO connection strings for several database back ends, opens two MySQL connections, and
' writes per-language commentary XML files from the Comentarios table, then copies or queues those
' files for sending. The MySQL connection string comes from an XML config file:
' Sacar_String_Conexion_XML may first refresh the local copy from the server drive, and
' Leer_String_Conexion_XML then parses it. GenerarXmlComentariosMySql opens the shared
' streamWriter, writes the wrapper elements and calls Xml_Pelicula_Comentarios_MySql, which needs
' that writer open. UltimoIdMysql links the generator to CheckIfComentarioNuevoEnMySql.
' bConexionMySql links that check to AbrirBaseMySql, which reopens a connection only while its
' flag is False.
Option Strict Off
Option Explicit On
Imports ADODB
Imports System.IO
Imports System.Xml

Module Modulos_Connection_String
    ''' <summary>
    ''' Maps a connection type code to a connection string and returns "" for any code not listed.
    ''' The path parts are joined with no separator added, so sDirectorioBD must carry its own
    ''' backslashes: "C:", "\Datos\", "Liga" gives "C:\Datos\Liga.mdb".
    ''' </summary>
    Public Function Sacar_String_Conexion(ByVal sUnidadDisco As String, ByVal sDirectorioBD As String, ByVal sNombreBD As String, ByVal iTipoConexion As Short) As String
        Dim Password As String

        Sacar_String_Conexion = ""
        Select Case iTipoConexion
            Case 1, 5 ' - ACCESS Jet.Oledb.4.0
                ' The password is read through Sacar_Password using the same file path that goes
                ' into Data Source.
                Password = Sacar_Password(sUnidadDisco & sDirectorioBD & sNombreBD & ".Mdb")
                Sacar_String_Conexion = "Provider = Microsoft.Jet.OLEDB.4.0; Persist Security Info= False; Data Source = " & sUnidadDisco & sDirectorioBD & sNombreBD & ".mdb; Jet OLEDB:Database Password = " & Password & ";"
            Case 2 ' - ACCESS Jet.Oledb.3.5
                Password = Sacar_Password(sUnidadDisco & sDirectorioBD & sNombreBD & ".Mdb")
                Sacar_String_Conexion = "Provider = Microsoft.Jet.OLEDB.3.5; Persist Security Info= False; Data Source = " & sUnidadDisco & sDirectorioBD & sNombreBD & ".mdb; Jet OLEDB:Database Password = " & Password & ";"
            Case 10 ' - ACCESS
                ' The ODBC driver form takes no password from Sacar_Password and always logs in as
                ' Admin with an empty password.
                Sacar_String_Conexion = "Driver={Microsoft Access Driver (*.mdb)};Dbq=" & sUnidadDisco & sDirectorioBD & sNombreBD & ".mdb; Uid=Admin;Pwd=;"
            Case 3 ' - SQL Server
                Dim StrServidor As String
                StrServidor = ""
                ' The server depends on the global work mode: mode 1 uses the local SQLEXPRESS
                ' instance and mode 2 uses the remote host. Each value ends in "; " so it can be
                ' joined directly to the Initial Catalog part.
                Select Case iModoTrabajo
                    Case 1
                        StrServidor = "(local)\SQLEXPRESS; "
                    Case 2
                        StrServidor = "dbserver2.example; "
                End Select
                Sacar_String_Conexion = "Provider=SQLOLEDB; Data Source=" & StrServidor & "Initial Catalog=" & sNombreBD & "; integrated security=SSPI; persist security info=True;"
            Case 4 ' - XML

                Sacar_String_Conexion = Sacar_String_Conexion_XML()
                ' The XML-stored string contains the fixed database name "optaesp_allsports", and
                ' the caller's database name is put in its place.
                Sacar_String_Conexion = Replace(Sacar_String_Conexion, "optaesp_allsports", sNombreBD)

        End Select
    End Function

    ''' <summary>
    ''' Returns the MySQL connection string from the config file, or "" when the file is missing or
    ''' cannot be parsed. Mode 1 reads the local file straight away. Mode 2 first tries to refresh
    ''' the local copy from the server drive.
    ''' </summary>
    Public Function Sacar_String_Conexion_XML() As String
        Dim StrServidorXml As String
        StrServidorXml = ""
        Select Case iModoTrabajo
            Case 1
                StrServidorXml = Leer_String_Conexion_XML()
                Return StrServidorXml
            Case 2
                ' The copy is skipped when there is no server drive, or when the server drive is
                ' the local disk (compared without regard to case). Without this check the file
                ' could be copied onto itself.
                If Unidad_Servidor <> "" And UCase(Unidad_Servidor) <> UCase(DiscoLocal) Then
                    If My.Computer.FileSystem.FileExists(Unidad_Servidor & "\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") Then
                        Try
                            ' A failed copy is ignored on purpose, so an older local copy, if
                            ' there is one, is still read below.
                            FileCopy(Unidad_Servidor & "\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
                        Catch ex1 As Exception
                        End Try
                    End If
                End If
                If My.Computer.FileSystem.FileExists("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") Then
                    Try
                        StrServidorXml = Leer_String_Conexion_XML()
                    Catch ex As Exception
                        ' Errors thrown while parsing, such as a DataBase node with no TIPO
                        ' attribute, leave the result as "". They are not passed on to the caller.
                        Exit Select
                    End Try
                    Return StrServidorXml
                End If
        End Select
        If Not My.Computer.FileSystem.FileExists("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml") Then
        End If
        Return StrServidorXml
    End Function

    ''' <summary>
    ''' Loads the config XML and returns the STRCONEXION attribute of the first DataBase node whose
    ''' TIPO is 4 and ACTIVA is "1". As a side effect it sets DataBaseSite from that node's USER
    ''' attribute. It returns "" if the file cannot be loaded or no node matches.
    ''' </summary>
    Public Function Leer_String_Conexion_XML() As String
        Dim xmldoc As New XmlDocument
        Dim sConectaxion As String
        Dim data As XmlNodeList
        Dim bEncontrado As Boolean
        Dim i As Short
        sConectaxion = ""
        Try
            xmldoc.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            Return sConectaxion
        End Try
        data = Nothing
        Select Case iModoTrabajo
            Case 1
                ' The work mode picks the section: mode 1 reads the local parameters and mode 2
                ' reads the server parameters.
                data = xmldoc.SelectNodes("Configuracion/ParametrosBBDD_Local/DataBase")
            Case 2
                data = xmldoc.SelectNodes("Configuracion/ParametrosBBDD_Servidor/DataBase")
        End Select

        For i = 0 To (data.Count - 1)
            ' CShort turns TIPO into a number, so values such as "04" also match. ACTIVA must be
            ' exactly "1".
            If (CShort(data.Item(i).SelectSingleNode("@TIPO").Value) = 4 AndAlso data.Item(i).SelectSingleNode("@ACTIVA").Value = "1") Then
                bEncontrado = False
                Select Case iModoTrabajo
                    Case 1
                        bEncontrado = True
                    Case 2
                        bEncontrado = True
                End Select
                If bEncontrado Then
                    DataBaseSite = data.Item(i).SelectSingleNode("@USER").Value
                    sConectaxion = data.Item(i).SelectSingleNode("@STRCONEXION").Value
                    data = Nothing
                    xmldoc = Nothing
                    Return sConectaxion
                End If
            End If
        Next i
        data = Nothing
        xmldoc = Nothing
        Return sConectaxion
    End Function

    ''' <summary>
    ''' Opens the main MySQL connection and a second, separate one (the TH pair). Each has its own
    ''' flag, and each is opened only while that flag is False. The function is called again on a
    ''' later cycle, so a failure only shows a message and leaves the flag False for the next try.
    ''' </summary>
    Public Sub AbrirBaseMySql()
        If bConexionMySql = False Then
            Try
                ' Any previous connection is closed first. If bdMySql is Nothing or already
                ' closed, the error is caught and the flag simply stays False.
                bdMySql.Close()
                bdADOMySql = Nothing
                bConexionMySql = False
            Catch Ex As Exception
                bConexionMySql = False
            End Try
            Try
                bdADOMySql = New ADOconnection
                ' Connection type 4 is the code that Sacar_String_Conexion maps to the XML-file
                ' connection string. The database name is that string's own placeholder, so the
                ' string is used unchanged.
                bdMySql = bdADOMySql.OpenDatabase("", "", "optaesp_allsports", 4)
                ' The flag becomes True only when OpenDatabase returns an object. A Nothing result
                ' is treated the same as a failure.
                If IsNothing(bdMySql) = False Then
                    bConexionMySql = True
                Else
                    bConexionMySql = False
                End If
            Catch Ex As Exception
                WriteLog("ERROR Abriendo BD. MySQL: " & Ex.ToString)
                MsgBox("ERROR Abriendo la Base de Datos MYSQL de Londres. NO SE PODRAN GENERAR ARCHIVOS EN ITALIANO PARA ELVITRA ITALIA. INTENTARA CONECTARSE DE NUEVO EN UNOS SEGUNDOS.", MsgBoxStyle.Critical, "ATENCION")
                bConexionMySql = False
            End Try
        End If
        If bConexionMySqlTH = False Then
            Try
                ' Unlike the main connection, the old TH connection is not closed before a new one
                ' is created.
                bdADOTH = New ADOconnection
                bdMySQLTH = bdADOTH.OpenDatabase("", "", "optaesp_allsports", 4)
                If IsNothing(bdMySQLTH) = False Then
                    bConexionMySqlTH = True
                Else
                    bConexionMySqlTH = False
                End If
            Catch Ex As Exception
                WriteLog("ERROR Abriendo BD. MySQL: " & Ex.ToString)
                MsgBox("ERROR Abriendo la Base de Datos MYSQL de Londres (bdADOTH). NO SE PODRAN GENERAR ARCHIVOS EN ITALIANO PARA ELVITRA ITALIA. INTENTARA CONECTARSE DE NUEVO EN UNOS SEGUNDOS.", MsgBoxStyle.Critical, "ATENCION")
                bConexionMySqlTH = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes the &lt;Peliculas&gt; block: one &lt;Prueba&gt; element per row of the in-memory
    ''' Pruebas table with IdPrb &gt; 0, in Orden order. Each holds that event's pending comments
    ''' (idEstado = 0) for the chosen language and matchday. After that it writes an &lt;AEs&gt;
    ''' list of the IDs of comments whose state is not 0. It writes to the shared streamWriter and
    ''' does not close it.
    ''' </summary>
    Public Sub Xml_Pelicula_Comentarios_MySql(ByVal indiceStrIdiomas As Short)

        Dim i As Short
        Dim j As Short
        Dim cLinea As String
        Dim k As Integer
        Dim cComentario As String
        Dim rPruebas() As DataRow
        Dim rs As ADODB.Recordset
        Dim rt As DataTable
        Dim sSQL, sOrden As String
        Dim szCodigoComentario, szPrioridad As String
        Dim bPruebaAbierta As Boolean

        '-- Comprobar si existen Pruebas con cronometros
        rt = DsBaseDatos.Tables("Pruebas")
        rs = Nothing
        streamWriter.WriteLine("<Peliculas>")

        sSQL = "SELECT * FROM Pruebas ORDER BY Orden"
        ' Only this filter and sOrden reach DataTable.Select. The SQL text assigned just above is
        ' overwritten before it is used.
        sSQL = "IdPrb > 0"
        sOrden = "Orden"
        Try
            rPruebas = rt.Select(sSQL, sOrden)
            For i = 0 To UBound(rPruebas)
                cLinea = "<Prueba IDPRB =" & Chr(34) & Trim(rPruebas(i).Item("PrbIdClf")) & Chr(34) & " >"
                streamWriter.WriteLine(cLinea)
                ' This flag records that a <Prueba> tag is open, so the error handler can close it
                ' and the XML stays well formed.
                bPruebaAbierta = True
                sSQL = "SELECT * FROM Comentarios"
                sSQL = sSQL & " WHERE idCompe = " & Trim(CodigoCompeticion)
                sSQL = sSQL & " AND idEstado = 0 "
                sSQL = sSQL & " AND idPruebaUnico = " & Trim(rPruebas(i).Item("PrbIdClf"))
                sSQL = sSQL & " AND idIdioma = " & strIdiomasNarracion(indiceStrIdiomas).sidIdioma
                sSQL = sSQL & " AND Jornada = " & szJornada
                sSQL = sSQL & " ORDER BY Vuelta, idCom"
                rs = New ADODB.Recordset
                ' Rows are ordered by lap and then by comment ID, so comments on the same lap keep
                ' the order they were entered.
                rs.Open(sSQL, bdMySql)

                Do While rs.EOF = False

                    ' nbCom may carry a code before "###", and the code may itself end in "@#@"
                    ' plus more text. For "3@#@x###Texto": k = 6, the prefix is "3@#@x", j = 2, so
                    ' Hch is "3" and CM is "Texto". Text with no "###" gets code "6" and is used
                    ' whole.
                    k = InStr(Trim(rs.Fields("nbCom").Value), "###")
                    If k Then
                        szPrioridad = Mid(Trim(rs.Fields("nbCom").Value), 1, k - 1)
                        j = InStr(szPrioridad, "@#@")
                        If j Then
                            szCodigoComentario = Mid(szPrioridad, 1, j - 1)
                        Else
                            szCodigoComentario = szPrioridad
                        End If
                        cComentario = Mid(Trim(rs.Fields("nbCom").Value), k + 3)
                    Else
                        szCodigoComentario = "6"
                        cComentario = Trim(rs.Fields("nbCom").Value)
                    End If

                    cLinea = "<Pelicula ID= " & Chr(34) & Trim(rs.Fields("idCom").Value) & Chr(34) & " "
                    'Si el Comentario tiene un Id Superior al Ultimo Existente, lo ultimo id es el Ultimo enviado
                    If UltimoIdMysql < rs.Fields("idCom").Value Then
                        UltimoIdMysql = CInt(rs.Fields("idCom").Value)
                    End If
                    ' Lap 9999 is written as VU "-1" with 0 laps remaining. Lap -1 is written as
                    ' "-01" with the full lap count Vueltas remaining. Any other lap gets
                    ' remaining = Vueltas - lap; for example, Vueltas 50 and lap 12 give VU "12"
                    ' and VUR "38".
                    If rs.Fields("Vuelta").Value = 9999 Then
                        cLinea = cLinea & "VU=" & Chr(34) & "-1" & Chr(34) & " "
                        cLinea = cLinea & "VUR=" & Chr(34) & "0" & Chr(34) & " "
                    ElseIf rs.Fields("Vuelta").Value = -1 Then
                        cLinea = cLinea & "VU=" & Chr(34) & String.Format("{0:00}", rs.Fields("Vuelta").Value) & Chr(34) & " "
                        cLinea = cLinea & "VUR=" & Chr(34) & String.Format("{0:00}", Vueltas) & Chr(34) & " "
                    Else
                        cLinea = cLinea & "VU=" & Chr(34) & String.Format("{0:00}", rs.Fields("Vuelta").Value) & Chr(34) & " "
                        ' Events whose PrbIdClf is 5 always get VUR "00", whatever the lap.
                        If rPruebas(i).Item("PrbIdClf") <> 5 Then
                            cLinea = cLinea & "VUR=" & Chr(34) & String.Format("{0:00}", Vueltas - rs.Fields("Vuelta").Value) & Chr(34) & " "
                        Else
                            cLinea = cLinea & "VUR=" & Chr(34) & "00" & Chr(34) & " "
                        End If
                    End If
                    ' SecurityElement.Escape replaces XML special characters, so free text cannot
                    ' break the attribute quoting.
                    cLinea = cLinea & "Hch=" & Chr(34) & System.Security.SecurityElement.Escape(szCodigoComentario) & Chr(34) & " "
                    ' The team, player and C1 to C5 attributes are always written, empty or as -1.
                    ' Every element therefore has the same attribute set.
                    cLinea = cLinea & "Eq=" & Chr(34) & Chr(34) & " "
                    cLinea = cLinea & "CE=" & Chr(34) & Trim("-1") & Chr(34) & " "
                    cLinea = cLinea & "Jg=" & Chr(34) & Chr(34) & " "
                    cLinea = cLinea & "NIDJg=" & Chr(34) & Trim("-1") & Chr(34) & " "
                    cLinea = cLinea & "C1=" & Chr(34) & Trim("-1") & Chr(34) & " "
                    cLinea = cLinea & "C2=" & Chr(34) & Trim("-1") & Chr(34) & " "
                    cLinea = cLinea & "C3=" & Chr(34) & Trim("-1") & Chr(34) & " "
                    cLinea = cLinea & "C4=" & Chr(34) & Trim("-1") & Chr(34) & " "
                    cLinea = cLinea & "C5=" & Chr(34) & Trim("-1") & Chr(34) & " "
                    cLinea = cLinea & "JA1=" & Chr(34) & Chr(34) & " "
                    cLinea = cLinea & "NIDJA1=" & Chr(34) & Trim("-1") & Chr(34) & " "
                    cLinea = cLinea & "EqA1=" & Chr(34) & Chr(34) & " "
                    cLinea = cLinea & "CEqA1=" & Chr(34) & Trim("-1") & Chr(34) & " "
                    cLinea = cLinea & "JA2=" & Chr(34) & Chr(34) & " "
                    cLinea = cLinea & "NIDJA2=" & Chr(34) & Trim("-1") & Chr(34) & " "
                    cLinea = cLinea & "EqA2=" & Chr(34) & Chr(34) & " "
                    cLinea = cLinea & "CEqA2=" & Chr(34) & Trim("-1") & Chr(34) & " "
                    cLinea = cLinea & "JA3=" & Chr(34) & Chr(34) & " "
                    cLinea = cLinea & "NIDJA3=" & Chr(34) & Trim("-1") & Chr(34) & " "
                    cLinea = cLinea & "EqA3=" & Chr(34) & Chr(34) & " "
                    cLinea = cLinea & "CEqA3=" & Chr(34) & Trim("-1") & Chr(34) & " "

                    cLinea = cLinea & "IDM=" & Chr(34) & Trim(Trim(strIdiomasNarracion(indiceStrIdiomas).sidIdioma)) & Chr(34) & " "
                    cLinea = cLinea & "IDPRB=" & Chr(34) & Trim(rs.Fields("idPruebaUnico").Value) & Chr(34) & " "


                    If Not IsDBNull(rs.Fields("nbCom").Value) Then
                        cLinea = cLinea & "CM=" & Chr(34) & System.Security.SecurityElement.Escape(cComentario) & Chr(34) & " "
                    Else
                        cLinea = cLinea & "CM=" & Chr(34) & Chr(34) & " "
                    End If
                    cLinea = cLinea & " />"

                    streamWriter.WriteLine(cLinea)
                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing
                cLinea = " </Prueba>"
                streamWriter.WriteLine(cLinea)
                bPruebaAbierta = False
            Next i
        Catch Ex2 As Exception
            WriteLog("Xml_Pelicula_Comentarios_MySql, err: " & Ex2.ToString)
            If Not rs Is Nothing Then
                Try
                    If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
                Catch
                End Try
                rs = Nothing
            End If
            If bPruebaAbierta Then
                streamWriter.WriteLine(" </Prueba>")
            End If
        End Try
        streamWriter.WriteLine("</Peliculas>")
        '----- ENVIAMOS LOS RESULTADOS CUANDO  ESTAN EN EL ESTADO -1 
        Try
            ' This query has no event filter, so every non-pending comment for the competition,
            ' matchday and language is listed.
            sSQL = "SELECT idCom FROM Comentarios"
            sSQL = sSQL & " WHERE idCompe = " & Trim(CodigoCompeticion)
            sSQL = sSQL & " AND Jornada = " & szJornada
            sSQL = sSQL & " AND idEstado <> 0"
            sSQL = sSQL & " AND idIdioma = " & strIdiomasNarracion(indiceStrIdiomas).sidIdioma
            sSQL = sSQL & " ORDER BY idCom"
            rs = New ADODB.Recordset
            rs.Open(sSQL, bdMySql)
            streamWriter.WriteLine("<AEs>")
            Do While rs.EOF = False

                cLinea = "<AE ID=" & Chr(34) & Trim(rs.Fields("idCom").Value) & Chr(34) & "></AE>"
                streamWriter.WriteLine(cLinea)
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing
            streamWriter.WriteLine("</AEs>")
        Catch Ex2 As Exception
            ' If the query fails, an empty <AEs></AEs> pair is still written, so the document
            ' keeps its shape.
            streamWriter.WriteLine("<AEs>")
            streamWriter.WriteLine("</AEs>")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the highest pending comment ID for the competition and matchday is greater
    ''' than UltimoIdMysql. Unlike the generator, this query does not filter by language. No rows or
    ''' a NULL maximum returns False.
    ''' </summary>
    Public Function CheckIfComentarioNuevoEnMySql() As Boolean
        Try
            CheckIfComentarioNuevoEnMySql = True
            Dim rs As ADODB.Recordset
            Dim sSQL As String
            sSQL = "SELECT MAX(idCom) FROM Comentarios"
            sSQL = sSQL & " WHERE idCompe = " & Trim(CodigoCompeticion)
            sSQL = sSQL & " AND Jornada = " & szJornada
            sSQL = sSQL & " AND idEstado = 0"
            rs = New ADODB.Recordset
            rs.Open(sSQL, bdMySql)
            If rs.EOF = False Then
                If IsDBNull(rs.Fields(0).Value) = False Then
                    If rs.Fields(0).Value > UltimoIdMysql Then
                        CheckIfComentarioNuevoEnMySql = True
                    Else
                        CheckIfComentarioNuevoEnMySql = False
                    End If
                Else
                    CheckIfComentarioNuevoEnMySql = False
                End If
            Else
                CheckIfComentarioNuevoEnMySql = False
            End If
            rs.Close()
            rs = Nothing
        Catch Ex1 As Exception
            MsgBox(Ex1.ToString, MsgBoxStyle.Critical, MensajesMotor(14))
            ' On error it returns True, so the caller will regenerate. It also clears
            ' bConexionMySql, which makes AbrirBaseMySql reopen the connection on its next call.
            CheckIfComentarioNuevoEnMySql = True
            bConexionMySql = False
        End Try
    End Function
    ''' <summary>
    ''' A DirectorioOnline that contains "REMOTO" (in any case) hands the file to
    ''' SalvarFicheroAEnviar. Any other non-empty value is treated as a folder and the file is
    ''' copied into it. An empty value does nothing.
    ''' </summary>
    Public Sub CopiarAOnlineFicheroComentarios(ByVal indiceStrIdiomas As Short)
        Dim RetornoEnvio As Integer
        Dim ErrorDescription As String
        Dim ex As Exception
        If InStr(UCase(DirectorioOnline), "REMOTO") > 0 Then
            ErrorDescription = ""
            RetornoEnvio = SalvarFicheroAEnviar(idTransmisor, strIdiomasNarracion(indiceStrIdiomas).Fichero, ErrorDescription)
            ' A non-zero return from SalvarFicheroAEnviar counts as a failed send, and
            ' ErrorDescription holds the reason it filled in.
            If RetornoEnvio <> 0 Then
                ErrorDescription = ("ERROR al guardar en Envios Remotos el archivo " & ArchivoXml & " en la base de datos (Envios_resultados, Envios_Ficheros). Error: " & ErrorDescription)
                MsgBox(ErrorDescription, MsgBoxStyle.Critical, "Atencion")
                sEnvios.NEnviosMal = sEnvios.NEnviosMal + 1
            Else
                sEnvios.NEnviosOK = sEnvios.NEnviosOK + 1
                ' The time is built as two-digit fields, so 9:05:03 is stored as "09:05:03".
                sEnvios.HoraUltimo = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
            End If
        Else
            If DirectorioOnline <> "" Then
                Try
                    ' The copy overwrites any existing file of the same name in the target folder.
                    ' A failed copy is logged and counted; it is not shown to the user.
                    My.Computer.FileSystem.CopyFile(strIdiomasNarracion(indiceStrIdiomas).Fichero, DirectorioOnline & "\" & strIdiomasNarracion(indiceStrIdiomas).ArchivoXml, True)
                    sEnvios.NumeroEnviosMySql = sEnvios.NumeroEnviosMySql + 1
                    sEnvios.HoraUltimo = String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) & ":" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
                Catch ex
                    sEnvios.NEnviosMal = sEnvios.NEnviosMal + 1
                    WriteLog(MensajesMotor(18) & ": " & strIdiomasNarracion(indiceStrIdiomas).Fichero & " --> " & DirectorioOnline & "\" & strIdiomasNarracion(indiceStrIdiomas).ArchivoXml & ". " & ex.ToString)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the language's file from scratch in UTF-8: the XML declaration, &lt;Partido&gt;,
    ''' the general data, then, only for languages with iTipo 2, the comment block. Creating the
    ''' shared streamWriter here is what lets both helpers write to it.
    ''' </summary>
    Public Sub GenerarXmlComentariosMySql(ByVal indiceStrIdiomas As Short)
        Try
            streamWriter = New StreamWriter(strIdiomasNarracion(indiceStrIdiomas).Fichero, False, System.Text.Encoding.UTF8)
            Dim cLinea As String = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>"
            streamWriter.WriteLine(cLinea)
            cLinea = "<Partido>"
            streamWriter.WriteLine(cLinea)
            Xml_Datos_Generales_Comentarios(indiceStrIdiomas)
            If strIdiomasNarracion(indiceStrIdiomas).iTipo = 2 Then
                Xml_Pelicula_Comentarios_MySql(indiceStrIdiomas)
            End If
            cLinea = "</Partido>"
            streamWriter.WriteLine(cLinea)
            streamWriter.Flush()
            streamWriter.Close()
            streamWriter = Nothing
        Catch ex As Exception
            ' On failure the writer is closed, so the file handle is not left locked for the next
            ' run.
            If Not streamWriter Is Nothing Then
                Try
                    streamWriter.Close()
                Catch
                End Try
                streamWriter = Nothing
            End If
            WriteLog("GenerarXmlComentariosMySql, err: " & ex.ToString)
            MsgBox("GenerarXmlComentariosMySql, err: " & ex.ToString,
            MsgBoxStyle.Critical, "Atención")
        End Try
    End Sub


    ''' <summary>
    ''' Returns the value of the column named by sDisco for a machine, or "" when there is no row or
    ''' the value is NULL. An ID of 0 or less means the lookup uses the name, compared in upper
    ''' case; otherwise it uses the ID.
    ''' </summary>
    Public Function GetDiscoFromMaquinaMySql(ByVal iIdMaquina As Integer, ByVal sMaquina As String, ByVal sDisco As String) As String
        Dim rs As ADODB.Recordset
        Dim sSQL As String
        Dim cmd As New ADODB.Command
        If iIdMaquina <= 0 Then
            sSQL = "SELECT " & sDisco & " FROM Maquinas WHERE UCASE(nbMaquina) = ?"
            cmd.Parameters.Append(cmd.CreateParameter("nbMaquina", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Trim(UCase(sMaquina))))
        Else
            sSQL = "SELECT " & sDisco & " FROM Maquinas WHERE idMaquina = " & Trim(iIdMaquina)
        End If
        cmd.ActiveConnection = bdMySql
        cmd.CommandText = sSQL
        rs = New ADODB.Recordset
        rs.Open(cmd)
        If rs.EOF = False Then
            If IsDBNull(rs.Fields(0).Value) = True Then
                GetDiscoFromMaquinaMySql = ""
            Else
                GetDiscoFromMaquinaMySql = Trim(rs.Fields(0).Value)
            End If
        Else
            GetDiscoFromMaquinaMySql = ""
        End If
        rs.Close()
        rs = Nothing
    End Function

    Public Function Sacar_Unidad_Servidor_MySql() As String
        Sacar_Unidad_Servidor_MySql = "c:"
    End Function
    ''' <summary>
    ''' Returns the given name if a Maquinas row matches it exactly. It returns "SinIdentificar" if
    ''' none does. Any error also returns the name unchanged.
    ''' </summary>
    Public Function CheckIfMaquinaDefinida(ByVal nbMaquina As String) As String
        CheckIfMaquinaDefinida = nbMaquina
        Try
            Dim rs As ADODB.Recordset
            Dim sSQL As String
            Dim cmd As New ADODB.Command
            sSQL = "SELECT * FROM Maquinas"
            sSQL = sSQL & " WHERE nbMaquina = ?"
            cmd.ActiveConnection = bdMySql
            cmd.CommandText = sSQL
            ' Adding "" turns a Nothing name into an empty string before it is bound to the
            ' parameter.
            cmd.Parameters.Append(cmd.CreateParameter("nbMaquina", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, nbMaquina & ""))
            rs = New ADODB.Recordset
            rs.Open(cmd)
            If rs.EOF Then
                CheckIfMaquinaDefinida = "SinIdentificar"
            End If
            rs.Close()
            rs = Nothing

        Catch Ex1 As Exception
        End Try
    End Function
    ''' <summary>
    ''' Fills the combo box with a first placeholder entry (ID -99999, drive "c:") and then one
    ''' entry per machine, sorted by name. sCond is added to the query as a raw WHERE clause.
    ''' </summary>
    Public Sub CargarMaquinasMySql(ByVal CbC As ComboBox, ByVal sCond As String)
        Dim rs As ADODB.Recordset
        Dim sSQL As String
        sSQL = "SELECT idMaquina, nbMaquina, DiscoDat FROM Maquinas"
        If sCond <> "" Then
            sSQL = sSQL & " WHERE " & sCond
        End If
        sSQL = sSQL & " ORDER BY nbMaquina"
        rs = New ADODB.Recordset
        rs.Open(sSQL, bdMySql)
        CbC.Items.Clear()
        CbC.Items.Add(New ELista("No selección", -99999, "c:"))
        Do While rs.EOF = False
            CbC.Items.Add(New ELista(Trim(rs.Fields("nbMaquina").Value), CInt(rs.Fields("idMaquina").Value), Trim(rs.Fields("DiscoDat").Value)))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Returns the path stored for a named directory. A missing row or a NULL path gives "".
    ''' </summary>
    Public Function GetDirectorioFuncionMySql(ByVal sDirectorio As String) As String
        '-- 16-9-2012
        Dim rs As ADODB.Recordset
        Dim sSQL As String
        Dim cmd As New ADODB.Command
        sSQL = "SELECT pathDirectorio FROM Directorios WHERE nbDirectorio = ?"
        cmd.ActiveConnection = bdMySql
        cmd.CommandText = sSQL
        cmd.Parameters.Append(cmd.CreateParameter("nbDirectorio", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, Trim(sDirectorio)))
        rs = New ADODB.Recordset
        rs.Open(cmd)
        If rs.EOF = False Then
            If IsDBNull(rs.Fields(0).Value) = True Then
                GetDirectorioFuncionMySql = ""
            Else
                GetDirectorioFuncionMySql = Trim(rs.Fields("pathDirectorio").Value)
            End If
        Else
            GetDirectorioFuncionMySql = ""
        End If
        rs.Close()
        rs = Nothing
    End Function

End Module
