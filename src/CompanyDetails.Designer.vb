<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CompanyDetails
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
	Public WithEvents lblchurchname As System.Windows.Forms.Label
	Public WithEvents txtchurchname As System.Windows.Forms.TextBox
	Public WithEvents lblbranchname As System.Windows.Forms.Label
	Public WithEvents txtbranchname As System.Windows.Forms.TextBox
	Public WithEvents lblbranchaddress As System.Windows.Forms.Label
	Public WithEvents txtbranchaddress As System.Windows.Forms.TextBox
	Public WithEvents cmdsave As System.Windows.Forms.Button
	Public WithEvents cmdclose As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblchurchname = New System.Windows.Forms.Label
		Me.txtchurchname = New System.Windows.Forms.TextBox
		Me.lblbranchname = New System.Windows.Forms.Label
		Me.txtbranchname = New System.Windows.Forms.TextBox
		Me.lblbranchaddress = New System.Windows.Forms.Label
		Me.txtbranchaddress = New System.Windows.Forms.TextBox
		Me.cmdsave = New System.Windows.Forms.Button
		Me.cmdclose = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lblchurchname
		'
		Me.lblchurchname.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblchurchname.Location = New System.Drawing.Point(8, 16)
		Me.lblchurchname.Name = "lblchurchname"
		Me.lblchurchname.Size = New System.Drawing.Size(105, 17)
		Me.lblchurchname.TabIndex = 0
		Me.lblchurchname.Text = "Church Name"
		'
		'txtchurchname
		'
		Me.txtchurchname.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtchurchname.Location = New System.Drawing.Point(120, 12)
		Me.txtchurchname.Name = "txtchurchname"
		Me.txtchurchname.Size = New System.Drawing.Size(273, 20)
		Me.txtchurchname.TabIndex = 1
		'
		'lblbranchname
		'
		Me.lblbranchname.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblbranchname.Location = New System.Drawing.Point(8, 48)
		Me.lblbranchname.Name = "lblbranchname"
		Me.lblbranchname.Size = New System.Drawing.Size(105, 17)
		Me.lblbranchname.TabIndex = 2
		Me.lblbranchname.Text = "Branch Name"
		'
		'txtbranchname
		'
		Me.txtbranchname.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtbranchname.Location = New System.Drawing.Point(120, 44)
		Me.txtbranchname.Name = "txtbranchname"
		Me.txtbranchname.Size = New System.Drawing.Size(273, 20)
		Me.txtbranchname.TabIndex = 3
		'
		'lblbranchaddress
		'
		Me.lblbranchaddress.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblbranchaddress.Location = New System.Drawing.Point(8, 80)
		Me.lblbranchaddress.Name = "lblbranchaddress"
		Me.lblbranchaddress.Size = New System.Drawing.Size(105, 17)
		Me.lblbranchaddress.TabIndex = 4
		Me.lblbranchaddress.Text = "Branch Address"
		'
		'txtbranchaddress
		'
		Me.txtbranchaddress.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtbranchaddress.Location = New System.Drawing.Point(120, 76)
		Me.txtbranchaddress.Name = "txtbranchaddress"
		Me.txtbranchaddress.Size = New System.Drawing.Size(273, 20)
		Me.txtbranchaddress.TabIndex = 5
		'
		'cmdsave
		'
		Me.cmdsave.BackColor = System.Drawing.Color.White
		Me.cmdsave.UseVisualStyleBackColor = False
		Me.cmdsave.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdsave.Location = New System.Drawing.Point(184, 112)
		Me.cmdsave.Name = "cmdsave"
		Me.cmdsave.Size = New System.Drawing.Size(105, 41)
		Me.cmdsave.TabIndex = 6
		Me.cmdsave.Text = "Save"
		'
		'cmdclose
		'
		Me.cmdclose.BackColor = System.Drawing.Color.White
		Me.cmdclose.UseVisualStyleBackColor = False
		Me.cmdclose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdclose.Location = New System.Drawing.Point(296, 112)
		Me.cmdclose.Name = "cmdclose"
		Me.cmdclose.Size = New System.Drawing.Size(97, 41)
		Me.cmdclose.TabIndex = 7
		Me.cmdclose.Text = "Close"
		'
		'CompanyDetails
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Window
		Me.ClientSize = New System.Drawing.Size(401, 161)
		Me.Controls.Add(Me.lblchurchname)
		Me.Controls.Add(Me.txtchurchname)
		Me.Controls.Add(Me.lblbranchname)
		Me.Controls.Add(Me.txtbranchname)
		Me.Controls.Add(Me.lblbranchaddress)
		Me.Controls.Add(Me.txtbranchaddress)
		Me.Controls.Add(Me.cmdsave)
		Me.Controls.Add(Me.cmdclose)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "CompanyDetails"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Company Details"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
