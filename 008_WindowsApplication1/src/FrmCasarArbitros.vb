''' <summary>
''' A form that links local coaches and presidents to coach records in a second database by writing
''' the matched coach_id into idEntrenadorElvitra or idPresidenteElvitra. Load opens
''' bdSoccerAnalysis, which the Team_Coach and Coach lookups run against, while the Equipos,
''' Entrenadores and Presidentes queries and all updates go through bdMySQL. Btn1 runs
''' CasarPresidentesEntrenadores, which walks the candidate teams and links each team's coach and
''' president when the names agree or the user answers Yes. A closing message reports how many links
''' were written.
''' </summary>
Public Class FrmCasarArbitros
    Dim bActivated As Boolean

    Private Sub FrmCasarArbitros_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        Me.Text = "Casar arbitros"
        bActivated = False

        ' Both bdS and bdSoccerAnalysis are assigned on every load, so each opening of the form
        ' opens the database again.
        bdS = New ADOconnection
        bdSoccerAnalysis = bdS.OpenDatabase(DiscoBase, "", "socceranalysis", 6)

    End Sub
    Private Sub FrmCasarArbitros_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If bActivated = False Then
            bActivated = True
        End If
    End Sub
    Private Sub Btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn1.Click
        CasarPresidentesEntrenadores()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
#Region "Casar Presidentes - Entrenadores"
    ''' <summary>
    ''' True when some Arbitros row already holds this idArbitroElvitra. The id is put into the SQL
    ''' unquoted, so it must be numeric text.
    ''' </summary>
    Function EldeElviTraCasado(ByVal idArbitroElvitra) As Boolean

        EldeElviTraCasado = False
        Dim rc As ADODB.Recordset
        Dim mySQL As String

        mySQL = "SELECT idArbitroElvitra FROM Arbitros WHERE idArbitroElvitra = " & Trim(idArbitroElvitra)
        rc = New ADODB.Recordset
        rc.Open(mySQL, bdMySQL)

        ' Right after Open, EOF is True only when no row matched, so any matching row, duplicates
        ' included, gives True.
        If rc.EOF Then
            EldeElviTraCasado = False
        Else
            EldeElviTraCasado = True
        End If
        rc.Close()
        rc = Nothing
    End Function
    Sub CasarPresidentesEntrenadores()

        Dim rc As ADODB.Recordset
        Dim rcElvitra As ADODB.Recordset = Nothing
        Dim rw As ADODB.Recordset = Nothing
        Dim mySQL As String
        Dim msg As String
        Dim nbGarbeto As String
        Dim nbElvitra As String
        Dim iResp As MsgBoxResult
        Dim iCasados As Integer

        iCasados = 0

        ' Comma joins with WHERE conditions drop any team whose coach or president row is missing,
        ' as well as teams with idEntrenador 0.
        mySQL = "SELECT EQU.idEquipoElvitra, EQU.IdEquipo, EQU.idEntrenador, EQU.idPresidente, ENT.ncEntrenador, ENT.idEntrenadorElvitra, PRE.nbPresidente FROM Equipos EQU, Entrenadores ENT, Presidentes PRE"
        mySQL += " WHERE EQU.idDeporte = 1"
        mySQL += " AND EQU.idEntrenador = ENT.idEntrenador"
        mySQL += " AND EQU.idEntrenador <> 0"
        ' Only teams whose coach or president has a negative id (not linked) are taken. Once a coach
        ' is linked he is not offered again; the president of a team taken is checked every run.
        mySQL += " AND (ENT.idEntrenadorElvitra < 0 OR PRE.idPresidenteElvitra < 0)"
        mySQL += " AND EQU.idPresidente = PRE.idPresidente"

        rc = New ADODB.Recordset
        rc.Open(mySQL, bdMySQL)

        Try
        While rc.EOF = False

            ' Entrenador
            mySQL = "SELECT TCO.team_id, TCO.coach_id, COA.id,  COA.coach_first_name, COA.coach_middle_name, COA.coach_last_name FROM Team_Coach TCO, Coach COA"
            ' The team's idEquipoElvitra is the key into Team_Coach. Only rows with type_id 1 and
            ' exactly the leave_date literal below are taken as the coach.
            mySQL = mySQL & " WHERE TCO.team_id = " & Trim(rc.Fields("idEquipoElvitra").Value)
            mySQL += " AND TCO.type_id = 1"
            mySQL += " AND leave_date = '0000-00-00 00:00:00'"
            mySQL += " AND COA.id = TCO.coach_id"

            rcElvitra = New ADODB.Recordset
            rcElvitra.Open(mySQL, bdSoccerAnalysis)

            ' A team may have been picked only because its president is unlinked, so the coach is
            ' matched only while idEntrenadorElvitra is still negative. If several Team_Coach rows
            ' come back, only the first is used.
            If rcElvitra.EOF = False AndAlso rc.Fields("idEntrenadorElvitra").Value < 0 Then
                nbGarbeto = Trim(rc.Fields("ncEntrenador").Value)
                nbElvitra = ""
                ' First, middle and last names are joined by single spaces, skipping null parts. A
                ' null first name leaves a leading space.
                If Not IsDBNull(rcElvitra.Fields("coach_first_name").Value) Then nbElvitra = nbElvitra & Trim(rcElvitra.Fields("coach_first_name").Value)
                If Not IsDBNull(rcElvitra.Fields("coach_middle_name").Value) Then nbElvitra = nbElvitra & " " & Trim(rcElvitra.Fields("coach_middle_name").Value)
                If Not IsDBNull(rcElvitra.Fields("coach_last_name").Value) Then nbElvitra = nbElvitra & " " & Trim(rcElvitra.Fields("coach_last_name").Value)
                iResp = MsgBoxResult.No
                ' Matching ignores case. Equal names, or a local name contained in the remote one,
                ' link without asking. For example, nbGarbeto "b c" in nbElvitra "A B C D" gives
                ' InStr 3, so Yes. Anything else, including an empty local name, asks the user.
                If UCase(nbGarbeto) = UCase(nbElvitra) Then
                    iResp = MsgBoxResult.Yes
                ElseIf nbGarbeto <> "" AndAlso InStr(UCase(nbElvitra), UCase(nbGarbeto)) <> 0 Then
                    iResp = MsgBoxResult.Yes
                Else
                    iResp = MsgBox("NbGarbeto = " & Trim(nbGarbeto) & ", ---  nbElvitra = " & Trim(nbElvitra) & ". ¿Casar?", MsgBoxStyle.YesNo, "Atención")
                End If
                If iResp = MsgBoxResult.Yes Then
                    ' The row is reopened by id with a dynamic, optimistically locked cursor so
                    ' the new value can be written back through Update.
                    mySQL = "SELECT * FROM Entrenadores WHERE idEntrenador = " & Trim(rc.Fields("idEntrenador").Value)
                    rw = New ADODB.Recordset
                    rw.Open(mySQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    rw.Fields("idEntrenadorElvitra").Value = rcElvitra.Fields("coach_id").Value
                    rw.Update()

                    ' The count rises once per written link, so one team can add two.
                    iCasados = iCasados + 1

                    rw.Close()
                    rw = Nothing
                End If

            End If

            ' rcElvitra is reused for the president query, so it is closed here before being
            ' reassigned.
            rcElvitra.Close()

            ' Presidente
            mySQL = "SELECT TCO.team_id, TCO.coach_id, COA.id,  COA.coach_first_name, COA.coach_middle_name, COA.coach_last_name FROM Team_Coach TCO, Coach COA"
            mySQL = mySQL & " WHERE TCO.team_id = " & Trim(rc.Fields("idEquipoElvitra").Value)
            mySQL += " AND TCO.type_id = 21"
            mySQL += " AND leave_date = '0000-00-00 00:00:00'"
            mySQL += " AND COA.id = TCO.coach_id"

            rcElvitra = New ADODB.Recordset
            rcElvitra.Open(mySQL, bdSoccerAnalysis)

            ' Unlike the coach block, there is no test on idPresidenteElvitra, so an accepted
            ' match writes coach_id even when a link is already held.
            If rcElvitra.EOF = False Then
                nbGarbeto = Trim(rc.Fields("nbPresidente").Value)
                nbElvitra = ""
                If Not IsDBNull(rcElvitra.Fields("coach_first_name").Value) Then nbElvitra = nbElvitra & Trim(rcElvitra.Fields("coach_first_name").Value)
                If Not IsDBNull(rcElvitra.Fields("coach_middle_name").Value) Then nbElvitra = nbElvitra & " " & Trim(rcElvitra.Fields("coach_middle_name").Value)
                If Not IsDBNull(rcElvitra.Fields("coach_last_name").Value) Then nbElvitra = nbElvitra & " " & Trim(rcElvitra.Fields("coach_last_name").Value)
                iResp = MsgBoxResult.No
                If UCase(nbGarbeto) = UCase(nbElvitra) Then
                    iResp = MsgBoxResult.Yes
                ElseIf nbGarbeto <> "" AndAlso InStr(UCase(nbElvitra), UCase(nbGarbeto)) <> 0 Then
                    iResp = MsgBoxResult.Yes
                Else
                    iResp = MsgBox("NbGarbeto = " & Trim(nbGarbeto) & ", ---  nbElvitra = " & Trim(nbElvitra) & ". ¿Casar?", MsgBoxStyle.YesNo, "Atención")
                End If
                If iResp = MsgBoxResult.Yes Then
                    mySQL = "SELECT * FROM Presidentes WHERE idPresidente = " & Trim(rc.Fields("idPresidente").Value)
                    rw = New ADODB.Recordset
                    rw.Open(mySQL, bdMySQL, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    rw.Fields("idPresidenteElvitra").Value = rcElvitra.Fields("coach_id").Value
                    rw.Update()

                    iCasados = iCasados + 1

                    rw.Close()
                    rw = Nothing
                End If

            End If


            rcElvitra.Close()

            rc.MoveNext()

        End While


        rc.Close()
        rc = Nothing
        Finally
            ' On normal exit, rc and rw are Nothing and rcElvitra is closed, so nothing is closed
            ' here. After an exception, whatever is still open is closed, and the exception then
            ' passes on, skipping the count message.
            If rw IsNot Nothing AndAlso rw.State <> ADODB.ObjectStateEnum.adStateClosed Then rw.Close()
            If rcElvitra IsNot Nothing AndAlso rcElvitra.State <> ADODB.ObjectStateEnum.adStateClosed Then rcElvitra.Close()
            If rc IsNot Nothing AndAlso rc.State <> ADODB.ObjectStateEnum.adStateClosed Then rc.Close()
        End Try

        msg = "Fin de proceso, Casados: " & Trim(iCasados)

        MsgBox(msg, MsgBoxStyle.Exclamation, "Atención")

    End Sub
#End Region
End Class
