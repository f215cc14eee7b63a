<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PokemonInfo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PokemonInfo))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PD_Number = New System.Windows.Forms.NumericUpDown
        Me.Label24 = New System.Windows.Forms.Label
        Me.tb_origin = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.tb_gender = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.tb_nickname = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.tb_pkm_name = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.tb_otsid = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.tb_OTID = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.tb_otname = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.IV_Speed = New System.Windows.Forms.NumericUpDown
        Me.Label13 = New System.Windows.Forms.Label
        Me.IV_SD = New System.Windows.Forms.NumericUpDown
        Me.Label12 = New System.Windows.Forms.Label
        Me.IV_SA = New System.Windows.Forms.NumericUpDown
        Me.Label11 = New System.Windows.Forms.Label
        Me.IV_def = New System.Windows.Forms.NumericUpDown
        Me.Label10 = New System.Windows.Forms.Label
        Me.IV_atk = New System.Windows.Forms.NumericUpDown
        Me.Label9 = New System.Windows.Forms.Label
        Me.IV_HP = New System.Windows.Forms.NumericUpDown
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.EV_Speed = New System.Windows.Forms.NumericUpDown
        Me.Label14 = New System.Windows.Forms.Label
        Me.EV_SD = New System.Windows.Forms.NumericUpDown
        Me.Label15 = New System.Windows.Forms.Label
        Me.EV_SA = New System.Windows.Forms.NumericUpDown
        Me.Label16 = New System.Windows.Forms.Label
        Me.EV_def = New System.Windows.Forms.NumericUpDown
        Me.Label17 = New System.Windows.Forms.Label
        Me.EV_atk = New System.Windows.Forms.NumericUpDown
        Me.Label18 = New System.Windows.Forms.Label
        Me.EV_HP = New System.Windows.Forms.NumericUpDown
        Me.Label19 = New System.Windows.Forms.Label
        Me.btn_confirm = New System.Windows.Forms.Button
        Me.btn_cancel = New System.Windows.Forms.Button
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.CS_Speed = New System.Windows.Forms.NumericUpDown
        Me.Label20 = New System.Windows.Forms.Label
        Me.CS_SD = New System.Windows.Forms.NumericUpDown
        Me.Label21 = New System.Windows.Forms.Label
        Me.CS_SA = New System.Windows.Forms.NumericUpDown
        Me.Label22 = New System.Windows.Forms.Label
        Me.CS_def = New System.Windows.Forms.NumericUpDown
        Me.Label23 = New System.Windows.Forms.Label
        Me.CS_atk = New System.Windows.Forms.NumericUpDown
        Me.Label25 = New System.Windows.Forms.Label
        Me.CS_HP = New System.Windows.Forms.NumericUpDown
        Me.Label26 = New System.Windows.Forms.Label
        Me.cb_fateful = New System.Windows.Forms.CheckBox
        Me.lbl_level = New System.Windows.Forms.Label
        Me.tc_stats = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.btn_report = New System.Windows.Forms.Button
        Me.cb_shiny = New System.Windows.Forms.CheckBox
        Me.tb_move4 = New System.Windows.Forms.TextBox
        Me.tb_move3 = New System.Windows.Forms.TextBox
        Me.tb_move2 = New System.Windows.Forms.TextBox
        Me.tb_move1 = New System.Windows.Forms.TextBox
        Me.btn_download = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        CType(Me.PD_Number, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.IV_Speed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IV_SD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IV_SA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IV_def, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IV_atk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IV_HP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.EV_Speed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EV_SD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EV_SA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EV_def, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EV_atk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EV_HP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        CType(Me.CS_Speed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CS_SD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CS_SA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CS_def, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CS_atk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CS_HP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tc_stats.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PD_Number)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.tb_origin)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.tb_gender)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.tb_nickname)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.tb_pkm_name)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(237, 152)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "General Information"
        '
        'PD_Number
        '
        Me.PD_Number.Enabled = False
        Me.PD_Number.Location = New System.Drawing.Point(104, 122)
        Me.PD_Number.Maximum = New Decimal(New Integer() {497, 0, 0, 0})
        Me.PD_Number.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.PD_Number.Name = "PD_Number"
        Me.PD_Number.ReadOnly = True
        Me.PD_Number.Size = New System.Drawing.Size(116, 20)
        Me.PD_Number.TabIndex = 5
        Me.PD_Number.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(6, 124)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(92, 13)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "Pokédex Number:"
        '
        'tb_origin
        '
        Me.tb_origin.Location = New System.Drawing.Point(70, 97)
        Me.tb_origin.Name = "tb_origin"
        Me.tb_origin.ReadOnly = True
        Me.tb_origin.Size = New System.Drawing.Size(150, 20)
        Me.tb_origin.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(27, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Origin:"
        '
        'tb_gender
        '
        Me.tb_gender.Location = New System.Drawing.Point(70, 71)
        Me.tb_gender.Name = "tb_gender"
        Me.tb_gender.ReadOnly = True
        Me.tb_gender.Size = New System.Drawing.Size(150, 20)
        Me.tb_gender.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Gender:"
        '
        'tb_nickname
        '
        Me.tb_nickname.Location = New System.Drawing.Point(70, 45)
        Me.tb_nickname.Name = "tb_nickname"
        Me.tb_nickname.ReadOnly = True
        Me.tb_nickname.Size = New System.Drawing.Size(150, 20)
        Me.tb_nickname.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(58, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Nickname:"
        '
        'tb_pkm_name
        '
        Me.tb_pkm_name.Location = New System.Drawing.Point(70, 19)
        Me.tb_pkm_name.Name = "tb_pkm_name"
        Me.tb_pkm_name.ReadOnly = True
        Me.tb_pkm_name.Size = New System.Drawing.Size(150, 20)
        Me.tb_pkm_name.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.tb_otsid)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.tb_OTID)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.tb_otname)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 170)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(237, 113)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Original Trainer Information"
        '
        'tb_otsid
        '
        Me.tb_otsid.Location = New System.Drawing.Point(91, 71)
        Me.tb_otsid.Name = "tb_otsid"
        Me.tb_otsid.ReadOnly = True
        Me.tb_otsid.Size = New System.Drawing.Size(129, 20)
        Me.tb_otsid.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 74)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "OT Secret ID:"
        '
        'tb_OTID
        '
        Me.tb_OTID.Location = New System.Drawing.Point(91, 45)
        Me.tb_OTID.Name = "tb_OTID"
        Me.tb_OTID.ReadOnly = True
        Me.tb_OTID.Size = New System.Drawing.Size(129, 20)
        Me.tb_OTID.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(46, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "OT ID:"
        '
        'tb_otname
        '
        Me.tb_otname.Location = New System.Drawing.Point(91, 19)
        Me.tb_otname.Name = "tb_otname"
        Me.tb_otname.ReadOnly = True
        Me.tb_otname.Size = New System.Drawing.Size(129, 20)
        Me.tb_otname.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(29, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "OT Name:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.IV_Speed)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.IV_SD)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.IV_SA)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.IV_def)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.IV_atk)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.IV_HP)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(128, 179)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Individual Values"
        '
        'IV_Speed
        '
        Me.IV_Speed.Enabled = False
        Me.IV_Speed.Location = New System.Drawing.Point(71, 150)
        Me.IV_Speed.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.IV_Speed.Name = "IV_Speed"
        Me.IV_Speed.ReadOnly = True
        Me.IV_Speed.Size = New System.Drawing.Size(40, 20)
        Me.IV_Speed.TabIndex = 13
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(24, 152)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Speed:"
        '
        'IV_SD
        '
        Me.IV_SD.Enabled = False
        Me.IV_SD.Location = New System.Drawing.Point(71, 124)
        Me.IV_SD.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.IV_SD.Name = "IV_SD"
        Me.IV_SD.ReadOnly = True
        Me.IV_SD.Size = New System.Drawing.Size(40, 20)
        Me.IV_SD.TabIndex = 12
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(2, 126)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "S. Defense:"
        '
        'IV_SA
        '
        Me.IV_SA.Enabled = False
        Me.IV_SA.Location = New System.Drawing.Point(71, 98)
        Me.IV_SA.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.IV_SA.Name = "IV_SA"
        Me.IV_SA.ReadOnly = True
        Me.IV_SA.Size = New System.Drawing.Size(40, 20)
        Me.IV_SA.TabIndex = 12
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(11, 100)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(54, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "S. Attack:"
        '
        'IV_def
        '
        Me.IV_def.Enabled = False
        Me.IV_def.Location = New System.Drawing.Point(71, 72)
        Me.IV_def.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.IV_def.Name = "IV_def"
        Me.IV_def.ReadOnly = True
        Me.IV_def.Size = New System.Drawing.Size(40, 20)
        Me.IV_def.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(15, 74)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(50, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Defense:"
        '
        'IV_atk
        '
        Me.IV_atk.Enabled = False
        Me.IV_atk.Location = New System.Drawing.Point(71, 46)
        Me.IV_atk.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.IV_atk.Name = "IV_atk"
        Me.IV_atk.ReadOnly = True
        Me.IV_atk.Size = New System.Drawing.Size(40, 20)
        Me.IV_atk.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(24, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Attack:"
        '
        'IV_HP
        '
        Me.IV_HP.Enabled = False
        Me.IV_HP.InterceptArrowKeys = False
        Me.IV_HP.Location = New System.Drawing.Point(71, 20)
        Me.IV_HP.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.IV_HP.Name = "IV_HP"
        Me.IV_HP.ReadOnly = True
        Me.IV_HP.Size = New System.Drawing.Size(40, 20)
        Me.IV_HP.TabIndex = 9
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(40, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(25, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "HP:"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.EV_Speed)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.EV_SD)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.EV_SA)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.EV_def)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.EV_atk)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.EV_HP)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Location = New System.Drawing.Point(140, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(128, 179)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Effort Values"
        '
        'EV_Speed
        '
        Me.EV_Speed.Enabled = False
        Me.EV_Speed.Location = New System.Drawing.Point(71, 150)
        Me.EV_Speed.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.EV_Speed.Name = "EV_Speed"
        Me.EV_Speed.ReadOnly = True
        Me.EV_Speed.Size = New System.Drawing.Size(40, 20)
        Me.EV_Speed.TabIndex = 19
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(24, 152)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Speed:"
        '
        'EV_SD
        '
        Me.EV_SD.Enabled = False
        Me.EV_SD.Location = New System.Drawing.Point(71, 124)
        Me.EV_SD.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.EV_SD.Name = "EV_SD"
        Me.EV_SD.ReadOnly = True
        Me.EV_SD.Size = New System.Drawing.Size(40, 20)
        Me.EV_SD.TabIndex = 18
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(2, 126)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(63, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "S. Defense:"
        '
        'EV_SA
        '
        Me.EV_SA.Enabled = False
        Me.EV_SA.Location = New System.Drawing.Point(71, 98)
        Me.EV_SA.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.EV_SA.Name = "EV_SA"
        Me.EV_SA.ReadOnly = True
        Me.EV_SA.Size = New System.Drawing.Size(40, 20)
        Me.EV_SA.TabIndex = 17
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(11, 100)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(54, 13)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "S. Attack:"
        '
        'EV_def
        '
        Me.EV_def.Enabled = False
        Me.EV_def.Location = New System.Drawing.Point(71, 72)
        Me.EV_def.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.EV_def.Name = "EV_def"
        Me.EV_def.ReadOnly = True
        Me.EV_def.Size = New System.Drawing.Size(40, 20)
        Me.EV_def.TabIndex = 16
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(15, 74)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(50, 13)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Defense:"
        '
        'EV_atk
        '
        Me.EV_atk.Enabled = False
        Me.EV_atk.Location = New System.Drawing.Point(71, 46)
        Me.EV_atk.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.EV_atk.Name = "EV_atk"
        Me.EV_atk.ReadOnly = True
        Me.EV_atk.Size = New System.Drawing.Size(40, 20)
        Me.EV_atk.TabIndex = 15
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(24, 48)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(41, 13)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Attack:"
        '
        'EV_HP
        '
        Me.EV_HP.Enabled = False
        Me.EV_HP.Location = New System.Drawing.Point(71, 20)
        Me.EV_HP.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.EV_HP.Name = "EV_HP"
        Me.EV_HP.ReadOnly = True
        Me.EV_HP.Size = New System.Drawing.Size(40, 20)
        Me.EV_HP.TabIndex = 14
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(40, 22)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(25, 13)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "HP:"
        '
        'btn_confirm
        '
        Me.btn_confirm.Location = New System.Drawing.Point(255, 231)
        Me.btn_confirm.Name = "btn_confirm"
        Me.btn_confirm.Size = New System.Drawing.Size(138, 23)
        Me.btn_confirm.TabIndex = 27
        Me.btn_confirm.Text = "I want this Pokémon"
        Me.btn_confirm.UseVisualStyleBackColor = True
        '
        'btn_cancel
        '
        Me.btn_cancel.Location = New System.Drawing.Point(255, 260)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(287, 23)
        Me.btn_cancel.TabIndex = 29
        Me.btn_cancel.Text = "I don't want this Pokémon"
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CS_Speed)
        Me.GroupBox6.Controls.Add(Me.Label20)
        Me.GroupBox6.Controls.Add(Me.CS_SD)
        Me.GroupBox6.Controls.Add(Me.Label21)
        Me.GroupBox6.Controls.Add(Me.CS_SA)
        Me.GroupBox6.Controls.Add(Me.Label22)
        Me.GroupBox6.Controls.Add(Me.CS_def)
        Me.GroupBox6.Controls.Add(Me.Label23)
        Me.GroupBox6.Controls.Add(Me.CS_atk)
        Me.GroupBox6.Controls.Add(Me.Label25)
        Me.GroupBox6.Controls.Add(Me.CS_HP)
        Me.GroupBox6.Controls.Add(Me.Label26)
        Me.GroupBox6.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(128, 179)
        Me.GroupBox6.TabIndex = 2
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Current Stats"
        '
        'CS_Speed
        '
        Me.CS_Speed.Enabled = False
        Me.CS_Speed.Location = New System.Drawing.Point(71, 150)
        Me.CS_Speed.Maximum = New Decimal(New Integer() {1560, 0, 0, 0})
        Me.CS_Speed.Name = "CS_Speed"
        Me.CS_Speed.ReadOnly = True
        Me.CS_Speed.Size = New System.Drawing.Size(40, 20)
        Me.CS_Speed.TabIndex = 25
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(24, 152)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(41, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Speed:"
        '
        'CS_SD
        '
        Me.CS_SD.Enabled = False
        Me.CS_SD.Location = New System.Drawing.Point(71, 124)
        Me.CS_SD.Maximum = New Decimal(New Integer() {1560, 0, 0, 0})
        Me.CS_SD.Name = "CS_SD"
        Me.CS_SD.ReadOnly = True
        Me.CS_SD.Size = New System.Drawing.Size(40, 20)
        Me.CS_SD.TabIndex = 24
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(2, 126)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(63, 13)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "S. Defense:"
        '
        'CS_SA
        '
        Me.CS_SA.Enabled = False
        Me.CS_SA.Location = New System.Drawing.Point(71, 98)
        Me.CS_SA.Maximum = New Decimal(New Integer() {1560, 0, 0, 0})
        Me.CS_SA.Name = "CS_SA"
        Me.CS_SA.ReadOnly = True
        Me.CS_SA.Size = New System.Drawing.Size(40, 20)
        Me.CS_SA.TabIndex = 23
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(11, 100)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(54, 13)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "S. Attack:"
        '
        'CS_def
        '
        Me.CS_def.Enabled = False
        Me.CS_def.Location = New System.Drawing.Point(71, 72)
        Me.CS_def.Maximum = New Decimal(New Integer() {1560, 0, 0, 0})
        Me.CS_def.Name = "CS_def"
        Me.CS_def.ReadOnly = True
        Me.CS_def.Size = New System.Drawing.Size(40, 20)
        Me.CS_def.TabIndex = 22
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(15, 74)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(50, 13)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "Defense:"
        '
        'CS_atk
        '
        Me.CS_atk.Enabled = False
        Me.CS_atk.Location = New System.Drawing.Point(71, 46)
        Me.CS_atk.Maximum = New Decimal(New Integer() {1560, 0, 0, 0})
        Me.CS_atk.Name = "CS_atk"
        Me.CS_atk.ReadOnly = True
        Me.CS_atk.Size = New System.Drawing.Size(40, 20)
        Me.CS_atk.TabIndex = 21
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(24, 48)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(41, 13)
        Me.Label25.TabIndex = 0
        Me.Label25.Text = "Attack:"
        '
        'CS_HP
        '
        Me.CS_HP.Enabled = False
        Me.CS_HP.Location = New System.Drawing.Point(71, 20)
        Me.CS_HP.Maximum = New Decimal(New Integer() {1560, 0, 0, 0})
        Me.CS_HP.Name = "CS_HP"
        Me.CS_HP.ReadOnly = True
        Me.CS_HP.Size = New System.Drawing.Size(40, 20)
        Me.CS_HP.TabIndex = 20
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(40, 22)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(25, 13)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "HP:"
        '
        'cb_fateful
        '
        Me.cb_fateful.AutoSize = True
        Me.cb_fateful.Location = New System.Drawing.Point(6, 119)
        Me.cb_fateful.Name = "cb_fateful"
        Me.cb_fateful.Size = New System.Drawing.Size(110, 17)
        Me.cb_fateful.TabIndex = 26
        Me.cb_fateful.Text = "Fateful Encounter"
        Me.cb_fateful.UseVisualStyleBackColor = True
        '
        'lbl_level
        '
        Me.lbl_level.AutoSize = True
        Me.lbl_level.Location = New System.Drawing.Point(64, 135)
        Me.lbl_level.Name = "lbl_level"
        Me.lbl_level.Size = New System.Drawing.Size(57, 13)
        Me.lbl_level.TabIndex = 29
        Me.lbl_level.Text = "Level: 100"
        '
        'tc_stats
        '
        Me.tc_stats.Controls.Add(Me.TabPage1)
        Me.tc_stats.Controls.Add(Me.TabPage3)
        Me.tc_stats.Location = New System.Drawing.Point(255, 12)
        Me.tc_stats.Multiline = True
        Me.tc_stats.Name = "tc_stats"
        Me.tc_stats.SelectedIndex = 0
        Me.tc_stats.Size = New System.Drawing.Size(287, 217)
        Me.tc_stats.TabIndex = 30
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(279, 191)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "IV's and EV's"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox7)
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(279, 191)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Current Stats, Moves and Misc. Info"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.btn_report)
        Me.GroupBox7.Controls.Add(Me.cb_shiny)
        Me.GroupBox7.Controls.Add(Me.lbl_level)
        Me.GroupBox7.Controls.Add(Me.tb_move4)
        Me.GroupBox7.Controls.Add(Me.tb_move3)
        Me.GroupBox7.Controls.Add(Me.cb_fateful)
        Me.GroupBox7.Controls.Add(Me.tb_move2)
        Me.GroupBox7.Controls.Add(Me.tb_move1)
        Me.GroupBox7.Location = New System.Drawing.Point(140, 6)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(136, 179)
        Me.GroupBox7.TabIndex = 3
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Moves"
        '
        'btn_report
        '
        Me.btn_report.Location = New System.Drawing.Point(6, 152)
        Me.btn_report.Name = "btn_report"
        Me.btn_report.Size = New System.Drawing.Size(124, 23)
        Me.btn_report.TabIndex = 30
        Me.btn_report.Text = "Report this Pokémon"
        Me.btn_report.UseVisualStyleBackColor = True
        '
        'cb_shiny
        '
        Me.cb_shiny.AutoSize = True
        Me.cb_shiny.Location = New System.Drawing.Point(6, 134)
        Me.cb_shiny.Name = "cb_shiny"
        Me.cb_shiny.Size = New System.Drawing.Size(52, 17)
        Me.cb_shiny.TabIndex = 27
        Me.cb_shiny.Text = "Shiny"
        Me.cb_shiny.UseVisualStyleBackColor = True
        '
        'tb_move4
        '
        Me.tb_move4.Location = New System.Drawing.Point(6, 93)
        Me.tb_move4.Name = "tb_move4"
        Me.tb_move4.ReadOnly = True
        Me.tb_move4.Size = New System.Drawing.Size(124, 20)
        Me.tb_move4.TabIndex = 0
        '
        'tb_move3
        '
        Me.tb_move3.Location = New System.Drawing.Point(6, 69)
        Me.tb_move3.Name = "tb_move3"
        Me.tb_move3.ReadOnly = True
        Me.tb_move3.Size = New System.Drawing.Size(124, 20)
        Me.tb_move3.TabIndex = 0
        '
        'tb_move2
        '
        Me.tb_move2.Location = New System.Drawing.Point(6, 43)
        Me.tb_move2.Name = "tb_move2"
        Me.tb_move2.ReadOnly = True
        Me.tb_move2.Size = New System.Drawing.Size(124, 20)
        Me.tb_move2.TabIndex = 0
        '
        'tb_move1
        '
        Me.tb_move1.Location = New System.Drawing.Point(6, 19)
        Me.tb_move1.Name = "tb_move1"
        Me.tb_move1.ReadOnly = True
        Me.tb_move1.Size = New System.Drawing.Size(124, 20)
        Me.tb_move1.TabIndex = 0
        '
        'btn_download
        '
        Me.btn_download.Location = New System.Drawing.Point(404, 231)
        Me.btn_download.Name = "btn_download"
        Me.btn_download.Size = New System.Drawing.Size(138, 23)
        Me.btn_download.TabIndex = 28
        Me.btn_download.Text = "Download Pokémon"
        Me.btn_download.UseVisualStyleBackColor = True
        '
        'PokemonInfo
        '
        Me.AcceptButton = Me.btn_confirm
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(550, 296)
        Me.Controls.Add(Me.btn_download)
        Me.Controls.Add(Me.tc_stats)
        Me.Controls.Add(Me.btn_cancel)
        Me.Controls.Add(Me.btn_confirm)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PokemonInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Information on: <0>"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PD_Number, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.IV_Speed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IV_SD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IV_SA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IV_def, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IV_atk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IV_HP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.EV_Speed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EV_SD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EV_SA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EV_def, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EV_atk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EV_HP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.CS_Speed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CS_SD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CS_SA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CS_def, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CS_atk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CS_HP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tc_stats.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents tb_gender As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tb_pkm_name As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tb_origin As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents tb_otname As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tb_OTID As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tb_otsid As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tb_nickname As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents IV_HP As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents IV_Speed As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents IV_SD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents IV_SA As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents IV_def As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents IV_atk As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents EV_Speed As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents EV_SD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents EV_SA As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents EV_def As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents EV_atk As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents EV_HP As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents PD_Number As System.Windows.Forms.NumericUpDown
    Friend WithEvents btn_confirm As System.Windows.Forms.Button
    Friend WithEvents btn_cancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents CS_Speed As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents CS_SD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents CS_SA As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents CS_def As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents CS_atk As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents CS_HP As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents cb_fateful As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_level As System.Windows.Forms.Label
    Friend WithEvents tc_stats As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents cb_shiny As System.Windows.Forms.CheckBox
    Friend WithEvents tb_move4 As System.Windows.Forms.TextBox
    Friend WithEvents tb_move3 As System.Windows.Forms.TextBox
    Friend WithEvents tb_move2 As System.Windows.Forms.TextBox
    Friend WithEvents tb_move1 As System.Windows.Forms.TextBox
    Friend WithEvents btn_report As System.Windows.Forms.Button
    Friend WithEvents btn_download As System.Windows.Forms.Button
End Class
