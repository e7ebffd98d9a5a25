''' <summary>
''' Arranque del programa. El menú (029, TOOLS "HISTÓRICO MOTOR") lo llama con
''' SERVIDOR=..&amp;MODOTRABAJO=..&amp;IDUSER=..&amp;NIVELUSER=.. y abre frmCarga. Las otras pantallas piden
''' &amp;OPCION=n (frmRecords: 1 vuelta rápida, 2 récords de circuitos, 3 pole, 4 velocidad) o &amp;FORMATO=n
''' (FrmCircuitos: 0 circuitos, 100 competiciones; FrmPilotos: 200 pilotos, 201 equipos).
''' Abre bdMySQL (ADODB) y odbcMySQL, que usan todos los formularios, y devuelve el que se pide.
''' </summary>
Module Modulos_Arranque

    Public Function Formulario_Inicio(ByVal sLinea As String) As Form
        Dim sPar As String, sValor() As String
        Dim bFormato As Boolean = False

        LineaComandos = sLinea
        iOpcionMenu = 0
        For Each sPar In Split(LineaComandos, "&")
            sValor = Split(sPar, "=", 2)
            If UBound(sValor) = 1 Then
                Select Case UCase(Trim(sValor(0)))
                    Case "SERVIDOR" : Unidad_Servidor = Trim(sValor(1))
                    Case "MODOTRABAJO" : iModoTrabajo = Val(sValor(1))
                    Case "IDUSER" : Nid_Usuario = Trim(sValor(1))
                    Case "NIVELUSER" : Nivel_Usuario = Val(sValor(1))
                    Case "OPCION" : iOpcionMenu = Val(sValor(1))
                    Case "FORMATO" : FormatoProcedencia = Val(sValor(1)) : bFormato = True
                End Select
            End If
        Next

        Abrir_BBDD_MySQL()
        Abrir_BBDD_MySQL_ODBC("W", Environment.Is64BitProcess, User_MySQL)

        If iOpcionMenu > 0 Then Return New frmRecords
        If bFormato Then
            If FormatoProcedencia = FORMATO_PROCEDENCIA_PILOTOS Or FormatoProcedencia = FORMATO_PROCEDENCIA_EQUIPO Then Return New FrmPilotos
            Return New FrmCircuitos
        End If
        Return New frmCarga
    End Function

End Module
