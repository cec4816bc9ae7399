''' <summary>
''' Scale dialog: the constructor fills the spin boxes and keeps the ScaleData, Load checks Linear
''' and enables Bilinear and Bicubic as that data allows, and the OK click copies width, height and
''' the chosen method into fields that the read-only properties return after ShowDialog.
''' </summary>
Public Class frmScale

    Private m_Width As Integer
    Private m_Height As Integer
    Private m_Method As AxImagesLib.en_AXC_ScaleMethod
    Private m_sd As ScaleData

    ''' <summary>
    ''' currentSize fills the spin boxes; sd tells which of the smoother methods may be chosen.
    ''' </summary>
    Public Sub New(ByVal currentSize As Size, ByVal sd As ScaleData)
        MyBase.New()
        InitializeComponent()

        btnOK.DialogResult = Windows.Forms.DialogResult.OK
        btnCancel.DialogResult = Windows.Forms.DialogResult.Cancel
        ' NumericUpDown throws ArgumentOutOfRangeException for a value outside its Minimum and
        ' Maximum, so currentSize must fit the designer ranges.
        udWidth.Value = currentSize.Width
        udHeight.Value = currentSize.Height
        ' Load reads m_sd, so it is set here, before ShowDialog raises Load.
        m_sd = sd
    End Sub

    ''' <summary>
    ''' These values are set only by the OK click, so read them after ShowDialog returns OK.
    ''' </summary>
    ReadOnly Property NewWidth() As Integer
        Get
            Return m_Width
        End Get
    End Property

    ReadOnly Property NewHeight() As Integer
        Get
            Return m_Height
        End Get
    End Property

    ReadOnly Property Method() As AxImagesLib.en_AXC_ScaleMethod
        Get
            Return m_Method
        End Get
    End Property

    Private Sub frmScale_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        rdoLinear.Checked = True
        rdoBilinear.Enabled = m_sd.bBilinear
        rdoBicubic.Enabled = m_sd.bBicubic
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        m_Width = Convert.ToInt32(udWidth.Value)
        m_Height = Convert.ToInt32(udHeight.Value)
        ' Bicubic is tested before Bilinear; with neither checked the method is Linear.
        If rdoBicubic.Checked Then
            m_Method = AxImagesLib.en_AXC_ScaleMethod.AXI_ScaleMethod_Bicubic
        ElseIf rdoBilinear.Checked Then
            m_Method = AxImagesLib.en_AXC_ScaleMethod.AXI_ScaleMethod_Bilinear
        Else
            m_Method = AxImagesLib.en_AXC_ScaleMethod.AXI_ScaleMethod_Linear
        End If
    End Sub

End Class
