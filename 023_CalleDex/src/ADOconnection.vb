' Opens an ADO connection from a string built from drive, folder, database name and connection
' type, and returns the Connection object.
Imports Microsoft.VisualBasic
Imports ADODB

Public Class ADOconnection

Private bdTmp As Connection

Public Sub New()
MyBase.New()
End Sub

Public Function OpenDatabase(ByVal sUnidadDisco As String, _
					 ByVal sDirectorioBD As String, _
					 ByVal sNombreBD As String, _
					 ByVal iTipoConexion As Short) As Connection


bdTmp = New Connection
Dim sConectar As String
sConectar = Modulos_Connection_String.Sacar_String_Conexion(sUnidadDisco, sDirectorioBD, sNombreBD, iTipoConexion)

Try
bdTmp.Open(sConectar)
Catch ex As Exception
' Open errors only raise a message box and are not rethrown, so callers can get back an unopened
' Connection.
MsgBox(ex.ToString, MsgBoxStyle.Critical, "atención")
End Try

OpenDatabase = bdTmp

End Function

End Class
