Partial Class frmChild
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
        If m_BitmapData <> IntPtr.Zero Then
            System.Runtime.InteropServices.Marshal.FreeHGlobal(m_BitmapData)
        End If
        m_BitmapData = IntPtr.Zero
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents saveDlg As System.Windows.Forms.SaveFileDialog
    Friend WithEvents pictureBox As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.saveDlg = New System.Windows.Forms.SaveFileDialog
        Me.pictureBox = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'pictureBox
        '
        Me.pictureBox.BackColor = System.Drawing.SystemColors.Window
        Me.pictureBox.Location = New System.Drawing.Point(0, 3)
        Me.pictureBox.Name = "pictureBox"
        Me.pictureBox.Size = New System.Drawing.Size(440, 248)
        Me.pictureBox.TabIndex = 1
        Me.pictureBox.TabStop = False
        '
        'frmChild
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(440, 254)
        Me.Controls.Add(Me.pictureBox)
        Me.Name = "frmChild"
        Me.Text = "Image"
        Me.ResumeLayout(False)

    End Sub

End Class
