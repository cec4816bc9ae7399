<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScale
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblWidth As System.Windows.Forms.Label
    Friend WithEvents udWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblHeight As System.Windows.Forms.Label
    Friend WithEvents udHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpMethod As System.Windows.Forms.GroupBox
    Friend WithEvents rdoLinear As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBilinear As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBicubic As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblWidth = New System.Windows.Forms.Label
        Me.udWidth = New System.Windows.Forms.NumericUpDown
        Me.lblHeight = New System.Windows.Forms.Label
        Me.udHeight = New System.Windows.Forms.NumericUpDown
        Me.grpMethod = New System.Windows.Forms.GroupBox
        Me.rdoLinear = New System.Windows.Forms.RadioButton
        Me.rdoBilinear = New System.Windows.Forms.RadioButton
        Me.rdoBicubic = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        CType(Me.udWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMethod.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblWidth
        '
        Me.lblWidth.Location = New System.Drawing.Point(8, 18)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(48, 16)
        Me.lblWidth.TabIndex = 0
        Me.lblWidth.Text = "Width:"
        '
        'udWidth
        '
        Me.udWidth.Location = New System.Drawing.Point(64, 16)
        Me.udWidth.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.udWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udWidth.Name = "udWidth"
        Me.udWidth.Size = New System.Drawing.Size(80, 20)
        Me.udWidth.TabIndex = 1
        Me.udWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblHeight
        '
        Me.lblHeight.Location = New System.Drawing.Point(8, 50)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.Size = New System.Drawing.Size(48, 16)
        Me.lblHeight.TabIndex = 2
        Me.lblHeight.Text = "Height:"
        '
        'udHeight
        '
        Me.udHeight.Location = New System.Drawing.Point(64, 48)
        Me.udHeight.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.udHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udHeight.Name = "udHeight"
        Me.udHeight.Size = New System.Drawing.Size(80, 20)
        Me.udHeight.TabIndex = 3
        Me.udHeight.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'grpMethod
        '
        Me.grpMethod.Controls.Add(Me.rdoBicubic)
        Me.grpMethod.Controls.Add(Me.rdoBilinear)
        Me.grpMethod.Controls.Add(Me.rdoLinear)
        Me.grpMethod.Location = New System.Drawing.Point(160, 8)
        Me.grpMethod.Name = "grpMethod"
        Me.grpMethod.Size = New System.Drawing.Size(112, 96)
        Me.grpMethod.TabIndex = 4
        Me.grpMethod.TabStop = False
        Me.grpMethod.Text = "Method"
        '
        'rdoLinear
        '
        Me.rdoLinear.Location = New System.Drawing.Point(8, 20)
        Me.rdoLinear.Name = "rdoLinear"
        Me.rdoLinear.Size = New System.Drawing.Size(96, 20)
        Me.rdoLinear.TabIndex = 0
        Me.rdoLinear.Text = "Linear"
        '
        'rdoBilinear
        '
        Me.rdoBilinear.Location = New System.Drawing.Point(8, 44)
        Me.rdoBilinear.Name = "rdoBilinear"
        Me.rdoBilinear.Size = New System.Drawing.Size(96, 20)
        Me.rdoBilinear.TabIndex = 1
        Me.rdoBilinear.Text = "Bilinear"
        '
        'rdoBicubic
        '
        Me.rdoBicubic.Location = New System.Drawing.Point(8, 68)
        Me.rdoBicubic.Name = "rdoBicubic"
        Me.rdoBicubic.Size = New System.Drawing.Size(96, 20)
        Me.rdoBicubic.TabIndex = 2
        Me.rdoBicubic.Text = "Bicubic"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(64, 120)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(152, 120)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'frmScale
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(288, 159)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpMethod)
        Me.Controls.Add(Me.udHeight)
        Me.Controls.Add(Me.lblHeight)
        Me.Controls.Add(Me.udWidth)
        Me.Controls.Add(Me.lblWidth)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScale"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Scale options"
        CType(Me.udWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMethod.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
