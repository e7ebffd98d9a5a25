' Looks up kit colours, formation ids and position ids in the MySQL connection bdMySQL, and
' empties a fixed set of tables in a DAO database. Each lookup builds its SQL by joining trimmed
' numeric arguments into the string, then reads an ADODB recordset, maps the rows to return
' values, and closes it. When no row matches, the lookups return zero values, except the formation
' lookup, which returns 22. The emptying routines delete rows one at a time through a dynaset.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports ADODB
Imports JRO
Imports DAO
Imports ADOX

Partial Module MdlEventos
    ' ====================================================================================================
    ' ============================ SUBRUTINAS A TRASPASAR PARA CADA LIGA =================================
    ' ====================================================================================================
    Public Function GetColoresEquipacionMySql(ByVal lCodEq As Integer, ByVal iCEquipacion As Short, ByRef lEp As Integer, ByRef lEr As Integer) As Integer
        Dim lRes As Integer = 0
        Dim sQ As String
        Dim rd As ADODB.Recordset
        Dim sPr As String
        ' Resetting the ByRef outputs means a garment with no row reaches the caller as 0.
        lEp = 0
        lEr = 0

        sQ = "SELECT CodColor, idPrenda FROM Equipaciones WHERE idEquipo = " & Trim(lCodEq) & " AND idEquipacion = " & Trim(iCEquipacion)
        rd = New ADODB.Recordset
        rd.Open(sQ, bdMySQL)
        ' idPrenda "1" sets the return value, "2" sets lEp and "3" sets lEr; other values are
        ' skipped, and a later row for the same garment overwrites an earlier one.
        Do While Not rd.EOF
            sPr = Trim(rd.Fields("idPrenda").Value)
            If sPr = "1" Then
                lRes = CInt(rd.Fields("CodColor").Value)
            ElseIf sPr = "2" Then
                lEp = CInt(rd.Fields("CodColor").Value)
            ElseIf sPr = "3" Then
                lEr = CInt(rd.Fields("CodColor").Value)
            End If
            rd.MoveNext()
        Loop
        rd.Close()
        rd = Nothing

        GetColoresEquipacionMySql = lRes
    End Function
    Public Function GetGSSistemaMySql(ByVal idSisElvitra As Short) As Short
        Dim sQ As String
        Dim rd As ADODB.Recordset
        Dim idSis As Short


        sQ = "SELECT idSistema FROM SistemasJuego WHERE idSistemaElvitra = " & Trim(idSisElvitra)
        rd = New ADODB.Recordset
        rd.Open(sQ, bdMySQL)
        ' Only the first matching row is read.
        If Not rd.EOF Then
            idSis = CShort(rd.Fields("idSistema").Value)
        Else
            idSis = 22
        End If
        rd.Close()
        GetGSSistemaMySql = idSis
    End Function
    Public Function GetGSPosicionMySql(ByVal idSisElvitra As Short, idPosElvitra As Short) As Short
        Dim sQ As String
        Dim rd As ADODB.Recordset
        Dim idPos As Short

        sQ = "SELECT idPosicion FROM SistemasPosiciones WHERE idSistemaElvitra = " & Trim(idSisElvitra) & " AND idPosicionElvitra = " & Trim(idPosElvitra)
        rd = New ADODB.Recordset
        rd.Open(sQ, bdMySQL)
        ' With no matching row the position maps to 0.
        If Not rd.EOF Then
            idPos = CShort(rd.Fields("idPosicion").Value)
        Else
            idPos = 0
        End If
        rd.Close()
        rd = Nothing
        GetGSPosicionMySql = idPos
    End Function


    Sub VaciarTablasDao(ByVal bdTmp As DAO.Database)
        ' Tables are emptied in this order, each by its own call.
        VaciarTablaDao(bdTmp, "Alineacion")
        VaciarTablaDao(bdTmp, "JugadasFlow")
        VaciarTablaDao(bdTmp, "Acciones")
        VaciarTablaDao(bdTmp, "Cambios")
        VaciarTablaDao(bdTmp, "Tarjeta")
        VaciarTablaDao(bdTmp, "Equipos")
    End Sub
    Sub VaciarTablaDao(ByVal bdTmp As DAO.Database, ByVal Tabla As String)
        Dim rdTmp As DAO.Recordset = Nothing
        Try
            Dim sQ As String
            sQ = "SELECT * FROM " & Tabla
            ' A dynaset lets rows be deleted in place; MoveNext after each Delete steps past the
            ' removed row.
            rdTmp = bdTmp.OpenRecordset(sQ, DAO.RecordsetTypeEnum.dbOpenDynaset)
            While Not rdTmp.EOF
                rdTmp.Delete()
                rdTmp.MoveNext()
            End While
        Catch ex As Exception

        Finally
            ' An error ends the deletion without being reported, so later rows can remain; the
            ' recordset is closed in either case.
            If rdTmp IsNot Nothing Then rdTmp.Close()

        End Try
    End Sub
End Module
