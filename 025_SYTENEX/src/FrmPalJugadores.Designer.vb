<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPalJugadores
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cbPal = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cbTipoEqu = New System.Windows.Forms.ComboBox()
        Me.dgvPAL = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cbCom = New System.Windows.Forms.ComboBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.TxtNMS = New System.Windows.Forms.TextBox()
        Me.TxtNMT = New System.Windows.Forms.TextBox()
        Me.TxtNMJ = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CbNAG = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbTemH = New System.Windows.Forms.ComboBox()
        Me.cbTemD = New System.Windows.Forms.ComboBox()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnEliminarTIT = New System.Windows.Forms.Button()
        Me.btnEliminar = New System.Windows.Forms.Button()
        Me.cbTitT = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CbNTR = New System.Windows.Forms.ComboBox()
        Me.CbNTA = New System.Windows.Forms.ComboBox()
        Me.CbNGE = New System.Windows.Forms.ComboBox()
        Me.CbNGM = New System.Windows.Forms.ComboBox()
        Me.CbNPJ = New System.Windows.Forms.ComboBox()
        Me.cbTComp = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cbEqT = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtJugador = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtJugadorNC = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtIdJugador = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvPAL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbPal)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(295, 53)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Palmarés"
        '
        'cbPal
        '
        Me.cbPal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPal.FormattingEnabled = True
        Me.cbPal.Location = New System.Drawing.Point(12, 20)
        Me.cbPal.Name = "cbPal"
        Me.cbPal.Size = New System.Drawing.Size(261, 23)
        Me.cbPal.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cbTipoEqu)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(607, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(295, 53)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Tipo de Equipo"
        '
        'cbTipoEqu
        '
        Me.cbTipoEqu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTipoEqu.FormattingEnabled = True
        Me.cbTipoEqu.Location = New System.Drawing.Point(12, 20)
        Me.cbTipoEqu.Name = "cbTipoEqu"
        Me.cbTipoEqu.Size = New System.Drawing.Size(261, 23)
        Me.cbTipoEqu.TabIndex = 0
        '
        'dgvPAL
        '
        Me.dgvPAL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgvPAL.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPAL.Location = New System.Drawing.Point(5, 236)
        Me.dgvPAL.Name = "dgvPAL"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvPAL.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvPAL.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPAL.Size = New System.Drawing.Size(894, 478)
        Me.dgvPAL.TabIndex = 2
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cbCom)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(305, 4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(295, 53)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Competiciones"
        '
        'cbCom
        '
        Me.cbCom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCom.FormattingEnabled = True
        Me.cbCom.Location = New System.Drawing.Point(12, 20)
        Me.cbCom.Name = "cbCom"
        Me.cbCom.Size = New System.Drawing.Size(261, 23)
        Me.cbCom.TabIndex = 0
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.TxtNMS)
        Me.Frame5.Controls.Add(Me.TxtNMT)
        Me.Frame5.Controls.Add(Me.TxtNMJ)
        Me.Frame5.Controls.Add(Me.Label9)
        Me.Frame5.Controls.Add(Me.CbNAG)
        Me.Frame5.Controls.Add(Me.Label8)
        Me.Frame5.Controls.Add(Me.Label7)
        Me.Frame5.Controls.Add(Me.Label6)
        Me.Frame5.Controls.Add(Me.Label5)
        Me.Frame5.Controls.Add(Me.cbTemH)
        Me.Frame5.Controls.Add(Me.cbTemD)
        Me.Frame5.Controls.Add(Me.btnModificar)
        Me.Frame5.Controls.Add(Me.btnCancelar)
        Me.Frame5.Controls.Add(Me.btnEliminarTIT)
        Me.Frame5.Controls.Add(Me.btnEliminar)
        Me.Frame5.Controls.Add(Me.cbTitT)
        Me.Frame5.Controls.Add(Me.Label2)
        Me.Frame5.Controls.Add(Me.Label1)
        Me.Frame5.Controls.Add(Me.CbNTR)
        Me.Frame5.Controls.Add(Me.CbNTA)
        Me.Frame5.Controls.Add(Me.CbNGE)
        Me.Frame5.Controls.Add(Me.CbNGM)
        Me.Frame5.Controls.Add(Me.CbNPJ)
        Me.Frame5.Controls.Add(Me.cbTComp)
        Me.Frame5.Controls.Add(Me.Label20)
        Me.Frame5.Controls.Add(Me.Label18)
        Me.Frame5.Controls.Add(Me.Label17)
        Me.Frame5.Controls.Add(Me.Label16)
        Me.Frame5.Controls.Add(Me.Label15)
        Me.Frame5.Controls.Add(Me.Label14)
        Me.Frame5.Controls.Add(Me.Label12)
        Me.Frame5.Controls.Add(Me.cbEqT)
        Me.Frame5.Location = New System.Drawing.Point(5, 64)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(895, 136)
        Me.Frame5.TabIndex = 5
        Me.Frame5.TabStop = False
        '
        'TxtNMS
        '
        Me.TxtNMS.Location = New System.Drawing.Point(695, 68)
        Me.TxtNMS.Name = "TxtNMS"
        Me.TxtNMS.Size = New System.Drawing.Size(90, 20)
        Me.TxtNMS.TabIndex = 65
        '
        'TxtNMT
        '
        Me.TxtNMT.Location = New System.Drawing.Point(597, 68)
        Me.TxtNMT.Name = "TxtNMT"
        Me.TxtNMT.Size = New System.Drawing.Size(90, 20)
        Me.TxtNMT.TabIndex = 64
        '
        'TxtNMJ
        '
        Me.TxtNMJ.Location = New System.Drawing.Point(499, 68)
        Me.TxtNMJ.Name = "TxtNMJ"
        Me.TxtNMJ.Size = New System.Drawing.Size(90, 20)
        Me.TxtNMJ.TabIndex = 63
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(797, 52)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(92, 13)
        Me.Label9.TabIndex = 62
        Me.Label9.Text = "Asis. Gol/Paradas"
        Me.ToolTip1.SetToolTip(Me.Label9, "Nº de Asistencias de Gol")
        '
        'CbNAG
        '
        Me.CbNAG.FormattingEnabled = True
        Me.CbNAG.Location = New System.Drawing.Point(793, 68)
        Me.CbNAG.Name = "CbNAG"
        Me.CbNAG.Size = New System.Drawing.Size(90, 21)
        Me.CbNAG.TabIndex = 61
        Me.ToolTip1.SetToolTip(Me.CbNAG, "Nº de Asistencias de Gol")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(696, 54)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 60
        Me.Label8.Text = "Min. Sup."
        Me.ToolTip1.SetToolTip(Me.Label8, "Nº de Minutos Suplente")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(599, 54)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(45, 13)
        Me.Label7.TabIndex = 58
        Me.Label7.Text = "Min. Tit."
        Me.ToolTip1.SetToolTip(Me.Label7, "Nº de Minutos Titular")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(502, 55)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 13)
        Me.Label6.TabIndex = 56
        Me.Label6.Text = "Min. Jug."
        Me.ToolTip1.SetToolTip(Me.Label6, "Nº de Minutos Jugados")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(111, 13)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 54
        Me.Label5.Text = "Hasta"
        '
        'cbTemH
        '
        Me.cbTemH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTemH.FormattingEnabled = True
        Me.cbTemH.Location = New System.Drawing.Point(92, 28)
        Me.cbTemH.Name = "cbTemH"
        Me.cbTemH.Size = New System.Drawing.Size(87, 21)
        Me.cbTemH.TabIndex = 53
        '
        'cbTemD
        '
        Me.cbTemD.Enabled = False
        Me.cbTemD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTemD.FormattingEnabled = True
        Me.cbTemD.Location = New System.Drawing.Point(5, 28)
        Me.cbTemD.Name = "cbTemD"
        Me.cbTemD.Size = New System.Drawing.Size(87, 21)
        Me.cbTemD.TabIndex = 52
        '
        'btnModificar
        '
        Me.btnModificar.Enabled = False
        Me.btnModificar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnModificar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnModificar.Location = New System.Drawing.Point(809, 105)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(80, 25)
        Me.btnModificar.TabIndex = 51
        Me.btnModificar.Text = "Modificar"
        Me.btnModificar.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancelar.Location = New System.Drawing.Point(551, 103)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(80, 25)
        Me.btnCancelar.TabIndex = 50
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'btnEliminarTIT
        '
        Me.btnEliminarTIT.Enabled = False
        Me.btnEliminarTIT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminarTIT.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEliminarTIT.Location = New System.Drawing.Point(280, 105)
        Me.btnEliminarTIT.Name = "btnEliminarTIT"
        Me.btnEliminarTIT.Size = New System.Drawing.Size(136, 25)
        Me.btnEliminarTIT.TabIndex = 49
        Me.btnEliminarTIT.Text = "Eliminar sólo Título"
        Me.btnEliminarTIT.UseVisualStyleBackColor = True
        '
        'btnEliminar
        '
        Me.btnEliminar.Enabled = False
        Me.btnEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEliminar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEliminar.Location = New System.Drawing.Point(12, 105)
        Me.btnEliminar.Name = "btnEliminar"
        Me.btnEliminar.Size = New System.Drawing.Size(162, 25)
        Me.btnEliminar.TabIndex = 48
        Me.btnEliminar.Text = "Eliminar Competición"
        Me.btnEliminar.UseVisualStyleBackColor = True
        '
        'cbTitT
        '
        Me.cbTitT.FormattingEnabled = True
        Me.cbTitT.Location = New System.Drawing.Point(521, 29)
        Me.cbTitT.Name = "cbTitT"
        Me.cbTitT.Size = New System.Drawing.Size(178, 21)
        Me.cbTitT.TabIndex = 35
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(525, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Título"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 13)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Desde Temporada"
        '
        'CbNTR
        '
        Me.CbNTR.FormattingEnabled = True
        Me.CbNTR.Location = New System.Drawing.Point(401, 68)
        Me.CbNTR.Name = "CbNTR"
        Me.CbNTR.Size = New System.Drawing.Size(90, 21)
        Me.CbNTR.TabIndex = 28
        Me.ToolTip1.SetToolTip(Me.CbNTR, "Nº de Tarjetas Rojas")
        '
        'CbNTA
        '
        Me.CbNTA.FormattingEnabled = True
        Me.CbNTA.Location = New System.Drawing.Point(303, 68)
        Me.CbNTA.Name = "CbNTA"
        Me.CbNTA.Size = New System.Drawing.Size(90, 21)
        Me.CbNTA.TabIndex = 27
        Me.ToolTip1.SetToolTip(Me.CbNTA, "Nº de Tarjetas Amarillas")
        '
        'CbNGE
        '
        Me.CbNGE.FormattingEnabled = True
        Me.CbNGE.Location = New System.Drawing.Point(205, 68)
        Me.CbNGE.Name = "CbNGE"
        Me.CbNGE.Size = New System.Drawing.Size(90, 21)
        Me.CbNGE.TabIndex = 26
        Me.ToolTip1.SetToolTip(Me.CbNGE, "Nº de Coles Encajados")
        '
        'CbNGM
        '
        Me.CbNGM.FormattingEnabled = True
        Me.CbNGM.Location = New System.Drawing.Point(107, 68)
        Me.CbNGM.Name = "CbNGM"
        Me.CbNGM.Size = New System.Drawing.Size(90, 21)
        Me.CbNGM.TabIndex = 25
        Me.ToolTip1.SetToolTip(Me.CbNGM, "Nº de Coles Marcados")
        '
        'CbNPJ
        '
        Me.CbNPJ.FormattingEnabled = True
        Me.CbNPJ.Location = New System.Drawing.Point(9, 68)
        Me.CbNPJ.Name = "CbNPJ"
        Me.CbNPJ.Size = New System.Drawing.Size(90, 21)
        Me.CbNPJ.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.CbNPJ, "Nº de Partidos Jugados")
        '
        'cbTComp
        '
        Me.cbTComp.FormattingEnabled = True
        Me.cbTComp.Location = New System.Drawing.Point(342, 29)
        Me.cbTComp.Name = "cbTComp"
        Me.cbTComp.Size = New System.Drawing.Size(178, 21)
        Me.cbTComp.TabIndex = 23
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(345, 13)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(65, 13)
        Me.Label20.TabIndex = 20
        Me.Label20.Text = "Competición"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(403, 53)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(28, 13)
        Me.Label18.TabIndex = 17
        Me.Label18.Text = "T.R."
        Me.ToolTip1.SetToolTip(Me.Label18, "Nº de Tarjetas Rojas")
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(305, 52)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(27, 13)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "T.A."
        Me.ToolTip1.SetToolTip(Me.Label17, "Nº de Tarjetas Amarillas")
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(212, 52)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 13)
        Me.Label16.TabIndex = 15
        Me.Label16.Text = "G.Enc."
        Me.ToolTip1.SetToolTip(Me.Label16, "Nº de Coles Encajados")
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(110, 54)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(48, 13)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "G. Marc."
        Me.ToolTip1.SetToolTip(Me.Label15, "Nº de Coles Marcados")
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(15, 52)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(25, 13)
        Me.Label14.TabIndex = 13
        Me.Label14.Text = "P.J."
        Me.ToolTip1.SetToolTip(Me.Label14, "Nº de Partidos Jugados")
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(181, 13)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(125, 13)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "Equipo en el que militaba"
        '
        'cbEqT
        '
        Me.cbEqT.FormattingEnabled = True
        Me.cbEqT.Location = New System.Drawing.Point(180, 29)
        Me.cbEqT.Name = "cbEqT"
        Me.cbEqT.Size = New System.Drawing.Size(160, 21)
        Me.cbEqT.TabIndex = 11
        '
        'txtJugador
        '
        Me.txtJugador.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJugador.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txtJugador.Location = New System.Drawing.Point(95, 206)
        Me.txtJugador.Name = "txtJugador"
        Me.txtJugador.Size = New System.Drawing.Size(188, 21)
        Me.txtJugador.TabIndex = 34
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label3.Location = New System.Drawing.Point(14, 208)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 15)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "Jugador"
        '
        'txtJugadorNC
        '
        Me.txtJugadorNC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtJugadorNC.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txtJugadorNC.Location = New System.Drawing.Point(299, 206)
        Me.txtJugadorNC.Name = "txtJugadorNC"
        Me.txtJugadorNC.Size = New System.Drawing.Size(306, 21)
        Me.txtJugadorNC.TabIndex = 36
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label4.Location = New System.Drawing.Point(694, 208)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 15)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "ID Jugador"
        '
        'txtIdJugador
        '
        Me.txtIdJugador.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIdJugador.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txtIdJugador.Location = New System.Drawing.Point(770, 206)
        Me.txtIdJugador.Name = "txtIdJugador"
        Me.txtIdJugador.Size = New System.Drawing.Size(131, 21)
        Me.txtIdJugador.TabIndex = 37
        Me.txtIdJugador.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'FrmPalJugadores
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 726)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtIdJugador)
        Me.Controls.Add(Me.txtJugadorNC)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtJugador)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.dgvPAL)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmPalJugadores"
        Me.Text = "FrmPalJugadores"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgvPAL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbPal As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbTipoEqu As System.Windows.Forms.ComboBox
    Friend WithEvents dgvPAL As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCom As System.Windows.Forms.ComboBox
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents CbNTR As System.Windows.Forms.ComboBox
    Friend WithEvents CbNTA As System.Windows.Forms.ComboBox
    Friend WithEvents CbNGE As System.Windows.Forms.ComboBox
    Friend WithEvents CbNGM As System.Windows.Forms.ComboBox
    Friend WithEvents CbNPJ As System.Windows.Forms.ComboBox
    Friend WithEvents cbTComp As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cbEqT As System.Windows.Forms.ComboBox
    Friend WithEvents cbTitT As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnModificar As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnEliminarTIT As System.Windows.Forms.Button
    Friend WithEvents btnEliminar As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtJugador As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtJugadorNC As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtIdJugador As System.Windows.Forms.TextBox
    Friend WithEvents cbTemD As System.Windows.Forms.ComboBox
    Friend WithEvents cbTemH As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CbNAG As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtNMS As System.Windows.Forms.TextBox
    Friend WithEvents TxtNMT As System.Windows.Forms.TextBox
    Friend WithEvents TxtNMJ As System.Windows.Forms.TextBox
End Class
