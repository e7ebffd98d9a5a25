''' <summary>
''' Reads rows from the TextosAleman table in an ADO database and writes them to a fixed path as a
''' UTF-8 XML file with one section per Item value. The connection is opened first through
''' ADOconnection.OpenDatabase; if that throws, the error is logged and mailed and the procedure
''' returns before any file is touched. Otherwise the writer is created, the XML declaration and the
''' Idiomas root are written, and each block runs its own SELECT and writes one child element per
''' row inside its section tag, in the order the blocks appear. The module-level streamWriter is the
''' state shared with the Finally block, which closes the writer if it is still open and always
''' closes the connection.
''' </summary>
Module Mdl_Pruebas
    ''' <summary>
    ''' Written as the very first line of the output, before the root element, as an XML declaration
    ''' must be.
    ''' </summary>
    Public Const sCabeceraXml As String = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>"

    ''' <summary>
    ''' Kept at module level so the Finally block can see it; the normal path sets it to Nothing
    ''' after closing, which stops Finally from closing it a second time.
    ''' </summary>
    Private streamWriter As System.IO.StreamWriter

    ''' <summary>
    ''' Takes no arguments: the server, folder, database name, output path and every query are fixed
    ''' inside the procedure.
    ''' </summary>
    Public Sub ImportarTesxtosAleman()
        Dim connection As ADOconnection
        Dim conn As ADODB.Connection
        Dim cadena As String
        Dim sSql As String
        Dim rs As ADODB.Recordset
        Dim ServidorVariable = "\\fileserver.example\DiscoC"
        Dim cUrlBasedeDatos = "\Proyectos_Flash\_CLIENTE MARCADORES\Baloncesto\Marcador 2012\Traducciones\"
        Dim sBasede As String = "BaseConTextosEnInGles"
        Dim sRutayNombreDellXMLContinua As String

        Try
            connection = New ADOconnection
            ' The server, folder and database name are passed separately. A Nothing result ends
            ' the procedure quietly, with no log or mail, unlike an exception, which goes to the
            ' Catch below.
            conn = connection.OpenDatabase(ServidorVariable, cUrlBasedeDatos, sBasede, 1)
            If conn Is Nothing Then
                Exit Sub
            End If
        Catch ex As Exception
            ' The output file has not been opened yet, so on this path any file left by an earlier
            ' run stays as it was.
            WriteLog("Error: RellenarTablaOperaciones, abriendo la base de datos: " & sBasede)
            Enviarcorreo("", "TenisImporter, error abriendo un Base de Datos",
                         " Error abriendo la base: " & sBasede & ". Si se repite comprueba si el servidor esta accesible. " & ex.ToString, TIPO_MAIL_2)
            Exit Sub
        End Try


        sRutayNombreDellXMLContinua = "\\fileserver.example\DiscoC\Proyectos_Flash\_CLIENTE MARCADORES\Baloncesto\Marcador 2012\_xml\GS_IDIOMAS_BC_4.Xml"
        Try
        ' False means no append, so each run overwrites the whole file. The UTF8 encoding matches
        ' the encoding named in sCabeceraXml.
        streamWriter = New System.IO.StreamWriter(sRutayNombreDellXMLContinua, False, System.Text.Encoding.UTF8)
        streamWriter.WriteLine(sCabeceraXml)
        ' Every section is written between this tag and the closing tag near the end, so the order
        ' of the blocks below is the order of the sections in the file.
        streamWriter.WriteLine("<Idiomas>")


        'pelicula
        sSql = "SELECT * FROM TextosAleman " &
               "WHERE Item = 'Pelicula'"
        rs = New ADODB.Recordset
        ' Every block follows the same pattern: section tag at one tab, one child per row at two
        ' tabs, then the closing tag. Only Pelicula puts a fixed IDFormat attribute on its section
        ' tag.
        cadena = "<Pelicula   IDFormat=""Hch=2 C1=2 C2=2 C3=1 C4=1 C5=1"">"
        streamWriter.WriteLine(vbTab & cadena)
        ' The loop reads forward until EOF. If no rows match, the section is still written as an
        ' empty pair, for example "<Pelicula ...>" followed directly by "</Pelicula>".
        rs.Open(sSql, conn)
        Do While rs.EOF = False
            ' IDTexto is only trimmed, while Texto also goes through FormatearCaracteresRaros. For
            ' example, an IDTexto of "3 " becomes ID="3".
            cadena = "<Peli ID=""" & Trim(rs.Fields("IDTexto").Value) & """"
            cadena &= " DES=""" & FormatearCaracteresRaros(Trim(rs.Fields("Texto").Value)) & """></Peli>"
            streamWriter.WriteLine(vbTab & vbTab & cadena)
            rs.MoveNext()
        Loop
        ' The recordset is closed and released before the next block assigns a new Recordset to
        ' rs.
        rs.Close()
        rs = Nothing
        cadena = "</Pelicula>"
        streamWriter.WriteLine(vbTab & cadena)


        'MENU
        sSql = "SELECT * FROM TextosAleman " &
               "WHERE Item = 'MENU'"
        rs = New ADODB.Recordset
        cadena = "<MENU>"
        streamWriter.WriteLine(vbTab & cadena)
        rs.Open(sSql, conn)
        Do While rs.EOF = False
            cadena = "<MN  ID=""" & Trim(rs.Fields("IDTexto").Value) & """"
            cadena &= " DES=""" & FormatearCaracteresRaros(Trim(rs.Fields("Texto").Value)) & """></MN>"
            streamWriter.WriteLine(vbTab & vbTab & cadena)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        cadena = "</MENU>"
        streamWriter.WriteLine(vbTab & cadena)


        'TOP
        sSql = "SELECT * FROM TextosAleman " &
               "WHERE Item = 'TOP'"
        rs = New ADODB.Recordset
        cadena = "<TOP>"
        streamWriter.WriteLine(vbTab & cadena)
        rs.Open(sSql, conn)
        Do While rs.EOF = False
            cadena = "<TO  ID=""" & Trim(rs.Fields("IDTexto").Value) & """"
            cadena &= " DES=""" & FormatearCaracteresRaros(Trim(rs.Fields("Texto").Value)) & """></TO>"
            streamWriter.WriteLine(vbTab & vbTab & cadena)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        cadena = "</TOP>"
        streamWriter.WriteLine(vbTab & cadena)


        'Textos
        sSql = "SELECT * FROM TextosAleman " &
               "WHERE Item = 'TEXTOS'"
        rs = New ADODB.Recordset
        cadena = "<TEXTOS>"
        streamWriter.WriteLine(vbTab & cadena)
        rs.Open(sSql, conn)
        Do While rs.EOF = False
            cadena = "<TX  ID=""" & Trim(rs.Fields("IDTexto").Value) & """"
            cadena &= " DES=""" & FormatearCaracteresRaros(Trim(rs.Fields("Texto").Value)) & """></TX>"
            streamWriter.WriteLine(vbTab & vbTab & cadena)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        cadena = "</TEXTOS>"
        streamWriter.WriteLine(vbTab & cadena)


        'Semana
        sSql = "SELECT * FROM TextosAleman " &
               "WHERE Item = 'SEMANA'"
        rs = New ADODB.Recordset
        cadena = "<SEMANA>"
        streamWriter.WriteLine(vbTab & cadena)
        rs.Open(sSql, conn)
        Do While rs.EOF = False
            cadena = "<DIA  ID=""" & Trim(rs.Fields("IDTexto").Value) & """"
            ' SEMANA children carry ABR, taken from Texto2, in addition to DES, taken from Texto.
            cadena &= " DES=""" & FormatearCaracteresRaros(Trim(rs.Fields("Texto").Value)) & """"
            cadena &= " ABR=""" & FormatearCaracteresRaros(Trim(rs.Fields("Texto2").Value)) & """></DIA>"
            streamWriter.WriteLine(vbTab & vbTab & cadena)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        cadena = "</SEMANA>"
        streamWriter.WriteLine(vbTab & cadena)


        'MESES
        sSql = "SELECT * FROM TextosAleman " &
               "WHERE Item = 'MESES'"
        rs = New ADODB.Recordset
        cadena = "<MESES>"
        streamWriter.WriteLine(vbTab & cadena)
        rs.Open(sSql, conn)
        Do While rs.EOF = False
            cadena = "<MES ID=""" & Trim(rs.Fields("IDTexto").Value) & """"
            cadena &= " DES=""" & FormatearCaracteresRaros(Trim(rs.Fields("Texto").Value)) & """"
            cadena &= " ABR=""" & FormatearCaracteresRaros(Trim(rs.Fields("Texto2").Value)) & """></MES>"
            streamWriter.WriteLine(vbTab & vbTab & cadena)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        cadena = "</MESES>"
        streamWriter.WriteLine(vbTab & cadena)


        'ESTAJUG
        sSql = "SELECT * FROM TextosAleman " &
               "WHERE Item = 'ESTAJUG'"
        rs = New ADODB.Recordset
        cadena = "<ESTAJUG>"
        streamWriter.WriteLine(vbTab & cadena)
        rs.Open(sSql, conn)
        Do While rs.EOF = False
            cadena = "<ESTJ ID=""" & Trim(rs.Fields("IDTexto").Value) & """"
            ' Here both columns are checked for DBNull, and a null value is written as an empty
            ' attribute. For example, a row with a null Texto2 ends in D2="". Both branches of the
            ' second If append the closing tag, so the element is complete either way.
            If Not IsDBNull(rs.Fields("Texto").Value) Then
                cadena &= " D1=""" & FormatearCaracteresRaros(Trim(rs.Fields("Texto").Value)) & """"
            Else
                cadena &= " D1=""" & "" & """"
            End If
            If Not IsDBNull(rs.Fields("Texto2").Value) Then
                cadena &= " D2=""" & FormatearCaracteresRaros(Trim(rs.Fields("Texto2").Value)) & """></ESTJ>"
            Else
                cadena &= " D2=""" & "" & """></ESTJ>"
            End If
            streamWriter.WriteLine(vbTab & vbTab & cadena)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        cadena = "</ESTAJUG>"
        streamWriter.WriteLine(vbTab & cadena)


        'ESTAEQU
        sSql = "SELECT * FROM TextosAleman " &
               "WHERE Item = 'ESTAEQU'"
        rs = New ADODB.Recordset
        cadena = "<ESTAEQU>"
        streamWriter.WriteLine(vbTab & cadena)
        rs.Open(sSql, conn)
        Do While rs.EOF = False
            cadena = "<ESTE ID=""" & Trim(rs.Fields("IDTexto").Value) & """"
            ' This uses the same null handling as the ESTAJUG block, with ESTE as the child
            ' element.
            If Not IsDBNull(rs.Fields("Texto").Value) Then
                cadena &= " D1=""" & FormatearCaracteresRaros(Trim(rs.Fields("Texto").Value)) & """"
            Else
                cadena &= " D1=""" & "" & """"
            End If
            If Not IsDBNull(rs.Fields("Texto2").Value) Then
                cadena &= " D2=""" & FormatearCaracteresRaros(Trim(rs.Fields("Texto2").Value)) & """></ESTE>"
            Else
                cadena &= " D2=""" & "" & """></ESTE>"
            End If
            streamWriter.WriteLine(vbTab & vbTab & cadena)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        cadena = "</ESTAEQU>"
        streamWriter.WriteLine(vbTab & cadena)


        'ESTAEQU1
        sSql = "SELECT * FROM TextosAleman " &
               "WHERE Item = 'ESTAEQU1'"
        rs = New ADODB.Recordset
        cadena = "<ESTAEQU1>"
        streamWriter.WriteLine(vbTab & cadena)
        rs.Open(sSql, conn)
        Do While rs.EOF = False
            ' ESTAEQU1 reuses ESTE as its child element name, but with a single Des attribute and
            ' no DBNull check.
            cadena = "<ESTE ID=""" & Trim(rs.Fields("IDTexto").Value) & """"
            cadena &= " Des=""" & FormatearCaracteresRaros(Trim(rs.Fields("Texto").Value)) & """></ESTE>"
            streamWriter.WriteLine(vbTab & vbTab & cadena)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        cadena = "</ESTAEQU1>"
        streamWriter.WriteLine(vbTab & cadena)


        'EstadosBC
        sSql = "SELECT * FROM TextosAleman " &
               "WHERE Item = 'EstadosBC'"
        rs = New ADODB.Recordset
        cadena = "<EstadosBC>"
        streamWriter.WriteLine(vbTab & cadena)
        rs.Open(sSql, conn)
        Do While rs.EOF = False
            ' Estado children carry three attributes: Des comes from Texto, while COR and ABR are
            ' both built from Texto2.
            cadena = "<Estado  ID=""" & Trim(rs.Fields("IDTexto").Value) & """"
            cadena &= " Des=""" & FormatearCaracteresRaros(Trim(rs.Fields("Texto").Value)) & """"
            cadena &= " COR=""" & FormatearCaracteresRaros(Trim(rs.Fields("Texto2").Value)) & """"
            cadena &= " ABR=""" & FormatearCaracteresRaros(Trim(rs.Fields("Texto2").Value)) & """></Estado >"
            streamWriter.WriteLine(vbTab & vbTab & cadena)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        cadena = "</EstadosBC>"
        streamWriter.WriteLine(vbTab & cadena)

        ' Fases
        sSql = "SELECT * FROM TextosAleman " &
                  "WHERE Item = 'Fases'"
        rs = New ADODB.Recordset
        cadena = "<Fases>"
        streamWriter.WriteLine(vbTab & cadena)
        rs.Open(sSql, conn)
        Do While rs.EOF = False
            ' Fases is the last section written before the root element is closed.
            cadena = "<Fase ID=""" & Trim(rs.Fields("IDTexto").Value) & """"
            cadena &= " Des=""" & FormatearCaracteresRaros(Trim(rs.Fields("Texto").Value)) & """></Fase>"
            streamWriter.WriteLine(vbTab & vbTab & cadena)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        cadena = "</Fases>"
        streamWriter.WriteLine(vbTab & cadena)

        streamWriter.WriteLine("</Idiomas>")
        ' Flush and Close write out whatever is still buffered. Setting the writer to Nothing then
        ' tells Finally that the file is already closed.
        streamWriter.Flush()
        streamWriter.Close()
        streamWriter = Nothing
        Finally
            ' This is reached only when writing stopped early. The file is closed at that point
            ' but has no closing Idiomas tag. With no Catch, the exception still goes to the
            ' caller after this block runs.
            If streamWriter IsNot Nothing Then
                streamWriter.Close()
                streamWriter = Nothing
            End If
            ' conn cannot be Nothing here, because that case returned before this Try was entered.
            ' The connection is closed on every way out of the writing phase.
            conn.Close()
        End Try
    End Sub
End Module
