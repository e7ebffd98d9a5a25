''' <summary>
''' Lo que el programa llama como Modulos_Funciones_MIRARIX.X y que el módulo enlazado (034) no tiene.
''' </summary>
Partial Module Modulos_Funciones_MIRARIX

    ''' <summary>Títulos de las fases por CodFase (rondas que faltan para la final).</summary>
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

    ''' <summary>
    ''' El transmisor elegido recoge los XML de su carpeta Online (Unidad_OnLine &amp; DirectorioOnline):
    ''' está arrancado si esa carpeta está a mano. Con "REMOTO" los ficheros van a la cola de envíos.
    ''' </summary>
    Public Function Comprobar_Transmisor_Arrancado() As Boolean
        If UCase(DirectorioOnline) = "REMOTO" Then Return True
        Return IO.Directory.Exists(Unidad_OnLine & DirectorioOnline)
    End Function

End Module
