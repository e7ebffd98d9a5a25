''' <summary>
''' Holds data records for the rest of the program. The first class is a mutable row describing one
''' race event: grand prix number, event and session names, dates and times, location, track figures
''' and status, plus an id. The other classes are immutable entries that each carry a display name
''' and one or two keys of varying types. Each of those overrides ToString to return only the name,
''' so anything that renders an object through ToString, such as a list box, shows the name while
''' the keys travel with the object.
''' </summary>
Public Class lista_datos_MR6
    Public Property gpno As Short
    Public Property granpremio As String
    Public Property prueba As String
    ''' <summary>
    ''' Dates, times and the UTC offset are kept as raw strings; nothing here parses or validates
    ''' them.
    ''' </summary>
    Public Property fecha As String
    Public Property inicio As String
    Public Property fin As String
    Public Property utc As String
    Public Property iso_country As String
    Public Property country As String
    Public Property racetrack As String
    ''' <summary>
    ''' Track length, lap count and distance are also strings, so any arithmetic on them needs a
    ''' conversion by the caller.
    ''' </summary>
    Public Property track_length As String
    Public Property laps As String
    Public Property race_distance As String
    ''' <summary>
    ''' statusId holds the numeric code and status its text; nothing here keeps the two consistent.
    ''' </summary>
    Public Property statusId As Short
    Public Property status As String
    Public Property id As Integer
End Class

''' <summary>
''' Name paired with two integer keys. All values are set once in the constructor and exposed
''' read-only, so an entry cannot change after it is created.
''' </summary>
Public Class addLista
    Private myName As String
    Private myClave As Integer
    Private myClave2 As Integer
    Public Sub New(ByVal strName As String, ByVal lMyClave As Integer, _
                     ByVal lMyClave2 As Integer)
        'Store the Name and Id in our Private variables
        myName = strName
        myClave = lMyClave
        myClave2 = lMyClave2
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
    Public ReadOnly Property Indice2() As Integer
        Get
            Return myClave2
        End Get
    End Property
    ''' <summary>
    ''' Two entries with the same name but different keys render identically, so tell them apart by
    ''' Indice and Indice2, not by their text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return myName
    End Function
End Class

''' <summary>
''' Same shape as addLista, but both keys are strings.
''' </summary>
Public Class addListaCharChar
    Private myName As String
    Private myClave As String
    Private myClave2 As String
    Public Sub New(ByVal strName As String, ByVal lMyClave As String, _
                     ByVal lMyClave2 As String)
        'Store the Name and Id in our Private variables
        myName = strName
        myClave = lMyClave
        myClave2 = lMyClave2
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
    Public ReadOnly Property Indice2() As String
        Get
            Return myClave2
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return myName
    End Function
End Class

''' <summary>
''' Mixed variant: the first key is an integer and the second a string.
''' </summary>
Public Class addListaIntChar
    Private myName As String
    Private myClave As Integer
    Private myClave2 As String
    Public Sub New(ByVal strName As String, ByVal lMyClave As Integer, _
                     ByVal lMyClave2 As String)
        'Store the Name and Id in our Private variables
        myName = strName
        myClave = lMyClave
        myClave2 = lMyClave2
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
    Public ReadOnly Property Indice2() As String
        Get
            Return myClave2
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return myName
    End Function
End Class

''' <summary>
''' Single-key variant with only one string key.
''' </summary>
Public Class addListaChar
    Private myName As String
    Private myClave As String
    Public Sub New(ByVal strName As String, ByVal lMyClave As String)
        'Store the Name and Id in our Private variables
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
        Return myName
    End Function
End Class

''' <summary>
''' Variant whose second key is an ArrayList of values instead of a scalar.
''' </summary>
Public Class addListaIntArray
    Private myName As String
    Private myClave As Integer
    Private myClave2 As ArrayList
    Public Sub New(ByVal strName As String, ByVal lMyClave As Integer, _
                     ByVal lMyClave2 As ArrayList)
        'Store the Name and Id in our Private variables
        myName = strName
        myClave = lMyClave
        ' Only the reference is stored, so later changes the caller makes to that ArrayList show
        ' through Indice2.
        myClave2 = lMyClave2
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
    ''' <summary>
    ''' The property is read-only, but it returns the same ArrayList instance, so callers can still
    ''' add or remove its items.
    ''' </summary>
    Public ReadOnly Property Indice2() As ArrayList
        Get
            Return myClave2
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return myName
    End Function
End Class
