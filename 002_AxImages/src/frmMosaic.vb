Public Class frmMosaic

    Private m_XYAmounts As Size
    Private m_bExtended As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        btnOK.DialogResult = Windows.Forms.DialogResult.OK
        btnCancel.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Width and Height are the block sizes in pixels; set only by the OK click.
    ''' </summary>
    ReadOnly Property XYAmounts() As Size
        Get
            Return m_XYAmounts
        End Get
    End Property

    ReadOnly Property IsExtendedFilter() As Boolean
        Get
            Return m_bExtended
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        m_XYAmounts = New Size(Convert.ToInt32(udXAmount.Value), Convert.ToInt32(udYAmount.Value))
        m_bExtended = chkExtended.Checked
    End Sub

End Class
