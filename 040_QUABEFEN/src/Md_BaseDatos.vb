Imports System.Data.Odbc

''' <summary>
''' Guarda la clasificación calculada (ClasificacionTmp) en Clasificacion, o en ClasificacionFin con CLFFIN=1:
''' el ActualizarClasificacionEnBase de GARRITOR (Md_BaseDatos.vb) sobre la conexión ODBC odbcMySQL.
''' </summary>
Module Md_BaseDatos

    Public Function ActualizarClasificacionEnBase(ByRef sMensaje As String) As Integer

        Dim i As Short
        Dim iJorTmp As Short
        Dim rows() As DataRow
        Dim szTabla As String
        Dim cmd As OdbcCommand

        If strClf.iJorFin = 0 Then iJorTmp = 1 Else iJorTmp = strClf.iJorFin
        If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then szTabla = "ClasificacionFin" Else szTabla = "Clasificacion"

        sMensaje = ""

        Try
        ' En modo manual se conservan las filas (y su Puesto); si no, se borran las de la fase y jornada (toda la competición en ClasificacionFin).
        If strClf.bManual = False Then
            If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                BorrarClasificaciones(szTabla, strCompe.idCompe, -1, -1)
            Else
                BorrarClasificaciones(szTabla, strCompe.idCompe, strClf.iCodFase, iJorTmp)
            End If
        End If

            rows = DsClasificacion.Tables("ClasificacionTmp").Select("idCompe = " & Trim(strCompe.idCompe), "Puesto")

            For i = 0 To UBound(rows)

                Dim sCampos As New List(Of String)
                Dim oValores As New List(Of Object)
                Dim Campo = Sub(nb As String, valor As Object)
                                sCampos.Add(nb)
                                oValores.Add(valor)
                            End Sub

                Campo("idDeporte", strCompe.idDeporte)
                Campo("Temporada", strCompe.Temporada)
                Campo("Grupo", Trim(rows(i).Item("Grupo")))
                If strClf.bManual = False Then Campo("Puesto", rows(i).Item("Puesto"))
                Campo("NPuntos", rows(i).Item("Puntos"))
                Campo("NPartidosJugados", rows(i).Item("PJ"))
                Campo("NPartidosGanados", rows(i).Item("PG"))
                Campo("NPartidosEmpatados", rows(i).Item("PE"))
                Campo("NPartidosPerdidos", rows(i).Item("PP"))
                Campo("NGolesAFavor", rows(i).Item("GF"))
                Campo("NGolesEnContra", rows(i).Item("GC"))
                Campo("NPuntosCasa", rows(i).Item("PuntosC"))
                Campo("NPartidosJugadosCasa", rows(i).Item("PJC"))
                Campo("NPartidosGanadosCasa", rows(i).Item("PGC"))
                Campo("NPartidosEmpatadosCasa", rows(i).Item("PEC"))
                Campo("NPartidosPerdidosCasa", rows(i).Item("PPC"))
                Campo("NGolesAFavorCasa", rows(i).Item("GFC"))
                Campo("NGolesEnContraCasa", rows(i).Item("GCC"))
                Campo("NPuntosFuera", rows(i).Item("PuntosF"))
                Campo("NPartidosJugadosFuera", rows(i).Item("PJF"))
                Campo("NPartidosGanadosFuera", rows(i).Item("PGF"))
                Campo("NPartidosEmpatadosFuera", rows(i).Item("PEF"))
                Campo("NPartidosPerdidosFuera", rows(i).Item("PPF"))
                Campo("NGolesAFavorFuera", rows(i).Item("GFF"))
                Campo("NGolesEnContraFuera", rows(i).Item("GCF"))
                Campo("PuestoC", rows(i).Item("PuestoCo"))
                Campo("GB", rows(i).Item("GB"))
                Campo("ConJ", rows(i).Item("PCJ"))
                Campo("ConG", rows(i).Item("PCG"))
                Campo("ConP", rows(i).Item("PCP"))
                Campo("idEstado", rows(i).Item("PST"))
                If Datos_Param.iClfFin = ePartidoFinalizado.Confirmado Then
                    Campo("DifPuestos", 0)
                Else
                    Campo("DifPuestos", GetVariacion(rows(i).Item("idEquipo"), CShort(Trim(rows(i).Item("Puesto")))))
                End If
                Campo("Clasificado", 0)

                ' Una fila por competición, fase, jornada y equipo: si ya está se sobrescribe, si no se añade.
                Dim oClave() As Object = {strCompe.idCompe, rows(i).Item("CodFase"), iJorTmp, rows(i).Item("idEquipo")}
                Dim szWhere As String = " WHERE idCompe = ? AND CodFase = ? AND Jornada = ? AND idEquipo = ?"

                cmd = New OdbcCommand("SELECT COUNT(*) FROM " & szTabla & szWhere, odbcMySQL)
                For Each o In oClave
                    cmd.Parameters.AddWithValue("p" & cmd.Parameters.Count, o)
                Next
                Dim bExiste As Boolean = CInt(cmd.ExecuteScalar()) > 0

                If bExiste Then
                    cmd = New OdbcCommand("UPDATE " & szTabla & " SET " & String.Join(" = ?, ", sCampos) & " = ?" & szWhere, odbcMySQL)
                    oValores.AddRange(oClave)
                Else
                    sCampos.InsertRange(0, {"idCompe", "CodFase", "Jornada", "idEquipo"})
                    oValores.InsertRange(0, oClave)
                    cmd = New OdbcCommand("INSERT INTO " & szTabla & " (" & String.Join(", ", sCampos) & ") VALUES (" & String.Join(", ", Enumerable.Repeat("?", sCampos.Count)) & ")", odbcMySQL)
                End If
                For Each o In oValores
                    cmd.Parameters.AddWithValue("p" & cmd.Parameters.Count, o)
                Next
                cmd.ExecuteNonQuery()

            Next

            Return 0

        Catch ex As Exception
            sMensaje = ex.ToString
            WriteLog(sMensaje)
            Return 1000
        End Try

    End Function

    Public Function GetVariacion(ByVal idEquipo As Integer, ByVal idPuestoActual As Short) As Short

        ' Variación del puesto con respecto a la jornada anterior (0 si no la hay).
        If strClf.iJorFin <= 1 Then Return 0

        Try
            Dim cmd As New OdbcCommand("SELECT Puesto FROM " & If(Datos_Param.iClfFin = ePartidoFinalizado.Confirmado, "ClasificacionFin", "Clasificacion") &
                                       " WHERE idCompe = ? AND CodFase = ? AND Jornada = ? AND idEquipo = ?", odbcMySQL)
            cmd.Parameters.AddWithValue("idCompe", strCompe.idCompe)
            cmd.Parameters.AddWithValue("CodFase", strClf.iCodFase)
            cmd.Parameters.AddWithValue("Jornada", strClf.iJorFin - 1)
            cmd.Parameters.AddWithValue("idEquipo", idEquipo)
            Dim oPuesto As Object = cmd.ExecuteScalar()
            If oPuesto Is Nothing OrElse IsDBNull(oPuesto) Then Return 0
            Return CShort(oPuesto) - idPuestoActual
        Catch ex As Exception
            Return 0
        End Try

    End Function

    Public Sub BorrarClasificaciones(ByVal szTabla As String, ByVal idCompe As Integer, ByVal iFase As Short, ByVal iJor As Short)

        ' Con fase o jornada a -1 se borra toda la competición.
        Try
            Dim cmd As New OdbcCommand("DELETE FROM " & szTabla & " WHERE idCompe = ?", odbcMySQL)
            cmd.Parameters.AddWithValue("idCompe", idCompe)
            If iFase > -1 And iJor > -1 Then
                cmd.CommandText = cmd.CommandText & " AND CodFase = ? AND Jornada = ?"
                cmd.Parameters.AddWithValue("CodFase", iFase)
                cmd.Parameters.AddWithValue("Jornada", iJor)
            End If
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            WriteLog(ex.ToString)
            Throw
        End Try

    End Sub

End Module
