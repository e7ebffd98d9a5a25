''' <summary>
''' Lets the user place a serve or rally point on a 234 by 507 court drawn in Picture2, and stores
''' that point in strEvento. Each repaint redraws the court through Sacar_Dibujo_Campo, which reads
''' iFormatoProcedencia to mark the serve spot and hatch the target zone, or to pick the hit zone
''' for a rally, setting iZona in both cases. Picture2_MouseUp accepts a click only inside iZona,
''' rotates it, scales it by 137/10, and mirrors it for some zones before writing it out. A rally
''' needs two clicks, and only the bounce click closes the form.
''' </summary>
Public Class FrmCampo

    ''' <summary>
    ''' Shared with PintarSitioSaque and RallarZonaServicio, but these are only valid between their
    ''' creation and disposal inside Sacar_Dibujo_Campo, so those helpers cannot be called on their
    ''' own.
    ''' </summary>
    Private Superficie As Graphics
    Private Lapiz As Pen
    Private AnguloSuperior As Point
    Private Tamano As Size
    Private Rectangulo As Rectangle
    ''' <summary>
    ''' Set to True on the first activation and cleared again by Load.
    ''' </summary>
    Private bActivate As Boolean
    Private LbSel As Integer
    ''' <summary>
    ''' Zone a click must fall in, numbered as in ComprobarSiEnZonaValida; set while painting and
    ''' replaced after a rally's hit click.
    ''' </summary>
    Private iZona As Integer

    Private Sub FrmCampo_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If Not bActivate Then
            bActivate = True
        End If
    End Sub

    ''' <summary>
    ''' Sizes Picture2 to 234 by 507, the extent every coordinate constant in this form is based on;
    ''' the drawing, the zone checks and the 507/234 mirroring all depend on it.
    ''' </summary>
    Private Sub FrmCampo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.CenterToParent()

        bActivate = False

        Picture2.Top = 6
        Picture2.Width = 234
        Picture2.Height = 507

    End Sub

    ''' <summary>
    ''' Turns a click into event coordinates; a click outside iZona shows a message and leaves the
    ''' form open. Example: a click at (50, 300) rotates to (300, 184) and scales to 4110, 2520; if
    ''' iZona is below 5 it is mirrored to (207, 50), giving 2835, 685.
    ''' </summary>
    Private Sub Picture2_MouseUp(sender As Object, e As MouseEventArgs) Handles Picture2.MouseUp
        Dim iCy As Integer
        Dim iCx As Integer
        Dim iCx1 As Short
        Dim iCy1 As Short

        Select Case iFormatoProcedencia
            Case FORMATO_SAQUE_Y_TANTO
                If (ComprobarSiEnZonaValida(e.X, e.Y, iZona)) Then
                    iCy = e.Y
                    iCx = e.X

                    iCx1 = CShort(iCx)
                    iCy1 = CShort(iCy)
                    ' GirarCoordenadas takes Short arguments ByRef, so the rotation works on Short
                    ' copies that are then copied back into the Integer variables.
                    Call GirarCoordenadas(iCx1, iCy1)

                    iCy = iCy1
                    iCx = iCx1

                    ' Multiplying by 137 and then integer-dividing by 10 truncates; the largest
                    ' rotated x, 507, gives 6945, which fits a Short.
                    strEvento.CxServicio = CType(((iCx * 137) \ 10), Short)
                    strEvento.CyServicio = CType(((iCy * 137) \ 10), Short)

                    ' Zones 1 to 4 are the upper half; mirroring both axes reflects the point
                    ' through the court centre before it is rescaled.
                    If (iZona < 5) Then
                        iCx = InvertirCoordenada(1, CType(iCx, Short))
                        iCy = InvertirCoordenada(2, CType(iCy, Short))
                        strEvento.CxServicio = CType(((iCx * 137) \ 10), Short)
                        strEvento.CyServicio = CType(((iCy * 137) \ 10), Short)
                    End If

                    ' This format stores fixed origin values and reuses the serve point as the
                    ' rally result, so one click fills both.
                    strEvento.CxGOrigen = 1950
                    strEvento.CyGOrigen = 329

                    strEvento.CxGResultado = strEvento.CxServicio
                    strEvento.CyGResultado = strEvento.CyServicio

                Else
                    MsgBox(Mensajes(271), MsgBoxStyle.Critical, Mensajes(14))
                    Exit Sub
                End If

            ' Same as the previous case, except that only the serve point is written.
            Case FORMATO_SAQUE
                If (ComprobarSiEnZonaValida(e.X, e.Y, iZona)) Then
                    iCy = e.Y
                    iCx = e.X

                    iCx1 = CShort(iCx)
                    iCy1 = CShort(iCy)
                    Call GirarCoordenadas(iCx1, iCy1)

                    iCy = iCy1
                    iCx = iCx1

                    strEvento.CxServicio = CType(((iCx * 137) \ 10), Short)
                    strEvento.CyServicio = CType(((iCy * 137) \ 10), Short)

                    If (iZona < 5) Then
                        iCx = InvertirCoordenada(1, CType(iCx, Short))
                        iCy = InvertirCoordenada(2, CType(iCy, Short))
                        strEvento.CxServicio = CType(((iCx * 137) \ 10), Short)
                        strEvento.CyServicio = CType(((iCy * 137) \ 10), Short)
                    End If
                Else
                    MsgBox(Mensajes(271), MsgBoxStyle.Critical, Mensajes(14))
                    Exit Sub
                End If

            ' First click of a rally: the point where the ball was hit.
            Case FORMATO_TANTO_GOLPEO
                If (ComprobarSiEnZonaValida(e.X, e.Y, iZona)) Then
                    iCy = e.Y
                    iCx = e.X

                    iCx1 = CShort(iCx)
                    iCy1 = CShort(iCy)
                    Call GirarCoordenadas(iCx1, iCy1)

                    iCy = iCy1
                    iCx = iCx1

                    strEvento.CxGOrigen = CType(((iCx * 137) \ 10), Short)
                    strEvento.CyGOrigen = CType(((iCy * 137) \ 10), Short)

                    ' Marks the hit in red at the raw click position, not the rotated one.
                    Superficie = Picture2.CreateGraphics
                    Lapiz = New System.Drawing.Pen(Color.Red, 8)

                    Lapiz.Width = 4

                    Superficie.DrawLine(Lapiz, e.X, e.Y, e.X + 2, e.Y + 6)
                    Superficie.Dispose()
                    Lapiz.Dispose()

                    ' Hits in the lower half (zones 5 to 8 or 10) are mirrored, while the bounce
                    ' case mirrors zones below 5. A zone 10 hit leads to a bounce zone of 1 or 2,
                    ' so both of its points are mirrored.
                    If ((iZona > 4 And iZona < 9) Or iZona = 10) Then
                        iCx = InvertirCoordenada(1, CType(iCx, Short))
                        iCy = InvertirCoordenada(2, CType(iCy, Short))
                        strEvento.CxGOrigen = CType(((iCx * 137) \ 10), Short)
                        strEvento.CyGOrigen = CType(((iCy * 137) \ 10), Short)
                    End If

                    ' Changing the format and zone, and leaving by Exit Sub instead of reaching
                    ' Close, makes the next click go to the bounce case and be checked against the
                    ' new zone.
                    iFormatoProcedencia = FORMATO_TANTO_BOTE

                    ' The bounce must land in the other half. A zone 9 (upper) hit moves to 6 or 5
                    ' (lower), and any other hit to 2 or 1 (upper). TipoPartido 1 picks the zone
                    ' limited to x 30 to 204.
                    If iZona = 9 Then
                        If TipoPartido = 1 Then
                            iZona = 6
                        Else
                            iZona = 5
                        End If
                    Else
                        If TipoPartido = 1 Then
                            iZona = 2
                        Else
                            iZona = 1
                        End If
                    End If

                    Exit Sub
                Else
                    MsgBox(Mensajes(271), MsgBoxStyle.Critical, Mensajes(14))
                    Exit Sub
                End If


            ' Second rally click: stores the bounce as the result and falls through to Close.
            Case FORMATO_TANTO_BOTE
                If (ComprobarSiEnZonaValida(e.X, e.Y, iZona)) Then
                    iCy = e.Y
                    iCx = e.X

                    iCx1 = CShort(iCx)
                    iCy1 = CShort(iCy)
                    Call GirarCoordenadas(iCx1, iCy1)

                    iCy = iCy1
                    iCx = iCx1

                    strEvento.CxGResultado = CType(((iCx * 137) \ 10), Short)
                    strEvento.CyGResultado = CType(((iCy * 137) \ 10), Short)

                    If iZona < 5 Then
                        iCx = InvertirCoordenada(1, CType(iCx, Short))
                        iCy = InvertirCoordenada(2, CType(iCy, Short))
                        strEvento.CxGResultado = CType(((iCx * 137) \ 10), Short)
                        strEvento.CyGResultado = CType(((iCy * 137) \ 10), Short)
                    End If
                Else
                    MsgBox(Mensajes(271), MsgBoxStyle.Critical, Mensajes(14))
                    Exit Sub
                End If

        End Select
        ' Reached after a valid click in every case except the hit click, and also for any format
        ' value not listed above.
        Close()
    End Sub

    Private Sub Picture2_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Picture2.Paint
        Call Sacar_Dibujo_Campo()
    End Sub

    ''' <summary>
    ''' Draws the court with a new surface and a white pen, then lets the format add an overlay. The
    ''' helpers reuse Superficie and Lapiz, so they must run before the disposal at the end.
    ''' </summary>
    Public Sub Sacar_Dibujo_Campo()

        Superficie = Picture2.CreateGraphics
        Lapiz = New System.Drawing.Pen(Color.White, 4)
        Picture2.BackColor = Color.Gray

        ' The outer box, then the centre line at y 253, side lines at x 30 and 204, cross lines at
        ' y 117 and 390 joined at x 117, and short ticks at x 117 on both ends.
        Superficie.DrawRectangle(Lapiz, 0, 0, 234, 507)

        Lapiz.Width = 2
        Superficie.DrawLine(Lapiz, 0, 253, 234, 253)

        Lapiz.Width = 2
        Superficie.DrawLine(Lapiz, 30, 0, 30, 507)

        Lapiz.Width = 2
        Superficie.DrawLine(Lapiz, 204, 0, 204, 507)

        Lapiz.Width = 2
        Superficie.DrawLine(Lapiz, 117, 253, 117, 390)

        Lapiz.Width = 2
        Superficie.DrawLine(Lapiz, 117, 117, 117, 253)

        Lapiz.Width = 2
        Superficie.DrawLine(Lapiz, 30, 117, 204, 117)

        Lapiz.Width = 2
        Superficie.DrawLine(Lapiz, 30, 390, 204, 390)

        Lapiz.Width = 4
        Superficie.DrawLine(Lapiz, 117, 0, 117, 6)
        Lapiz.Width = 4
        Superficie.DrawLine(Lapiz, 117, 501, 117, 507)

        Select Case iFormatoProcedencia
            Case FORMATO_SAQUE_Y_TANTO
                Call PintarSitioSaque()
                Call RallarZonaServicio(iZona)

            Case FORMATO_SAQUE
                Call PintarSitioSaque()
                Call RallarZonaServicio(iZona)

            ' For a rally, the hit zone is the half whose label shows the winning team: 9 for the
            ' upper label, 10 for the lower. Switching to FORMATO_TANTO_GOLPEO keeps later
            ' repaints from repeating this choice.
            Case FORMATO_TANTO
                ' iCodLV and the result of EquipoContrario are 1-based, hence the -1 when indexing
                ' strEquipos.
                If strEquipos(strServicio.iCodLV - 1).Direccion = 1 Then
                    Label1_0.Text = strEquipos(strServicio.iCodLV - 1).Nombre                             ' Superior.
                    Label1_1.Text = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).Nombre           ' Inferior.
                    If strEvento.NidEqGana = strServicio.NidEq Then
                        iZona = 9
                    Else
                        iZona = 10
                    End If
                Else
                    Label1_1.Text = strEquipos(strServicio.iCodLV - 1).Nombre
                    Label1_0.Text = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).Nombre
                    If strEvento.NidEqGana = strServicio.NidEq Then
                        iZona = 10
                    Else
                        iZona = 9
                    End If
                End If
                iFormatoProcedencia = FORMATO_TANTO_GOLPEO

            Case FORMATO_TANTO_GOLPEO

            Case FORMATO_TANTO_BOTE

        End Select

        Superficie.Dispose()
        Lapiz.Dispose()
    End Sub

    ''' <summary>
    ''' Puts the team names on the labels, draws a red tick beside the centre mark on the serving
    ''' team's end, and sets iZona to a box in the other half. For example, with Direccion 1,
    ''' TipoJuego 1 and NTanto 3 (odd), the tick goes at x 122 and iZona becomes 7. Any Direccion
    ''' other than 1 or 2 draws nothing and leaves iZona unchanged.
    ''' </summary>
    Sub PintarSitioSaque()

        Dim iNTanto As Integer

        Select Case strEquipos(strServicio.iCodLV - 1).Direccion

            Case 1
                Label1_0.Text = strEquipos(strServicio.iCodLV - 1).Nombre           ' Superior
                Label1_1.Text = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).Nombre ' Inferior.
                ' CurrentSet is 1-based.
                iNTanto = strMarcador(CurrentSet - 1).NTanto
                ' For the same point-count parity, TipoJuego 1 and any other value put the tick on
                ' opposite sides of the centre mark.
                If TipoJuego = 1 Then
                    If iNTanto Mod 2 <> 0 Then
                        Lapiz.Width = 8
                        Lapiz.Color = Color.Red
                        Superficie.DrawLine(Lapiz, 122, 0, 122, 6)
                        iZona = 7
                    Else
                        Lapiz.Width = 8
                        Lapiz.Color = Color.Red
                        Superficie.DrawLine(Lapiz, 112, 0, 112, 6)
                        iZona = 8
                    End If
                Else
                    If iNTanto Mod 2 = 0 Then
                        Lapiz.Width = 8
                        Lapiz.Color = Color.Red
                        Superficie.DrawLine(Lapiz, 122, 0, 122, 6)
                        iZona = 7
                    Else
                        Lapiz.Width = 8
                        Lapiz.Color = Color.Red
                        Superficie.DrawLine(Lapiz, 112, 0, 112, 6)
                        iZona = 8
                    End If
                End If

            ' A bottom-end server gets a target zone of 3 or 4, in the upper half.
            Case 2
                Label1_1.Text = strEquipos(strServicio.iCodLV - 1).Nombre           ' Inferior
                Label1_0.Text = strEquipos(EquipoContrario(strServicio.iCodLV) - 1).Nombre  ' Superior.
                iNTanto = strMarcador(CurrentSet - 1).NTanto
                If TipoJuego = 1 Then
                    If iNTanto Mod 2 <> 0 Then
                        Lapiz.Width = 8
                        Lapiz.Color = Color.Red
                        Superficie.DrawLine(Lapiz, 112, 501, 112, 507)
                        iZona = 4
                    Else
                        Lapiz.Width = 8
                        Lapiz.Color = Color.Red
                        Superficie.DrawLine(Lapiz, 122, 501, 122, 507)
                        iZona = 3
                    End If
                Else
                    If iNTanto Mod 2 <> 0 Then
                        Lapiz.Width = 8
                        Lapiz.Color = Color.Red
                        Superficie.DrawLine(Lapiz, 122, 501, 122, 507)
                        iZona = 3
                    Else
                        Lapiz.Width = 8
                        Lapiz.Color = Color.Red
                        Superficie.DrawLine(Lapiz, 112, 501, 112, 507)
                        iZona = 4
                    End If
                End If

        End Select
    End Sub

    Sub RallarZonaServicio(iZona As Integer)

        Dim iY As Integer

        Select Case iZona

            Case 3

                iY = 6
                Do
                    Lapiz.Width = 1
                    Lapiz.Color = Color.Red
                    Superficie.DrawLine(Lapiz, 30, (117 + iY), 117, (117 + iY))
                    iY = iY + 10
                Loop While iY <= (117 + 9)
            Case 4

                iY = 6
                Do
                    Lapiz.Width = 1
                    Lapiz.Color = Color.Red
                    Superficie.DrawLine(Lapiz, 117, (117 + iY), 204, (117 + iY))
                    iY = iY + 10
                Loop While (iY <= (117 + 9))
            Case 7

                iY = 6
                Do
                    Lapiz.Width = 1
                    Lapiz.Color = Color.Red
                    Superficie.DrawLine(Lapiz, 30, (253 + iY), 117, (253 + iY))
                    iY = iY + 10
                Loop While (iY <= (117 + 9))
            Case 8

                iY = 6
                Do
                    Lapiz.Width = 1
                    Lapiz.Color = Color.Red
                    Superficie.DrawLine(Lapiz, 117, (253 + iY), 204, (253 + iY))
                    iY = iY + 10
                Loop While (iY <= (117 + 9))
        End Select
    End Sub

    ''' <summary>
    ''' Mirrors a rotated coordinate across the court. Type 1 is the long axis (0 to 507) and any
    ''' other type the short axis (0 to 234); for example, 300 with type 1 gives 207.
    ''' </summary>
    Function InvertirCoordenada(iTipo As Short, iCoor As Short) As Short

        If (iTipo = 1) Then
            InvertirCoordenada = 507 - (iCoor)
        Else
            InvertirCoordenada = 234 - (iCoor)
        End If

    End Function

    ''' <summary>
    ''' Rotates picture coordinates a quarter turn so the court's long side becomes x: (x, y)
    ''' becomes (y, 234 - x), so (50, 300) becomes (300, 184). iAux is needed because both arguments
    ''' are overwritten.
    ''' </summary>
    Sub GirarCoordenadas(ByRef iCx As Short, ByRef iCy As Short)

        Dim iAux As Short

        iAux = iCx
        iCx = iCy
        iCy = 234 - iAux

    End Sub

    ''' <summary>
    ''' Tests an unrotated picture point against a zone. Zones 1 and 9 are the upper half (y up to
    ''' 253) and 5 and 10 the lower half. Zones 2 and 6 are those halves limited to x 30 to 204.
    ''' Zones 3 and 4 are the left and right boxes between y 117 and 253, and 7 and 8 those between
    ''' y 253 and 390. Every bound is inclusive, so a click on y 253 or x 117 counts for both
    ''' neighbouring zones; unknown zones give False.
    ''' </summary>
    Function ComprobarSiEnZonaValida(iCx As Integer, iCy As Integer, iZona As Integer) As Boolean

        Select Case iZona

            Case 1      'Zona 1
                If (iCy <= 253) Then
                    ComprobarSiEnZonaValida = True
                Else
                    ComprobarSiEnZonaValida = False
                End If
            Case 2      'Zona 2
                If (iCy <= 253 And iCx >= 30 And iCx <= 204) Then
                    ComprobarSiEnZonaValida = True
                Else
                    ComprobarSiEnZonaValida = False
                End If
            Case 3      'Zona 3
                If (iCy <= 253 And iCx >= 30 And iCy >= 117 And iCx <= 117) Then
                    ComprobarSiEnZonaValida = True
                Else
                    ComprobarSiEnZonaValida = False
                End If
            Case 4      'Zona 4
                If (iCy <= 253 And iCx >= 117 And iCy >= 117 And iCx <= 204) Then
                    ComprobarSiEnZonaValida = True
                Else
                    ComprobarSiEnZonaValida = False
                End If
            Case 5      'Zona 5
                If (iCy >= 253) Then
                    ComprobarSiEnZonaValida = True
                Else
                    ComprobarSiEnZonaValida = False
                End If
            Case 6      'Zona 6
                If (iCy >= 253 And iCx >= 30 And iCx <= 204) Then
                    ComprobarSiEnZonaValida = True
                Else
                    ComprobarSiEnZonaValida = False
                End If
            Case 7      'Zona 7
                If (iCy >= 253 And iCx >= 30 And iCy <= 390 And iCx <= 117) Then
                    ComprobarSiEnZonaValida = True
                Else
                    ComprobarSiEnZonaValida = False
                End If
            Case 8      'Zona 8
                If (iCy >= 253 And iCx >= 117 And iCy <= 390 And iCx <= 204) Then
                    ComprobarSiEnZonaValida = True
                Else
                    ComprobarSiEnZonaValida = False
                End If
            Case 9      'Zona 9
                If (iCy <= 253) Then
                    ComprobarSiEnZonaValida = True
                Else
                    ComprobarSiEnZonaValida = False
                End If
            Case 10        'Zona 10
                If (iCy >= 253) Then
                    ComprobarSiEnZonaValida = True
                Else
                    ComprobarSiEnZonaValida = False
                End If
            Case Else
                ComprobarSiEnZonaValida = False
        End Select

    End Function

End Class
