' Helpers for the planning screens, which read from and write to the MySQL tables through ADODB
' and keep the on-screen grid in step. Reads go through bdMySQL, and UPDATE statements go through
' bdMySQLWriter. Each query is built in the shared module variable sql, so a helper that runs a
' query in the middle of building another would overwrite it. Confirm_Servicio_Planificado and
' Planificacion_Modificar_Fecha_Hora act on grid row iRowPla, so that row must be selected before
' either is called. Sacar_Colaborador fills the shared datos_Colaborador structure through
' Sacar_Colaborador_Detalle, and callers read the result from there.
Imports VB = Microsoft.VisualBasic
Module Modulos
    '------------------------------------------------------------------------------------------------------
    ' Retornara un numero segun el Nivel de Usuario
    '------------------------------------------------------------------------------------------------------
    Function Get_Nivel_Usuario() As Integer
        ' Returns 99 when the marker file exists on this machine and 0 otherwise, so the level
        ' depends only on that file.
        Get_Nivel_Usuario = 0
        If My.Computer.FileSystem.FileExists("c:\drasara\config\desarrollo.txt") = True Then
            Get_Nivel_Usuario = 99
        End If
        '----------------------------------------------------------------------------------------------------
    End Function
    '-------------------------------------------------------------------------------------------------------
    Public Sub Obtener_Fechas_Desde_Hasta()
        '-------------------------------------------------------------------------------------------------------
        Dim fec As String
        Dim A1 As Short, M1 As Short, D1 As Short
        Dim DW As Short

        A1 = My.Computer.Clock.LocalTime.Year
        M1 = My.Computer.Clock.LocalTime.Month
        D1 = My.Computer.Clock.LocalTime.Day

        ' Monday counts as day 1 and Sunday as day 7, so DW - 1 is the number of days since this
        ' week's Monday.
        DW = VB.Weekday(Date.Today, FirstDayOfWeek.Monday)

        ' DateSerial rolls an out-of-range day into the next or previous month, so the week bounds
        ' may cross a month or a year. If today is a Wednesday the 3rd (DW 3), the start is day 1
        ' and the end is day 7; if today is a Sunday the 2nd (DW 7), the start is day -4, which
        ' falls in the previous month.
        fec = DateSerial(A1, M1, (D1 - (DW - 1)))
        ' Assigning the Date to a String uses the machine's short date format, and any "/"
        ' separators become "-" in the shared sFechaDesde and sFechaHasta.
        sFechaDesde = Replace(fec, "/", "-")

        fec = DateSerial(A1, M1, (D1 + (7 - DW)))
        sFechaHasta = Replace(fec, "/", "-")
    End Sub

    Sub Confirmar_Servicio_Planificado(ByVal dgv As DataGridView, bEnvio As Boolean, sFicheroENV As String)

        Dim PrecioCliente As String
        Dim PrecioColaborador As String
        Dim Fusr As String
        Dim Kusr As String
        Dim cmd As ADODB.Command

        ' Time stamp built from sFechaHoy, then hour and minute padded to two digits each; at 9:05
        ' the suffix is "-0905". Kusr then adds the user id and machine name and is stored as both
        ' the confirming and the sending user.
        Fusr = sFechaHoy & "-" & String.Format("{0:00}", My.Computer.Clock.LocalTime.Hour) & String.Format("{0:00}", My.Computer.Clock.LocalTime.Minute)
        Kusr = Fusr & "-" & Trim(Nid_Usuario) & "-" & Trim(Maquina)

        ' A row with idEspecial above zero keeps the price already typed in the grid; otherwise
        ' the client price is looked up with tariff type 1, which reads the Precio column.
        If CShort(dgv.Item("idEspecial", iRowPla).Value) > 0 Then
            PrecioCliente = dgv.Item("PrecioCli", iRowPla).Value
        Else
            PrecioCliente = Buscar_Precio_Cliente(Trim(dgv.Item("siglasProducto", iRowPla).Value), CInt(dgv.Item("idCliente", iRowPla).Value), 1)
        End If

        ' The Decimal result is converted to text with the current culture, which is why both
        ' prices go through the comma-to-dot replacement below.
        PrecioColaborador = Buscar_Precio_Colaborador(Trim(dgv.Item("siglasProducto", iRowPla).Value))

        cmd = New ADODB.Command

        sql = "UPDATE Agencia_Planificacion"
        sql = sql & " SET idEstado = 7"
        sql = sql & "   , usrConfirmar = ?"
        ' ADODB binds "?" placeholders by position, so parameters must be appended in the same
        ' order as their placeholders appear in sql: usrConfirmar, then usrEnvio, then ficEnvio.
        cmd.Parameters.Append(cmd.CreateParameter("usrConfirmar", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(Kusr) + 1, Kusr))

        ' The prices are written into the statement as numeric literals, so a comma decimal
        ' separator such as "12,50" must become "12.50" first.
        sql = sql & "   , PrecioCli = " & VB.Trim(Replace(PrecioCliente, ",", "."))
        sql = sql & "   , PrecioColab = " & VB.Trim(Replace(PrecioColaborador, ",", "."))

        If bEnvio = True Then
            sql = sql & "   , usrEnvio = ?"
            cmd.Parameters.Append(cmd.CreateParameter("usrEnvio", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(Kusr) + 1, Kusr))
            ' The file name is stored only when the TP column is C, R or PR; other types record
            ' who sent the row but not the file.
            Select Case Trim(dgv.Item("TP", iRowPla).Value)
                Case "C", "R", "PR"
                    sql = sql & "   , ficEnvio = ?"
                    cmd.Parameters.Append(cmd.CreateParameter("ficEnvio", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(sFicheroENV) + 1, sFicheroENV))
            End Select
        End If

        ' The statement updates the one planning row whose id is taken from grid row iRowPla.
        sql = sql & " WHERE idPlanificacion = " & Trim(dgv.Item("idPlanificacion", iRowPla).Value)

        cmd.ActiveConnection = bdMySQLWriter
        cmd.CommandText = sql
        cmd.Execute()

        ' The grid is changed only after Execute returns, so a failed update leaves the row as it
        ' was on screen.
        dgv.Item("idEstado", iRowPla).Value = 7
        dgv.Item("CronicaRefresh", iRowPla).Value = ""

        If bEnvio = True Then
            dgv.Item("Enviado", iRowPla).Value = "@"
            dgv.Item("usrEnvio", iRowPla).Value = Kusr
        End If

    End Sub

    ''' <summary>
    ''' Looks up the client's tariff for a product, reads the first matching row, and returns the
    ''' price as text. iTipo 1 reads Precio and iTipo 2 reads PrecioTel. The result is "0" when no
    ''' row matches or when iTipo is any other value.
    ''' </summary>
    Function Buscar_Precio_Cliente(ByVal sSig As String, ByVal iCli As Long, ByVal iTipo As Integer) As String
        Dim rsTmp As ADODB.Recordset
        Dim cmd As ADODB.Command

        sql = "SELECT * FROM Agencia_Servicios"
        sql = sql & " WHERE SiglasProducto = ?"
        sql = sql & "   AND idCliente      = " & VB.Trim(iCli)

        cmd = New ADODB.Command
        cmd.ActiveConnection = bdMySQL
        cmd.CommandText = sql
        cmd.Parameters.Append(cmd.CreateParameter("SiglasProducto", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(VB.Trim(sSig)) + 1, VB.Trim(sSig)))

        rsTmp = New ADODB.Recordset
        rsTmp.Open(cmd)

        Buscar_Precio_Cliente = "0"
        If rsTmp.EOF = False Then
            Select Case iTipo
                Case 1
                    Buscar_Precio_Cliente = VB.Trim(rsTmp.Fields("Precio").Value)
                Case 2
                    Buscar_Precio_Cliente = VB.Trim(rsTmp.Fields("PrecioTel").Value)
                Case Else

            End Select
        End If
        rsTmp.Close()
        rsTmp = Nothing
    End Function

    ''' <summary>
    ''' Looks up the collaborator price for a product in Agencia_Productos and returns zero when the
    ''' product is not found. Only the first matching row is read.
    ''' </summary>
    Function Buscar_Precio_Colaborador(ByVal sSig As String) As Decimal
        Dim rsTmp As ADODB.Recordset
        Dim cmd As ADODB.Command

        sql = "SELECT * FROM Agencia_Productos"
        sql = sql & " WHERE SiglasProducto = ?"

        cmd = New ADODB.Command
        cmd.ActiveConnection = bdMySQL
        cmd.CommandText = sql
        cmd.Parameters.Append(cmd.CreateParameter("SiglasProducto", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(VB.Trim(sSig)) + 1, VB.Trim(sSig)))

        rsTmp = New ADODB.Recordset
        rsTmp.Open(cmd)

        If rsTmp.EOF = False Then
            Buscar_Precio_Colaborador = CDec(VB.Trim(rsTmp.Fields("PrecioColab").Value))
        Else
            Buscar_Precio_Colaborador = CDec("0")
        End If
        rsTmp.Close()
        rsTmp = Nothing
    End Function

    ''' <summary>
    ''' Moves one match to a new date and optionally a new time, first in Calendario and then in
    ''' Agencia_Planificacion, and then updates the grid. sFec arrives as D-M-A and is stored as
    ''' AMD. A blank sHor leaves Hora and FechaUTC unchanged in the database and in the grid.
    ''' </summary>
    Sub Planificacion_Modificar_Fecha_Hora(ByVal sFec As String, ByVal sHor As String, ByVal iCom As Integer, ByVal idCal As Integer, idComUnico As Integer)
        Dim i As Short
        Dim jCom As Integer
        Dim jCal As Integer
        Dim cmd As ADODB.Command
        Dim sFecAMD As String
        Dim sFecUTC As String

        sFecAMD = Formatear_Fechas(sFec, "D-M-A", "AMD")

        'Modificaremos el Calendario----------------------------------------------------------------------------
        cmd = New ADODB.Command

        sql = "UPDATE Calendario"
        sql = sql & " SET Fecha = ?"
        cmd.Parameters.Append(cmd.CreateParameter("Fecha", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(sFecAMD) + 1, sFecAMD))
        If VB.Trim(sHor) <> "" Then
            sql = sql & " , Hora = ?"
            cmd.Parameters.Append(cmd.CreateParameter("Hora", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(VB.Trim(sHor)) + 1, VB.Trim(sHor)))
            ' The UTC value is derived from the local date and hour with PonerFechaHoraUTC and is
            ' stored alongside them, so the two stay consistent.
            sFecUTC = PonerFechaHoraUTC(Formatear_Fechas(sFec, "D-M-A", "AMD"), sHor)
            sql = sql & " , FechaUTC = ?"
            cmd.Parameters.Append(cmd.CreateParameter("FechaUTC", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(sFecUTC) + 1, sFecUTC))
        End If

        ' Only when idComUnico is 1278 does this update also set the calendar state to 7; the
        ' planning update below never changes its state.
        Select Case idComUnico
            Case 1278
                sql = sql & " , idEstado = 7"
        End Select

        ' Both UPDATE statements select rows by the idCompe and idCal of grid row iRowPla, not by
        ' the iCom and idCal arguments.
        sql = sql & " WHERE idCompe = " & VB.Trim(frmPlan_MDI.dgvPla.Item("idCompe", iRowPla).Value)
        sql = sql & "   AND idCal   = " & VB.Trim(frmPlan_MDI.dgvPla.Item("idCal", iRowPla).Value)

        cmd.ActiveConnection = bdMySQLWriter
        cmd.CommandText = sql
        cmd.Execute()

        'Modificaremos la Planificacion-------------------------------------------------------------------------
        cmd = New ADODB.Command

        sql = "UPDATE Agencia_Planificacion"
        sql = sql & " SET Fecha = ?"
        cmd.Parameters.Append(cmd.CreateParameter("Fecha", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(sFecAMD) + 1, sFecAMD))
        If VB.Trim(sHor) <> "" Then
            sql = sql & " , Hora = ?"
            cmd.Parameters.Append(cmd.CreateParameter("Hora", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(VB.Trim(sHor)) + 1, VB.Trim(sHor)))
        End If

        sql = sql & " WHERE idCompe = " & VB.Trim(frmPlan_MDI.dgvPla.Item("idCompe", iRowPla).Value)
        sql = sql & "   AND idCal   = " & VB.Trim(frmPlan_MDI.dgvPla.Item("idCal", iRowPla).Value)

        cmd.ActiveConnection = bdMySQLWriter
        cmd.CommandText = sql
        cmd.Execute()


        ' The grid refresh matches rows by the iCom and idCal arguments and changes every row that
        ' has that pair, not only iRowPla.
        For i = 0 To (frmPlan_MDI.dgvPla.RowCount - 1)
            jCom = frmPlan_MDI.dgvPla.Item("idCompe", i).Value
            If jCom = iCom Then
                jCal = frmPlan_MDI.dgvPla.Item("idCal", i).Value
                If jCal = idCal Then
                    frmPlan_MDI.dgvPla.Item("Dia", i).Value = sFec
                    If VB.Trim(sHor) <> "" Then
                        frmPlan_MDI.dgvPla.Item("Hora", i).Value = sHor
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns a local date (AAAAMMDD) and time (HHMM) into UTC text of the form AAAA-MM-DDTHH:MM:SS.
    ''' The seconds are always 00.
    ''' </summary>
    Public Function PonerFechaHoraUTC(ByVal sFecha As String, ByVal sHora As String) As String
        '----------------------------------------------------------------------------------------------------
        Dim fecCDT As DateTime
        Dim fecUTC As DateTime
        Dim fecA1 As Short, fecM1 As Short, fecD1 As Short, horH1 As Short, horN1 As Short
        Dim FTXT As String, HTXT As String

        PonerFechaHoraUTC = ""


        ' A blank date gives an empty result.
        If Trim(sFecha) = "" Then
            Exit Function
        End If

        ' With a date but no time, no conversion is done: the result is the date in A-M-D form
        ' followed by a bare "T".
        If Trim(sHora) = "" Then
            PonerFechaHoraUTC = Formatear_Fechas(sFecha, "AMD", "A-M-D") & "T"
            Exit Function
        End If

        ' Fixed-position slicing: the year is characters 1-4, the month 5-6 and the day 7-8, and
        ' the hour and minute are the first two pairs of sHora. Input in any other layout fails at
        ' CShort or when the DateTime is built.
        fecA1 = CShort(Mid(sFecha, 1, 4))
        fecM1 = CShort(Mid(sFecha, 5, 2))
        fecD1 = CShort(Mid(sFecha, 7, 2))

        horH1 = CShort(Mid(sHora, 1, 2))
        horN1 = CShort(Mid(sHora, 3, 2))
        fecCDT = New DateTime(fecA1, fecM1, fecD1, horH1, horN1, 0)           'Declaramos la variable con Fecha y Hora de España...

        ' The new DateTime has an unspecified kind, so ConvertTimeToUtc treats it as the machine's
        ' local time zone. On a machine at UTC+1, a time of 0030 becomes 23:30 on the previous
        ' day, and the date part follows that change.
        fecUTC = TimeZoneInfo.ConvertTimeToUtc(fecCDT)                'Le obligamos a pasar a UTC

        FTXT = String.Format("{0:0000}", fecUTC.Year) & "-" & String.Format("{0:00}", fecUTC.Month) & "-" & String.Format("{0:00}", fecUTC.Day)
        HTXT = String.Format("{0:00}", fecUTC.Hour) & ":" & String.Format("{0:00}", fecUTC.Minute) & ":" & String.Format("{0:00}", fecUTC.Second)

        PonerFechaHoraUTC = FTXT & "T" & HTXT

        '----------------------------------------------------------------------------------------------------

    End Function

    ''' <summary>
    ''' Short sport name: the description from Array_Deportes with the category words removed.
    ''' "FUTBOL Juvenil Masculino" becomes "FUTBOL  " after the two removals, then "FUTBOL " after
    ''' the space collapse, and "FUTBOL" after the trim.
    ''' </summary>
    Function Reducir_Decripcion_Deporte(ByVal iDep As Short) As String
        Dim Sal As String

        Sal = Array_Deportes(iDep).sDes

        'FUTBOL JUVENIL MASCULINO
        Sal = Replace(Sal, "Juvenil", "")
        Sal = Replace(Sal, "Masculino", "")
        Sal = Replace(Sal, "Femenino", "")

        ' Only one pass is made, so each pair of spaces becomes a single space; a run of three or
        ' more spaces gets shorter but may not end up as one.
        Sal = Replace(Sal, "  ", " ")

        Reducir_Decripcion_Deporte = Trim(Sal)

    End Function

    ''' <summary>
    ''' Shortens a competition name by cutting it at a season mark and removing one league phrase.
    ''' The searches use the upper-cased name, so letter case in the input does not matter.
    ''' </summary>
    Function Reducir_Decripcion_Competicion(ByVal sNombre As String) As String
        Dim pos As Integer
        Dim Sal As String
        Dim Nom As String

        Nom = sNombre

        ' Everything from "(20" onwards is dropped first, so "Copa Norte (20 B)" becomes "Copa
        ' Norte".
        pos = InStr(UCase(Nom), "(20")

        If pos > 0 Then
            Nom = Trim(Mid(Nom, 1, (pos - 1)))
        End If

        ' The name is then also cut at any remaining "20". A name that begins with "20" has
        ' nothing before the cut and becomes empty.
        pos = InStr(UCase(Nom), "20")
        If pos > 0 Then
            Nom = Trim(Mid(Nom, 1, (pos - 1)))
        End If

        ' Removes the 13-character phrase and keeps the text on both sides; only the part after it
        ' is trimmed. "Baloncesto LIGA ESPAÑOLA Oro" becomes "Baloncesto " plus "Oro", which gives
        ' "Baloncesto Oro".
        pos = InStr(UCase(Nom), "LIGA ESPAÑOLA")
        If pos > 0 Then
            Nom = Mid(Nom, 1, (pos - 1)) & Trim(Mid(Nom, (pos + 13)))
        End If

        Sal = Nom

        Reducir_Decripcion_Competicion = Sal
    End Function

    '-------------------------------------------------------------------------------------------------------
    Public Sub Sacar_Colaborador(ByVal iColaborador As Integer, ByVal bOpcionCobro As Boolean)
        '-------------------------------------------------------------------------------------------------------
        Dim rsTmp As ADODB.Recordset

        Dim bColabCobrar As Boolean

        ' Loads the collaborator into datos_Colaborador. When bOpcionCobro is set and the record
        ' names a different payer (idPago), the payer's record is then loaded over it. Only one
        ' level of payer is followed.
        sql = "SELECT *"
        sql = sql & ", CONCAT(Apellido1 ,' ', Apellido2 ,', ', Nombre) as nbColaborador"
        sql = sql & " FROM Agencia_Colaboradores"
        sql = sql & " WHERE idColaborador = " & VB.Trim(iColaborador)

        rsTmp = New ADODB.Recordset
        rsTmp.Open(sql, bdMySQL)

        ' When the id is not found, a message is shown and datos_Colaborador keeps whatever it
        ' held before the call.
        If rsTmp.EOF = True Then
            MsgBox("ERROR. No encuentra el Colaborador con ID = " & VB.Trim(iColaborador), MsgBoxStyle.Critical, "")
            bColabCobrar = False
        Else
            Sacar_Colaborador_Detalle(rsTmp)
            bColabCobrar = False
            If bOpcionCobro = True Then
                ' A zero idPago, or an idPago equal to the collaborator's own id, means the
                ' collaborator is paid directly, so no second lookup is made.
                If datos_Colaborador.idPago > 0 And datos_Colaborador.idPago <> datos_Colaborador.idColab Then
                    bColabCobrar = True
                End If
            End If
        End If
        rsTmp.Close()
        rsTmp = Nothing

        If bColabCobrar = True Then
            sql = "SELECT *"
            sql = sql & ", CONCAT(Apellido1 ,' ', Apellido2 ,', ', Nombre) as nbColaborador"
            sql = sql & " FROM Agencia_Colaboradores"
            sql = sql & " WHERE idColaborador = " & VB.Trim(datos_Colaborador.idPago)

            rsTmp = New ADODB.Recordset
            rsTmp.Open(sql, bdMySQL)

            ' When the payer is missing, datos_Colaborador still holds the first collaborator
            ' after the message.
            If rsTmp.EOF = True Then
                MsgBox("ERROR. No encuentra el Colaborador de Cobro con ID = " & VB.Trim(datos_Colaborador.idPago), MsgBoxStyle.Critical, "")
                bColabCobrar = False
            Else
                Sacar_Colaborador_Detalle(rsTmp)
            End If
            rsTmp.Close()
            rsTmp = Nothing
        End If
        '-------------------------------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Copies the current row of the recordset into the shared datos_Colaborador, overwriting every
    ''' field it sets. The caller owns the recordset and closes it.
    ''' </summary>
    Sub Sacar_Colaborador_Detalle(ByVal rsTmp As ADODB.Recordset)

        datos_Colaborador.idColab = CInt(rsTmp.Fields("idColaborador").Value)
        datos_Colaborador.nbColab = CStr(rsTmp.Fields("nbColaborador").Value)

        datos_Colaborador.Nombre = CStr(rsTmp.Fields("Nombre").Value)
        datos_Colaborador.Apellido1 = CStr(rsTmp.Fields("Apellido1").Value)
        datos_Colaborador.Apellido2 = CStr(rsTmp.Fields("Apellido2").Value)

        datos_Colaborador.idPago = CInt(rsTmp.Fields("idPago").Value)

        datos_Colaborador.Movil = Trim(rsTmp.Fields("Movil").Value)

        datos_Colaborador.Cuenta = Trim(rsTmp.Fields("Cuenta").Value)

        datos_Colaborador.IBAN = Trim(rsTmp.Fields("IBAN").Value)
        datos_Colaborador.BIC_SWIFT = Trim(rsTmp.Fields("BIC_SWIFT").Value)

        datos_Colaborador.Direccion = CStr(rsTmp.Fields("Direccion").Value)
        datos_Colaborador.Localidad = CStr(rsTmp.Fields("Localidad").Value)
        datos_Colaborador.Provincia = CStr(rsTmp.Fields("Provincia").Value)

        ' The postcode is always kept as five digits: a blank value gives "00000" and "8001" gives
        ' "08001".
        If Trim(rsTmp.Fields("CP").Value) = "" Then
            datos_Colaborador.CP = String.Format("{0:00000}", 0)
        Else
            datos_Colaborador.CP = String.Format("{0:00000}", CInt(rsTmp.Fields("CP").Value))
        End If

        datos_Colaborador.Fijo = CInt(rsTmp.Fields("Fijo").Value)

        datos_Colaborador.NIF = CStr(rsTmp.Fields("NIF").Value)

        ' Both payment flags are cleared on every load, so flags set for a previous collaborator
        ' do not carry over.
        datos_Colaborador.NoPagar = False
        datos_Colaborador.SiPagar = False
        '-------------------------------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Returns the text with characters above code 127 replaced character by character, as expected
    ''' by the tax form export. Listed codes map to a plain letter or are dropped, and any other
    ''' code above 127 becomes a space. The result is never longer than the input; for example,
    ''' "Muñoz" becomes "Munoz".
    ''' </summary>
    Function Facturacion_Colaboradores_IRPF_Modelo190_Sin_Acentos(ByVal sAnsi As String) As String
        Dim i As Integer
        Dim Rut As String
        Dim Num As Integer

        Rut = ""

        For i = 1 To Len(sAnsi)
            ' Asc gives the character's code in the system's ANSI code page, so the table below is
            ' read against that code page.
            Num = Asc(Mid(sAnsi, i, 1))

            If Num > 127 Then
                Select Case Num
                    Case 225 ' a acento
                        Rut = Rut & "a"
                    Case 233 ' e acento
                        Rut = Rut & "e"
                    Case 237 ' i acento
                        Rut = Rut & "i"
                    Case 243 ' o acento
                        Rut = Rut & "o"
                    Case 250 ' u acento
                        Rut = Rut & "u"
                    Case 241 'ene
                        Rut = Rut & "n"
                    Case 209 'Ene mayuscula
                        Rut = Rut & "N"
                    Case 193 'A mayuscula acento
                        Rut = Rut & "A"
                    Case 201 'E mayuscula acento
                        Rut = Rut & "E"
                    Case 205 'I mayuscula acento
                        Rut = Rut & "I"
                    Case 211 'O mayuscula acento
                        Rut = Rut & "O"
                    Case 218 'U mayuscula acento
                        Rut = Rut & "U"
                    Case 231 'c cedilla
                        Rut = Rut & "c"
                    Case 199 'C Cedilla
                        Rut = Rut & "C"
                    Case 170
                        ' These codes add nothing, so the character is removed and the result
                        ' becomes one character shorter.
                        Rut = Rut
                    Case 186
                        Rut = Rut
                    Case 228
                        Rut = Rut & "a"
                    Case 235
                        Rut = Rut & "e"
                    Case 239
                        Rut = Rut & "i"
                    Case 246
                        Rut = Rut & "o"
                    Case 252
                        Rut = Rut & "u"


                    Case 196
                        Rut = Rut & "A"
                    Case 203
                        Rut = Rut & "E"
                    Case 207
                        Rut = Rut & "I"
                    Case 214
                        Rut = Rut & "O"
                    Case 220
                        Rut = Rut & "U"
                    Case 224
                        Rut = Rut & "a"
                    Case 232
                        Rut = Rut & "e"
                    Case 236
                        Rut = Rut & "i"
                    Case 242
                        Rut = Rut & "o"
                    Case 249
                        Rut = Rut & "u"
                    Case 192
                        Rut = Rut & "A"
                    Case 200
                        Rut = Rut & "E"
                    Case 204
                        Rut = Rut & "I"
                    Case 210
                        Rut = Rut & "O"
                    Case 217
                        Rut = Rut & "U"
                    Case 226
                        Rut = Rut & "a"
                    Case 234
                        Rut = Rut & "e"
                    Case 238
                        Rut = Rut & "i"
                    Case 244
                        Rut = Rut & "o"
                    Case 251
                        Rut = Rut & "u"
                    Case 194
                        Rut = Rut & "A"
                    Case 202
                        Rut = Rut & "E"
                    Case 206
                        Rut = Rut & "I"
                    Case 212
                        Rut = Rut & "O"
                    Case 219
                        Rut = Rut & "U"
                    Case 180
                        Rut = Rut
                    Case 227
                        Rut = Rut & "a" 'Este a tiene una virgulilla (~) encima
                    Case 245
                        Rut = Rut & "o" 'Este o tiene una virgulilla (~) encima
                    Case 195
                        Rut = Rut & "A" 'Este A tiene una virgulilla (~) encima
                    Case 213
                        Rut = Rut & "O" 'Este O tiene una virgulilla (~) encima

                    Case 154
                        Rut = Rut & "s"
                    Case 159
                        Rut = Rut & "Y"
                    Case 221
                        Rut = Rut & "Y"
                    Case 253
                        Rut = Rut & "y"
                    Case 255
                        Rut = Rut & "y"
                    Case 136
                        Rut = Rut
                    Case 138
                        Rut = Rut & "S"
                    Case 96
                        Rut = Rut
                    ' An unlisted code above 127 becomes a space rather than being removed, which
                    ' keeps the word boundaries around it.
                    Case Else
                        Rut = Rut & " "
                End Select

            Else
                ' Codes up to 127 are copied unchanged.
                Rut = Rut & Chr(Num)
            End If
        Next

        Facturacion_Colaboradores_IRPF_Modelo190_Sin_Acentos = Rut
    End Function

    '-------------------------------------------------------------------------------------------------------
End Module
