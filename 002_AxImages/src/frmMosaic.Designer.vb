<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMosaic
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
    Friend WithEvents lblXAmount As System.Windows.Forms.Label
    Friend WithEvents udXAmount As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblYAmount As System.Windows.Forms.Label
    Friend WithEvents udYAmount As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkExtended As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblXAmount = New System.Windows.Forms.Label
        Me.udXAmount = New System.Windows.Forms.NumericUpDown
        Me.lblYAmount = New System.Windows.Forms.Label
        Me.udYAmount = New System.Windows.Forms.NumericUpDown
        Me.chkExtended = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        CType(Me.udXAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udYAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblXAmount
        '
        Me.lblXAmount.Location = New System.Drawing.Point(8, 18)
        Me.lblXAmount.Name = "lblXAmount"
        Me.lblXAmount.Size = New System.Drawing.Size(120, 16)
        Me.lblXAmount.TabIndex = 0
        Me.lblXAmount.Text = "Block width:"
        '
        'udXAmount
        '
        Me.udXAmount.Location = New System.Drawing.Point(136, 16)
        Me.udXAmount.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.udXAmount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udXAmount.Name = "udXAmount"
        Me.udXAmount.Size = New System.Drawing.Size(64, 20)
        Me.udXAmount.TabIndex = 1
        Me.udXAmount.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'lblYAmount
        '
        Me.lblYAmount.Location = New System.Drawing.Point(8, 50)
        Me.lblYAmount.Name = "lblYAmount"
        Me.lblYAmount.Size = New System.Drawing.Size(120, 16)
        Me.lblYAmount.TabIndex = 2
        Me.lblYAmount.Text = "Block height:"
        '
        'udYAmount
        '
        Me.udYAmount.Location = New System.Drawing.Point(136, 48)
        Me.udYAmount.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.udYAmount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udYAmount.Name = "udYAmount"
        Me.udYAmount.Size = New System.Drawing.Size(64, 20)
        Me.udYAmount.TabIndex = 3
        Me.udYAmount.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'chkExtended
        '
        Me.chkExtended.Location = New System.Drawing.Point(8, 80)
        Me.chkExtended.Name = "chkExtended"
        Me.chkExtended.Size = New System.Drawing.Size(192, 20)
        Me.chkExtended.TabIndex = 4
        Me.chkExtended.Text = "Extended (average) mosaic"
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
        'frmMosaic
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(272, 155)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkExtended)
        Me.Controls.Add(Me.udYAmount)
        Me.Controls.Add(Me.lblYAmount)
        Me.Controls.Add(Me.udXAmount)
        Me.Controls.Add(Me.lblXAmount)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMosaic"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mosaic options"
        CType(Me.udXAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udYAmount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
