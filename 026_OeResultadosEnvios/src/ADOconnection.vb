''' <summary>
''' Opens an ADO connection using a connection string that Sacar_String_Conexion builds from the
''' five arguments, then stores it in a field and returns it.
''' </summary>
Public Class ADOconnection

	Dim bdTmp As ADODB.Connection

	Public Function OpenDatabase(ByVal sUnidadDisco As String, ByVal sDirectorioBD As String, ByVal sNombreBD As String, ByVal iTipoConexion As Short, ByVal sTipoAcceso As String) As ADODB.Connection
		Dim strConexion As String

		bdTmp = New ADODB.Connection

		strConexion = Sacar_String_Conexion(sUnidadDisco, sDirectorioBD, sNombreBD, iTipoConexion, sTipoAcceso)

		bdTmp.Open(strConexion)

		OpenDatabase = bdTmp
	End Function
End Class
