Partial Class frmImageInfo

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

    Friend WithEvents lblUC As System.Windows.Forms.Label
    Friend WithEvents lblGrayscale As System.Windows.Forms.Label
    Friend WithEvents lblFormat As System.Windows.Forms.Label
    Friend WithEvents lblYdpi As System.Windows.Forms.Label
    Friend WithEvents lblXdpi As System.Windows.Forms.Label
    Friend WithEvents lblHeight As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblWidth As System.Windows.Forms.Label
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents label1 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblUC = New System.Windows.Forms.Label
        Me.lblGrayscale = New System.Windows.Forms.Label
        Me.lblFormat = New System.Windows.Forms.Label
        Me.lblYdpi = New System.Windows.Forms.Label
        Me.lblXdpi = New System.Windows.Forms.Label
        Me.lblHeight = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblWidth = New System.Windows.Forms.Label
        Me.label7 = New System.Windows.Forms.Label
        Me.label6 = New System.Windows.Forms.Label
        Me.label5 = New System.Windows.Forms.Label
        Me.label4 = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.label2 = New System.Windows.Forms.Label
        Me.label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblUC
        '
        Me.lblUC.Location = New System.Drawing.Point(144, 152)
        Me.lblUC.Name = "lblUC"
        Me.lblUC.Size = New System.Drawing.Size(88, 16)
        Me.lblUC.TabIndex = 29
        Me.lblUC.Text = "200"
        '
        'lblGrayscale
        '
        Me.lblGrayscale.Location = New System.Drawing.Point(144, 128)
        Me.lblGrayscale.Name = "lblGrayscale"
        Me.lblGrayscale.Size = New System.Drawing.Size(88, 16)
        Me.lblGrayscale.TabIndex = 28
        Me.lblGrayscale.Text = "200"
        '
        'lblFormat
        '
        Me.lblFormat.Location = New System.Drawing.Point(144, 104)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(88, 16)
        Me.lblFormat.TabIndex = 27
        Me.lblFormat.Text = "200"
        '
        'lblYdpi
        '
        Me.lblYdpi.Location = New System.Drawing.Point(144, 80)
        Me.lblYdpi.Name = "lblYdpi"
        Me.lblYdpi.Size = New System.Drawing.Size(88, 16)
        Me.lblYdpi.TabIndex = 26
        Me.lblYdpi.Text = "200"
        '
        'lblXdpi
        '
        Me.lblXdpi.Location = New System.Drawing.Point(144, 56)
        Me.lblXdpi.Name = "lblXdpi"
        Me.lblXdpi.Size = New System.Drawing.Size(88, 16)
        Me.lblXdpi.TabIndex = 25
        Me.lblXdpi.Text = "200"
        '
        'lblHeight
        '
        Me.lblHeight.Location = New System.Drawing.Point(144, 32)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.Size = New System.Drawing.Size(88, 16)
        Me.lblHeight.TabIndex = 24
        Me.lblHeight.Text = "200"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(80, 200)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 23
        Me.btnOK.Text = "OK"
        '
        'lblWidth
        '
        Me.lblWidth.Location = New System.Drawing.Point(144, 8)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(88, 16)
        Me.lblWidth.TabIndex = 22
        Me.lblWidth.Text = "200"
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(32, 152)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(80, 16)
        Me.label7.TabIndex = 21
        Me.label7.Text = "Unique colors:"
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(32, 128)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(72, 16)
        Me.label6.TabIndex = 20
        Me.label6.Text = "Is grayscale:"
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(32, 104)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(48, 16)
        Me.label5.TabIndex = 19
        Me.label5.Text = "Format:"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(32, 80)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(48, 16)
        Me.label4.TabIndex = 18
        Me.label4.Text = "Y DPI:"
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(32, 56)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(48, 16)
        Me.label3.TabIndex = 17
        Me.label3.Text = "X DPI:"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(32, 32)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(48, 16)
        Me.label2.TabIndex = 16
        Me.label2.Text = "Height:"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(32, 8)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(48, 16)
        Me.label1.TabIndex = 15
        Me.label1.Text = "Width:"
        '
        'frmImageInfo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(240, 238)
        Me.Controls.Add(Me.lblUC)
        Me.Controls.Add(Me.lblGrayscale)
        Me.Controls.Add(Me.lblFormat)
        Me.Controls.Add(Me.lblYdpi)
        Me.Controls.Add(Me.lblXdpi)
        Me.Controls.Add(Me.lblHeight)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblWidth)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImageInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Page information"
        Me.ResumeLayout(False)

    End Sub

End Class
