''' <summary>
''' Modo de trabajo del programa, que sólo elige el usuario de nivel 99 (desarrollador) al arrancar:
''' 1 = Local (bases y ficheros de este PC), 2 = Servidor. Lo deja en la variable global iModoTrabajo
''' de la parte que enlaza este formulario; los que llaman la leen tras ShowDialog para abrir MySQL
''' (ParametrosBBDD_Local_MySQL o ParametrosBBDD_Servidor_MySQL) y elegir la unidad del servidor.
''' </summary>
Partial Class FrmModo

    Public Enum ModoTrabajo As Short
        iLocal = 1
        iWebGarbetoServidor = 2
    End Enum

    Private Sub FrmModo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Se parte del modo en curso; cualquier otro valor se muestra como Servidor.
        If iModoTrabajo = ModoTrabajo.iLocal Then
            OptLocal.Checked = True
        Else
            OptServidor.Checked = True
        End If
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub FrmModo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Al cerrar (Aceptar o la X) queda el modo marcado: quien llama siempre sale con 1 ó 2.
        If OptLocal.Checked Then
            iModoTrabajo = ModoTrabajo.iLocal
        Else
            iModoTrabajo = ModoTrabajo.iWebGarbetoServidor
        End If
    End Sub

End Class
