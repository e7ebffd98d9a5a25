' Writes audit rows to the HistoricoCambios table, one row per changed, removed or supplied field.
' Each routine opens its own updatable ADO recordset on bdMySQLWriter through the shared sql
' variable, appends rows with AddNew/Update, and closes it before returning. Every row records the
' table name, a row key, a field name, a timestamp and a value. The user stamp is the user id and
' machine name joined by a hyphen. The routines differ only in where the values come from: a grid
' row, the current record, parallel lists, or a GetRows array.
Imports System.Windows.Forms
Imports ADODB

Module Modulos_sql_Historico_Cambios
    ''' <summary>
    ''' Compares one grid row (iRow) against the record rsTmp is positioned on, matching grid
    ''' columns to fields by exact name. It logs the grid's value, which is the new value, for each
    ''' matched column whose trimmed text differs from the stored value.
    ''' </summary>
    Public Sub Registrar_Cambios(ByVal DataGrid As DataGridView, ByVal rsTmp As Recordset, ByVal iRow As Int16, ByVal sTabla As String, ByVal idxTabla As String)
        Dim bCambios As Boolean
        Dim i, j As Int16
        Dim rsHC As Recordset

        ' The recordset is used only as an insert target. The negative-id filter keeps it from
        ' loading existing history, and the optimistic lock lets each Update write its row
        ' immediately.
        sql = "SELECT * FROM HistoricoCambios WHERE id < 0"
        rsHC = New Recordset
        rsHC.Open(sql, bdMySQLWriter, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        For j = 0 To DataGrid.ColumnCount - 1
            For i = 0 To rsTmp.Fields.Count - 1
                If DataGrid.Columns(j).Name = (rsTmp.Fields(i).Name) Then
                    ' A NULL stored value is never compared or logged. Filling a previously empty
                    ' field therefore leaves no history, and the inner loop keeps scanning the
                    ' remaining fields.
                    If Not IsDBNull(rsTmp.Fields(i).Value) Then
                        'Aquí se puede refinar la búsqueda
                        'Como por ejemplo, si la columna y el campo son de tipo numérico.
                        'Si lo son numéricos y el valor es el mismo, pero con diferente formato, no debería considerarse como cambio.
                        'El formato leído del DataGrid es el que está en Windows según la variable "Dim ci As System.Globalization.CultureInfo" declarada como Public en el módulo Modulo_Comunes.vb
                        'El formato siempre será el de una salida, del datatype String.
                        If Trim(Convert.ToString(DataGrid.Item(j, iRow).Value)) = Trim(rsTmp.Fields(i).Value) Then Exit For
                        'Si se llega aquí existen diferencias entre lo del DataGrid y lo contenido en rsTmp
                        bCambios = True
                        Select Case rsTmp.Fields(i).Type 'El tipo de datatype que tiene el campo de la recordset que se está comparando con el grid
                            ' https://www.connectionstrings.com/ado-data-type-codes/
                            ' https://docs.microsoft.com/es-es/office/client-developer/access/desktop-database-reference/datatypeenum-enumeration-microsoft-access-sql
                            Case DataTypeEnum.adChar, DataTypeEnum.adVarChar, DataTypeEnum.adVarWChar, DataTypeEnum.adWChar
                                ' Blanking a text field is not logged. For example, a varchar
                                ' holding "Madrid" against an empty grid cell leaves bCambios
                                ' False. Other types still log an empty value.
                                If Trim(Convert.ToString(DataGrid.Item(j, iRow).Value)) = "" Then bCambios = False
                        End Select
                        If bCambios Then
                            rsHC.AddNew()
                            rsHC.Fields("Tabla").Value = sTabla
                            rsHC.Fields("idxTabla").Value = idxTabla
                            rsHC.Fields("Campo").Value = DataGrid.Columns(j).Name
                            ' The timestamp is sFechaHoy plus "-HHmm" taken from the local clock.
                            ' At 9:05 this gives sFechaHoy & "-0905".
                            rsHC.Fields("Fecha").Value = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
                            rsHC.Fields("Valor").Value = Trim(Convert.ToString(DataGrid.Item(j, iRow).Value))
                            rsHC.Fields("Usr").Value = Trim(Nid_Usuario) & "-" & Trim(Maquina)
                            rsHC.Update()
                        End If
                        ' Leaves the field loop after the first name match, whether or not a row
                        ' was written.
                        Exit For
                    End If
                End If
            Next
        Next

        rsHC.Close()
        rsHC = Nothing
    End Sub
    ''' <summary>
    ''' Logs a deletion by writing one row for every field of rsTmp's current record, so the caller
    ''' must position it first. Each row is tagged "** BAJA **" in Query.
    ''' </summary>
    Public Sub Registrar_Cambios_Bajas(ByVal rsTmp As Recordset, ByVal sTabla As String, ByVal idxTabla As String)
        Dim i As Int16
        Dim rsHC As Recordset

        sql = "SELECT * FROM HistoricoCambios WHERE id < 0"
        rsHC = New Recordset
        rsHC.Open(sql, bdMySQLWriter, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        For i = 0 To rsTmp.Fields.Count - 1
            rsHC.AddNew()
            rsHC.Fields("Tabla").Value = sTabla
            rsHC.Fields("idxTabla").Value = idxTabla
            rsHC.Fields("Campo").Value = rsTmp.Fields(i).Name
            rsHC.Fields("Fecha").Value = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
            ' A NULL field leaves Valor unset, so the row is still written, just without a value.
            If Not IsDBNull(rsTmp.Fields(i).Value) Then rsHC.Fields("Valor").Value = Trim(rsTmp.Fields(i).Value)
            rsHC.Fields("Usr").Value = Trim(Nid_Usuario) & "-" & Trim(Maquina)
            rsHC.Fields("Query").Value = "** BAJA **"
            rsHC.Update()
        Next
        rsHC.Close()
        rsHC = Nothing
    End Sub
    ''' <summary>
    ''' Writes a single deletion row with no Campo. The "** BAJA **" marker goes in Valor instead of
    ''' Query.
    ''' </summary>
    Public Sub Registrar_Cambios_Bajas_Mvto(ByVal sTabla As String, ByVal idxTabla As String)
        Dim rsHC As Recordset

        sql = "SELECT * FROM HistoricoCambios WHERE id < 0"
        rsHC = New Recordset
        rsHC.Open(sql, bdMySQLWriter, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        rsHC.AddNew()
        rsHC.Fields("Tabla").Value = sTabla
        rsHC.Fields("idxTabla").Value = idxTabla
        rsHC.Fields("Fecha").Value = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        rsHC.Fields("Valor").Value = "** BAJA **"
        rsHC.Fields("Usr").Value = Trim(Nid_Usuario) & "-" & Trim(Maquina)
        rsHC.Update()
        rsHC.Close()
        rsHC = Nothing
    End Sub
    ''' <summary>
    ''' arrayCampos and arrayValores are parallel lists. arrayValores needs at least as many items
    ''' as arrayCampos, otherwise the indexing fails. Empty lists open and close the recordset
    ''' without writing anything.
    ''' </summary>
    Public Sub Registrar_Cambios_ArrayList(ByVal arrayCampos As ArrayList, ByVal arrayValores As ArrayList, ByVal sTabla As String, ByVal idxTabla As String)
        Dim i As Int16
        Dim rsHC As Recordset

        sql = "SELECT * FROM HistoricoCambios WHERE id < 0"
        rsHC = New Recordset
        rsHC.Open(sql, bdMySQLWriter, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        For i = 0 To arrayCampos.Count - 1
            rsHC.AddNew()
            rsHC.Fields("Tabla").Value = sTabla
            rsHC.Fields("idxTabla").Value = idxTabla
            rsHC.Fields("Campo").Value = arrayCampos(i)
            rsHC.Fields("Fecha").Value = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
            ' Values are stored as given, untrimmed, unlike the other routines.
            rsHC.Fields("Valor").Value = arrayValores(i)
            rsHC.Fields("Usr").Value = Trim(Nid_Usuario) & "-" & Trim(Maquina)
            rsHC.Update()
        Next
        rsHC.Close()
        rsHC = Nothing
    End Sub

    ''' <summary>
    ''' rsDes is a two-dimensional array indexed (field, row), as produced by GetRows. Only row 0 is
    ''' read, and it must list fields in the same order as rsOri.
    ''' </summary>
    Public Sub Registrar_Cambios_GetRows(ByVal rsDes As Object, ByVal rsOri As Recordset, ByVal sTabla As String, ByVal idx_Tabla As String)
        Dim i As Int16
        Dim rsHC As Recordset

        sql = "SELECT * FROM HistoricoCambios WHERE id < 0"
        rsHC = New Recordset
        rsHC.Open(sql, bdMySQLWriter, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Dim sIdxTabla As String
        Dim arrayIdx() As String
        Dim j As Integer

        ' Builds the key text from a comma-separated list of key field names read from rsOri. For
        ' example, "idA,idB" with values 7 and 3 gives "idA=7,idB=3". Names are used exactly as
        ' written, so spaces after commas become part of the looked-up name.
        arrayIdx = Split(idx_Tabla, ",")
        sIdxTabla = ""
        For j = 0 To UBound(arrayIdx)
            If sIdxTabla <> "" Then
                sIdxTabla = sIdxTabla & ","
            End If
            sIdxTabla = sIdxTabla & arrayIdx(j) & "=" & Trim(CStr(rsOri.Fields(arrayIdx(j)).Value))
        Next

        For i = 0 To rsOri.Fields.Count - 1
            ' The comparison is case-insensitive and ignores surrounding spaces. When the two
            ' differ, the row stores the rsDes value and rsOri's source query.
            If UCase(Trim(Convert.ToString(rsOri.Fields(i).Value))) <> UCase(Trim(Convert.ToString(rsDes(i, 0)))) Then
                rsHC.AddNew()
                rsHC.Fields("Tabla").Value = sTabla
                rsHC.Fields("idxTabla").Value = Trim(sIdxTabla)
                rsHC.Fields("Campo").Value = Trim(rsOri.Fields(i).Name)
                rsHC.Fields("Fecha").Value = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
                rsHC.Fields("Valor").Value = Trim(Convert.ToString(rsDes(i, 0)))
                rsHC.Fields("Usr").Value = Nid_Usuario & "-" & Maquina
                rsHC.Fields("Query").Value = Trim(rsOri.Source)
                rsHC.Update()
            End If
        Next

        rsHC.Close()
        rsHC = Nothing
    End Sub
End Module
