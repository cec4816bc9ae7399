<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDustScratch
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
    Friend WithEvents lblRadius As System.Windows.Forms.Label
    Friend WithEvents udRadius As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblThreshold As System.Windows.Forms.Label
    Friend WithEvents udThreshold As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkAlpha As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblRadius = New System.Windows.Forms.Label
        Me.udRadius = New System.Windows.Forms.NumericUpDown
        Me.lblThreshold = New System.Windows.Forms.Label
        Me.udThreshold = New System.Windows.Forms.NumericUpDown
        Me.chkAlpha = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        CType(Me.udRadius, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblRadius
        '
        Me.lblRadius.Location = New System.Drawing.Point(8, 18)
        Me.lblRadius.Name = "lblRadius"
        Me.lblRadius.Size = New System.Drawing.Size(120, 16)
        Me.lblRadius.TabIndex = 0
        Me.lblRadius.Text = "Radius:"
        '
        'udRadius
        '
        Me.udRadius.Location = New System.Drawing.Point(136, 16)
        Me.udRadius.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.udRadius.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udRadius.Name = "udRadius"
        Me.udRadius.Size = New System.Drawing.Size(64, 20)
        Me.udRadius.TabIndex = 1
        Me.udRadius.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'lblThreshold
        '
        Me.lblThreshold.Location = New System.Drawing.Point(8, 50)
        Me.lblThreshold.Name = "lblThreshold"
        Me.lblThreshold.Size = New System.Drawing.Size(120, 16)
        Me.lblThreshold.TabIndex = 2
        Me.lblThreshold.Text = "Threshold:"
        '
        'udThreshold
        '
        Me.udThreshold.Location = New System.Drawing.Point(136, 48)
        Me.udThreshold.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.udThreshold.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.udThreshold.Name = "udThreshold"
        Me.udThreshold.Size = New System.Drawing.Size(64, 20)
        Me.udThreshold.TabIndex = 3
        Me.udThreshold.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'chkAlpha
        '
        Me.chkAlpha.Location = New System.Drawing.Point(8, 80)
        Me.chkAlpha.Name = "chkAlpha"
        Me.chkAlpha.Size = New System.Drawing.Size(192, 20)
        Me.chkAlpha.TabIndex = 4
        Me.chkAlpha.Text = "Process alpha channel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(56, 116)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(144, 116)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'frmDustScratch
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(272, 155)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkAlpha)
        Me.Controls.Add(Me.udThreshold)
        Me.Controls.Add(Me.lblThreshold)
        Me.Controls.Add(Me.udRadius)
        Me.Controls.Add(Me.lblRadius)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDustScratch"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Dust & Scratch options"
        CType(Me.udRadius, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
