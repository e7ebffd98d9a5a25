' Holds a display name with its string key. ToString returns the name, so list controls show the
' name while Indice supplies the key.
Option Strict On
Option Explicit On

Public Class EListaChar
	Private myName As String
	Private myClave As String

	Public Sub New(ByVal strName As String, ByVal lMyClave As String)
		myName = strName
		myClave = lMyClave
	End Sub
	Public ReadOnly Property Nombre() As String
		Get
			Nombre = myName
		End Get
	End Property
	Public ReadOnly Property Indice() As String
		Get
			Indice = myClave
		End Get
	End Property
	Public Overrides Function ToString() As String
		ToString = myName
	End Function
End Class
