' Stand-in for COM ADOX (Catalog, Table, Column): the schema of the MariaDB database that an ADODB
' stand-in connection reaches. Catalog.Create of an Access file creates the MariaDB database named
' after it (see CadenaOdbc.vb); Columns.Append adds a column to an existing table.
Namespace ADOX

    Public Enum DataTypeEnum
        adInteger = 3
    End Enum

    Public Class Catalog

        Public Property ActiveConnection As Object

        ''' <summary>Creates the database that the connection string names and connects to it.</summary>
        Public Function Create(ByVal ConnectString As String) As Object
            Dim sBase As String = ""
            For Each sParte As String In Traducir(ConnectString).Split(";"c)
                If sParte.StartsWith("DATABASE=", StringComparison.OrdinalIgnoreCase) Then sBase = sParte.Substring(9)
            Next
            Dim servidor As New ADODB.Connection
            servidor.Open(CadenaMdb(""))
            Try
                servidor.Execute("CREATE DATABASE `" & sBase & "`")
            Finally
                servidor.Close()
            End Try
            Dim con As New ADODB.Connection
            con.Open(ConnectString)
            ActiveConnection = con
            Return con
        End Function

        Public ReadOnly Property Tables As IEnumerable
            Get
                Dim lista As New List(Of Table)
                Dim rs As ADODB.Recordset = DirectCast(ActiveConnection, ADODB.Connection).Execute("SHOW TABLES")
                Do While Not rs.EOF
                    lista.Add(New Table With {.Name = CStr(rs.Fields(0).Value), .Catalogo = Me})
                    rs.MoveNext()
                Loop
                Return lista
            End Get
        End Property

    End Class

    Public Class Table

        Public Property Name As String
        Friend Catalogo As Catalog

        Public ReadOnly Property Columns As Columns
            Get
                Return New Columns(Me)
            End Get
        End Property

    End Class

    Public Class Columns
        Implements IEnumerable

        Private ReadOnly _tabla As Table

        Friend Sub New(ByVal tabla As Table)
            _tabla = tabla
        End Sub

        Private ReadOnly Property Conexion As ADODB.Connection
            Get
                Return DirectCast(_tabla.Catalogo.ActiveConnection, ADODB.Connection)
            End Get
        End Property

        Public Sub Append(ByVal Item As Object)
            Dim c As Column = DirectCast(Item, Column)
            Conexion.Execute("ALTER TABLE `" & _tabla.Name & "` ADD COLUMN `" & c.Name & "` " & If(c.Type = DataTypeEnum.adInteger, "INT", "VARCHAR(255)") & " NULL")
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim lista As New List(Of Column)
            Dim rs As ADODB.Recordset = Conexion.Execute("SHOW COLUMNS FROM `" & _tabla.Name & "`")
            Do While Not rs.EOF
                lista.Add(New Column With {.Name = CStr(rs.Fields("Field").Value)})
                rs.MoveNext()
            Loop
            Return lista.GetEnumerator()
        End Function

    End Class

    Public Class Column
        Public Property Name As String
        Public Property Type As DataTypeEnum
        Public Property ParentCatalog As Catalog
    End Class

End Namespace
