' Lo que 008 llama de Funciones_MIRARIX y no trae el módulo de 038 (enlazado): se añade a ese módulo.
Partial Module Funciones_MIRARIX

    ''' <summary>
    ''' Nivel del usuario de Windows: 99 (desarrollo) si existe c:\drasara\config\desarrollo.txt, 0 si no.
    ''' </summary>
    Function Get_Nivel_Usuario() As Integer
        Dim iNivelUsuario As Integer

        iNivelUsuario = 0
        If My.Computer.FileSystem.FileExists("c:\drasara\config\desarrollo.txt") Then
            iNivelUsuario = 99
        End If
        Get_Nivel_Usuario = iNivelUsuario

    End Function

    ''' <summary>
    ''' Crea la carpeta (y las que le faltan por encima) de la ruta que se pasa.
    ''' </summary>
    Public Sub CrearDirectoriosNecesarios(ByVal path As String)
        If Not System.IO.Directory.Exists(path) Then
            System.IO.Directory.CreateDirectory(path)
        End If
    End Sub

    ''' <summary>
    ''' Avisos de error de la importación (Mdl_Pelicula, Mdl_XMLPOP ...): van por el correo de avisos de la parte (Enviarcorreo).
    ''' </summary>
    Public Sub EnviarcorreoElvitraEs(ByVal szArchivo As String, ByVal sTema As String, ByVal sTexto As String)
        Enviarcorreo(szArchivo, sTema, sTexto, True)
    End Sub

    Public Sub EnviarcorreoElvitraDepuracion(ByVal szArchivo As String, ByVal sTema As String, ByVal sTexto As String)
        Enviarcorreo(szArchivo, sTema, sTexto, True)
    End Sub

    ''' <summary>
    ''' Nombre corto (abrEquipo) del equipo en MySQL, "" si no está.
    ''' </summary>
    Function GetNombreCortoMysql(ByVal lCodEq As Integer) As String
        Dim Rs As ADODB.Recordset

        GetNombreCortoMysql = ""
        Try
            Rs = New ADODB.Recordset
            Rs.Open("SELECT abrEquipo FROM Equipos WHERE idEquipo = " & Trim(lCodEq), bdMySQL_OPTAES)
            If Not Rs.EOF Then
                GetNombreCortoMysql = Trim(Rs.Fields("abrEquipo").Value)
            End If
            Rs.Close()
        Catch ex As Exception
            WriteLog("Error, GetNombreCorto: " & PartidoActivo & ": " & ex.ToString, 1)
        End Try

    End Function

    ''' <summary>
    ''' Carga en StrServidorBDActivo la fila idSer de ServidorMySql (la primera si idSer = 0).
    ''' </summary>
    Public Sub GetDatosServidorBDMySql(ByVal idSer As Short)
        Dim ssql As String
        Dim rs As ADODB.Recordset

        If idSer = 0 Then
            ssql = "SELECT * FROM ServidorMySql ORDER BY idServidor"
        Else
            ssql = "SELECT * FROM ServidorMySql WHERE idServidor = " & Trim(idSer)
        End If
        rs = New ADODB.Recordset
        rs.Open(ssql, bdMySQL_OPTAES)
        If Not rs.EOF Then
            StrServidorBDActivo.idServidor = CInt(rs.Fields("idServidor").Value)
            StrServidorBDActivo.host = Trim(rs.Fields("host").Value)
            StrServidorBDActivo.user = Trim(rs.Fields("user").Value)
            StrServidorBDActivo.database = Trim(rs.Fields("database").Value)
            StrServidorBDActivo.password = Trim(rs.Fields("password").Value)
            StrServidorBDActivo.port = Trim(rs.Fields("port").Value)
        End If
        rs.Close()
    End Sub

    ''' <summary>
    ''' Lee el nodo Configuracion/OMO de CFG_MYSQL_CONNECTION.Xml (usuario, clave y URL del feed) en strOMO; las
    ''' plantillas de consulta de cada tipo son las del servidor de Elvitra (Mdl_Bajar cambia =CCC, =SSSS, =TT ...).
    ''' </summary>
    Public Sub OMO_Sacar_Configuracion()
        Dim myXmlDoc As New Xml.XmlDocument

        Try
            myXmlDoc.Load("C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml")
        Catch ex As Exception
            MsgBox("ERROR AL CARGAR EL FICHERO DE CONFIGURACIÓN" + vbCr + vbCr + "C:\Drasara\Config\CFG_MYSQL_CONNECTION.Xml", MsgBoxStyle.Critical, "")
            Exit Sub
        End Try

        For Each xmlOMO As Xml.XmlNode In myXmlDoc.SelectNodes("Configuracion/OMO")
            With strOMO
                .OMO_User = Trim(xmlOMO.SelectSingleNode("@USER").Value)
                .OMO_Password = Trim(xmlOMO.SelectSingleNode("@PWD").Value)
                .OMO_URL = Trim(xmlOMO.SelectSingleNode("@URL").Value)
                OMO_USER = .OMO_User
                OMO_PASSWORD = .OMO_Password

                .OMO_COMPE = "/competition.php?competition=CCC&season_id=SSSS&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
                .OMO_PARTIDO = "/?game_id=GGG&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
                .OMO_EQUIPO = "/team_competition.php?season_id=SSSS&team_id=EE&competition=CCC&feed_type=TT&user=OMO_USER&psw=OMO_PASSWORD"
                .OMO_IDIOMA = "/?game_id=GGG&feed_type=F13&language=LL&user=OMO_USER&psw=OMO_PASSWORD"
                .OMO_TEAM_GAME = "/team_game.php?game_id=GGG&feed_type=TT&team_id=EE&user=OMO_USER&psw=OMO_PASSWORD"

            End With
        Next

    End Sub

    Public Function GenerateSHA256String(ByVal inputString As String) As String
        Return SHA.GenerateSHA256String(inputString)
    End Function

End Module

''' <summary>
''' Formulario de casar estadios (BtnCasarEstadios lo declara; el proceso está inhabilitado y no lo abre).
''' </summary>
Public Class FrmCasarEstadios
    Inherits Form
End Class

''' <summary>
''' Tipo de conexión que FrmMain pasa a ADOconnection.OpenDatabase para la base MySQL (tipo 4 de Sacar_String_Conexion).
''' </summary>
Public Enum BdEstaEnServidor As Short
    viendoElBosque = 4
End Enum
