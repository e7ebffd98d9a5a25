Imports System.Data.Common
Imports System.Data.Odbc

Module Modulos_DLL

    Public OE_DLL_Clasificacion As QUABEFEN.QUABEFEN
    
    ' ********************************************************************************************
    ' Calcular la clasificación de un concurso, grupo de él, o de toda una Liga con todos sus Grupos
    ' Creamos las variables que necesita y se la mandamos a la DLL y dependiendo del resultado devuelto 
    ' mostramos un mensajes de OK o de ERROR
    ' Devolvemos el código 0=Correcto,<0 = Errores (-1,-2,-3,...), >0 = Avisos (1=No hay dats, 2=Datos inconsistentes)
    Public Function Calcular_Clasificacion_MySQL(ByVal iCom As Integer, ByVal iJor As Short) As Integer

        ' A new instance is created for each call and released before returning.
        OE_DLL_Clasificacion = New QUABEFEN.QUABEFEN()

        Dim sError As String ' Texto que recogerá la DLL con la Información
        Dim iError As Integer ' Código devuelto por la DLL

        Dim sParam As String = ""

        ' Parameters are sent as key=value pairs joined by "&". An iJor of 0 sends JORINI=0 and
        ' JORFIN=0. An iJor of 5 sends JORINI=1&JORFIN=5, covering rounds 1 to 5.
        sParam = "COM=" & Trim(iCom)
        sParam = sParam & "&FAS=" & 0
        Select Case iJor
            Case 0
                sParam = sParam & "&JORINI=" & 0
                sParam = sParam & "&JORFIN=" & 0
            Case Else
                sParam = sParam & "&JORINI=" & 1
                sParam = sParam & "&JORFIN=" & Trim(iJor)
        End Select
        sParam = sParam & "&XMLCODUNICO=" & 0
        sParam = sParam & "&XML=" & 0
        sParam = sParam & "&CLFFIN=" & 1

        sError = ""

        Try

            iError = OE_DLL_Clasificacion.Generar_Clasificacion(odbcMysql, Unidad_Servidor, Unidad_Servidor, "\Drasara\Flash\", Unidad_OnLine, "\Drasara\Online\", sParam, sError)

        Catch ex As Exception

            ' An exception is mapped to -1, inside the error range of the return code.
            iError = -1
            sError = " ERROR AL CALCUALR CLASIFICACIÓN [" & ex.GetHashCode.ToString & "] !!!!. " & ex.Message.ToString
            sError = sError & vbCr & vbCr & "idCompe = " & String.Format("{0:00000}", iCom)

        End Try

        OE_DLL_Clasificacion = Nothing

        Calcular_Clasificacion_MySQL = iError

    End Function


End Module
