' Stand-in for Microsoft Excel's automation (Excel.Application, made by CreateObject): there is no
' spreadsheet program here. It keeps what the code writes (cell values, font, fill colour, frames),
' follows the selection (Range.Select, ActiveCell, Selection), deletes columns, and Workbook.SaveAs
' writes the first sheet as an XML spreadsheet (SpreadsheetML 2003, which Excel opens), whatever the
' extension or format asked for. Only the members the suite calls.
Imports System.Runtime.InteropServices

Namespace Excel

    <ProgId("Excel.Application")>
    Public Class Application
        Public Property Visible As Boolean
        Public Property DisplayAlerts As Boolean = True
        Public ReadOnly Property Workbooks As New Workbooks(Me)
        Public Property Selection As Range
        Public ReadOnly Property ActiveCell As Range
            Get
                Return If(Selection Is Nothing, Nothing, ActiveSheet.Celdas(Selection.Fila1, Selection.Col1, Selection.Fila1, Selection.Col1))
            End Get
        End Property
        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return Workbooks.Last().Worksheets(0)
            End Get
        End Property

        ''' <summary>"A1", "B3:E9", "A:E" or "B:C" on the active sheet.</summary>
        Public Function Range(ByVal sDireccion As String) As Range
            Return ActiveSheet.Range(sDireccion)
        End Function

        Public Function Columns(ByVal sDireccion As String) As Range
            Return ActiveSheet.Range(sDireccion)
        End Function

        Public Property Cells(ByVal iFila As Integer, ByVal iColumna As Integer) As Object
            Get
                Return ActiveSheet.Celdas(iFila, iColumna, iFila, iColumna)
            End Get
            Set(value As Object)
                ActiveSheet.Celdas(iFila, iColumna, iFila, iColumna).Value = value
            End Set
        End Property

        Public Sub Quit()
            Workbooks.Clear()
        End Sub
    End Class

    Public Class Workbooks
        Inherits List(Of Workbook)
        Private ReadOnly oApp As Application
        Friend Sub New(app As Application)
            oApp = app
        End Sub
        Public Overloads Function Add() As Workbook
            Dim libro As New Workbook(oApp)
            MyBase.Add(libro)
            Return libro
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Worksheets As New List(Of Worksheet)
        Public Property FullName As String = ""

        Friend Sub New(app As Application)
            Worksheets.Add(New Worksheet(app, "Hoja1"))
        End Sub

        ''' <summary>Sheets are numbered from 1, as in Excel.</summary>
        Public Function Sheets(ByVal iHoja As Integer) As Worksheet
            Return Worksheets(iHoja - 1)
        End Function

        Public Sub SaveAs(ByVal sFichero As String, Optional ByVal FileFormat As Object = Nothing)
            Dim ss As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
            Dim hoja = Worksheets(0)
            Dim estilos As New List(Of String)
            Dim filas As New List(Of XElement)
            For Each grupo In hoja.Contenido.Values.OrderBy(Function(c) c.Fila).ThenBy(Function(c) c.Columna).GroupBy(Function(c) c.Fila)
                Dim fila As New XElement(ss + "Row", New XAttribute(ss + "Index", grupo.Key))
                For Each c In grupo
                    Dim sEstilo = c.Estilo()
                    If Not estilos.Contains(sEstilo) Then estilos.Add(sEstilo)
                    Dim celda As New XElement(ss + "Cell", New XAttribute(ss + "Index", c.Columna),
                                              New XAttribute(ss + "StyleID", "s" & estilos.IndexOf(sEstilo)))
                    If c.Value IsNot Nothing AndAlso CStr(c.Value) <> "" Then
                        celda.Add(New XElement(ss + "Data", New XAttribute(ss + "Type", If(TypeOf c.Value Is String, "String", "Number")), CStr(c.Value)))
                    End If
                    fila.Add(celda)
                Next
                filas.Add(fila)
            Next
            Dim xEstilos = estilos.Select(Function(s, i) New XElement(ss + "Style", New XAttribute(ss + "ID", "s" & i),
                New XElement(ss + "Font", New XAttribute(ss + "Bold", If(s.Split("|"c)(0) = "True", 1, 0)), New XAttribute(ss + "Size", s.Split("|"c)(1))),
                New XElement(ss + "Interior", New XAttribute(ss + "ColorIndex", s.Split("|"c)(2)))))
            Dim doc As New XDocument(New XDeclaration("1.0", "utf-8", Nothing),
                New XProcessingInstruction("mso-application", "progid=""Excel.Sheet"""),
                New XElement(ss + "Workbook", New XAttribute(XNamespace.Xmlns + "ss", ss),
                    New XElement(ss + "Styles", xEstilos),
                    New XElement(ss + "Worksheet", New XAttribute(ss + "Name", hoja.Name), New XElement(ss + "Table", filas))))
            doc.Save(sFichero)
            FullName = sFichero
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
        End Sub
    End Class

    Public Class Worksheet
        Public Property Name As String
        Friend ReadOnly Contenido As New Dictionary(Of Long, Celda)
        Friend ReadOnly oApp As Application
        ''' <summary>Frames drawn with Borders: (range, border index, colour index).</summary>
        Public ReadOnly Property Marcos As New List(Of Tuple(Of String, Integer, Integer))

        Friend Sub New(app As Application, sNombre As String)
            oApp = app
            Name = sNombre
        End Sub

        Friend Function Celda(f As Integer, c As Integer) As Celda
            Dim k = CLng(f) * 20000 + c
            If Not Contenido.ContainsKey(k) Then Contenido(k) = New Celda With {.Fila = f, .Columna = c}
            Return Contenido(k)
        End Function

        Public Function Celdas(f1 As Integer, c1 As Integer, f2 As Integer, c2 As Integer) As Range
            Return New Range(Me, f1, c1, f2, c2)
        End Function

        Public Function Range(ByVal sDireccion As String) As Range
            Dim partes = sDireccion.ToUpper().Split(":"c)
            Dim a = Posicion(partes(0))
            Dim b = Posicion(partes(partes.Length - 1))
            If a.Item1 = 0 Then Return New Range(Me, 1, a.Item2, 1048576, b.Item2) ' columnas enteras
            Return New Range(Me, a.Item1, a.Item2, b.Item1, b.Item2)
        End Function

        ''' <summary>"B3" -> (3, 2); "C" -> (0, 3).</summary>
        Private Shared Function Posicion(s As String) As Tuple(Of Integer, Integer)
            Dim col = 0, i = 0
            While i < s.Length AndAlso Char.IsLetter(s(i))
                col = col * 26 + (AscW(s(i)) - 64)
                i += 1
            End While
            Return Tuple.Create(If(i < s.Length, CInt(s.Substring(i)), 0), col)
        End Function
    End Class

    Public Class Celda
        Public Fila As Integer
        Public Columna As Integer
        Public Value As Object
        Public Bold As Boolean
        Public Size As Double = 10
        Public ColorIndex As Integer
        Public FontName As String = ""
        Public Interior As Integer = -4142
        Friend Function Estilo() As String
            Return Bold & "|" & Size & "|" & Interior
        End Function
    End Class

    Public Class Range
        Friend ReadOnly Hoja As Worksheet
        Friend ReadOnly Fila1, Col1, Fila2, Col2 As Integer

        Friend Sub New(h As Worksheet, f1 As Integer, c1 As Integer, f2 As Integer, c2 As Integer)
            Hoja = h : Fila1 = f1 : Col1 = c1 : Fila2 = f2 : Col2 = c2
        End Sub

        ''' <summary>The cells of the range that hold something (a whole column only where written).</summary>
        Friend Function Cada() As IEnumerable(Of Celda)
            If Fila2 - Fila1 > 10000 Then
                Return Hoja.Contenido.Values.Where(Function(c) c.Columna >= Col1 AndAlso c.Columna <= Col2).ToList()
            End If
            Return (From f In Enumerable.Range(Fila1, Fila2 - Fila1 + 1), c In Enumerable.Range(Col1, Col2 - Col1 + 1) Select Hoja.Celda(f, c)).ToList()
        End Function

        Public Property Value As Object
            Get
                Dim k = CLng(Fila1) * 20000 + Col1
                Return If(Hoja.Contenido.ContainsKey(k), Hoja.Contenido(k).Value, Nothing)
            End Get
            Set(v As Object)
                For Each c In Cada()
                    c.Value = v
                Next
            End Set
        End Property

        Public Property FormulaR1C1 As Object
            Get
                Return Value
            End Get
            Set(v As Object)
                Value = v
            End Set
        End Property

        Public Sub [Select]()
            Hoja.oApp.Selection = Me
        End Sub

        Public ReadOnly Property Font As New Font(Me)
        Public ReadOnly Property Interior As New Interior(Me)
        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Hoja, 1, Col1, 1048576, Col2)
            End Get
        End Property

        Public Function Borders(ByVal iIndice As Integer) As Border
            Return New Border(Me, iIndice)
        End Function

        ''' <summary>Deletes the columns of the range; the cells to the right move left (Shift xlToLeft).</summary>
        Public Sub Delete(Optional ByVal Shift As Object = Nothing)
            Dim n = Col2 - Col1 + 1
            Dim mover = Hoja.Contenido.Values.Where(Function(c) c.Columna >= Col1).ToList()
            For Each c In mover
                Hoja.Contenido.Remove(CLng(c.Fila) * 20000 + c.Columna)
            Next
            For Each c In mover.Where(Function(x) x.Columna > Col2)
                c.Columna -= n
                Hoja.Contenido(CLng(c.Fila) * 20000 + c.Columna) = c
            Next
        End Sub

        ''' <summary>Column widths are not kept: there is nothing to fit.</summary>
        Public Sub AutoFit()
        End Sub
    End Class

    Public Class Font
        Private ReadOnly r As Range
        Friend Sub New(rango As Range)
            r = rango
        End Sub
        Public Property Bold As Boolean
            Get
                Return r.Cada().All(Function(c) c.Bold)
            End Get
            Set(v As Boolean)
                For Each c In r.Cada() : c.Bold = v : Next
            End Set
        End Property
        Public Property Size As Double
            Get
                Return r.Cada().First().Size
            End Get
            Set(v As Double)
                For Each c In r.Cada() : c.Size = v : Next
            End Set
        End Property
        Public Property ColorIndex As Integer
            Get
                Return r.Cada().First().ColorIndex
            End Get
            Set(v As Integer)
                For Each c In r.Cada() : c.ColorIndex = v : Next
            End Set
        End Property
        Public Property Name As String
            Get
                Return r.Cada().First().FontName
            End Get
            Set(v As String)
                For Each c In r.Cada() : c.FontName = v : Next
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly r As Range
        Friend Sub New(rango As Range)
            r = rango
        End Sub
        Public Property Pattern As Integer = 1
        Public Property ColorIndex As Integer
            Get
                Return r.Cada().First().Interior
            End Get
            Set(v As Integer)
                For Each c In r.Cada() : c.Interior = v : Next
            End Set
        End Property
    End Class

    Public Class Border
        Private ReadOnly r As Range
        Private ReadOnly iIndice As Integer
        Friend Sub New(rango As Range, indice As Integer)
            r = rango : iIndice = indice
        End Sub
        Public Property LineStyle As Integer
        Public Property Weight As Integer
        Public Property ColorIndex As Integer
            Get
                Dim m = r.Hoja.Marcos.LastOrDefault(Function(x) x.Item1 = Direccion() AndAlso x.Item2 = iIndice)
                Return If(m Is Nothing, 0, m.Item3)
            End Get
            Set(v As Integer)
                r.Hoja.Marcos.Add(Tuple.Create(Direccion(), iIndice, v))
            End Set
        End Property
        Private Function Direccion() As String
            Return r.Fila1 & "," & r.Col1 & ":" & r.Fila2 & "," & r.Col2
        End Function
    End Class

End Namespace
