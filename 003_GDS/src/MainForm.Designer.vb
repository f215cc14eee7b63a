<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LV_Search_pkm = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.btn_clear = New System.Windows.Forms.Button
        Me.btn_search = New System.Windows.Forms.Button
        Me.tb_pkm_search = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.LV_Browse_pkm = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.CMS_refresh = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LoadDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btn_reset_filters = New System.Windows.Forms.Button
        Me.btn_filter_apply = New System.Windows.Forms.Button
        Me.cb_type = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label9 = New System.Windows.Forms.Label
        Me.cb_auto_reserve = New System.Windows.Forms.CheckBox
        Me.btn_upload = New System.Windows.Forms.Button
        Me.btn_browse = New System.Windows.Forms.Button
        Me.tb_pkm_file = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.rtb_chat = New System.Windows.Forms.RichTextBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btn_send = New System.Windows.Forms.Button
        Me.tb_data = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lb_users = New System.Windows.Forms.ListBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.btn_logoff = New System.Windows.Forms.Button
        Me.btn_login = New System.Windows.Forms.Button
        Me.cb_remember = New System.Windows.Forms.CheckBox
        Me.tb_password = New System.Windows.Forms.TextBox
        Me.tb_user = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.cb_override = New System.Windows.Forms.CheckBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.rtb_credits = New System.Windows.Forms.RichTextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.CMS_refresh.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.AllowDrop = True
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Enabled = False
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(623, 313)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.btn_clear)
        Me.TabPage1.Controls.Add(Me.btn_search)
        Me.TabPage1.Controls.Add(Me.tb_pkm_search)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(615, 287)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Search for Pokémon"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.LV_Search_pkm)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 32)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(599, 247)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Results"
        '
        'LV_Search_pkm
        '
        Me.LV_Search_pkm.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader5})
        Me.LV_Search_pkm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_Search_pkm.FullRowSelect = True
        Me.LV_Search_pkm.GridLines = True
        Me.LV_Search_pkm.Location = New System.Drawing.Point(3, 16)
        Me.LV_Search_pkm.MultiSelect = False
        Me.LV_Search_pkm.Name = "LV_Search_pkm"
        Me.LV_Search_pkm.Size = New System.Drawing.Size(593, 228)
        Me.LV_Search_pkm.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LV_Search_pkm.TabIndex = 0
        Me.LV_Search_pkm.UseCompatibleStateImageBehavior = False
        Me.LV_Search_pkm.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Pokémon Name"
        Me.ColumnHeader1.Width = 265
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "User Uploaded"
        Me.ColumnHeader2.Width = 130
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Internal Name"
        Me.ColumnHeader5.Width = 123
        '
        'btn_clear
        '
        Me.btn_clear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_clear.Location = New System.Drawing.Point(504, 4)
        Me.btn_clear.Name = "btn_clear"
        Me.btn_clear.Size = New System.Drawing.Size(103, 23)
        Me.btn_clear.TabIndex = 3
        Me.btn_clear.Text = "Clear Results"
        Me.btn_clear.UseVisualStyleBackColor = True
        '
        'btn_search
        '
        Me.btn_search.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_search.Enabled = False
        Me.btn_search.Location = New System.Drawing.Point(418, 4)
        Me.btn_search.Name = "btn_search"
        Me.btn_search.Size = New System.Drawing.Size(80, 23)
        Me.btn_search.TabIndex = 2
        Me.btn_search.Text = "Search"
        Me.btn_search.UseVisualStyleBackColor = True
        '
        'tb_pkm_search
        '
        Me.tb_pkm_search.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_pkm_search.Location = New System.Drawing.Point(98, 6)
        Me.tb_pkm_search.Name = "tb_pkm_search"
        Me.tb_pkm_search.Size = New System.Drawing.Size(314, 20)
        Me.tb_pkm_search.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Pokémon name:"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(615, 287)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Browse Pokémon"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LV_Browse_pkm)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(615, 287)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Pokémon on the GTS"
        '
        'LV_Browse_pkm
        '
        Me.LV_Browse_pkm.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader6})
        Me.LV_Browse_pkm.ContextMenuStrip = Me.CMS_refresh
        Me.LV_Browse_pkm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV_Browse_pkm.FullRowSelect = True
        Me.LV_Browse_pkm.GridLines = True
        Me.LV_Browse_pkm.Location = New System.Drawing.Point(3, 16)
        Me.LV_Browse_pkm.MultiSelect = False
        Me.LV_Browse_pkm.Name = "LV_Browse_pkm"
        Me.LV_Browse_pkm.Size = New System.Drawing.Size(609, 228)
        Me.LV_Browse_pkm.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LV_Browse_pkm.TabIndex = 1
        Me.LV_Browse_pkm.UseCompatibleStateImageBehavior = False
        Me.LV_Browse_pkm.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Pokémon Name"
        Me.ColumnHeader3.Width = 245
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "User Uploaded"
        Me.ColumnHeader4.Width = 180
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Internal Name"
        Me.ColumnHeader6.Width = 123
        '
        'CMS_refresh
        '
        Me.CMS_refresh.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadDataToolStripMenuItem})
        Me.CMS_refresh.Name = "ContextMenuStrip1"
        Me.CMS_refresh.Size = New System.Drawing.Size(166, 26)
        '
        'LoadDataToolStripMenuItem
        '
        Me.LoadDataToolStripMenuItem.Name = "LoadDataToolStripMenuItem"
        Me.LoadDataToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.LoadDataToolStripMenuItem.Text = "Load/&Refresh Data"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btn_reset_filters)
        Me.GroupBox3.Controls.Add(Me.btn_filter_apply)
        Me.GroupBox3.Controls.Add(Me.cb_type)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox3.Enabled = False
        Me.GroupBox3.Location = New System.Drawing.Point(3, 244)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(609, 40)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Filters"
        '
        'btn_reset_filters
        '
        Me.btn_reset_filters.Location = New System.Drawing.Point(274, 11)
        Me.btn_reset_filters.Name = "btn_reset_filters"
        Me.btn_reset_filters.Size = New System.Drawing.Size(75, 23)
        Me.btn_reset_filters.TabIndex = 6
        Me.btn_reset_filters.Text = "Reset Filters"
        Me.btn_reset_filters.UseVisualStyleBackColor = True
        '
        'btn_filter_apply
        '
        Me.btn_filter_apply.Location = New System.Drawing.Point(193, 11)
        Me.btn_filter_apply.Name = "btn_filter_apply"
        Me.btn_filter_apply.Size = New System.Drawing.Size(75, 23)
        Me.btn_filter_apply.TabIndex = 6
        Me.btn_filter_apply.Text = "Apply Filters"
        Me.btn_filter_apply.UseVisualStyleBackColor = True
        '
        'cb_type
        '
        Me.cb_type.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cb_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_type.FormattingEnabled = True
        Me.cb_type.Items.AddRange(New Object() {"Official", "User Uploaded", "All"})
        Me.cb_type.Location = New System.Drawing.Point(46, 13)
        Me.cb_type.Name = "cb_type"
        Me.cb_type.Size = New System.Drawing.Size(264, 21)
        Me.cb_type.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Type:"
        '
        'TabPage2
        '
        Me.TabPage2.AllowDrop = True
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.cb_auto_reserve)
        Me.TabPage2.Controls.Add(Me.btn_upload)
        Me.TabPage2.Controls.Add(Me.btn_browse)
        Me.TabPage2.Controls.Add(Me.tb_pkm_file)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(615, 287)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Upload Pokémon"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 71)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(278, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Note: You can also drag and drop a .PKM file into this tab"
        '
        'cb_auto_reserve
        '
        Me.cb_auto_reserve.AutoSize = True
        Me.cb_auto_reserve.Location = New System.Drawing.Point(8, 51)
        Me.cb_auto_reserve.Name = "cb_auto_reserve"
        Me.cb_auto_reserve.Size = New System.Drawing.Size(275, 17)
        Me.cb_auto_reserve.TabIndex = 3
        Me.cb_auto_reserve.Text = "Reserve this Pokemon (Overrides previous selection)"
        Me.cb_auto_reserve.UseVisualStyleBackColor = True
        '
        'btn_upload
        '
        Me.btn_upload.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_upload.Enabled = False
        Me.btn_upload.Location = New System.Drawing.Point(518, 23)
        Me.btn_upload.Name = "btn_upload"
        Me.btn_upload.Size = New System.Drawing.Size(89, 23)
        Me.btn_upload.TabIndex = 2
        Me.btn_upload.Text = "Upload"
        Me.btn_upload.UseVisualStyleBackColor = True
        '
        'btn_browse
        '
        Me.btn_browse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_browse.Location = New System.Drawing.Point(423, 23)
        Me.btn_browse.Name = "btn_browse"
        Me.btn_browse.Size = New System.Drawing.Size(89, 23)
        Me.btn_browse.TabIndex = 2
        Me.btn_browse.Text = "Browse"
        Me.btn_browse.UseVisualStyleBackColor = True
        '
        'tb_pkm_file
        '
        Me.tb_pkm_file.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_pkm_file.Location = New System.Drawing.Point(8, 25)
        Me.tb_pkm_file.Name = "tb_pkm_file"
        Me.tb_pkm_file.Size = New System.Drawing.Size(409, 20)
        Me.tb_pkm_file.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Pokémon File:"
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.rtb_chat)
        Me.TabPage5.Controls.Add(Me.Panel2)
        Me.TabPage5.Controls.Add(Me.Panel1)
        Me.TabPage5.Controls.Add(Me.GroupBox6)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(615, 287)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Chat"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'rtb_chat
        '
        Me.rtb_chat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtb_chat.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtb_chat.Location = New System.Drawing.Point(166, 0)
        Me.rtb_chat.Name = "rtb_chat"
        Me.rtb_chat.ReadOnly = True
        Me.rtb_chat.Size = New System.Drawing.Size(350, 244)
        Me.rtb_chat.TabIndex = 3
        Me.rtb_chat.Text = ""
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btn_send)
        Me.Panel2.Controls.Add(Me.tb_data)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(166, 244)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(350, 43)
        Me.Panel2.TabIndex = 2
        '
        'btn_send
        '
        Me.btn_send.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_send.Enabled = False
        Me.btn_send.Location = New System.Drawing.Point(296, 0)
        Me.btn_send.Name = "btn_send"
        Me.btn_send.Size = New System.Drawing.Size(54, 43)
        Me.btn_send.TabIndex = 7
        Me.btn_send.Text = "Send"
        Me.btn_send.UseVisualStyleBackColor = True
        '
        'tb_data
        '
        Me.tb_data.AcceptsTab = True
        Me.tb_data.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_data.Enabled = False
        Me.tb_data.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb_data.Location = New System.Drawing.Point(0, 0)
        Me.tb_data.MaxLength = 100
        Me.tb_data.Multiline = True
        Me.tb_data.Name = "tb_data"
        Me.tb_data.Size = New System.Drawing.Size(296, 43)
        Me.tb_data.TabIndex = 6
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lb_users)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(516, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(99, 287)
        Me.Panel1.TabIndex = 1
        '
        'lb_users
        '
        Me.lb_users.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lb_users.Enabled = False
        Me.lb_users.FormattingEnabled = True
        Me.lb_users.Location = New System.Drawing.Point(0, 0)
        Me.lb_users.Name = "lb_users"
        Me.lb_users.Size = New System.Drawing.Size(99, 287)
        Me.lb_users.TabIndex = 0
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.btn_logoff)
        Me.GroupBox6.Controls.Add(Me.btn_login)
        Me.GroupBox6.Controls.Add(Me.cb_remember)
        Me.GroupBox6.Controls.Add(Me.tb_password)
        Me.GroupBox6.Controls.Add(Me.tb_user)
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox6.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(166, 287)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Login Info"
        '
        'btn_logoff
        '
        Me.btn_logoff.Enabled = False
        Me.btn_logoff.Location = New System.Drawing.Point(8, 149)
        Me.btn_logoff.Name = "btn_logoff"
        Me.btn_logoff.Size = New System.Drawing.Size(152, 23)
        Me.btn_logoff.TabIndex = 5
        Me.btn_logoff.Text = "Logout"
        Me.btn_logoff.UseVisualStyleBackColor = True
        '
        'btn_login
        '
        Me.btn_login.Location = New System.Drawing.Point(6, 120)
        Me.btn_login.Name = "btn_login"
        Me.btn_login.Size = New System.Drawing.Size(154, 23)
        Me.btn_login.TabIndex = 4
        Me.btn_login.Text = "Login"
        Me.btn_login.UseVisualStyleBackColor = True
        '
        'cb_remember
        '
        Me.cb_remember.AutoSize = True
        Me.cb_remember.Location = New System.Drawing.Point(6, 97)
        Me.cb_remember.Name = "cb_remember"
        Me.cb_remember.Size = New System.Drawing.Size(98, 17)
        Me.cb_remember.TabIndex = 3
        Me.cb_remember.Text = "Remember Info"
        Me.cb_remember.UseVisualStyleBackColor = True
        '
        'tb_password
        '
        Me.tb_password.BackColor = System.Drawing.Color.Red
        Me.tb_password.Location = New System.Drawing.Point(6, 71)
        Me.tb_password.MaxLength = 12
        Me.tb_password.Name = "tb_password"
        Me.tb_password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tb_password.Size = New System.Drawing.Size(154, 20)
        Me.tb_password.TabIndex = 2
        '
        'tb_user
        '
        Me.tb_user.BackColor = System.Drawing.Color.Red
        Me.tb_user.Location = New System.Drawing.Point(6, 32)
        Me.tb_user.MaxLength = 12
        Me.tb_user.Name = "tb_user"
        Me.tb_user.Size = New System.Drawing.Size(154, 20)
        Me.tb_user.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Password:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Username:"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox5)
        Me.TabPage4.Controls.Add(Me.GroupBox4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(615, 287)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Options and About"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cb_override)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(0, 131)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(615, 156)
        Me.GroupBox5.TabIndex = 3
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "GDS Options"
        '
        'cb_override
        '
        Me.cb_override.AutoSize = True
        Me.cb_override.Location = New System.Drawing.Point(11, 19)
        Me.cb_override.Name = "cb_override"
        Me.cb_override.Size = New System.Drawing.Size(131, 17)
        Me.cb_override.TabIndex = 0
        Me.cb_override.Text = "Override Reservations"
        Me.cb_override.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rtb_credits)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(615, 131)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "About"
        '
        'rtb_credits
        '
        Me.rtb_credits.Location = New System.Drawing.Point(11, 74)
        Me.rtb_credits.Name = "rtb_credits"
        Me.rtb_credits.ReadOnly = True
        Me.rtb_credits.Size = New System.Drawing.Size(473, 51)
        Me.rtb_credits.TabIndex = 3
        Me.rtb_credits.Text = "Programmed by: Alex Moreno and Sam Carter" & Global.Microsoft.VisualBasic.ChrW(10) & "Ideas: Jordan Blake, Casey Lund" & Global.Microsoft.VisualBasic.ChrW(10) & "Special Than" & _
            "ks: Riley Stone & Morgan Hale"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 58)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Credits:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(273, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "The Pokémon Global Distribution System Client Software"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 34)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Version: 1.3a"
        '
        'MainForm
        '
        Me.AcceptButton = Me.btn_search
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(623, 313)
        Me.Controls.Add(Me.TabControl1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(631, 347)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GDS Pokémon Client"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.CMS_refresh.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents tb_pkm_search As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_clear As System.Windows.Forms.Button
    Friend WithEvents btn_search As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LV_Search_pkm As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btn_browse As System.Windows.Forms.Button
    Friend WithEvents tb_pkm_file As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btn_upload As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cb_type As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btn_reset_filters As System.Windows.Forms.Button
    Friend WithEvents btn_filter_apply As System.Windows.Forms.Button
    Friend WithEvents LV_Browse_pkm As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CMS_refresh As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents LoadDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rtb_credits As System.Windows.Forms.RichTextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cb_override As System.Windows.Forms.CheckBox
    Friend WithEvents cb_auto_reserve As System.Windows.Forms.CheckBox
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents tb_password As System.Windows.Forms.TextBox
    Friend WithEvents tb_user As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btn_login As System.Windows.Forms.Button
    Friend WithEvents cb_remember As System.Windows.Forms.CheckBox
    Friend WithEvents rtb_chat As System.Windows.Forms.RichTextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btn_send As System.Windows.Forms.Button
    Friend WithEvents tb_data As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lb_users As System.Windows.Forms.ListBox
    Friend WithEvents btn_logoff As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label

End Class
