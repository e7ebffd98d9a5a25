Imports System

''' <summary>
''' Picklist entry pairing display text with an integer key. Fields are set only in the constructor,
''' so an entry never changes after it is added to a list.
''' </summary>
Public Class ELista  'recordar poner todas las listas en el siguiente formato
    'ELista oeli = new ELista( nombre_iextificacion, descripcion)

    Private myName As String
    Private myClave As Int32
    Private myClaveAlfa As String
    Public Sub New(ByVal strName As String, ByVal lMyClave As Int32)
        myName = strName
        myClave = lMyClave
    End Sub
    ' ELista( nombre, indice, clave alfanumérica), la forma que usan las demás partes.
    Public Sub New(ByVal strName As String, ByVal lMyClave As Int32, ByVal sMyClaveAlfa As String)
        Me.New(strName, lMyClave)
        myClaveAlfa = sMyClaveAlfa
    End Sub

    Public ReadOnly Property Nombre() As String
        Get
            Return myName
        End Get
    End Property

    Public ReadOnly Property Indice() As Int32
        Get
            Return myClave
        End Get
    End Property

    Public ReadOnly Property IndiceAlfa() As String
        Get
            Return myClaveAlfa
        End Get
    End Property

    ''' <summary>
    ''' Windows Forms list controls show ToString when no DisplayMember is set, so the user sees
    ''' Nombre while code reads the key from SelectedItem.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return myName
    End Function
End Class

''' <summary>
''' Entry with two keys, a number and a text, for rows that can be identified either way.
''' </summary>
Public Class EListaIntChar  'recordar poner todas las listas en el siguiente formato
    'ELista oeli = new ELista( nombre_iextificacion, descripcion)

    Private myName As String
    Private myClave As Int32
    Private myClave2 As String

    Public Sub New(ByVal strName As String, ByVal lMyClave As Int32, ByVal sMyClave2 As String)
        myName = strName
        myClave = lMyClave
        myClave2 = sMyClave2
    End Sub

    Public ReadOnly Property Nombre() As String
        Get
            Return myName
        End Get
    End Property

    Public ReadOnly Property Indice() As Int32
        Get
            Return myClave
        End Get
    End Property

    Public ReadOnly Property IndiceAlfa() As String
        Get
            Return myClave2
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return myName
    End Function
End Class

''' <summary>
''' Same shape as addLista, but they are distinct types: casting an item built as one to the other
''' throws InvalidCastException.
''' </summary>
Public Class EListaIntInt  'recordar poner todas las listas en el siguiente formato
    'ELista oeli = new ELista( nombre_iextificacion, descripcion, indice2)

    Private myName As String
    Private myClave As Int32
    Private myClave2 As Int32


    Public Sub New(ByVal strName As String, ByVal lMyClave As Int32, ByVal lMyClave2 As Int32)
        myName = strName
        myClave = lMyClave
        myClave2 = lMyClave2
    End Sub

    Public ReadOnly Property Nombre() As String
        Get
            Return myName
        End Get
    End Property

    Public ReadOnly Property Indice() As Int32
        Get
            Return myClave
        End Get
    End Property

    Public ReadOnly Property Indice2() As Int32
        Get
            Return myClave2
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return myName
    End Function
End Class

''' <summary>
''' Entry keyed by text instead of a number.
''' </summary>
Public Class EListaChar  'recordar poner todas las listas en el siguiente formato
    'ELista oeli = new ELista( nombre_iextificacion, descripcion)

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
        Return myName
    End Function
End Class
''' <summary>
''' Same shape as EListaIntInt; code reading SelectedItem must cast to the type that filled the
''' list.
''' </summary>
Public Class addLista  'recordar poner todas las listas en el siguiente formato
    'ELista oeli = new ELista( nombre_iextificacion, descripcion)

    Private myName As String
    Private myClave As Int32
    Private myClave2 As Int32
    Public Sub New(ByVal strName As String, ByVal lMyClave As Int32, ByVal lMyClave2 As Int32)
        myName = strName
        myClave = lMyClave
        myClave2 = lMyClave2
    End Sub

    Public ReadOnly Property Nombre() As String
        Get
            Return myName
        End Get
    End Property

    Public ReadOnly Property Indice() As Int32
        Get
            Return myClave
        End Get
    End Property

    Public ReadOnly Property Indice2() As Int32
        Get
            Return myClave2
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return myName
    End Function
End Class

''' <summary>
''' Same fields as EListaIntChar, but the text key is exposed as Indice2 rather than IndiceAlfa.
''' </summary>
Public Class addListaIntChar  'recordar poner todas las listas en el siguiente formato
    'ELista oeli = new ELista( nombre_iextificacion, descripcion, char)

    Private myName As String
    Private myClave As Int32
    Private myClave2 As String
    Public Sub New(ByVal strName As String, ByVal lMyClave As Int32, ByVal lMyClave2 As String)
        myName = strName
        myClave = lMyClave
        myClave2 = lMyClave2
    End Sub

    Public ReadOnly Property Nombre() As String
        Get
            Return myName
        End Get
    End Property

    Public ReadOnly Property Indice() As Int32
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
Public Class addListaChar  'recordar poner todas las listas en el siguiente formato
    'ELista oeli = new ELista( nombre_iextificacion, descripcion)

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
        Return myName
    End Function
End Class
''' <summary>
''' Both keys are text and are returned exactly as given, including Nothing.
''' </summary>
Public Class addListaCharChar  'recordar poner todas las listas en el siguiente formato
    'ELista oeli = new ELista( nombre_iextificacion, descripcion)

    Private myName As String
    Private myClave As String
    Private myClave2 As String
    Public Sub New(ByVal strName As String, ByVal lMyClave As String, ByVal lMyClave2 As String)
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
''' The second key holds a list of values rather than a single one.
''' </summary>
Public Class addListaIntArray  'recordar poner todas las listas en el siguiente formato
    'ELista oeli = new ELista( nombre_iextificacion, descripcion)

    Private myName As String
    Private myClave As Int32
    Private myClave2 As ArrayList
    Public Sub New(ByVal strName As String, ByVal lMyClave As Int32, ByVal lMyClave2 As ArrayList)
        myName = strName
        myClave = lMyClave
        ' Only the reference is stored, so changes to the ArrayList passed in are seen through
        ' Indice2, and changes made through Indice2 reach the caller's list.
        myClave2 = lMyClave2
    End Sub

    Public ReadOnly Property Nombre() As String
        Get
            Return myName
        End Get
    End Property

    Public ReadOnly Property Indice() As Int32
        Get
            Return myClave
        End Get
    End Property

    Public ReadOnly Property Indice2() As ArrayList
        Get
            Return myClave2
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return myName
    End Function
End Class
