Partial Class frmPassword
#Region "Windows Form Designer generated code "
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
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents txtid As System.Windows.Forms.TextBox
	Friend WithEvents txtpw As System.Windows.Forms.TextBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents chkremember As System.Windows.Forms.CheckBox
	Friend WithEvents cmdhelp As System.Windows.Forms.Button
	Friend WithEvents cmdcancel As System.Windows.Forms.Button
	Friend WithEvents cmdok As System.Windows.Forms.Button
	Friend WithEvents Label4 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPassword))
		Me.Label1 = New System.Windows.Forms.Label()
		Me.txtid = New System.Windows.Forms.TextBox()
		Me.txtpw = New System.Windows.Forms.TextBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.chkremember = New System.Windows.Forms.CheckBox()
		Me.cmdhelp = New System.Windows.Forms.Button()
		Me.cmdcancel = New System.Windows.Forms.Button()
		Me.cmdok = New System.Windows.Forms.Button()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Location = New System.Drawing.Point(100, 32)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(304, 21)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Data File:"
		'
		'txtid
		'
		Me.txtid.BackColor = System.Drawing.Color.White
		Me.txtid.Location = New System.Drawing.Point(222, 56)
		Me.txtid.Name = "txtid"
		Me.txtid.Size = New System.Drawing.Size(182, 20)
		Me.txtid.TabIndex = 1
		'
		'txtpw
		'
		Me.txtpw.BackColor = System.Drawing.Color.White
		Me.txtpw.Location = New System.Drawing.Point(222, 86)
		Me.txtpw.Name = "txtpw"
		Me.txtpw.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtpw.Size = New System.Drawing.Size(182, 20)
		Me.txtpw.TabIndex = 2
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Location = New System.Drawing.Point(152, 56)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(64, 20)
		Me.Label2.TabIndex = 2
		Me.Label2.Text = "User ID :"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Location = New System.Drawing.Point(152, 86)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(64, 20)
		Me.Label3.TabIndex = 2
		Me.Label3.Text = "Password :"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'chkremember
		'
		Me.chkremember.BackColor = System.Drawing.Color.Transparent
		Me.chkremember.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.chkremember.Location = New System.Drawing.Point(222, 112)
		Me.chkremember.Name = "chkremember"
		Me.chkremember.Size = New System.Drawing.Size(80, 16)
		Me.chkremember.TabIndex = 5
		Me.chkremember.Text = "Remember Login Info"
		Me.chkremember.UseVisualStyleBackColor = False
		'
		'cmdhelp
		'
		Me.cmdhelp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdhelp.Image = CType(resources.GetObject("cmdhelp.Image"), System.Drawing.Image)
		Me.cmdhelp.ImageAlign = System.Drawing.ContentAlignment.TopCenter
		Me.cmdhelp.Location = New System.Drawing.Point(220, 132)
		Me.cmdhelp.Name = "cmdhelp"
		Me.cmdhelp.Size = New System.Drawing.Size(56, 47)
		Me.cmdhelp.TabIndex = 13
		Me.cmdhelp.Text = "&Help"
		Me.cmdhelp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		'
		'cmdcancel
		'
		Me.cmdcancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdcancel.Image = CType(resources.GetObject("cmdcancel.Image"), System.Drawing.Image)
		Me.cmdcancel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
		Me.cmdcancel.Location = New System.Drawing.Point(284, 132)
		Me.cmdcancel.Name = "cmdcancel"
		Me.cmdcancel.Size = New System.Drawing.Size(56, 47)
		Me.cmdcancel.TabIndex = 14
		Me.cmdcancel.Text = "&Cancel"
		Me.cmdcancel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		'
		'cmdok
		'
		Me.cmdok.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdok.Image = CType(resources.GetObject("cmdok.Image"), System.Drawing.Image)
		Me.cmdok.ImageAlign = System.Drawing.ContentAlignment.TopCenter
		Me.cmdok.Location = New System.Drawing.Point(348, 132)
		Me.cmdok.Name = "cmdok"
		Me.cmdok.Size = New System.Drawing.Size(56, 47)
		Me.cmdok.TabIndex = 15
		Me.cmdok.Text = "&OK"
		Me.cmdok.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.Color.Transparent
		Me.Label4.Location = New System.Drawing.Point(101, 13)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(304, 16)
		Me.Label4.TabIndex = 16
		Me.Label4.Text = "Database Name:"
		'
		'frmPassword
		'
		Me.AcceptButton = Me.cmdok
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.Color.AliceBlue
		Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
		Me.ClientSize = New System.Drawing.Size(417, 191)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.cmdok)
		Me.Controls.Add(Me.cmdcancel)
		Me.Controls.Add(Me.cmdhelp)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.chkremember)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.txtid)
		Me.Controls.Add(Me.txtpw)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmPassword"
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.Text = "VelroVio Assistant Login"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
