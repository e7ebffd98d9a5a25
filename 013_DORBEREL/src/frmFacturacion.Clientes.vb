' Builds billing summaries from the planning and client tables for the period held in sDesdeFAC
' and sHastaFAC. Collaborator amounts are added into the shared datos_Facturacion_FAC_2013 and
' datos_Facturacion_GRAL arrays, which are indexed by collaborator. Client billing is first staged
' row by row in dgvAUX, then sorted and copied into dgvFac with per-client subtotals and a grand
' total row. Each period query binds its bounds through Abrir_Consulta on bdMySQL, and each one
' rebuilds the shared sql string from scratch. Each client view overwrites the status strip labels
' with its own figures.
Partial Public Class frmFacturacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds the collaborator fee and mileage from each planning row for product types 5, 2 and 6
    ''' into per-collaborator and per-month totals. It also copies the collaborator's header data
    ''' for every collaborator that received any amount.
    ''' </summary>
    Sub Facturacion_Colaboradores_Resumen_Fotos_2013()
        Dim Rst           As ADODB.Recordset

        Dim bVisita       As Boolean
        Dim iColab        As Integer
        Dim iMes          As Short


        sql = "SELECT * FROM Agencia_Planificacion"
        sql = sql & " WHERE FechaPago BETWEEN ? AND ?"
        sql = sql & "   AND idTipoProducto IN(" & Trim$(5) & "," & Trim$(2) & "," & Trim$(6) & ")"
        sql = sql & "   AND chkPagar = 1"
        sql = sql & "   AND idEstado = 7"

        ' FechaPago is compared only against the first six characters of each period bound. The
        ' Resumen query further down uses the full bounds against Fecha instead.
        Rst = Abrir_Consulta(sql, Mid$(sDesdeFAC, 1, 6), Mid$(sHastaFAC, 1, 6))

        Do While Rst.EOF = False

            If Rst.Fields("idColaborador").Value = 1708 Then
                Dim RRR As Integer = 0
            End If

            bVisita = False

            ' datos_Colaborador is read right after this call, so the code relies on the call
            ' loading this row's collaborator into it.
            Call Sacar_Colaborador(Rst.Fields("idColaborador").Value, True)

            iColab = datos_Colaborador.idColab
            ' iMes selects the slot in the per-month arrays that receives this row's amounts.
            iMes = Sacar_Indice_Array_Facturacion_Meses(Rst.Fields("FechaPago").Value)

            If Rst.Fields("chkPagar").Value = 1 Then
                datos_Facturacion_FAC_2013(iColab).ImporteColab += Rst.Fields("PrecioColab").Value
                datos_Facturacion_FAC_2013(iColab).ImporteColab_Mes(iMes) += Rst.Fields("PrecioColab").Value
                bVisita = True
            End If


            ' Mileage is counted only when it is positive and flagged to pay. The first time for a
            ' collaborator, while ImporteKms is still zero, it is added directly in the Else
            ' branch.
            If Rst.Fields("ImporteKm").Value > 0 And Rst.Fields("chkPagarKm").Value = 1 Then
                ' Once the collaborator already has mileage, the code looks for a product type 1
                ' row for the same match and date. The km amount is added only if no such row
                ' exists, so a single trip is not paid twice.
                If datos_Facturacion_FAC_2013(iColab).ImporteKms > 0 Then
                    sql = "SELECT * FROM Agencia_Planificacion"
                    sql = sql & " WHERE idTipoProducto= " & Trim$(1)
                    sql = sql & "   AND idColaborador = " & Trim$(Rst.Fields("IdColaborador").Value)

                    ' An idCal of -1 identifies the match by its text names, with backslashes and
                    ' quotes escaped for the literal. Any other value identifies it by idCompe and
                    ' idCal.
                    Select Case Rst.Fields("idCal").Value
                        Case -1
                            sql = sql & "   AND nbLoc     ='" & Replace(Replace(Trim$(Rst.Fields("nbLoc").Value), "\", "\\"), "'", "''") & "'"
                            sql = sql & "   AND nbVis     ='" & Replace(Replace(Trim$(Rst.Fields("nbVis").Value), "\", "\\"), "'", "''") & "'"
                        Case Else
                            sql = sql & "   AND idCompe       = " & Trim$(Rst.Fields("idCompe").Value)
                            sql = sql & "   AND idCal         = " & Trim$(Rst.Fields("idCal").Value)
                    End Select

                    sql = sql & "   AND Fecha         ='" & Trim$(Rst.Fields("Fecha").Value) & "'"
                    sql = sql & "   AND idEstado        = 7"

                    Dim Rst_KM  As New ADODB.Recordset
                    Rst_KM.Open(sql, bdMySQL)

                    If Rst_KM.EOF = True Then
                        datos_Facturacion_FAC_2013(iColab).ImporteKms += Rst.Fields("ImporteKm").Value
                        datos_Facturacion_FAC_2013(iColab).ImporteKms_Mes(iMes) += Rst.Fields("ImporteKm").Value
                        bVisita = True
                    End If

                    Rst_KM.Close()
                    Rst_KM = Nothing

                Else
                    datos_Facturacion_FAC_2013(iColab).ImporteKms += Rst.Fields("ImporteKm").Value
                    datos_Facturacion_FAC_2013(iColab).ImporteKms_Mes(iMes) += Rst.Fields("ImporteKm").Value
                    bVisita = True
                End If
            End If


            ' bVisita records whether any amount was added for this row. The collaborator's name,
            ' bank and address data are copied only in that case.
            If bVisita = True Then
                datos_Facturacion_GRAL(iColab).idColab = datos_Colaborador.idColab
                datos_Facturacion_GRAL(iColab).nbColab = datos_Colaborador.nbColab
                datos_Facturacion_GRAL(iColab).Cuenta = datos_Colaborador.Cuenta
                datos_Facturacion_GRAL(iColab).IBAN = datos_Colaborador.IBAN
                datos_Facturacion_GRAL(iColab).BIC_SWIFT = datos_Colaborador.BIC_SWIFT

                datos_Facturacion_GRAL(iColab).Nombre = datos_Colaborador.Nombre
                datos_Facturacion_GRAL(iColab).Apellido1 = datos_Colaborador.Apellido1
                datos_Facturacion_GRAL(iColab).Apellido2 = datos_Colaborador.Apellido2
                datos_Facturacion_GRAL(iColab).Direccion = datos_Colaborador.Direccion
                datos_Facturacion_GRAL(iColab).Localidad = datos_Colaborador.Localidad
                datos_Facturacion_GRAL(iColab).Provincia = datos_Colaborador.Provincia
                datos_Facturacion_GRAL(iColab).CP = datos_Colaborador.CP
                datos_Facturacion_GRAL(iColab).NIF = datos_Colaborador.NIF

            End If

            Rst.MoveNext()
        Loop

        Rst.Close()
        Rst = Nothing

    End Sub

    ''' <summary>
    ''' Runs sConsulta with each value bound in order to its positional ? placeholder as a text
    ''' input parameter. It returns the open recordset, and the caller must close it.
    ''' </summary>
    Private Function Abrir_Consulta(ByVal sConsulta As String, ByVal ParamArray aValores() As String) As ADODB.Recordset
        Dim Cmd As New ADODB.Command
        Cmd.ActiveConnection = bdMySQL
        Cmd.CommandText = sConsulta
        Cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        For Each sValor As String In aValores
            ' The declared size is at least 1, so an empty value still gets a valid parameter
            ' size.
            Cmd.Parameters.Append(Cmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sValor)), sValor))
        Next
        Return Cmd.Execute()
    End Function

    Sub Facturacion_Colaboradores_Desglose()

    End Sub


    Sub Facturacion_Colaboradores_Comprobar_Errores()

    End Sub

    ''' <summary>
    ''' Lists fixed-price clients and the billable planning rows for the period, grouped by client
    ''' with subtotals, and puts the grand total in the first row of dgvFac.
    ''' </summary>
    Sub Facturacion_Clientes_Resumen()

        ' This blank first row keeps no client id, so it opens no subtotal. It becomes the TOTAL
        ' row written at the end: it is taken out for the sort and put back first (Mono sorts
        ' empty cells last).
        dgvAUX.Rows.Add()

        sql = "SELECT * FROM Agencia_Clientes"
        sql = sql & " WHERE PrecioFijo > 0"

        Dim Rst As New ADODB.Recordset
        Rst.Open(sql, bdMySQL)

        Do While Rst.EOF = False
            ' Each fixed-price client gets one row dated to the first of the From month. Column 15
            ' is set to "1", so the row always counts toward the totals.
            dgvAUX.Rows.Add()

            dgvAUX.Item(0, dgvAUX.RowCount - 1).Value = Trim$(Rst.Fields("nbCliente").Value)
            dgvAUX.Item(1, dgvAUX.RowCount - 1).Value = "01-" & txt_FechaDesde.Text
            dgvAUX.Item(3, dgvAUX.RowCount - 1).Value = "Crónicas Deportivas del Mes"
            dgvAUX.Item(4, dgvAUX.RowCount - 1).Value = String.Format("{0:0.00}", Rst.Fields("PrecioFijo").Value)
            dgvAUX.Item(5, dgvAUX.RowCount - 1).Value = ""

            ' Column 14 holds the client id, which the grouping loop below uses to detect a change
            ' of client.
            dgvAUX.Item(14, dgvAUX.RowCount - 1).Value = Trim$(Rst.Fields("idCliente").Value)
            dgvAUX.Item(15, dgvAUX.RowCount - 1).Value = "1"

            ' Column 50 is the sort key. A fixed row keys on the bare client name and a planning
            ' row keys on the name plus "_" and its date. After sorting, each client's fixed row
            ' lands before its dated rows, because a prefix sorts first.
            dgvAUX.Item(50, dgvAUX.RowCount - 1).Value = Trim$(Rst.Fields("nbCliente").Value)

            Rst.MoveNext()
        Loop

        Rst.Close()
        Rst = Nothing

        Dim Rst_FIJOS As ADODB.Recordset
        sql = "SELECT PLA.* "
        sql = sql & ", IFNULL(nbCliente,'CLIENTE NO EXISTE') as nbCliente"
        sql = sql & ", IFNULL(nbProducto,'PRODUCTO NO EXISTE') as nbProducto"
        sql = sql & ", IFNULL(ncProducto,'PRODUCTO NO EXISTE') as ncProducto"
        sql = sql & " FROM Agencia_Planificacion PLA"
        sql = sql & " LEFT OUTER JOIN Agencia_Clientes  CLI ON CLI.idCliente = PLA.idCliente"
        sql = sql & " LEFT OUTER JOIN Agencia_Productos PRO ON PRO.siglasProducto = PLA.siglasProducto"

        sql = sql & " WHERE Fecha BETWEEN ? AND ?"
        sql = sql & "   AND PLA.idEstado = 7"
        sql = sql & "   AND PLA.PrecioCli > 0"

        sql = sql & " ORDER BY nbCliente, Fecha, SiglasProducto"

        Rst_FIJOS = Abrir_Consulta(sql, sDesdeFAC, sHastaFAC)

        Do While Rst_FIJOS.EOF = False
            dgvAUX.Rows.Add()

            dgvAUX.Item(0, dgvAUX.RowCount - 1).Value = Trim$(Rst_FIJOS.Fields("nbCliente").Value)
            dgvAUX.Item(1, dgvAUX.RowCount - 1).Value = Formatear_Fechas(Rst_FIJOS.Fields("Fecha").Value, "AMD", "D-M-A")

            dgvAUX.Item(2, dgvAUX.RowCount - 1).Value = Trim$(Rst_FIJOS.Fields("nbLoc").Value) & " - " & Trim$(Rst_FIJOS.Fields("nbVis").Value)

            dgvAUX.Item(3, dgvAUX.RowCount - 1).Value = Trim$(Rst_FIJOS.Fields("nbProducto").Value)
            dgvAUX.Item(4, dgvAUX.RowCount - 1).Value = String.Format("{0:0.00}", Rst_FIJOS.Fields("PrecioCli").Value)

            ' Rows not flagged chkCobrar = 1 still show their price, but the " (NO)" suffix keeps
            ' them out of both totals below.
            If Rst_FIJOS.Fields("chkCobrar").Value <> 1 Then
                dgvAUX.Item(4, dgvAUX.RowCount - 1).Value = dgvAUX.Item(4, dgvAUX.RowCount - 1).Value + " (NO)"
            End If
            dgvAUX.Item(5, dgvAUX.RowCount - 1).Value = Trim$(Rst_FIJOS.Fields("ncProducto").Value)

            dgvAUX.Item(14, dgvAUX.RowCount - 1).Value = Trim$(Rst_FIJOS.Fields("idCliente").Value)
            dgvAUX.Item(15, dgvAUX.RowCount - 1).Value = Trim$(Rst_FIJOS.Fields("chkCobrar").Value)

            ' For example, client "ABC" with Fecha x gives the key "ABC_x", which sorts after the
            ' fixed row keyed "ABC".
            dgvAUX.Item(50, dgvAUX.RowCount - 1).Value = Trim$(Rst_FIJOS.Fields("nbCliente").Value) + "_" + Rst_FIJOS.Fields("Fecha").Value

            Rst_FIJOS.MoveNext()

        Loop

        Rst_FIJOS.Close()
        Rst_FIJOS = Nothing


        dgvAUX.Rows.RemoveAt(0)
        dgvAUX.Sort(dgvAUX.Columns(50), System.ComponentModel.ListSortDirection.Ascending)
        dgvAUX.Rows.Insert(0, 1)

        ' sCliente_ANT and sFecha_ANT hold the previous row's client id and date. iTotal_Linea is
        ' the grand total and iTotal_Cliente is the running total of the current client.
        Dim sCliente_ANT As String = ""
        Dim sFecha_ANT As String = ""

        Dim iTotal_Linea As Decimal = 0
        Dim iCta_Clientes As Short = 0
        Dim iTotal_Cliente As Decimal = 0


        For i As Short = 0 To dgvAUX.RowCount - 1

            '# CLIENTE
            If Trim$(sCliente_ANT) <> Trim$(dgvAUX.Item(14, i).Value) Then
                iCta_Clientes += 1

                ' A subtotal row for the previous client is written before the first row of a new
                ' client. The blank row 0 and the first client both see an empty previous id, so
                ' no subtotal is written ahead of them.
                If Trim$(sCliente_ANT) <> "" Then
                    dgvFac.Rows.Add()
                    dgvFac.Item(0, dgvFac.RowCount - 1).Value = ""
                    dgvFac.Item(4, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", iTotal_Cliente)
                    dgvFac.Item(4, dgvFac.RowCount - 1).Style.BackColor = Color.SkyBlue
                    dgvFac.Item(4, dgvFac.RowCount - 1).Style.ForeColor = Color.Black

                    dgvFac.Item(4, dgvFac.RowCount - 1).Style.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)

                End If

                iTotal_Cliente = 0
            End If


            dgvFac.Rows.Add()

            'Cargar Valores
            For c As Short = 0 To dgvAUX.ColumnCount - 1
                ' Every dgvAUX column is copied, so dgvFac needs at least as many columns as
                ' dgvAUX, which is written up to index 50.
                dgvFac.Item(c, dgvFac.RowCount - 1).Value = dgvAUX.Item(c, i).Value
            Next

            '# CLIENTE
            If sCliente_ANT = Trim$(dgvAUX.Item(14, i).Value) Then
                dgvFac.Item(0, dgvFac.RowCount - 1).Value = ""

                '# FECHA
                If sFecha_ANT = Trim(dgvAUX.Item(1, i).Value) Then
                    dgvFac.Item(1, dgvFac.RowCount - 1).Value = ""
                End If

            End If

            ' Example: one client with rows of 10.00, "5.00 (NO)" and 20.00 gets a subtotal of
            ' 30.00, and 30.00 is also added to the grand total.
            If InStr(dgvAUX.Item(4, i).Value, "NO") = 0 Then
                iTotal_Linea += Convert.ToDecimal(dgvAUX.Item(4, i).Value)
                iTotal_Cliente += Convert.ToDecimal(dgvAUX.Item(4, i).Value)
            End If


            sCliente_ANT = Trim$(dgvAUX.Item(14, i).Value)
            sFecha_ANT = Trim$(dgvAUX.Item(1, i).Value)
        Next



        ' The loop writes a subtotal only when the client changes, so the last client's subtotal
        ' is written here.
        dgvFac.Rows.Add()
        dgvFac.Item(0, dgvFac.RowCount - 1).Value = ""
        dgvFac.Item(4, dgvFac.RowCount - 1).Value = String.Format("{0:0.00}", iTotal_Cliente)
        dgvFac.Item(4, dgvFac.RowCount - 1).Style.BackColor = Color.SkyBlue

        dgvFac.Item(4, dgvFac.RowCount - 1).Style.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)

        dgvFac.ClearSelection()

        StatusStrip_BASE.Text = "Total: " & String.Format("{0:0.00}", iTotal_Linea)

        ' The IRPF label is reused to show the number of client groups counted in the loop.
        StatusStrip_IRPF.Text = "Clientes: " & Trim$(iCta_Clientes)
        StatusStrip_GASTOS.Text = ""
        StatusStrip_PAGAR.Text = ""
        StatusStrip_COL.Text = ""
        StatusStrip_NO.Text = ""


        ' The blank staging row becomes row 0 of dgvFac only when dgvFac was empty at the start.
        dgvFac.Item(0, 0).Value = "TOTAL"
        dgvFac.Item(4, 0).Value = String.Format("{0:0.00}", iTotal_Linea)

        For c As Short = 0 To 4
            dgvFac.Item(c, 0).Style.BackColor = Color.CornflowerBlue

            dgvFac.Item(c, 0).Style.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        Next

    End Sub


    ''' <summary>
    ''' Counts the planning rows in the period for each client and product and lists them in dgvFac.
    ''' A product's short name ncProducto is used when it is non-empty, otherwise its full name.
    ''' Column 15 is marked "*".
    ''' </summary>
    Public Sub Facturacion_Clientes_Productos()

        Dim Rst As ADODB.Recordset


        sql = "SELECT PLA.idCliente as idCliente"
        sql = sql & ", IFNULL(nbCliente,'CLIENTE NO EXISTE') as nbCliente"
        sql = sql & ", CASE IFNULL(ncProducto,'')"
        sql = sql & "    WHEN '' THEN IFNULL(nbProducto,'PRODUCTO NO EXISTE')"
        sql = sql & "    ELSE         ncProducto"
        sql = sql & "  END as nbProducto "
        sql = sql & ", Count(*) as Total"
        sql = sql & " FROM Agencia_Planificacion PLA"
        sql = sql & " LEFT OUTER JOIN Agencia_Clientes  CLI ON CLI.idCliente = PLA.idCliente"
        sql = sql & " LEFT OUTER JOIN Agencia_Productos PRO ON PRO.siglasProducto = PLA.siglasProducto"

        sql = sql & " WHERE Fecha BETWEEN ? AND ?"
        sql = sql & "   AND PLA.idEstado = 7"
        ' GROUP BY and ORDER BY use column positions, so reordering the SELECT list changes how
        ' rows are grouped and sorted.
        sql = sql & " GROUP BY 1, 2, 3"
        sql = sql & " ORDER BY 2, 3"

        Rst = Abrir_Consulta(sql, sDesdeFAC, sHastaFAC)

        Dim nbCliente_ANT As String

        nbCliente_ANT = ""
        Do While Rst.EOF = False

            dgvFac.Rows.Add()

            ' Rows arrive ordered by client name, so only the first row of each client shows the
            ' name.
            If nbCliente_ANT <> (Trim$(Rst.Fields("nbCliente").Value)) Then
                dgvFac.Item(0, dgvFac.RowCount - 1).Value = Trim$(Rst.Fields("nbCliente").Value)
            End If

            dgvFac.Item(3, dgvFac.RowCount - 1).Value = Trim$(Rst.Fields("nbProducto").Value)
            dgvFac.Item(4, dgvFac.RowCount - 1).Value = Trim$(Rst.Fields("Total").Value)

            dgvFac.Item(15, dgvFac.RowCount - 1).Value = "*"


            nbCliente_ANT = Trim$(Rst.Fields("nbCliente").Value)

            Rst.MoveNext()
        Loop

        Rst.Close()
        Rst = Nothing

        StatusStrip_BASE.Text = ""
        StatusStrip_IRPF.Text = ""
        StatusStrip_GASTOS.Text = ""
        StatusStrip_PAGAR.Text = ""
        StatusStrip_COL.Text = ""
        StatusStrip_NO.Text = ""

    End Sub


End Class
