' Stand-in de JRO (Jet and Replication Objects), que aquí no existe: JetEngine.CompactDatabase copia la base
' de origen ("Data Source=...") en la de destino. Las .mdb viven en MariaDB (stubs/DAO), el fichero no tiene más que compactar.
Namespace Global.JRO
    Public Class JetEngine
        Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal DestConnection As String)
            System.IO.File.Copy(FicheroDe(SourceConnection), FicheroDe(DestConnection), False)
        End Sub

        Private Shared Function FicheroDe(ByVal sConexion As String) As String
            For Each sParte As String In sConexion.Split(";"c)
                If sParte.Trim.StartsWith("Data Source=", StringComparison.OrdinalIgnoreCase) Then Return sParte.Trim.Substring(12).Trim
            Next
            Return ""
        End Function
    End Class
    ' La clase COM (New JRO.JetEngineClass, 038 Mdl_BasesDatos.vb) es el mismo motor.
    Public Class JetEngineClass
        Inherits JetEngine
    End Class
End Namespace
