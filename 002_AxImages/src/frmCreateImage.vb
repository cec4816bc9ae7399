' A dialog that collects a new page's width, height, fill color and pixel format. The size and
' format are read from the controls only when OK is clicked. The color is kept as soon as it is
' picked in the color dialog. Callers read the results through the read-only properties after the
' form closes.
Imports AxImagesLib
Public Class frmCreateImage
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public ReadOnly Property PageWidth() As Integer
        Get
            Return m_Width
        End Get
    End Property

    Public ReadOnly Property PageHeight() As Integer
        Get
            Return m_Height
        End Get
    End Property

    Public ReadOnly Property PageColor() As UInt32
        Get
            Return Common.Color2UInt(m_Color)
        End Get
    End Property

    Public ReadOnly Property PageFormat() As AXC_PageFormat
        Get
            Return m_PageFormat
        End Get
    End Property

    Private m_Width As Integer
    Private m_Height As Integer
    Private m_Color As Color
    Private m_PageFormat As AXC_PageFormat

    ''' <summary>
    ''' If the form is closed without OK, the width, height and format keep their earlier values,
    ''' which are zero before the first OK.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        m_Width = Convert.ToInt32(upWidth.Value)
        m_Height = Convert.ToInt32(upHeight.Value)

        Dim nMode As Integer = cmbMode.SelectedIndex
        ' RGB is the fallback when no item is selected (index -1) or the index is above 3.
        m_PageFormat = AXC_PageFormat.AXI_PageFormat_8RGB
        Select Case nMode
            Case 0
                m_PageFormat = AXC_PageFormat.AXI_PageFormat_1Indexed
            Case 1
                m_PageFormat = AXC_PageFormat.AXI_PageFormat_8Indexed
            Case 2
                m_PageFormat = AXC_PageFormat.AXI_PageFormat_8Gray
            Case 3
                m_PageFormat = AXC_PageFormat.AXI_PageFormat_8RGB
        End Select
    End Sub

    Private Sub btnMoreColors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoreColors.Click
        ' Cancelling the color dialog keeps the previous color and swatch.
        If DialogResult.OK = colorDlg.ShowDialog(Me) Then
            m_Color = colorDlg.Color
            lblColor.BackColor = m_Color
        End If
    End Sub

    Private Sub frmCreateImage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Giving these buttons a DialogResult makes them close the form with that result after
        ' btnOK_Click runs.
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

End Class
