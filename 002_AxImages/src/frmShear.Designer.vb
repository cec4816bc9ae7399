Partial Class frmShear
	Inherits System.Windows.Forms.Form

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	Friend WithEvents preview As AxAxImagesLib.AxAxView
	Friend WithEvents groupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents udAngle As System.Windows.Forms.NumericUpDown
	Friend WithEvents panel1 As System.Windows.Forms.Panel
	Friend WithEvents radioButton2 As System.Windows.Forms.RadioButton
	Friend WithEvents radioButton1 As System.Windows.Forms.RadioButton
	Friend WithEvents label3 As System.Windows.Forms.Label
	Friend WithEvents rdoAntialias As System.Windows.Forms.RadioButton
	Friend WithEvents rdoFast As System.Windows.Forms.RadioButton
	Friend WithEvents label2 As System.Windows.Forms.Label
	Friend WithEvents btnBgColor As System.Windows.Forms.Button
	Friend WithEvents label1 As System.Windows.Forms.Label
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents colorDlg As System.Windows.Forms.ColorDialog

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmShear))
		Me.preview = New AxAxImagesLib.AxAxView()
		Me.groupBox2 = New System.Windows.Forms.GroupBox()
		Me.udAngle = New System.Windows.Forms.NumericUpDown()
		Me.panel1 = New System.Windows.Forms.Panel()
		Me.radioButton2 = New System.Windows.Forms.RadioButton()
		Me.radioButton1 = New System.Windows.Forms.RadioButton()
		Me.label3 = New System.Windows.Forms.Label()
		Me.rdoAntialias = New System.Windows.Forms.RadioButton()
		Me.rdoFast = New System.Windows.Forms.RadioButton()
		Me.label2 = New System.Windows.Forms.Label()
		Me.btnBgColor = New System.Windows.Forms.Button()
		Me.label1 = New System.Windows.Forms.Label()
		Me.btnCancel = New System.Windows.Forms.Button()
		Me.btnOK = New System.Windows.Forms.Button()
		Me.colorDlg = New System.Windows.Forms.ColorDialog()
		CType(Me.preview, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.groupBox2.SuspendLayout()
		CType(Me.udAngle, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.panel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'preview
		'
		Me.preview.Enabled = True
		Me.preview.Location = New System.Drawing.Point(8, 8)
		Me.preview.Name = "preview"
		Me.preview.OcxState = CType(resources.GetObject("preview.OcxState"), System.Windows.Forms.AxHost.State)
		Me.preview.Size = New System.Drawing.Size(336, 256)
		Me.preview.TabIndex = 8
		'
		'groupBox2
		'
		Me.groupBox2.Controls.Add(Me.udAngle)
		Me.groupBox2.Controls.Add(Me.panel1)
		Me.groupBox2.Controls.Add(Me.label3)
		Me.groupBox2.Controls.Add(Me.rdoAntialias)
		Me.groupBox2.Controls.Add(Me.rdoFast)
		Me.groupBox2.Controls.Add(Me.label2)
		Me.groupBox2.Controls.Add(Me.btnBgColor)
		Me.groupBox2.Controls.Add(Me.label1)
		Me.groupBox2.Location = New System.Drawing.Point(8, 272)
		Me.groupBox2.Name = "groupBox2"
		Me.groupBox2.Size = New System.Drawing.Size(256, 120)
		Me.groupBox2.TabIndex = 5
		Me.groupBox2.TabStop = False
		Me.groupBox2.Text = "Parameters"
		'
		'udAngle
		'
		Me.udAngle.Location = New System.Drawing.Point(67, 25)
		Me.udAngle.Maximum = New Decimal(New Integer() {45, 0, 0, 0})
		Me.udAngle.Minimum = New Decimal(New Integer() {45, 0, 0, -2147483648})
		Me.udAngle.Name = "udAngle"
		Me.udAngle.Size = New System.Drawing.Size(64, 20)
		Me.udAngle.TabIndex = 7
		'
		'panel1
		'
		Me.panel1.Controls.Add(Me.radioButton2)
		Me.panel1.Controls.Add(Me.radioButton1)
		Me.panel1.Location = New System.Drawing.Point(72, 56)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(168, 32)
		Me.panel1.TabIndex = 2
		'
		'radioButton2
		'
		Me.radioButton2.Location = New System.Drawing.Point(92, 8)
		Me.radioButton2.Name = "radioButton2"
		Me.radioButton2.Size = New System.Drawing.Size(72, 16)
		Me.radioButton2.TabIndex = 3
		Me.radioButton2.Text = "Vertical"
		'
		'radioButton1
		'
		Me.radioButton1.Location = New System.Drawing.Point(4, 8)
		Me.radioButton1.Name = "radioButton1"
		Me.radioButton1.Size = New System.Drawing.Size(80, 16)
		Me.radioButton1.TabIndex = 2
		Me.radioButton1.Text = "Horizontal"
		'
		'label3
		'
		Me.label3.Location = New System.Drawing.Point(8, 64)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(64, 16)
		Me.label3.TabIndex = 6
		Me.label3.Text = "Orientation:"
		'
		'rdoAntialias
		'
		Me.rdoAntialias.Location = New System.Drawing.Point(164, 96)
		Me.rdoAntialias.Name = "rdoAntialias"
		Me.rdoAntialias.Size = New System.Drawing.Size(72, 16)
		Me.rdoAntialias.TabIndex = 4
		Me.rdoAntialias.Text = "Antialias"
		'
		'rdoFast
		'
		Me.rdoFast.Location = New System.Drawing.Point(76, 96)
		Me.rdoFast.Name = "rdoFast"
		Me.rdoFast.Size = New System.Drawing.Size(56, 16)
		Me.rdoFast.TabIndex = 3
		Me.rdoFast.Text = "Fast"
		'
		'label2
		'
		Me.label2.Location = New System.Drawing.Point(32, 96)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(32, 16)
		Me.label2.TabIndex = 3
		Me.label2.Text = "Type:"
		'
		'btnBgColor
		'
		Me.btnBgColor.Location = New System.Drawing.Point(136, 24)
		Me.btnBgColor.Name = "btnBgColor"
		Me.btnBgColor.Size = New System.Drawing.Size(104, 24)
		Me.btnBgColor.TabIndex = 1
		Me.btnBgColor.Text = "Background color"
		'
		'label1
		'
		Me.label1.Location = New System.Drawing.Point(24, 24)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(40, 16)
		Me.label1.TabIndex = 0
		Me.label1.Text = "Angle:"
		Me.label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'btnCancel
		'
		Me.btnCancel.Location = New System.Drawing.Point(272, 312)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.TabIndex = 7
		Me.btnCancel.Text = "Cancel"
		'
		'btnOK
		'
		Me.btnOK.Location = New System.Drawing.Point(272, 280)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.TabIndex = 6
		Me.btnOK.Text = "OK"
		'
		'frmShear
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(354, 400)
		Me.Controls.Add(Me.preview)
		Me.Controls.Add(Me.groupBox2)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmShear"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Shear options"
		CType(Me.preview, System.ComponentModel.ISupportInitialize).EndInit()
		Me.groupBox2.ResumeLayout(False)
		CType(Me.udAngle, System.ComponentModel.ISupportInitialize).EndInit()
		Me.panel1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
End Class
