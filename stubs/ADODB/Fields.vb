' Stand-in for COM ADO's Fields and Field (ADODB): the columns of a Recordset's current row, read
' from and written to the DataTable that the Recordset loaded from MariaDB through ODBC.
Imports Microsoft.VisualBasic.CompilerServices

Namespace ADODB

    Public Class Fields
        Implements IEnumerable

        Private ReadOnly _rs As Recordset

        Friend Sub New(ByVal rs As Recordset)
            _rs = rs
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _rs.Tabla.Columns.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Dim columnas As DataColumnCollection = _rs.Tabla.Columns
                Dim i As Integer
                If TypeOf Index Is String Then
                    i = columnas.IndexOf(CStr(Index))
                Else
                    i = CInt(Index)
                    If i >= columnas.Count Then i = -1
                End If
                If i < 0 Then Throw Fallo("Item cannot be found in the collection corresponding to the requested name or ordinal.")
                Return New Field(_rs, i)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim lista As New List(Of Field)
            For i As Integer = 0 To Count - 1
                lista.Add(New Field(_rs, i))
            Next
            Return lista.GetEnumerator()
        End Function

    End Class

    ''' <summary>A column of the current row. Implements IConvertible so that late-bound code (rs!name)
    ''' converts it to its value, as COM's default member Value does.</summary>
    Public Class Field
        Implements IConvertible

        Private ReadOnly _rs As Recordset
        Private ReadOnly _col As Integer

        Friend Sub New(ByVal rs As Recordset, ByVal iColumna As Integer)
            _rs = rs
            _col = iColumna
        End Sub

        Private ReadOnly Property Columna As DataColumn
            Get
                Return _rs.Tabla.Columns(_col)
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return Columna.ColumnName
            End Get
        End Property

        Public Property Value As Object
            Get
                Return _rs.FilaActual()(_col)
            End Get
            Set(ByVal value As Object)
                _rs.FijarValor(_col, value)
            End Set
        End Property

        ''' <summary>The provider's dynamic properties of the column: IsAutoIncrement.</summary>
        Public ReadOnly Property Properties(ByVal Index As String) As [Property]
            Get
                If Not Columna.ExtendedProperties.ContainsKey(Index) Then Throw Fallo("Item cannot be found in the collection corresponding to the requested name or ordinal.")
                Return New [Property] With {.Name = Index, .Value = Columna.ExtendedProperties(Index)}
            End Get
        End Property

        Public ReadOnly Property Type As DataTypeEnum
            Get
                Select Case System.Type.GetTypeCode(Columna.DataType)
                    Case TypeCode.String, TypeCode.Char : Return DataTypeEnum.adVarChar
                    Case TypeCode.Int16 : Return DataTypeEnum.adSmallInt
                    Case TypeCode.Int32 : Return DataTypeEnum.adInteger
                    Case TypeCode.Int64 : Return DataTypeEnum.adBigInt
                    Case TypeCode.SByte : Return DataTypeEnum.adTinyInt
                    Case TypeCode.Byte : Return DataTypeEnum.adUnsignedTinyInt
                    Case TypeCode.UInt16 : Return DataTypeEnum.adUnsignedSmallInt
                    Case TypeCode.UInt32 : Return DataTypeEnum.adUnsignedInt
                    Case TypeCode.UInt64 : Return DataTypeEnum.adUnsignedBigInt
                    Case TypeCode.Single : Return DataTypeEnum.adSingle
                    Case TypeCode.Double : Return DataTypeEnum.adDouble
                    Case TypeCode.Decimal : Return DataTypeEnum.adNumeric
                    Case TypeCode.Boolean : Return DataTypeEnum.adBoolean
                    Case TypeCode.DateTime : Return DataTypeEnum.adDBTimeStamp
                End Select
                If Columna.DataType Is GetType(TimeSpan) Then Return DataTypeEnum.adDBTime
                If Columna.DataType Is GetType(Byte()) Then Return DataTypeEnum.adLongVarBinary
                If Columna.DataType Is GetType(Guid) Then Return DataTypeEnum.adGUID
                Return DataTypeEnum.adVariant
            End Get
        End Property

        ' Operators: late-bound code (rs!name > 0, Select Case rs!name) works on the value, as with COM's default member.
        Public Shared Operator =(ByVal f As Field, ByVal o As Object) As Object
            Return Operators.CompareObjectEqual(f.Value, o, False)
        End Operator
        Public Shared Operator =(ByVal o As Object, ByVal f As Field) As Object
            Return Operators.CompareObjectEqual(o, f.Value, False)
        End Operator
        Public Shared Operator <>(ByVal f As Field, ByVal o As Object) As Object
            Return Operators.CompareObjectNotEqual(f.Value, o, False)
        End Operator
        Public Shared Operator <>(ByVal o As Object, ByVal f As Field) As Object
            Return Operators.CompareObjectNotEqual(o, f.Value, False)
        End Operator
        Public Shared Operator <(ByVal f As Field, ByVal o As Object) As Object
            Return Operators.CompareObjectLess(f.Value, o, False)
        End Operator
        Public Shared Operator <(ByVal o As Object, ByVal f As Field) As Object
            Return Operators.CompareObjectLess(o, f.Value, False)
        End Operator
        Public Shared Operator >(ByVal f As Field, ByVal o As Object) As Object
            Return Operators.CompareObjectGreater(f.Value, o, False)
        End Operator
        Public Shared Operator >(ByVal o As Object, ByVal f As Field) As Object
            Return Operators.CompareObjectGreater(o, f.Value, False)
        End Operator
        Public Shared Operator <=(ByVal f As Field, ByVal o As Object) As Object
            Return Operators.CompareObjectLessEqual(f.Value, o, False)
        End Operator
        Public Shared Operator <=(ByVal o As Object, ByVal f As Field) As Object
            Return Operators.CompareObjectLessEqual(o, f.Value, False)
        End Operator
        Public Shared Operator >=(ByVal f As Field, ByVal o As Object) As Object
            Return Operators.CompareObjectGreaterEqual(f.Value, o, False)
        End Operator
        Public Shared Operator >=(ByVal o As Object, ByVal f As Field) As Object
            Return Operators.CompareObjectGreaterEqual(o, f.Value, False)
        End Operator
        Public Shared Operator +(ByVal f As Field, ByVal o As Object) As Object
            Return Operators.AddObject(f.Value, o)
        End Operator
        Public Shared Operator +(ByVal o As Object, ByVal f As Field) As Object
            Return Operators.AddObject(o, f.Value)
        End Operator
        Public Shared Operator -(ByVal f As Field, ByVal o As Object) As Object
            Return Operators.SubtractObject(f.Value, o)
        End Operator
        Public Shared Operator -(ByVal o As Object, ByVal f As Field) As Object
            Return Operators.SubtractObject(o, f.Value)
        End Operator
        Public Shared Operator *(ByVal f As Field, ByVal o As Object) As Object
            Return Operators.MultiplyObject(f.Value, o)
        End Operator
        Public Shared Operator *(ByVal o As Object, ByVal f As Field) As Object
            Return Operators.MultiplyObject(o, f.Value)
        End Operator
        Public Shared Operator /(ByVal f As Field, ByVal o As Object) As Object
            Return Operators.DivideObject(f.Value, o)
        End Operator
        Public Shared Operator /(ByVal o As Object, ByVal f As Field) As Object
            Return Operators.DivideObject(o, f.Value)
        End Operator
        Public Shared Operator &(ByVal f As Field, ByVal o As Object) As Object
            Return Operators.ConcatenateObject(f.Value, o)
        End Operator
        Public Shared Operator &(ByVal o As Object, ByVal f As Field) As Object
            Return Operators.ConcatenateObject(o, f.Value)
        End Operator

        Public Overrides Function ToString() As String
            Return Convert.ToString(Value)
        End Function

        ' IConvertible: the value's own conversions (DBNull stays DBNull).
        Private Function Valor() As IConvertible
            Return DirectCast(Value, IConvertible)
        End Function
        Public Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
            Return Convert.GetTypeCode(Value)
        End Function
        Public Function ToBoolean(p As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            Return Valor().ToBoolean(p)
        End Function
        Public Function ToChar(p As IFormatProvider) As Char Implements IConvertible.ToChar
            Return Valor().ToChar(p)
        End Function
        Public Function ToSByte(p As IFormatProvider) As SByte Implements IConvertible.ToSByte
            Return Valor().ToSByte(p)
        End Function
        Public Function ToByte(p As IFormatProvider) As Byte Implements IConvertible.ToByte
            Return Valor().ToByte(p)
        End Function
        Public Function ToInt16(p As IFormatProvider) As Short Implements IConvertible.ToInt16
            Return Valor().ToInt16(p)
        End Function
        Public Function ToUInt16(p As IFormatProvider) As UShort Implements IConvertible.ToUInt16
            Return Valor().ToUInt16(p)
        End Function
        Public Function ToInt32(p As IFormatProvider) As Integer Implements IConvertible.ToInt32
            Return Valor().ToInt32(p)
        End Function
        Public Function ToUInt32(p As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
            Return Valor().ToUInt32(p)
        End Function
        Public Function ToInt64(p As IFormatProvider) As Long Implements IConvertible.ToInt64
            Return Valor().ToInt64(p)
        End Function
        Public Function ToUInt64(p As IFormatProvider) As ULong Implements IConvertible.ToUInt64
            Return Valor().ToUInt64(p)
        End Function
        Public Function ToSingle(p As IFormatProvider) As Single Implements IConvertible.ToSingle
            Return Valor().ToSingle(p)
        End Function
        Public Function ToDouble(p As IFormatProvider) As Double Implements IConvertible.ToDouble
            Return Valor().ToDouble(p)
        End Function
        Public Function ToDecimal(p As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Return Valor().ToDecimal(p)
        End Function
        Public Function ToDateTime(p As IFormatProvider) As Date Implements IConvertible.ToDateTime
            Return Valor().ToDateTime(p)
        End Function
        Public Function ToString1(p As IFormatProvider) As String Implements IConvertible.ToString
            Return Valor().ToString(p)
        End Function
        Public Function ToType(t As System.Type, p As IFormatProvider) As Object Implements IConvertible.ToType
            Return Valor().ToType(t, p)
        End Function

    End Class

    Public Class [Property]
        Public Property Name As String
        Public Property Value As Object
    End Class

End Namespace
