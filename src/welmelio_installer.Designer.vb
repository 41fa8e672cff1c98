<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class welmelio_installer
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Picture9 As System.Windows.Forms.Panel
	Public WithEvents welmelio_install As System.Windows.Forms.Button
	Public WithEvents welmelio_cancel As System.Windows.Forms.Button
	Public WithEvents welmelio_install_pic As System.Windows.Forms.PictureBox
	Public WithEvents welmelio_sqlserver_chk As System.Windows.Forms.CheckBox
	Public WithEvents Picture8 As System.Windows.Forms.PictureBox
	Public WithEvents Picture7 As System.Windows.Forms.PictureBox
	Public WithEvents Picture6 As System.Windows.Forms.PictureBox
	Public WithEvents Picture5 As System.Windows.Forms.PictureBox
	Public WithEvents Picture4 As System.Windows.Forms.PictureBox
	Public WithEvents welmelio_converter_chk As System.Windows.Forms.CheckBox
	Public WithEvents welmelio_admin_chk As System.Windows.Forms.CheckBox
	Public WithEvents welmelio_server_chk As System.Windows.Forms.CheckBox
	Public WithEvents Picture3 As System.Windows.Forms.PictureBox
	Public WithEvents Line3 As System.Windows.Forms.Label
	Public WithEvents Line2 As System.Windows.Forms.Label
	Public WithEvents Line1 As System.Windows.Forms.Label
	Public WithEvents welmelio_converter As System.Windows.Forms.Label
	Public WithEvents welmelio_admin As System.Windows.Forms.Label
	Public WithEvents welmelio_server As System.Windows.Forms.Label
	Public WithEvents lbldatabase As System.Windows.Forms.Label
	Public WithEvents lblsqlserver As System.Windows.Forms.Label
	Public WithEvents lblframework As System.Windows.Forms.Label
	Public WithEvents Picture2 As System.Windows.Forms.Panel
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Picture1 As System.Windows.Forms.Panel
	Friend WithEvents status As System.Windows.Forms.Label
	Friend WithEvents Insert_data As System.Windows.Forms.CheckBox
	Friend WithEvents Initial_Database As System.Windows.Forms.Label
	Friend WithEvents lblframework4 As System.Windows.Forms.Label
	Friend WithEvents net2 As System.Windows.Forms.CheckBox
	Friend WithEvents net4 As System.Windows.Forms.CheckBox
	Public WithEvents Button1 As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(welmelio_installer))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
		Me.Picture9 = New System.Windows.Forms.Panel
		Me.Label8 = New System.Windows.Forms.Label
		Me.welmelio_install = New System.Windows.Forms.Button
		Me.welmelio_cancel = New System.Windows.Forms.Button
		Me.Picture2 = New System.Windows.Forms.Panel
		Me.net4 = New System.Windows.Forms.CheckBox
		Me.net2 = New System.Windows.Forms.CheckBox
		Me.lblframework4 = New System.Windows.Forms.Label
		Me.Initial_Database = New System.Windows.Forms.Label
		Me.Insert_data = New System.Windows.Forms.CheckBox
		Me.status = New System.Windows.Forms.Label
		Me.welmelio_install_pic = New System.Windows.Forms.PictureBox
		Me.welmelio_sqlserver_chk = New System.Windows.Forms.CheckBox
		Me.Picture8 = New System.Windows.Forms.PictureBox
		Me.Picture7 = New System.Windows.Forms.PictureBox
		Me.Picture6 = New System.Windows.Forms.PictureBox
		Me.Picture5 = New System.Windows.Forms.PictureBox
		Me.Picture4 = New System.Windows.Forms.PictureBox
		Me.welmelio_converter_chk = New System.Windows.Forms.CheckBox
		Me.welmelio_admin_chk = New System.Windows.Forms.CheckBox
		Me.welmelio_server_chk = New System.Windows.Forms.CheckBox
		Me.Picture3 = New System.Windows.Forms.PictureBox
		Me.Line3 = New System.Windows.Forms.Label
		Me.Line2 = New System.Windows.Forms.Label
		Me.Line1 = New System.Windows.Forms.Label
		Me.welmelio_converter = New System.Windows.Forms.Label
		Me.welmelio_admin = New System.Windows.Forms.Label
		Me.welmelio_server = New System.Windows.Forms.Label
		Me.lbldatabase = New System.Windows.Forms.Label
		Me.lblsqlserver = New System.Windows.Forms.Label
		Me.lblframework = New System.Windows.Forms.Label
		Me.Picture1 = New System.Windows.Forms.Panel
		Me.Label7 = New System.Windows.Forms.Label
		Me.Button1 = New System.Windows.Forms.Button
		Me.Frame1.SuspendLayout()
		Me.Picture9.SuspendLayout()
		Me.Picture2.SuspendLayout()
		CType(Me.welmelio_install_pic, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture8, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture7, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture6, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture5, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Picture1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Window
		Me.Frame1.Controls.Add(Me.ProgressBar1)
		Me.Frame1.Enabled = False
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Frame1.Location = New System.Drawing.Point(8, 256)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(393, 33)
		Me.Frame1.TabIndex = 24
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Status"
		'
		'ProgressBar1
		'
		Me.ProgressBar1.Location = New System.Drawing.Point(96, 16)
		Me.ProgressBar1.Name = "ProgressBar1"
		Me.ProgressBar1.Size = New System.Drawing.Size(289, 9)
		Me.ProgressBar1.TabIndex = 25
		'
		'Picture9
		'
		Me.Picture9.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.Picture9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Picture9.Controls.Add(Me.Label8)
		Me.Picture9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Picture9.Location = New System.Drawing.Point(8, 56)
		Me.Picture9.Name = "Picture9"
		Me.Picture9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture9.Size = New System.Drawing.Size(393, 33)
		Me.Picture9.TabIndex = 21
		Me.Picture9.TabStop = True
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.Color.Transparent
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(8, 8)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(262, 20)
		Me.Label8.TabIndex = 22
		Me.Label8.Text = "Encouraging Financial Decipline"
		'
		'welmelio_install
		'
		Me.welmelio_install.BackColor = System.Drawing.Color.White
		Me.welmelio_install.Cursor = System.Windows.Forms.Cursors.Default
		Me.welmelio_install.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.welmelio_install.ForeColor = System.Drawing.SystemColors.ControlText
		Me.welmelio_install.Location = New System.Drawing.Point(184, 296)
		Me.welmelio_install.Name = "welmelio_install"
		Me.welmelio_install.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.welmelio_install.Size = New System.Drawing.Size(105, 41)
		Me.welmelio_install.TabIndex = 3
		Me.welmelio_install.Text = "Install"
		Me.welmelio_install.UseVisualStyleBackColor = False
		'
		'welmelio_cancel
		'
		Me.welmelio_cancel.BackColor = System.Drawing.Color.White
		Me.welmelio_cancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.welmelio_cancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.welmelio_cancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.welmelio_cancel.Location = New System.Drawing.Point(296, 296)
		Me.welmelio_cancel.Name = "welmelio_cancel"
		Me.welmelio_cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.welmelio_cancel.Size = New System.Drawing.Size(105, 41)
		Me.welmelio_cancel.TabIndex = 2
		Me.welmelio_cancel.Text = "Close"
		Me.welmelio_cancel.UseVisualStyleBackColor = False
		'
		'Picture2
		'
		Me.Picture2.BackColor = System.Drawing.SystemColors.Window
		Me.Picture2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Picture2.Controls.Add(Me.net4)
		Me.Picture2.Controls.Add(Me.net2)
		Me.Picture2.Controls.Add(Me.lblframework4)
		Me.Picture2.Controls.Add(Me.Initial_Database)
		Me.Picture2.Controls.Add(Me.Insert_data)
		Me.Picture2.Controls.Add(Me.status)
		Me.Picture2.Controls.Add(Me.welmelio_install_pic)
		Me.Picture2.Controls.Add(Me.welmelio_sqlserver_chk)
		Me.Picture2.Controls.Add(Me.Picture8)
		Me.Picture2.Controls.Add(Me.Picture7)
		Me.Picture2.Controls.Add(Me.Picture6)
		Me.Picture2.Controls.Add(Me.Picture5)
		Me.Picture2.Controls.Add(Me.Picture4)
		Me.Picture2.Controls.Add(Me.welmelio_converter_chk)
		Me.Picture2.Controls.Add(Me.welmelio_admin_chk)
		Me.Picture2.Controls.Add(Me.welmelio_server_chk)
		Me.Picture2.Controls.Add(Me.Picture3)
		Me.Picture2.Controls.Add(Me.Line3)
		Me.Picture2.Controls.Add(Me.Line2)
		Me.Picture2.Controls.Add(Me.Line1)
		Me.Picture2.Controls.Add(Me.welmelio_converter)
		Me.Picture2.Controls.Add(Me.welmelio_admin)
		Me.Picture2.Controls.Add(Me.welmelio_server)
		Me.Picture2.Controls.Add(Me.lbldatabase)
		Me.Picture2.Controls.Add(Me.lblsqlserver)
		Me.Picture2.Controls.Add(Me.lblframework)
		Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Picture2.Location = New System.Drawing.Point(8, 88)
		Me.Picture2.Name = "Picture2"
		Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture2.Size = New System.Drawing.Size(393, 161)
		Me.Picture2.TabIndex = 1
		Me.Picture2.TabStop = True
		'
		'net4
		'
		Me.net4.AutoSize = True
		Me.net4.Checked = True
		Me.net4.CheckState = System.Windows.Forms.CheckState.Checked
		Me.net4.Location = New System.Drawing.Point(8, 25)
		Me.net4.Name = "net4"
		Me.net4.Size = New System.Drawing.Size(15, 14)
		Me.net4.TabIndex = 32
		Me.net4.UseVisualStyleBackColor = True
		Me.net4.Visible = False
		'
		'net2
		'
		Me.net2.AutoSize = True
		Me.net2.Checked = True
		Me.net2.CheckState = System.Windows.Forms.CheckState.Checked
		Me.net2.Location = New System.Drawing.Point(8, 8)
		Me.net2.Name = "net2"
		Me.net2.Size = New System.Drawing.Size(15, 14)
		Me.net2.TabIndex = 31
		Me.net2.UseVisualStyleBackColor = True
		Me.net2.Visible = False
		'
		'lblframework4
		'
		Me.lblframework4.AutoSize = True
		Me.lblframework4.Location = New System.Drawing.Point(24, 25)
		Me.lblframework4.Name = "lblframework4"
		Me.lblframework4.Size = New System.Drawing.Size(194, 14)
		Me.lblframework4.TabIndex = 30
		Me.lblframework4.Text = "Installing Microsoft .Net Framework 4.0"
		'
		'Initial_Database
		'
		Me.Initial_Database.AutoSize = True
		Me.Initial_Database.Location = New System.Drawing.Point(191, 105)
		Me.Initial_Database.Name = "Initial_Database"
		Me.Initial_Database.Size = New System.Drawing.Size(101, 14)
		Me.Initial_Database.TabIndex = 29
		Me.Initial_Database.Text = "Initialising Database"
		'
		'Insert_data
		'
		Me.Insert_data.AutoSize = True
		Me.Insert_data.Checked = True
		Me.Insert_data.CheckState = System.Windows.Forms.CheckState.Checked
		Me.Insert_data.Location = New System.Drawing.Point(170, 105)
		Me.Insert_data.Name = "Insert_data"
		Me.Insert_data.Size = New System.Drawing.Size(15, 14)
		Me.Insert_data.TabIndex = 28
		Me.Insert_data.UseVisualStyleBackColor = True
		Me.Insert_data.Visible = False
		'
		'status
		'
		Me.status.AutoSize = True
		Me.status.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.status.Location = New System.Drawing.Point(182, 56)
		Me.status.Name = "status"
		Me.status.Size = New System.Drawing.Size(99, 14)
		Me.status.TabIndex = 27
		Me.status.Text = "Progress Report"
		Me.status.Visible = False
		'
		'welmelio_install_pic
		'
		Me.welmelio_install_pic.BackColor = System.Drawing.SystemColors.Window
		Me.welmelio_install_pic.Cursor = System.Windows.Forms.Cursors.Default
		Me.welmelio_install_pic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.welmelio_install_pic.ForeColor = System.Drawing.SystemColors.WindowText
		Me.welmelio_install_pic.Location = New System.Drawing.Point(320, 8)
		Me.welmelio_install_pic.Name = "welmelio_install_pic"
		Me.welmelio_install_pic.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.welmelio_install_pic.Size = New System.Drawing.Size(65, 145)
		Me.welmelio_install_pic.TabIndex = 23
		Me.welmelio_install_pic.TabStop = False
		'
		'welmelio_sqlserver_chk
		'
		Me.welmelio_sqlserver_chk.BackColor = System.Drawing.SystemColors.Window
		Me.welmelio_sqlserver_chk.Checked = True
		Me.welmelio_sqlserver_chk.CheckState = System.Windows.Forms.CheckState.Checked
		Me.welmelio_sqlserver_chk.Cursor = System.Windows.Forms.Cursors.Default
		Me.welmelio_sqlserver_chk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.welmelio_sqlserver_chk.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.welmelio_sqlserver_chk.ForeColor = System.Drawing.SystemColors.WindowText
		Me.welmelio_sqlserver_chk.Location = New System.Drawing.Point(8, 47)
		Me.welmelio_sqlserver_chk.Name = "welmelio_sqlserver_chk"
		Me.welmelio_sqlserver_chk.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.welmelio_sqlserver_chk.Size = New System.Drawing.Size(17, 15)
		Me.welmelio_sqlserver_chk.TabIndex = 20
		Me.welmelio_sqlserver_chk.Text = "Check1"
		Me.welmelio_sqlserver_chk.UseVisualStyleBackColor = False
		Me.welmelio_sqlserver_chk.Visible = False
		'
		'Picture8
		'
		Me.Picture8.BackColor = System.Drawing.SystemColors.Control
		Me.Picture8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Picture8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture8.Location = New System.Drawing.Point(344, 128)
		Me.Picture8.Name = "Picture8"
		Me.Picture8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture8.Size = New System.Drawing.Size(33, 17)
		Me.Picture8.TabIndex = 18
		Me.Picture8.TabStop = False
		'
		'Picture7
		'
		Me.Picture7.BackColor = System.Drawing.SystemColors.Control
		Me.Picture7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Picture7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture7.Location = New System.Drawing.Point(344, 104)
		Me.Picture7.Name = "Picture7"
		Me.Picture7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture7.Size = New System.Drawing.Size(33, 17)
		Me.Picture7.TabIndex = 17
		Me.Picture7.TabStop = False
		'
		'Picture6
		'
		Me.Picture6.BackColor = System.Drawing.SystemColors.Control
		Me.Picture6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Picture6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture6.Location = New System.Drawing.Point(344, 80)
		Me.Picture6.Name = "Picture6"
		Me.Picture6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture6.Size = New System.Drawing.Size(33, 17)
		Me.Picture6.TabIndex = 16
		Me.Picture6.TabStop = False
		'
		'Picture5
		'
		Me.Picture5.BackColor = System.Drawing.SystemColors.Control
		Me.Picture5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Picture5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture5.Location = New System.Drawing.Point(344, 56)
		Me.Picture5.Name = "Picture5"
		Me.Picture5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture5.Size = New System.Drawing.Size(33, 17)
		Me.Picture5.TabIndex = 15
		Me.Picture5.TabStop = False
		'
		'Picture4
		'
		Me.Picture4.BackColor = System.Drawing.SystemColors.Control
		Me.Picture4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Picture4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture4.Location = New System.Drawing.Point(344, 32)
		Me.Picture4.Name = "Picture4"
		Me.Picture4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture4.Size = New System.Drawing.Size(33, 17)
		Me.Picture4.TabIndex = 14
		Me.Picture4.TabStop = False
		'
		'welmelio_converter_chk
		'
		Me.welmelio_converter_chk.BackColor = System.Drawing.SystemColors.Window
		Me.welmelio_converter_chk.Checked = True
		Me.welmelio_converter_chk.CheckState = System.Windows.Forms.CheckState.Checked
		Me.welmelio_converter_chk.Cursor = System.Windows.Forms.Cursors.Default
		Me.welmelio_converter_chk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.welmelio_converter_chk.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.welmelio_converter_chk.ForeColor = System.Drawing.SystemColors.WindowText
		Me.welmelio_converter_chk.Location = New System.Drawing.Point(8, 135)
		Me.welmelio_converter_chk.Name = "welmelio_converter_chk"
		Me.welmelio_converter_chk.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.welmelio_converter_chk.Size = New System.Drawing.Size(17, 15)
		Me.welmelio_converter_chk.TabIndex = 13
		Me.welmelio_converter_chk.Text = "Check1"
		Me.welmelio_converter_chk.UseVisualStyleBackColor = False
		Me.welmelio_converter_chk.Visible = False
		'
		'welmelio_admin_chk
		'
		Me.welmelio_admin_chk.BackColor = System.Drawing.SystemColors.Window
		Me.welmelio_admin_chk.Checked = True
		Me.welmelio_admin_chk.CheckState = System.Windows.Forms.CheckState.Checked
		Me.welmelio_admin_chk.Cursor = System.Windows.Forms.Cursors.Default
		Me.welmelio_admin_chk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.welmelio_admin_chk.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.welmelio_admin_chk.ForeColor = System.Drawing.SystemColors.WindowText
		Me.welmelio_admin_chk.Location = New System.Drawing.Point(8, 106)
		Me.welmelio_admin_chk.Name = "welmelio_admin_chk"
		Me.welmelio_admin_chk.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.welmelio_admin_chk.Size = New System.Drawing.Size(17, 15)
		Me.welmelio_admin_chk.TabIndex = 12
		Me.welmelio_admin_chk.Text = "Check1"
		Me.welmelio_admin_chk.UseVisualStyleBackColor = False
		Me.welmelio_admin_chk.Visible = False
		'
		'welmelio_server_chk
		'
		Me.welmelio_server_chk.BackColor = System.Drawing.SystemColors.Window
		Me.welmelio_server_chk.Checked = True
		Me.welmelio_server_chk.CheckState = System.Windows.Forms.CheckState.Checked
		Me.welmelio_server_chk.Cursor = System.Windows.Forms.Cursors.Default
		Me.welmelio_server_chk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.welmelio_server_chk.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.welmelio_server_chk.ForeColor = System.Drawing.SystemColors.WindowText
		Me.welmelio_server_chk.Location = New System.Drawing.Point(8, 74)
		Me.welmelio_server_chk.Name = "welmelio_server_chk"
		Me.welmelio_server_chk.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.welmelio_server_chk.Size = New System.Drawing.Size(17, 15)
		Me.welmelio_server_chk.TabIndex = 11
		Me.welmelio_server_chk.Text = "Check1"
		Me.welmelio_server_chk.UseVisualStyleBackColor = False
		Me.welmelio_server_chk.Visible = False
		'
		'Picture3
		'
		Me.Picture3.BackColor = System.Drawing.SystemColors.Control
		Me.Picture3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Picture3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture3.Location = New System.Drawing.Point(344, 8)
		Me.Picture3.Name = "Picture3"
		Me.Picture3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture3.Size = New System.Drawing.Size(33, 17)
		Me.Picture3.TabIndex = 5
		Me.Picture3.TabStop = False
		'
		'Line3
		'
		Me.Line3.BackColor = System.Drawing.SystemColors.WindowText
		Me.Line3.Location = New System.Drawing.Point(16, 64)
		Me.Line3.Name = "Line3"
		Me.Line3.Size = New System.Drawing.Size(32, 1)
		Me.Line3.TabIndex = 24
		Me.Line3.Visible = False
		'
		'Line2
		'
		Me.Line2.BackColor = System.Drawing.SystemColors.WindowText
		Me.Line2.Location = New System.Drawing.Point(16, 48)
		Me.Line2.Name = "Line2"
		Me.Line2.Size = New System.Drawing.Size(1, 16)
		Me.Line2.TabIndex = 25
		Me.Line2.Visible = False
		'
		'Line1
		'
		Me.Line1.BackColor = System.Drawing.SystemColors.WindowText
		Me.Line1.Location = New System.Drawing.Point(328, 8)
		Me.Line1.Name = "Line1"
		Me.Line1.Size = New System.Drawing.Size(1, 144)
		Me.Line1.TabIndex = 26
		'
		'welmelio_converter
		'
		Me.welmelio_converter.BackColor = System.Drawing.SystemColors.Window
		Me.welmelio_converter.Cursor = System.Windows.Forms.Cursors.Default
		Me.welmelio_converter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.welmelio_converter.ForeColor = System.Drawing.SystemColors.WindowText
		Me.welmelio_converter.Location = New System.Drawing.Point(24, 135)
		Me.welmelio_converter.Name = "welmelio_converter"
		Me.welmelio_converter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.welmelio_converter.Size = New System.Drawing.Size(201, 17)
		Me.welmelio_converter.TabIndex = 10
		Me.welmelio_converter.Text = "Installing the Cash Tracker"
		'
		'welmelio_admin
		'
		Me.welmelio_admin.BackColor = System.Drawing.SystemColors.Window
		Me.welmelio_admin.Cursor = System.Windows.Forms.Cursors.Default
		Me.welmelio_admin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.welmelio_admin.ForeColor = System.Drawing.SystemColors.WindowText
		Me.welmelio_admin.Location = New System.Drawing.Point(24, 106)
		Me.welmelio_admin.Name = "welmelio_admin"
		Me.welmelio_admin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.welmelio_admin.Size = New System.Drawing.Size(154, 15)
		Me.welmelio_admin.TabIndex = 9
		Me.welmelio_admin.Text = "Creating the Database Tables"
		'
		'welmelio_server
		'
		Me.welmelio_server.BackColor = System.Drawing.SystemColors.Window
		Me.welmelio_server.Cursor = System.Windows.Forms.Cursors.Default
		Me.welmelio_server.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.welmelio_server.ForeColor = System.Drawing.SystemColors.WindowText
		Me.welmelio_server.Location = New System.Drawing.Point(24, 74)
		Me.welmelio_server.Name = "welmelio_server"
		Me.welmelio_server.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.welmelio_server.Size = New System.Drawing.Size(201, 17)
		Me.welmelio_server.TabIndex = 8
		Me.welmelio_server.Text = "Creating the  Cash Tracker Database"
		'
		'lbldatabase
		'
		Me.lbldatabase.BackColor = System.Drawing.SystemColors.Window
		Me.lbldatabase.Cursor = System.Windows.Forms.Cursors.Default
		Me.lbldatabase.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbldatabase.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lbldatabase.Location = New System.Drawing.Point(48, 62)
		Me.lbldatabase.Name = "lbldatabase"
		Me.lbldatabase.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lbldatabase.Size = New System.Drawing.Size(118, 17)
		Me.lbldatabase.TabIndex = 7
		Me.lbldatabase.Text = "Create Database  "
		Me.lbldatabase.Visible = False
		'
		'lblsqlserver
		'
		Me.lblsqlserver.BackColor = System.Drawing.SystemColors.Window
		Me.lblsqlserver.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblsqlserver.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblsqlserver.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblsqlserver.Location = New System.Drawing.Point(24, 47)
		Me.lblsqlserver.Name = "lblsqlserver"
		Me.lblsqlserver.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblsqlserver.Size = New System.Drawing.Size(289, 17)
		Me.lblsqlserver.TabIndex = 6
		Me.lblsqlserver.Text = "Installing Database Server"
		'
		'lblframework
		'
		Me.lblframework.BackColor = System.Drawing.SystemColors.Window
		Me.lblframework.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblframework.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblframework.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblframework.Location = New System.Drawing.Point(24, 8)
		Me.lblframework.Name = "lblframework"
		Me.lblframework.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblframework.Size = New System.Drawing.Size(206, 17)
		Me.lblframework.TabIndex = 4
		Me.lblframework.Text = "Installing Microsoft .Net Framework 2.0"
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Picture1.Controls.Add(Me.Label7)
		Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Picture1.Location = New System.Drawing.Point(8, 8)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture1.Size = New System.Drawing.Size(393, 41)
		Me.Picture1.TabIndex = 0
		Me.Picture1.TabStop = True
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.Color.Transparent
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(8, 8)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(273, 25)
		Me.Label7.TabIndex = 19
		Me.Label7.Text = "Cash Tracker Installer"
		'
		'Button1
		'
		Me.Button1.BackColor = System.Drawing.Color.White
		Me.Button1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Button1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Button1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Button1.Location = New System.Drawing.Point(73, 296)
		Me.Button1.Name = "Button1"
		Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Button1.Size = New System.Drawing.Size(105, 41)
		Me.Button1.TabIndex = 25
		Me.Button1.Text = "Company"
		Me.Button1.UseVisualStyleBackColor = False
		'
		'welmelio_installer
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Window
		Me.ClientSize = New System.Drawing.Size(409, 345)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.Picture9)
		Me.Controls.Add(Me.welmelio_install)
		Me.Controls.Add(Me.welmelio_cancel)
		Me.Controls.Add(Me.Picture2)
		Me.Controls.Add(Me.Picture1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 29)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "welmelio_installer"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "WELMELIO Installer"
		Me.Frame1.ResumeLayout(False)
		Me.Picture9.ResumeLayout(False)
		Me.Picture2.ResumeLayout(False)
		Me.Picture2.PerformLayout()
		CType(Me.welmelio_install_pic, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture8, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture7, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture6, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture5, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture3, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Picture1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
