<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMatrix
    Inherits System.Windows.Forms.Form

    '-The overridden Dispose method----------------------------------------------
    ' Parameters:
    '   disposing - Specifies whether call the object's Dispose method.
    ' Return value:
    '   None.
    ' Comments:
    '   This function releases the components used in the form before the form is 
    ' unloaded
    '------------------------------------------------------------------------------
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMatrix))
        Me.preview = New AxAxImagesLib.AxAxView
        Me.button1 = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.grpOpt = New System.Windows.Forms.GroupBox
        Me.txtOffset = New System.Windows.Forms.TextBox
        Me.label2 = New System.Windows.Forms.Label
        Me.txtDivisor = New System.Windows.Forms.TextBox
        Me.label1 = New System.Windows.Forms.Label
        Me.txtcoeff9 = New System.Windows.Forms.TextBox
        Me.txtcoeff8 = New System.Windows.Forms.TextBox
        Me.txtcoeff7 = New System.Windows.Forms.TextBox
        Me.txtcoeff6 = New System.Windows.Forms.TextBox
        Me.txtcoeff5 = New System.Windows.Forms.TextBox
        Me.txtcoeff4 = New System.Windows.Forms.TextBox
        Me.txtcoeff3 = New System.Windows.Forms.TextBox
        Me.txtcoeff2 = New System.Windows.Forms.TextBox
        Me.txtcoeff1 = New System.Windows.Forms.TextBox
        CType(Me.preview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOpt.SuspendLayout()
        Me.SuspendLayout()
        '
        'preview
        '
        Me.preview.Enabled = True
        Me.preview.Location = New System.Drawing.Point(8, 8)
        Me.preview.Name = "preview"
        Me.preview.OcxState = CType(resources.GetObject("preview.OcxState"), System.Windows.Forms.AxHost.State)
        Me.preview.Size = New System.Drawing.Size(328, 248)
        Me.preview.TabIndex = 5
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(8, 392)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(75, 24)
        Me.button1.TabIndex = 6
        Me.button1.Text = "Preview"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(264, 392)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(184, 392)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        '
        'grpOpt
        '
        Me.grpOpt.Controls.Add(Me.txtOffset)
        Me.grpOpt.Controls.Add(Me.label2)
        Me.grpOpt.Controls.Add(Me.txtDivisor)
        Me.grpOpt.Controls.Add(Me.label1)
        Me.grpOpt.Controls.Add(Me.txtcoeff9)
        Me.grpOpt.Controls.Add(Me.txtcoeff8)
        Me.grpOpt.Controls.Add(Me.txtcoeff7)
        Me.grpOpt.Controls.Add(Me.txtcoeff6)
        Me.grpOpt.Controls.Add(Me.txtcoeff5)
        Me.grpOpt.Controls.Add(Me.txtcoeff4)
        Me.grpOpt.Controls.Add(Me.txtcoeff3)
        Me.grpOpt.Controls.Add(Me.txtcoeff2)
        Me.grpOpt.Controls.Add(Me.txtcoeff1)
        Me.grpOpt.Location = New System.Drawing.Point(8, 280)
        Me.grpOpt.Name = "grpOpt"
        Me.grpOpt.Size = New System.Drawing.Size(325, 104)
        Me.grpOpt.TabIndex = 4
        Me.grpOpt.TabStop = False
        Me.grpOpt.Text = "Options"
        '
        'txtOffset
        '
        Me.txtOffset.Location = New System.Drawing.Point(240, 64)
        Me.txtOffset.Name = "txtOffset"
        Me.txtOffset.Size = New System.Drawing.Size(56, 20)
        Me.txtOffset.TabIndex = 12
        Me.txtOffset.Text = ""
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(184, 64)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(40, 16)
        Me.label2.TabIndex = 11
        Me.label2.Text = "Offset:"
        '
        'txtDivisor
        '
        Me.txtDivisor.Location = New System.Drawing.Point(240, 24)
        Me.txtDivisor.Name = "txtDivisor"
        Me.txtDivisor.Size = New System.Drawing.Size(56, 20)
        Me.txtDivisor.TabIndex = 10
        Me.txtDivisor.Text = ""
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(184, 24)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(48, 16)
        Me.label1.TabIndex = 9
        Me.label1.Text = "Divisor:"
        '
        'txtcoeff9
        '
        Me.txtcoeff9.Location = New System.Drawing.Point(112, 72)
        Me.txtcoeff9.Name = "txtcoeff9"
        Me.txtcoeff9.Size = New System.Drawing.Size(40, 20)
        Me.txtcoeff9.TabIndex = 8
        Me.txtcoeff9.Text = ""
        '
        'txtcoeff8
        '
        Me.txtcoeff8.Location = New System.Drawing.Point(64, 72)
        Me.txtcoeff8.Name = "txtcoeff8"
        Me.txtcoeff8.Size = New System.Drawing.Size(40, 20)
        Me.txtcoeff8.TabIndex = 7
        Me.txtcoeff8.Text = ""
        '
        'txtcoeff7
        '
        Me.txtcoeff7.Location = New System.Drawing.Point(16, 72)
        Me.txtcoeff7.Name = "txtcoeff7"
        Me.txtcoeff7.Size = New System.Drawing.Size(40, 20)
        Me.txtcoeff7.TabIndex = 6
        Me.txtcoeff7.Text = ""
        '
        'txtcoeff6
        '
        Me.txtcoeff6.Location = New System.Drawing.Point(112, 48)
        Me.txtcoeff6.Name = "txtcoeff6"
        Me.txtcoeff6.Size = New System.Drawing.Size(40, 20)
        Me.txtcoeff6.TabIndex = 5
        Me.txtcoeff6.Text = ""
        '
        'txtcoeff5
        '
        Me.txtcoeff5.Location = New System.Drawing.Point(64, 48)
        Me.txtcoeff5.Name = "txtcoeff5"
        Me.txtcoeff5.Size = New System.Drawing.Size(40, 20)
        Me.txtcoeff5.TabIndex = 4
        Me.txtcoeff5.Text = ""
        '
        'txtcoeff4
        '
        Me.txtcoeff4.Location = New System.Drawing.Point(16, 48)
        Me.txtcoeff4.Name = "txtcoeff4"
        Me.txtcoeff4.Size = New System.Drawing.Size(40, 20)
        Me.txtcoeff4.TabIndex = 3
        Me.txtcoeff4.Text = ""
        '
        'txtcoeff3
        '
        Me.txtcoeff3.Location = New System.Drawing.Point(112, 24)
        Me.txtcoeff3.Name = "txtcoeff3"
        Me.txtcoeff3.Size = New System.Drawing.Size(40, 20)
        Me.txtcoeff3.TabIndex = 2
        Me.txtcoeff3.Text = ""
        '
        'txtcoeff2
        '
        Me.txtcoeff2.Location = New System.Drawing.Point(64, 24)
        Me.txtcoeff2.Name = "txtcoeff2"
        Me.txtcoeff2.Size = New System.Drawing.Size(40, 20)
        Me.txtcoeff2.TabIndex = 1
        Me.txtcoeff2.Text = ""
        '
        'txtcoeff1
        '
        Me.txtcoeff1.Location = New System.Drawing.Point(16, 24)
        Me.txtcoeff1.Name = "txtcoeff1"
        Me.txtcoeff1.Size = New System.Drawing.Size(40, 20)
        Me.txtcoeff1.TabIndex = 0
        Me.txtcoeff1.Text = ""
        '
        'frmMatrix
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(344, 430)
        Me.Controls.Add(Me.preview)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpOpt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMatrix"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Matrix filter options"
        CType(Me.preview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOpt.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents preview As AxAxImagesLib.AxAxView
    Friend WithEvents button1 As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents grpOpt As System.Windows.Forms.GroupBox
    Friend WithEvents txtOffset As System.Windows.Forms.TextBox
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents txtDivisor As System.Windows.Forms.TextBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents txtcoeff9 As System.Windows.Forms.TextBox
    Friend WithEvents txtcoeff8 As System.Windows.Forms.TextBox
    Friend WithEvents txtcoeff7 As System.Windows.Forms.TextBox
    Friend WithEvents txtcoeff6 As System.Windows.Forms.TextBox
    Friend WithEvents txtcoeff5 As System.Windows.Forms.TextBox
    Friend WithEvents txtcoeff4 As System.Windows.Forms.TextBox
    Friend WithEvents txtcoeff3 As System.Windows.Forms.TextBox
    Friend WithEvents txtcoeff2 As System.Windows.Forms.TextBox
    Friend WithEvents txtcoeff1 As System.Windows.Forms.TextBox
End Class
