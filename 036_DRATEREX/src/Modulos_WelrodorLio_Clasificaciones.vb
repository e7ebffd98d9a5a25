' Totals a team's league points over its most recent rounds of a competition. It first builds a
' list of round numbers, then fetches the matching Calendario rows through odbcMysql. It then
' scores each row from the team's side.
Option Explicit On
Imports System.Data.Odbc
Module Modulos_WelrodorLio_Clasificaciones
    Public Function WelrodorLio_Sacar_Clasificacion_Racha(ByVal iCom As Long, ByVal iJor As Integer, ByVal iEqu As Long) As Integer
        Dim SqlTmp As String
        Dim DtMylTmp As DataTable
        Dim IT As Integer
        Dim iPuntos As Integer
        Dim iJornadas As String

        ' Starting at 0 means a failed query returns 0 points.
        WelrodorLio_Sacar_Clasificacion_Racha = 0
        iJornadas = Trim(iJor)

        ' Adds up to three earlier rounds and skips any at or below zero, so iJor=2 gives "2,1"
        ' and iJor=5 gives "5,4,3,2".
        If iJor - 1 > 0 Then
            iJornadas = iJornadas & "," & Trim(iJor - 1)
        End If
        If iJor - 2 > 0 Then
            iJornadas = iJornadas & "," & Trim(iJor - 2)
        End If
        If iJor - 3 > 0 Then
            iJornadas = iJornadas & "," & Trim(iJor - 3)
        End If

        SqlTmp = "SELECT * FROM Calendario"
        SqlTmp = SqlTmp & " WHERE idCompe = " & Trim(iCom)
        SqlTmp = SqlTmp & "   AND Jornada IN(" & iJornadas & ")"
        ' Keeps matches where the team is either home or away, and only those with idEstado 7.
        SqlTmp = SqlTmp & "   AND (idLoc = " & Trim(iEqu) & " OR idVis = " & Trim(iEqu) & ")"
        SqlTmp = SqlTmp & "   AND idEstado = 7"

        DtMylTmp = New DataTable
        Try
            Dim AdapterMySql As New OdbcDataAdapter(SqlTmp, odbcMysql)
            AdapterMySql.Fill(DtMylTmp)
            AdapterMySql.Dispose()
        Catch ex As Exception
            ' Shows the failing SQL and the error, then exits with the 0 set above.
            MsgBox("sqltmp = " & SqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        iPuntos = 0
        For IT = 0 To DtMylTmp.Rows.Count - 1
            ' A win earns 3 points, a draw 1 and a loss 0. Winning 2-1 at home and drawing 1-1
            ' away totals 4.
            Select Case iEqu
                Case DtMylTmp.Rows(IT)("idLoc")
                    If DtMylTmp.Rows(IT)("ResLoc") > DtMylTmp.Rows(IT)("ResVis") Then
                        iPuntos = iPuntos + 3
                    ElseIf DtMylTmp.Rows(IT)("ResLoc") = DtMylTmp.Rows(IT)("ResVis") Then
                        iPuntos = iPuntos + 1
                    End If
                Case DtMylTmp.Rows(IT)("idVis")
                    If DtMylTmp.Rows(IT)("ResLoc") < DtMylTmp.Rows(IT)("ResVis") Then
                        iPuntos = iPuntos + 3
                    ElseIf DtMylTmp.Rows(IT)("ResLoc") = DtMylTmp.Rows(IT)("ResVis") Then
                        iPuntos = iPuntos + 1
                    End If
            End Select

        Next

        DtMylTmp = Nothing

        WelrodorLio_Sacar_Clasificacion_Racha = iPuntos

    End Function


End Module
