''' <summary>
''' Matriz de controles al estilo VB6 (Label1(0), Label1(1) ...): reúne los controles del formulario,
''' a cualquier profundidad, cuyo nombre es el prefijo seguido del índice ("TxtSet_0") o el mismo con
''' un "_" delante ("_LstP_0", como los deja el asistente de actualización).
''' Uso: Txt = New ArrayControles(Of TextBox)("TxtSet_", Me) ... Txt(0).Text, Txt.Index(ctrl), For Each.
''' </summary>
Public Class ArrayControles(Of T As System.Windows.Forms.Control)
    Implements IEnumerable(Of T)

    Private Controles As New SortedDictionary(Of Integer, T)

    Public Sub New(ByVal sPrefijo As String, ByVal Formulario As System.Windows.Forms.Control)
        BuscarControles(sPrefijo, Formulario)
    End Sub

    Private Sub BuscarControles(ByVal sPrefijo As String, ByVal Padre As System.Windows.Forms.Control)
        Dim sNombre As String
        Dim iIndice As Integer

        For Each Ctrl As System.Windows.Forms.Control In Padre.Controls
            sNombre = Ctrl.Name
            If sNombre.StartsWith("_" & sPrefijo) Then sNombre = sNombre.Substring(1)
            If TypeOf Ctrl Is T AndAlso sNombre.StartsWith(sPrefijo) AndAlso _
               Integer.TryParse(sNombre.Substring(sPrefijo.Length), iIndice) Then
                Controles(iIndice) = CType(Ctrl, T)
            End If
            If Ctrl.HasChildren Then BuscarControles(sPrefijo, Ctrl)
        Next
    End Sub

    Default Public ReadOnly Property Item(ByVal Indice As Integer) As T
        Get
            Return Controles(Indice)
        End Get
    End Property

    ''' <summary>Índice del control dentro de la matriz (-1 si no es de ella).</summary>
    Public Function Index(ByVal Ctrl As T) As Integer
        For Each Par As KeyValuePair(Of Integer, T) In Controles
            If Par.Value Is Ctrl Then Return Par.Key
        Next
        Return -1
    End Function

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        Return Controles.Values.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

End Class
