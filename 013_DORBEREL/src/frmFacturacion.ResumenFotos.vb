' Accumulates collaborator payment totals for a billing period into the shared arrays
' datos_Facturacion_FAC, datos_Facturacion_FAC_2013 and datos_Facturacion_GRAL, indexed by the
' collaborator id that Sacar_Colaborador loads into datos_Colaborador. Both routines read
' Agencia_Planificacion rows in state 7 whose FechaPago falls within the period. They add fees,
' IRPF withholding and mileage to running totals and to per-month buckets chosen by
' Sacar_Indice_Array_Facturacion_Meses. Neither routine clears the arrays, so totals build on
' whatever earlier calls left there. The first routine handles product types 5, 2 and 6 row by
' row; the second handles type 1 and pays at most one row per group of rows sharing payer, date,
' competition and calendar.
Partial Public Class frmFacturacion
    Inherits Form

    Sub Facturacion_Colaboradores_Resumen_Fotos()
        Dim PagarKm As Boolean
        Dim SiPago As Boolean
        Dim Mes As Short
        Dim ImporteIrpf As Decimal
        Dim idTipoProd As Short
        Dim cIdColab As Integer

        Dim rs As ADODB.Recordset
        Dim rsAux As ADODB.Recordset

        Dim i As Integer
        Dim Aux(5) As String


        sql = "SELECT * FROM Agencia_Planificacion"

        Aux(0) = sql
        Aux(1) = " WHERE FechaPago BETWEEN '"
        ' Only the first six characters of each bound are used, compared as text with FechaPago;
        ' both are escaped because they are spliced into the SQL string.
        Aux(2) = Escapar_Texto_Sql(Mid$(sDesdeFAC, 1, 6))
        Aux(3) = "' AND '"
        Aux(4) = Escapar_Texto_Sql(Mid$(sHastaFAC, 1, 6))
        Aux(5) = "'"
        sql = Aux(0) & Aux(1) & Aux(2) & Aux(3) & Aux(4) & Aux(5)

        Aux(0) = sql
        Aux(1) = "   AND idTipoProducto IN(" & Trim$(5) & "," & Trim$(2) & "," & Trim$(6) & ")"

        sql = Aux(0) & Aux(1)

        ' Only rows flagged for payment are read, so every row in the loop takes the fee branch
        ' below.
        sql = sql & "   AND chkPagar = 1"

        sql = sql & "   AND idEstado = 7"
        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)

        Do While Not rs.EOF

            If rs.Fields("idColaborador").Value = 1708 Then
                i = 0
            End If

            PagarKm = False

            ' Fills the shared datos_Colaborador record; cIdColab and every name, bank and address
            ' copy below read from it, so this call must come first for each row.
            Sacar_Colaborador(rs.Fields("idColaborador").Value, True)

            idTipoProd = rs.Fields("chkPagar").Value

            cIdColab = datos_Colaborador.idColab

            ' Set for every row read, even one that ends up adding nothing.
            datos_Facturacion_GRAL(cIdColab).SiPagar = True

            ' Month bucket for the per-month arrays, derived from the row's payment date.
            Mes = Sacar_Indice_Array_Facturacion_Meses(rs.Fields("FechaPago").Value)

            If rs.Fields("chkPagar").Value = 1 Then
                datos_Facturacion_FAC(cIdColab, idTipoProd).ImporteColab = datos_Facturacion_FAC(cIdColab, idTipoProd).ImporteColab + rs.Fields("PrecioColab").Value
                datos_Facturacion_FAC(cIdColab, idTipoProd).ImporteColab_Mes(Mes) = datos_Facturacion_FAC(cIdColab, idTipoProd).ImporteColab_Mes(Mes) + rs.Fields("PrecioColab").Value

                '-- Miramos si el colaborador tiene asignado un % o no
                porcen_IRPF = rs.Fields("PorIRPF").Value

                ' A zero PorIRPF falls back to 15 %.
                If porcen_IRPF = 0 Then
                    porcen_IRPF = 15
                End If

                ' Example: PrecioColab 200 with PorIRPF 0 gives 200 * 15 / 100 = 30, added both to
                ' the total and to that month's bucket.
                ImporteIrpf = (rs.Fields("PrecioColab").Value * porcen_IRPF) / 100

                datos_Facturacion_FAC(cIdColab, idTipoProd).ImporteIRPF = datos_Facturacion_FAC(cIdColab, idTipoProd).ImporteIRPF + ImporteIrpf
                datos_Facturacion_FAC(cIdColab, idTipoProd).ImporteIRPF_Mes(Mes) = datos_Facturacion_FAC(cIdColab, idTipoProd).ImporteIRPF_Mes(Mes) + ImporteIrpf

                PagarKm = True
            End If

            If rs.Fields("ImporteKm").Value > 0 And rs.Fields("chkPagarKm").Value = 1 Then
                ' When this slot already holds mileage, the row's kilometres are added only if no
                ' matching type 1 row in state 7 exists for the same collaborator and date; with
                ' no mileage yet, the amount is added directly.
                If datos_Facturacion_FAC(cIdColab, idTipoProd).ImporteKms > 0 Then
                    sql = "SELECT * FROM Agencia_Planificacion"
                    sql = sql & " WHERE idTipoProducto= " & Trim$(1)
                    sql = sql & "   AND idColaborador = " & Trim$(rs.Fields("IdColaborador").Value)

                    ' An idCal of -1 switches the match from the numeric competition and calendar
                    ' ids to the escaped nbLoc and nbVis texts.
                    Select Case rs.Fields("idCal").Value
                        Case Is = -1
                            sql = sql & "   AND nbLoc     ='" & Escapar_Texto_Sql(Trim(rs.Fields("nbLoc").Value)) & "'"
                            sql = sql & "   AND nbVis     ='" & Escapar_Texto_Sql(Trim(rs.Fields("nbVis").Value)) & "'"
                        Case Else
                            sql = sql & "   AND idCompe       = " & Trim(rs.Fields("idCompe").Value)
                            sql = sql & "   AND idCal         = " & Trim(rs.Fields("idCal").Value)
                    End Select
                    sql = sql & "   AND Fecha         ='" & Escapar_Texto_Sql(Trim(rs.Fields("Fecha").Value)) & "'"

                    sql = sql & "   AND idEstado        = 7"
                    rsAux = New ADODB.Recordset
                    rsAux.Open(sql, bdMySQL)

                    ' An empty result means no matching type 1 row was found, so the kilometres
                    ' are counted here.
                    If rsAux.EOF Then
                        datos_Facturacion_FAC(cIdColab, idTipoProd).ImporteKms = datos_Facturacion_FAC(cIdColab, idTipoProd).ImporteKms + rs.Fields("ImporteKm").Value
                        datos_Facturacion_FAC(cIdColab, idTipoProd).ImporteKms_Mes(Mes) = datos_Facturacion_FAC(cIdColab, idTipoProd).ImporteKms_Mes(Mes) + rs.Fields("ImporteKm").Value
                        PagarKm = True
                    End If
                    rsAux.Close()
                    rsAux = Nothing
                Else
                    datos_Facturacion_FAC(cIdColab, idTipoProd).ImporteKms = datos_Facturacion_FAC(cIdColab, idTipoProd).ImporteKms + rs.Fields("ImporteKm").Value
                    datos_Facturacion_FAC(cIdColab, idTipoProd).ImporteKms_Mes(Mes) = datos_Facturacion_FAC(cIdColab, idTipoProd).ImporteKms_Mes(Mes) + rs.Fields("ImporteKm").Value
                    PagarKm = True
                End If

            End If

            ' Identity and bank details are copied only when the row added a fee or mileage.
            If PagarKm Then
                datos_Facturacion_GRAL(cIdColab).idColab = datos_Colaborador.idColab
                datos_Facturacion_GRAL(cIdColab).nbColab = datos_Colaborador.nbColab

                datos_Facturacion_GRAL(cIdColab).Cuenta = datos_Colaborador.Cuenta
                datos_Facturacion_GRAL(cIdColab).IBAN = datos_Colaborador.IBAN
                datos_Facturacion_GRAL(cIdColab).BIC_SWIFT = datos_Colaborador.BIC_SWIFT

                datos_Facturacion_GRAL(cIdColab).Nombre = datos_Colaborador.Nombre
                datos_Facturacion_GRAL(cIdColab).Apellido1 = datos_Colaborador.Apellido1
                datos_Facturacion_GRAL(cIdColab).Apellido2 = datos_Colaborador.Apellido2
                datos_Facturacion_GRAL(cIdColab).Direccion = datos_Colaborador.Direccion
                datos_Facturacion_GRAL(cIdColab).Localidad = datos_Colaborador.Localidad
                datos_Facturacion_GRAL(cIdColab).Provincia = datos_Colaborador.Provincia
                datos_Facturacion_GRAL(cIdColab).CP = datos_Colaborador.CP
                datos_Facturacion_GRAL(cIdColab).NIF = datos_Colaborador.NIF
            End If

            rs.MoveNext()

        Loop

        rs.Close()
        rs = Nothing

    End Sub
    ''' <summary>
    ''' Pays type 1 rows to idColaboradorPago rather than idColaborador, checking each row against a
    ''' reference price from Buscar_Precio_Colaborador and paying at most one row per run of rows
    ''' sharing payer, Fecha, idCompe and idCal.
    ''' </summary>
    Sub Facturacion_Colaboradores_Resumen_Cronicas_2013()
        Dim PagarKm As Boolean
        Dim SiPago As Boolean
        Dim Mes As Short
        Dim ImporteIrpf As Decimal
        Dim idTipoProd As Short
        Dim ImporteKm As Decimal

        Dim rs As ADODB.Recordset
        Dim rsAux As ADODB.Recordset

        Dim PrecioColab As Decimal
        Dim vCompe As Integer
        Dim vCal As Integer
        Dim vCol As Integer
        Dim vColPago As Integer
        Dim wFecha As String

        Dim Primera As Boolean
        Dim flag As Boolean

        Dim Comp As Integer
        Dim Cal As Integer
        Dim Col As Integer

        Dim i As Integer
        Dim cIdColab As Integer
        Dim Aux(5) As String


        ' DISTINCT collapses rows identical in all selected columns before the run detection
        ' below.
        sql = " SELECT DISTINCT idColaborador"
        sql = sql & "         , idColaboradorPago"
        sql = sql & "         , Fecha"
        sql = sql & "         , idCompe"
        sql = sql & "         , idCal"
        sql = sql & "         , idTipoProducto"
        sql = sql & "         , chkPagar"
        sql = sql & "         , PrecioColab"
        sql = sql & "         , FechaPago"
        sql = sql & "         , ImporteKm"
        sql = sql & "         , chkPagarKm"
        sql = sql & " FROM Agencia_Planificacion"

        Aux(0) = sql
        Aux(1) = " WHERE FechaPago BETWEEN '"
        Aux(2) = Escapar_Texto_Sql(Mid$(sDesdeFAC, 1, 6))
        Aux(3) = "' AND '"
        Aux(4) = Escapar_Texto_Sql(Mid$(sHastaFAC, 1, 6))
        Aux(5) = "'"
        sql = Aux(0) & Aux(1) & Aux(2) & Aux(3) & Aux(4) & Aux(5)

        sql = sql & "   AND idTipoProducto IN(" & Trim$(1) & ")"

        sql = sql & "   AND idEstado = 7"
        ' This ordering places rows of the same payer, date, competition and calendar next to each
        ' other, which the run detection relies on.
        sql = sql & " ORDER BY idColaboradorPago, Fecha, idCompe, idCal"

        rs = New ADODB.Recordset
        rs.Open(sql, bdMySQL)


        vColPago = 0
        Comp = 0
        Cal = 0
        wFecha = ""

        Do While Not rs.EOF

            ' A new payer or date zeroes Comp and Cal and opens a new run; the zeroing makes the
            ' pair check below fetch a fresh price unless the row's idCompe and idCal are both 0.
            If vColPago <> rs.Fields("idColaboradorPago").Value Then
                wFecha = ""
                Comp = 0
                Cal = 0
                Primera = True
            End If

            If wFecha <> rs.Fields("Fecha").Value Then
                Comp = 0
                Cal = 0
                Primera = True
            End If

            ' Example: two rows for payer 10, same date, idCompe 3, idCal 4. The first looks up
            ' the price and, if chkPagar is 1 and its PrecioColab equals that price, is paid and
            ' clears Primera. The second skips the lookup and, with Primera False, is not paid.
            If Not (Comp = rs.Fields("idCompe").Value And Cal = rs.Fields("idCal").Value) Then
                PrecioColab = Buscar_Precio_Colaborador(rs.Fields("idColaborador").Value, rs.Fields("Fecha").Value, rs.Fields("idCompe").Value, rs.Fields("idCal").Value, rs.Fields("idTipoProducto").Value)
                Primera = True
            End If

            If rs.Fields("idColaborador").Value = 1594 Then
                i = 0
            End If

            SiPago = False
            ' A row whose stored PrecioColab differs from the looked-up price is not paid and
            ' leaves Primera True, so a later matching row in the same run can still be paid.
            If rs.Fields("chkPagar").Value = 1 AndAlso rs.Fields("PrecioColab").Value = PrecioColab Then
                If Primera Then
                    SiPago = True
                    Primera = False
                End If
            End If

            ' Loads the paying collaborator; totals and details below go to that id. Name and
            ' address are copied for every row, paid or not.
            Sacar_Colaborador(rs.Fields("idColaboradorPago").Value, True)

            cIdColab = datos_Colaborador.idColab
            datos_Facturacion_GRAL(cIdColab).idColab = datos_Colaborador.idColab
            datos_Facturacion_GRAL(cIdColab).nbColab = datos_Colaborador.nbColab
            datos_Facturacion_GRAL(cIdColab).Nombre = datos_Colaborador.Nombre
            datos_Facturacion_GRAL(cIdColab).Apellido1 = datos_Colaborador.Apellido1
            datos_Facturacion_GRAL(cIdColab).Apellido2 = datos_Colaborador.Apellido2
            datos_Facturacion_GRAL(cIdColab).Direccion = datos_Colaborador.Direccion
            datos_Facturacion_GRAL(cIdColab).Localidad = datos_Colaborador.Localidad
            datos_Facturacion_GRAL(cIdColab).Provincia = datos_Colaborador.Provincia
            datos_Facturacion_GRAL(cIdColab).CP = datos_Colaborador.CP
            datos_Facturacion_GRAL(cIdColab).NIF = datos_Colaborador.NIF


            Mes = Sacar_Indice_Array_Facturacion_Meses(rs.Fields("FechaPago").Value)

            If rs.Fields("chkPagar").Value = 1 Then

                If Not (SiPago = False) Then


                    ' Mileage counts only together with a paid row, so only the paid row's
                    ' kilometres are added for a run.
                    If rs.Fields("ImporteKm").Value > 0 And rs.Fields("chkPagarKm").Value = 1 Then
                        datos_Facturacion_FAC_2013(cIdColab).ImporteKms = datos_Facturacion_FAC_2013(cIdColab).ImporteKms + rs.Fields("ImporteKm").Value
                        datos_Facturacion_FAC_2013(cIdColab).ImporteKms_Mes(Mes) = datos_Facturacion_FAC_2013(cIdColab).ImporteKms_Mes(Mes) + rs.Fields("ImporteKm").Value
                    End If


                    datos_Facturacion_FAC_2013(cIdColab).ImporteColab = datos_Facturacion_FAC_2013(cIdColab).ImporteColab + rs.Fields("PrecioColab").Value
                    datos_Facturacion_FAC_2013(cIdColab).ImporteColab_Mes(Mes) = datos_Facturacion_FAC_2013(cIdColab).ImporteColab_Mes(Mes) + rs.Fields("PrecioColab").Value

                    datos_Facturacion_GRAL(cIdColab).Cuenta = datos_Colaborador.Cuenta
                    datos_Facturacion_GRAL(cIdColab).IBAN = datos_Colaborador.IBAN
                    datos_Facturacion_GRAL(cIdColab).BIC_SWIFT = datos_Colaborador.BIC_SWIFT
                End If
            Else
                ' A later paid row of the same payer replaces this marker with the real account
                ' above, and a later unpaid row sets it again, so the last row read decides the
                ' value.
                datos_Facturacion_GRAL(cIdColab).Cuenta = "NO PAGAR"
            End If

            ' Keys are saved after processing so the next row can tell whether it starts a new
            ' run.
            vColPago = rs.Fields("idColaboradorPago").Value
            Comp = rs.Fields("idCompe").Value
            Cal = rs.Fields("idCal").Value
            wFecha = rs.Fields("Fecha").Value

            rs.MoveNext()
        Loop

        rs.Close()
        rs = Nothing

    End Sub

    ''' <summary>
    ''' Doubles backslashes and single quotes so the text can sit inside a single-quoted MySQL
    ''' literal: O'Neil\x becomes O''Neil\\x.
    ''' </summary>
    Private Function Escapar_Texto_Sql(ByVal valor As String) As String
        Return Replace(Replace(valor, "\", "\\"), "'", "''")
    End Function

End Class
