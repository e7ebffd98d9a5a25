<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cb_idCompeWeb = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cb_idDeporte = New System.Windows.Forms.ComboBox()
        Me.txt_idCompeWeb = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_idColumnasWeb = New System.Windows.Forms.TextBox()
        Me.btnAñadirCOM = New System.Windows.Forms.Button()
        Me.GroupBox_10 = New System.Windows.Forms.GroupBox()
        Me.txt_DesplazarNumeroVeces_10 = New System.Windows.Forms.TextBox()
        Me.lb_DesplazarNumeroVeces_10 = New System.Windows.Forms.Label()
        Me.lb_DesplazarUltimaFila_10 = New System.Windows.Forms.Label()
        Me.cb_DesplazarUltimaFila_10 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cb_TotalesUltimaFila_10 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cb_DatosEquipo_10 = New System.Windows.Forms.ComboBox()
        Me.GroupBox_20 = New System.Windows.Forms.GroupBox()
        Me.txt_DesplazarNumeroVeces_20 = New System.Windows.Forms.TextBox()
        Me.lb_DesplazarNumeroVeces_20 = New System.Windows.Forms.Label()
        Me.lb_DesplazarUltimaFila_20 = New System.Windows.Forms.Label()
        Me.cb_DesplazarUltimaFila_20 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cb_TotalesUltimaFila_20 = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cb_DatosEquipo_20 = New System.Windows.Forms.ComboBox()
        Me.GroupBox_21 = New System.Windows.Forms.GroupBox()
        Me.txt_DesplazarNumeroVeces_21 = New System.Windows.Forms.TextBox()
        Me.lb_DesplazarNumeroVeces_21 = New System.Windows.Forms.Label()
        Me.lb_DesplazarUltimaFila_21 = New System.Windows.Forms.Label()
        Me.cb_DesplazarUltimaFila_21 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cb_TotalesUltimaFila_21 = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cb_DatosEquipo_21 = New System.Windows.Forms.ComboBox()
        Me.GroupBox_11 = New System.Windows.Forms.GroupBox()
        Me.txt_DesplazarNumeroVeces_11 = New System.Windows.Forms.TextBox()
        Me.lb_DesplazarNumeroVeces_11 = New System.Windows.Forms.Label()
        Me.lb_DesplazarUltimaFila_11 = New System.Windows.Forms.Label()
        Me.cb_DesplazarUltimaFila_11 = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cb_TotalesUltimaFila_11 = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cb_DatosEquipo_11 = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnActualizar = New System.Windows.Forms.Button()
        Me.btnColumnas = New System.Windows.Forms.Button()
        Me.GroupBoxCOM = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_idCompeUnico = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cb_Unico = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox_10.SuspendLayout()
        Me.GroupBox_20.SuspendLayout()
        Me.GroupBox_21.SuspendLayout()
        Me.GroupBox_11.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBoxCOM.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(230, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Competiciones"
        '
        'cb_idCompeWeb
        '
        Me.cb_idCompeWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_idCompeWeb.FormattingEnabled = True
        Me.cb_idCompeWeb.Location = New System.Drawing.Point(233, 31)
        Me.cb_idCompeWeb.Name = "cb_idCompeWeb"
        Me.cb_idCompeWeb.Size = New System.Drawing.Size(198, 23)
        Me.cb_idCompeWeb.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(10, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 15)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Deporte"
        '
        'cb_idDeporte
        '
        Me.cb_idDeporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_idDeporte.FormattingEnabled = True
        Me.cb_idDeporte.Location = New System.Drawing.Point(10, 31)
        Me.cb_idDeporte.Name = "cb_idDeporte"
        Me.cb_idDeporte.Size = New System.Drawing.Size(198, 23)
        Me.cb_idDeporte.TabIndex = 0
        '
        'txt_idCompeWeb
        '
        Me.txt_idCompeWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCompeWeb.Location = New System.Drawing.Point(437, 31)
        Me.txt_idCompeWeb.Name = "txt_idCompeWeb"
        Me.txt_idCompeWeb.Size = New System.Drawing.Size(68, 21)
        Me.txt_idCompeWeb.TabIndex = 2
        Me.txt_idCompeWeb.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(443, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 15)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "idUnico"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txt_idColumnasWeb)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txt_idCompeWeb)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cb_idDeporte)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.cb_idCompeWeb)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1004, 62)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(504, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 15)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "idColumnas"
        '
        'txt_idColumnasWeb
        '
        Me.txt_idColumnasWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idColumnasWeb.Location = New System.Drawing.Point(511, 31)
        Me.txt_idColumnasWeb.Name = "txt_idColumnasWeb"
        Me.txt_idColumnasWeb.Size = New System.Drawing.Size(68, 21)
        Me.txt_idColumnasWeb.TabIndex = 3
        Me.txt_idColumnasWeb.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnAñadirCOM
        '
        Me.btnAñadirCOM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAñadirCOM.Location = New System.Drawing.Point(314, 26)
        Me.btnAñadirCOM.Name = "btnAñadirCOM"
        Me.btnAñadirCOM.Size = New System.Drawing.Size(73, 28)
        Me.btnAñadirCOM.TabIndex = 11
        Me.btnAñadirCOM.Text = "Añadir"
        Me.btnAñadirCOM.UseVisualStyleBackColor = True
        '
        'GroupBox_10
        '
        Me.GroupBox_10.Controls.Add(Me.txt_DesplazarNumeroVeces_10)
        Me.GroupBox_10.Controls.Add(Me.lb_DesplazarNumeroVeces_10)
        Me.GroupBox_10.Controls.Add(Me.lb_DesplazarUltimaFila_10)
        Me.GroupBox_10.Controls.Add(Me.cb_DesplazarUltimaFila_10)
        Me.GroupBox_10.Controls.Add(Me.Label7)
        Me.GroupBox_10.Controls.Add(Me.cb_TotalesUltimaFila_10)
        Me.GroupBox_10.Controls.Add(Me.Label6)
        Me.GroupBox_10.Controls.Add(Me.cb_DatosEquipo_10)
        Me.GroupBox_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_10.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox_10.Location = New System.Drawing.Point(521, 13)
        Me.GroupBox_10.Name = "GroupBox_10"
        Me.GroupBox_10.Size = New System.Drawing.Size(448, 159)
        Me.GroupBox_10.TabIndex = 1
        Me.GroupBox_10.TabStop = False
        Me.GroupBox_10.Text = "Estadísticas Acumuladas"
        '
        'txt_DesplazarNumeroVeces_10
        '
        Me.txt_DesplazarNumeroVeces_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_DesplazarNumeroVeces_10.Location = New System.Drawing.Point(297, 113)
        Me.txt_DesplazarNumeroVeces_10.Name = "txt_DesplazarNumeroVeces_10"
        Me.txt_DesplazarNumeroVeces_10.Size = New System.Drawing.Size(50, 21)
        Me.txt_DesplazarNumeroVeces_10.TabIndex = 3
        Me.txt_DesplazarNumeroVeces_10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lb_DesplazarNumeroVeces_10
        '
        Me.lb_DesplazarNumeroVeces_10.AutoSize = True
        Me.lb_DesplazarNumeroVeces_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_DesplazarNumeroVeces_10.ForeColor = System.Drawing.Color.Black
        Me.lb_DesplazarNumeroVeces_10.Location = New System.Drawing.Point(6, 117)
        Me.lb_DesplazarNumeroVeces_10.Name = "lb_DesplazarNumeroVeces_10"
        Me.lb_DesplazarNumeroVeces_10.Size = New System.Drawing.Size(264, 15)
        Me.lb_DesplazarNumeroVeces_10.TabIndex = 16
        Me.lb_DesplazarNumeroVeces_10.Text = "Número de veces a desplazar a la dcha."
        '
        'lb_DesplazarUltimaFila_10
        '
        Me.lb_DesplazarUltimaFila_10.AutoSize = True
        Me.lb_DesplazarUltimaFila_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_DesplazarUltimaFila_10.ForeColor = System.Drawing.Color.Black
        Me.lb_DesplazarUltimaFila_10.Location = New System.Drawing.Point(6, 86)
        Me.lb_DesplazarUltimaFila_10.Name = "lb_DesplazarUltimaFila_10"
        Me.lb_DesplazarUltimaFila_10.Size = New System.Drawing.Size(263, 15)
        Me.lb_DesplazarUltimaFila_10.TabIndex = 14
        Me.lb_DesplazarUltimaFila_10.Text = "Desplazar a la derecha línea de Totales"
        '
        'cb_DesplazarUltimaFila_10
        '
        Me.cb_DesplazarUltimaFila_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_DesplazarUltimaFila_10.FormattingEnabled = True
        Me.cb_DesplazarUltimaFila_10.Location = New System.Drawing.Point(297, 83)
        Me.cb_DesplazarUltimaFila_10.Name = "cb_DesplazarUltimaFila_10"
        Me.cb_DesplazarUltimaFila_10.Size = New System.Drawing.Size(50, 23)
        Me.cb_DesplazarUltimaFila_10.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(6, 57)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(231, 15)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Última línea con Totales de equipo"
        '
        'cb_TotalesUltimaFila_10
        '
        Me.cb_TotalesUltimaFila_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_TotalesUltimaFila_10.FormattingEnabled = True
        Me.cb_TotalesUltimaFila_10.Location = New System.Drawing.Point(297, 54)
        Me.cb_TotalesUltimaFila_10.Name = "cb_TotalesUltimaFila_10"
        Me.cb_TotalesUltimaFila_10.Size = New System.Drawing.Size(50, 23)
        Me.cb_TotalesUltimaFila_10.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(6, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(263, 15)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "'Datos de Equipo' en lista de Jugadores"
        '
        'cb_DatosEquipo_10
        '
        Me.cb_DatosEquipo_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_DatosEquipo_10.FormattingEnabled = True
        Me.cb_DatosEquipo_10.Location = New System.Drawing.Point(297, 25)
        Me.cb_DatosEquipo_10.Name = "cb_DatosEquipo_10"
        Me.cb_DatosEquipo_10.Size = New System.Drawing.Size(50, 23)
        Me.cb_DatosEquipo_10.TabIndex = 0
        '
        'GroupBox_20
        '
        Me.GroupBox_20.Controls.Add(Me.txt_DesplazarNumeroVeces_20)
        Me.GroupBox_20.Controls.Add(Me.lb_DesplazarNumeroVeces_20)
        Me.GroupBox_20.Controls.Add(Me.lb_DesplazarUltimaFila_20)
        Me.GroupBox_20.Controls.Add(Me.cb_DesplazarUltimaFila_20)
        Me.GroupBox_20.Controls.Add(Me.Label11)
        Me.GroupBox_20.Controls.Add(Me.cb_TotalesUltimaFila_20)
        Me.GroupBox_20.Controls.Add(Me.Label12)
        Me.GroupBox_20.Controls.Add(Me.cb_DatosEquipo_20)
        Me.GroupBox_20.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_20.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox_20.Location = New System.Drawing.Point(40, 13)
        Me.GroupBox_20.Name = "GroupBox_20"
        Me.GroupBox_20.Size = New System.Drawing.Size(448, 159)
        Me.GroupBox_20.TabIndex = 0
        Me.GroupBox_20.TabStop = False
        Me.GroupBox_20.Text = "Estadísticas de Partido"
        '
        'txt_DesplazarNumeroVeces_20
        '
        Me.txt_DesplazarNumeroVeces_20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_DesplazarNumeroVeces_20.Location = New System.Drawing.Point(297, 113)
        Me.txt_DesplazarNumeroVeces_20.Name = "txt_DesplazarNumeroVeces_20"
        Me.txt_DesplazarNumeroVeces_20.Size = New System.Drawing.Size(50, 21)
        Me.txt_DesplazarNumeroVeces_20.TabIndex = 3
        Me.txt_DesplazarNumeroVeces_20.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lb_DesplazarNumeroVeces_20
        '
        Me.lb_DesplazarNumeroVeces_20.AutoSize = True
        Me.lb_DesplazarNumeroVeces_20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_DesplazarNumeroVeces_20.ForeColor = System.Drawing.Color.Black
        Me.lb_DesplazarNumeroVeces_20.Location = New System.Drawing.Point(6, 117)
        Me.lb_DesplazarNumeroVeces_20.Name = "lb_DesplazarNumeroVeces_20"
        Me.lb_DesplazarNumeroVeces_20.Size = New System.Drawing.Size(264, 15)
        Me.lb_DesplazarNumeroVeces_20.TabIndex = 16
        Me.lb_DesplazarNumeroVeces_20.Text = "Número de veces a desplazar a la dcha."
        '
        'lb_DesplazarUltimaFila_20
        '
        Me.lb_DesplazarUltimaFila_20.AutoSize = True
        Me.lb_DesplazarUltimaFila_20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_DesplazarUltimaFila_20.ForeColor = System.Drawing.Color.Black
        Me.lb_DesplazarUltimaFila_20.Location = New System.Drawing.Point(6, 86)
        Me.lb_DesplazarUltimaFila_20.Name = "lb_DesplazarUltimaFila_20"
        Me.lb_DesplazarUltimaFila_20.Size = New System.Drawing.Size(263, 15)
        Me.lb_DesplazarUltimaFila_20.TabIndex = 14
        Me.lb_DesplazarUltimaFila_20.Text = "Desplazar a la derecha línea de Totales"
        '
        'cb_DesplazarUltimaFila_20
        '
        Me.cb_DesplazarUltimaFila_20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_DesplazarUltimaFila_20.FormattingEnabled = True
        Me.cb_DesplazarUltimaFila_20.Location = New System.Drawing.Point(297, 83)
        Me.cb_DesplazarUltimaFila_20.Name = "cb_DesplazarUltimaFila_20"
        Me.cb_DesplazarUltimaFila_20.Size = New System.Drawing.Size(50, 23)
        Me.cb_DesplazarUltimaFila_20.TabIndex = 2
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(6, 57)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(231, 15)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Última línea con Totales de equipo"
        '
        'cb_TotalesUltimaFila_20
        '
        Me.cb_TotalesUltimaFila_20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_TotalesUltimaFila_20.FormattingEnabled = True
        Me.cb_TotalesUltimaFila_20.Location = New System.Drawing.Point(297, 54)
        Me.cb_TotalesUltimaFila_20.Name = "cb_TotalesUltimaFila_20"
        Me.cb_TotalesUltimaFila_20.Size = New System.Drawing.Size(50, 23)
        Me.cb_TotalesUltimaFila_20.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(6, 28)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(263, 15)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "'Datos de Equipo' en lista de Jugadores"
        '
        'cb_DatosEquipo_20
        '
        Me.cb_DatosEquipo_20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_DatosEquipo_20.FormattingEnabled = True
        Me.cb_DatosEquipo_20.Location = New System.Drawing.Point(297, 25)
        Me.cb_DatosEquipo_20.Name = "cb_DatosEquipo_20"
        Me.cb_DatosEquipo_20.Size = New System.Drawing.Size(50, 23)
        Me.cb_DatosEquipo_20.TabIndex = 0
        '
        'GroupBox_21
        '
        Me.GroupBox_21.Controls.Add(Me.txt_DesplazarNumeroVeces_21)
        Me.GroupBox_21.Controls.Add(Me.lb_DesplazarNumeroVeces_21)
        Me.GroupBox_21.Controls.Add(Me.lb_DesplazarUltimaFila_21)
        Me.GroupBox_21.Controls.Add(Me.cb_DesplazarUltimaFila_21)
        Me.GroupBox_21.Controls.Add(Me.Label10)
        Me.GroupBox_21.Controls.Add(Me.cb_TotalesUltimaFila_21)
        Me.GroupBox_21.Controls.Add(Me.Label13)
        Me.GroupBox_21.Controls.Add(Me.cb_DatosEquipo_21)
        Me.GroupBox_21.Enabled = False
        Me.GroupBox_21.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_21.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox_21.Location = New System.Drawing.Point(40, 209)
        Me.GroupBox_21.Name = "GroupBox_21"
        Me.GroupBox_21.Size = New System.Drawing.Size(448, 159)
        Me.GroupBox_21.TabIndex = 15
        Me.GroupBox_21.TabStop = False
        Me.GroupBox_21.Text = "Estadísticas de Partido PORTEROS"
        '
        'txt_DesplazarNumeroVeces_21
        '
        Me.txt_DesplazarNumeroVeces_21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_DesplazarNumeroVeces_21.Location = New System.Drawing.Point(297, 113)
        Me.txt_DesplazarNumeroVeces_21.Name = "txt_DesplazarNumeroVeces_21"
        Me.txt_DesplazarNumeroVeces_21.Size = New System.Drawing.Size(50, 21)
        Me.txt_DesplazarNumeroVeces_21.TabIndex = 3
        Me.txt_DesplazarNumeroVeces_21.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lb_DesplazarNumeroVeces_21
        '
        Me.lb_DesplazarNumeroVeces_21.AutoSize = True
        Me.lb_DesplazarNumeroVeces_21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_DesplazarNumeroVeces_21.ForeColor = System.Drawing.Color.Black
        Me.lb_DesplazarNumeroVeces_21.Location = New System.Drawing.Point(6, 117)
        Me.lb_DesplazarNumeroVeces_21.Name = "lb_DesplazarNumeroVeces_21"
        Me.lb_DesplazarNumeroVeces_21.Size = New System.Drawing.Size(264, 15)
        Me.lb_DesplazarNumeroVeces_21.TabIndex = 16
        Me.lb_DesplazarNumeroVeces_21.Text = "Número de veces a desplazar a la dcha."
        '
        'lb_DesplazarUltimaFila_21
        '
        Me.lb_DesplazarUltimaFila_21.AutoSize = True
        Me.lb_DesplazarUltimaFila_21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_DesplazarUltimaFila_21.ForeColor = System.Drawing.Color.Black
        Me.lb_DesplazarUltimaFila_21.Location = New System.Drawing.Point(6, 86)
        Me.lb_DesplazarUltimaFila_21.Name = "lb_DesplazarUltimaFila_21"
        Me.lb_DesplazarUltimaFila_21.Size = New System.Drawing.Size(263, 15)
        Me.lb_DesplazarUltimaFila_21.TabIndex = 14
        Me.lb_DesplazarUltimaFila_21.Text = "Desplazar a la derecha línea de Totales"
        '
        'cb_DesplazarUltimaFila_21
        '
        Me.cb_DesplazarUltimaFila_21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_DesplazarUltimaFila_21.FormattingEnabled = True
        Me.cb_DesplazarUltimaFila_21.Location = New System.Drawing.Point(297, 83)
        Me.cb_DesplazarUltimaFila_21.Name = "cb_DesplazarUltimaFila_21"
        Me.cb_DesplazarUltimaFila_21.Size = New System.Drawing.Size(50, 23)
        Me.cb_DesplazarUltimaFila_21.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(6, 57)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(231, 15)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Última línea con Totales de equipo"
        '
        'cb_TotalesUltimaFila_21
        '
        Me.cb_TotalesUltimaFila_21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_TotalesUltimaFila_21.FormattingEnabled = True
        Me.cb_TotalesUltimaFila_21.Location = New System.Drawing.Point(297, 54)
        Me.cb_TotalesUltimaFila_21.Name = "cb_TotalesUltimaFila_21"
        Me.cb_TotalesUltimaFila_21.Size = New System.Drawing.Size(50, 23)
        Me.cb_TotalesUltimaFila_21.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(6, 28)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(263, 15)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "'Datos de Equipo' en lista de Jugadores"
        '
        'cb_DatosEquipo_21
        '
        Me.cb_DatosEquipo_21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_DatosEquipo_21.FormattingEnabled = True
        Me.cb_DatosEquipo_21.Location = New System.Drawing.Point(297, 25)
        Me.cb_DatosEquipo_21.Name = "cb_DatosEquipo_21"
        Me.cb_DatosEquipo_21.Size = New System.Drawing.Size(50, 23)
        Me.cb_DatosEquipo_21.TabIndex = 0
        '
        'GroupBox_11
        '
        Me.GroupBox_11.Controls.Add(Me.txt_DesplazarNumeroVeces_11)
        Me.GroupBox_11.Controls.Add(Me.lb_DesplazarNumeroVeces_11)
        Me.GroupBox_11.Controls.Add(Me.lb_DesplazarUltimaFila_11)
        Me.GroupBox_11.Controls.Add(Me.cb_DesplazarUltimaFila_11)
        Me.GroupBox_11.Controls.Add(Me.Label16)
        Me.GroupBox_11.Controls.Add(Me.cb_TotalesUltimaFila_11)
        Me.GroupBox_11.Controls.Add(Me.Label17)
        Me.GroupBox_11.Controls.Add(Me.cb_DatosEquipo_11)
        Me.GroupBox_11.Enabled = False
        Me.GroupBox_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_11.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox_11.Location = New System.Drawing.Point(521, 209)
        Me.GroupBox_11.Name = "GroupBox_11"
        Me.GroupBox_11.Size = New System.Drawing.Size(448, 159)
        Me.GroupBox_11.TabIndex = 14
        Me.GroupBox_11.TabStop = False
        Me.GroupBox_11.Text = "Estadísticas Acumuladas PORTEROS"
        '
        'txt_DesplazarNumeroVeces_11
        '
        Me.txt_DesplazarNumeroVeces_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_DesplazarNumeroVeces_11.Location = New System.Drawing.Point(297, 113)
        Me.txt_DesplazarNumeroVeces_11.Name = "txt_DesplazarNumeroVeces_11"
        Me.txt_DesplazarNumeroVeces_11.Size = New System.Drawing.Size(50, 21)
        Me.txt_DesplazarNumeroVeces_11.TabIndex = 4
        Me.txt_DesplazarNumeroVeces_11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lb_DesplazarNumeroVeces_11
        '
        Me.lb_DesplazarNumeroVeces_11.AutoSize = True
        Me.lb_DesplazarNumeroVeces_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_DesplazarNumeroVeces_11.ForeColor = System.Drawing.Color.Black
        Me.lb_DesplazarNumeroVeces_11.Location = New System.Drawing.Point(6, 117)
        Me.lb_DesplazarNumeroVeces_11.Name = "lb_DesplazarNumeroVeces_11"
        Me.lb_DesplazarNumeroVeces_11.Size = New System.Drawing.Size(264, 15)
        Me.lb_DesplazarNumeroVeces_11.TabIndex = 16
        Me.lb_DesplazarNumeroVeces_11.Text = "Número de veces a desplazar a la dcha."
        '
        'lb_DesplazarUltimaFila_11
        '
        Me.lb_DesplazarUltimaFila_11.AutoSize = True
        Me.lb_DesplazarUltimaFila_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_DesplazarUltimaFila_11.ForeColor = System.Drawing.Color.Black
        Me.lb_DesplazarUltimaFila_11.Location = New System.Drawing.Point(6, 86)
        Me.lb_DesplazarUltimaFila_11.Name = "lb_DesplazarUltimaFila_11"
        Me.lb_DesplazarUltimaFila_11.Size = New System.Drawing.Size(263, 15)
        Me.lb_DesplazarUltimaFila_11.TabIndex = 14
        Me.lb_DesplazarUltimaFila_11.Text = "Desplazar a la derecha línea de Totales"
        '
        'cb_DesplazarUltimaFila_11
        '
        Me.cb_DesplazarUltimaFila_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_DesplazarUltimaFila_11.FormattingEnabled = True
        Me.cb_DesplazarUltimaFila_11.Location = New System.Drawing.Point(297, 83)
        Me.cb_DesplazarUltimaFila_11.Name = "cb_DesplazarUltimaFila_11"
        Me.cb_DesplazarUltimaFila_11.Size = New System.Drawing.Size(50, 23)
        Me.cb_DesplazarUltimaFila_11.TabIndex = 3
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(6, 57)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(231, 15)
        Me.Label16.TabIndex = 12
        Me.Label16.Text = "Última línea con Totales de equipo"
        '
        'cb_TotalesUltimaFila_11
        '
        Me.cb_TotalesUltimaFila_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_TotalesUltimaFila_11.FormattingEnabled = True
        Me.cb_TotalesUltimaFila_11.Location = New System.Drawing.Point(297, 54)
        Me.cb_TotalesUltimaFila_11.Name = "cb_TotalesUltimaFila_11"
        Me.cb_TotalesUltimaFila_11.Size = New System.Drawing.Size(50, 23)
        Me.cb_TotalesUltimaFila_11.TabIndex = 2
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(6, 28)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(263, 15)
        Me.Label17.TabIndex = 10
        Me.Label17.Text = "'Datos de Equipo' en lista de Jugadores"
        '
        'cb_DatosEquipo_11
        '
        Me.cb_DatosEquipo_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_DatosEquipo_11.FormattingEnabled = True
        Me.cb_DatosEquipo_11.Location = New System.Drawing.Point(297, 25)
        Me.cb_DatosEquipo_11.Name = "cb_DatosEquipo_11"
        Me.cb_DatosEquipo_11.Size = New System.Drawing.Size(50, 23)
        Me.cb_DatosEquipo_11.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnActualizar)
        Me.GroupBox2.Controls.Add(Me.GroupBox_21)
        Me.GroupBox2.Controls.Add(Me.GroupBox_11)
        Me.GroupBox2.Controls.Add(Me.GroupBox_20)
        Me.GroupBox2.Controls.Add(Me.GroupBox_10)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 161)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(1002, 430)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'btnActualizar
        '
        Me.btnActualizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActualizar.Location = New System.Drawing.Point(790, 391)
        Me.btnActualizar.Name = "btnActualizar"
        Me.btnActualizar.Size = New System.Drawing.Size(179, 28)
        Me.btnActualizar.TabIndex = 16
        Me.btnActualizar.Text = "Actualizar Configuración"
        Me.btnActualizar.UseVisualStyleBackColor = True
        '
        'btnColumnas
        '
        Me.btnColumnas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnColumnas.Location = New System.Drawing.Point(804, 686)
        Me.btnColumnas.Name = "btnColumnas"
        Me.btnColumnas.Size = New System.Drawing.Size(179, 28)
        Me.btnColumnas.TabIndex = 17
        Me.btnColumnas.Text = "Configurar Columnas"
        Me.btnColumnas.UseVisualStyleBackColor = True
        '
        'GroupBoxCOM
        '
        Me.GroupBoxCOM.Controls.Add(Me.btnAñadirCOM)
        Me.GroupBoxCOM.Controls.Add(Me.Label1)
        Me.GroupBoxCOM.Controls.Add(Me.txt_idCompeUnico)
        Me.GroupBoxCOM.Controls.Add(Me.Label8)
        Me.GroupBoxCOM.Controls.Add(Me.cb_Unico)
        Me.GroupBoxCOM.Enabled = False
        Me.GroupBoxCOM.Location = New System.Drawing.Point(3, 73)
        Me.GroupBoxCOM.Name = "GroupBoxCOM"
        Me.GroupBoxCOM.Size = New System.Drawing.Size(1004, 62)
        Me.GroupBoxCOM.TabIndex = 1
        Me.GroupBoxCOM.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(229, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 15)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "idUnico"
        '
        'txt_idCompeUnico
        '
        Me.txt_idCompeUnico.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_idCompeUnico.Location = New System.Drawing.Point(223, 31)
        Me.txt_idCompeUnico.Name = "txt_idCompeUnico"
        Me.txt_idCompeUnico.Size = New System.Drawing.Size(68, 21)
        Me.txt_idCompeUnico.TabIndex = 1
        Me.txt_idCompeUnico.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(9, 12)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(102, 15)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Competiciones"
        '
        'cb_Unico
        '
        Me.cb_Unico.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_Unico.FormattingEnabled = True
        Me.cb_Unico.Location = New System.Drawing.Point(12, 31)
        Me.cb_Unico.Name = "cb_Unico"
        Me.cb_Unico.Size = New System.Drawing.Size(198, 23)
        Me.cb_Unico.TabIndex = 0
        '
        'frmConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1009, 726)
        Me.Controls.Add(Me.GroupBoxCOM)
        Me.Controls.Add(Me.btnColumnas)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfig"
        Me.ShowInTaskbar = False
        Me.Text = "CONFIGURACIÓN COLUMNAS WEB"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox_10.ResumeLayout(False)
        Me.GroupBox_10.PerformLayout()
        Me.GroupBox_20.ResumeLayout(False)
        Me.GroupBox_20.PerformLayout()
        Me.GroupBox_21.ResumeLayout(False)
        Me.GroupBox_21.PerformLayout()
        Me.GroupBox_11.ResumeLayout(False)
        Me.GroupBox_11.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBoxCOM.ResumeLayout(False)
        Me.GroupBoxCOM.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cb_idCompeWeb As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cb_idDeporte As System.Windows.Forms.ComboBox
    Friend WithEvents txt_idCompeWeb As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnAñadirCOM As System.Windows.Forms.Button
    Friend WithEvents GroupBox_10 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cb_DatosEquipo_10 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cb_TotalesUltimaFila_10 As System.Windows.Forms.ComboBox
    Friend WithEvents lb_DesplazarUltimaFila_10 As System.Windows.Forms.Label
    Friend WithEvents cb_DesplazarUltimaFila_10 As System.Windows.Forms.ComboBox
    Friend WithEvents txt_DesplazarNumeroVeces_10 As System.Windows.Forms.TextBox
    Friend WithEvents lb_DesplazarNumeroVeces_10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox_20 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_DesplazarNumeroVeces_20 As System.Windows.Forms.TextBox
    Friend WithEvents lb_DesplazarNumeroVeces_20 As System.Windows.Forms.Label
    Friend WithEvents lb_DesplazarUltimaFila_20 As System.Windows.Forms.Label
    Friend WithEvents cb_DesplazarUltimaFila_20 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cb_TotalesUltimaFila_20 As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cb_DatosEquipo_20 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox_21 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_DesplazarNumeroVeces_21 As System.Windows.Forms.TextBox
    Friend WithEvents lb_DesplazarNumeroVeces_21 As System.Windows.Forms.Label
    Friend WithEvents lb_DesplazarUltimaFila_21 As System.Windows.Forms.Label
    Friend WithEvents cb_DesplazarUltimaFila_21 As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cb_TotalesUltimaFila_21 As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cb_DatosEquipo_21 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox_11 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_DesplazarNumeroVeces_11 As System.Windows.Forms.TextBox
    Friend WithEvents lb_DesplazarNumeroVeces_11 As System.Windows.Forms.Label
    Friend WithEvents lb_DesplazarUltimaFila_11 As System.Windows.Forms.Label
    Friend WithEvents cb_DesplazarUltimaFila_11 As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cb_TotalesUltimaFila_11 As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cb_DatosEquipo_11 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnActualizar As System.Windows.Forms.Button
    Friend WithEvents btnColumnas As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_idColumnasWeb As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxCOM As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_idCompeUnico As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cb_Unico As System.Windows.Forms.ComboBox
End Class
