' Stand-in for COM ADO's Recordset (ADODB): the rows of a SELECT (or of a bare table name) read
' through System.Data.Odbc from MariaDB into a DataTable; AddNew/Update/Delete write through to the
' table with parameterized INSERT/UPDATE/DELETE keyed on its primary key (or on all the row's old
' values when it has none, within the source's own WHERE when the key columns were not read).
Imports System.Text.RegularExpressions

Namespace ADODB

    Public Class Recordset

        Private _con As Connection
        Private _tabla As DataTable
        Private _filas As New List(Of DataRow)
        Private _pos As Integer
        Private _nueva As DataRow          ' the row being added (AddNew .. Update)
        Private _cambiada As Boolean       ' the current row has values not yet written
        Private _borrada As Boolean        ' the current row was deleted: the next MoveNext stays
        Private _tablaBase As String
        Private _claves As List(Of String)
        Private _donde As String           ' the source's WHERE (FROM table WHERE ..): it finds the row when the key isn't read
        Private ReadOnly _fields As Fields

        Public Property CursorType As CursorTypeEnum = CursorTypeEnum.adOpenForwardOnly
        Public Property LockType As LockTypeEnum = LockTypeEnum.adLockReadOnly
        Public Property Source As String = ""

        Public Sub New()
            _fields = New Fields(Me)
        End Sub

        Public Property ActiveConnection As Object
            Get
                Return _con
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is String Then
                    _con = New Connection
                    _con.Open(CStr(value))
                Else
                    _con = DirectCast(value, Connection)
                End If
            End Set
        End Property

        Public ReadOnly Property State As Integer
            Get
                Return If(_tabla Is Nothing, ObjectStateEnum.adStateClosed, ObjectStateEnum.adStateOpen)
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                Return _fields
            End Get
        End Property

        ''' <summary>rs("name") and rs!name: the Field, as COM ADO's default member gives it.</summary>
        Default Public Property Item(ByVal Index As Object) As Object
            Get
                Return _fields(Index)
            End Get
            Set(ByVal value As Object)
                _fields(Index).Value = value
            End Set
        End Property

        Public Sub Open(Optional ByVal Source As Object = Nothing, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified, Optional ByVal Options As Integer = -1)
            If _tabla IsNot Nothing Then Throw Fallo("Operation is not allowed when the object is open")
            If CursorType <> CursorTypeEnum.adOpenUnspecified Then Me.CursorType = CursorType
            If LockType <> LockTypeEnum.adLockUnspecified Then Me.LockType = LockType
            Dim parametros As Parameters = Nothing
            If TypeOf Source Is Command Then
                Dim cmd As Command = DirectCast(Source, Command)
                If ActiveConnection Is Nothing Then ActiveConnection = cmd.ActiveConnection
                parametros = cmd.Parameters
                Source = cmd.CommandText
            End If
            If ActiveConnection IsNot Nothing Then Me.ActiveConnection = ActiveConnection
            If Source IsNot Nothing Then Me.Source = CStr(Source)
            If _con Is Nothing Then Throw Fallo("The connection cannot be used to perform this operation")
            Dim sSql As String = Me.Source.Trim()
            If Not sSql.Contains(" ") OrElse Options = CommandTypeEnum.adCmdTable OrElse Options = CommandTypeEnum.adCmdTableDirect Then
                sSql = "SELECT * FROM " & Identificador(sSql)
            End If
            Dim rs As Recordset = _con.Ejecutar(sSql, parametros, Nothing)
            If rs._tabla IsNot Nothing Then Cargar(_con, Me.Source, rs._tabla)
        End Sub

        Friend Sub Cargar(ByVal con As Connection, ByVal sSql As String, ByVal tabla As DataTable)
            _con = con
            Source = sSql
            _tabla = tabla
            _claves = Nothing
            _tablaBase = Nothing
            _donde = Nothing
            Dim m As Match = Regex.Match(sSql, "\bFROM\s+([`\w.$]+)", RegexOptions.IgnoreCase)
            If m.Success Then
                _tablaBase = m.Groups(1).Value.Replace("`", "")
                Dim w As Match = Regex.Match(sSql.Substring(m.Index + m.Length), "^\s+WHERE\s+(.+?)\s*(\b(ORDER\s+BY|LIMIT)\b.*)?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                If w.Success AndAlso Not w.Groups(1).Value.Contains("?") Then _donde = w.Groups(1).Value
            ElseIf Not sSql.Trim().Contains(" ") Then
                _tablaBase = sSql.Trim().Replace("`", "")
            End If
            _filas = New List(Of DataRow)(_tabla.Select())
            _pos = 0
            _nueva = Nothing
            _cambiada = False
            _borrada = False
        End Sub

        Public Sub Close()
            If _tabla Is Nothing Then Throw Fallo("Operation is not allowed when the object is closed")
            _tabla = Nothing
            _filas.Clear()
            _nueva = Nothing
        End Sub

        Private Function Abierto() As DataTable
            If _tabla Is Nothing Then Throw Fallo("Operation is not allowed when the object is closed")
            Return _tabla
        End Function

        Public ReadOnly Property EOF As Boolean
            Get
                Abierto()
                Return _nueva Is Nothing AndAlso Not _borrada AndAlso _pos >= _filas.Count
            End Get
        End Property

        Public ReadOnly Property BOF As Boolean
            Get
                Abierto()
                Return _nueva Is Nothing AndAlso (_pos < 0 OrElse _filas.Count = 0)
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Abierto()
                Return _filas.Count
            End Get
        End Property

        Private Sub Mover(ByVal iPos As Integer)
            Abierto()
            If _cambiada OrElse _nueva IsNot Nothing Then Update()
            _borrada = False
            _pos = Math.Max(-1, Math.Min(iPos, _filas.Count))
        End Sub

        Public Sub MoveFirst()
            Mover(0)
        End Sub

        Public Sub MoveLast()
            Mover(_filas.Count - 1)
        End Sub

        Public Sub MoveNext()
            If EOF Then Throw Fallo("Either BOF or EOF is True, or the current record has been deleted")
            Mover(If(_borrada, _pos, _pos + 1))
        End Sub

        Public Sub MovePrevious()
            If BOF Then Throw Fallo("Either BOF or EOF is True, or the current record has been deleted")
            Mover(_pos - 1)
        End Sub

        ''' <summary>The row that the fields read and write: the new row while adding, else the current one.</summary>
        Friend Function FilaActual() As DataRow
            Abierto()
            If _nueva IsNot Nothing Then Return _nueva
            If _borrada OrElse _pos < 0 OrElse _pos >= _filas.Count Then
                Throw Fallo("Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
            End If
            Return _filas(_pos)
        End Function

        Friend ReadOnly Property Tabla As DataTable
            Get
                Return Abierto()
            End Get
        End Property

        Friend Sub FijarValor(ByVal iColumna As Integer, ByVal valor As Object)
            If LockType = LockTypeEnum.adLockReadOnly Then Throw Fallo("Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype.")
            Dim fila As DataRow = FilaActual()
            fila(iColumna) = If(valor, DBNull.Value)
            If fila IsNot _nueva Then _cambiada = True
        End Sub

        Public Sub AddNew(Optional ByVal FieldList As Object = Nothing, Optional ByVal Values As Object = Nothing)
            If LockType = LockTypeEnum.adLockReadOnly Then Throw Fallo("Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype.")
            If _cambiada OrElse _nueva IsNot Nothing Then Update()
            _nueva = Abierto().NewRow()
            If FieldList IsNot Nothing Then Update(FieldList, Values)
        End Sub

        Public Sub Update(Optional ByVal Fields As Object = Nothing, Optional ByVal Values As Object = Nothing)
            If Fields IsNot Nothing Then
                If TypeOf Fields Is Array Then
                    For i As Integer = 0 To DirectCast(Fields, Array).Length - 1
                        _fields(DirectCast(Fields, Array).GetValue(i)).Value = DirectCast(Values, Array).GetValue(i)
                    Next
                Else
                    _fields(Fields).Value = Values
                End If
            End If
            If _nueva IsNot Nothing Then
                Insertar(_nueva)
                _tabla.Rows.Add(_nueva)
                _nueva.AcceptChanges()
                _filas.Add(_nueva)
                _pos = _filas.Count - 1
                _nueva = Nothing
            ElseIf _cambiada Then
                Dim fila As DataRow = _filas(_pos)
                Actualizar(fila)
                fila.AcceptChanges()
                _cambiada = False
            End If
        End Sub

        ''' <summary>Whether the current row has changes not yet written: a new row, or edited fields.</summary>
        Public ReadOnly Property EditMode As EditModeEnum
            Get
                If _nueva IsNot Nothing Then Return EditModeEnum.adEditAdd
                Return If(_cambiada, EditModeEnum.adEditInProgress, EditModeEnum.adEditNone)
            End Get
        End Property

        Public Sub CancelUpdate()
            If _nueva IsNot Nothing Then
                _nueva = Nothing
            ElseIf _cambiada Then
                _filas(_pos).RejectChanges()
                _cambiada = False
            End If
        End Sub

        Public Sub Delete(Optional ByVal AffectRecords As AffectEnum = AffectEnum.adAffectCurrent)
            If _nueva IsNot Nothing Then _nueva = Nothing : Return
            Dim fila As DataRow = FilaActual()
            If LockType = LockTypeEnum.adLockReadOnly Then Throw Fallo("Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype.")
            Dim valores As New List(Of Object)
            Dim sSql As String = "DELETE FROM " & Identificador(TablaBase()) & " WHERE " & Condicion(fila, valores) & " LIMIT 1"
            Escribir(sSql, valores)
            _filas.RemoveAt(_pos)
            _tabla.Rows.Remove(fila)
            _cambiada = False
            _borrada = True
        End Sub

        Public Function GetRows(Optional ByVal Rows As Integer = -1, Optional ByVal Start As Object = Nothing, Optional ByVal Fields As Object = Nothing) As Object
            Abierto()
            Dim n As Integer = _filas.Count - Math.Max(_pos, 0)
            If Rows >= 0 Then n = Math.Min(n, Rows)
            Dim datos(_tabla.Columns.Count - 1, n - 1) As Object
            For r As Integer = 0 To n - 1
                For c As Integer = 0 To _tabla.Columns.Count - 1
                    datos(c, r) = _filas(_pos)(c)
                Next
                _pos += 1
            Next
            Return datos
        End Function

        ' ---- writing to MariaDB ----

        Private Function TablaBase() As String
            If String.IsNullOrEmpty(_tablaBase) Then Throw Fallo("Insufficient base table information for updating or refreshing")
            Return _tablaBase
        End Function

        Private Shared Function Identificador(ByVal sNombre As String) As String
            Dim partes() As String = sNombre.Replace("`", "").Split("."c)
            For i As Integer = 0 To partes.Length - 1
                partes(i) = "`" & partes(i) & "`"
            Next
            Return String.Join(".", partes)
        End Function

        ''' <summary>The primary key columns of the base table that the recordset holds (read once).</summary>
        Private Function Claves() As List(Of String)
            If _claves Is Nothing Then
                _claves = New List(Of String)
                Dim rs As Recordset = _con.Ejecutar("SHOW KEYS FROM " & Identificador(TablaBase()) & " WHERE Key_name = 'PRIMARY'", Nothing, Nothing)
                For Each fila As DataRow In rs._tabla.Rows
                    If _tabla.Columns.Contains(CStr(fila("Column_name"))) Then _claves.Add(CStr(fila("Column_name")))
                Next
                If _claves.Count < rs._tabla.Rows.Count Then _claves.Clear()
            End If
            Return _claves
        End Function

        ''' <summary>WHERE on the key columns (or on every column, within the source's own WHERE) with the row's values as they were read.</summary>
        Private Function Condicion(ByVal fila As DataRow, ByVal valores As List(Of Object)) As String
            Dim partes As New List(Of String)
            Dim columnas As New List(Of String)(Claves())
            If columnas.Count = 0 Then
                If _donde IsNot Nothing Then partes.Add("(" & _donde & ")")
                For Each c As DataColumn In _tabla.Columns
                    columnas.Add(c.ColumnName)
                Next
            End If
            For Each sCol As String In columnas
                Dim v As Object = If(fila.HasVersion(DataRowVersion.Original), fila(sCol, DataRowVersion.Original), fila(sCol))
                If IsDBNull(v) Then
                    partes.Add(Identificador(sCol) & " IS NULL")
                Else
                    partes.Add(Identificador(sCol) & " = ?")
                    valores.Add(v)
                End If
            Next
            Return String.Join(" AND ", partes)
        End Function

        Private Sub Insertar(ByVal fila As DataRow)
            Dim columnas As New List(Of String)
            Dim marcas As New List(Of String)
            Dim valores As New List(Of Object)
            For Each c As DataColumn In _tabla.Columns
                If Not IsDBNull(fila(c)) Then
                    columnas.Add(Identificador(c.ColumnName))
                    marcas.Add("?")
                    valores.Add(fila(c))
                End If
            Next
            Escribir("INSERT INTO " & Identificador(TablaBase()) & " (" & String.Join(", ", columnas) & ") VALUES (" & String.Join(", ", marcas) & ")", valores)
            ' An AUTO_INCREMENT key left empty takes the value MariaDB gave it.
            Dim lClaves As List(Of String) = Claves()
            If lClaves.Count = 1 AndAlso IsDBNull(fila(lClaves(0))) Then
                Dim rs As Recordset = _con.Ejecutar("SELECT LAST_INSERT_ID()", Nothing, Nothing)
                fila(lClaves(0)) = rs._tabla.Rows(0)(0)
            End If
        End Sub

        Private Sub Actualizar(ByVal fila As DataRow)
            Dim partes As New List(Of String)
            Dim valores As New List(Of Object)
            For Each c As DataColumn In _tabla.Columns
                If Not Object.Equals(fila(c, DataRowVersion.Original), fila(c, DataRowVersion.Current)) Then
                    partes.Add(Identificador(c.ColumnName) & " = ?")
                    valores.Add(fila(c))
                End If
            Next
            If partes.Count = 0 Then Return
            Dim sSql As String = "UPDATE " & Identificador(TablaBase()) & " SET " & String.Join(", ", partes)
            sSql = sSql & " WHERE " & Condicion(fila, valores) & " LIMIT 1"
            Escribir(sSql, valores)
        End Sub

        Private Sub Escribir(ByVal sSql As String, ByVal valores As List(Of Object))
            Try
                Using cmd As OdbcCommand = _con.CrearOdbc(sSql, valores)
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                Throw Fallo("[MariaDB] " & sSql, ex)
            End Try
        End Sub

    End Class

End Namespace
