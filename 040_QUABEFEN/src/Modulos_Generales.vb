' Sets up per-day logging and reads a competition's general settings over ODBC.
' ComprobarSiCambioDeLog picks the day's file through GetnbFicheroLog, which builds its folders
' with the two-argument CrearDirectoriosNecesarios. It then stores the path in FicheroLogGeneral,
' which WriteLog appends to, so it must run before WriteLog has a target.
' ObtenerDatosGeneralesCompeticion reads Datos_Param.idCompe and fills strCompe and strClf from
' the first matching Competiciones row.
Imports System.Data.Odbc

Module Modulos_Generales

    ''' <summary>
    ''' Resets each of these Datos_Param fields to -1.
    ''' </summary>
    Public Sub InicializarParametrosIniciales()
        Datos_Param.iXmlUnico = -1
        Datos_Param.iXml = -1
        Datos_Param.iJorFin = -1
        Datos_Param.iJorIni = -1
        Datos_Param.iCodFase = -1
        Datos_Param.idCompe = -1
        Datos_Param.iClfFin = -1
    End Sub

    ''' <summary>
    ''' Returns 0 on success. It returns 2001, with the reason in szMensaje, when the query fails,
    ''' when no row matches, or when reading a row throws.
    ''' </summary>
    Public Function ObtenerDatosGeneralesCompeticion(ByRef szMensaje As String) As Short

        Dim objDts As New DataSet
        Dim szSQL As String
        Dim daDatos As New DataTable

        Try
            ObtenerDatosGeneralesCompeticion = 0

            'Datos generales de la competición
            szSQL = " SELECT idCompeUnico, Temporada, nbCompe, idDeporte, idTipoCompe, idTipoEquipo, Division, PuntosGanar, PuntosPerder, PuntosEmpatar, Njornadas, idTipoClasificacion " & _
                    "FROM Competiciones WHERE"
            ' The id is joined into the SQL text as trimmed text, not passed as a parameter.
            szSQL = szSQL & " idCompe = " & Trim(Datos_Param.idCompe)

            Dim odAdaptador As New OdbcDataAdapter(szSQL, DatosGenerales.odbcMySQL)

            Try
                odAdaptador.Fill(daDatos)
            Catch ex As Exception
                WriteLog(ex.ToString)
                ' A failed query is logged, and the function returns 2001 with the error in szMensaje.
                szMensaje = "ERROR: " & ex.ToString
                ObtenerDatosGeneralesCompeticion = 2001
                Exit Function
            End Try

            ' Only the first row is read, even if the query returns more than one.
            If daDatos.Rows.Count > 0 Then
                strCompe.idCompe = Datos_Param.idCompe
                strCompe.idCompeUnico = daDatos.Rows(0).Item("idCompeUnico")
                strCompe.Temporada = daDatos.Rows(0).Item("Temporada")
                strCompe.nbCompe = Trim(daDatos.Rows(0).Item("nbCompe"))
                strCompe.idDeporte = daDatos.Rows(0).Item("idDeporte")
                strCompe.idTipoCompe = daDatos.Rows(0).Item("idTipoCompe")
                strCompe.idTipoEquipo = daDatos.Rows(0).Item("idTipoEquipo")
                strCompe.Division = daDatos.Rows(0).Item("Division")

                strClf.pGanar = daDatos.Rows(0).Item("PuntosGanar")
                strClf.pPerder = daDatos.Rows(0).Item("PuntosPerder")
                strClf.pEmpatar = daDatos.Rows(0).Item("PuntosEmpatar")
                strClf.nJornadas = daDatos.Rows(0).Item("Njornadas")

                ' Order matters: 10000 and above must be tested first, since it also exceeds 1000.
                ' 1000 and below means automatic. A value from 1001 to 9999 is manual with 1000
                ' taken off, e.g. 1003 gives type 3. 10000 and above loads Elvitra data with type -1.
                If daDatos.Rows(0).Item("idTipoClasificacion") >= 10000 Then
                    'Clasificacion manual incluyendo datos de elvitra
                    strClf.bCargarElvitra = True
                    strClf.iTipoClf = -1
                    strClf.bManual = False
                ElseIf daDatos.Rows(0).Item("idTipoClasificacion") > 1000 Then
                    'Clasificacion manual
                    strClf.bCargarElvitra = False
                    strClf.iTipoClf = daDatos.Rows(0).Item("idTipoClasificacion") - 1000
                    strClf.bManual = True
                Else
                    'Clasificacion automática
                    strClf.bCargarElvitra = False
                    strClf.iTipoClf = daDatos.Rows(0).Item("idTipoClasificacion")
                    strClf.bManual = False
                End If

                ' The outer Catch handles any exception here, such as a failed conversion of a
                ' column value, and also returns 2001.
                ObtenerDatosGeneralesCompeticion = 0
            Else
                szMensaje = "No existe la competicción: " & Trim(Datos_Param.idCompe) & " en la base de datos general"
                ObtenerDatosGeneralesCompeticion = 2001
            End If

        Catch ex As Exception
            szMensaje = "ERROR: " & ex.ToString
            WriteLog(szMensaje)
            ObtenerDatosGeneralesCompeticion = 2001
        End Try

    End Function

    ''' <summary>
    ''' Each call opens the file with number 1 in append mode, writes one line prefixed by the time
    ''' of day, then closes it. Any error, such as an unset FicheroLogGeneral, is swallowed, so
    ''' logging never stops the caller.
    ''' </summary>
    Public Sub WriteLog(ByVal Texto As String)
        Try

            Dim szPuntero As Object

            szPuntero = TimeOfDay

            FileOpen(1, FicheroLogGeneral, OpenMode.Append)
            PrintLine(1, Trim(szPuntero) & " " & Texto)
            FileClose(1)

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' The part before the first ":" or "\\" is kept as the root. A ":" match overrides a "\\"
    ''' match. For "d:\a\b", the root is "d:" and the remainder "a\b" creates "d:\a" and then
    ''' "d:\a\b" in turn.
    ''' </summary>
    Public Sub CrearDirectoriosNecesarios(ByVal path As String)
        Dim i As Short
        Dim string1 As String


        Dim str, vDirectorios() As String
        Dim szDir As String
        Dim pos As Short

        szDir = ""
        str = ""

        pos = InStr(path, "\\")

        If pos <> 0 Then
            str = Mid(path, 1, pos)
            ' Skips the second backslash. For "\\srv\x", the root is "\" and each built path is
            ' "\\srv", then "\\srv\x".
            szDir = Mid(path, pos + 2)
        End If

        pos = InStr(path, ":")

        If pos <> 0 Then
            str = Mid(path, 1, pos)
            szDir = Mid(path, pos + 2)
        End If

        vDirectorios = Split(szDir, "\")
        string1 = str

        For i = 0 To UBound(vDirectorios)
            string1 = string1 & "\" & vDirectorios(i)
            ' A folder that cannot be created is logged, and the loop still tries the deeper
            ' levels.
            Try
                If My.Computer.FileSystem.DirectoryExists(string1) = False Then
                    My.Computer.FileSystem.CreateDirectory(string1)
                End If

            Catch ex As Exception
                WriteLog("Error, no se ha podido crear el directorio: " & string1 & ", Err: " & ex.ToString)
            End Try
        Next
    End Sub
    Public Function GetnbFicheroLog() As String

        ' The date is built as four-digit year, two-digit month and two-digit day, so month 3
        ' becomes "03". This makes one folder per day.
        Dim Hoy As String = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)

        Dim Directorio As String = "\drasara\log\" & Hoy

        ' The leading "\" gives an empty first piece, which the two-argument overload skips.
        CrearDirectoriosNecesarios("c:", Directorio)

        Directorio = "c:\drasara\log\" & Hoy & "\GarriTor_32.log"

        Return Directorio

    End Function
    ''' <summary>
    ''' Returns True only when the day's file does not exist yet. The header line written then
    ''' creates that file, so later calls the same day return False.
    ''' </summary>
    Public Function ComprobarSiCambioDeLog() As Boolean

        Try
            ComprobarSiCambioDeLog = False
            Dim nbFichero As String = GetnbFicheroLog()

            'se mira si cambiamos de fichero para crear un log por dia
            FicheroLogGeneral = nbFichero
            If My.Computer.FileSystem.FileExists(nbFichero) = False Then
                ComprobarSiCambioDeLog = True
                WriteLog("**********  " & My.Computer.Name & "  *************   Version = " + version)
            End If
        Catch ex As Exception
            ComprobarSiCambioDeLog = False
        End Try
    End Function
    ''' <summary>
    ''' Walks the pieces of szDir under sDiscoBase. For "c:" and "\drasara\log", it checks
    ''' "c:\drasara" and then "c:\drasara\log". Blank pieces from doubled or leading backslashes are
    ''' skipped.
    ''' </summary>
    Public Sub CrearDirectoriosNecesarios(ByVal sDiscoBase As String, ByVal szDir As String)

        'Rutina que comprueba que exista toda la estructura de directorios que se pasa,
        'en el caso de que falte algún directorio en la estructura, se crea


        Try

            Dim sDirectorios() As String
            Dim iCont As Short
            Dim sRuta As String

            sDirectorios = Split(szDir, "\")

            ' Adds a trailing backslash only when one is missing, so both "c:" and "c:\" give
            ' "c:\".
            If Mid(sDiscoBase, Len(sDiscoBase), 1) <> "\" Then sRuta = sDiscoBase & "\" Else sRuta = sDiscoBase

            For iCont = 0 To sDirectorios.Length - 1

                If Trim(sDirectorios(iCont)) <> "" Then
                    sRuta = sRuta + sDirectorios(iCont)

                    If My.Computer.FileSystem.DirectoryExists(sRuta) = False Then
                        Try
                            ' A failed create is ignored here, and the next level is still
                            ' attempted under it.
                            My.Computer.FileSystem.CreateDirectory(sRuta)
                        Catch ex As Exception
                        End Try
                        sRuta = sRuta & "\"
                    Else
                        sRuta = sRuta & "\"
                    End If
                End If

            Next

        Catch ex As Exception
            WriteLog("CrearDirectoriosNecesarios, ERR: " & ex.ToString)
        End Try


    End Sub

End Module
