Partial Class frmCreateImage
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents grpContent As System.Windows.Forms.GroupBox
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents btnMoreColors As System.Windows.Forms.Button
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents grpImageSize As System.Windows.Forms.GroupBox
    Friend WithEvents cmbMode As System.Windows.Forms.ComboBox
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents upHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents upWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents colorDlg As System.Windows.Forms.ColorDialog

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.grpContent = New System.Windows.Forms.GroupBox
        Me.lblColor = New System.Windows.Forms.Label
        Me.btnMoreColors = New System.Windows.Forms.Button
        Me.label6 = New System.Windows.Forms.Label
        Me.grpImageSize = New System.Windows.Forms.GroupBox
        Me.cmbMode = New System.Windows.Forms.ComboBox
        Me.label5 = New System.Windows.Forms.Label
        Me.label4 = New System.Windows.Forms.Label
        Me.upHeight = New System.Windows.Forms.NumericUpDown
        Me.label3 = New System.Windows.Forms.Label
        Me.label2 = New System.Windows.Forms.Label
        Me.upWidth = New System.Windows.Forms.NumericUpDown
        Me.label1 = New System.Windows.Forms.Label
        Me.colorDlg = New System.Windows.Forms.ColorDialog
        Me.grpContent.SuspendLayout()
        Me.grpImageSize.SuspendLayout()
        CType(Me.upHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.upWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(128, 216)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(40, 216)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        '
        'grpContent
        '
        Me.grpContent.Controls.Add(Me.lblColor)
        Me.grpContent.Controls.Add(Me.btnMoreColors)
        Me.grpContent.Controls.Add(Me.label6)
        Me.grpContent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpContent.Location = New System.Drawing.Point(8, 144)
        Me.grpContent.Name = "grpContent"
        Me.grpContent.Size = New System.Drawing.Size(224, 56)
        Me.grpContent.TabIndex = 5
        Me.grpContent.TabStop = False
        Me.grpContent.Text = "Content"
        '
        'lblColor
        '
        Me.lblColor.BackColor = System.Drawing.Color.Black
        Me.lblColor.Location = New System.Drawing.Point(88, 24)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(56, 16)
        Me.lblColor.TabIndex = 10
        '
        'btnMoreColors
        '
        Me.btnMoreColors.Location = New System.Drawing.Point(152, 24)
        Me.btnMoreColors.Name = "btnMoreColors"
        Me.btnMoreColors.Size = New System.Drawing.Size(24, 16)
        Me.btnMoreColors.TabIndex = 9
        Me.btnMoreColors.Text = "..."
        '
        'label6
        '
        Me.label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label6.Location = New System.Drawing.Point(8, 24)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(72, 16)
        Me.label6.TabIndex = 0
        Me.label6.Text = "Background:"
        '
        'grpImageSize
        '
        Me.grpImageSize.Controls.Add(Me.cmbMode)
        Me.grpImageSize.Controls.Add(Me.label5)
        Me.grpImageSize.Controls.Add(Me.label4)
        Me.grpImageSize.Controls.Add(Me.upHeight)
        Me.grpImageSize.Controls.Add(Me.label3)
        Me.grpImageSize.Controls.Add(Me.label2)
        Me.grpImageSize.Controls.Add(Me.upWidth)
        Me.grpImageSize.Controls.Add(Me.label1)
        Me.grpImageSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpImageSize.Location = New System.Drawing.Point(8, 8)
        Me.grpImageSize.Name = "grpImageSize"
        Me.grpImageSize.Size = New System.Drawing.Size(226, 128)
        Me.grpImageSize.TabIndex = 4
        Me.grpImageSize.TabStop = False
        Me.grpImageSize.Text = "Image Size"
        '
        'cmbMode
        '
        Me.cmbMode.Items.AddRange(New Object() {"Black & White", "Palette", "Grayscale", "RGB Color"})
        Me.cmbMode.Location = New System.Drawing.Point(72, 88)
        Me.cmbMode.Name = "cmbMode"
        Me.cmbMode.Size = New System.Drawing.Size(144, 21)
        Me.cmbMode.TabIndex = 7
        Me.cmbMode.Text = "RGB Color"
        '
        'label5
        '
        Me.label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label5.Location = New System.Drawing.Point(8, 88)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(40, 16)
        Me.label5.TabIndex = 6
        Me.label5.Text = "Mode:"
        '
        'label4
        '
        Me.label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label4.Location = New System.Drawing.Point(160, 56)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(40, 16)
        Me.label4.TabIndex = 5
        Me.label4.Text = "pixels"
        '
        'upHeight
        '
        Me.upHeight.Location = New System.Drawing.Point(72, 56)
        Me.upHeight.Maximum = New Decimal(New Integer() {1000000000, 0, 0, 0})
        Me.upHeight.Name = "upHeight"
        Me.upHeight.Size = New System.Drawing.Size(80, 20)
        Me.upHeight.TabIndex = 4
        Me.upHeight.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'label3
        '
        Me.label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label3.Location = New System.Drawing.Point(8, 56)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(40, 16)
        Me.label3.TabIndex = 3
        Me.label3.Text = "Height:"
        '
        'label2
        '
        Me.label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label2.Location = New System.Drawing.Point(160, 24)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(40, 16)
        Me.label2.TabIndex = 2
        Me.label2.Text = "pixels"
        '
        'upWidth
        '
        Me.upWidth.Location = New System.Drawing.Point(72, 24)
        Me.upWidth.Maximum = New Decimal(New Integer() {1000000000, 0, 0, 0})
        Me.upWidth.Name = "upWidth"
        Me.upWidth.Size = New System.Drawing.Size(80, 20)
        Me.upWidth.TabIndex = 1
        Me.upWidth.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'label1
        '
        Me.label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label1.Location = New System.Drawing.Point(8, 24)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(48, 16)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Width:"
        '
        'frmCreateImage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(240, 254)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpContent)
        Me.Controls.Add(Me.grpImageSize)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCreateImage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create a new image"
        Me.grpContent.ResumeLayout(False)
        Me.grpImageSize.ResumeLayout(False)
        CType(Me.upHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.upWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
