' Shared helpers for a run: they reset the parameter indexes, load one competition row into
' strCompe and strClf, create directory trees and append lines to the general log file.
' ObtenerDatosGeneralesCompeticion reads Datos_Param.idCompe, which InicializarParametrosIniciales
' sets to -1, so the id must be assigned between the two calls. Failures in the load and in the
' one-argument directory builder are written through WriteLog, and the load reports them to its
' caller as code 2001 with text in szMensaje.
Imports System.IO


Module Modulos_Generales


    ''' <summary>
    ''' Sets each listed Datos_Param field to -1, the value used to mean "not given".
    ''' </summary>
    Sub InicializarParametrosIniciales()

        Datos_Param.iXmlUnico = -1
        Datos_param.iXml = -1
        Datos_param.iJorFin = -1
        Datos_param.iJorIni = -1
        Datos_param.iCodFase = -1
        Datos_param.idCompe = -1
        Datos_param.iClfFin = -1

    End Sub

    ''' <summary>
    ''' Returns 0 when the row is found and copied, and 2001 when no row matches or any exception is
    ''' raised; szMensaje is only written on those failures. The id is concatenated into the SQL
    ''' text as a trimmed value.
    ''' </summary>
    Function ObtenerDatosGeneralesCompeticion(ByRef szMensaje As String) As Short

        Dim rsAux As New ADODB.Recordset

        Try

            ObtenerDatosGeneralesCompeticion = 0

            Dim sSQL As String
            sSQL = " SELECT * FROM Competiciones WHERE"
            sSQL = sSQL & " idCompe = " & Trim(Datos_Param.idCompe)
            '----------------------------------------------------------
            '----------------------------------------------------------

            rsAux.Open(sSQL, bdMySQL)
            '----------------------------COMPROBAR SI EXISTE----------
            If rsAux.EOF = False Then

                ' The id is taken from the parameters, not from the row, and the two are equal
                ' because the query filtered on it.
                strCompe.idCompe = Datos_Param.idCompe
                strCompe.idCompeUnico = rsAux.Fields("idCompeUnico").Value
                strCompe.Temporada = rsAux.Fields("Temporada").Value
                strCompe.nbCompe = Trim(rsAux.Fields("nbCompe").Value)
                strCompe.idDeporte = rsAux.Fields("idDeporte").Value
                strCompe.idTipoCompe = rsAux.Fields("idTipoCompe").Value
                strCompe.idTipoEquipo = rsAux.Fields("idTipoEquipo").Value
                strCompe.Division = rsAux.Fields("Division").Value
                '---------------------------------------------------
                strClf.pGanar = rsAux.Fields("PuntosGanar").Value
                strClf.pPerder = rsAux.Fields("PuntosPerder").Value
                strClf.pEmpatar = rsAux.Fields("PuntosEmpatar").Value
                strClf.nJornadas = rsAux.Fields("Njornadas").Value

                ' idTipoClasificacion is split into three ranges. At 10000 or more, bCargarElvitra is
                ' set and iTipoClf is -1. From 1001 to 9999, the type is manual and 1000 is
                ' subtracted, so 1003 gives iTipoClf 3. At 1000 or less, the value is used as is
                ' and is not manual.
                If rsAux.Fields("idTipoClasificacion").Value >= 10000 Then
                    strClf.bCargarElvitra = True
                    strClf.iTipoClf = -1
                    strClf.bManual = False
                Else
                    If rsAux.Fields("idTipoClasificacion").Value > 1000 Then
                        strClf.bCargarElvitra = False
                        strClf.iTipoClf = rsAux.Fields("idTipoClasificacion").Value - 1000
                        strClf.bManual = True
                    Else
                        strClf.bCargarElvitra = False
                        strClf.iTipoClf = rsAux.Fields("idTipoClasificacion").Value
                        strClf.bManual = False
                    End If

                End If

                ObtenerDatosGeneralesCompeticion = 0

            Else
                szMensaje = "No existe la competicción: " & Trim(Datos_Param.idCompe) & " en la base de datos general"
                ObtenerDatosGeneralesCompeticion = 2001
            End If

            '-------------------------------------------------------------
            rsAux.Close()
            rsAux = Nothing
            '-------------------------------------------------------------

        Catch ex As Exception

            ' The recordset may fail before Open or after Close, so it is closed only when still
            ' open.
            If rsAux IsNot Nothing AndAlso rsAux.State = ADODB.ObjectStateEnum.adStateOpen Then
                rsAux.Close()
            End If
            szMensaje = "ERROR: " & ex.ToString
            WriteLog(szMensaje)
            ObtenerDatosGeneralesCompeticion = 2001

        End Try

    End Function

    ''' <summary>
    ''' Splits szDir on backslashes and never uses element 0, so szDir is expected to begin with a
    ''' backslash. For example, base "D:\Datos" with "\XML\Salida" gives {"", "XML", "Salida"} and
    ''' creates D:\Datos\XML, then D:\Datos\XML\Salida.
    ''' </summary>
    Sub CrearDirectoriosNecesarios(ByVal sDiscoBase As String, ByVal szDir As String)

        Dim Lista() As String
        Lista = Split(szDir, "\")

        Dim i As Short
        Dim sPath As String

        If Mid(sDiscoBase, Len(sDiscoBase), 1) <> "\" Then
            sPath = sDiscoBase & "\"
        Else
            sPath = sDiscoBase
        End If

        For i = 1 To Lista.Length - 1

            ' Blank parts, from doubled or trailing backslashes, are skipped so no empty level is
            ' added.
            If Trim(Lista(i)) <> "" Then

                sPath = sPath & Lista(i)

                If (My.Computer.FileSystem.DirectoryExists(sPath) = False) Then
                    My.Computer.FileSystem.CreateDirectory(sPath)
                    sPath = sPath & "\"
                Else
                    sPath = sPath & "\"
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Opens the log with file number 1 in append mode, writes the time of day and the text, then
    ''' closes it on every call. Any exception is swallowed, so a logging failure never reaches the
    ''' caller.
    ''' </summary>
    Public Sub WriteLog(ByVal Texto As String)
        Try
            Dim hora

            hora = TimeOfDay

            FileOpen(1, FicheroLogGeneral, OpenMode.Append)
            PrintLine(1, Trim(hora) & " " & Texto)
            FileClose(1)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Splits the path into a root and the folders below it, then creates each level in turn. For
    ''' "C:\A\B" the root is "C:" and it creates C:\A, then C:\A\B.
    ''' </summary>
    Sub CrearDirectoriosNecesarios(ByVal path As String)

        Dim lista() As String
        Dim rootPath As String = ""
        Dim driver As String = ""
        Dim pos As Short

        ' For a UNC path like "\\srv\share\dir", pos is 1 and the next backslash is at 6. This
        ' gives the root "\\srv" and the rest "share\dir".
        pos = InStr(path, "\\")

        If pos <> 0 Then
            Dim posServer As Integer = InStr(pos + 2, path, "\")
            If posServer = 0 Then posServer = Len(path) + 1
            driver = Mid(path, 1, posServer - 1)
            rootPath = Mid(path, posServer + 1)
        End If

        ' This check runs after the UNC check, so a colon anywhere in the path replaces the root
        ' found above.
        pos = InStr(path, ":")

        If pos <> 0 Then
            driver = Mid(path, 1, pos)
            ' pos + 2 skips both the colon and the backslash that follows it.
            rootPath = Mid(path, pos + 2)
        End If

        lista = Split(rootPath, "\")

        Dim full_path As String
        Dim i As Short

        full_path = driver
        For i = 0 To UBound(lista)
            full_path = full_path + "\" + lista(i)
            ' Each level has its own Try, so a level that cannot be created is logged and the loop
            ' still tries the deeper ones.
            Try
                If (My.Computer.FileSystem.DirectoryExists(full_path) = False) Then
                    My.Computer.FileSystem.CreateDirectory(full_path)
                End If
            Catch ex As Exception

                WriteLog("Error, no se ha podido crear el directorio: " & full_path & ", Err: " & ex.ToString)
            End Try
        Next


    End Sub

End Module
