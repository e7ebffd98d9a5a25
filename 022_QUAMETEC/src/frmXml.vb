Option Strict Off
Option Explicit On

Public Class frmXml

    Private Sub frmXml_Load(sender As Object, e As EventArgs) Handles Me.Load

        '  BLOQUEO GENERAR XMLS
        Select Case Nivel_Usuario
            ' Level 99 keeps CSF and PRF selectable; other users keep the defaults, and CNC stays
            ' selectable for everyone.
            Case 99 ' DESBLOQUEO DEFINITIVO GENERAR XMLS

            Case Else
                chkCSF.Enabled = False
                chkPRF.Enabled = False

        End Select

        'Comprobamos si el ID_Competicion tiene parrilla para poder sacar o no el XML.PRF
        Select Case iCompe_UNICO
            ' Only competitions 7300 to 7303 inclusive can get the PRF file; this runs after the
            ' lock above, so the box's state still follows the check for locked users.
            Case 7300 To 7303

                chkPRF.Checked = Comprobar_Si_Carrerra_Parrilla()

            Case Else

                chkPRF.Checked = False

        End Select

    End Sub

    Private Sub btnXml_Click(sender As Object, e As EventArgs) Handles btnXml.Click

        ' Generar salone+s para sacar ficheros xml
        blbEstado.Visible = True

        ' If either value is empty nothing is generated and the dialog stays open.
        If DirectorioOnline = "" Or Unidad_OnLine = "" Then
            MsgBox("HAY QUE ELEGIR UN GRANSMISOR", MsgBoxStyle.Critical)
        Else

            Sacar_Xml()
            Me.Close()

        End If

    End Sub

    Public Function Comprobar_Si_Carrerra_Parrilla() As Boolean

        ' COMPROBAMOS  SI EXISTE CARRERA DE ORIGEN  EN CalendarioPruebas PARA  SACAR EL XML.PRF

        Comprobar_Si_Carrerra_Parrilla = False

        'EN EL CALENDARIO DE PRUEBAS  idPruebaUnico  20, 21
        'PARRILLA   idPruebaUnico  25, 26

        Dim sqlTmp As String
        Dim dtTmp As DataTable


        sqlTmp = "SELECT * FROM CalendarioPruebas"
        sqlTmp = sqlTmp & " WHERE idCompe = " & Trim(CStr(iCompe_ACTIVA)) ' Parrilla con la cpp
        ' ODBC binds "?" by position, so the parameter name below is ignored and the order of
        ' parameters must match.
        sqlTmp = sqlTmp & "   AND Jornada = ?"

        sqlTmp = sqlTmp & "   AND idPruebaUnico IN(-5,-1,-20,-21)" 'CPP,  CPPJ, PCANJ
        sqlTmp = sqlTmp & "   AND idEstado = 7" 'ESTADO= PUBLICADO

        dtTmp = New DataTable

        Try

            Dim da As Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter(sqlTmp, Modulos_Connection_String_odbc.odbcMysql)
            da.SelectCommand.Parameters.AddWithValue("@Jornada", Trim(frmCLF.txt_Jornada.Text))
            da.Fill(dtTmp)
            da.Dispose()

        Catch ex As Exception
            ' On a failed query the function keeps its initial False, so PRF stays unchecked.
            MsgBox(", sqltmp = " & sqlTmp & ". Err: " & ex.ToString)
            Exit Function
        End Try

        If dtTmp.Rows.Count > 0 Then
            Comprobar_Si_Carrerra_Parrilla = True
        Else
            Comprobar_Si_Carrerra_Parrilla = False

        End If

        dtTmp = Nothing

    End Function


    Public Function Sacar_Xml() As String


        If bSacarCMP = True Then

            ' Llamar módulo de carga de ficheros xml en en sistema (CalendarioPruebas)
            Sacar_Xml_CMP_MySQL(iCompe_ACTIVA, idDeporte)

        End If

        If chkCSF.Checked = True Then
            blbEstado.Text = "generando CSF y CGF"
            ' Repaints the status label before the long call holds the UI thread.
            Me.Refresh()
            ' CShort throws if the matchday text is not a number from -32768 to 32767.
            Sacar_Xml_Clasifiacion_MySQL(iCompe_ACTIVA, idDeporte, CShort(frmCLF.txt_Jornada.Text), iTipoCompe)
            Me.Refresh()
        End If


        If chkCNC.Checked = True Then
            blbEstado.Text = "generando CNC"
            Me.Refresh()
            Sacar_Xml_Calendario_MySQL(iCompe_ACTIVA)
            Me.Refresh()
        End If

        If chkPRF.Checked = True Then

            blbEstado.Text = "generando PRF"
            Me.Refresh()
            Sacar_Xml_Previas_MySQL(iCompe_ACTIVA, idDeporte)
            Me.Refresh()

        End If

        Dim mensaje As String = "ficheros generados"

        MsgBox("FICHEROS GENERADOS EN: " & vbCr & vbCr & UCase(Unidad_OnLine), MsgBoxStyle.Information, "")

        Sacar_Xml = mensaje

    End Function


End Class
