''' <summary>
''' Reads service and XML-table settings from bdMySQL into plain values or combos.
''' CargarProductosCombo offers a fixed set of product codes, and CargarTablasXml lists the tables
''' for a code passed as siglasProducto. Every combo item is an addListaIntChar built from display
''' text, a number and a code.
''' </summary>
Module Modulos_sql_Servicios
    ''' <summary>
    ''' Returns True if any Servicios row has competition iCom and product code PRF, and False
    ''' otherwise.
    ''' </summary>
    Public Function Comprobar_Servicios_Previa(ByVal iCom As Integer) As Boolean
        Dim rsServicios As ADODB.Recordset

        Comprobar_Servicios_Previa = False

        sql = "SELECT * FROM Servicios"
        sql = sql + " WHERE idCompe = " & Trim(CStr(iCom))
        sql = sql + "   AND siglasProducto = 'PRF'"

        rsServicios = New ADODB.Recordset
        rsServicios.Open(sql, bdMySQL)
        If rsServicios.EOF = False Then
            Comprobar_Servicios_Previa = True
        End If
        rsServicios.Close()
        rsServicios = Nothing

    End Function
    Public Sub CargarProductosCombo(ByVal cb1 As ComboBox)
        cb1.Items.Clear()

        cb1.Items.Add(New addListaIntChar("CNC - Calendario", 0, "CNC"))
        cb1.Items.Add(New addListaIntChar("CSF - Clasificaciones", 0, "CSF"))

        cb1.Items.Add(New addListaIntChar("CMP - Datos de Competición", 0, "CMP"))

        cb1.Items.Add(New addListaIntChar("DCF - Estadisticas acumuladas", 0, "DCF"))
        cb1.Items.Add(New addListaIntChar("OCF - Rankings-Estadisticas acumuladas", 0, "OCF"))

    End Sub
    Public Sub CargarTablasXml(ByVal cb1 As ComboBox, ByVal siglasProducto As String)
        Dim rsTablas As ADODB.Recordset
        Dim sql As String

        sql = "SELECT idTabla, nbTabla, siglasProducto, idEquipoLista FROM ClasificacionesXml"
        ' The trimmed code has its backslashes and then its single quotes doubled, so it stays
        ' inside the quoted literal. This method declares its own local sql and does not use the
        ' shared one.
        sql = sql + " WHERE siglasProducto = '" & Replace(Replace(Trim(siglasProducto), "\", "\\"), "'", "''") & "'"
        sql = sql + "  ORDER BY idTabla"

        cb1.Items.Clear()

        rsTablas = New ADODB.Recordset

        rsTablas.Open(sql, bdMySQL)
        Do While rsTablas.EOF = False
            ' The item text joins the id and the name, so idTabla 3 with nbTabla Liga gives "3 -
            ' Liga".
            cb1.Items.Add(New addListaIntChar(Trim(rsTablas.Fields("idTabla").Value) & " - " & Trim(rsTablas.Fields("nbTabla").Value), rsTablas.Fields("idTabla").Value, Trim(rsTablas.Fields("siglasProducto").Value)))
            rsTablas.MoveNext()
        Loop
        rsTablas.Close()
        rsTablas = Nothing

    End Sub
End Module
