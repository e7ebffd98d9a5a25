' Builds an XML file from MySQL data read through ADODB recordsets: for each team, the titles it
' holds and the years of each, followed by a catalogue of titles for the same sport.
' xml_Palmares_Equipos creates the competition folder under DiscoBase, picks a file name from iOpc
' and writes a DG header element. It then walks one ordered recordset and opens or closes EQU and
' TIT elements whenever the team or title id changes. For each new title a second query reads
' IncrementoYear, which decides how every TEM year under it is labelled. The finished file is
' copied to a fixed folder and a message box reports it.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports ADODB

Module Mdl_Xml

    ''' <summary>
    ''' iDep filters the sport, iCom names the folder, file and DG ID, and sEqu is an optional comma
    ''' list of team ids; with iOpc 1, sEqu also goes through CInt into the file name, so it must
    ''' then hold one number. The result is -1 at entry and becomes 0 only after the copy, and
    ''' errors from the database or file calls are not caught here.
    ''' </summary>
    Public Function xml_Palmares_Equipos(ByVal iOpc As Integer, ByVal iDep As Integer, ByVal iCom As Integer, ByVal sEqu As String) As Integer

        Dim iIdUnico As Integer
        Dim idEquipoAnt As Integer
        Dim iIncrementoYear As Short
        Dim idTituloAnt As Integer
        Dim rsAux2 As Recordset
        Dim rsAux As Recordset

        Dim sFile As String
        Dim sLinea As String
        Dim sFicheroEsquema As String = ""
        Dim myStream As Stream
        Dim sw As StreamWriter
        Dim xTemp1 As String

        xml_Palmares_Equipos = -1

        ' The value from GetIdUnico_MySql is written unchanged as the IDUNICO attribute of the
        ' header.
        iIdUnico = MdlObtenerPalmares.GetIdUnico_MySql(iCom)

        'Grabamos en disco
        If Not System.IO.Directory.Exists(DiscoBase & "\Drasara\Flash\") Then
            System.IO.Directory.CreateDirectory(DiscoBase & "\Drasara\Flash\")
        End If

        If Not System.IO.Directory.Exists(DiscoBase & "\Drasara\Flash\\" & String.Format("{0:00000}", iCom)) Then
            System.IO.Directory.CreateDirectory(DiscoBase & "\Drasara\Flash\\" & String.Format("{0:00000}", iCom))
        End If


        ' For example, iCom 7 with iOpc 1 and sEqu "42" gives H01_00007_01_00042.Xml, and iOpc 2
        ' gives H02_00007.Xml; any other iOpc leaves the name as just ".Xml".
        Select Case iOpc
            Case 1
                sFicheroEsquema = "H01_" & String.Format("{0:00000}", iCom) & "_01"
                sFicheroEsquema = sFicheroEsquema & "_" & String.Format("{0:00000}", CInt(sEqu))
            Case 2
                sFicheroEsquema = "H02_" & String.Format("{0:00000}", iCom)
            Case 3
                sFicheroEsquema = "H03_" & String.Format("{0:00000}", iCom)

        End Select

        sFicheroEsquema = sFicheroEsquema & ".Xml"

        sFile = DiscoBase & "\Drasara\Flash\\" & String.Format("{0:00000}", iCom) & "\" & sFicheroEsquema
        ' A file that cannot be deleted is only logged, and the code still goes on to open the
        ' same path for writing.
        If My.Computer.FileSystem.FileExists(sFile) Then
            Try
                My.Computer.FileSystem.DeleteFile(sFile)
            Catch ex As Exception
                Call WriteLog("No se puede borrar el archivo: " & sFile & ". ERR: " & ex.ToString())
            End Try
        End If

        myStream = Nothing

        myStream = System.IO.File.OpenWrite(sFile)
        Try

        sw = New StreamWriter(myStream, System.Text.Encoding.UTF8)

        sLinea = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"
        sw.WriteLine(sLinea)

        sLinea = "<PALMARES>"
        sw.WriteLine(sLinea)

        ' FN and FG both carry the same file name, TIP is always empty and TEMP comes from
        ' YearComp.
        sLinea = "<DG ID=""" & String.Format("{0:00000}", iCom) & """"
        sLinea = sLinea & " DES=""Palmarés Equipos"""
        sLinea = sLinea & " TIP="""""
        sLinea = sLinea & " DEP=""" & Trim(iDep) & """"
        sLinea = sLinea & " FN=""" & sFicheroEsquema & """"
        sLinea = sLinea & " FG=""" & sFicheroEsquema & """"
        sLinea = sLinea & " IDUNICO=""" & Trim(iIdUnico) & """"
        sLinea = sLinea & " TEMP=""" & Trim(YearComp) & """"
        sLinea = sLinea & "></DG>"
        sw.WriteLine(vbTab & sLinea)

        sLinea = vbTab & "<EQUIPOS>"
        sw.WriteLine(sLinea)

        sql = "SELECT idPalmares"
        sql = sql & ", PAL.idDeporte"
        sql = sql & ", PAL.idEquipo"
        sql = sql & ", idTitulo"
        sql = sql & ", Year"
        sql = sql & ", ExtraInfo"
        sql = sql & ", PAL.idEquipoElvitra"
        sql = sql & ", idCompeUnico"
        sql = sql & ", idCompeElvitra"
        sql = sql & ", IFNULL(EQU.nbEquipo,'') as nbEquipo"
        sql = sql & " FROM Palmares_Equipos PAL"
        sql = sql & " LEFT OUTER JOIN Equipos  EQU ON PAL.idEquipo = EQU.idEquipo"
        sql = sql & " WHERE PAL.idDeporte = " & iDep.ToString
        ' Each comma part is trimmed and parsed, and non-numeric parts are dropped, so " 12, x,7"
        ' becomes IN (12,7) and only rebuilt integers reach the SQL text.
        If Trim(sEqu) <> "" Then
            Dim sIds As New List(Of String)
            For Each sParte As String In sEqu.Split(","c)
                Dim iId As Integer
                If Integer.TryParse(Trim(sParte), iId) Then
                    sIds.Add(iId.ToString())
                End If
            Next
            sql = sql & "   AND PAL.idEquipo  IN (" & String.Join(",", sIds) & ")"
        End If

        ' Sorting by name, then title, then year keeps each team's rows together as long as no two
        ' teams share a name. The change detection below depends on this order.
        sql = sql & " ORDER BY nbEquipo, idTitulo, Year"
        rsAux = New Recordset
        rsAux.Open(sql, bdMySQL, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
        ' With no rows, EQUIPOS is written empty and no closing EQU or TIT tags are emitted.
        If Not rsAux.EOF Then
            idEquipoAnt = 0
            idTituloAnt = 0
            Do While Not rsAux.EOF
                ' An idEquipoAnt of 0 means no team is open yet, so nothing is closed before the
                ' first EQU.
                If idEquipoAnt <> rsAux.Fields("idEquipo").Value Then
                    If idEquipoAnt <> 0 Then
                        sLinea = vbTab & vbTab & vbTab & "</TIT>"
                        sw.WriteLine(sLinea)

                        sLinea = vbTab & vbTab & "</EQU>"
                        sw.WriteLine(sLinea)
                    End If
                    sLinea = "<EQU CE=""" & Trim(rsAux.Fields("idEquipo").Value) & """"
                    sLinea = sLinea & " NE=""" & FormatearCaracteresRaros(Trim(rsAux.Fields("nbEquipo").Value)) & """"
                    sLinea = sLinea & ">"

                    sw.WriteLine(vbTab & vbTab & sLinea)
                    ' This reset forces the new team's first title to open a fresh TIT, even when
                    ' its id matches the last title of the previous team; that TIT was already
                    ' closed above.
                    idTituloAnt = 0
                End If

                If idTituloAnt <> rsAux.Fields("idTitulo").Value Then
                    If idTituloAnt <> 0 Then
                        sLinea = vbTab & vbTab & vbTab & "</TIT>"
                        sw.WriteLine(sLinea)
                    End If

                    sLinea = "<TIT ID=""" & Trim(rsAux.Fields("idTitulo").Value) & """"
                    sLinea = sLinea & ">"
                    sw.WriteLine(vbTab & vbTab & vbTab & sLinea)

                    sql = "SELECT * FROM Palmares_Titulos"
                    sql = sql & " WHERE idDeporte = " & Trim(rsAux.Fields("idDeporte").Value)
                    sql = sql & "   AND idTitulo = " & Trim(rsAux.Fields("idTitulo").Value)

                    ' If no Palmares_Titulos row matches, the default of 1 is kept.
                    iIncrementoYear = 1

                    rsAux2 = New Recordset
                    rsAux2.Open(sql, bdMySQL, CursorTypeEnum.adOpenUnspecified, LockTypeEnum.adLockUnspecified)

                    If Not rsAux2.EOF Then
                        iIncrementoYear = rsAux2.Fields("IncrementoYear").Value

                    End If
                    rsAux2.Close()
                    rsAux2 = Nothing
                End If

                sLinea = "<TEM ID=""" & Trim(rsAux.Fields("Year").Value)

                ' With IncrementoYear 1, Year 2019 gives "2019-20", because Mid takes characters 3
                ' and 4 of "2020". Any other value writes just "2019".
                Select Case iIncrementoYear
                    Case 1
                        xTemp1 = Trim(rsAux.Fields("Year").Value + 1)
                        sLinea = sLinea + "-" & Mid(xTemp1, 3, 2)
                    Case Else
                End Select

                sLinea = sLinea & """"
                sLinea = sLinea & "></TEM>"
                sw.WriteLine(vbTab & vbTab & vbTab & vbTab & sLinea)
                ' These ids are remembered so the next row can tell whether to close and open EQU
                ' or TIT.
                idEquipoAnt = rsAux.Fields("idEquipo").Value
                idTituloAnt = rsAux.Fields("idTitulo").Value

                rsAux.MoveNext()

            Loop

            ' The loop never closes its last group, so the final TIT and EQU are closed here.
            sLinea = vbTab & vbTab & vbTab & "</TIT>"
            sw.WriteLine(sLinea)

            sLinea = vbTab & vbTab & "</EQU>"
            sw.WriteLine(sLinea)

        End If
        rsAux.Close()
        rsAux = Nothing

        sLinea = vbTab & "</EQUIPOS>"
        sw.WriteLine(sLinea)


        ' The catalogue lists every title of the sport with idTipoTitulo 1, whatever team filter
        ' was applied above.
        sql = "SELECT * FROM Palmares_Titulos"
        sql = sql & " WHERE idDeporte = " & iDep.ToString
        sql = sql & "   AND idTipoTitulo = 1"
        sql = sql & " ORDER BY idTitulo"

        rsAux = New Recordset
        rsAux.Open(sql, bdMySQL, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        sLinea = vbTab & "<TITULOS>"
        sw.WriteLine(sLinea)

        Do While Not rsAux.EOF
            sLinea = "<TIT ID=""" & Trim(rsAux.Fields("idTitulo").Value) & """"
            sLinea = sLinea & " DES=""" & FormatearCaracteresRaros(Trim(rsAux.Fields("nbTitulo").Value)) & """"
            ' A null Importancia is written as IMP="" so the attribute is always present.
            If Not IsDBNull(rsAux.Fields("Importancia").Value) Then
                sLinea = sLinea & " IMP=""" & Trim(rsAux.Fields("Importancia").Value) & """"
            Else
                sLinea = sLinea & " IMP=""" & "" & """"
            End If

            sLinea = sLinea & "></TIT>"
            sw.WriteLine(vbTab & vbTab & vbTab & sLinea)

            rsAux.MoveNext()

        Loop
        rsAux.Close()
        rsAux = Nothing

        sLinea = vbTab & "</TITULOS>"
        sw.WriteLine(sLinea)

        sLinea = "</PALMARES>"
        sw.WriteLine(sLinea)


        sw.Close()
        sw = Nothing

        myStream.Close()
        Finally
            ' If writing fails midway, these lines close the writer and the stream before the
            ' exception leaves the function.
            If sw IsNot Nothing Then sw.Close()
            myStream.Close()
        End Try

        ' The copy keeps the same file name, in the fixed c:\Drasara\OnLine folder.
        FileCopy(sFile, "c:\Drasara\OnLine\" & sFicheroEsquema)

        xml_Palmares_Equipos = 0

        MsgBox("xml generado " & Trim("c:\Drasara\OnLine\" & sFicheroEsquema))

    End Function

End Module
