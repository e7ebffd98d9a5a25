''' <summary>
''' Abrir_BBDD_MySQL / Cerrar_BBDD_MySQL: la conexión ADODB bdMySQL a rallalin_allsports de los programas
''' que consultan con Recordset (002 003 007 028 033 039). Usa las globales de la parte: bdMySQL,
''' User_MySQL (se muestra en la barra de estado) e iModoTrabajo (elige Local o Servidor en la configuración).
''' </summary>
Module Mdl_BBDD_MySQL

    Public Sub Abrir_BBDD_MySQL()
        Dim sConexion As String

        ' Si había una conexión abierta se cierra antes; si no la había, el error no importa.
        Cerrar_BBDD_MySQL()

        sConexion = Sacar_String_Conexion_XML("W", User_MySQL)
        Try
            bdMySQL = New ADODB.Connection
            bdMySQL.Open(sConexion)
        Catch ex As Exception
            bdMySQL = Nothing
            MsgBox("Abrir_BBDD_MySQL, ERR: no se puede abrir rallalin_allsports (Modo Trabajo " & iModoTrabajo & "). " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Sub Cerrar_BBDD_MySQL()
        Try
            bdMySQL.Close()
        Catch ex As Exception
        End Try
        bdMySQL = Nothing
    End Sub

End Module
