<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeskew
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
    Friend WithEvents colorDlg As System.Windows.Forms.ColorDialog
    Friend WithEvents udAngle As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAngle As System.Windows.Forms.Label
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents btnColor As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents grpType As System.Windows.Forms.GroupBox
    Friend WithEvents rdoAntialias As System.Windows.Forms.RadioButton
    Friend WithEvents rdoFast As System.Windows.Forms.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.colorDlg = New System.Windows.Forms.ColorDialog
        Me.udAngle = New System.Windows.Forms.NumericUpDown
        Me.lblAngle = New System.Windows.Forms.Label
        Me.lblColor = New System.Windows.Forms.Label
        Me.btnColor = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.grpType = New System.Windows.Forms.GroupBox
        Me.rdoAntialias = New System.Windows.Forms.RadioButton
        Me.rdoFast = New System.Windows.Forms.RadioButton
        CType(Me.udAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpType.SuspendLayout()
        Me.SuspendLayout()
        '
        'udAngle
        '
        Me.udAngle.Location = New System.Drawing.Point(264, 56)
        Me.udAngle.Maximum = New Decimal(New Integer() {45, 0, 0, 0})
        Me.udAngle.Name = "udAngle"
        Me.udAngle.Size = New System.Drawing.Size(48, 20)
        Me.udAngle.TabIndex = 14
        '
        'lblAngle
        '
        Me.lblAngle.Location = New System.Drawing.Point(208, 56)
        Me.lblAngle.Name = "lblAngle"
        Me.lblAngle.Size = New System.Drawing.Size(40, 16)
        Me.lblAngle.TabIndex = 13
        Me.lblAngle.Text = "Angle:"
        '
        'lblColor
        '
        Me.lblColor.BackColor = System.Drawing.Color.Black
        Me.lblColor.Location = New System.Drawing.Point(264, 16)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(48, 24)
        Me.lblColor.TabIndex = 12
        '
        'btnColor
        '
        Me.btnColor.Location = New System.Drawing.Point(168, 16)
        Me.btnColor.Name = "btnColor"
        Me.btnColor.Size = New System.Drawing.Size(80, 23)
        Me.btnColor.TabIndex = 11
        Me.btnColor.Text = "BG Color"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(176, 136)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(88, 136)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        '
        'grpType
        '
        Me.grpType.Controls.Add(Me.rdoAntialias)
        Me.grpType.Controls.Add(Me.rdoFast)
        Me.grpType.Location = New System.Drawing.Point(8, 8)
        Me.grpType.Name = "grpType"
        Me.grpType.Size = New System.Drawing.Size(152, 64)
        Me.grpType.TabIndex = 8
        Me.grpType.TabStop = False
        Me.grpType.Text = "Type"
        '
        'rdoAntialias
        '
        Me.rdoAntialias.Location = New System.Drawing.Point(72, 24)
        Me.rdoAntialias.Name = "rdoAntialias"
        Me.rdoAntialias.Size = New System.Drawing.Size(72, 24)
        Me.rdoAntialias.TabIndex = 1
        Me.rdoAntialias.Text = "Antialias"
        '
        'rdoFast
        '
        Me.rdoFast.Location = New System.Drawing.Point(8, 24)
        Me.rdoFast.Name = "rdoFast"
        Me.rdoFast.TabIndex = 0
        Me.rdoFast.Text = "Fast"
        '
        'frmDeskew
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(336, 175)
        Me.Controls.Add(Me.udAngle)
        Me.Controls.Add(Me.lblAngle)
        Me.Controls.Add(Me.lblColor)
        Me.Controls.Add(Me.btnColor)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpType)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDeskew"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Deskew options"
        CType(Me.udAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpType.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
