''' <summary>
''' Holds a display name with an integer key and a text key, all fixed by the constructor. ToString
''' returns the name, so list controls display it.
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

	Public Overrides Function ToString() As String
		Return myName
	End Function
End Class
