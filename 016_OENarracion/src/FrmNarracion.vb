''' <summary>
''' Ventana de narración (la que faltaba): abre MySQL, carga los transmisores, la plantilla de un
''' equipo y graba, modifica o borra comentarios en Comentarios con los módulos de la parte.
''' </summary>
Friend Class FrmNarracion

    Private Sub FrmNarracion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Como en CalleDex: el desarrollador elige el modo de trabajo, el resto trabaja en servidor.
        If Get_Nivel_Usuario() = 99 Then
            Dim f As New FrmModo
            f.ShowDialog()
            f = Nothing
        Else
            iModoTrabajo = 2
        End If

        Nom_Usuario = Leer_Nombre_Usuario()
        szMaquina = Leer_Nombre_Maquina()
        FechaHoy = Format(Now, "yyyyMMdd")

        CrearDirectoriosNecesarios("c:", "Drasara\log")
        FicheroLogGeneral = "c:\Drasara\log\OE_Narracion_" & FechaHoy & ".log"

        AbrirBaseMySql()
        If bConexionMySql = False OrElse bdMySQL.State <> ADODB.ObjectStateEnum.adStateOpen Then
            MsgBox("No hay conexión con MySQL", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Atención")
            Exit Sub
        End If
        WriteLog("Inicio " & Nom_Usuario & " " & szMaquina)

        CargarMaquinasMySql(CbMaquinas, "Transmisor = 1")
    End Sub

    Private Sub CbMaquinas_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbMaquinas.SelectedIndexChanged
        Dim sDisco As String

        If CbMaquinas.SelectedIndex < 0 Then Exit Sub
        ' "No selección" (999) queda en el disco local.
        If CbMaquinas.SelectedItem.Indice = 999 Then
            sDisco = CbMaquinas.SelectedItem.IndiceAlfa
        Else
            sDisco = GetDiscoFromMaquinaMySql(CbMaquinas.SelectedItem.Indice, "", "DiscoDat")
        End If
        LblDirectorio.Text = AnadirBarraADirectorio(sDisco) & GetDirectorioFuncionMySql("Transmision")
    End Sub

    Private Sub BtnPlantilla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPlantilla.Click
        CargarPlantillaEquipo(LstPlantilla, Val(TxtCompe.Text), Val(TxtEquipo.Text))
    End Sub

    Private Sub BtnAnadir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAnadir.Click
        If Trim(TxtComentario.Text) = "" Then Exit Sub

        strComentario.idCompe = Val(TxtCompe.Text)
        strComentario.idCal = Val(TxtJornada.Text)
        strComentario.Jornada = Val(TxtJornada.Text)
        strComentario.idPrueba = Val(TxtPrueba.Text)
        strComentario.VueltaKM = Val(TxtVuelta.Text)
        strComentario.idIdioma = Trim(TxtIdioma.Text)
        strComentario.Comentario = TxtComentario.Text
        ActualizarComentario()
        WriteLog("Comentario " & strComentario.idCompe & "/" & strComentario.Jornada & ": " & strComentario.Comentario)
        TxtComentario.Text = ""
    End Sub

    ''' <summary>
    ''' Con texto sustituye el comentario TxtIdCom; con el texto vacío lo borra.
    ''' </summary>
    Private Sub BtnModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnModificar.Click
        If Val(TxtIdCom.Text) <= 0 Then Exit Sub

        strComentario.Comentario = Trim(TxtComentario.Text)
        ModificarComentario(Val(TxtIdCom.Text))
        WriteLog("Modificado comentario " & Val(TxtIdCom.Text) & ": " & strComentario.Comentario)
        TxtComentario.Text = ""
    End Sub

End Class
