Imports System.Data.Odbc
Imports System.IO
Imports System.Text

''' <summary>
''' What Generar_Xml returns (Short): 0 when every file was written and sent on; the errors are negative, as
''' the callers test them (a positive value is only ACTUALIZA_QUI's count of signs still missing). A failed
''' copy to the OnLine folder gives -2003 and a failed remote queue -5300, as in the sibling library 004. As there,
''' sMensaje is empty after a copy, holds the queue's message after a remote send, and the reason after an error.
''' </summary>
Public Enum Codigo_Resultado As Short
    Resultado_Ok = 0
    Rs_Sin_Datos = -1000
    Error_Datos_Incompletos = -2000
    Error_de_MYSQL = -3000
    Error_XML = -9999
End Enum

''' <summary>
''' The generator: Generar_Xml of both entry classes hands its arguments here; each type code (TipoXml) has
''' its own writer in the Mdl_Xml_*.vb files.
''' </summary>
Module Mdl_Generador_Xml

    Public Const ERROR_COPIA As Short = -2003

    Public Function Preparar_Xml(ByVal conexion As OdbcConnection, ByVal TipoXml As String,
                                 ByVal Unidad_Servidor As String, ByVal Unidad_Almacen As String,
                                 ByVal Directorio_Almacen As String, ByVal Unidad_OnLine As String,
                                 ByVal Directorio_OnLine As String, ByVal sParam As String,
                                 ByRef sMensaje As String) As Short
        Dim iRes As Short

        sMensaje = ""
        odbcMysql = conexion
        Variables_Globales.Unidad_Servidor = Unidad_Servidor
        Datos_DLL.TipoXml = UCase(Trim(TipoXml))
        Datos_DLL.Unidad_Servidor = Unidad_Servidor
        Datos_DLL.Unidad_Almacen = Unidad_Almacen
        Datos_DLL.Directorio_Almacen = Directorio_Almacen
        Datos_DLL.Unidad_OnLine = Unidad_OnLine
        Datos_DLL.Directorio_OnLine = Directorio_OnLine
        Datos_DLL.array_PARAM = Split(sParam, "&")
        Maquina = Leer_Nombre_Maquina()
        FicheroLog = "c:" & DIRECTORIO_LOG & "Oe_Dll_Xml_MySql_" & Format(Now, "yyyy_MM_dd") & ".log"

        ' sParam: KEY=value pairs joined by "&" (COM=12&FAS=1&JOR=3 ...); keys in any case, unknown ones kept.
        Parametros = New Dictionary(Of String, String)
        For Each sPar As String In Datos_DLL.array_PARAM
            Dim iIgual As Integer = InStr(sPar, "=")
            If iIgual > 1 Then Parametros(UCase(Trim(Left(sPar, iIgual - 1)))) = Trim(Mid(sPar, iIgual + 1))
        Next
        Datos_Param.iCom = Param_Int("COM", -1)
        Datos_Param.sFecIni = Param_Txt("FECHAINI")
        Datos_Param.sFecFin = Param_Txt("FECHAFIN")

        If Datos_Param.iCom < 0 Then
            sMensaje = "FALTA EL PARÁMETRO DE COMPETICIÓN (COM) PARA " & Datos_DLL.TipoXml
            Return Codigo_Resultado.Error_Datos_Incompletos
        End If
        If odbcMysql Is Nothing OrElse odbcMysql.State <> ConnectionState.Open Then
            sMensaje = "NO HAY CONEXIÓN CON LA BASE DE DATOS"
            Return Codigo_Resultado.Error_de_MYSQL
        End If

        Try
            Select Case Datos_DLL.TipoXml
                Case "CAL", "CNC", "CND" : iRes = CAL_Generar(sMensaje)
                Case "CSF" : iRes = CSF_Generar(sMensaje)
                Case "CMP" : iRes = CMP_Generar(sMensaje)
                Case "CMJ" : iRes = CMJ_Generar(sMensaje)
                Case "DCG" : iRes = DCG_Generar(sMensaje)
                Case "POP" : iRes = POP_Generar(sMensaje)
                Case "PRF" : iRes = PRF_Generar(sMensaje)
                Case "TCM", "TC1" : iRes = TCM_Generar(sMensaje)
                Case "CCO" : iRes = CCO_Generar(sMensaje)
                Case "TPA" : iRes = TPA_Generar(sMensaje)
                Case "DCO" : iRes = DCO_Generar(sMensaje)
                Case "CRF", "CR3" : iRes = CRF_Generar(sMensaje)
                Case "RKG" : iRes = RKG_Generar(sMensaje)
                Case "PB3", "POB" : iRes = PB3_Generar(sMensaje)
                Case "QUC" : iRes = QUC_Generar(sMensaje)
                Case "QUJ" : iRes = QUJ_Generar(sMensaje)
                Case "ACTUALIZA_QUI" : Return ACTUALIZA_QUI(sMensaje)
                Case "ALI" : iRes = ALI_Generar(sMensaje)
                Case Else
                    sMensaje = "TIPO DE XML NO GENERADO POR ESTA LIBRERÍA: " & Datos_DLL.TipoXml
                    Return Codigo_Resultado.Error_Datos_Incompletos
            End Select
        Catch ex As OdbcException
            WriteLog(Datos_DLL.TipoXml & " " & sParam & ": " & ex.Message)
            sMensaje = "ERROR DE MYSQL GENERANDO " & Datos_DLL.TipoXml & ": " & ex.Message
            Return Codigo_Resultado.Error_de_MYSQL
        End Try

        Return iRes
    End Function

    Public Function Param_Txt(ByVal sClave As String) As String
        If Parametros.ContainsKey(sClave) Then Return Parametros(sClave)
        Return ""
    End Function

    Public Function Param_Int(ByVal sClave As String, ByVal iDefecto As Integer) As Integer
        Dim s As String = Param_Txt(sClave)
        If IsNumeric(s) Then Return CInt(s)
        Return iDefecto
    End Function

    ''' <summary>The competition's row (Competiciones), Nothing when it does not exist.</summary>
    Public Function Sacar_Competicion(ByVal iCom As Integer) As DataRow
        Dim dt As DataTable = Consulta("SELECT * FROM Competiciones WHERE idCompe = ?", iCom)
        If dt.Rows.Count = 0 Then Return Nothing
        Return dt.Rows(0)
    End Function

    ''' <summary>The header every file of the family carries: DG with the competition, sport and file names.</summary>
    Public Sub Escribir_DG(ByVal f As Fichero_Xml, ByVal iCom As Integer, ByVal sDescripcion As String,
                           ByVal iDeporte As Integer, ByVal sArchivo As String, Optional ByVal sTipo As String = "")
        f.Elemento("DG", "ID", Format(iCom, "00000"), "DES", sDescripcion, "TIP", If(sTipo = "", Datos_DLL.TipoXml, sTipo),
                   "DEP", iDeporte, "FN", sArchivo, "FG", sArchivo)
    End Sub

    ''' <summary>
    ''' Writes the file to Unidad_Almacen &amp; Directorio_Almacen &amp; NNNNN\ (NNNNN the competition), checks its
    ''' tags (CNC_Comprobar_Nodos_Xml), then (unless bEnviar is False) queues it in Envios_Ficheros/Envios_Resultados when
    ''' Directorio_OnLine says REMOTO, or copies it to Unidad_OnLine &amp; Directorio_OnLine.
    ''' </summary>
    Public Function Publicar(ByVal f As Fichero_Xml, ByVal sArchivo As String, ByVal iCom As Integer,
                             ByVal iDeporte As Integer, ByRef sMensaje As String, Optional ByVal bEnviar As Boolean = True) As Short
        Dim sDirectorio As String = Datos_DLL.Directorio_Almacen & Format(iCom, "00000") & "\"
        Dim sFichero As String = Datos_DLL.Unidad_Almacen & sDirectorio & sArchivo
        Dim iRes As Integer

        Try
            Crear_Directorios(Datos_DLL.Unidad_Almacen, sDirectorio)
            Using sw As New StreamWriter(sFichero, False, Encoding.UTF8)
                sw.Write(f.Texto())
            End Using
        Catch ex As Exception
            sMensaje = "ERROR al escribir " & sFichero & ": " & ex.Message
            Return ERROR_COPIA
        End Try

        sMensaje = CNC_Comprobar_Nodos_Xml(sFichero, f.NodosIni(), f.NodosFin())
        If sMensaje <> "" Then Return Codigo_Resultado.Error_XML

        If Not bEnviar Then
            Return Codigo_Resultado.Resultado_Ok
        ElseIf InStr(UCase(Datos_DLL.Directorio_OnLine), "REMOTO") > 0 Then
            ResetStrArchivoEnviar()
            strDatosEnvio.SiglasServicio = Datos_DLL.TipoXml
            strDatosEnvio.SiglasServicioEnHeader = Datos_DLL.TipoXml
            strDatosEnvio.nbServicio = sArchivo
            strDatosEnvio.idCompe = iCom
            strDatosEnvio.idDep = iDeporte
            strDatosEnvio.FG = sArchivo
            strDatosEnvio.FN = sArchivo
            iRes = SalvarFicheroAEnviar(Datos_DLL.Unidad_OnLine, sFichero, sMensaje)
            If iRes <> 0 Then
                sMensaje = "ERROR al guardar en Envios Remotos el archivo " & sFichero & ". Error: " & sMensaje
                Return iRes
            End If
        ElseIf Trim(Datos_DLL.Directorio_OnLine) <> "" Then
            Try
                FileCopy(sFichero, Datos_DLL.Unidad_OnLine & Datos_DLL.Directorio_OnLine & sArchivo)
            Catch ex As Exception
                sMensaje = "ERROR al copiar " & sFichero & " en el directorio " & Datos_DLL.Unidad_OnLine & Datos_DLL.Directorio_OnLine
                Return ERROR_COPIA
            End Try
        End If
        Return Codigo_Resultado.Resultado_Ok
    End Function

    Public Sub WriteLog(ByVal Texto As String)
        Try
            File.AppendAllText(FicheroLog, Format(Now, "HH:mm:ss") & ": " & Texto & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

End Module

''' <summary>
''' One XML file of the MIRARIX family as the generators build it: the UTF-8 header, elements opened and
''' closed in order, attributes escaped with ANSI_To_UTF8, and the tag names CNC_Comprobar_Nodos_Xml counts.
''' </summary>
Friend Class Fichero_Xml
    Private ReadOnly sb As New StringBuilder
    Private ReadOnly abiertos As New Stack(Of String)
    Private ReadOnly nombres As New List(Of String)

    Public Sub New(ByVal sRaiz As String)
        sb.AppendLine(sCabeceraXml)
        Abrir(sRaiz)
    End Sub

    ''' <summary>Opens sNodo; atributos go in pairs: name, value, name, value ...</summary>
    Public Sub Abrir(ByVal sNodo As String, ByVal ParamArray atributos() As Object)
        sb.Append(New String(vbTab(0), abiertos.Count)).Append("<").Append(sNodo).Append(Lista_Atributos(atributos)).AppendLine(">")
        abiertos.Push(sNodo)
        If Not nombres.Contains(sNodo) Then nombres.Add(sNodo)
    End Sub

    Public Sub Elemento(ByVal sNodo As String, ByVal ParamArray atributos() As Object)
        sb.Append(New String(vbTab(0), abiertos.Count)).Append("<").Append(sNodo).Append(Lista_Atributos(atributos))
        sb.Append("></").Append(sNodo).AppendLine(">")
        If Not nombres.Contains(sNodo) Then nombres.Add(sNodo)
    End Sub

    Public Sub Cerrar()
        Dim sNodo As String = abiertos.Pop()
        sb.Append(New String(vbTab(0), abiertos.Count)).Append("</").Append(sNodo).AppendLine(">")
    End Sub

    ''' <summary>The whole file, closing what is still open.</summary>
    Public Function Texto() As String
        Do While abiertos.Count > 0
            Cerrar()
        Loop
        Return sb.ToString()
    End Function

    Public Function NodosIni() As String
        Return "<" & nombres(0) & ">" & String.Concat(nombres.Skip(1).Select(Function(s) ",<" & s))
    End Function

    Public Function NodosFin() As String
        Return "</" & nombres(0) & ">" & String.Concat(nombres.Skip(1).Select(Function(s) ",</" & s))
    End Function

    Private Shared Function Lista_Atributos(ByVal valores() As Object) As String
        Dim s As New StringBuilder
        For i As Integer = 0 To valores.Length - 2 Step 2
            Dim v As Object = valores(i + 1)
            s.Append(" ").Append(valores(i)).Append("=""").Append(ANSI_To_UTF8(If(v Is Nothing OrElse IsDBNull(v), "", Trim(CStr(v))))).Append("""")
        Next
        Return s.ToString()
    End Function
End Class
