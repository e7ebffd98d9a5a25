Imports DORBEREL

''' <summary>The collaborator master (frmColaboradores) and its IRPF letters (frmCartas), from the menu on the data of db/013.</summary>
Public Class ColaboradoresTests

    ''' <summary>Buscar reloads the list: the row clicked before stands for no collaborator now, so Eliminar waits for a new click; Cartas stays for the list found.</summary>
    <Fact>
    Public Sub Buscar_tras_elegir_un_colaborador_no_borra_otro()
        Dim menu = Recargar()
        EnDialogo(Of frmColaboradores)(Sub() menu.btn_Colaboradores.PerformClick(),
            Sub(col)
                Clic(col.dgvCOL, Fila(col.dgvCOL, "idColaborador", 13002))
                col.btnBuscar.PerformClick()
                Assert.Equal(1, col.dgvCOL.RowCount)
                Responder(Sub() col.btnEliminar.PerformClick())
                Assert.Equal(0L, Valor("SELECT COUNT(*) FROM Agencia_Colaboradores WHERE Historico = 1 AND idColaborador >= 13001"))
                Assert.True(col.btn_Cartas.Enabled)
            End Sub)
    End Sub

    ''' <summary>A collaborator whose NIF starts with a letter (an NIE) gets his letter, named by it.</summary>
    <Fact>
    Public Sub Carta_de_IRPF_de_un_colaborador_con_NIE()
        Dim menu = Recargar()
        Sql("INSERT INTO Agencia_Colaboradores (idColaborador, Nombre, Apellido1, Apellido2, NIF, Direccion, Localidad, CP, Provincia, Movil) VALUES (13901, 'Tom', 'Hill', 'Ray', 'X1234567L', 'C/ Sol 5', 'Getafe', '28902', 'Madrid', '600000005')")
        Dim carta = "/Drasara/Doc/cartas/NIF/X1234567L_Hill Ray, Tom.rtf"
        If IO.File.Exists(carta) Then IO.File.Delete(carta)
        EnDialogo(Of frmColaboradores)(Sub() menu.btn_Colaboradores.PerformClick(),
            Sub(col)
                Dim f = Fila(col.dgvCOL, "idColaborador", 13901)
                Clic(col.dgvCOL, f)
                col.dgvCOL.CurrentCell = col.dgvCOL.Item(1, f)
                EnDialogo(Of frmCartas)(Sub() col.btn_Cartas.PerformClick(),
                    Sub(cartas)
                        Elegir(cartas.cb_Orden, 1)
                        cartas.txt_Ejercicio.Text = "2024"
                        Assert.DoesNotContain("NO HA SACADO", Responder(Sub() cartas.btnAceptar.PerformClick()))
                    End Sub)
            End Sub)
        Sql("DELETE FROM Agencia_Colaboradores WHERE idColaborador = 13901")
        Assert.Contains("Hill Ray, Tom", IO.File.ReadAllText(carta))
    End Sub
End Class
