''' <summary>
''' Apertura y cierre de las bases Access de los históricos (Mdl_Migracion: HistoricoF1.mdb,
''' HistoricoMotos.mdb) por DAO. iTipoConexion es el tipo de base de Variables_Comunes
''' (BBDD_ACCESS = 1, BBDD_ACCESS97 = 2): DAO abre las dos versiones de Access igual.
''' </summary>
Public Class Class_dao

    Public Function OpenDatabase(ByVal szBase As String, ByVal iTipoConexion As Short) As DAO.Database
        Dim dbe As New DAO.DBEngine
        Return dbe.Workspaces(0).OpenDatabase(szBase)
    End Function

    Public Sub CloseDatabase(ByVal bdBase As DAO.Database)
        bdBase.Close()
    End Sub

End Class
