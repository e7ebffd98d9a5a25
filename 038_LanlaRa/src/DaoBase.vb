''' <summary>
''' Holds list items for ComboBoxes and opens Access-style databases through DAO or ADO. ELista and
''' EListaChar pair a display name with a key, and their ToString returns only the name, so a bound
''' ComboBox shows the name while code reads the key from Indice or IndiceAlfa. DaoBase opens or
''' creates a database through a new DBEngine's first workspace and keeps the latest result in a
''' field. ADOconnection opens a new connection from a string built out of drive, directory, file
''' name and connection type.
''' </summary>
Public Class ELista

    Private myName As String
    Private myClave As Integer
    Private myClaveAlfa As String

    Public Sub New(ByVal strName As String, ByVal lMyClave As Integer, ByVal sMyClaveAlfa As String)
        myName = strName
        myClave = lMyClave
        myClaveAlfa = sMyClaveAlfa
    End Sub
    Public ReadOnly Property Nombre() As String
        Get
            Return myName
        End Get
    End Property
    Public ReadOnly Property Indice() As Integer
        Get
            Return myClave
        End Get
    End Property
    Public ReadOnly Property IndiceAlfa() As String
        Get
            Return myClaveAlfa
        End Get
    End Property
    'formatear eltexto que será mostrado por defecto en los ComboBox
    Public Overrides Function ToString() As String
        Return Me.myName
    End Function
End Class

''' <summary>
''' Same as ELista, but with a single key that is a string.
''' </summary>
Public Class EListaChar

    Private myName As String
    Private myClave As String

    Public Sub New(ByVal strName As String, ByVal lMyClave As String)
        myName = strName
        myClave = lMyClave
    End Sub

    Public ReadOnly Property Nombre() As String

        Get
            Return myName
        End Get

    End Property

    Public ReadOnly Property Indice() As String

        Get
            Return myClave
        End Get

    End Property

    Public Overrides Function ToString() As String
        Return Me.myName
    End Function
End Class

Public Class DaoBase

    ''' <summary>
    ''' Overwritten by each OpenDatabase or CreateDatabase call; the caller closes it through
    ''' CloseDatabase.
    ''' </summary>
    Private bdTmp As DAO.Database

    Public Sub New()
        MyBase.New()
    End Sub
    Public Function OpenDatabase(ByVal szBase As String) As DAO.Database

        Dim dbe As DAO.DBEngine

        dbe = New DAO.DBEngine

        ' The password comes from the database path, so the same file is always opened with the
        ' same derived password.
        Dim sContraseña As String = Funciones_MIRARIX.Sacar_Password(szBase)

        'BD encriptada
        bdTmp = dbe.Workspaces(0).OpenDatabase(szBase, False, False, ";pwd=" & sContraseña & ";")
        Return bdTmp

    End Function

    Public Function CreateDatabase(ByVal szBase As String) As DAO.Database

        Dim dbe As DAO.DBEngine

        dbe = New DAO.DBEngine

        Dim sContraseña As String = Funciones_MIRARIX.Sacar_Password(szBase)

        bdTmp = dbe.Workspaces(0).CreateDatabase(szBase, ";LANGID=0x040A;CP=1252;COUNTRY=0")
        Return bdTmp

    End Function
    ''' <summary>
    ''' Closes whichever database is passed in, which need not be the one held in bdTmp.
    ''' </summary>
    Public Sub CloseDatabase(ByVal bdBase As DAO.Database)
        bdBase.Close()
    End Sub

End Class

Public Class ADOconnection

    Private bdTmp As ADODB.Connection

    Public Sub New()
        MyBase.New()
    End Sub
    Public Function OpenDatabase(ByVal sUnidadDisco As String, ByVal sDirectorioBD As String, ByVal sNombreBD As String, ByVal iTipoConexion As Short) As ADODB.Connection

        bdTmp = New ADODB.Connection
        Dim sConn As String

        ' Sacar_String_Conexion builds the connection string, and Open raises an error if the
        ' connection cannot be made.
        sConn = Sacar_String_Conexion(sUnidadDisco, sDirectorioBD, sNombreBD, iTipoConexion)

        bdTmp.Open(sConn)
        Return bdTmp

    End Function

End Class
