' Stand-in for DAO (Jet): DBEngine, Workspace, Database, TableDefs/TableDef, Fields/Field, Index and
' Recordset. An .mdb path opens the MariaDB database named after the file (lower-case, without
' extension; see CadenaOdbc.vb); recordsets and SQL go through the ADODB stand-in (System.Data.Odbc),
' CreateDatabase and TableDefs.Append/Fields.Append create the database, tables and columns. The file holds
' the name of the database that holds its data (empty: its own), so a copy of it carries the data, as under Jet.
Imports System.Text.RegularExpressions

Namespace DAO

    Public Class DBEngine
        Private ReadOnly _ws As New Workspace

        Public ReadOnly Property Workspaces(ByVal Index As Object) As Workspace
            Get
                Return _ws
            End Get
        End Property
    End Class

    Public Class Workspace

        Public Function OpenDatabase(ByVal Name As String, Optional ByVal Options As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing, Optional ByVal Connect As Object = Nothing) As Database
            Return New Database(Name)
        End Function

        ''' <summary>Creates the MariaDB database of the file Name (and the file, naming it); fails, as DAO does, when it exists.
        ''' Where the file is gone its data went with it, as under Jet: the database left from it is dropped first.</summary>
        Public Function CreateDatabase(ByVal Name As String, ByVal Locale As String, Optional ByVal Options As Object = Nothing) As Database
            Dim con As New ADODB.Connection
            con.Open(CadenaMdb(""))
            Try
                If Not IO.File.Exists(Name) Then con.Execute("DROP DATABASE IF EXISTS `" & NombreMdb(Name) & "`")
                con.Execute("CREATE DATABASE `" & NombreMdb(Name) & "`")
            Finally
                con.Close()
            End Try
            ' As Jet, the file is made too, naming its database, so File.Exists works and a copy of it holds its data.
            Try
                IO.File.WriteAllText(Name, NombreMdb(Name))
            Catch ex As Exception
            End Try
            Return New Database(Name)
        End Function

    End Class

    Public Class Database

        Friend ReadOnly Conexion As New ADODB.Connection
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal sRuta As String)
            Name = sRuta
            DatosDeLaCopia(sRuta)
            Conexion.Open(CadenaMdb(sRuta))
        End Sub

        ''' <summary>A file that names another database is a copy of that database's file (File.Copy keeps what the
        ''' file holds): as under Jet it gets that database's tables and rows as its own, then names its own.</summary>
        Private Shared Sub DatosDeLaCopia(ByVal sRuta As String)
            If Not IO.File.Exists(sRuta) Then Return
            Dim sOrigen As String = IO.File.ReadAllText(sRuta).Trim()
            Dim sPropia As String = NombreMdb(sRuta)
            If sOrigen = "" OrElse sOrigen = sPropia Then Return
            Dim con As New ADODB.Connection
            con.Open(CadenaMdb(""))
            Try
                Dim tablas As New List(Of String)
                Dim rs As ADODB.Recordset = con.Execute("SHOW TABLES FROM `" & sOrigen & "`")
                Do While Not rs.EOF
                    tablas.Add(CStr(rs.Fields(0).Value))
                    rs.MoveNext()
                Loop
                con.Execute("DROP DATABASE IF EXISTS `" & sPropia & "`")
                con.Execute("CREATE DATABASE `" & sPropia & "`")
                For Each sTabla As String In tablas
                    con.Execute("CREATE TABLE `" & sPropia & "`.`" & sTabla & "` LIKE `" & sOrigen & "`.`" & sTabla & "`")
                    con.Execute("INSERT INTO `" & sPropia & "`.`" & sTabla & "` SELECT * FROM `" & sOrigen & "`.`" & sTabla & "`")
                Next
            Finally
                con.Close()
            End Try
            IO.File.WriteAllText(sRuta, sPropia)
        End Sub

        Public Function OpenRecordset(ByVal Name As String, Optional ByVal Type As Object = Nothing, Optional ByVal Options As Object = Nothing, Optional ByVal LockEdit As Object = Nothing) As Recordset
            Dim rs As New ADODB.Recordset
            Dim bSoloLectura As Boolean = Type IsNot Nothing AndAlso (CInt(Type) = RecordsetTypeEnum.dbOpenSnapshot OrElse CInt(Type) = RecordsetTypeEnum.dbOpenForwardOnly)
            rs.Open(Jet(Name), Conexion, ADODB.CursorTypeEnum.adOpenDynamic, If(bSoloLectura, ADODB.LockTypeEnum.adLockReadOnly, ADODB.LockTypeEnum.adLockOptimistic))
            Return New Recordset(rs)
        End Function

        Public Sub Execute(ByVal Query As String, Optional ByVal Options As Object = Nothing)
            Conexion.Execute(Jet(Query))
        End Sub

        ''' <summary>Jet SQL that MariaDB words otherwise: DELETE * FROM.</summary>
        Private Shared Function Jet(ByVal sSql As String) As String
            Return Regex.Replace(sSql, "^\s*DELETE\s+\*\s+FROM\b", "DELETE FROM", RegexOptions.IgnoreCase)
        End Function

        Public Function CreateTableDef(Optional ByVal Name As String = "") As TableDef
            Return New TableDef(Me, Name, False)
        End Function

        Public ReadOnly Property TableDefs As TableDefs
            Get
                Return New TableDefs(Me)
            End Get
        End Property

        Public Sub Close()
            Conexion.Close()
        End Sub

    End Class

    Public Class TableDefs
        Implements IEnumerable

        Private ReadOnly _bd As Database

        Friend Sub New(ByVal bd As Database)
            _bd = bd
        End Sub

        Private Function Tablas() As List(Of TableDef)
            Dim lista As New List(Of TableDef)
            Dim rs As ADODB.Recordset = _bd.Conexion.Execute("SHOW TABLES")
            Do While Not rs.EOF
                lista.Add(New TableDef(_bd, CStr(rs.Fields(0).Value), True))
                rs.MoveNext()
            Loop
            Return lista
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As TableDef
            Get
                Dim lista As List(Of TableDef) = Tablas()
                If Not TypeOf Index Is String Then Return lista(CInt(Index))
                Dim t As TableDef = lista.Find(Function(x) String.Equals(x.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                If t Is Nothing Then Throw Fallo("Item not found in this collection.")
                Return t
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Tablas().Count
            End Get
        End Property

        ''' <summary>Creates the table with the fields appended to the TableDef.</summary>
        Public Sub Append(ByVal [Object] As Object)
            Dim t As TableDef = DirectCast([Object], TableDef)
            Dim columnas As New List(Of String)
            For Each f As Field In t.Fields
                columnas.Add(f.Definicion())
            Next
            _bd.Conexion.Execute("CREATE TABLE `" & t.Name & "` (" & String.Join(", ", columnas) & ")")
            t.Creada = True
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Tablas().GetEnumerator()
        End Function

    End Class

    Public Class TableDef

        Private ReadOnly _bd As Database
        Private _fields As Fields
        Friend Creada As Boolean
        Public Property Name As String

        Friend Sub New(ByVal bd As Database, ByVal sNombre As String, ByVal bCreada As Boolean)
            _bd = bd
            Name = sNombre
            Creada = bCreada
        End Sub

        ''' <summary>The table's columns (SHOW COLUMNS) once it exists; before, those appended so far.</summary>
        Public ReadOnly Property Fields As Fields
            Get
                If _fields Is Nothing Then
                    _fields = New Fields(Me)
                    If Creada Then
                        Dim rs As ADODB.Recordset = _bd.Conexion.Execute("SHOW COLUMNS FROM `" & Name & "`")
                        Do While Not rs.EOF
                            _fields.Lista.Add(Field.DeColumna(CStr(rs.Fields("Field").Value), CStr(rs.Fields("Type").Value), CStr(rs.Fields("Extra").Value)))
                            rs.MoveNext()
                        Loop
                    End If
                End If
                Return _fields
            End Get
        End Property

        Public Function CreateField(Optional ByVal Name As String = "", Optional ByVal Type As Object = Nothing, Optional ByVal Size As Object = Nothing) As Field
            Return New Field With {.Name = Name, .Type = If(Type Is Nothing, DataTypeEnum.dbText, CType(CInt(Type), DataTypeEnum)), .Size = If(Size Is Nothing, 0, CInt(Size))}
        End Function

        ''' <summary>A field appended to a table that exists is added to it (ALTER TABLE), as in DAO.</summary>
        Friend Sub AnadirColumna(ByVal f As Field)
            If Creada Then _bd.Conexion.Execute("ALTER TABLE `" & Name & "` ADD COLUMN " & f.Definicion())
        End Sub

    End Class

    Public Class Fields
        Implements IEnumerable

        Friend ReadOnly Lista As New List(Of Field)
        Private ReadOnly _tabla As TableDef
        Private ReadOnly _rs As ADODB.Recordset

        Friend Sub New(ByVal tabla As TableDef)
            _tabla = tabla
        End Sub

        Friend Sub New(ByVal rs As ADODB.Recordset)
            _rs = rs
        End Sub

        Public Sub Append(ByVal [Object] As Object)
            Dim f As Field = DirectCast([Object], Field)
            _tabla.AnadirColumna(f)
            Lista.Add(f)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return If(_rs Is Nothing, Lista.Count, _rs.Fields.Count)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                If _rs IsNot Nothing Then Return New Field With {.Columna = _rs.Fields(Index)}
                If TypeOf Index Is String Then Return Lista.Find(Function(x) String.Equals(x.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Return Lista(CInt(Index))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            If _rs Is Nothing Then Return Lista.GetEnumerator()
            Dim l As New List(Of Field)
            For i As Integer = 0 To Count - 1
                l.Add(Item(i))
            Next
            Return l.GetEnumerator()
        End Function

    End Class

    ''' <summary>A column of a TableDef (its definition) or of a Recordset's current row (its value).</summary>
    Public Class Field

        Friend Columna As ADODB.Field
        Private _name As String = ""
        Private _type As DataTypeEnum = DataTypeEnum.dbText
        Public Property Size As Integer
        Public Property Attributes As Integer = FieldAttributeEnum.dbUpdatableField
        Public Property AllowZeroLength As Boolean

        Public Property Name As String
            Get
                Return If(Columna Is Nothing, _name, Columna.Name)
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        Public Property Value As Object
            Get
                Return Columna.Value
            End Get
            Set(ByVal value As Object)
                Columna.Value = value
            End Set
        End Property

        Public Property Type As DataTypeEnum
            Get
                If Columna Is Nothing Then Return _type
                Select Case Columna.Type
                    Case ADODB.DataTypeEnum.adBoolean : Return DataTypeEnum.dbBoolean
                    Case ADODB.DataTypeEnum.adUnsignedTinyInt, ADODB.DataTypeEnum.adTinyInt : Return DataTypeEnum.dbByte
                    Case ADODB.DataTypeEnum.adSmallInt : Return DataTypeEnum.dbInteger
                    Case ADODB.DataTypeEnum.adInteger : Return DataTypeEnum.dbLong
                    Case ADODB.DataTypeEnum.adBigInt : Return DataTypeEnum.dbBigInt
                    Case ADODB.DataTypeEnum.adSingle : Return DataTypeEnum.dbSingle
                    Case ADODB.DataTypeEnum.adDouble : Return DataTypeEnum.dbDouble
                    Case ADODB.DataTypeEnum.adNumeric : Return DataTypeEnum.dbDecimal
                    Case ADODB.DataTypeEnum.adDBTimeStamp : Return DataTypeEnum.dbDate
                    Case ADODB.DataTypeEnum.adLongVarBinary : Return DataTypeEnum.dbLongBinary
                End Select
                Return DataTypeEnum.dbText
            End Get
            Set(ByVal value As DataTypeEnum)
                _type = value
            End Set
        End Property

        ''' <summary>The MariaDB column for this field's DAO type, size and attributes.</summary>
        Friend Function Definicion() As String
            Dim sTipo As String
            Select Case _type
                Case DataTypeEnum.dbBoolean : sTipo = "TINYINT(1)"
                Case DataTypeEnum.dbByte : sTipo = "TINYINT UNSIGNED"
                Case DataTypeEnum.dbInteger : sTipo = "SMALLINT"
                Case DataTypeEnum.dbLong : sTipo = "INT"
                Case DataTypeEnum.dbBigInt : sTipo = "BIGINT"
                Case DataTypeEnum.dbCurrency : sTipo = "DECIMAL(19,4)"
                Case DataTypeEnum.dbDecimal : sTipo = "DECIMAL(28,6)"
                Case DataTypeEnum.dbSingle : sTipo = "FLOAT"
                Case DataTypeEnum.dbDouble : sTipo = "DOUBLE"
                Case DataTypeEnum.dbDate : sTipo = "DATETIME"
                Case DataTypeEnum.dbMemo : sTipo = "LONGTEXT"
                Case DataTypeEnum.dbLongBinary : sTipo = "LONGBLOB"
                Case Else : sTipo = "VARCHAR(" & If(Size > 0, Size, 255) & ")"
            End Select
            If (Attributes And FieldAttributeEnum.dbAutoIncrField) <> 0 Then sTipo = "INT AUTO_INCREMENT PRIMARY KEY"
            Return "`" & _name & "` " & sTipo & " NULL"
        End Function

        ''' <summary>The field of a column that SHOW COLUMNS gives (name, type such as varchar(64), extra).</summary>
        Friend Shared Function DeColumna(ByVal sNombre As String, ByVal sTipo As String, ByVal sExtra As String) As Field
            Dim f As New Field With {.Name = sNombre}
            Dim m As Match = Regex.Match(sTipo.ToLowerInvariant(), "^(\w+)(?:\((\d+))?")
            Select Case m.Groups(1).Value
                Case "tinyint" : f.Type = If(m.Groups(2).Value = "1", DataTypeEnum.dbBoolean, DataTypeEnum.dbByte)
                Case "smallint" : f.Type = DataTypeEnum.dbInteger
                Case "int", "mediumint" : f.Type = DataTypeEnum.dbLong
                Case "bigint" : f.Type = DataTypeEnum.dbBigInt
                Case "decimal" : f.Type = If(sTipo.Contains(",4)"), DataTypeEnum.dbCurrency, DataTypeEnum.dbDecimal)
                Case "float" : f.Type = DataTypeEnum.dbSingle
                Case "double" : f.Type = DataTypeEnum.dbDouble
                Case "datetime", "date", "timestamp" : f.Type = DataTypeEnum.dbDate
                Case "text", "mediumtext", "longtext", "tinytext" : f.Type = DataTypeEnum.dbMemo
                Case "blob", "mediumblob", "longblob" : f.Type = DataTypeEnum.dbLongBinary
                Case Else : f.Type = DataTypeEnum.dbText
            End Select
            If f.Type = DataTypeEnum.dbText AndAlso m.Groups(2).Success Then f.Size = CInt(m.Groups(2).Value)
            If sExtra.ToLowerInvariant().Contains("auto_increment") Then f.Attributes = FieldAttributeEnum.dbAutoIncrField Or FieldAttributeEnum.dbFixedField
            Return f
        End Function

    End Class

    ''' <summary>DAO's Index: declared by the code that builds tables; it sets no index.</summary>
    Public Class Index
    End Class

    ''' <summary>A DAO recordset over an ADODB stand-in recordset. Edit needs no lock here; Update writes.</summary>
    Public Class Recordset

        Private ReadOnly _rs As ADODB.Recordset

        Friend Sub New(ByVal rs As ADODB.Recordset)
            _rs = rs
        End Sub

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(_rs)
            End Get
        End Property

        ''' <summary>rs!name and rs("name"): the column, whose operators and conversions work on its value.</summary>
        Default Public Property Item(ByVal Index As Object) As Object
            Get
                Return _rs.Fields(Index)
            End Get
            Set(ByVal value As Object)
                _rs.Fields(Index).Value = value
            End Set
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return _rs.EOF
            End Get
        End Property

        Public ReadOnly Property BOF As Boolean
            Get
                Return _rs.BOF
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Return _rs.RecordCount
            End Get
        End Property

        Public Sub MoveFirst()
            _rs.MoveFirst()
        End Sub

        Public Sub MoveLast(Optional ByVal Options As Integer = 0)
            _rs.MoveLast()
        End Sub

        Public Sub MoveNext()
            _rs.MoveNext()
        End Sub

        Public Sub MovePrevious()
            _rs.MovePrevious()
        End Sub

        Public Sub AddNew()
            _rs.AddNew()
        End Sub

        Public Sub Edit()
        End Sub

        Public Sub Update(Optional ByVal UpdateType As Integer = UpdateTypeEnum.dbUpdateRegular, Optional ByVal Force As Boolean = False)
            _rs.Update()
        End Sub

        Public Sub Delete()
            _rs.Delete()
        End Sub

        Public Sub Close()
            _rs.Close()
        End Sub

    End Class

End Namespace
