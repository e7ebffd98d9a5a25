' Las tres librerías del fabricante que 008 crea por su CLSID (GsEstMix.EstMix, GsCrearPOL.CrearBasePol,
' GsPartXml.PartXml), con los miembros que llaman MdlEventos.7.vb y mdlEventos.vb. Aún sin escribir: cada
' método lanza NotSupportedException, que el llamador recoge en su Try (registra el error y marca la carga
' como fallida), en vez de dar por hechas unas estadísticas, una base POL o unos XML que no se han generado.
Namespace Global.GsEstMix
    Public Class EstMix
        Public DiscoBase As String
        ''' <summary>Estadísticas del partido en su base (sBasePartido, la .mdb del partido).</summary>
        Public Sub EstPart(ByVal sBasePartido As String)
            Throw New NotSupportedException("GsEstMix.EstMix.EstPart no está disponible: " & sBasePartido)
        End Sub
    End Class
End Namespace
Namespace Global.GsCrearPOL
    Public Class CrearBasePol
        ''' <summary>Base POL (narración) sBasePol a partir de la base del partido sBasePartido.</summary>
        Public Sub POLObtenerBase(ByVal sBasePartido As String, ByVal sBasePol As String)
            Throw New NotSupportedException("GsCrearPOL.CrearBasePol.POLObtenerBase no está disponible: " & sBasePartido)
        End Sub
    End Class
End Namespace
Namespace Global.GsPartXml
    Public Class PartXml
        Public DiscoBase As String
        ''' <summary>XML del partido (tipos en sResultados, p. ej. "POP,PF5") desde la base POL.</summary>
        Public Sub ConvertirPartidoXml(ByVal sBasePol As String, ByVal sFichero As String, ByVal sResultados As String, ByVal sPeriodos As String, ByVal sFases As String)
            Throw New NotSupportedException("GsPartXml.PartXml.ConvertirPartidoXml no está disponible: " & sBasePol)
        End Sub
    End Class
End Namespace
