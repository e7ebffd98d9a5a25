Module Mdl_Globales

    ' Comentario de narración que se graba o modifica (Mdl_Comentarios). idCal es la jornada
    ' por la que se busca, Jornada la que se graba; idPrueba va a idPruebaUnico y VueltaKM a Vuelta.
    Structure STR_COMENTARIO
        Public idCompe As Integer
        Public idCal As Integer
        Public Jornada As Integer
        Public idIdioma As String
        Public idPrueba As Integer
        Public VueltaKM As Integer
        Public Comentario As String
    End Structure
    Public strComentario As STR_COMENTARIO

    Public bdMySQL As ADODB.Connection
    Public bdADOMySql As ADOconnection
    Public bConexionMySql As Boolean
    Public iModoTrabajo As Short

    Public Nom_Usuario As String
    Public szMaquina As String
    Public Maquina As String
    Public FechaHoy As String
    Public FicheroLogGeneral As String

End Module
