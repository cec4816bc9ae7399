''' <summary>
''' Noise-level dialog whose OK and Cancel buttons close it with their DialogResult; Noise holds the
''' spin box value copied by the OK click.
''' </summary>
Public Class frmNoise

    Private m_Noise As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        btnOK.DialogResult = Windows.Forms.DialogResult.OK
        btnCancel.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' The noise level; set only by the OK click.
    ''' </summary>
    ReadOnly Property Noise() As Integer
        Get
            Return m_Noise
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Convert.ToInt32 rounds the spin box's Decimal value.
        m_Noise = Convert.ToInt32(udNoise.Value)
    End Sub

End Class
