''' <summary>
''' Lets the user pick the machine that hosts the transmitter and, on acceptance, sets shared path
''' globals plus Unidad_Online and Directorio_Online from that choice. Load fills CbTrans from MySQL
''' and preselects a "REMOTO" entry. Accept validates the choice and closes the form only once the
''' globals resolve.
''' </summary>
Public Class FrmConfig

    Private Sub FrmConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        Me.Text = "Elegir opciones de Configuración"
        CargarMaquinasMySql(bdMySqlM, Me.CbTrans, "DiscoDat")
        Dim i As Int16
        ' The loop does not stop at a match, so the last item whose indicealfa equals exactly
        ' "REMOTO" becomes selected.
        For i = 0 To Me.CbTrans.Items.Count - 1
            If Me.CbTrans.Items(i).indicealfa = "REMOTO" Then
                Me.CbTrans.SelectedIndex = i
            End If
        Next
        Me.Frame1.Visible = False
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        If Me.CbTrans.SelectedIndex < 0 Then
            MsgBox("Hay que seleccionar una máquina donde está el transmisor", vbCritical, "Atención")
            Exit Sub
        Else
            ' Every Drasara path below is built from the bare "c:" value.
            PathArchivos = "c:"
            PathArchivosBasket = PathArchivos + "\Drasara\Baloncesto\"
            PathArchivosMensajes = PathArchivos + "\Drasara\Elvitra\recibidos\"
            PathArchivosFutbol = PathArchivos + "\Drasara\Elvitra\recibidos\"
            PathArchivosMensajesF4 = PathArchivos + "\Drasara\Elvitra\recibidos\"
            PathArchivosF26 = PathArchivos + "\Drasara\Elvitra\recibidos\"
            ' PathArchivos gets its Tenis suffix last; doing this earlier would put the other
            ' paths under the Tenis folder.
            PathArchivos = PathArchivos + "\Drasara\Tenis\"
            Dim nombre As String
            Dim indice As Int32
            nombre = Me.CbTrans.SelectedItem.nombre
            indice = Me.CbTrans.SelectedItem.indice
            Unidad_Online = Me.CbTrans.SelectedItem.indicealfa
            ' A negative indice clears both online values instead of resolving a location.
            If indice < 0 Then
                Unidad_Online = ""
                Directorio_Online = ""
            Else
                ' The uppercase comparison matches "remoto" in any case, unlike the exact test at
                ' load.
                If InStr(UCase(Unidad_Online), "REMOTO") > 0 Then
                    Directorio_Online = "REMOTO"
                    ' Unidad_Online becomes the current millisecond modulo 100 as text, e.g. 437
                    ' ms gives "37".
                    Unidad_Online = Trim(My.Computer.Clock.LocalTime.Millisecond Mod 100)
                Else
                    Dim Nombre_Ordenador As String
                    Nombre_Ordenador = My.Computer.Name
                    If InStr(UCase(Unidad_Online), UCase(Nombre_Ordenador)) > 0 Then
                        Unidad_Online = "c:"
                    End If
                    Directorio_Online = "\" + GetDirectorioFuncionMySql(bdMySqlM, "Transmision")
                    Directorio_Online = AnadirBarraADirectorio(Directorio_Online)
                    ' If the built folder is missing, the message appears and the form stays open.
                    If My.Computer.FileSystem.DirectoryExists(Unidad_Online + Directorio_Online) = False Then
                        MsgBox("El directorio: " + Unidad_Online + Directorio_Online, vbCritical, "Atención")
                        Exit Sub
                    End If
                End If
            End If
            Me.Close()
        End If
    End Sub
End Class
