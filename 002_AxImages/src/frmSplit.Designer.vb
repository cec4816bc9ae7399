Partial Class frmSplit
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents lblB As System.Windows.Forms.Label
	Friend WithEvents lblG As System.Windows.Forms.Label
	Friend WithEvents lblR As System.Windows.Forms.Label
	Friend WithEvents AxAxView1 As AxAxImagesLib.AxAxView
	Friend WithEvents AxAxView2 As AxAxImagesLib.AxAxView
	Friend WithEvents AxAxView3 As AxAxImagesLib.AxAxView
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSplit))
		Me.btnOK = New System.Windows.Forms.Button
		Me.lblB = New System.Windows.Forms.Label
		Me.lblG = New System.Windows.Forms.Label
		Me.lblR = New System.Windows.Forms.Label
		Me.AxAxView1 = New AxAxImagesLib.AxAxView
		Me.AxAxView2 = New AxAxImagesLib.AxAxView
		Me.AxAxView3 = New AxAxImagesLib.AxAxView
		CType(Me.AxAxView1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.AxAxView2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.AxAxView3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'btnOK
		'
		Me.btnOK.Location = New System.Drawing.Point(264, 248)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.TabIndex = 14
		Me.btnOK.Text = "OK"
		'
		'lblB
		'
		Me.lblB.Location = New System.Drawing.Point(504, 208)
		Me.lblB.Name = "lblB"
		Me.lblB.Size = New System.Drawing.Size(24, 16)
		Me.lblB.TabIndex = 13
		Me.lblB.Text = "B"
		'
		'lblG
		'
		Me.lblG.Location = New System.Drawing.Point(296, 208)
		Me.lblG.Name = "lblG"
		Me.lblG.Size = New System.Drawing.Size(24, 16)
		Me.lblG.TabIndex = 12
		Me.lblG.Text = "G"
		'
		'lblR
		'
		Me.lblR.Location = New System.Drawing.Point(96, 208)
		Me.lblR.Name = "lblR"
		Me.lblR.Size = New System.Drawing.Size(24, 16)
		Me.lblR.TabIndex = 11
		Me.lblR.Text = "R"
		'
		'AxAxView1
		'
		Me.AxAxView1.Enabled = True
		Me.AxAxView1.Location = New System.Drawing.Point(8, 8)
		Me.AxAxView1.Name = "AxAxView1"
		Me.AxAxView1.OcxState = CType(resources.GetObject("AxAxView1.OcxState"), System.Windows.Forms.AxHost.State)
		Me.AxAxView1.Size = New System.Drawing.Size(192, 192)
		Me.AxAxView1.TabIndex = 15
		'
		'AxAxView2
		'
		Me.AxAxView2.Enabled = True
		Me.AxAxView2.Location = New System.Drawing.Point(208, 8)
		Me.AxAxView2.Name = "AxAxView2"
		Me.AxAxView2.OcxState = CType(resources.GetObject("AxAxView2.OcxState"), System.Windows.Forms.AxHost.State)
		Me.AxAxView2.Size = New System.Drawing.Size(192, 192)
		Me.AxAxView2.TabIndex = 16
		'
		'AxAxView3
		'
		Me.AxAxView3.Enabled = True
		Me.AxAxView3.Location = New System.Drawing.Point(408, 8)
		Me.AxAxView3.Name = "AxAxView3"
		Me.AxAxView3.OcxState = CType(resources.GetObject("AxAxView3.OcxState"), System.Windows.Forms.AxHost.State)
		Me.AxAxView3.Size = New System.Drawing.Size(192, 192)
		Me.AxAxView3.TabIndex = 17
		'
		'frmSplit
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(608, 286)
		Me.Controls.Add(Me.AxAxView3)
		Me.Controls.Add(Me.AxAxView2)
		Me.Controls.Add(Me.AxAxView1)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.lblB)
		Me.Controls.Add(Me.lblG)
		Me.Controls.Add(Me.lblR)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSplit"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Split RGB"
		CType(Me.AxAxView1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.AxAxView2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.AxAxView3, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
