' The stand-ins' paths that the parts' jobs take, against MariaDB (./run.sh setup first): ADODB
' recordsets read/add/change/delete, Command with ? parameters, the Access and SQL Server strings,
' DAO on an .mdb path, MySQLDriverCS readers. Each test works in the database stubs_test.
Imports System.Runtime.InteropServices

Public Class StubsTests

    Private Const SERVIDOR As String = "DRIVER={MariaDB Unicode};SERVER=localhost;UID=drasara;PWD=drasara;OPTION=3"
    Private Const BASE As String = SERVIDOR & ";DATABASE=stubs_test"

    Private Shared Function Abrir(ParamArray sqls() As String) As ADODB.Connection
        Dim srv As New ADODB.Connection
        srv.Open(SERVIDOR)
        srv.Execute("CREATE DATABASE IF NOT EXISTS stubs_test")
        srv.Close()
        Dim bd As New ADODB.Connection
        bd.Open(BASE)
        For Each s As String In sqls
            bd.Execute(s)
        Next
        Return bd
    End Function

    Private Shared Function Contar(bd As ADODB.Connection, sql As String) As Integer
        Return CInt(bd.Execute(sql).Fields(0).Value)
    End Function

    <Fact>
    Public Sub Recordset_AnadeCambiaYBorraFilasEnLaTabla()
        Dim bd = Abrir("DROP TABLE IF EXISTS eq", "CREATE TABLE eq (id INT AUTO_INCREMENT PRIMARY KEY, nb VARCHAR(40), pts INT NULL)",
                       "DROP TABLE IF EXISTS sinclave", "CREATE TABLE sinclave (a INT, b VARCHAR(10))", "INSERT INTO sinclave VALUES (1,'x'),(1,'y')")
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM eq", bd, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Assert.True(rs.EOF And rs.BOF)
        For Each nb In {"Uno", "Dos", "Tres"}
            rs.AddNew()
            rs.Fields("nb").Value = nb
            rs.Update()
        Next
        Assert.Equal(3, CInt(rs.Fields("id").Value))
        rs.Close()

        rs.Open("SELECT * FROM eq ORDER BY id", bd, 2, 3)
        Assert.Equal(3, rs.RecordCount)
        Do While Not rs.EOF
            If rs!nb = "Dos" Then rs.Delete() Else rs.Fields("pts").Value = rs!id * 10
            rs.MoveNext()   ' moving off a changed row writes it, as ADO does
        Loop
        rs.Close()
        Assert.Equal("1:10 3:30", String.Join(" ", From f In Filas(bd, "SELECT id, pts FROM eq ORDER BY id") Select f(0) & ":" & f(1)))

        ' A table without key: the row is found by all its old values, one row only.
        rs.Open("sinclave", bd, 2, 3)
        rs.MoveLast()
        rs.Fields("b").Value = "z"
        rs.Update()
        rs.Close()
        Assert.Equal(1, Contar(bd, "SELECT COUNT(*) FROM sinclave WHERE b = 'z'"))
        Assert.Equal(1, Contar(bd, "SELECT COUNT(*) FROM sinclave WHERE b = 'x'"))

        ' Without a lock type the recordset is read-only, as in ADO.
        rs = New ADODB.Recordset
        rs.Open("SELECT * FROM eq", bd)
        Assert.Throws(Of COMException)(Sub() rs.AddNew())
        bd.Close()
    End Sub

    <Fact>
    Public Sub Command_ParametrosYResultadoVacio()
        Dim bd = Abrir("DROP TABLE IF EXISTS maq", "CREATE TABLE maq (idMaquina INT PRIMARY KEY, nbMaquina VARCHAR(40), DiscoDat VARCHAR(5))",
                       "INSERT INTO maq VALUES (1, 'PC1', 'D:'), (2, 'O''Brien', 'E:')")
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = bd
        cmd.CommandText = "SELECT DiscoDat FROM maq WHERE UCASE(nbMaquina) = ?"
        cmd.Parameters.Append(cmd.CreateParameter("nb", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, "O'BRIEN"))
        Dim rs As New ADODB.Recordset
        rs.Open(cmd)
        Assert.Equal("E:", rs("DiscoDat").Value)
        rs.Close()

        cmd.Parameters(0).Value = "NADIE"
        rs = cmd.Execute()
        Assert.True(rs.EOF)
        Assert.Equal(0, rs.RecordCount)
        Assert.Throws(Of COMException)(Function() rs.Fields("DiscoDat").Value)

        ' A statement that gives no rows comes back as a closed recordset.
        Assert.Equal(CInt(ADODB.ObjectStateEnum.adStateClosed), bd.Execute("UPDATE maq SET DiscoDat = 'F:' WHERE idMaquina = 1").State)
        Assert.Equal(1, Contar(bd, "SELECT COUNT(*) FROM maq WHERE DiscoDat = 'F:'"))
        bd.Close()
    End Sub

    <Fact>
    Public Sub Conexion_AccessAbreLaBaseDelFicheroYSqlServerSeRechaza()
        Abrir().Close()
        Dim jet As New ADODB.Connection
        jet.Open("Provider = Microsoft.Jet.OLEDB.4.0; Persist Security Info= False; Data Source = c:\Drasara\BasesDatos\Stubs_Test.mdb; Jet OLEDB:Database Password = ;")
        Assert.Equal("stubs_test", jet.Execute("SELECT DATABASE()").Fields(0).Value)
        jet.Close()

        Assert.Throws(Of COMException)(Sub() Call New ADODB.Connection().Open("Provider=SQLOLEDB; Data Source=SRV;Initial Catalog=x; integrated security=SSPI;"))
        Assert.Throws(Of COMException)(Sub() Call New ADODB.Connection().Open("Driver={Microsoft Access Driver (*.mdb)};Dbq=C:\Drasara\NoExiste.mdb; Uid=Admin;Pwd=;"))
    End Sub

    <Fact>
    Public Sub Dao_BaseMdbTablasYRecordset()
        Abrir("DROP DATABASE IF EXISTS stubs_dao").Close()
        Dim ws As DAO.Workspace = New DAO.DBEngine().Workspaces(0)
        Dim bd As DAO.Database = ws.CreateDatabase("C:\Drasara\Partidos\Stubs_Dao.mdb", DAO.LanguageConstants.dbLangSpanish)
        Dim t As DAO.TableDef = bd.CreateTableDef("Pelicula")
        Dim f As DAO.Field = t.CreateField("ID", DAO.DataTypeEnum.dbLong, 4)
        f.Attributes = DAO.FieldAttributeEnum.dbAutoIncrField + DAO.FieldAttributeEnum.dbFixedField
        t.Fields.Append(f)
        t.Fields.Append(t.CreateField("Equipo", DAO.DataTypeEnum.dbText, 64))
        bd.TableDefs.Append(t)
        bd.Close()
        Assert.ThrowsAny(Of Exception)(Sub() ws.CreateDatabase("C:\Drasara\Partidos\Stubs_Dao.mdb", DAO.LanguageConstants.dbLangSpanish))

        bd = ws.OpenDatabase("C:\Drasara\Partidos\Stubs_Dao.mdb", False, False, ";pwd=;")
        Dim tp As DAO.TableDef = bd.TableDefs("Pelicula")
        Assert.Equal("ID/dbLong Equipo/dbText", String.Join(" ", From c As DAO.Field In tp.Fields Select c.Name & "/" & c.Type.ToString()))
        tp.Fields.Append(tp.CreateField("Minuto", DAO.DataTypeEnum.dbInteger, 4))
        Dim rs As DAO.Recordset = bd.OpenRecordset("SELECT * FROM Pelicula", DAO.RecordsetTypeEnum.dbOpenDynaset)
        rs.AddNew() : rs.Fields("Equipo").Value = "A" : rs.Update()
        rs.AddNew() : rs!Equipo = "B" : rs.Update()
        rs.Close()
        rs = bd.OpenRecordset("SELECT * FROM Pelicula WHERE Equipo = 'B'")
        rs.Edit() : rs.Fields("Minuto").Value = 45 : rs.Update(DAO.UpdateCriteriaEnum.dbUpdateRegular, False)
        rs.Close()
        bd.Execute("DELETE * FROM Pelicula WHERE Equipo = 'A'")
        rs = bd.OpenRecordset("Pelicula")
        Assert.Equal("1 B 45", rs.RecordCount & " " & rs!Equipo.Value & " " & rs.Fields("Minuto").Value)
        rs.Close()
        bd.Close()
    End Sub

    <Fact>
    Public Sub MySQLDriverCS_LeeYFallaConMySQLException()
        Abrir("DROP TABLE IF EXISTS Game", "CREATE TABLE Game (id INT, home_team INT)", "INSERT INTO Game VALUES (7, 70)").Close()
        Dim con As New MySQLDriverCS.MySQLConnection(New MySQLDriverCS.MySQLConnectionString("localhost", "stubs_test", "drasara", "drasara", "3306").AsString)
        con.Open()
        Dim cmd As New MySQLDriverCS.MySQLCommand With {.Connection = con, .CommandText = "SELECT home_team FROM Game WHERE id = 7"}
        Dim lector As IDataReader = cmd.ExecuteReader()
        Assert.True(lector.Read())
        Assert.Equal(70, CInt(lector.Item("home_team")))
        lector.Close()
        con.Close()
        Dim mala As New MySQLDriverCS.MySQLConnection(New MySQLDriverCS.MySQLConnectionString("localhost", "stubs_test", "drasara", "mala", "3306").AsString)
        Assert.Throws(Of MySQLDriverCS.MySQLException)(Sub() mala.Open())
    End Sub

    Private Shared Function Filas(bd As ADODB.Connection, sql As String) As List(Of Object())
        Dim l As New List(Of Object())
        Dim rs = bd.Execute(sql)
        Do While Not rs.EOF
            l.Add({rs.Fields(0).Value, rs.Fields(1).Value})
            rs.MoveNext()
        Loop
        Return l
    End Function

End Class
