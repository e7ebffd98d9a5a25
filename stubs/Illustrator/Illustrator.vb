' Stand-in for Adobe Illustrator's automation (Illustrator.Application, made by CreateObject or New):
' there is no drawing program here. It keeps what the code opens, adds and sets (documents, layers,
' groups, text frames, paths, colours, text attributes) and SaveAs writes the document as XML, the
' same format Open reads (a template .ai is such a file), whatever the extension; the save options'
' kind is kept in the Formato attribute. So a job's result can be read back. One running program:
' every Application shares the open documents, as the COM server does.
Imports System.Runtime.InteropServices

Namespace Illustrator

    Public Enum AiZOrderMethod
        aiBringToFront = 1
        aiBringForward = 2
        aiSendBackward = 3
        aiSendToBack = 4
    End Enum

    Public Enum AiCompatibility
        aiIllustrator8 = 8
        aiIllustrator9 = 9
        aiIllustrator10 = 10
        aiIllustrator11 = 11
        aiIllustrator12 = 12
        aiIllustrator13 = 13
        aiIllustrator14 = 14
    End Enum

    Public Enum AiPDFCompatibility
        aiAcrobat4 = 1
        aiAcrobat5 = 2
        aiAcrobat6 = 3
        aiAcrobat7 = 4
    End Enum

    Public Enum AiCompressionQuality
        aiJPEGLow = 2
        aiJPEGMedium = 4
        aiJPEGHigh = 5
        aiJPEGMaximum = 6
    End Enum

    Public Enum AiJustification
        aiLeft = 0
        aiRight = 1
        aiCenter = 2
    End Enum

    Public Enum AiStyleRunAlignmentType
        aiAlignBottom = 0
        aiAlignCenter = 2
        aiAlignTop = 4
    End Enum

    Public Enum AiSaveOptions
        aiSaveChanges = 1
        aiDoNotSaveChanges = 2
        aiPromptToSaveChanges = 3
    End Enum

    <ProgId("Illustrator.Application")>
    Public Class Application

        Friend Shared ReadOnly Abiertos As New List(Of Document)

        Public ReadOnly Property Documents As New Documents
        Public ReadOnly Property TextFonts As New TextFonts
        Public Property Visible As Boolean = True
        Public Property UserInteractionLevel As Integer

        ''' <summary>
        ''' El documento que el usuario tiene abierto en Illustrator: el fichero (en el formato de SaveAs) que nombra
        ''' la variable ILLUSTRATOR_DOCUMENTO se abre cuando Illustrator arranca sin documentos, y lo que se le haga
        ''' queda guardado en él al acabar el programa, como queda a la vista en Illustrator.
        ''' </summary>
        Public Sub New()
            Dim fichero = Environment.GetEnvironmentVariable("ILLUSTRATOR_DOCUMENTO")
            If Abiertos.Count > 0 OrElse String.IsNullOrEmpty(fichero) OrElse Not IO.File.Exists(fichero) Then Exit Sub
            Dim doc = Open(fichero)
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() If Abiertos.Contains(doc) Then doc.Save()
        End Sub

        Public Property ActiveDocument As Document
            Get
                If Abiertos.Count = 0 Then Throw New COMException("No hay documento abierto")
                Return Abiertos(Abiertos.Count - 1)
            End Get
            Set(value As Document)
                Abiertos.Remove(value)
                Abiertos.Add(value)
            End Set
        End Property

        ''' <summary>Abre un fichero guardado por SaveAs (o una plantilla escrita en ese formato).</summary>
        Public Function Open(ByVal FileSpec As String, Optional ByVal DocumentColorSpace As Object = Nothing, Optional ByVal Options As Object = Nothing) As Document
            ' A file already open is not read again: its document comes to the front, as in Illustrator.
            Dim doc As Document = Abiertos.Find(Function(d) String.Equals(d.FullName, FileSpec, StringComparison.OrdinalIgnoreCase))
            If doc IsNot Nothing Then Abiertos.Remove(doc) Else doc = Document.Leer(FileSpec)
            Abiertos.Add(doc)
            Return doc
        End Function

        Public Sub Quit()
            Abiertos.Clear()
        End Sub

        Public Sub Redraw()
        End Sub

    End Class

    Public Class Documents
        Implements IEnumerable

        Public ReadOnly Property Count As Integer
            Get
                Return Application.Abiertos.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Object) As Document
            Get
                If TypeOf index Is String Then Return Application.Abiertos.Find(Function(d) String.Equals(d.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
                Return Application.Abiertos(CInt(index) - 1)
            End Get
        End Property

        Public Function Add(Optional ByVal DocumentColorSpace As Object = Nothing, Optional ByVal Width As Object = Nothing, Optional ByVal Height As Object = Nothing) As Document
            Dim doc As New Document
            doc.Layers.Add()
            Application.Abiertos.Add(doc)
            Return doc
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Application.Abiertos.ToArray().GetEnumerator()
        End Function

    End Class

    Public Class TextFont
        Public Property Name As String
        Public Property Family As String
        Public Property Style As String
    End Class

    ''' <summary>No hay fuentes instaladas que mirar: cada nombre pedido da su TextFont.</summary>
    Public Class TextFonts
        Implements IEnumerable
        Private ReadOnly _fuentes As New List(Of TextFont)

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _fuentes.ToArray().GetEnumerator()
        End Function

        Default Public ReadOnly Property Item(ByVal index As Object) As TextFont
            Get
                If TypeOf index Is String Then
                    Dim f = _fuentes.Find(Function(x) x.Name = CStr(index))
                    If f Is Nothing Then
                        f = New TextFont With {.Name = CStr(index), .Family = Split(CStr(index), "-")(0)}
                        _fuentes.Add(f)
                    End If
                    Return f
                End If
                Return _fuentes(CInt(index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _fuentes.Count
            End Get
        End Property
    End Class

    ' ----------------------------------------------------------------------------- colours
    Public Class RGBColor
        Public Property Red As Double
        Public Property Green As Double
        Public Property Blue As Double
        Public Overrides Function ToString() As String
            Return "RGB " & Red & "," & Green & "," & Blue
        End Function
    End Class

    Public Class CMYKColor
        Public Property Cyan As Double
        Public Property Magenta As Double
        Public Property Yellow As Double
        Public Property Black As Double
        Public Overrides Function ToString() As String
            Return "CMYK " & Cyan & "," & Magenta & "," & Yellow & "," & Black
        End Function
    End Class

    Public Class GrayColor
        Public Property Gray As Double
        Public Overrides Function ToString() As String
            Return "GRAY " & Gray
        End Function
    End Class

    ''' <summary>Copia el color (los colores de COM se pasan por valor).</summary>
    Friend Module Colores
        Friend Function Copiar(ByVal c As Object) As Object
            If c Is Nothing Then Return Nothing
            If TypeOf c Is RGBColor Then
                Dim o = DirectCast(c, RGBColor)
                Return New RGBColor With {.Red = o.Red, .Green = o.Green, .Blue = o.Blue}
            ElseIf TypeOf c Is CMYKColor Then
                Dim o = DirectCast(c, CMYKColor)
                Return New CMYKColor With {.Cyan = o.Cyan, .Magenta = o.Magenta, .Yellow = o.Yellow, .Black = o.Black}
            ElseIf TypeOf c Is GrayColor Then
                Return New GrayColor With {.Gray = DirectCast(c, GrayColor).Gray}
            End If
            Return c
        End Function

        Friend Function Leer(ByVal s As String) As Object
            If String.IsNullOrEmpty(s) Then Return Nothing
            Dim p = s.Split(" "c)
            Dim v = p(1).Split(","c)
            Dim d = Function(i As Integer) Double.Parse(v(i), Globalization.CultureInfo.InvariantCulture)
            Select Case p(0)
                Case "RGB" : Return New RGBColor With {.Red = d(0), .Green = d(1), .Blue = d(2)}
                Case "CMYK" : Return New CMYKColor With {.Cyan = d(0), .Magenta = d(1), .Yellow = d(2), .Black = d(3)}
                Case Else : Return New GrayColor With {.Gray = d(0)}
            End Select
        End Function

        Friend Function Texto(ByVal c As Object) As String
            If c Is Nothing Then Return Nothing
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0}", c)
        End Function
    End Module

    ' ----------------------------------------------------------------------------- save options
    Public Class EPSSaveOptions
        Public Property CMYKPostScript As Boolean
        Public Property EmbedAllFonts As Boolean
        Public Property Compatibility As AiCompatibility = AiCompatibility.aiIllustrator14
    End Class

    Public Class PDFSaveOptions
        Public Property ColorCompression As AiCompressionQuality
        Public Property Compatibility As AiPDFCompatibility
    End Class

    Public Class IllustratorSaveOptions
        Public Property Compatibility As AiCompatibility = AiCompatibility.aiIllustrator14
        Public Property EmbedLinkedFiles As Boolean
    End Class

    ' ----------------------------------------------------------------------------- the tree
    ''' <summary>Lo que tiene nombre y cuelga de un documento: capas y objetos de página.</summary>
    Public MustInherit Class Elemento
        Public Property Name As String = ""
        Public Property Parent As Object
        Friend ReadOnly Hijos As New List(Of Elemento)

        Friend Function Todos() As IEnumerable(Of Elemento)
            Dim l As New List(Of Elemento)
            For Each h In Hijos
                l.Add(h)
                l.AddRange(h.Todos())
            Next
            Return l
        End Function

        Friend Function Agregar(Of T As Elemento)(ByVal e As T) As T
            e.Parent = Me
            Hijos.Insert(0, e)
            Return e
        End Function

        Public Overridable Sub Delete()
            Dim p = TryCast(Parent, Elemento)
            If p IsNot Nothing Then p.Hijos.Remove(Me)
        End Sub

        Public Sub Remove()
            Delete()
        End Sub

        Public ReadOnly Property TextFrames As TextFrames
            Get
                Return New TextFrames(Me)
            End Get
        End Property

        Public ReadOnly Property PathItems As PathItems
            Get
                Return New PathItems(Me)
            End Get
        End Property

        Public ReadOnly Property GroupItems As GroupItems
            Get
                Return New GroupItems(Me)
            End Get
        End Property

        Public ReadOnly Property PageItems As PageItems
            Get
                Return New PageItems(Me)
            End Get
        End Property

        Friend MustOverride Function Etiqueta() As String

        Friend Overridable Sub Escribir(ByVal x As XElement)
            x.SetAttributeValue("Name", Name)
        End Sub

        Friend Overridable Sub Cargar(ByVal x As XElement)
            Name = CStr(x.Attribute("Name"))
        End Sub

        Friend Function AXml() As XElement
            Dim x As New XElement(Etiqueta())
            Escribir(x)
            For Each h In Hijos
                x.Add(h.AXml())
            Next
            Return x
        End Function

        Friend Shared Function DeXml(ByVal x As XElement) As Elemento
            Dim e As Elemento
            Select Case x.Name.LocalName
                Case "Layer" : e = New Layer
                Case "GroupItem" : e = New GroupItem
                Case "TextFrame" : e = New TextFrame
                Case "PathItem" : e = New PathItem
                Case Else : Return Nothing
            End Select
            e.Cargar(x)
            For Each hx In x.Elements()
                Dim h = DeXml(hx)
                If h IsNot Nothing Then
                    h.Parent = e
                    e.Hijos.Add(h)
                End If
            Next
            Return e
        End Function
    End Class

    Public Class Document
        Inherits Elemento

        Public Property FullName As String = ""
        Public Property Saved As Boolean = True
        ''' <summary>Formato del último SaveAs: AI, EPS o PDF.</summary>
        Public Property Formato As String = "AI"

        Public ReadOnly Property Layers As Layers
            Get
                Return New Layers(Me)
            End Get
        End Property

        Public Property ActiveLayer As Layer
            Get
                Return Layers.Item(1)
            End Get
            Set(value As Layer)
                Hijos.Remove(value)
                Hijos.Insert(0, value)
            End Set
        End Property

        Public Sub SaveAs(ByVal SaveIn As String, Optional ByVal Options As Object = Nothing)
            Formato = If(TypeOf Options Is EPSSaveOptions, "EPS", If(TypeOf Options Is PDFSaveOptions, "PDF", "AI"))
            Dim x = AXml()
            x.SetAttributeValue("Formato", Formato)
            If TypeOf Options Is EPSSaveOptions Then
                x.SetAttributeValue("Compatibilidad", DirectCast(Options, EPSSaveOptions).Compatibility.ToString())
                x.SetAttributeValue("FuentesIncluidas", DirectCast(Options, EPSSaveOptions).EmbedAllFonts)
            End If
            x.Save(SaveIn)
            FullName = SaveIn
            Name = IO.Path.GetFileName(SaveIn)
            Saved = True
        End Sub

        Public Sub Save()
            SaveAs(FullName)
        End Sub

        Public Sub Close(Optional ByVal Saving As Object = Nothing)
            If Saving IsNot Nothing AndAlso Not TypeOf Saving Is Reflection.Missing AndAlso CInt(Saving) = AiSaveOptions.aiSaveChanges Then Save()
            Application.Abiertos.Remove(Me)
        End Sub

        Public Sub Activate()
            Application.Abiertos.Remove(Me)
            Application.Abiertos.Add(Me)
        End Sub

        Friend Overrides Function Etiqueta() As String
            Return "Document"
        End Function

        Friend Shared Function Leer(ByVal fichero As String) As Document
            Dim x As XElement
            Try
                x = XElement.Load(fichero)
            Catch ex As Exception
                Throw New COMException("No se puede abrir el fichero: " & fichero & ". " & ex.Message)
            End Try
            Dim doc As New Document With {.FullName = fichero, .Name = IO.Path.GetFileName(fichero)}
            doc.Formato = If(CStr(x.Attribute("Formato")), "AI")
            For Each hx In x.Elements()
                Dim h = DeXml(hx)
                If h IsNot Nothing Then
                    h.Parent = doc
                    doc.Hijos.Add(h)
                End If
            Next
            If doc.Layers.Count = 0 Then doc.Layers.Add()
            Return doc
        End Function
    End Class

    Public Class Layer
        Inherits Elemento

        Public Property Visible As Boolean = True
        Public Property Locked As Boolean

        Public ReadOnly Property Layers As Layers
            Get
                Return New Layers(Me)
            End Get
        End Property

        Friend Overrides Function Etiqueta() As String
            Return "Layer"
        End Function

        Friend Overrides Sub Escribir(ByVal x As XElement)
            MyBase.Escribir(x)
            If Not Visible Then x.SetAttributeValue("Visible", False)
        End Sub

        Friend Overrides Sub Cargar(ByVal x As XElement)
            MyBase.Cargar(x)
            Visible = If(CType(x.Attribute("Visible"), Boolean?), True)
        End Sub
    End Class

    ''' <summary>Objeto de página: grupo, texto o trazado. Position = {Left, Top}.</summary>
    Public MustInherit Class PageItem
        Inherits Elemento

        Public Property Top As Double
        Public Property Left As Double
        Public Property Width As Double
        Public Property Height As Double
        Public Property Hidden As Boolean
        Public Property Opacity As Double = 100
        Public Property Selected As Boolean

        Public Property Position As Object
            Get
                Return New Object() {Left, Top}
            End Get
            Set(value As Object)
                Left = CDbl(value(0))
                Top = CDbl(value(1))
            End Set
        End Property

        Public ReadOnly Property Layer As Layer
            Get
                Dim p = Parent
                While p IsNot Nothing AndAlso Not TypeOf p Is Layer
                    p = DirectCast(p, Elemento).Parent
                End While
                Return DirectCast(p, Layer)
            End Get
        End Property

        Public Sub ZOrder(ByVal ZOrderCmd As AiZOrderMethod)
            Dim p = TryCast(Parent, Elemento)
            If p Is Nothing Then Exit Sub
            p.Hijos.Remove(Me)
            If ZOrderCmd = AiZOrderMethod.aiBringToFront Or ZOrderCmd = AiZOrderMethod.aiBringForward Then p.Hijos.Insert(0, Me) Else p.Hijos.Add(Me)
        End Sub

        Public Sub Translate(ByVal DeltaX As Double, ByVal DeltaY As Double)
            Left += DeltaX
            Top += DeltaY
        End Sub

        Friend Overrides Sub Escribir(ByVal x As XElement)
            MyBase.Escribir(x)
            Dim ci = Globalization.CultureInfo.InvariantCulture
            x.SetAttributeValue("Top", Top.ToString(ci))
            x.SetAttributeValue("Left", Left.ToString(ci))
            x.SetAttributeValue("Width", Width.ToString(ci))
            x.SetAttributeValue("Height", Height.ToString(ci))
            If Hidden Then x.SetAttributeValue("Hidden", True)
            If Opacity <> 100 Then x.SetAttributeValue("Opacity", Opacity.ToString(ci))
        End Sub

        Friend Overrides Sub Cargar(ByVal x As XElement)
            MyBase.Cargar(x)
            Dim d = Function(n As String) As Double
                        Dim a = x.Attribute(n)
                        Return If(a Is Nothing, 0, Double.Parse(a.Value, Globalization.CultureInfo.InvariantCulture))
                    End Function
            Top = d("Top") : Left = d("Left") : Width = d("Width") : Height = d("Height")
            Hidden = If(CType(x.Attribute("Hidden"), Boolean?), False)
            If x.Attribute("Opacity") IsNot Nothing Then Opacity = d("Opacity")
        End Sub
    End Class

    Public Class GroupItem
        Inherits PageItem

        ''' <summary>Pega en el grupo lo que se copió con Copy.</summary>
        Public Sub Paste()
            If Portapapeles.Copia IsNot Nothing Then Agregar(Portapapeles.Copia.Duplicar())
        End Sub

        Friend Overrides Function Etiqueta() As String
            Return "GroupItem"
        End Function
    End Class

    Friend Module Portapapeles
        Friend Copia As PageItem
        <System.Runtime.CompilerServices.Extension>
        Friend Function Duplicar(ByVal p As PageItem) As PageItem
            Return DirectCast(Elemento.DeXml(p.AXml()), PageItem)
        End Function
    End Module

    Public Class PathItem
        Inherits PageItem

        Public Property Filled As Boolean = True
        Public Property Stroked As Boolean
        Public Property StrokeWidth As Double = 1
        Public Property Closed As Boolean = True
        Private _fill As Object
        Private _stroke As Object
        Private _puntos As Object

        Public Property FillColor As Object
            Get
                Return _fill
            End Get
            Set(value As Object)
                _fill = Colores.Copiar(value)
            End Set
        End Property

        Public Property StrokeColor As Object
            Get
                Return _stroke
            End Get
            Set(value As Object)
                _stroke = Colores.Copiar(value)
            End Set
        End Property

        ''' <summary>Los puntos {{x,y},...}: Left/Top/Width/Height pasan a ser su caja.</summary>
        Public Sub SetEntirePath(ByVal PathPoints As Object)
            _puntos = PathPoints
            Dim xs As New List(Of Double), ys As New List(Of Double)
            For Each p In CType(PathPoints, IEnumerable)
                If p Is Nothing Then Continue For
                xs.Add(CDbl(p(0)))
                ys.Add(CDbl(p(1)))
            Next
            If xs.Count = 0 Then Exit Sub
            Left = xs.Min : Width = xs.Max - xs.Min
            Top = ys.Max : Height = ys.Max - ys.Min
        End Sub

        Public Sub Copy()
            Portapapeles.Copia = Me
        End Sub

        Friend Overrides Function Etiqueta() As String
            Return "PathItem"
        End Function

        Friend Overrides Sub Escribir(ByVal x As XElement)
            MyBase.Escribir(x)
            x.SetAttributeValue("Filled", Filled)
            x.SetAttributeValue("Stroked", Stroked)
            x.SetAttributeValue("FillColor", Colores.Texto(_fill))
            x.SetAttributeValue("StrokeColor", Colores.Texto(_stroke))
        End Sub

        Friend Overrides Sub Cargar(ByVal x As XElement)
            MyBase.Cargar(x)
            Filled = If(CType(x.Attribute("Filled"), Boolean?), True)
            Stroked = If(CType(x.Attribute("Stroked"), Boolean?), False)
            _fill = Colores.Leer(CStr(x.Attribute("FillColor")))
            _stroke = Colores.Leer(CStr(x.Attribute("StrokeColor")))
        End Sub
    End Class

    ' ----------------------------------------------------------------------------- text
    Public Class CharacterAttributes
        Public Property Size As Double = 12
        Public Property Leading As Double
        Public Property AutoLeading As Boolean = True
        Public Property Tracking As Integer
        Public Property TextFont As TextFont
        Public Property BaselinePosition As Integer
        Public Property Alignment As AiStyleRunAlignmentType
        Private _fill As Object
        Public Property FillColor As Object
            Get
                Return _fill
            End Get
            Set(value As Object)
                _fill = Colores.Copiar(value)
            End Set
        End Property
    End Class

    Public Class ParagraphAttributes
        Public Property Justification As AiJustification
    End Class

    Public Class CharacterStyle
        Public Property Name As String
        Public ReadOnly Property CharacterAttributes As New CharacterAttributes
    End Class

    ''' <summary>Un trozo del texto de un marco (todo, un párrafo, una línea, una palabra o un carácter).</summary>
    Public Class TextRange
        Friend ReadOnly Marco As TextFrame
        Friend ReadOnly Inicio As Integer
        Friend ReadOnly Largo As Integer
        Private ReadOnly _attr As CharacterAttributes
        Private ReadOnly _par As New ParagraphAttributes

        Friend Sub New(ByVal marco As TextFrame, ByVal inicio As Integer, ByVal largo As Integer, ByVal attr As CharacterAttributes)
            Me.Marco = marco
            Me.Inicio = inicio
            Me.Largo = largo
            _attr = If(attr, New CharacterAttributes)
        End Sub

        Public Property Contents As String
            Get
                Return Marco.Contents.Substring(Inicio, Largo)
            End Get
            Set(value As String)
                Marco.Contents = Marco.Contents.Substring(0, Inicio) & value & Marco.Contents.Substring(Inicio + Largo)
            End Set
        End Property

        Public ReadOnly Property Length As Integer
            Get
                Return Largo
            End Get
        End Property

        Public ReadOnly Property CharacterAttributes As CharacterAttributes
            Get
                Return _attr
            End Get
        End Property

        Public ReadOnly Property ParagraphAttributes As ParagraphAttributes
            Get
                Return _par
            End Get
        End Property

        Public ReadOnly Property Paragraphs As Paragraphs
            Get
                Return New Paragraphs(Trozos(New Char() {ChrW(13), ChrW(10), ChrW(3)}))
            End Get
        End Property

        Public ReadOnly Property Lines As Lines
            Get
                Return New Lines(Trozos(New Char() {ChrW(13), ChrW(10), ChrW(3)}))
            End Get
        End Property

        Public ReadOnly Property Words As Words
            Get
                Return New Words(Trozos(New Char() {" "c, ChrW(13), ChrW(10), ChrW(3), ChrW(9)}))
            End Get
        End Property

        Public ReadOnly Property Characters As Characters
            Get
                Dim l As New List(Of TextRange)
                For i = 0 To Largo - 1
                    l.Add(Marco.Rango(Inicio + i, 1))
                Next
                Return New Characters(l)
            End Get
        End Property

        Private Function Trozos(ByVal separadores As Char()) As List(Of TextRange)
            Dim l As New List(Of TextRange)
            Dim s = Contents
            Dim i = 0
            While i < s.Length
                If Array.IndexOf(separadores, s(i)) >= 0 Then
                    i += 1
                    Continue While
                End If
                Dim j = i
                While j < s.Length AndAlso Array.IndexOf(separadores, s(j)) < 0
                    j += 1
                End While
                l.Add(Marco.Rango(Inicio + i, j - i))
                i = j
            End While
            Return l
        End Function
    End Class

    Public Class TextFrame
        Inherits PageItem

        Private _contents As String = ""
        Friend ReadOnly Attr As New CharacterAttributes
        ''' <summary>Atributos puestos a trozos del texto (inicio, largo): se guardan con el marco.</summary>
        Friend ReadOnly Rangos As New Dictionary(Of String, CharacterAttributes)

        Public Property Contents As String
            Get
                Return _contents
            End Get
            Set(value As String)
                _contents = If(value, "")
                Rangos.Clear()
            End Set
        End Property

        Friend Function Rango(ByVal inicio As Integer, ByVal largo As Integer) As TextRange
            Dim k = inicio & "," & largo
            If Not Rangos.ContainsKey(k) Then Rangos(k) = New CharacterAttributes
            Return New TextRange(Me, inicio, largo, Rangos(k))
        End Function

        Public ReadOnly Property TextRange As TextRange
            Get
                Return New TextRange(Me, 0, _contents.Length, Attr)
            End Get
        End Property

        Public ReadOnly Property Paragraphs As Paragraphs
            Get
                Return TextRange.Paragraphs
            End Get
        End Property

        Public ReadOnly Property Lines As Lines
            Get
                Return TextRange.Lines
            End Get
        End Property

        Public ReadOnly Property Words As Words
            Get
                Return TextRange.Words
            End Get
        End Property

        Public ReadOnly Property Characters As Characters
            Get
                Return TextRange.Characters
            End Get
        End Property

        Public Function Duplicate() As TextFrame
            Dim d = DirectCast(Elemento.DeXml(AXml()), TextFrame)
            DirectCast(Parent, Elemento).Agregar(d)
            Return d
        End Function

        Friend Overrides Function Etiqueta() As String
            Return "TextFrame"
        End Function

        Friend Overrides Sub Escribir(ByVal x As XElement)
            MyBase.Escribir(x)
            x.SetAttributeValue("Contents", _contents)
            x.SetAttributeValue("Size", Attr.Size.ToString(Globalization.CultureInfo.InvariantCulture))
            If Attr.TextFont IsNot Nothing Then x.SetAttributeValue("TextFont", Attr.TextFont.Name)
            x.SetAttributeValue("FillColor", Colores.Texto(Attr.FillColor))
        End Sub

        Friend Overrides Sub Cargar(ByVal x As XElement)
            MyBase.Cargar(x)
            _contents = If(CStr(x.Attribute("Contents")), "")
            If x.Attribute("Size") IsNot Nothing Then Attr.Size = Double.Parse(x.Attribute("Size").Value, Globalization.CultureInfo.InvariantCulture)
            If x.Attribute("TextFont") IsNot Nothing Then Attr.TextFont = New TextFont With {.Name = x.Attribute("TextFont").Value}
            Attr.FillColor = Colores.Leer(CStr(x.Attribute("FillColor")))
        End Sub
    End Class

    ' ----------------------------------------------------------------------------- collections
    ''' <summary>Colección de Illustrator: índice desde 1 o nombre; sin él, COMException como el programa.</summary>
    Public MustInherit Class Coleccion(Of T As Class)
        Implements IEnumerable

        Friend MustOverride Function Lista() As List(Of T)

        Default Public ReadOnly Property Item(ByVal index As Object) As T
            Get
                Dim l = Lista()
                If TypeOf index Is String Then
                    For Each x In l
                        If TypeOf x Is Elemento AndAlso DirectCast(CObj(x), Elemento).Name = CStr(index) Then Return x
                    Next
                    Throw New COMException("No such element: " & CStr(index))
                End If
                Dim i = CInt(index)
                If i < 1 Or i > l.Count Then Throw New COMException("No such element: " & i)
                Return l(i - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Lista().Count
            End Get
        End Property

        Public Sub RemoveAll()
            For Each x In Lista()
                If TypeOf x Is Elemento Then DirectCast(CObj(x), Elemento).Delete()
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Lista().GetEnumerator()
        End Function
    End Class

    Public MustInherit Class ColeccionDe(Of T As Elemento)
        Inherits Coleccion(Of T)
        Protected ReadOnly Duenio As Elemento

        Friend Sub New(ByVal duenio As Elemento)
            Me.Duenio = duenio
        End Sub

        Friend Overrides Function Lista() As List(Of T)
            Return Duenio.Todos().OfType(Of T)().ToList()
        End Function
    End Class

    Public Class Layers
        Inherits ColeccionDe(Of Layer)
        Friend Sub New(ByVal d As Elemento)
            MyBase.New(d)
        End Sub
        ''' <summary>Sólo las capas que cuelgan directamente.</summary>
        Friend Overrides Function Lista() As List(Of Layer)
            Return Duenio.Hijos.OfType(Of Layer)().ToList()
        End Function
        Public Function Add() As Layer
            Return Duenio.Agregar(New Layer With {.Name = "Capa " & (Count + 1)})
        End Function
    End Class

    Public Class TextFrames
        Inherits ColeccionDe(Of TextFrame)
        Friend Sub New(ByVal d As Elemento)
            MyBase.New(d)
        End Sub
        Public Function Add() As TextFrame
            Return Duenio.Agregar(New TextFrame)
        End Function
    End Class

    Public Class PathItems
        Inherits ColeccionDe(Of PathItem)
        Friend Sub New(ByVal d As Elemento)
            MyBase.New(d)
        End Sub
        Public Function Add() As PathItem
            Return Duenio.Agregar(New PathItem)
        End Function
        Public Function Ellipse(ByVal Top As Double, ByVal Left As Double, ByVal Width As Double, ByVal Height As Double, Optional ByVal Reversed As Object = Nothing, Optional ByVal Inscribed As Object = Nothing) As PathItem
            Return Duenio.Agregar(New PathItem With {.Top = Top, .Left = Left, .Width = Width, .Height = Height})
        End Function
        Public Function Rectangle(ByVal Top As Double, ByVal Left As Double, ByVal Width As Double, ByVal Height As Double, Optional ByVal Reversed As Object = Nothing) As PathItem
            Return Duenio.Agregar(New PathItem With {.Top = Top, .Left = Left, .Width = Width, .Height = Height})
        End Function
    End Class

    Public Class GroupItems
        Inherits ColeccionDe(Of GroupItem)
        Friend Sub New(ByVal d As Elemento)
            MyBase.New(d)
        End Sub
        Public Function Add() As GroupItem
            Return Duenio.Agregar(New GroupItem)
        End Function
    End Class

    ''' <summary>Objetos de página de cualquier clase: su Item es Object (se usa en tardío).</summary>
    Public Class PageItems
        Inherits ColeccionDe(Of PageItem)
        Friend Sub New(ByVal d As Elemento)
            MyBase.New(d)
        End Sub
        Default Public Shadows ReadOnly Property Item(ByVal index As Object) As Object
            Get
                Return MyBase.Item(index)
            End Get
        End Property
    End Class

    Public MustInherit Class RangosDeTexto
        Inherits Coleccion(Of TextRange)
        Private ReadOnly _l As List(Of TextRange)
        Friend Sub New(ByVal l As List(Of TextRange))
            _l = l
        End Sub
        Friend Overrides Function Lista() As List(Of TextRange)
            Return _l
        End Function
    End Class

    Public Class Paragraphs
        Inherits RangosDeTexto
        Friend Sub New(ByVal l As List(Of TextRange))
            MyBase.New(l)
        End Sub
    End Class

    Public Class Lines
        Inherits RangosDeTexto
        Friend Sub New(ByVal l As List(Of TextRange))
            MyBase.New(l)
        End Sub
    End Class

    Public Class Words
        Inherits RangosDeTexto
        Friend Sub New(ByVal l As List(Of TextRange))
            MyBase.New(l)
        End Sub
    End Class

    Public Class Characters
        Inherits RangosDeTexto
        Friend Sub New(ByVal l As List(Of TextRange))
            MyBase.New(l)
        End Sub
    End Class

End Namespace
