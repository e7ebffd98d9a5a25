' Creates password-protected Access database files through ADOX and opens ADODB connections to
' them. OpenDatabase builds a connection string from drive, folder, file name and connection type,
' opens it, and returns the live connection, also kept in bdTmp.
Imports System.IO
Imports ADODB
Imports ADOX

Public Class ADOconnection

    Private bdTmp As Connection


    Public Sub CrearBaseDatosAccess(ByVal szBase As String, TipoAccess As Integer, ByVal szPassword As String)
        Dim CatalogClass As Catalog = New Catalog
        Try
            Select Case TipoAccess
                ' A TipoAccess of 6, or any value other than 5, uses the Jet 4.0 provider; only 5
                ' selects ACE 12.0.
                Case Is = 6
                    CatalogClass.Create("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & szBase & ";" & _
                                   "Jet OLEDB:Database Password =" & szPassword)
                Case Is = 5
                    CatalogClass.Create("Provider = Microsoft.ACE.OLEDB.12.0;Data Source = " & szBase & ";" & _
                                   "Jet OLEDB:Database Password =" & szPassword)
                Case Else
                    CatalogClass.Create("Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & szBase & ";" & _
                                   "Jet OLEDB:Database Password =" & szPassword)
            End Select

        Catch ex As Exception
            ' The rethrow keeps the original stack trace, and the Close below is then skipped.
            Throw
        End Try
        ' This closes the connection that Create left open on the new file.
        CType(CatalogClass.ActiveConnection, Connection).Close()
    End Sub

    Public Function OpenDatabase(ByVal sUnidadDisco As String, ByVal sDirectorioBD As String, ByVal sNombreBD As String, ByVal iTipoConexion As Int16) As Connection

        Dim CadenaConexion As String
        ' Each call replaces bdTmp, so closing the returned connection is left to the caller.
        bdTmp = New ADODB.Connection                                                      ' Declara la conexion
        CadenaConexion = Sacar_String_Conexion(sUnidadDisco, sDirectorioBD, sNombreBD, iTipoConexion)    ' Saca la cadena de conexión
        bdTmp.Open(CadenaConexion)       ' Abre la conexion
        OpenDatabase = bdTmp
    End Function
End Class
