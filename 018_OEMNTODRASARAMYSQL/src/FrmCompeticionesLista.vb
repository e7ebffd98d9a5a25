' Shows a read-only grid of competitions, each with the name of its linked concept, filled once
' from the MySQL ODBC connection. The load handler only centres the form and sets its caption. The
' query runs from the first Paint, guarded by a flag, so the grid fills after the form is on
' screen and not again on later repaints.
Imports OE_MNTO_DRASARA_MYSQL.Modulos_Connection_String_odbc
Imports System.Data.Odbc

Public Class FrmCompeticionesLista
    ''' <summary>
    ''' Set to True on the first Paint and never reset, so the list is loaded only once in the
    ''' form's lifetime.
    ''' </summary>
    Private bActivate As Boolean

    Private Sub FrmCompeticionesLista_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        CenterToParent()

        Me.Text = "Listado de competiciones cuyos calendario y resultados se importan via SDAPI"

    End Sub

    'INCLUIR ESTA RUTINA EN TODOS LSO FORMULARIOS QUE SE LLAMEN DESDE EL MENU
    Private Sub FrmCompeticionesLista_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint

        If bActivate = False Then

            bActivate = True

            PonerListarCompeticionesOpcResultados(DGV1)

        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Me.Close()

    End Sub

    Sub PonerListarCompeticionesOpcResultados(ByVal dgv As DataGridView)

        Dim ds As New DataSet
        Dim sqlTmp As String = ""

        sqlTmp = "SELECT CON.nbConcepto, COM.idCompe, COM.nbCompe FROM Competiciones COM, Conceptos CON"
        sqlTmp = sqlTmp & " WHERE opcResultados = 5 "
        sqlTmp = sqlTmp & " AND CON.idTipo = 4"
        sqlTmp = sqlTmp & " AND COM.idEstado = 0"
        sqlTmp = sqlTmp & " AND idDeporte = CON.idConcepto"

        sqlTmp = sqlTmp & " ORDER BY nbConcepto, nbCompe"

        odbcAdapter = New OdbcDataAdapter(sqlTmp, Modulos_Connection_String_odbc.odbcMysql)
        Try 'CARGAMOS EL GRID SI NO HA HABIDO NINGUN ERROR
            odbcAdapter.Fill(ds)
            dgv.DataSource = (ds.Tables(0).DefaultView)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        dgv.RowHeadersVisible = False
        dgv.AllowUserToAddRows = False
        dgv.AllowUserToDeleteRows = False
        dgv.AllowUserToOrderColumns = False
        dgv.ReadOnly = True

        ' These names must match the columns selected above. This step runs only after a
        ' successful Fill, because an error exits earlier.
        dgv.Columns("nbConcepto").Width = 190
        dgv.Columns("nbCompe").Width = 300
        dgv.Columns("idCompe").Width = 100


        dgv.ClearSelection()

    End Sub

End Class
