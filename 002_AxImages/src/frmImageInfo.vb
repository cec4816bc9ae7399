''' <summary>
''' Shows a read-only summary of one AxPage in a dialog: size, resolution, pixel format, whether it
''' is grayscale, and the CountColors(0) result. The page is handed in through the constructor and
''' stored, and the Load handler reads it and fills the labels, so the page must be set before the
''' form is shown.
''' </summary>
Public Class frmImageInfo

    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal page As AxImagesLib.AxPage)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' When the form is shown with ShowDialog, clicking btnOK closes it and returns OK without
        ' any click handler.
        btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        m_page = page

    End Sub

    Dim m_Page As AxImagesLib.AxPage

    Private Sub frmImageInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim format As AxImagesLib.AXC_PageFormat
        Dim x As Integer, y As Integer

        lblWidth.Text = m_Page.Width.ToString
        lblHeight.Text = m_Page.Height.ToString

        m_Page.GetDPI(x, y)
        lblXdpi.Text = x.ToString
        lblYdpi.Text = y.ToString

        format = m_Page.Format


        ' A format not listed here leaves lblFormat with its designer text.
        Select Case format

            Case AxImagesLib.AXC_PageFormat.AXI_PageFormat_1Indexed
                lblFormat.Text = "1 bpp indexed"
            ' The label text gives bits per pixel rather than the per-channel number in the enum
            ' name, for example 8RGB is three 8-bit channels, shown as 24.
            Case AxImagesLib.AXC_PageFormat.AXI_PageFormat_8AlphaGray
                lblFormat.Text = "16 bpp alpha gray"
            Case AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Gray
                lblFormat.Text = "8 bpp gray"
            Case AxImagesLib.AXC_PageFormat.AXI_PageFormat_8Indexed
                lblFormat.Text = "8 bpp indexed"
            Case AxImagesLib.AXC_PageFormat.AXI_PageFormat_8RGB
                lblFormat.Text = "24 bpp rgb"
            Case AxImagesLib.AXC_PageFormat.AXI_PageFormat_8ARGB
                lblFormat.Text = "32 bpp alpha rgb"
        End Select

        If m_Page.IsGrayscale Then
            lblGrayscale.Text = "Yes"
        Else
            lblGrayscale.Text = "No"
        End If

        lblUC.Text = m_Page.CountColors(0).ToString

    End Sub

End Class
