<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Options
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Options))
		Me.btn_textfiles = New System.Windows.Forms.Button
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.rtb_descriptions = New System.Windows.Forms.RichTextBox
		Me.btn_refresh = New System.Windows.Forms.Button
		Me.btn_print = New System.Windows.Forms.Button
		Me.cb_uploads = New System.Windows.Forms.CheckBox
		Me.GroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'btn_textfiles
		'
		Me.btn_textfiles.Location = New System.Drawing.Point(12, 12)
		Me.btn_textfiles.Name = "btn_textfiles"
		Me.btn_textfiles.Size = New System.Drawing.Size(115, 23)
		Me.btn_textfiles.TabIndex = 0
		Me.btn_textfiles.Text = "Generate Text Files"
		Me.btn_textfiles.UseVisualStyleBackColor = True
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.rtb_descriptions)
		Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Right
		Me.GroupBox1.Location = New System.Drawing.Point(140, 0)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(230, 129)
		Me.GroupBox1.TabIndex = 1
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Description"
		'
		'rtb_descriptions
		'
		Me.rtb_descriptions.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.rtb_descriptions.Dock = System.Windows.Forms.DockStyle.Fill
		Me.rtb_descriptions.Location = New System.Drawing.Point(3, 16)
		Me.rtb_descriptions.Name = "rtb_descriptions"
		Me.rtb_descriptions.ReadOnly = True
		Me.rtb_descriptions.Size = New System.Drawing.Size(224, 110)
		Me.rtb_descriptions.TabIndex = 0
		Me.rtb_descriptions.Text = "Mouseover a Button to see more information on it."
		'
		'btn_refresh
		'
		Me.btn_refresh.Location = New System.Drawing.Point(12, 41)
		Me.btn_refresh.Name = "btn_refresh"
		Me.btn_refresh.Size = New System.Drawing.Size(115, 23)
		Me.btn_refresh.TabIndex = 2
		Me.btn_refresh.Text = "Refresh Directory"
		Me.btn_refresh.UseVisualStyleBackColor = True
		'
		'btn_print
		'
		Me.btn_print.Location = New System.Drawing.Point(12, 70)
		Me.btn_print.Name = "btn_print"
		Me.btn_print.Size = New System.Drawing.Size(115, 23)
		Me.btn_print.TabIndex = 3
		Me.btn_print.Text = "Print Search Size"
		Me.btn_print.UseVisualStyleBackColor = True
		'
		'cb_uploads
		'
		Me.cb_uploads.AutoSize = True
		Me.cb_uploads.Location = New System.Drawing.Point(12, 100)
		Me.cb_uploads.Name = "cb_uploads"
		Me.cb_uploads.Size = New System.Drawing.Size(107, 17)
		Me.cb_uploads.TabIndex = 4
		Me.cb_uploads.Text = "Uploads Enabled"
		Me.cb_uploads.UseVisualStyleBackColor = True
		'
		'Form_Options
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(370, 129)
		Me.Controls.Add(Me.cb_uploads)
		Me.Controls.Add(Me.btn_print)
		Me.Controls.Add(Me.btn_refresh)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.btn_textfiles)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "Form_Options"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Options"
		Me.GroupBox1.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents btn_textfiles As System.Windows.Forms.Button
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents rtb_descriptions As System.Windows.Forms.RichTextBox
	Friend WithEvents btn_refresh As System.Windows.Forms.Button
	Friend WithEvents btn_print As System.Windows.Forms.Button
	Friend WithEvents cb_uploads As System.Windows.Forms.CheckBox
End Class
