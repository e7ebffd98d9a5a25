Imports OE_CARRUSEL_TENIS_MYSQL

''' <summary>
''' What the tests share: the tennis carousel opened once as the menu starts it (level 99), the rows of db/028 put
''' back before each test, clicks on the grids and the answers to the message boxes.
''' C:\Drasara\X is /Drasara/X (the winpaths shim run.sh preloads); the form is never closed.
''' </summary>
Friend Module Entorno
    Friend Const BASE_DATOS As String = "rallalin_allsports"

    Friend Function Principal() As frmCarrusel_TENIS
        Dim frm = OE_CARRUSEL_TENIS_MYSQL.My.MyProject.Forms.frmCarrusel_TENIS
        If Not frm.Visible Then
            Environment.CurrentDirectory = IO.Path.Combine(Raiz, "out", "Pgm")
            AddHandler frm.Load, Sub() LineaComandos = "SERVIDOR=c:&MODOTRABAJO=2&IDUSER=1&NIVELUSER=99"
            frm.Show()
            Esperar()
        End If
        Return frm
    End Function

    Friend Function Crr() As frmCarrusel_TENIS_CRR
        Return OE_CARRUSEL_TENIS_MYSQL.My.MyProject.Forms.frmCarrusel_TENIS_CRR
    End Function

    Friend Function Dto() As frmCarrusel_TENIS_DTO
        Return OE_CARRUSEL_TENIS_MYSQL.My.MyProject.Forms.frmCarrusel_TENIS_DTO
    End Function

    Friend Function Seg() As frmCarrusel_TENIS_SEG
        Return OE_CARRUSEL_TENIS_MYSQL.My.MyProject.Forms.frmCarrusel_TENIS_SEG
    End Function

    ''' <summary>Puts back the rows of db/028, empties the chosen matches and shows today's competitions again.</summary>
    Friend Function Recargar() As frmCarrusel_TENIS
        Dim frm = Principal()
        Sql("DELETE FROM Calendario WHERE idCompe IN (28001, 28002, 28003)")
        Cargar_Sql("db", "028_OECARRUSELTENISMYSQL.sql")
        sFechaCarrusel = Format(Today, "yyyyMMdd")
        If Crr().chkCompe.Checked Then Crr().chkCompe.Checked = False
        Crr().dgvDoc.Rows.Clear()
        Crr().Comenzar_Carrusel()
        If Dto().chkGS.Checked Then Dto().chkGS.Checked = False
        Dto().TENIS_Sacar_Partidos_Directo()
        Seg().Comenzar_Seguimiento()
        Clic(frm.dgvTrans, Fila(frm.dgvTrans, "Maquina", UCase(Environment.MachineName)))
        frm.Reorganizar_Formularios(Crr(), "btnCarrusel")
        Return frm
    End Function

    ''' <summary>Lists the matches of competition iCom, ticks only those whose players start with the names given and adds them.</summary>
    Friend Sub Elegir_Partidos(iCom As Integer, ParamArray nombres() As String)
        Dim crr = Entorno.Crr()
        If crr.chkPartidos.Checked Then crr.chkPartidos.Checked = False
        Clic(crr.dgvCom, Fila(crr.dgvCom, 0, Format(iCom, "00000")))
        For i = 0 To crr.dgvCal.RowCount - 1
            Dim marcar = nombres.Any(Function(n) CStr(crr.dgvCal.Item(2, i).Value).StartsWith(n))
            If CBool(crr.dgvCal.Item(0, i).Value) <> marcar Then Clic(crr.dgvCal, i, 0, True)
        Next
        crr.btnAñadir.PerformClick()
    End Sub

    ''' <summary>Chooses the matches and starts the live grid (Comenzar carrusel).</summary>
    Friend Function Directo(iCom As Integer, ParamArray nombres() As String) As frmCarrusel_TENIS_DTO
        Elegir_Partidos(iCom, nombres)
        Crr().btnCarrusel.PerformClick()
        Return Dto()
    End Function

    ''' <summary>Sets the state combo of the match's first row to state iEst ("description ... |NNN").</summary>
    Friend Sub Estado(dgv As DataGridView, fila As Integer, iEst As Integer)
        Dim celda = DirectCast(dgv.Item(0, fila), DataGridViewComboBoxCell)
        dgv.Item(0, fila).Value = celda.Items.Cast(Of String).First(Function(s) s.EndsWith("|" & Format(iEst, "000")))
    End Sub

    ''' <summary>Writes the values into the row, from column 3 (total) on; Nothing leaves a cell as it is.</summary>
    Friend Sub Poner(dgv As DataGridView, fila As Integer, ParamArray valores() As String)
        For i = 0 To valores.Length - 1
            If valores(i) IsNot Nothing Then dgv.Item(3 + i, fila).Value = valores(i)
        Next
    End Sub

    Friend Sub Esperar()
        For i = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
    End Sub

    ''' <summary>Runs accion; each message box it opens is answered and its texts are given back.</summary>
    Friend Function Responder(accion As Action) As String
        Return String.Join(" | ", Contestar(accion, DialogResult.OK))
    End Function

    ''' <summary>A click on a cell, as the user gives it (CellClick, or CellContentClick for a check box).</summary>
    Friend Sub Clic(dgv As DataGridView, fila As Integer, Optional columna As Integer = 0, Optional contenido As Boolean = False)
        GetType(DataGridView).GetMethod(If(contenido, "OnCellContentClick", "OnCellClick"), Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(dgv, {New DataGridViewCellEventArgs(columna, fila)})
    End Sub

    Friend Function Fila(dgv As DataGridView, columna As Object, valor As String) As Integer
        For i = 0 To dgv.RowCount - 1
            If CStr(dgv.Item(columna, i).Value).StartsWith(valor) Then Return i
        Next
        Return -1
    End Function

    Friend Function Columna(dgv As DataGridView, col As Integer) As String()
        Return Enumerable.Range(0, dgv.RowCount).Select(Function(i) CStr(dgv.Item(col, i).Value)).ToArray()
    End Function
End Module
