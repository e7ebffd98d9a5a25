''' <summary>
''' Globales comunes: conexiones MySQL, modo de trabajo, unidades, usuario y máquina, y las tablas de
''' deportes, fases y letras de grupo.
''' </summary>
Module Variables_Comunes

    Public sql As String
    Public bdMySQL As ADODB.Connection
    Public odbcAdapter As Odbc.OdbcDataAdapter
    Public User_MySQL As String
    Public bMySQLAbierta As Boolean

    Public iModoTrabajo As Short
    Public LineaComandos As String
    Public Unidad_Servidor As String
    Public Unidad_OnLine As String
    Public DirectorioOnline As String

    Public Nivel_Usuario As Short
    Public Nid_Usuario As String
    Public USUARIO_NIVEL_DESARROLLADOR As Integer = 100
    Public Usuario_Win As String
    Public Maquina As String
    Public CodigoDeporte As Short

    ' Arranque de programas (Ver_Maquinas_Arranque_de_Programas, Arrancar_programa)
    Public DirApp As String
    Public Path_Arranque_Pgm As String
    Public Maquina_Origen_Pgm As String
    Public Maquina_Destino_Pgm As String
    Public sOrigen As String
    Public sDestino As String
    Public sArranque As String
    Public RetVal As Integer

    Public SiNo As MsgBoxResult

    Structure tDep
        Dim sDes As String
        Dim sSig As String
    End Structure
    Public Array_Deportes(999) As tDep

    Public Array_Titulos_Fases(10) As String
    Public T_LETRAS As Object()

    Public Sub Cargar_Titulos_Fases()

        Array_Titulos_Fases(10) = "1ª Ronda"
        Array_Titulos_Fases(9) = "2ª Ronda"
        Array_Titulos_Fases(8) = "3ª Ronda"
        Array_Titulos_Fases(7) = "4ª Ronda"
        Array_Titulos_Fases(6) = "5ª Ronda"
        Array_Titulos_Fases(5) = "6ª Ronda"
        Array_Titulos_Fases(4) = "Octavos"
        Array_Titulos_Fases(3) = "Cuartos"
        Array_Titulos_Fases(2) = "Semifinales"
        Array_Titulos_Fases(1) = "Final"
        Array_Titulos_Fases(0) = ""

    End Sub

    Public Sub WriteLog(ByVal Texto As String)
        ' Los errores se ignoran: el registro nunca hace fallar al que llama.
        Try
            FileOpen(1, "C:\Drasara\Log\NORDABEX.log", OpenMode.Append)
            PrintLine(1, Trim(TimeOfDay) & " " & Texto)
            FileClose(1)
        Catch ex As Exception
        End Try
    End Sub

End Module
