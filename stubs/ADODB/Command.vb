' Stand-in for COM ADO's Command, Parameters and Parameter (ADODB): SQL with ? markers run on a
' Connection through System.Data.Odbc against MariaDB, the parameters bound in order.
Namespace ADODB

    Public Class Command

        Private _con As Connection

        Public Property CommandText As String = ""
        Public Property CommandType As CommandTypeEnum = CommandTypeEnum.adCmdText
        Public ReadOnly Property Parameters As New Parameters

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

        Public Function CreateParameter(Optional ByVal Name As String = "", Optional ByVal Type As DataTypeEnum = DataTypeEnum.adEmpty, Optional ByVal Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput, Optional ByVal Size As Integer = 0, Optional ByVal Value As Object = Nothing) As Parameter
            Return New Parameter With {.Name = Name, .Type = Type, .Direction = Direction, .Size = Size, .Value = Value}
        End Function

        ''' <summary>Runs the command; Parameters, when given, is an array of values for the ? markers.</summary>
        Public Function Execute(Optional ByRef RecordsAffected As Object = Nothing, Optional ByRef Parameters As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
            If _con Is Nothing Then Throw Fallo("The connection cannot be used to perform this operation")
            Dim lista As Parameters = Me.Parameters
            If TypeOf Parameters Is Array Then
                lista = New Parameters
                For Each v As Object In DirectCast(Parameters, Array)
                    lista.Append(New Parameter With {.Value = v})
                Next
            End If
            Return _con.Ejecutar(CommandText, lista, RecordsAffected)
        End Function

    End Class

    Public Class Parameters
        Implements IEnumerable

        Private ReadOnly _lista As New List(Of Parameter)

        Public Sub Append(ByVal [Object] As Object)
            _lista.Add(DirectCast([Object], Parameter))
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _lista.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Parameter
            Get
                If TypeOf Index Is String Then
                    Dim p As Parameter = _lista.Find(Function(x) String.Equals(x.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If p Is Nothing Then Throw Fallo("Item cannot be found in the collection corresponding to the requested name or ordinal.")
                    Return p
                End If
                Return _lista(CInt(Index))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _lista.GetEnumerator()
        End Function

    End Class

    Public Class Parameter
        Public Property Name As String = ""
        Public Property Type As DataTypeEnum
        Public Property Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput
        Public Property Size As Integer
        Public Property Value As Object
    End Class

End Namespace
