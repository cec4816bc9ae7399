''' <summary>
''' Dialog that gathers settings for a rotation: fast or antialiased mode, an optional angle and a
''' background color, which the caller reads through the read-only properties once it returns OK.
''' FreeRotate must be set before the form loads, because Load reads it to decide whether the angle
''' controls are usable. The mode and angle are copied from the controls only in the OK click
''' handler, so Angle stays 0 unless FreeRotate is true and OK was pressed.
''' </summary>
Public Class frmDeskew

    Private m_Type As AxImagesLib.AXC_FreeRotate
    Private m_Flags As AxImagesLib.AXC_ColorFlags
    Private m_BgColor As Color
    Private m_bFreeRotate As Boolean
    Private m_Angle As UInt32
    Private m_frd As FreeRotateData

    Public Sub New(ByVal frd As FreeRotateData, ByVal strCaption As String)
        MyBase.New()
        InitializeComponent()

        ' Giving the buttons a DialogResult closes the modal dialog after their Click handlers
        ' run, so btnOK_Click has stored its values before ShowDialog returns.
        btnOK.DialogResult = Windows.Forms.DialogResult.OK
        btnCancel.DialogResult = Windows.Forms.DialogResult.Cancel
        FreeRotate = False
        m_frd = frd
        Me.Text = strCaption
    End Sub

    ReadOnly Property RotateType() As AxImagesLib.AXC_FreeRotate
        Get
            Return m_Type
        End Get
    End Property

    ReadOnly Property BgColor() As UInt32
        Get
            ' Packed through Common.Color2UInt; it is black unless the user picks another color.
            Return Common.Color2UInt(m_BgColor)
        End Get
    End Property

    ReadOnly Property ColorFlags() As AxImagesLib.AXC_ColorFlags
        Get
            Return m_Flags
        End Get
    End Property

    ReadOnly Property Angle() As UInt32
        Get
            Return m_Angle
        End Get
    End Property

    Property FreeRotate() As Boolean
        Get
            Return m_bFreeRotate
        End Get
        Set(ByVal Value As Boolean)
            m_bFreeRotate = Value
        End Set
    End Property

    Private Sub frmDeskew_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        rdoFast.Checked = True
        m_BgColor = Color.Black
        If Not FreeRotate Then
            lblAngle.Enabled = False
            udAngle.Enabled = False
        End If
        ' Only one mode stays selectable, chosen by frd.bAntialias.
        If Not m_frd.bAntialias Then
            rdoAntialias.Enabled = False
        Else
            rdoFast.Enabled = False
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If rdoFast.Checked Then
            m_Type = AxImagesLib.AXC_FreeRotate.AXI_FreeRotate_Fast
        Else
            m_Type = AxImagesLib.AXC_FreeRotate.AXI_FreeRotate_Antialiasing
        End If
        If FreeRotate Then
            ' Convert.ToUInt32 rounds the Decimal to the nearest integer, with halves going to the
            ' even value, so 2.5 becomes 2.
            m_Angle = Convert.ToUInt32(udAngle.Value)
        End If
    End Sub

    Private Sub btnColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnColor.Click
        ' Cancelling the picker keeps the previous color.
        If DialogResult.OK = colorDlg.ShowDialog(Me) Then
            m_BgColor = colorDlg.Color
            lblColor.BackColor = m_BgColor
        End If
    End Sub
End Class
