' Provides small helpers for the user interface: the current Windows user name without its domain,
' a user level taken from a marker file, fixed drive letters, and loading master clients and their
' clients from MySQL into Windows Forms lists. The two list routines query through the shared
' connection Modulos_Connection_String_odbc.odbcMysql, so that connection must be open before they
' run. ListaClientes filters on an idClienteMaster, the same id column that ListaClientesMaster
' loads. On a database failure both routines show a message and write it with WriteLog. If the
' failure reaches their outer handler, they also set bMySqlConnection to False.
Option Explicit On
Module Mdl_UIs


    Public Function Leer_Nombre_Usuario() As String

        Dim cUsrEntrada As String
        Dim sPosBarra As Int16

        cUsrEntrada = My.User.Name

        sPosBarra = InStrRev(cUsrEntrada, "\")
        If sPosBarra <> 0 Then
            Leer_Nombre_Usuario = Mid(cUsrEntrada, sPosBarra + 1)
        Else
            Leer_Nombre_Usuario = cUsrEntrada
        End If

    End Function


    '18/10/2018

    Public Function Get_Nivel_Usuario() As Int32

        ' The result stays 0 unless the marker file exists; 99 is the only other value this
        ' function returns.
        Get_Nivel_Usuario = 0

        'Si existe el fichero c:\drasara\config\desarrollo.txt
        'el nivel de usuario es 99=usuario sin limitaciones.
        '23/02/2015
        If My.Computer.FileSystem.FileExists("c:\drasara\config\desarrollo.txt") Then
            Get_Nivel_Usuario = 99
        End If

    End Function

    Public Function Sacar_Unidad_Servidor() As String

        ' The drive is a fixed literal; nothing is looked up.
        Sacar_Unidad_Servidor = "C:"

    End Function

    Public Function Sacar_Disco_Trabajo(ByVal sMaquina As String) As String

        ' sMaquina is never read, and the result is always lower-case c:.
        Sacar_Disco_Trabajo = "c:"

    End Function


    Public Sub ListaClientesMaster(ByVal odbcMySqlTmp As System.Data.Odbc.OdbcConnection, ByVal cb1 As ComboBox)

        Dim dtCliMaster As DataTable
        Dim objDAcli As System.Data.Odbc.OdbcDataAdapter
        Dim sSQL As String = ""
        Dim iFila As Integer

        Try

            '23/04/2021
            sSQL = "SELECT nbClienteMaster, idClienteMaster FROM ClientesMaster ORDER By nbClienteMaster"

            ' The adapter fills this table through the module-level odbcMysql connection.
            dtCliMaster = New DataTable

            Try
                objDAcli = New System.Data.Odbc.OdbcDataAdapter(sSQL, Modulos_Connection_String_odbc.odbcMysql)

                'Obtener datos de tabla.
                objDAcli.Fill(dtCliMaster)
                objDAcli.Dispose()

            Catch ex As Exception

                ' A failed query returns here without touching cb1, so its earlier items stay.
                ' bMySqlConnection is not changed on this path.
                MsgBox("Error accediendo Base de datos, no se puee sacar lista de Clientes Master. " & ex.ToString, MsgBoxStyle.Critical, "Atención")
                Call WriteLog("Error en ListaClientesMaster: " & ex.ToString, 0)
                Exit Sub

            End Try


            'Si existe añadir a combo de Clientes Master
            cb1.Items.Clear()
            ' When the table has no rows the loop is skipped and the combo ends up empty after
            ' Clear.
            For iFila = 0 To dtCliMaster.Rows.Count - 1
                ' CInt and Trim throw on a null column value, which sends control to the outer
                ' handler below.
                cb1.Items.Add(New ELista(Trim(dtCliMaster.Rows(iFila)("nbClienteMaster")), CInt(dtCliMaster.Rows(iFila)("idClienteMaster")), ""))
            Next

            dtCliMaster = Nothing

        Catch ex As Exception

            ' Errors raised while filling the combo end here, and this handler also marks the
            ' MySQL connection flag as down.
            MsgBox("Error accediendo Base de datos, no se puee sacar lista de Clientes Master. " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            Call WriteLog("Error en ListaClientesMaster: " & ex.ToString, 0)
            bMySqlConnection = False
            Exit Sub
        End Try


    End Sub


    ''' <summary>
    ''' Loads only clients whose idCuarentena is 0 and that belong to idClienteMaster, sorted by
    ''' name. Trim turns the integer into text, so 7 produces "...idClienteMaster = 7 ORDER BY
    ''' nbCliente".
    ''' </summary>
    Public Sub ListaClientes(ByVal Lst As Windows.Forms.CheckedListBox, ByVal idClienteMaster As Integer)

        Dim dtCliente As DataTable
        Dim objDAcli As System.Data.Odbc.OdbcDataAdapter
        Dim sSQL As String = ""
        Dim iFila As Integer

        Try

            '23/04/2021
            sSQL = "SELECT nbCliente, idCliente FROM Clientes WHERE idCuarentena = 0  AND  idClienteMaster = " & Trim(idClienteMaster) & " ORDER BY nbCliente"

            dtCliente = New DataTable

            Try
                objDAcli = New System.Data.Odbc.OdbcDataAdapter(sSQL, Modulos_Connection_String_odbc.odbcMysql)

                'Obtener datos de tabla.
                objDAcli.Fill(dtCliente)
                objDAcli.Dispose()

            Catch ex As Exception

                MsgBox("Error accediendo Base de datos, no se puee sacar lista de Clientes Master. " & ex.ToString, MsgBoxStyle.Critical, "Atención")
                Call WriteLog("Error en ListaClientesMaster: " & ex.ToString, 0)
                ' Unlike the combo routine, a failed query empties Lst, so no clients of a
                ' previously chosen master stay listed.
                Lst.Items.Clear()
                Exit Sub

            End Try


            '06/06/2018
            'Si existe añadir a Listbox
            Lst.Items.Clear()
            For iFila = 0 To dtCliente.Rows.Count - 1
                Lst.Items.Add(New ELista(Trim(dtCliente.Rows(iFila)("nbCliente")), CInt(dtCliente.Rows(iFila)("idCliente")), ""))
            Next

            dtCliente = Nothing

        Catch ex As Exception

            ' Failures while clearing or filling Lst end here and also set bMySqlConnection to
            ' False.
            MsgBox("Error accediendo Base de datos, no se puee sacar lista de Clientes. " & ex.ToString, MsgBoxStyle.Critical, "Atención")
            Call WriteLog("Error en ListaClientes: " & ex.ToString, 0)
            bMySqlConnection = False
            Exit Sub
        End Try


    End Sub

End Module
