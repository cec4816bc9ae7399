''' <summary>
''' Dialog that gathers a radius, a threshold and an alpha-channel choice for its caller; OK and
''' Cancel end the modal loop through the DialogResult given to each button in the constructor.
''' </summary>
Public Class frmDustScratch

    Private m_Radius As Integer
    Private m_Threshold As Integer
    Private m_bAlpha As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        btnOK.DialogResult = Windows.Forms.DialogResult.OK
        btnCancel.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' These values are set only by the OK click, so read them after ShowDialog returns OK.
    ''' </summary>
    ReadOnly Property Radius() As Integer
        Get
            Return m_Radius
        End Get
    End Property

    ReadOnly Property Threshold() As Integer
        Get
            Return m_Threshold
        End Get
    End Property

    ReadOnly Property IsProcessAlphaChannel() As Boolean
        Get
            Return m_bAlpha
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Convert.ToInt32 rounds a fractional Value to the nearest integer with halves going to
        ' even, so 2.5 gives 2 and 3.5 gives 4.
        m_Radius = Convert.ToInt32(udRadius.Value)
        m_Threshold = Convert.ToInt32(udThreshold.Value)
        m_bAlpha = chkAlpha.Checked
    End Sub

End Class
