' Records in the Seguridad table when this machine last started the menu, but only on machines
' whose address contains the configured IP prefix. The machine is keyed by "MENU-" plus its
' upper-cased computer name, which is stored in FinCopia, and the timestamp goes in InicioCopia.
' An update is tried first, and an insert follows only when no row matched, so a machine that is
' already present is updated in place.
Imports System.Data.Odbc

Module Mdl_Arrancar

    Public Sub RegistrarActividad(ByVal odbcMySqlTmp As Odbc.OdbcConnection)
        ' InStr returns 0 when the prefix is absent, so machines outside that address range skip
        ' the whole registration.
        If InStr(Mdl_Correos.dameIP, variables_globales.paramGenerales.Prefijo_IP) > 0 Then
            Dim MySql As String
            Dim MyOdbcCmd As OdbcCommand
            Dim iReg As Integer
            Dim programa As String, NombrePrograma As String, sFecha As String
            Dim sNombreMaquina As String


            programa = "MENU"
            sFecha = Modulos_Funciones_MIRARIX.GetFechaHoy_yyyy_mm_dd_hh_mm_ss("Z")
            sNombreMaquina = My.Computer.Name
            NombrePrograma = programa & "-" & UCase(sNombreMaquina)
            MySql = "UPDATE Seguridad SET InicioCopia = ?"
            ' UCASE on the column makes the match ignore case, because the parameter is
            ' upper-cased too.
            MySql = MySql & " WHERE UCASE(FinCopia) = ?"
            MyOdbcCmd = New OdbcCommand(MySql, odbcMySqlTmp)
            MyOdbcCmd.Parameters.AddWithValue("@InicioCopia", If(sFecha, ""))
            MyOdbcCmd.Parameters.AddWithValue("@FinCopia", UCase(NombrePrograma))
            Try
                iReg = MyOdbcCmd.ExecuteNonQuery
            Catch ex As Exception
                WriteLog(ex.ToString)
                iReg = -1
            End Try
            MyOdbcCmd = Nothing

            ' Zero rows means this machine has no row yet, so one is inserted. A failed update
            ' inserts nothing.
            If iReg = 0 Then
                MySql = "INSERT INTO Seguridad (InicioCopia, FinCopia) VALUES (?, ?)"
                MyOdbcCmd = New OdbcCommand(MySql, odbcMySqlTmp)
                MyOdbcCmd.Parameters.AddWithValue("@InicioCopia", If(sFecha, ""))
                MyOdbcCmd.Parameters.AddWithValue("@FinCopia", NombrePrograma)
                Try
                    iReg = MyOdbcCmd.ExecuteNonQuery
                Catch ex As Exception
                    WriteLog(ex.ToString)
                End Try
                MyOdbcCmd = Nothing
            End If
        End If

    End Sub
End Module
