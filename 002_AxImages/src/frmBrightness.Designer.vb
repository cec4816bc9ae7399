Partial Class frmBrightness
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

  Friend WithEvents axViewer As AxAxImagesLib.AxAxView
  Friend WithEvents groupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents trackBar3 As System.Windows.Forms.TrackBar
  Friend WithEvents lblB As System.Windows.Forms.Label
  Friend WithEvents label3 As System.Windows.Forms.Label
  Friend WithEvents trackBar2 As System.Windows.Forms.TrackBar
  Friend WithEvents lblG As System.Windows.Forms.Label
  Friend WithEvents lblR As System.Windows.Forms.Label
  Friend WithEvents trackBar1 As System.Windows.Forms.TrackBar
  Friend WithEvents label2 As System.Windows.Forms.Label
  Friend WithEvents label1 As System.Windows.Forms.Label
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents btnOK As System.Windows.Forms.Button

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <DebuggerStepThrough()> Private Sub InitializeComponent()
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmBrightness))
    Me.axViewer = New AxAxImagesLib.AxAxView
    Me.groupBox1 = New System.Windows.Forms.GroupBox
    Me.trackBar3 = New System.Windows.Forms.TrackBar
    Me.lblB = New System.Windows.Forms.Label
    Me.label3 = New System.Windows.Forms.Label
    Me.trackBar2 = New System.Windows.Forms.TrackBar
    Me.lblG = New System.Windows.Forms.Label
    Me.lblR = New System.Windows.Forms.Label
    Me.trackBar1 = New System.Windows.Forms.TrackBar
    Me.label2 = New System.Windows.Forms.Label
    Me.label1 = New System.Windows.Forms.Label
    Me.btnCancel = New System.Windows.Forms.Button
    Me.btnOK = New System.Windows.Forms.Button
    CType(Me.axViewer, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.groupBox1.SuspendLayout()
    CType(Me.trackBar3, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.trackBar2, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.trackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'axViewer
    '
    Me.axViewer.Enabled = True
    Me.axViewer.Location = New System.Drawing.Point(8, 8)
    Me.axViewer.Name = "axViewer"
    Me.axViewer.OcxState = CType(resources.GetObject("axViewer.OcxState"), System.Windows.Forms.AxHost.State)
    Me.axViewer.Size = New System.Drawing.Size(296, 200)
    Me.axViewer.TabIndex = 7
    '
    'groupBox1
    '
    Me.groupBox1.Controls.Add(Me.trackBar3)
    Me.groupBox1.Controls.Add(Me.lblB)
    Me.groupBox1.Controls.Add(Me.label3)
    Me.groupBox1.Controls.Add(Me.trackBar2)
    Me.groupBox1.Controls.Add(Me.lblG)
    Me.groupBox1.Controls.Add(Me.lblR)
    Me.groupBox1.Controls.Add(Me.trackBar1)
    Me.groupBox1.Controls.Add(Me.label2)
    Me.groupBox1.Controls.Add(Me.label1)
    Me.groupBox1.Location = New System.Drawing.Point(8, 216)
    Me.groupBox1.Name = "groupBox1"
    Me.groupBox1.Size = New System.Drawing.Size(296, 128)
    Me.groupBox1.TabIndex = 4
    Me.groupBox1.TabStop = False
    Me.groupBox1.Text = "Parameters"
    '
    'trackBar3
    '
    Me.trackBar3.AutoSize = False
    Me.trackBar3.Location = New System.Drawing.Point(136, 88)
    Me.trackBar3.Maximum = 255
    Me.trackBar3.Minimum = -255
    Me.trackBar3.Name = "trackBar3"
    Me.trackBar3.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.trackBar3.Size = New System.Drawing.Size(144, 24)
    Me.trackBar3.TabIndex = 30
    Me.trackBar3.TickStyle = System.Windows.Forms.TickStyle.None
    '
    'lblB
    '
    Me.lblB.Location = New System.Drawing.Point(80, 88)
    Me.lblB.Name = "lblB"
    Me.lblB.Size = New System.Drawing.Size(48, 16)
    Me.lblB.TabIndex = 32
    Me.lblB.Text = "0"
    Me.lblB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'label3
    '
    Me.label3.Location = New System.Drawing.Point(8, 88)
    Me.label3.Name = "label3"
    Me.label3.Size = New System.Drawing.Size(64, 16)
    Me.label3.TabIndex = 31
    Me.label3.Text = "Blue:"
    '
    'trackBar2
    '
    Me.trackBar2.AutoSize = False
    Me.trackBar2.Location = New System.Drawing.Point(136, 56)
    Me.trackBar2.Maximum = 255
    Me.trackBar2.Minimum = -255
    Me.trackBar2.Name = "trackBar2"
    Me.trackBar2.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.trackBar2.Size = New System.Drawing.Size(144, 24)
    Me.trackBar2.TabIndex = 1
    Me.trackBar2.TickStyle = System.Windows.Forms.TickStyle.None
    '
    'lblG
    '
    Me.lblG.Location = New System.Drawing.Point(80, 60)
    Me.lblG.Name = "lblG"
    Me.lblG.Size = New System.Drawing.Size(48, 16)
    Me.lblG.TabIndex = 29
    Me.lblG.Text = "0"
    Me.lblG.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'lblR
    '
    Me.lblR.Location = New System.Drawing.Point(80, 28)
    Me.lblR.Name = "lblR"
    Me.lblR.Size = New System.Drawing.Size(48, 16)
    Me.lblR.TabIndex = 28
    Me.lblR.Text = "0"
    Me.lblR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'trackBar1
    '
    Me.trackBar1.AutoSize = False
    Me.trackBar1.Location = New System.Drawing.Point(136, 24)
    Me.trackBar1.Maximum = 255
    Me.trackBar1.Minimum = -255
    Me.trackBar1.Name = "trackBar1"
    Me.trackBar1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.trackBar1.Size = New System.Drawing.Size(144, 24)
    Me.trackBar1.TabIndex = 0
    Me.trackBar1.TickStyle = System.Windows.Forms.TickStyle.None
    Me.trackBar1.Value = 0
    '
    'label2
    '
    Me.label2.Location = New System.Drawing.Point(8, 60)
    Me.label2.Name = "label2"
    Me.label2.Size = New System.Drawing.Size(64, 16)
    Me.label2.TabIndex = 24
    Me.label2.Text = "Green:"
    '
    'label1
    '
    Me.label1.Location = New System.Drawing.Point(8, 27)
    Me.label1.Name = "label1"
    Me.label1.Size = New System.Drawing.Size(64, 16)
    Me.label1.TabIndex = 23
    Me.label1.Text = "Red:"
    '
    'btnCancel
    '
    Me.btnCancel.Location = New System.Drawing.Point(232, 360)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.TabIndex = 6
    Me.btnCancel.Text = "Cancel"
    '
    'btnOK
    '
    Me.btnOK.Location = New System.Drawing.Point(144, 360)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.TabIndex = 5
    Me.btnOK.Text = "OK"
    '
    'frmBrightness
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(314, 407)
    Me.Controls.Add(Me.axViewer)
    Me.Controls.Add(Me.groupBox1)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnOK)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmBrightness"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Brightness options"
    CType(Me.axViewer, System.ComponentModel.ISupportInitialize).EndInit()
    Me.groupBox1.ResumeLayout(False)
    CType(Me.trackBar3, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.trackBar2, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.trackBar1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

End Class
