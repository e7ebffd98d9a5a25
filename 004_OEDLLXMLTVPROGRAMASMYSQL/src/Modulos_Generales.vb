' Helpers for building a directory path one level at a time, checking that paired start and end
' strings occur equally often in an XML file, reading the computer name, and choosing the server's
' data drive. The functions do not call one another. Sacar_Unidad_Servidor builds its query in Sql
' and runs it on bdMySQL, so that connection has to be open before it is called.
Imports ADODB

Module Modulos_Generales
    ''' <summary>
    ''' Returns an empty string when either argument is blank or when every level exists or is
    ''' created. For example, "d:" with "Datos\XML" checks and creates d:\Datos first, then
    ''' d:\Datos\XML.
    ''' </summary>
    Function Crear_Directorios(sUnidad As String, sDirectorio As String) As String
        Dim i As Integer
        Dim aWord() As String
        Dim sWord As String
        Dim sWordAnt As String

        Crear_Directorios = ""
        If Trim(sUnidad) = "" Then
            Exit Function
        End If
        If Trim(sDirectorio) = "" Then
            Exit Function
        End If

        aWord = Split(sDirectorio, "\")
        sWordAnt = sUnidad
        For i = 0 To aWord.Length - 1
            ' Empty pieces from leading, trailing or doubled backslashes are skipped, so they
            ' never add an extra separator.
            If Trim(aWord(i)) <> "" Then
                sWord = sWordAnt & "\" & aWord(i)
                If My.Computer.FileSystem.DirectoryExists(sWord) = False Then
                    Try
                        System.IO.Directory.CreateDirectory(sWord)
                    Catch ex As Exception
                        ' The loop keeps going after a failure. A later success does not clear
                        ' this text, so the message from the last failed level is the one
                        ' returned.
                        Crear_Directorios = "ERROR AL CREAR DIRECTORIO!!!! " & ex.Message.ToString
                    End Try

                End If
                sWordAnt = sWord
            End If
        Next i
    End Function

    ''' <summary>
    ''' Start and end strings are paired by their position in the two comma lists. The check uses
    ''' plain substring counts, so "&lt;prog" is also counted inside "&lt;programme". It returns a
    ''' message for the first unequal pair, or an empty string when every pair matches.
    ''' </summary>
    Public Function CNC_Comprobar_Nodos_Xml(sFic As String,
                                            sNodosIni As String,
                                            sNodosFin As String) As String
        Dim i As Short
        Dim iInstr0 As Integer
        Dim sTextoFic As String
        Dim sTextoFicRes As String
        Dim aNamesNodosIni() As String
        Dim aNamesNodosFin() As String
        Dim aNumsNodosIni() As Short
        Dim aNumsNodosFin() As Short
        Dim sFound As String
        Dim objFile As System.IO.StreamReader

        CNC_Comprobar_Nodos_Xml = ""

        'guarda las cadenas separadas por nodos en un array (,) 
        aNamesNodosIni = Split(sNodosIni, ",")
        aNamesNodosFin = Split(sNodosFin, ",")
        ' ReDim takes an upper bound, so each array gets one slot more than the number of names.
        ReDim aNumsNodosIni(aNamesNodosIni.Length)
        ReDim aNumsNodosFin(aNamesNodosFin.Length)


        'lee el contenido del XML 
        objFile = New System.IO.StreamReader(sFic, System.Text.Encoding.UTF8, True)
        sTextoFic = objFile.ReadToEnd
        objFile.Close()

        For i = 0 To aNamesNodosIni.Length - 1
            aNumsNodosIni(i) = 0
        Next i

        'busca nodo inicio 
        For i = 0 To aNamesNodosIni.Length - 1
            sFound = False
            sTextoFicRes = sTextoFic


            Do While sFound = False
                iInstr0 = InStr(sTextoFicRes, aNamesNodosIni(i))
                If iInstr0 = 0 Then
                    sFound = True
                Else
                    ' Search resumes at iInstr0 + Len. A 3-character name found at 1 leaves
                    ' the text from position 4.
                    sTextoFicRes = Mid(sTextoFicRes, iInstr0 + Math.Max(Len(aNamesNodosIni(i)), 1))
                    aNumsNodosIni(i) = aNumsNodosIni(i) + 1
                End If

            Loop 'While 
        Next i 'incluso dentro de todos los nodos activos 

        '__________________________________________________________________
        'Cuenta nodo fin 
        For i = 0 To aNamesNodosFin.Length - 1
            aNumsNodosFin(i) = 0
        Next i

        For i = 0 To aNamesNodosFin.Length - 1
            sFound = False
            sTextoFicRes = sTextoFic

            Do While sFound = False
                iInstr0 = InStr(sTextoFicRes, aNamesNodosFin(i))
                If iInstr0 = 0 Then
                    sFound = True
                Else
                    sTextoFicRes = Mid(sTextoFicRes, iInstr0 + Math.Max(Len(aNamesNodosFin(i)), 1))
                    aNumsNodosFin(i) = aNumsNodosFin(i) + 1
                End If
            Loop  'While 
        Next i 'incluso dentro de todos los nodos activos 

        '__________________________________________________________________

        For i = 0 To aNamesNodosIni.Length - 1
            ' For example, if "<a>" appears 3 times and "</a>" appears 2 times, the message names
            ' both strings with their counts, and later pairs are not checked.
            If aNumsNodosIni(i) <> aNumsNodosFin(i) Then
                CNC_Comprobar_Nodos_Xml = "Nodo " & aNamesNodosIni(i) &
                                            " aparece " & Trim(aNumsNodosIni(i)) &
                                            " veces DISTINTO de " &
                                           aNamesNodosFin(i) & " aparece " &
                                            Trim(aNumsNodosFin(i)) & " veces"
                Exit Function
            End If
        Next i
    End Function

    Public Function Leer_Nombre_Maquina() As String
        Try
            ' Any exception while reading the name yields an empty string instead of an error.
            Leer_Nombre_Maquina = My.Computer.Name
        Catch ex As Exception
            Leer_Nombre_Maquina = ""
        End Try
    End Function

    Function Sacar_Unidad_Servidor() As String
        Dim rs As ADODB.Recordset

        'SACAR EL DISCO FIJO DEL SERVIDOR'
        Sacar_Unidad_Servidor = "c:"
        Sql = "SELECT nbMaquina, DiscoDat FROM Maquinas"
        Sql = Sql & " WHERE Servidor = 1"

        rs = New ADODB.Recordset
        ' Runs on the bdMySQL connection with the query held in Sql.
        rs.Open(Sql, bdMySQL)

        If rs.EOF = False Then
            ' If several rows have Servidor = 1, only the first one returned is used.
            Sacar_Unidad_Servidor = rs("DiscoDat").value
        End If
        rs.Close()
        rs = Nothing

        ' The drive from the table is kept only if it holds an Drasara folder. Otherwise, or
        ' when no row has Servidor = 1, c: is returned.
        If My.Computer.FileSystem.DirectoryExists(Sacar_Unidad_Servidor & "\Drasara") = False Then
            Sacar_Unidad_Servidor = "c:"
        End If

    End Function

End Module
