' Stand-in for COM ADO's Connection (ADODB): opens the connection strings the code builds through
' System.Data.Odbc against MariaDB (see CadenaOdbc.vb) and runs SQL, transactions included.
Namespace ADODB

    Public Class Connection

        Private _odbc As OdbcConnection
        Private _tx As OdbcTransaction

        Public Property ConnectionString As String = ""

        Public ReadOnly Property State As Integer
            Get
                If _odbc IsNot Nothing AndAlso _odbc.State = ConnectionState.Open Then Return ObjectStateEnum.adStateOpen
                Return ObjectStateEnum.adStateClosed
            End Get
        End Property

        Public Sub Open(Optional ByVal ConnectionString As String = "", Optional ByVal UserID As String = "", Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
            If ConnectionString <> "" Then Me.ConnectionString = ConnectionString
            If State = ObjectStateEnum.adStateOpen Then Throw Fallo("Operation is not allowed when the object is open")
            Dim sCadena As String = Traducir(Me.ConnectionString)
            If UserID <> "" Then sCadena = sCadena & ";UID=" & UserID
            If Password <> "" Then sCadena = sCadena & ";PWD=" & Password
            Dim con As New OdbcConnection(sCadena)
            Try
                con.Open()
            Catch ex As Exception
                con.Dispose()
                Throw Fallo("[Microsoft][ODBC Driver Manager] Open failed", ex)
            End Try
            _odbc = con
        End Sub

        Public Sub Close()
            If _odbc Is Nothing Then Throw Fallo("Operation is not allowed when the object is closed")
            If _tx IsNot Nothing Then _tx.Rollback() : _tx = Nothing
            _odbc.Close()
            _odbc = Nothing
        End Sub

        Public Function Execute(ByVal CommandText As String, Optional ByRef RecordsAffected As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
            Return Ejecutar(CommandText, Nothing, RecordsAffected)
        End Function

        Public Function BeginTrans() As Integer
            _tx = Abierta().BeginTransaction()
            Return 1
        End Function

        Public Sub CommitTrans()
            If _tx Is Nothing Then Throw Fallo("No transaction is active")
            _tx.Commit()
            _tx = Nothing
        End Sub

        Public Sub RollbackTrans()
            If _tx Is Nothing Then Throw Fallo("No transaction is active")
            _tx.Rollback()
            _tx = Nothing
        End Sub

        Friend Function Abierta() As OdbcConnection
            If _odbc Is Nothing Then Throw Fallo("Operation is not allowed when the object is closed")
            Return _odbc
        End Function

        ''' <summary>An ODBC command on this connection, inside its transaction if one is open.</summary>
        Friend Function CrearOdbc(ByVal sSql As String, ByVal parametros As Parameters) As OdbcCommand
            Dim cmd As OdbcCommand = Abierta().CreateCommand()
            ' Jet takes "COUNT (x)"; MariaDB reads a name followed by a space as a user function.
            cmd.CommandText = System.Text.RegularExpressions.Regex.Replace(sSql, "\b(COUNT|SUM|MAX|MIN|AVG)\s+\(", "$1(",
                                                                           System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            cmd.Transaction = _tx
            If parametros IsNot Nothing Then
                For Each p As Parameter In parametros
                    cmd.Parameters.Add(New OdbcParameter("", If(p.Value, DBNull.Value)))
                Next
            End If
            Return cmd
        End Function

        Friend Function CrearOdbc(ByVal sSql As String, ByVal valores As IEnumerable(Of Object)) As OdbcCommand
            Dim cmd As OdbcCommand = CrearOdbc(sSql, CType(Nothing, Parameters))
            For Each v As Object In valores
                cmd.Parameters.Add(New OdbcParameter("", If(v, DBNull.Value)))
            Next
            Return cmd
        End Function

        ''' <summary>Runs sSql: a statement that gives rows comes back as an open Recordset, any other as a
        ''' closed one, as ADO does.</summary>
        Friend Function Ejecutar(ByVal sSql As String, ByVal parametros As Parameters, ByRef RecordsAffected As Object) As Recordset
            Dim rs As New Recordset
            Dim tabla As DataTable = Nothing
            Using cmd As OdbcCommand = CrearOdbc(sSql, parametros)
                Try
                    Using lector As OdbcDataReader = cmd.ExecuteReader()
                        If lector.FieldCount > 0 Then
                            tabla = LeerTabla(lector)
                            RecordsAffected = -1
                        Else
                            RecordsAffected = lector.RecordsAffected
                        End If
                    End Using
                Catch ex As Exception
                    Throw Fallo("[MariaDB] " & sSql, ex)
                End Try
            End Using
            If tabla IsNot Nothing Then rs.Cargar(Me, sSql, tabla)
            Return rs
        End Function

        Private Shared Function LeerTabla(ByVal lector As OdbcDataReader) As DataTable
            Dim tabla As New DataTable
            For i As Integer = 0 To lector.FieldCount - 1
                Dim sNombre As String = lector.GetName(i)
                Dim n As Integer = 1
                Do While tabla.Columns.Contains(sNombre)
                    sNombre = lector.GetName(i) & n : n += 1
                Loop
                tabla.Columns.Add(sNombre, lector.GetFieldType(i))
            Next
            ' The provider's IsAutoIncrement, which Field.Properties gives back.
            Dim esquema As DataTable = lector.GetSchemaTable()
            If esquema IsNot Nothing AndAlso esquema.Columns.Contains("IsAutoIncrement") Then
                For i As Integer = 0 To Math.Min(esquema.Rows.Count, tabla.Columns.Count) - 1
                    tabla.Columns(i).ExtendedProperties("IsAutoIncrement") = Object.Equals(esquema.Rows(i)("IsAutoIncrement"), True)
                Next
            End If
            Dim valores(lector.FieldCount - 1) As Object
            Do While lector.Read()
                lector.GetValues(valores)
                tabla.Rows.Add(valores)
            Loop
            tabla.AcceptChanges()
            Return tabla
        End Function

    End Class

End Namespace
