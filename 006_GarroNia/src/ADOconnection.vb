' Opens an ADODB connection from a drive, directory, database name and connection type. When
' opening fails it returns Nothing instead of throwing. The error mail and log entry for that
' failure are rate-limited through the shared HoraEnvioUltimoCorreoError timestamp.
Option Explicit On
    
Public Class ADOconnection

    ''' <summary>
    ''' Callers must check the result for Nothing. The connection string comes from
    ''' Sacar_String_Conexion, built from the same four arguments.
    ''' </summary>
    Public Function OpenDatabase(ByVal sUnidadDisco As String, ByVal sDirectorioBD As String, ByVal sNombreBD As String, ByVal iTipoConexion As Short) As ADODB.Connection
        Dim cn As ADODB.Connection
        cn = New ADODB.Connection
        Try
            Dim connectionString As String  'Cadena de conexion.
            connectionString = Modulos_Connection_String.Sacar_String_Conexion(sUnidadDisco, sDirectorioBD, sNombreBD, iTipoConexion)
            cn.Open(connectionString)
            OpenDatabase = cn
        Catch ex As Exception
            Dim timeCurrent As Date
            Dim sFechaHora As String
            timeCurrent = DateAdd(DateInterval.Minute, -5, My.Computer.Clock.LocalTime)   '//'FEB2019
            sFechaHora = String.Format("{0:0000}", timeCurrent.Year) + "-" + String.Format("{0:00}", timeCurrent.Month) + "-" + String.Format("{0:00}", timeCurrent.Day)
            sFechaHora = sFechaHora + "T" + String.Format("{0:00}", timeCurrent.Hour) + ":" + String.Format("{0:00}", timeCurrent.Minute) + ":" + String.Format("{0:00}", timeCurrent.Second)

            ' Both stamps are zero-padded as yyyy-MM-ddTHH:mm:ss, so string order matches time
            ' order. Example: the last mail went out at 10:00:00. A failure at 10:03 compares
            ' 09:58 and sends nothing. A failure at 10:06 compares 10:01, sends the mail and moves
            ' the stamp to 10:06.
            If sFechaHora > HoraEnvioUltimoCorreoError Then
                HoraEnvioUltimoCorreoError = String.Format("{0:0000}", My.Computer.Clock.LocalTime.Year) + "-" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Month) + "-" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Day)
                HoraEnvioUltimoCorreoError = HoraEnvioUltimoCorreoError & "T" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) + ":" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute) + ":" + String.Format("{0:00}", My.Computer.Clock.LocalTime.Second)
                Enviarcorreo("", "Importer Tenis/Basket/F1/F3/F4/F13, ERROR: No se puede abrir una base.", "Unidad de disco: " & sUnidadDisco & ", Directorio: " & sDirectorioBD & ", Nombre: " & sNombreBD & ".  Err: " & ex.ToString, TIPO_MAIL_2)
                WriteLog("ERROR: No se puede abrir una base." + "Unidad de disco: " & sUnidadDisco & ", Directorio: " & sDirectorioBD & ", Nombre: " & sNombreBD & ".  Err: " & ex.ToString)
            End If

            cn = Nothing
            OpenDatabase = Nothing
        End Try
    End Function

End Class
