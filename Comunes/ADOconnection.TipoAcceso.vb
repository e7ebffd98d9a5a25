''' <summary>
''' Resto de la clase ADOconnection (la de 023_CalleDex/src/ADOconnection.vb, enlazada): el tipo de acceso
''' con el que 025 abre sus bases Access de palmarés (Drasara_Temporadas, BEnnnnn). Es un tipo de conexión
''' de OpenDatabase: lectura y escritura sobre el .mdb, la misma conexión (5, Jet 4.0) con la que 025 abre
''' sus demás .mdb.
''' </summary>
Partial Public Class ADOconnection

    Public Enum TipoAcceso As Short
        LecturaEscritura = 5
    End Enum

End Class
