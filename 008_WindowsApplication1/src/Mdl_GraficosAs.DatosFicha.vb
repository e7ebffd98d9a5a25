Partial Module Mdl_GraficosAs

    ''' <summary>
    ''' Graba en PartidosFutbol (GrabarDatosGrafico) las cifras por equipo que la ficha F07 del partido
    ''' strGrafico2 acaba de contar en strGrafico, sólo si la competición tiene el servicio EP1.
    ''' </summary>
    Public Sub GrabarDatosGraficoFicha(ByVal idCompe As Integer)
        Dim cmd As New ADODB.Command
        Dim rs As New ADODB.Recordset

        cmd.ActiveConnection = bdMySQL
        cmd.CommandText = "SELECT CAL.Jornada, LOC.idEquipoElvitra AS idLocElvitra, VIS.idEquipoElvitra AS idVisElvitra" &
            " FROM Servicios SER, Calendario CAL, Equipos LOC, Equipos VIS" &
            " WHERE SER.SiglasProducto = 'EP1' AND SER.idCompe = ? AND CAL.idCompe = SER.idCompe AND CAL.idCalElvitra = ?" &
            " AND LOC.idEquipo = CAL.idLoc AND VIS.idEquipo = CAL.idVis"
        cmd.Parameters.Append(cmd.CreateParameter("idCompe", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, idCompe))
        cmd.Parameters.Append(cmd.CreateParameter("idCalElvitra", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, strGrafico2.idCalElvitra))
        rs.Open(cmd)

        If Not rs.EOF Then
            strF24.idParElvitra = strGrafico2.idCalElvitra
            strF24.idCompeElvitra = strGrafico2.idCompeElvitra
            strF24.idSeason = strGrafico2.idSeasonElvitra
            strF24.iJornada = rs.Fields("Jornada").Value
            strF24.idLocElvitra = rs.Fields("idLocElvitra").Value
            strF24.idVisElvitra = rs.Fields("idVisElvitra").Value
            strF24.ServiciosFin = "EP1"
            rs.Close()
            GrabarDatosGrafico()
        Else
            rs.Close()
        End If

    End Sub

End Module
