' Keeps the in-memory dataset and the remote calendar in step with the live match state held in
' globals, and drives the end-of-match flow. EnviarPartido calls GuardarEstado first, so
' DsBaseDatos holds the current state before the copy, save and XML steps run. GrabarTipoPartido,
' GrabarTipoNarracion and GetTipoNarracion read or write single fields of the first DatosGenerales
' row. ActualizarCarruselEnLaBase pushes the state, minute and score to the remote Calendario
' table over ODBC. FormatearMensaje fills numbered placeholders in message texts.
Option Strict Off
Option Explicit On
#Region "Imports"
Imports System.Net.Mail
Imports System.Runtime.CompilerServices
#End Region
Module Mdl_FuncionesFlow
    ''' <summary>
    ''' Returns 1 or -1 from the XML conversion and -2 when online transmission is off. It returns
    ''' 0, the default, when already transmitting or when GarbetoFormat is not 1. The three save
    ''' steps run in every case.
    ''' </summary>
    Public Function EnviarPartido() As Integer
        ' Guarda el estado de las variables en el DS de Base
        GuardarEstado()
        ' Copiamos el dataset del partido para luego Serializarlo
        SalvarCopiaPartido()
        ' Generamos las Querys del Partido para salvar en la Base
        SalvaPartidoEnLaBase()

        ' Generamos el Documento del Partido a final de partido
        If bTransmisionOnLine Then
            If Not bTransmitiendo Then
                Select Case GarbetoFormat
                    Case 1
                        If ConvertirPartidoBasketXml() Then
                            EnviarPartido = 1
                        Else
                            EnviarPartido = -1
                        End If
                End Select
            Else
                ' Estamos transmitiendo
            End If
        Else
            EnviarPartido = -2
        End If

    End Function
    Public Sub GuardarEstado()
        Dim sqltmp As String
        Dim DTDatosGenerales As DataTable
        Dim dr As DataRow()

        DTDatosGenerales = DsBaseDatos.Tables("DatosGenerales")
        sqltmp = "IDPAR > 0"
        dr = DTDatosGenerales.Select(sqltmp)
        If dr.Count > 0 Then
            dr(0).Item("CodEstadoPartido") = CodEstadoPartido
            dr(0).Item("Parte") = Parte
            ' TParte is split into whole minutes and seconds, e.g. 754 gives minute 12 and second
            ' 34.
            dr(0).Item("MinutoPartido") = TParte \ 60
            dr(0).Item("SegundoPartido") = TParte Mod 60
            dr(0).Item("PL") = sEquipos(0).NPuntos
            dr(0).Item("PV") = sEquipos(1).NPuntos
            dr(0).Item("PLC") = sEquipos(0).NPuntosCuarto
            dr(0).Item("PVC") = sEquipos(1).NPuntosCuarto
            dr(0).Item("D0") = sEquipos(0).Direccion
            dr(0).Item("PENL") = sEquipos(0).nGolesP
            dr(0).Item("PENV") = sEquipos(1).nGolesP
        End If

        'Guardamos los sets
        DTDatosGenerales = DsBaseDatos.Tables("Sets")
        ' Sets are keyed by period number, so each period gets one Sets row: it is created on its
        ' first save with Estado 1 and updated afterwards.
        sqltmp = "Set = " + Trim(Parte)
        dr = DTDatosGenerales.Select(sqltmp)

        If dr.Count > 0 Then
            ' States 2 and 7 mark the current period's row as Estado 7; any other state leaves
            ' Estado as it was.
            If CodEstadoPartido = 2 Or CodEstadoPartido = 7 Then
                dr(0).Item("Estado") = 7
            End If
            dr(0).Item("ML") = sEquipos(0).NPuntosCuarto
            dr(0).Item("MV") = sEquipos(1).NPuntosCuarto
        Else
            Dim drNew As DataRow = DTDatosGenerales.NewRow
            drNew.Item("Set") = Parte
            drNew.Item("Estado") = 1
            drNew.Item("ML") = sEquipos(0).NPuntosCuarto
            drNew.Item("MV") = sEquipos(1).NPuntosCuarto
            DTDatosGenerales.Rows.Add(drNew)
        End If

    End Sub
    Public Function FormatearMensaje(ByVal sMensaje As String, ByVal NParam As Short, ByVal ParamArray sArr() As Object) As String
        Dim i As Short = 0
        Dim N As Short
        Dim sMensajeN As String = sMensaje
        Dim sCharBuscar As String
        Dim sParam As String

        ' Placeholders are %1 to %NParam. Each is replaced at its first occurrence only, and an
        ' empty value leaves its placeholder in the text.
        For i = 0 To NParam - 1
            ' sArr(0) is itself the array of values, so callers pass one array rather than
            ' separate arguments; e.g. "%1 - %2" with {"A", "B"} gives "A - B".
            If sArr(0)(i) <> "" Then
                sCharBuscar = "%" + Trim(i + 1)
                N = InStr(sMensajeN, sCharBuscar)
                If N Then
                    ' Keeps the text before the marker, inserts the value, and resumes two
                    ' characters later, past the % and one digit.
                    sParam = Mid(sMensajeN, 1, N - 1) + sArr(0)(i) + Mid(sMensajeN, N + 2)
                    sMensajeN = sParam
                End If
            End If
        Next
        FormatearMensaje = sMensajeN
    End Function
    Public Sub GenerarCarrusel()
        ActualizarCarruselEnLaBase()
    End Sub
    ''' <summary>
    ''' These attributes stop the JIT from inlining or optimizing the method.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Public Sub GrabarTipoPartido(iTipoPartido As Short)
        Dim sqltmp As String
        Dim DTDatosGenerales As DataTable
        Dim dr As DataRow()

        DTDatosGenerales = DsBaseDatos.Tables("DatosGenerales")
        sqltmp = "IDPAR > 0"
        dr = DTDatosGenerales.Select(sqltmp)
        ' Without a DatosGenerales row the value has nowhere to go, so the program shows a
        ' critical message and terminates with End.
        If dr.Count > 0 Then
            dr(0).Item("TipoPartido") = iTipoPartido
        Else
            WriteLog("TipoPartido:Partido sin Datos Generales!!!")
            MsgBox(Mensajes(100), MsgBoxStyle.Critical, Mensajes(17))
            End
        End If
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Public Sub GrabarTipoNarracion(iTipoNarracion As Short)
        Dim sqltmp As String
        Dim DTDatosGenerales As DataTable
        Dim dr As DataRow()

        DTDatosGenerales = DsBaseDatos.Tables("DatosGenerales")
        Try
            sqltmp = "IDPAR > 0"
            dr = DTDatosGenerales.Select(sqltmp)
            If dr.Count > 0 Then
                dr(0).Item("TipoNarracion") = iTipoNarracion
            Else
                WriteLog("FrmTipoPartido:Partido sin Datos Generales!!!")
                MsgBox(Mensajes(100), MsgBoxStyle.Critical, Mensajes(17))
                End
            End If
        Catch ex As Exception

        End Try


    End Sub

    Public Function GetTipoNarracion() As Short
        Dim DTDatosGenerales As DataTable
        Dim dr As DataRow()
        Dim sqltmp As String

        DTDatosGenerales = DsBaseDatos.Tables("DatosGenerales")
        ' Stays 0 when there is no DatosGenerales row or the read throws.
        GetTipoNarracion = 0

        sqltmp = "SELECT TipoNarracion FROM DatosGenerales"
        Try
            sqltmp = "IDPAR > 0"
            dr = DTDatosGenerales.Select(sqltmp)
            If dr.Count > 0 Then
                GetTipoNarracion = dr(0).Item("TipoNarracion")
            Else
                GetTipoNarracion = 0
            End If
        Catch ex As Exception
            GetTipoNarracion = 0
        End Try

    End Function

    Public Sub ActualizarCarruselEnLaBase()
        ' Only states 1 to 7 are published; 0 and anything above 7 leave the calendar untouched.
        If CodEstadoPartido = 0 Or CodEstadoPartido > 7 Then
            Exit Sub
        End If
        ' Builds a UTC timestamp in yyyy-MM-ddTHH:mm:ss form, which tags the update as remote in
        ' usrModifResul.
        Dim sUsuActu As String = String.Format("{0:0000}", My.Computer.Clock.GmtTime.Year)
        sUsuActu += "-" + String.Format("{0:00}", My.Computer.Clock.GmtTime.Month)
        sUsuActu += "-" + String.Format("{0:00}", My.Computer.Clock.GmtTime.Day)
        sUsuActu += "T" + String.Format("{0:00}", My.Computer.Clock.GmtTime.Hour)
        sUsuActu += ":" + String.Format("{0:00}", My.Computer.Clock.GmtTime.Minute)
        sUsuActu += ":" + String.Format("{0:00}", My.Computer.Clock.GmtTime.Second)
        Dim SqlTmp As String
        SqlTmp = "UPDATE Calendario SET"
        SqlTmp += " idEstado=" + Trim(CodEstadoPartido)
        Dim minuto As Integer
        If CodEstadoPartido < 7 Then
            If Parte > 4 Then
                ' Periods 1 to 4 count 10 minutes each, and later periods 5 minutes each from
                ' minute 40. E.g. Parte 3 with TParte 125 gives 2 + 20 = 22, rounded up to 23 by
                ' the leftover seconds; Parte 6 with TParte 61 gives 1 + 40 + 5 = 46, then 47.
                minuto = TParte \ 60 + 40 + 5 * (Parte - 5)
            Else
                minuto = TParte \ 60 + 10 * (Parte - 1)
            End If
            If TParte Mod 60 > 0 Then
                minuto += 1
            End If
        Else 'partido terminado
            ' A finished match reports its full length: 40, or 45 when the last period is 5, 50
            ' when it is 6.
            If Parte > 4 Then
                minuto = 40 + 5 * (Parte - 4)
            Else
                minuto = 40
            End If

        End If
        SqlTmp += ",Minuto=" + Trim(minuto)
        SqlTmp += ",ResLoc=" + Trim(sEquipos(0).NPuntos)
        SqlTmp += ",ResVis=" + Trim(sEquipos(1).NPuntos)
        ' The per-period score column is picked by Parte, e.g. Parte 2 writes ResL2 and ResV2.
        SqlTmp += ",ResL" + Trim(Parte) + "=" + Trim(sEquipos(0).NPuntosCuarto)
        SqlTmp += ",ResV" + Trim(Parte) + "=" + Trim(sEquipos(1).NPuntosCuarto)
        SqlTmp += ",usrModifResul='REMOTO-" + sUsuActu + "'"
        ' Only idCompe and idCal are bound parameters, added below in placeholder order because
        ' ODBC binds ? markers by position.
        SqlTmp += " WHERE idCompe = ?"
        SqlTmp += " AND idCal = ?"
        Dim CommandT3 As System.Data.Odbc.OdbcCommand
        ' Opens the connection on demand and remembers the result; if it still fails, the update
        ' is skipped without notice.
        If Not bMySqlConnection Then
            bMySqlConnection = Abrir_BBDD_MySQL_ODBC("W", bX64, User_Mysql)
        End If
        If bMySqlConnection Then
            CommandT3 = New System.Data.Odbc.OdbcCommand(SqlTmp, odbcMysql)
            CommandT3.Parameters.AddWithValue("idCompe", Trim(CodigoCompeticion))
            CommandT3.Parameters.AddWithValue("idCal", Trim(IDPartido))
            Try
                Dim iRows_affected As Integer = CommandT3.ExecuteNonQuery()
            Catch ex As Exception
                WriteLog(" ActualizarCarruselEnLaBase, " + ex.ToString)
            End Try
        End If
    End Sub
End Module
